/*
 * Static helpers for a WinForms app that let the user pick fonts and colours in standard dialogs
 * and save them as text in config.ini under Application.StartupPath. They also read those settings
 * back as typed values with defaults and fallback sections, store, load and clear image bytes in a
 * database table through OleDb, and filter key presses in a numeric text box. Each settings method
 * opens its own Ini object on that same path, so the file is the only state they share. The
 * overloads that take a third section name read the first section, then that section under the
 * same key, and only then return the caller's value. ChangePhoto writes the chosen file's bytes
 * and then calls SetPhoto, which reads them back into the control.
 */
using System;
using System.Linq;
using System.Windows.Forms;
using System.Data.OleDb;
using System.IO;
using System.Management;
using System.Runtime.InteropServices;
using System.Drawing;
using System.Data;

namespace DataClass
{
    /// <summary>
    /// Holds only static members, so callers use it without creating an instance.
    /// </summary>
    public class Class_Function
    {
        #region 变量
        /// <summary>
        /// Win32 call that changes a window's show state; nCmdShow takes values such as SW_HIDE or
        /// SW_RESTORE below.
        /// </summary>
        [DllImport("user32.dll")]
        public static extern int ShowWindow(int hwnd, int nCmdShow);

        // 获取桌面窗口参数   找到要操作的窗口，返回窗口句柄
        [DllImport("user32.dll", EntryPoint = "FindWindow")]
        public static extern int FindWindow(string lpClassName, string lpWindowName);

        /// <summary>
        /// As nCmdShow, 0 hides the window and activates another one.
        /// </summary>
        private const int SW_HIDE = 0;     // 隐藏


        /// <summary>
        /// As nCmdShow, 9 activates the window and restores it from minimized or maximized to its
        /// earlier size and position.
        /// </summary>
        private const int SW_RESTORE = 9;  // 还原


        /// <summary>
        /// A public static field, so any code in the process can read or change it.
        /// </summary>
        public static string str_format;
        /// <summary>
        /// 0---不显示
        /// 1---显示
        /// </summary>
        public static int int_guize = 0;
        #endregion

        /// <summary>
        /// 清除section节中所有的值
        /// </summary>
        /// <param name="str">节点</param>
        public static void EraseSection(string str)
        {
            // A new Ini is built on each call, so this works directly on the shared config.ini and
            // holds no state between calls.
            Ini ini = new Ini(Application.StartupPath + @"/config.ini");
            ini.EraseSection(str);
        }
        /// <summary>
        /// 设置Control字体 保存到Ini
        /// </summary>
        /// <param name="str1">节点</param>
        /// <param name="str2">键值对</param>
        /// <param name="control">当前Control</param>
        public static void SetFont(string str1, string str2, Control control)
        {
            // Any dialog result other than Cancel applies the font, so closing with OK changes the
            // control and writes the setting.
            FontDialog fd = new FontDialog();
            if (fd.ShowDialog() != DialogResult.Cancel)
            {
                // The font is applied before it is saved, so if the write throws, the control
                // already shows the new font; this overload has no try/catch, and the exception
                // goes to the caller.
                control.Font = fd.Font;
                // ConvertToInvariantString gives a culture-neutral text form of the font, which is
                // what goes into the ini value.
                FontConverter fc = new FontConverter();
                //将设置的字体保存到ini文件中
                Class_Function.WriteIni(str1, str2, fc.ConvertToInvariantString(fd.Font));
            }
        }
        /// <summary>
        /// 设置Control字体 保存到Ini
        /// </summary>
        /// <param name="str1">节点</param>
        /// <param name="str2">键值对</param>
        /// <param name="control">当前Control</param>
        public static bool SetFont(string str1, string str2, DataGridViewCellStyle control)
        {
            // Unlike the Control overload, failures here are shown in a message box and turned
            // into a false return.
            try
            {
                // Opens its own Ini on the same config.ini instead of going through WriteIni; the
                // result in the file is the same section, key and value.
                Ini ini = new Ini(Application.StartupPath + @"/config.ini");
                FontDialog fd = new FontDialog();
                if (fd.ShowDialog() != DialogResult.Cancel)
                {
                    // The cell style is changed in place, so every grid cell that shares this
                    // style object picks up the font.
                    control.Font = fd.Font;
                    FontConverter fc = new FontConverter();
                    //将设置的字体保存到ini文件中
                    ini.Writue(str1, str2, fc.ConvertToInvariantString(fd.Font));
                    // True means a font was chosen, applied and saved; false means the dialog was
                    // cancelled or an exception occurred.
                    return true;
                }
                else
                {
                    return false;
                }
            }
            catch (Exception ex)
            { MessageBox.Show(ex.Message); return false;}

        }
        /// <summary>
        /// 设置颜色 写入Ini
        /// </summary>
        /// <param name="str1">节点</param>
        /// <param name="str2">键值对</param>
        public static bool SetColor(string str1, string str2, Control control)
        {
            // Only DialogResult.OK counts as a choice; any other result returns false and changes
            // nothing.
            ColorDialog cd = new ColorDialog();
            if (cd.ShowDialog() == DialogResult.OK)
            {
                // The try covers both applying the colour and saving it, so a failure in either
                // one gives false, with no message shown.
                try
                {
                    // Only the text colour is set here; the DataGridViewCellStyle overload can set
                    // the background instead.
                    control.ForeColor = cd.Color;
                    // ColorConverter's invariant string form is the same form that ReadIniColor
                    // parses with ConvertFromInvariantString, so saved colours read back
                    // unchanged.
                    ColorConverter cc = new ColorConverter();
                    //保存颜色
                    Class_Function.WriteIni(str1, str2, cc.ConvertToInvariantString(cd.Color));
                }
                catch (Exception)
                {
                    return false;
                }
                   // Reached only after the colour has been applied and written without an
                   // exception.
                   return true;
            }
            else
            {
                return false;
            }
        }

