/*
 * Edits the look of whichever label, text box or control is currently held in MyProjectPublicVar,
 * from a floating toolbar window. Font, style and alignment handlers read the current Font or
 * TextAlign of lab or txt, build the new value, apply it and pass it to Class_Function.WriteIni
 * under MyProjectPublicVar.strbiaoshi with a fixed key. Size and position boxes filter keystrokes
 * on KeyPress and apply whole-number text to MyProjectPublicVar.control on TextChanged. Background
 * items hand MyProjectPublicVar.control and id_backimg to DataClass.DealdbImg. The count and
 * spacing boxes change nothing themselves and only raise UserControlTextChange. Most editing
 * handlers return silently when strbiaoshi is empty or their target is null.
 */
using System;
using System.Windows.Forms;
using System.Drawing.Text;
namespace MyProject
{
    using System.Drawing;
    using DataClass;

    public partial class ToolTarForm : Paway.Windows.Forms._360Form
    {
        /// <summary>
        /// InitializeComponent must run first, because the next two lines use the instance and
        /// cbFamily, which it creates.
        /// </summary>
        public ToolTarForm()
        {
            InitializeComponent();
            // Stores this instance in the shared MyProjectPublicVar.toolbar field, so other code
            // can reach the toolbar's public boxes and buttons.
            MyProjectPublicVar.toolbar = this;
            // Appends installed fonts after the four family names the designer already put in the
            // list.
            GetFontString(cbFamily);
        }

        /// <summary>
        /// Adds the name of each installed font family to the given combo box, without clearing it
        /// first. A name already in the list, such as 宋体 from the designer items, can therefore
        /// appear twice.
        /// </summary>
        public static void GetFontString(ToolStripComboBox cobox)
        {
            try
            {
                InstalledFontCollection MyFont = new InstalledFontCollection();
                FontFamily[] ff = MyFont.Families;
                int total = ff.Length;
                // Walks the Families array in the order InstalledFontCollection returns it; an
                // empty array adds nothing and takes no fallback.
                for (int i = 0; i < total; i++)
                {
                    string str = ff[i].Name;
                    cobox.Items.Add(str);
                }

            }
            catch (Exception)
            {
                // Only an exception leads here; any names added before the failure stay in the
                // list, and 微软雅黑 is added after them.
                cobox.Items.Add("微软雅黑");
            }
        }

        #region 下拉选择修改字号信息
        /// <summary>
        /// Sets the given font on both lab and txt whenever they are non-null, even though the
        /// callers read the current font from only one of them. It then stores the font as a
        /// culture-invariant string from FontConverter under the key 字体.
        /// </summary>
        private void SetIniData(Font font)
        {
            if (MyProjectPublicVar.lab != null)
            {
                MyProjectPublicVar.lab.Font = font;
            }

            if (MyProjectPublicVar.txt != null)
            {
                MyProjectPublicVar.txt.Font = font;
            }

            System.Drawing.FontConverter fc = new FontConverter();
            Class_Function.WriteIni(MyProjectPublicVar.strbiaoshi, "字体", fc.ConvertToInvariantString(font));
        }
        #endregion

        #region 字体/字号/下划线/背景颜色/加粗/斜体/上下左右中
        /// <summary>
        /// Builds a font from the chosen family name, keeping the size in points and the style of
        /// the target control. SetIniData then applies and stores that font.
        /// </summary>
        private void cbFamily_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (cbFamily.SelectedItem == null)
            {
                return;
            }

            if (string.IsNullOrEmpty(MyProjectPublicVar.strbiaoshi))
            {
                return;
            }
            Control control = null;

            if (MyProjectPublicVar.lab != null)
            {
                control = MyProjectPublicVar.lab;
            }

            // Checked after lab, so when both lab and txt are set, txt is the control whose font
            // is read.
            if (MyProjectPublicVar.txt != null)
            {
                control = MyProjectPublicVar.txt;
            }
            if (control == null)
            {
                return;
            }
            // For example, picking 华文楷体 while the control uses 12 pt bold gives 华文楷体 at 12 pt,
            // still bold.
            Font font = new Font(cbFamily.Text.Trim(), control.Font.SizeInPoints, control.Font.Style);
            SetIniData(font);
        }

