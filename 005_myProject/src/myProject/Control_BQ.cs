/*
 * A WinForms user control that shows one docked label and loads its position, size, colours, font
 * and alignment from the INI section named by str, falling back to Tag, through Class_Function,
 * while its background image goes through DealdbImg keyed by str_id. SetFormat reads those
 * settings and fits the bounds to the resolution stored in the "分辨率" section. Each context-menu
 * handler changes one setting, writes it back, and may call SetFormat again to reapply everything.
 * Focus handlers, wired only when MyProjectPublicVar.bool_start is false, publish this control
 * into the shared MyProjectPublicVar fields and toolbar and toggle Bool_Edit, which attaches
 * Class_Move mouse handlers and draws a red dashed frame.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

using DataClass;

namespace MyProject
{
    public partial class Control_BQ : UserControl
    {
        public Control_BQ()
        {
            InitializeComponent();
        }
        /// <summary>
        /// xuhao becomes the suffix of the left/top keys in SetFormat, and str names the INI
        /// section for every read and write.
        /// </summary>
        public Control_BQ(int int_xuhao,string strr)
        {
            // The Paint handler draws a frame whose size depends on Width and Height, so
            // ResizeRedraw repaints the whole control on resize and the double-buffer flags keep
            // that redraw flicker-free.
            SetStyle(ControlStyles.UserPaint | ControlStyles.ResizeRedraw | ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer, true);
            this.DoubleBuffered = true;//设置本窗体
            UpdateStyles();
            InitializeComponent();
            xuhao = int_xuhao;
            str = strr;
        }

        bool _bool_setimage;
        /// <summary>
        /// Besides hiding the four background menu items and their separator, this flag decides
        /// whether SetFormat touches the background at all and whether GotFocus enables the
        /// toolbar's image drop-down.
        /// </summary>
        [Category("附加数据"), Description("设置是否需要设置背景图片"), DefaultValue("False")]
        public bool Bool_SetImage
        {
            get
            {
                return _bool_setimage;
            }
            set
            {
                _bool_setimage = value;
                设置背景图片ToolStripMenuItem.Visible = value;
                设置背景颜色ToolStripMenuItem.Visible = value;
                重置背景图片ToolStripMenuItem.Visible = value;
                设置背景透明ToolStripMenuItem.Visible = value;
                toolStripSeparator4.Visible = value;
            }
        }
        string _str_name;
        [Category("附加数据"), Description("评委姓名"), DefaultValue("1号评委")]
        public string Str_name
        {
            get
            {
                return _str_name;
            }
            // Setting the name pushes it straight into the label text.
            set
            {
                _str_name = value;
                lab.Text = value;
            }
        }
        bool _bool_Edit;
        [Category("附加数据"), Description("是否可编辑"), DefaultValue(false)]
        public bool Bool_Edit
        {
            get
            {
                return _bool_Edit;
            }
            // The Class_Move instance is created once, with the ParentForm current at the first
            // set, and then reused for every later toggle.
            set
            {
                if (move == null)
                {
                    move = new Class_Move(this.ParentForm);
                }
                // Handlers are added only on a false-to-true change and removed only on
                // true-to-false, so setting the same value twice never attaches duplicates;
                // removal with a new delegate works because delegates to the same method on the
                // same target compare equal.
                if (value == true && _bool_Edit == false)
                {
                    lab.BorderStyle = BorderStyle.FixedSingle;
                    this.MouseDown += new MouseEventHandler(move.MyMouseDown);
                    this.MouseLeave += new EventHandler(move.MyMouseLeave);
                    this.MouseMove += new MouseEventHandler(move.MyMouseMove);
                }
                if (value == false && _bool_Edit == true)
                {
                    lab.BorderStyle = BorderStyle.None;
                    this.MouseDown -= new MouseEventHandler(move.MyMouseDown);
                    this.MouseLeave -= new EventHandler(move.MyMouseLeave);
                    this.MouseMove -= new MouseEventHandler(move.MyMouseMove);
                }

                _bool_Edit = value;
            }
        }
        private void Control_Biaoqian_Load(object sender, EventArgs e)
        {
            // With bool_start true no focus handlers are attached, so focus never publishes the
            // control or enters edit mode.
            if (!MyProjectPublicVar.bool_start)
            {
                this.LostFocus += new EventHandler(Control_LostFocus);
                this.GotFocus += new EventHandler(Control_GotFocus);
            }
        }
        public int ID;
        Class_Move move;
        public int xuhao;
        public string str_id;
        public string str;
        public double dou_bili = 1;
        /// <summary>
        /// Reads every stored setting for section str and applies it; the reset, background-colour
        /// and transparent handlers call it again to reapply.
        /// </summary>
        public void SetFormat()
        {
            try
            {
                if (string.IsNullOrEmpty(str))
                {
                    // The designer sets Tag to "规则", so a control built without a section name
                    // reads that section.
                    str = this.Tag.ToString(); ;
                }
                if (Class_Function.ReadIniBool(str, "是否可见", "True")==false)
                {
                    // When the section is marked invisible, the method leaves the current bounds,
                    // colours and font untouched.
                    return;
                }
                if (_bool_setimage)
                {
                    // If no stored image is applied, the image is cleared and the stored
                    // background colour is used; otherwise the back colour becomes transparent so
                    // the image shows through.
                    if (DealdbImg.SetPhoto(this, str_id,"系统设置") == false)
                    {
                        BackgroundImage = null;
                        this.BackColor = Class_Function.ReadIniColor(str, "背景颜色", "White");
                    }
                    else
                    {
                        this.BackColor = Color.Transparent;
                    }
                }
                string strleft = "left";
                string strtop = "top";
                // xuhao 0 reads the plain "left"/"top" keys; xuhao 2 reads "left2"/"top2", so
                // several controls can share one section with separate positions, while width and
                // height stay shared.
                if (xuhao != 0)
                {
                    strleft += xuhao.ToString();
                    strtop += xuhao.ToString();
                }
                int left_hor;
                int top_ver = Class_Function.ReadIniInt(str, strtop, "0");
                int width;
                int height = Class_Function.ReadIniInt(str, "height", "80");


                int horScreen = Class_Function.ReadIniInt("分辨率", "x", "1024");
                int verScreen = Class_Function.ReadIniInt("分辨率", "y", "768");

                //考虑程序尺寸过大问题
                left_hor = Class_Function.ReadIniInt(str, strleft, "0");
                width = Class_Function.ReadIniInt(str, "width", "100");
              
                // Example on 1024x768: a stored width of 1200 becomes 768 and a height of 800
                // becomes 576; a width exactly equal to 1024 is also reduced.
                if (width >= horScreen)
                {
                    width = Convert.ToInt32(horScreen * 0.75);
                }
                if (height >= verScreen)
                {
                    height = Convert.ToInt32(verScreen * 0.75);
                }
              
                // Example: left 1100 with width 300 on a 1024-wide screen becomes 724; a left
                // equal to the screen width is kept, and negative values fall to 0 below.
                if (left_hor > horScreen)
                {
                    left_hor = horScreen - width;
                }
                if (left_hor < 0)
                {
                    left_hor = 0;
                }

                if (top_ver > verScreen)
                {
                    top_ver = verScreen - height;
                }
                if (top_ver < 0)
                {
                    top_ver = 0;
                }
                this.SetBounds(left_hor, top_ver, width, height);
                lab.ForeColor = Class_Function.ReadIniColor(str, "颜色", "Black");
                lab.Font = Class_Function.ReadIniFont(str,"字体", "微软雅黑, 14pt, style=Bold");
                lab.TextAlign = Class_Function.ReadIniTextAlign(str, "对齐方式", "中中");

            }
            catch (Exception ex)
            {
                // Any failing read stops the method here, and settings applied before the failure
                // remain in place.
                MessageBox.Show(ex.Message,"提示！");
            }
        }

        #region 委托事件
        public delegate void BtnClickHandle(object sender, EventArgs e);//声明委托事件
        /// <summary>
        /// Raised by Control_BQ_Click, which runs for clicks on the control itself and, through
        /// lab_Click, on the label.
        /// </summary>
        public event BtnClickHandle UserControlBtnClicked;//声明B事件

        #endregion

        #region 右键事件
        private void 设置字体ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // Uses key "字体", the same key SetFormat reads the font from.
            Class_Function.SetFont(str,"字体",lab);
        }

        private void 设置颜色ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            Class_Function.SetColor(str, "颜色", lab);
        }

        private void 设置背景图片ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // A transparent back colour is set only when a new image was applied, so the image is
            // not covered.
            if (DealdbImg.ChangePhoto(this, str_id,"系统设置"))
            {
                BackColor = Color.Transparent;
            }
        }

        private void 重置背景图片ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // After clearing the stored image, SetFormat re-reads the section so the background
            // falls back to the stored settings.
            DealdbImg.SetNullImage(this, str_id, "系统设置");
            SetFormat();
            

        }
        #endregion

        #region  右键-对齐方式ToolStripMenuItem事件
        /// <summary>
        /// 对齐方式ToolStripMenuItem
        /// </summary>
        private void 左对方ToolStripMenuItem_Click(object sender, EventArgs e)
        {

            // Each alignment handler applies the alignment at once and stores a two-character
            // code, vertical then horizontal, that SetFormat reads back through ReadIniTextAlign;
            // the menu item's Text and the ContentAlignment set here, not the field name, tell
            // which alignment it is.
            lab.TextAlign = ContentAlignment.MiddleLeft;
            Class_Function.WriteIni(str, "对齐方式", "中左");
        }

        private void 居中ToolStripMenuItem_Click(object sender, EventArgs e)
        {

            lab.TextAlign = ContentAlignment.MiddleCenter;
            Class_Function.WriteIni(str, "对齐方式", "中中");
        }

        private void 右对齐ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            lab.TextAlign = ContentAlignment.MiddleRight;
            Class_Function.WriteIni(str, "对齐方式", "中右");
        }

        private void 垂直居左水平居左ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            lab.TextAlign = ContentAlignment.TopLeft;
            Class_Function.WriteIni(str, "对齐方式", "上左");
        }

        private void 直居左水平居右ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            lab.TextAlign = ContentAlignment.TopCenter;
            Class_Function.WriteIni(str, "对齐方式", "上中");
        }

        private void 直居左水平居左ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            lab.TextAlign = ContentAlignment.TopRight;
            Class_Function.WriteIni(str, "对齐方式", "上右");
        }

        private void 垂直居右水平居左ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            lab.TextAlign = ContentAlignment.BottomLeft;
            Class_Function.WriteIni(str, "对齐方式", "下左");
        }

        private void 垂直居右水平居中ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            lab.TextAlign = ContentAlignment.BottomCenter;
            Class_Function.WriteIni(str, "对齐方式", "下中");
        }

        private void 垂直居右水平居右ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            lab.TextAlign = ContentAlignment.BottomRight;
            Class_Function.WriteIni(str, "对齐方式", "下右");
        }
        #endregion

        #region 设置背景颜色
        private void 设置背景颜色ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // Only when SetColor reports a choice is the stored image cleared and the section
            // reapplied, so the new colour becomes visible.
            if(Class_Function.SetColor(str, "背景颜色", this))
            {
                DealdbImg.SetNullImage(this, str_id,"系统设置");
                SetFormat();
            }
        }
        #endregion

        #region 设置背景透明
        /// <summary>
        /// 设置背景透明
        /// </summary>
        private void 设置背景透明ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // The transparent colour is stored in invariant string form under "背景颜色", the key
            // SetFormat reads when no image applies.
            Class_Function.WriteIni(str, "背景颜色", new System.Drawing.ColorConverter().ConvertToInvariantString(Color.Transparent));
            
            DealdbImg.SetNullImage(this, str_id,"系统设置");
            SetFormat();
        }
        #endregion

        #region 重画窗体，实现虚线框高亮
        private void Control_Biaoqian_Paint(object sender, PaintEventArgs e)
        {
            if (_bool_Edit)
            {
                // Dash pattern values scale with the pen width, so {4, 2} with width 3 gives
                // 12-pixel dashes and 6-pixel gaps; the rectangle is shrunk by 3 so the thick line
                // stays inside the control.
                Pen panit = new Pen(Color.Red, 3);
                panit.DashStyle = System.Drawing.Drawing2D.DashStyle.Dash;
                panit.DashPattern = new float[] { 4, 2 };//绘制虚线的长度
                e.Graphics.DrawRectangle(panit, 0, 0, this.Width - 3, this.Height - 3);//绘制虚拟线框
            }
        }
        #endregion

        #region 文本框获得，失去焦点实现高亮
        //文本框获得焦点
        public void Control_GotFocus(object sender, EventArgs e)
        {
            // Already in edit mode means this control is already published, so the toolbar is not
            // refilled.
            if (_bool_Edit)
            {
                return;
            }
            // Publishes this control as the current selection; txt is set to null because the
            // selection is a label.
            MyProjectPublicVar.lab = lab;
            MyProjectPublicVar.txt = null;
            MyProjectPublicVar.control = this;
            MyProjectPublicVar.strbiaoshi = str;
            MyProjectPublicVar.id_backimg = str_id;
            MyProjectPublicVar.controlxuhao = xuhao;
            MyProjectPublicVar.toolbar.Enabled = true;

            MyProjectPublicVar.toolbar.cbbold.Enabled = true;
            MyProjectPublicVar.toolbar.cbitalic.Enabled = true;
            MyProjectPublicVar.toolbar.cbunderline.Enabled = true;
            MyProjectPublicVar.toolbar.cbfontcolor.Enabled = true;
            MyProjectPublicVar.toolbar.cbSize.Enabled = true;
            MyProjectPublicVar.toolbar.cbFamily.Enabled = true;
            MyProjectPublicVar.toolbar.cb_horleft.Enabled = true;//水平方向左
            MyProjectPublicVar.toolbar.cb_horright.Enabled = true;//水平方向右
            MyProjectPublicVar.toolbar.cb_vertop.Enabled = true;
            MyProjectPublicVar.toolbar.cb_.Enabled = true;
            MyProjectPublicVar.toolbar.cb_horcenter.Enabled = true;
            MyProjectPublicVar.toolbar.toolStripButton4.Enabled = true;

            // The image drop-down follows Bool_SetImage, and the three spacing fields are enabled
            // only for the "环节设置" section.
            MyProjectPublicVar.toolbar.toolStripDropDownButton1.Enabled = _bool_setimage;
            MyProjectPublicVar.toolbar.txt_width.Enabled=true;
            MyProjectPublicVar.toolbar.txt_hor.Enabled=true;
            MyProjectPublicVar.toolbar.txt_ver.Enabled=true;
            MyProjectPublicVar.toolbar.txt_geshu.Enabled = str == "环节设置";
            MyProjectPublicVar.toolbar.txt_hangjianju.Enabled = str == "环节设置";
            MyProjectPublicVar.toolbar.txt_liejianju.Enabled = str == "环节设置";

            MyProjectPublicVar.toolbar.cbFamily.Text = lab.Font.FontFamily.Name;
            MyProjectPublicVar.toolbar.cbSize.Text = lab.Font.SizeInPoints.ToString();
            MyProjectPublicVar.toolbar.cbbold.Checked = lab.Font.Bold;
            MyProjectPublicVar.toolbar.cbitalic.Checked = lab.Font.Italic;
            MyProjectPublicVar.toolbar.cbunderline.Checked = lab.Font.Underline;
            MyProjectPublicVar.toolbar.txt_height.Text = Height.ToString();
            MyProjectPublicVar.toolbar.txt_width.Text = Width.ToString();
            MyProjectPublicVar.toolbar.txt_hor.Text = Location.X.ToString();
            MyProjectPublicVar.toolbar.txt_ver.Text = Location.Y.ToString();

            // The toolbar caption is Tag's text, or str when that text is empty.
            string strbiaoshi = this.Tag.ToString();
            if (string.IsNullOrEmpty(strbiaoshi))
            {
                strbiaoshi = str;
            }
            MyProjectPublicVar.toolbar.Text = strbiaoshi;
            
            // Entering edit mode attaches the mouse handlers and Invalidate draws the dashed
            // frame.
            Bool_Edit = true;
            Invalidate();
        }
        //文本框失去焦点实现取消高亮
        private void Control_LostFocus(object sender, EventArgs e)
        {
            if (!_bool_Edit)
            {
                return;
            }
            // Leaving edit mode detaches the mouse handlers and Invalidate erases the frame.
            Bool_Edit = false;
            Invalidate();
        }
        #endregion

        /// <summary>
        /// 控件单击
        /// </summary>
        public void Control_BQ_Click(object sender, EventArgs e)
        {
            if (UserControlBtnClicked != null)
            {
                // The sender is passed through unchanged, so a label click reports this control as
                // sender.
                UserControlBtnClicked(sender, new EventArgs());
            }
            
        }

        private void lab_Click(object sender, EventArgs e)
        {
            // The label fills the whole control, so clicks land on it; focusing here triggers the
            // GotFocus path before the click event is raised.
            this.Focus();//获得焦点
            Control_BQ_Click(this, e);
        }
    }
}