        /// <summary>
        /// Same flow as the Control overload, but it works on a grid cell style, and flag picks
        /// which colour to change.
        /// </summary>
        public static bool SetColor(string str1, string str2, DataGridViewCellStyle control, string flag)
        {
            // This Ini object is not used below; the save goes through WriteIni, which opens its
            // own.
            Ini ini = new Ini(Application.StartupPath + @"/config.ini");
            ColorDialog cd = new ColorDialog();
            if (cd.ShowDialog() == DialogResult.OK)
            {
                try
                {
                    // Only the exact string "1" sets the background; any other value, including
                    // null, sets the text colour.
                    if (flag == "1")
                    {
                        control.BackColor = cd.Color;
                    }
                    else
                    {
                        control.ForeColor = cd.Color;
                    }
                    // Same invariant text form as the other SetColor, so ReadIniColor can parse
                    // it.
                    ColorConverter cc = new ColorConverter();
                    //保存颜色
                    Class_Function.WriteIni(str1, str2,cc.ConvertToInvariantString(cd.Color));

                }
                catch (Exception)
                {
                    return false;
                }
                return true;
            }
            else
            {
                return false;
            }
        }
        /// <summary>
        ///  写入Ini
        /// </summary>
        /// <param name="str1">节点</param>
        /// <param name="str2">键值对</param>
        /// <param name="str3">值</param>
        public static void WriteIni(string str1, string str2, string str3)
        {
            // Every write reopens config.ini under the startup folder; str1 is the section, str2
            // the key and str3 the text stored.
            Ini ini = new Ini(Application.StartupPath + @"/config.ini");
            ini.Writue(str1, str2, str3);
        }
        /// <summary>
        /// 读取字符串
        /// </summary>
        /// <param name="str1">节点</param>
        /// <param name="str2">键值对</param>
        public static string ReadIniStr(string str1, string str2, string defaltstr = "")
        {
            // Any exception while reading is swallowed, and the caller gets defaltstr.
            try
            {
                Ini ini = new Ini(Application.StartupPath + @"/config.ini");
                string str = ini.ReadValue(str1, str2);
                // A missing key and an empty value are treated alike; both give defaltstr, whose
                // own default is "".
                if (string.IsNullOrEmpty(str))
                    str = defaltstr;
                return str;
            }
            catch (Exception)
            {
                return defaltstr;
            }
        }
        /// <summary>
        /// 读取整数值
        /// </summary>
        /// <param name="str1">节点</param>
        /// <param name="str2">键值对</param>
        public static int ReadIniInt(string str1, string str2,string defaltstr)
        {


            try
            {
                Ini ini = new Ini(Application.StartupPath + @"/config.ini");
                string str = ini.ReadValue(str1, str2);
                if (string.IsNullOrEmpty(str))
                    str = defaltstr;
                // The default goes through int.Parse as well, so a non-numeric stored value or
                // default throws and the catch returns 0. For example, empty value with default
                // "5" gives 5, stored "abc" gives 0, and empty value with default "" also gives 0.
                return int.Parse(str);
            }
            catch (Exception)
            {
                return 0;
            }
        }
        /// <summary>
        /// Only an empty or missing value returns defalt; a value that fails decimal.Parse goes to
        /// the catch and returns 0, not defalt.
        /// </summary>
        public static decimal ReadIniDec(string str1, string str2, decimal defalt)
        {
            try
            {
                Ini ini = new Ini(Application.StartupPath + @"/config.ini");
                string str = ini.ReadValue(str1, str2);
                if (string.IsNullOrEmpty(str))
                    return defalt;
                // decimal.Parse uses the current culture, so the decimal separator in the file
                // must match that culture.
                return decimal.Parse(str);
            }
            catch (Exception)
            {
                return 0;
            }
        }
        /// <summary>
        /// Fallback overload: reads key str2 from section str1, then from section str3, then
        /// returns defaltint. For example, with str1 empty and str3 holding "7", the result is 7.
        /// </summary>
        public static int ReadIniInt(string str1, string str2,string str3, int defaltint)
        {
            try
            {
                Ini ini = new Ini(Application.StartupPath + @"/config.ini");
                string str = ini.ReadValue(str1, str2);
                if (string.IsNullOrEmpty(str))
                {
                    str = ini.ReadValue(str3, str2);
                    if (string.IsNullOrEmpty(str))
                    {
                        return defaltint;
                    }
                }
                // A value found in either section that is not an integer throws here, and the
                // catch returns defaltint.
                return int.Parse(str);
            }
            catch (Exception)
            {
                return defaltint;
            }
        }
        /// <summary>
        /// 读取Bool值
        /// </summary>
        /// <param name="str1">节点</param>
        /// <param name="str2">键值对</param>
        public static bool ReadIniBool(string str1, string str2, string defaltstr)
        {
            // Convert.ToBoolean accepts "True" or "False" in any letter case, with surrounding
            // spaces allowed; other text such as "1" throws.
            try
            {
                Ini ini = new Ini(Application.StartupPath + @"/config.ini");
                var boolv = ini.ReadValue(str1, str2);
                if (string.IsNullOrEmpty(boolv))
                    boolv = defaltstr;
                return Convert.ToBoolean(boolv);
            }
            catch (Exception)
            {
                // On any failure, such as an unparseable value, the result is true, not the value
                // of defaltstr.
                return true;
            }
        }
        /// <summary>
        /// 读取颜色值
        /// </summary>
        /// <param name="str1">节点</param>
        /// <param name="str2">键值对</param>
        public static Color ReadIniColor(string str1, string str2, string defaltstr)
        {
            // Empty or missing values use defaltstr, and anything that still cannot be parsed
            // gives Color.Black.
            try
            {
                Ini ini = new Ini(Application.StartupPath + @"/config.ini");
                var col = ini.ReadValue(str1, str2);
                if (string.IsNullOrEmpty(col))
                    col = defaltstr;
                ColorConverter colorConverter = new ColorConverter(); //颜色转换
                // The invariant form accepts named colours such as "Red" as well as
                // comma-separated component lists such as "255, 0, 0".
                Color color = (Color)colorConverter.ConvertFromInvariantString(col); //字符串转颜色
                return color;
            }
            catch
            {
                return Color.Black;
            }
        }

