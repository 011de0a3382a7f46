/*
 * A floating, top-most tool window that edits whichever control is currently selected elsewhere in
 * the program. It finds that control only through static fields on MyControlPublicVar: lab for
 * font, color and text alignment; control for size, position, background and stacking order;
 * strbiaoshi, controltitleid, controlxuhao and id_backimg to name the entries it writes; and size
 * as the bounds for layout. Each handler checks the fields it needs and returns silently when one
 * is null or empty, changes the live control, then saves the new value through
 * Class_Function.WriteIni. Those fields must therefore be set before the user touches the toolbar.
 * The three layout boxes instead lay out every item in the list and listscore properties as a
 * grid.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using DataClass;
using Paway.Windows.Forms;

namespace MyWinformControl
{
    public partial class ToolTarForm : _360Form
    {
        /// <summary>
        /// Builds the designer toolbar, then adds handlers the designer does not attach.
        /// </summary>
        public ToolTarForm()
        {
            InitializeComponent();
            // Mono sizes an auto-sized ToolStripTextBox to its text (an empty box gets no width): keep the designer's size.
            foreach (ToolStripTextBox box in new[] { txt_width, txt_height, txt_hor, txt_ver, txt_geshu, txt_liejianju, txt_hangjianju })
            {
                box.AutoSize = false;
                box.Width = 40;
            }
            // Layout is hooked to TextChanged, not to focus loss, so each edit that leaves all
            // three boxes parseable lays out the whole grid again and rewrites every position
            // entry.
            txt_geshu.TextChanged += new EventHandler(txtbox_lostfocus);
            txt_hangjianju.TextChanged += new EventHandler(txtbox_lostfocus);
            txt_liejianju.TextChanged += new EventHandler(txtbox_lostfocus);
            // Hands the font-family combo to MyControlPublicClass.GetFontString after
            // InitializeComponent has already filled it with four family names.
            MyControlPublicClass.GetFontString(this.cbFamily);
        }

        /// <summary>
        /// Shared by all font handlers: it applies the font to the selected label and saves it.
        /// FontConverter's invariant string form is what lets a Font be stored as text in the ini
        /// file.
        /// </summary>
        private void SetIniData(Font font)
        {
            MyControlPublicVar.lab.Font = font;//显示在控件上面
            FontConverter fonC = new FontConverter();  //进行转换才能写进ini文件里面
            // Font entries use strbiaoshi plus controltitleid, unlike the alignment and color
            // entries, which use strbiaoshi alone.
            Class_Function.WriteIni(MyControlPublicVar.strbiaoshi + MyControlPublicVar.controltitleid, "字体", fonC.ConvertToInvariantString(font));//ini文件里面
        }

        //字体
        private void cbFamily_SelectedIndexChanged(object sender, EventArgs e)
        {
            // A cleared selection, no selected label or no entry name leaves everything unchanged.
            if (cbFamily.SelectedItem == null) return;
            if (MyControlPublicVar.lab == null) return;
            if (string.IsNullOrEmpty(MyControlPublicVar.strbiaoshi)) return;
            // Only the family changes; the label's current point size and style are carried over.
            Font font = new Font(this.cbFamily.Text.Trim(), MyControlPublicVar.lab.Font.SizeInPoints, MyControlPublicVar.lab.Font.Style);
            SetIniData(font);
        }
        /// <summary>
        /// Items to be arranged as a grid by txtbox_lostfocus; when null, that group is skipped.
        /// </summary>
        public List<Control_Biaoqian> list { get; set; }
        public List<Control_Score> listscore { get; set; }
        /// <summary>
        /// 文本框内容改变时保存新间距
        /// </summary>
        private void txtbox_lostfocus(object sender, EventArgs e)
        {
            // Lays out both lists as grids, geshu items per row, starting at each list's first
            // item and saving every new position.
            int geshu;//每行显示的个数
            // geshu must be positive because it is both a modulus and a divisor below; a zero or
            // unparsable count stops the layout.
            if (!int.TryParse(txt_geshu.Text.ToString(), out geshu) || geshu <= 0) return;
            int hangjianju;//行间距
            // The spacing boxes accept a minus sign, so negative spacing parses and pulls items
            // closer together.
            if (!int.TryParse(txt_hangjianju.Text.ToString(), out hangjianju)) return;
            int liejianju;//列间距
            if (!int.TryParse(txt_liejianju.Text.ToString(), out liejianju)) return;
            // Counts clamps per axis, so an item pushed back on both axes counts twice.
            int num = 0;//用于统计超出界面的个数
            if (list != null)
            {
                // A non-null list must hold at least one item. Its first item fixes both the grid
                // origin and the cell size for all items, so items of other sizes still step by
                // the first item's width and height.
                int op = list[0].Location.X;//用于暂存X轴位置
                int tp = list[0].Location.Y;//用于暂存Y轴位置
                int wi = list[0].Width;//用于暂存横轴距离
                int he = list[0].Height;//用于暂存纵轴距离
                for (int i = 1; i <= list.Count; i++)
                {
                    // Column is (i-1) % geshu. For example, with op=10, wi=50, hangjianju=5 and
                    // geshu=3, item 2 gets 10+52*1=62, and item 4 wraps to column 0 at x=10.
                    int mx = op + ((wi - 3 + hangjianju) * ((i - 1) % geshu));
                    // Only a position past the right edge is clamped; it moves to Width - wi so
                    // the item ends at the edge.
                    if (mx > MyControlPublicVar.size.Width)//确定横轴在界面以内
                    {
                        mx = MyControlPublicVar.size.Width - wi;
                        num++;
                    }
                    // Row is (i-1) / geshu by integer division. With geshu=3, items 1 to 3 are row
                    // 0 and item 4 starts row 1 at tp + (he-3+liejianju).
                    int my = tp + ((he - 3 + liejianju) * ((i - 1) / geshu));
                    if (my > MyControlPublicVar.size.Height)//确定纵轴在界面以内
                    {
                        my = MyControlPublicVar.size.Height - he;
                        num++;
                    }
                    Point p = new Point(mx, my);//新定义一个点
                    list[i - 1].Location = p;//重新定义标签控件的位置
                    // Keys are numbered from 1 by list position ("left1", "top1", ...), the same
                    // form txt_hor and txt_ver write when controlxuhao is nonzero.
                    Class_Function.WriteIni(list[i - 1].StrSign, ("left" + i.ToString()), p.X.ToString());//重新写入横轴位置
                    Class_Function.WriteIni(list[i - 1].StrSign, "top" + i.ToString(), p.Y.ToString());//重新写入纵轴位置
                }
            }
            // The score list is arranged by the same rules from its own first item, independently
            // of list. It adds to the same num.
            if (listscore != null)
            {
                int op = listscore[0].Location.X;//用于暂存X轴位置
                int tp = listscore[0].Location.Y;//用于暂存Y轴位置
                int wi = listscore[0].Width;//用于暂存横轴距离
                int he = listscore[0].Height;//用于暂存纵轴距离
                for (int i = 1; i <= listscore.Count; i++)
                {
                    int mx = op + ((wi - 3 + hangjianju) * ((i - 1) % geshu));
                    if (mx > MyControlPublicVar.size.Width)//确定横轴在界面以内
                    {
                        mx = MyControlPublicVar.size.Width - wi;
                        num++;
                    }
                    int my = tp + ((he - 3 + liejianju) * ((i - 1) / geshu));
                    if (my > MyControlPublicVar.size.Height)//确定纵轴在界面以内
                    {
                        my = MyControlPublicVar.size.Height - he;
                        num++;
                    }
                    Point p = new Point(mx, my);//新定义一个点
                    listscore[i - 1].Location = p;//重新定义标签控件的位置
                    Class_Function.WriteIni(listscore[i - 1].StrSign, ("left" + i.ToString()), p.X.ToString());//重新写入横轴位置
                    Class_Function.WriteIni(listscore[i - 1].StrSign, "top" + i.ToString(), p.Y.ToString());//重新写入纵轴位置
                }
            }
            // One message reports the clamps from both lists together.
            if (num > 0)
            {
                Frm_msg.show("提示！", "有" + num.ToString() + "个按钮处于界面最下边", 1);
            }
        }
        //字号
        private void cbSize_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Same guards as the family combo.
            if (cbSize.SelectedItem == null) return;
            if (MyControlPublicVar.lab == null) return;
            if (string.IsNullOrEmpty(MyControlPublicVar.strbiaoshi)) return;
            // The size comes from the combo text, such as "10.5". The family and style are kept.
            Font font = new Font(MyControlPublicVar.lab.Font.FontFamily, float.Parse(this.cbSize.Text.Trim()), MyControlPublicVar.lab.Font.Style);
            SetIniData(font);
        }

        //加粗
        private void cbbold_Click(object sender, EventArgs e)
        {
            if (MyControlPublicVar.lab == null) return;
            if (string.IsNullOrEmpty(MyControlPublicVar.strbiaoshi)) return;
            // XOR flips only the bold bit, so the button toggles. For example, Bold|Italic becomes
            // Italic, and Italic becomes Bold|Italic.
            Font font = new Font(MyControlPublicVar.lab.Font.FontFamily, MyControlPublicVar.lab.Font.SizeInPoints, MyControlPublicVar.lab.Font.Style ^ FontStyle.Bold);
            SetIniData(font);
        }

        //斜体
        private void cbitalic_Click(object sender, EventArgs e)
        {
            if (MyControlPublicVar.lab == null) return;
            if (string.IsNullOrEmpty(MyControlPublicVar.strbiaoshi)) return;
            Font font = new Font(MyControlPublicVar.lab.Font.FontFamily, MyControlPublicVar.lab.Font.SizeInPoints, MyControlPublicVar.lab.Font.Style ^ FontStyle.Italic);
            SetIniData(font);
        }
        //文本下划线
        private void cbunderline_Click(object sender, EventArgs e)
        {
            if (MyControlPublicVar.lab == null) return;
            if (string.IsNullOrEmpty(MyControlPublicVar.strbiaoshi)) return;
            Font font = new Font(MyControlPublicVar.lab.Font.FontFamily, MyControlPublicVar.lab.Font.SizeInPoints, MyControlPublicVar.lab.Font.Style ^ FontStyle.Underline);
            SetIniData(font);
        }
        //字体颜色
        private void cbfontcolor_Click(object sender, EventArgs e)
        {
            if (MyControlPublicVar.lab == null) return;
            if (string.IsNullOrEmpty(MyControlPublicVar.strbiaoshi)) return;
            // Color choice and saving are left to Class_Function.SetColor, under the key 颜色 and
            // the name strbiaoshi.
            Class_Function.SetColor(MyControlPublicVar.strbiaoshi, "颜色", MyControlPublicVar.lab);
        }

        #region  设置文本的对齐方式
        /// <summary>
        /// 水平位：居左
        /// </summary>
        private void cb_horleft_Click(object sender, EventArgs e)
        {
            if (MyControlPublicVar.lab == null) return;
            if (string.IsNullOrEmpty(MyControlPublicVar.strbiaoshi)) return;
            // ContentAlignment names are vertical part plus horizontal part, such as
            // "MiddleRight". The prefix keeps the current row while the column becomes Left. Only
            // one of the three prefixes can match, so each click writes at most once.
            string strCurrent = MyControlPublicVar.lab.TextAlign.ToString();
            if (strCurrent.StartsWith("Bottom"))
            {
                MyControlPublicVar.lab.TextAlign = System.Drawing.ContentAlignment.BottomLeft;
                // The saved value uses the same order: first character 上/中/下 for the row, second
                // 左/中/右 for the column.
                Class_Function.WriteIni(MyControlPublicVar.strbiaoshi, "对齐方式", "下左");
            }
            if (strCurrent.StartsWith("Middle"))
            {
                MyControlPublicVar.lab.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
                Class_Function.WriteIni(MyControlPublicVar.strbiaoshi, "对齐方式", "中左");
            }
            if (strCurrent.StartsWith("Top"))
            {
                MyControlPublicVar.lab.TextAlign = System.Drawing.ContentAlignment.TopLeft;
                Class_Function.WriteIni(MyControlPublicVar.strbiaoshi, "对齐方式", "上左");
            }
        }
        /// <summary>
        /// 水平位：居中
        /// </summary>
        private void cb_horcenter_Click(object sender, EventArgs e)
        {
            if (MyControlPublicVar.lab == null) return;
            if (string.IsNullOrEmpty(MyControlPublicVar.strbiaoshi)) return;
            // Same scheme as居左: the vertical prefix is kept and the column becomes Center.
            string strCurrent = MyControlPublicVar.lab.TextAlign.ToString();
            if (strCurrent.StartsWith("Bottom"))
            {
                MyControlPublicVar.lab.TextAlign = System.Drawing.ContentAlignment.BottomCenter;
                Class_Function.WriteIni(MyControlPublicVar.strbiaoshi, "对齐方式", "下中");
            }
            if (strCurrent.StartsWith("Middle"))
            {
                MyControlPublicVar.lab.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
                Class_Function.WriteIni(MyControlPublicVar.strbiaoshi, "对齐方式", "中中");
            }
            if (strCurrent.StartsWith("Top"))
            {
                MyControlPublicVar.lab.TextAlign = System.Drawing.ContentAlignment.TopCenter;
                Class_Function.WriteIni(MyControlPublicVar.strbiaoshi, "对齐方式", "上中");
            }
        }
        /// <summary>
        /// 水平位：居右
        /// </summary>
        private void cb_horright_Click(object sender, EventArgs e)
        {
            if (MyControlPublicVar.lab == null) return;
            if (string.IsNullOrEmpty(MyControlPublicVar.strbiaoshi)) return;
            // Same scheme again: the vertical prefix is kept and the column becomes Right.
            string strCurrent = MyControlPublicVar.lab.TextAlign.ToString();
            if (strCurrent.StartsWith("Bottom"))
            {
                MyControlPublicVar.lab.TextAlign = System.Drawing.ContentAlignment.BottomRight;
                Class_Function.WriteIni(MyControlPublicVar.strbiaoshi, "对齐方式", "下右");
            }
            if (strCurrent.StartsWith("Middle"))
            {
                MyControlPublicVar.lab.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
                Class_Function.WriteIni(MyControlPublicVar.strbiaoshi, "对齐方式", "中右");
            }
            if (strCurrent.StartsWith("Top"))
            {
                MyControlPublicVar.lab.TextAlign = System.Drawing.ContentAlignment.TopRight;
                Class_Function.WriteIni(MyControlPublicVar.strbiaoshi, "对齐方式", "上右");
            }
        }
        /// <summary>
        /// 垂直位：居上
        /// </summary>
        private void toolStripButton2_Click(object sender, EventArgs e)
        {
            if (MyControlPublicVar.lab == null) return;
            if (string.IsNullOrEmpty(MyControlPublicVar.strbiaoshi)) return;
            // For the vertical buttons the suffix is read instead. The horizontal part (Left,
            // Center or Right) is kept and the row becomes Top.
            string strCurrent = MyControlPublicVar.lab.TextAlign.ToString();
            if (strCurrent.EndsWith("Center"))
            {
                MyControlPublicVar.lab.TextAlign = System.Drawing.ContentAlignment.TopCenter;
                Class_Function.WriteIni(MyControlPublicVar.strbiaoshi, "对齐方式", "上中");
            }
            if (strCurrent.EndsWith("Left"))
            {
                MyControlPublicVar.lab.TextAlign = System.Drawing.ContentAlignment.TopLeft;
                Class_Function.WriteIni(MyControlPublicVar.strbiaoshi, "对齐方式", "上左");
            }
            if (strCurrent.EndsWith("Right"))
            {
                MyControlPublicVar.lab.TextAlign = System.Drawing.ContentAlignment.TopRight;
                Class_Function.WriteIni(MyControlPublicVar.strbiaoshi, "对齐方式", "上右");
            }
        }
        /// <summary>
        /// 垂直位：居中
        /// </summary>
        private void cb__Click(object sender, EventArgs e)
        {
            if (MyControlPublicVar.lab == null) return;
            if (string.IsNullOrEmpty(MyControlPublicVar.strbiaoshi)) return;
            // The horizontal suffix is kept and the row becomes Middle.
            string strCurrent = MyControlPublicVar.lab.TextAlign.ToString();
            if (strCurrent.EndsWith("Center"))
            {
                MyControlPublicVar.lab.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
                Class_Function.WriteIni(MyControlPublicVar.strbiaoshi, "对齐方式", "中中");
            }
            if (strCurrent.EndsWith("Left"))
            {
                MyControlPublicVar.lab.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
                Class_Function.WriteIni(MyControlPublicVar.strbiaoshi, "对齐方式", "中左");
            }
            if (strCurrent.EndsWith("Right"))
            {
                MyControlPublicVar.lab.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
                Class_Function.WriteIni(MyControlPublicVar.strbiaoshi, "对齐方式", "中右");
            }
        }
        /// <summary>
        /// 垂直位：居下
        /// </summary>
        private void toolStripButton4_Click(object sender, EventArgs e)
        {
            if (MyControlPublicVar.lab == null) return;
            if (string.IsNullOrEmpty(MyControlPublicVar.strbiaoshi)) return;
            // The horizontal suffix is kept and the row becomes Bottom.
            string strCurrent = MyControlPublicVar.lab.TextAlign.ToString();
            if (strCurrent.EndsWith("Center"))
            {
                MyControlPublicVar.lab.TextAlign = System.Drawing.ContentAlignment.BottomCenter;
                Class_Function.WriteIni(MyControlPublicVar.strbiaoshi, "对齐方式", "下中");
            }
            if (strCurrent.EndsWith("Left"))
            {
                MyControlPublicVar.lab.TextAlign = System.Drawing.ContentAlignment.BottomLeft;
                Class_Function.WriteIni(MyControlPublicVar.strbiaoshi, "对齐方式", "下左");
            }
            if (strCurrent.EndsWith("Right"))
            {
                MyControlPublicVar.lab.TextAlign = System.Drawing.ContentAlignment.BottomRight;
                Class_Function.WriteIni(MyControlPublicVar.strbiaoshi, "对齐方式", "下右");
            }
        }
        #endregion



        /// <summary>
        /// 背景透明
        /// </summary>
        private void 背景透明ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // id_backimg is required even though only the image call below uses it; without it
            // nothing is changed or saved.
            if (MyControlPublicVar.control == null) return;
            if (string.IsNullOrEmpty(MyControlPublicVar.strbiaoshi)) return;
            if (string.IsNullOrEmpty(MyControlPublicVar.id_backimg)) return;
            //把背景颜色写进ini文件里面
            Class_Function.WriteIni(MyControlPublicVar.strbiaoshi, "背景颜色", new ColorConverter().ConvertToInvariantString(Color.Transparent));
            //将图片设为空进ini文件里面
            DealdbImg.SetNullImage(MyControlPublicVar.control, MyControlPublicVar.id_backimg, "背景图片", false);
            //将颜色设为透明状态
            MyControlPublicVar.control.BackColor = Color.Transparent;
        }
        /// <summary>
        /// 背景颜色
        /// </summary>
        private void 填充颜色ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // Same guards as 背景透明, checked before the dialog opens.
            if (MyControlPublicVar.control == null) return;
            if (string.IsNullOrEmpty(MyControlPublicVar.strbiaoshi)) return;
            if (string.IsNullOrEmpty(MyControlPublicVar.id_backimg)) return;
            // Cancelling the dialog leaves the control, the color entry and the image untouched.
            ColorDialog dialog = new ColorDialog();
            if (dialog.ShowDialog() == DialogResult.OK)
            {
                try
                {
                    //把控件改变颜色
                    MyControlPublicVar.control.BackColor = dialog.Color;
                    ColorConverter cc = new ColorConverter();
                    //把背景颜色写进ini文件里面
                    Class_Function.WriteIni(MyControlPublicVar.strbiaoshi, "背景颜色", cc.ConvertToInvariantString(dialog.Color));
                }
                catch (Exception ee)
                {
                    throw ee;
                }
                //将图片设为空进ini文件里面
                DealdbImg.SetNullImage(MyControlPublicVar.control, MyControlPublicVar.id_backimg, "背景图片", false);
            }
        }


        #region 大小和位置变化
        /// <summary>
        /// 宽度在改变
        /// </summary>
        private void txt_width_TextChanged(object sender, EventArgs e)
        {
            // Any change of Text fires this, including one made from code, and a parsable value is
            // both applied and saved. Text that int.TryParse rejects, such as a value containing a
            // dot, changes nothing.
            if (MyControlPublicVar.control == null) return;
            if (string.IsNullOrEmpty(MyControlPublicVar.strbiaoshi)) return;
            int tryint;
            string s = ((ToolStripTextBox)sender).Text;
            if (string.IsNullOrEmpty(s)) return;
            if (!int.TryParse(s, out tryint)) return;
            MyControlPublicVar.control.Width = tryint;
            // The raw text is saved, not the parsed number.
            Class_Function.WriteIni(MyControlPublicVar.strbiaoshi, "width", s);
        }
        /// <summary>
        /// 高度在改变
        /// </summary>
        private void txt_height_TextChanged(object sender, EventArgs e)
        {
            // Same rules as width, saved under "height".
            if (MyControlPublicVar.control == null) return;
            if (string.IsNullOrEmpty(MyControlPublicVar.strbiaoshi)) return;
            int tryint;
            string s = ((ToolStripTextBox)sender).Text;
            if (string.IsNullOrEmpty(s)) return;
            if (!int.TryParse(s, out tryint)) return;
            MyControlPublicVar.control.Height = tryint;
            Class_Function.WriteIni(MyControlPublicVar.strbiaoshi, "height", s);
        }
        /// <summary>
        /// 水平位置
        /// </summary>
        private void txt_hor_TextChanged(object sender, EventArgs e)
        {
            // Same parsing rules as width; only the X coordinate changes.
            if (MyControlPublicVar.control == null) return;
            if (string.IsNullOrEmpty(MyControlPublicVar.strbiaoshi)) return;
            int tryint;
            string s = ((ToolStripTextBox)sender).Text;
            if (string.IsNullOrEmpty(s)) return;
            if (!int.TryParse(s, out tryint)) return;
            string strleft = "left";
            // controlxuhao 0 means the plain key "left". Any other value numbers the key, for
            // example 2 gives "left2", matching the keys txtbox_lostfocus writes per list
            // position.
            if (MyControlPublicVar.controlxuhao != 0)
            {
                strleft = strleft + MyControlPublicVar.controlxuhao.ToString();
            }
            MyControlPublicVar.control.Location = new Point(tryint, MyControlPublicVar.control.Location.Y);
            Class_Function.WriteIni(MyControlPublicVar.strbiaoshi, strleft, s);
        }
        /// <summary>
        /// 垂直位置
        /// </summary>
        private void txt_ver_TextChanged(object sender, EventArgs e)
        {
            // Mirrors txt_hor for the Y coordinate and the "top" key.
            if (MyControlPublicVar.control == null) return;
            if (string.IsNullOrEmpty(MyControlPublicVar.strbiaoshi)) return;
            string s = ((ToolStripTextBox)sender).Text;
            if (string.IsNullOrEmpty(s)) return;
            int tryint;
            if (!int.TryParse(s, out tryint)) return;
            string strtop = "top";
            if (MyControlPublicVar.controlxuhao != 0)
            {
                strtop = strtop + MyControlPublicVar.controlxuhao.ToString();
            }
            MyControlPublicVar.control.Location = new Point(MyControlPublicVar.control.Location.X, tryint);
            Class_Function.WriteIni(MyControlPublicVar.strbiaoshi, strtop, s);
        }
        /// <summary>
        /// 按键响应
        /// </summary>
        private void txt_width_KeyPress(object sender, KeyPressEventArgs e)
        {
            // Used by the size and position boxes and by the per-row count box. Only digits,
            // backspace and '.' get through.
            ToolStripTextBox tstext = (ToolStripTextBox)sender;
            if ((e.KeyChar < '0' || e.KeyChar > '9') && e.KeyChar != '\b' && e.KeyChar != '.')
            {
                e.Handled = true;
            }
            // A dot is refused in an empty box. After that it is dropped only when appending it
            // makes the text unparsable while the current text parses; for example, a second dot
            // after "1.2" is dropped.
            if (e.KeyChar == '.')
            {
                if (tstext.Text.Length <= 0)
                {
                    e.Handled = true;
                    return;
                }
                float tryint;
                if (!float.TryParse((tstext.Text + e.KeyChar.ToString()), out tryint))
                {
                    e.Handled = float.TryParse(tstext.Text, out tryint);
                }
            }
        }
        /// <summary>
        /// 设置按键响应
        /// </summary>
        private void txt_geshu_KeyPress(object sender, KeyPressEventArgs e)
        {
            // Used by the two spacing boxes. It also lets '-' through so spacing can be negative.
            ToolStripTextBox tstext = (ToolStripTextBox)sender;
            if ((e.KeyChar < '0' || e.KeyChar > '9') && e.KeyChar != '\b' && e.KeyChar != '.' && e.KeyChar != '-')
            {
                e.Handled = true;
            }
            if (e.KeyChar == '.')
            {
                if (tstext.Text.Length <= 0)
                {
                    e.Handled = true;
                    return;
                }
                // The parse result of the current text is taken first, so a dot is dropped only
                // when the current text parses but the text with the dot appended does not.
                bool b; float tryint;
                b = float.TryParse(tstext.Text, out tryint);
                if (!float.TryParse((tstext.Text + e.KeyChar.ToString()), out tryint))
                {
                    e.Handled = b;
                }
            }
        }
        #endregion


        /// <summary>
        /// Other close reasons, such as the owner or the application closing, are not cancelled.
        /// </summary>
        private void ToolTarForm_FormClosing(object sender, FormClosingEventArgs e)
        {
            // Closing by the user is cancelled, so the close button never closes this form.
            if (e.CloseReason == CloseReason.UserClosing)
                e.Cancel = true;//取消关闭界面
        }

        /// <summary>
        /// Brought forward and made top-most again on every activation so the toolbar stays above
        /// the window being edited.
        /// </summary>
        private void ToolTarForm_Activated(object sender, EventArgs e)
        {
            this.BringToFront();
            this.TopMost = true;
        }

        /// <summary>
        /// Designer StartPosition is Manual, so this top-left position is the one used.
        /// </summary>
        private void ToolTarForm_Load(object sender, EventArgs e)
        {
            this.Location = new Point(0, 0);
        }

        private void 更换背景ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // Only id_backimg is checked here; an empty one gives a prompt to select a control
            // first.
            if (string.IsNullOrEmpty(MyControlPublicVar.id_backimg))
            {
                Paway.Windows.Forms.Frm_msg.show("提示！", "请选择一个您要更换背景的按钮或者控件！", 1);
                return;
            }
            // The image is chosen from the 按钮背景 folder under the startup path. Only when
            // ChangePhoto reports success does the back color become transparent, so the image
            // shows.
            if (DealdbImg.ChangePhoto(MyControlPublicVar.control, MyControlPublicVar.id_backimg, "背景图片", Application.StartupPath + "\\按钮背景\\"))
            {
                MyControlPublicVar.control.BackColor = Color.Transparent;
            }
        }

        /// <summary>
        /// Moves the selected control to the front of its siblings' stacking order.
        /// </summary>
        private void toolStripButton6_Click(object sender, EventArgs e)
        {
            if (MyControlPublicVar.control == null) return;
            MyControlPublicVar.control.BringToFront();
        }

        /// <summary>
        /// Moves the selected control behind its siblings.
        /// </summary>
        private void btn_setbottom_Click(object sender, EventArgs e)
        {
            if (MyControlPublicVar.control == null) return;
            MyControlPublicVar.control.SendToBack();
        }

        /// <summary>
        /// The selected control must be a Control_Biaoqian here; any other type makes the cast
        /// throw. Centering is done by that control's own menu handler.
        /// </summary>
        private void btn_水平_Click(object sender, EventArgs e)
        {
            if (MyControlPublicVar.control == null) return;
            ((Control_Biaoqian)MyControlPublicVar.control).水平居中ToolStripMenuItem_Click(sender, e);
        }

        /// <summary>
        /// Same cast rule as 水平居中, calling the control's vertical-centering handler.
        /// </summary>
        private void btn_垂直_Click(object sender, EventArgs e)
        {
            if (MyControlPublicVar.control == null) return;
            ((Control_Biaoqian)MyControlPublicVar.control).垂直居中ToolStripMenuItem_Click(sender, e);
        }
    }
}