        /// <summary>
        /// Changes only the size, keeping the family and style of the target control. This event
        /// fires on list selection, so the text comes from the designer's numeric items.
        /// </summary>
        private void cbSize_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (cbSize.SelectedItem == null)
            {
                return;
            }

            if (string.IsNullOrEmpty(MyProjectPublicVar.strbiaoshi))
            {
                return;
            }
            Control control = null;

            if (MyProjectPublicVar.lab != null)
            {
                control = MyProjectPublicVar.lab;
            }

            if (MyProjectPublicVar.txt != null)
            {
                control = MyProjectPublicVar.txt;
            }
            if (control == null)
            {
                return;
            }
            // For example, selecting "10.5" gives a 10.5 pt font in the control's current family
            // and style.
            Font font = new Font(control.Font.FontFamily, float.Parse(cbSize.Text.Trim()), control.Font.Style);
            SetIniData(font);
        }

        /// <summary>
        /// Toggles bold on the target font; CheckOnClick changes the button's pressed look
        /// independently of the font.
        /// </summary>
        private void cbbold_Click(object sender, EventArgs e)
        {
            if (string.IsNullOrEmpty(MyProjectPublicVar.strbiaoshi))
            {
                return;
            }
            Control control = null;
            if (MyProjectPublicVar.lab != null)
            {
                control = MyProjectPublicVar.lab;
            }

            if (MyProjectPublicVar.txt != null)
            {
                control = MyProjectPublicVar.txt;
            }
            if (control == null)
            {
                return;
            }
            // XOR flips only the bold bit: Bold|Italic ^ Bold gives Italic, and Italic ^ Bold
            // gives Bold|Italic.
            Font font = new Font(control.Font.FontFamily, control.Font.SizeInPoints, control.Font.Style ^ System.Drawing.FontStyle.Bold);
            SetIniData(font);
        }

        private void cbitalic_Click(object sender, EventArgs e)
        {
            if (string.IsNullOrEmpty(MyProjectPublicVar.strbiaoshi))
            {
                return;
            }

            Control control = null;
            if (MyProjectPublicVar.lab != null)
            {
                control = MyProjectPublicVar.lab;
            }

            if (MyProjectPublicVar.txt != null)
            {
                control = MyProjectPublicVar.txt;
            }
            if (control == null)
            {
                return;
            }
            // Same XOR toggle as bold, on the italic bit only.
            Font font = new Font(control.Font.FontFamily, control.Font.SizeInPoints, control.Font.Style ^ System.Drawing.FontStyle.Italic);
            SetIniData(font);
        }

        private void cbunderline_Click(object sender, EventArgs e)
        {
            if (string.IsNullOrEmpty(MyProjectPublicVar.strbiaoshi))
            {
                return;
            }

            Control control = null;
            if (MyProjectPublicVar.lab != null)
            {
                control = MyProjectPublicVar.lab;
            }

            if (MyProjectPublicVar.txt != null)
            {
                control = MyProjectPublicVar.txt;
            }
            if (control == null)
            {
                return;
            }
            // Same XOR toggle, on the underline bit; other style bits stay as they were.
            Font font = new Font(control.Font.FontFamily, control.Font.SizeInPoints, control.Font.Style ^ FontStyle.Underline);
            SetIniData(font);
        }

        /// <summary>
        /// Picks txt over lab like the font handlers, then leaves choosing, applying and storing
        /// the colour to Class_Function.SetColor with the key 颜色.
        /// </summary>
        private void cbfontcolor_Click(object sender, EventArgs e)
        {
            if (string.IsNullOrEmpty(MyProjectPublicVar.strbiaoshi))
            {
                return;
            }

            Control control = null;
            if (MyProjectPublicVar.lab != null)
            {
                control = MyProjectPublicVar.lab;
            }

            if (MyProjectPublicVar.txt != null)
            {
                control = MyProjectPublicVar.txt;
            }
            Class_Function.SetColor(MyProjectPublicVar.strbiaoshi, "颜色", control);
        }

        /// <summary>
        /// Acts only on lab. It keeps the vertical part of TextAlign and sets the horizontal part
        /// to left, and stores a two-character value made of the vertical word followed by the
        /// horizontal word.
        /// </summary>
        private void cb_horleft_Click(object sender, EventArgs e)
        {
            if (MyProjectPublicVar.lab == null)
            {
                return;
            }

            if (string.IsNullOrEmpty(MyProjectPublicVar.strbiaoshi))
            {
                return;
            }
            // TextAlign is read once into str, so only one branch below matches, even though each
            // branch changes TextAlign. ContentAlignment names begin with Top, Middle or Bottom.
            String str = MyProjectPublicVar.lab.TextAlign.ToString();
            if (str.StartsWith("Bottom"))
            {
                MyProjectPublicVar.lab.TextAlign = ContentAlignment.BottomLeft;
                Class_Function.WriteIni(MyProjectPublicVar.strbiaoshi, "对齐方式", "下左");
            }

            if (str.StartsWith("Middle"))
            {
                MyProjectPublicVar.lab.TextAlign = ContentAlignment.MiddleLeft;
                Class_Function.WriteIni(MyProjectPublicVar.strbiaoshi, "对齐方式", "中左");
            }

            if (str.StartsWith("Top"))
            {
                MyProjectPublicVar.lab.TextAlign = ContentAlignment.TopLeft;
                Class_Function.WriteIni(MyProjectPublicVar.strbiaoshi, "对齐方式", "上左");
            }
        }

        /// <summary>
        /// For example, TopRight starts with "Top", becomes TopCenter and is stored as 上中.
        /// </summary>
        private void cb_horcenter_Click(object sender, EventArgs e)
        {
            if (MyProjectPublicVar.lab == null)
            {
                return;
            }

            if (string.IsNullOrEmpty(MyProjectPublicVar.strbiaoshi))
            {
                return;
            }
            String str = MyProjectPublicVar.lab.TextAlign.ToString();
            if (str.StartsWith("Bottom"))
            {
                MyProjectPublicVar.lab.TextAlign = ContentAlignment.BottomCenter;
                Class_Function.WriteIni(MyProjectPublicVar.strbiaoshi, "对齐方式", "下中");
            }

            if (str.StartsWith("Middle"))
            {
                MyProjectPublicVar.lab.TextAlign = ContentAlignment.MiddleCenter;
                Class_Function.WriteIni(MyProjectPublicVar.strbiaoshi, "对齐方式", "中中");
            }

            if (str.StartsWith("Top"))
            {
                MyProjectPublicVar.lab.TextAlign = ContentAlignment.TopCenter;
                Class_Function.WriteIni(MyProjectPublicVar.strbiaoshi, "对齐方式", "上中");
            }
        }


        /// <summary>
        /// For example, MiddleLeft starts with "Middle", becomes MiddleRight and is stored as 中右.
        /// </summary>
        private void cb_horright_Click(object sender, EventArgs e)
        {
            if (MyProjectPublicVar.lab == null)
            {
                return;
            }

            if (string.IsNullOrEmpty(MyProjectPublicVar.strbiaoshi))
            {
                return;
            }

            String str = MyProjectPublicVar.lab.TextAlign.ToString();
            if (str.StartsWith("Bottom"))
            {
                MyProjectPublicVar.lab.TextAlign = ContentAlignment.BottomRight;
                Class_Function.WriteIni(MyProjectPublicVar.strbiaoshi, "对齐方式", "下右");
            }

            if (str.StartsWith("Middle"))
            {
                MyProjectPublicVar.lab.TextAlign = ContentAlignment.MiddleRight;
                Class_Function.WriteIni(MyProjectPublicVar.strbiaoshi, "对齐方式", "中右");
            }

            if (str.StartsWith("Top"))
            {
                MyProjectPublicVar.lab.TextAlign = ContentAlignment.TopRight;
                Class_Function.WriteIni(MyProjectPublicVar.strbiaoshi, "对齐方式", "上右");
            }
        }

        /// <summary>
        /// Wired to the cb_vertop button. It keeps the horizontal part, which a name's suffix Left,
        /// Center or Right gives, and moves the text to the top.
        /// </summary>
        private void toolStripButton2_Click(object sender, EventArgs e)
        {
            if (MyProjectPublicVar.lab == null)
            {
                return;
            }

            if (string.IsNullOrEmpty(MyProjectPublicVar.strbiaoshi))
            {
                return;
            }
            String str = MyProjectPublicVar.lab.TextAlign.ToString();
            // For example, MiddleCenter ends with "Center", becomes TopCenter and is stored as 上中.
            if (str.EndsWith("Center"))
            {
                MyProjectPublicVar.lab.TextAlign = ContentAlignment.TopCenter;
                Class_Function.WriteIni(MyProjectPublicVar.strbiaoshi, "对齐方式", "上中");
            }

            if (str.EndsWith("Left"))
            {
                MyProjectPublicVar.lab.TextAlign = ContentAlignment.TopLeft;
                Class_Function.WriteIni(MyProjectPublicVar.strbiaoshi, "对齐方式", "上左");
            }

            if (str.EndsWith("Right"))
            {
                MyProjectPublicVar.lab.TextAlign = ContentAlignment.TopRight;
                Class_Function.WriteIni(MyProjectPublicVar.strbiaoshi, "对齐方式", "上右");
            }
        }

        /// <summary>
        /// Wired to cb_. It moves the text to the middle row and keeps the horizontal part; for
        /// example, BottomLeft becomes MiddleLeft and is stored as 中左.
        /// </summary>
        private void cb__Click(object sender, EventArgs e)
        {
            if (MyProjectPublicVar.lab == null)
            {
                return;
            }

            if (string.IsNullOrEmpty(MyProjectPublicVar.strbiaoshi))
            {
                return;
            }
            String str = MyProjectPublicVar.lab.TextAlign.ToString();
            if (str.EndsWith("Center"))
            {
                MyProjectPublicVar.lab.TextAlign = ContentAlignment.MiddleCenter;
                Class_Function.WriteIni(MyProjectPublicVar.strbiaoshi, "对齐方式", "中中");
            }

            if (str.EndsWith("Left"))
            {
                MyProjectPublicVar.lab.TextAlign = ContentAlignment.MiddleLeft;
                Class_Function.WriteIni(MyProjectPublicVar.strbiaoshi, "对齐方式", "中左");
            }

            if (str.EndsWith("Right"))
            {
                MyProjectPublicVar.lab.TextAlign = ContentAlignment.MiddleRight;
                Class_Function.WriteIni(MyProjectPublicVar.strbiaoshi, "对齐方式", "中右");
            }
        }


        /// <summary>
        /// Moves the text to the bottom row and keeps the horizontal part; for example, TopRight
        /// becomes BottomRight and is stored as 下右.
        /// </summary>
        private void toolStripButton4_Click(object sender, EventArgs e)
        {
            if (MyProjectPublicVar.lab == null)
            {
                return;
            }

            if (string.IsNullOrEmpty(MyProjectPublicVar.strbiaoshi))
            {
                return;
            }
            String str = MyProjectPublicVar.lab.TextAlign.ToString();
            if (str.EndsWith("Center"))
            {
                MyProjectPublicVar.lab.TextAlign = ContentAlignment.BottomCenter;

                Class_Function.WriteIni(MyProjectPublicVar.strbiaoshi, "对齐方式", "下中");
            }

            if (str.EndsWith("Left"))
            {
                MyProjectPublicVar.lab.TextAlign = ContentAlignment.BottomLeft;

                Class_Function.WriteIni(MyProjectPublicVar.strbiaoshi, "对齐方式", "下左");
            }

            if (str.EndsWith("Right"))
            {
                MyProjectPublicVar.lab.TextAlign = ContentAlignment.BottomRight;
                Class_Function.WriteIni(MyProjectPublicVar.strbiaoshi, "对齐方式", "下右");
            }
        }
        #endregion

        #region 背景颜色和背景透明

        /// <summary>
        /// 背景透明
        /// </summary>
        private void 背景透明ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // All three checks must pass, because the control, the key and the image id are each
            // used below.
            if (MyProjectPublicVar.control == null)
            {
                return;
            }

            if (string.IsNullOrEmpty(MyProjectPublicVar.strbiaoshi))
            {
                return;
            }

            if (string.IsNullOrEmpty(MyProjectPublicVar.id_backimg))
            {
                return;
            }

           

            System.Drawing.ColorConverter cl = new System.Drawing.ColorConverter();
            // Transparent is stored first, then SetNullImage is called with the 系统设置 argument and
            // false, and only then is the control's BackColor cleared to Transparent.
            Class_Function.WriteIni(MyProjectPublicVar.strbiaoshi, "背景颜色", cl.ConvertToInvariantString(System.Drawing.Color.Transparent));
          
            DataClass.DealdbImg.SetNullImage(MyProjectPublicVar.control, MyProjectPublicVar.id_backimg, "系统设置", false);
            MyProjectPublicVar.control.BackColor = System.Drawing.Color.Transparent;
        }

        /// <summary>
        /// 背景颜色
        /// </summary> 
        private void 填充颜色ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            if (MyProjectPublicVar.control == null)
            {
                return;
            }

            if (string.IsNullOrEmpty(MyProjectPublicVar.strbiaoshi))
            {
                return;
            }

            if (string.IsNullOrEmpty(MyProjectPublicVar.id_backimg))
            {
                return;
            }
            ColorDialog color = new ColorDialog();
            if (color.ShowDialog() == DialogResult.OK)
            {
                try
                {
                    // Order after OK: apply the colour, store it through ColorConverter's
                    // invariant string under 背景颜色, then call SetNullImage for id_backimg.
                    MyProjectPublicVar.control.BackColor = color.Color;
                    ColorConverter cc = new ColorConverter();
                    Class_Function.WriteIni(MyProjectPublicVar.strbiaoshi, "背景颜色", cc.ConvertToInvariantString(color.Color));
                    DataClass.DealdbImg.SetNullImage(MyProjectPublicVar.control, MyProjectPublicVar.id_backimg, "系统设置", false);
                }
                catch (Exception ex)
                {
                    throw ex;
                }
            }
        }
        #endregion

        #region 文本框只输入数字
        /// <summary>
        /// 0-9退格和小数点正确输入，其他置屏蔽
        /// i.e. 文本框：0123.456.789，不允许在输入第二个小数点
        /// </summary>
        private void txt_width_KeyPress(object sender, KeyPressEventArgs e)
        {
            //判断按键是不是要输入的类型。
            ToolStripTextBox txt = (ToolStripTextBox)sender;
            // Any character outside 0 to 9 is swallowed, except backspace and the decimal point.
            // The decimal point gets the further checks below.
            if (e.KeyChar < '0' || e.KeyChar > '9')//数字
            {
                if (e.KeyChar != '\b' && e.KeyChar != '.')
                {
                    e.Handled = true;
                }
            }
            // A point typed into an empty box is blocked; otherwise both the current text and the
            // text plus the point are parsed as float.
            if (e.KeyChar == '.')
            {
                if (txt.Text.Length <= 0)
                {
                    e.Handled = true;          //小数点不能在第一位
                    return;
                }
                float f, f1;
                bool b1 = false;
                //判断是否已经有小数点存在，已存在的话，再输入小数点整个字符串转换会失败
                b1 = float.TryParse(txt.Text, out f1);
                // With '.' as the culture's decimal separator, "12.3" parses but "12.3." does not.
                // b1 is then true, so a second point is blocked. If neither string parses, the
                // point is let through.
                if (!float.TryParse(txt.Text + e.KeyChar, out f))
                {
                    if (b1)
                    {
                        e.Handled = true;      //表明输入了第2个小数点
                        return;
                    }
                    else
                    {
                        e.Handled = false;
                    }
                }
            }

        }

        /// <summary>
        /// Applies the typed width to MyProjectPublicVar.control and stores it under the key width.
        /// Empty text or text that int.TryParse rejects changes nothing.
        /// </summary>
        private void txt_width_TextChanged(object sender, EventArgs e)
        {
            if (MyProjectPublicVar.control == null)
            {
                return;
            }

            if (string.IsNullOrEmpty(MyProjectPublicVar.strbiaoshi))
            {
                return;
            }
            String str = ((ToolStripTextBox)sender).Text;
            if (string.IsNullOrEmpty(str))
            {
                return;
            }
            int a;

            // The key filter allows a point, but "12.5" fails int.TryParse, so the width changes
            // only once the text is a whole number.
            if (!int.TryParse(str, out a))
            {
                return;
            }

            MyProjectPublicVar.control.Width = a;

            Class_Function.WriteIni(MyProjectPublicVar.strbiaoshi, "width", str);
        }

        /// <summary>
        /// Same steps as the width box, setting Height and storing the text under the key height.
        /// </summary>
        private void txt_height_TextChanged(object sender, EventArgs e)
        {
            if (MyProjectPublicVar.control == null)
            {
                return;
            }

            if (string.IsNullOrEmpty(MyProjectPublicVar.strbiaoshi))
            {
                return;
            }
            String str = ((ToolStripTextBox)sender).Text;
            if (string.IsNullOrEmpty(str))
            {
                return;
            }
            int a;

            if (!int.TryParse(str, out a))
            {
                return;
            }

            MyProjectPublicVar.control.Height = a;

            Class_Function.WriteIni(MyProjectPublicVar.strbiaoshi, "height", str);

        }

        /// <summary>
        /// Moves the control horizontally: X becomes the typed value and Y is kept. The text is
        /// stored under a key built from left.
        /// </summary>
        private void txt_hor_TextChanged(object sender, EventArgs e)
        {
            if (MyProjectPublicVar.control == null)
            {
                return;
            }

            if (string.IsNullOrEmpty(MyProjectPublicVar.strbiaoshi))
            {
                return;
            }
            String str = ((ToolStripTextBox)sender).Text;
            if (string.IsNullOrEmpty(str))
            {
                return;
            }
            int a;

            if (!int.TryParse(str, out a))
            {
                return;
            }
            // controlxuhao 0 gives the key "left"; controlxuhao 2 gives "left2".
            String bianname = "left";
            if (MyProjectPublicVar.controlxuhao != 0)
            { bianname += MyProjectPublicVar.controlxuhao.ToString(); }

            MyProjectPublicVar.control.Location = new Point(a, MyProjectPublicVar.control.Location.Y);

            Class_Function.WriteIni(MyProjectPublicVar.strbiaoshi, bianname, str);
        }

        /// <summary>
        /// Moves the control vertically: Y becomes the typed value and X is kept. The key is top,
        /// with controlxuhao appended when it is non-zero, for example "top3".
        /// </summary>
        private void txt_ver_TextChanged(object sender, EventArgs e)
        {
            if (MyProjectPublicVar.control == null)
            {
                return;
            }

            if (string.IsNullOrEmpty(MyProjectPublicVar.strbiaoshi))
            {
                return;
            }
            String str = ((ToolStripTextBox)sender).Text;
            if (string.IsNullOrEmpty(str))
            {
                return;
            }
            int a;

            if (!int.TryParse(str, out a))
            {
                return;
            }

            String bianname = "top";
            if (MyProjectPublicVar.controlxuhao != 0)
            { bianname += MyProjectPublicVar.controlxuhao.ToString(); }


            MyProjectPublicVar.control.Location = new Point(MyProjectPublicVar.control.Location.X, a);

            Class_Function.WriteIni(MyProjectPublicVar.strbiaoshi, bianname, str);
        }

    

        /// <summary>
        /// Same digit and single-point filter as txt_width_KeyPress, attached to the count,
        /// row-spacing and column-spacing boxes.
        /// </summary>
        private void txt_geshu_KeyPress(object sender, KeyPressEventArgs e)
        {
            //判断按键是不是要输入的类型。
            ToolStripTextBox txt = (ToolStripTextBox)sender;
            if (e.KeyChar < '0' || e.KeyChar > '9')//数字
            {
                if (e.KeyChar != '\b' && e.KeyChar != '.')
                {
                    e.Handled = true;
                }
            }
            if (e.KeyChar == '.')
            {
                if (txt.Text.Length <= 0)
                {
                    e.Handled = true;          //小数点不能在第一位
                    return;
                }
                float f, f1;
                bool b1 = false;
                //判断是否已经有小数点存在，已存在的话，再输入小数点整个字符串转换会失败
                b1 = float.TryParse(txt.Text, out f1);
                if (!float.TryParse(txt.Text + e.KeyChar, out f))
                {
                    if (b1)
                    {
                        e.Handled = true;      //表明输入了第2个小数点
                        return;
                    }
                    else
                    {
                        e.Handled = false;
                    }
                }
            }
        }

        #endregion

        /// <summary>
        /// Handler signature for UserControlTextChange, matching EventHandler's parameters.
        /// </summary>
        public delegate void BtnClickHandle(object sender, EventArgs e);

        /// <summary>
        /// Raised by the count and both spacing boxes; the sender is the changed ToolStripTextBox,
        /// so subscribers tell them apart by it and parse its Text themselves.
        /// </summary>
        public event BtnClickHandle UserControlTextChange;
        /// <summary>
        /// Forwards every text change without checking or parsing. The designer sets the initial
        /// "1" before attaching this handler, so that value raises no event.
        /// </summary>
        private void txt_geshu_TextChanged(object sender, EventArgs e)
        {
            if (UserControlTextChange != null)
            {
                UserControlTextChange(sender, new EventArgs());
            }
        }

        /// <summary>
        /// Forwards changes of the txt_hangjianju box, which the designer places after the 列间距
        /// button.
        /// </summary>
        private void txt_hangjianju_TextChanged(object sender, EventArgs e)
        {
            if (UserControlTextChange != null)
            {
                UserControlTextChange(sender, new EventArgs());
            }
        }

        /// <summary>
        /// Forwards changes of the txt_liejianju box, which the designer places after the 行间距
        /// button.
        /// </summary>
        private void txt_liejianju_TextChanged(object sender, EventArgs e)
        {
            if (UserControlTextChange != null)
            {
                UserControlTextChange(sender, new EventArgs());
            }
        }

        /// <summary>
        /// Because the window is kept alive, the instance stored in MyProjectPublicVar.toolbar by
        /// the constructor stays the one shown.
        /// </summary>
        private void ToolTarForm_FormClosing(object sender, FormClosingEventArgs e)
        {
            // The close button never closes or disposes this window; closing the application does.
            e.Cancel = e.CloseReason == CloseReason.UserClosing;
        }

        /// <summary>
        /// Reasserts TopMost and z-order each time the window is activated.
        /// </summary>
        private void ToolTarForm_Activated(object sender, EventArgs e)
        {
            this.BringToFront();
            this.TopMost = true;

        }

        /// <summary>
        /// The designer sets StartPosition to Manual, so this location is the one used, and it is
        /// set again on every load.
        /// </summary>
        private void ToolTarForm_Load(object sender, EventArgs e)
        {
            this.Location = new Point(0, 0);
        }

        /// <summary>
        ///  更换背景
        /// </summary>
        private void 更换背景ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // The only guard is id_backimg; an empty value shows a prompt asking the user to pick
            // a button or control first.
            if (string.IsNullOrEmpty(MyProjectPublicVar.id_backimg))
            {
                Paway.Windows.Forms.Frm_msg.show("提示！", "请选择一个您要更换背景的按钮或者控件！", 1);
                return;
            }

            // ChangePhoto reports success as a bool; only on success is BackColor reset to
            // Transparent, as 背景透明 also does.
            if (DataClass.DealdbImg.ChangePhoto(MyProjectPublicVar.control, MyProjectPublicVar.id_backimg, "系统设置"))
            {
                MyProjectPublicVar.control.BackColor = System.Drawing.Color.Transparent;
            }
        }
    }
}