        /// <summary>
        /// Fallback overload: reads section str1, then section str3 under the same key, then
        /// returns col. col is also returned when the stored text is not a valid colour.
        /// </summary>
        public static Color ReadIniColor(string str1, string str2,string str3, Color col)
        {
            try
            {
                // Both sections are read from the same Ini instance, so the fallback lookup stays
                // in one file.
                Ini ini = new Ini(Application.StartupPath + @"/config.ini");
                var cl = ini.ReadValue(str1, str2);
                if (string.IsNullOrEmpty(cl))
                {
                    cl = ini.ReadValue(str3, str2);
                    if (string.IsNullOrEmpty(cl))
                    {
                        return col;
                    }
                }
                ColorConverter colorConverter = new ColorConverter(); //颜色转换
                Color color = (Color)colorConverter.ConvertFromInvariantString(cl); //字符串转颜色
                return color;
            }
            catch
            {
                return col;
            }
        }
        /// <summary>
        /// 读取字体
        /// </summary>
        /// <param name="str1">节点</param>
        /// <param name="str2">字体</param>
        public static Font ReadIniFont(string str1, string str2, string defaltstr)
        {
            // Falls back from the stored value to defaltstr, and from a parse failure to a fixed
            // 12-point bold font.
            try
            {
                Ini ini = new Ini(Application.StartupPath + @"/config.ini");
                var font = ini.ReadValue(str1, str2);
                if (string.IsNullOrEmpty(font))
                    font = defaltstr;
                FontConverter foneConverter = new FontConverter();
                // ConvertFromString parses with the current culture, unlike the invariant form
                // used when SetFont saves.
                Font fontinfo = (Font)foneConverter.ConvertFromString(font);
                return fontinfo;
            }
            catch (Exception)
            { return new Font("微软雅黑", 12, FontStyle.Bold); }

        }

        /// <summary>
        /// Fallback overload: reads section str1, then section str3 under the same key, then
        /// returns the caller's font, which is also returned on a parse failure.
        /// </summary>
        public static Font ReadIniFont(string str1, string str2, string str3, Font font)
        {
            try
            {
                Ini ini = new Ini(Application.StartupPath + @"/config.ini");
                var fo = ini.ReadValue(str1, str2);
                if (string.IsNullOrEmpty(fo))
                {
                    fo = ini.ReadValue(str3, str2);
                    if (string.IsNullOrEmpty(fo))
                    {
                        return font;
                    }
                }
                FontConverter foneConverter = new FontConverter();
                Font fontinfo = (Font)foneConverter.ConvertFromString(fo);
                return fontinfo;
            }
            catch (Exception)
            { return font; }

        }

        /// <summary>
        /// 文本格式
        /// </summary>
        /// <param name="str1">节点</param>
        /// <param name="str2">键值对</param>
        public static ContentAlignment ReadIniTextAlign(string str1, string str2, string defaltstr)
        {
            // Maps a stored position label to a ContentAlignment; the label is read first from the
            // ini, then from defaltstr if empty.
            try
            {
                Ini ini = new Ini(Application.StartupPath + @"/config.ini");
                var str = ini.ReadValue(str1, str2);
                if (string.IsNullOrEmpty(str))
                    str = defaltstr;
                // The nine labels name the vertical position first and the horizontal one second,
                // as the cases show; any other text, including an empty default, gives
                // MiddleCenter.
                switch (str)
                {
                    case "下中":
                        return ContentAlignment.BottomCenter;
                    case "下左":
                        return ContentAlignment.BottomLeft;
                    case "下右":
                        return ContentAlignment.BottomRight;
                    case "中中":
                        return ContentAlignment.MiddleCenter;
                    case "中左":
                        return ContentAlignment.MiddleLeft;
                    case "中右":
                        return ContentAlignment.MiddleRight;
                    case "上中":
                        return ContentAlignment.TopCenter;
                    case "上左":
                        return ContentAlignment.TopLeft;
                    case "上右":
                        return ContentAlignment.TopRight;
                    default:
                        return ContentAlignment.MiddleCenter;
                }
            }
            catch (Exception)
            { return ContentAlignment.MiddleCenter; }
        }

        /// <summary>
        /// Fallback overload: ca is returned only when both sections are empty or an exception
        /// occurs; a non-empty label that matches no case still gives MiddleCenter, not ca.
        /// </summary>
        public static ContentAlignment ReadIniTextAlign(string str1, string str2, string str3, ContentAlignment ca)
        {
            try
            {
                // Both lookups share this one Ini instance on config.ini.
                Ini ini = new Ini(Application.StartupPath + @"/config.ini");
                var str = ini.ReadValue(str1, str2);
                if (string.IsNullOrEmpty(str))
                {
                    str = ini.ReadValue(str3, str2);
                    if (string.IsNullOrEmpty(str))
                    {
                        return ca;
                    }
                }
                // Same label-to-alignment table as the three-argument overload.
                switch (str)
                {
                    case "下中":
                        return ContentAlignment.BottomCenter;
                    case "下左":
                        return ContentAlignment.BottomLeft;
                    case "下右":
                        return ContentAlignment.BottomRight;
                    case "中中":
                        return ContentAlignment.MiddleCenter;
                    case "中左":
                        return ContentAlignment.MiddleLeft;
                    case "中右":
                        return ContentAlignment.MiddleRight;
                    case "上中":
                        return ContentAlignment.TopCenter;
                    case "上左":
                        return ContentAlignment.TopLeft;
                    case "上右":
                        return ContentAlignment.TopRight;
                    default:
                        return ContentAlignment.MiddleCenter;
                }
            }
            catch (Exception)
            { return ca; }
        }

        /// <summary>
        /// 更换照片
        /// </summary>
        /// <param name="control">图片</param>
        /// <param name="str_id">编号id</param>
        /// <param name="str_tabel">从那个数据表查找</param>
        public static bool ChangePhoto(Control control, string str_id, string str_tabel, string initialDir = null)
        {
            // Any exception, including a non-numeric str_id or a failed update, is shown with a
            // failure message, and the method returns false.
            try
            {
                // A null initialDir leaves the dialog's starting folder to its own default.
                OpenFileDialog opft = new OpenFileDialog();
                opft.InitialDirectory = initialDir;
                opft.Filter = "图像文件(*.BMP;*.JPG;*.GIF;*.png)|*.BMP;*.JPG;*.GIF;*.png";
                // RestoreDirectory puts the process's current directory back after the dialog
                // closes, so browsing does not change later relative paths.
                opft.RestoreDirectory = true;
                if (opft.ShowDialog() == DialogResult.OK)
                {
                    //只允许导入最大为3M的文件
                    FileInfo fi = new FileInfo(opft.FileName);
                    // Converts bytes to megabytes; for example, 3,670,016 bytes gives 3.5, which
                    // is over the limit and rejected.
                    float f = fi.Length / (1024f * 1024);
                    if (f > 3)
                    {
                        MessageBox.Show("图片大小不能超过3M,目前图片大小" + f.ToString() + "M", "提示！");
                        return false;
                    }
                    // OleDb binds "?" placeholders by position, so the two parameters below must
                    // be added in this order: image bytes first, then id.
                    string stridnsert = "update " + str_tabel + " set 照片=? where id=?";
                    OleDbConnection ghcon = new MyModule().getcon();
                    OleDbCommand ghcom = new OleDbCommand(stridnsert, ghcon);

                    // The whole file is read into one byte array, which the 3 MB check above keeps
                    // within an int-sized length.
                    FileStream ghfs = new FileStream(opft.FileName, FileMode.Open);
                    BinaryReader ghbr = new BinaryReader(ghfs);
                    byte[] ghphoto = ghbr.ReadBytes((int)ghfs.Length);
                    ghcom.Parameters.AddWithValue("?", ghphoto);
                    // str_id must parse as an integer; otherwise int.Parse throws before the
                    // update runs.
                    ghcom.Parameters.AddWithValue("?", int.Parse(str_id));
                    ghcom.ExecuteNonQuery();

                    ghbr.Close();
                    ghfs.Close();
                    ghfs.Dispose();
                    // The connection is closed through a new MyModule instance, not the one that
                    // opened it.
                    new MyModule().con_close();
                    // Reloads the stored bytes from the table into the control, so what is shown
                    // is what was saved.
                    Class_Function.SetPhoto(control, str_id, str_tabel);
                    return true;
                }
                // Cancelling the file dialog returns false and leaves the record unchanged.
                return false;
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message + "\n更换照片失败!", "提示！");
                return false;
            }
        }
        /// <summary>
        /// 设置照片
        /// </summary>
        /// <param name="control">图片控件</param>
        /// <param name="str_id">编号id</param>
        /// <param name="str_tabel">从那个数据表查找</param>
        public static bool SetPhoto(Control control, string str_id, string str_tabel)
        {
            // Returns true only when a row exists and its photo column holds image bytes;
            // otherwise it clears the control's background image.
            try
            {
                // str_id goes through int.Parse before it enters the query, so only an integer id
                // reaches the SQL text.
                DataTable dt = new MyModule().getDataTable("select 照片 from " + str_tabel + " where id=" + int.Parse(str_id));
                if (dt.Rows.Count > 0)
                {
                    // A NULL photo clears the picture, the same state SetNullImage leaves when
                    // boolsetimage is false.
                    if (dt.Rows[0]["照片"] == DBNull.Value)
                    {
                        control.BackgroundImage = null;
                        return false;
                    }
                    else
                    {
                        byte[] buffer = (byte[])dt.Rows[0]["照片"];
                        // The stream is not closed here, because an Image created with FromStream
                        // keeps reading from its stream while it is in use.
                        MemoryStream stream2 = new MemoryStream(buffer);
                        control.BackgroundImage = System.Drawing.Image.FromStream(stream2);
                        return true;
                    }

                }
                // No row with that id means no picture, handled the same way as a NULL photo.
                control.BackgroundImage = null;
                return false;
            }
            catch (Exception ex)
            { MessageBox.Show(ex.Message, "提示！"); return false; }

        }
        /// <summary>
        /// 清空图片
        /// </summary>
        /// <param name="control">图片</param>
        /// <param name="str_id">编号id</param>
        /// <param name="str_tabel">从那个数据表查找</param>
        public static void SetNullImage(Control control, string str_id, string str_tabel, bool boolsetimage)
        {
            // Writes NULL into the photo column of the given row; the same positional "?" binding
            // as in ChangePhoto applies.
            string str = "update " + str_tabel + " set 照片=? where id=?";
            // This method has no try/catch, so connection, parse or SQL errors reach the caller.
            OleDbConnection getcon = new MyModule().getcon();
            OleDbCommand getcom = new OleDbCommand(str, getcon);
            getcom.Parameters.AddWithValue("?", System.DBNull.Value);
            getcom.Parameters.AddWithValue("?", int.Parse(str_id));
            getcom.ExecuteNonQuery();
            new MyModule().con_close();
            // true shows the bundled nophoto placeholder image; false leaves the control with no
            // background image.
            if (boolsetimage)
                control.BackgroundImage = Properties.Resources.nophoto;
            else
                control.BackgroundImage = null;
        }

        /// <summary>
        /// Meant for a KeyPress handler: setting e.Handled to true blocks the key, which limits the
        /// box to digits, backspace and at most one decimal point.
        /// </summary>
        public static void Bool_Dec(TextBox tb_score, KeyPressEventArgs e)
        {
            #region  数字输入限制
            // 48 to 57 are the character codes of '0' to '9'; any other key is blocked unless it
            // is backspace (code 8) or '.'.
            if ((e.KeyChar < 48 || e.KeyChar > 57))
            {
                if (e.KeyChar != 8 && e.KeyChar != '.')
                {
                    e.Handled = true;
                }
            }

            // The decimal point is checked further, because whether it is allowed depends on what
            // the box already contains.
            if (e.KeyChar == '.')
            {
                // A point cannot be the first character, so an empty box blocks it.
                if (tb_score.Text.Length <= 0)
                {
                    e.Handled = true;
                    return;
                }
                float f;
                float f1;
                bool b1 = false, b2 = false;
                b1 = float.TryParse(tb_score.Text, out f);
                // Tries the text with the point added at the end. With '.' as the culture's
                // decimal separator, "3" becomes "3." and parses, so the key goes through; "3.5"
                // becomes "3.5.", which fails while "3.5" parses, so the key is blocked.
                b2 = float.TryParse(tb_score.Text + e.KeyChar.ToString(), out f1);
                if (b2 == false)
                {
                    if (b1 == true)
                    {
                        e.Handled = true;
                    }
                    else
                    {
                        // When neither the current text nor the text with the point parses, the
                        // key is let through.
                        e.Handled = false;
                    }
                }

            }
            #endregion
        }


    }
}
