/*
 * A WinForms user control that shows a text caption in a label docked to fill it. Its font, colour
 * and alignment properties are forwarded to that label. Context menu handlers change the
 * appearance, alignment and position of the control and record each change through
 * Class_Function.WriteIni under the StrSign key, or through DealdbImg for background images. Focus
 * handlers, wired in Load unless MyControlPublicVar.bool_start is set, publish the control to the
 * shared MyControlPublicVar state and switch edit mode on or off. Edit mode attaches the
 * Class_Move mouse handlers and draws a dashed frame. Clicks raise UserControlBtnClicked. StrSign
 * is filled by Myformat, so a format is normally applied before the menu writes rely on it.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Data;
using System.Windows.Forms;
using DataClass;
using MyWinformControl;
using System.Drawing.Paway;
using MyWinformControl.myif;

namespace MyWinformControl
{
    public partial class Control_Biaoqian : UserControl
    {
        /// <summary>
        /// Backing store for Str_name; the label text is kept in step with it only through that
        /// setter.
        /// </summary>
        private string _str_name;
        private bool _bool_Edit;
        /// <summary>
        /// Created lazily on the first Bool_Edit assignment and then reused, so the same instance's
        /// handlers can later be detached.
        /// </summary>
        private Class_Move move;
        private LocSizeImg _myformat;
        private LocSizeImg _mylabformat;
        /// <summary>
        /// Always taken from the row's 名称 column, even when the caption shows the 别名 value instead.
        /// </summary>
        public string StrChildPartname = "";
        public string ImageId { get; set; }
        public string PartName { get; set; }
        public string ChildPartName { get; set; }
        public ControlType controlType { get; set; }
        /// <summary>
        /// Appended to StrSign to form the key for font writes, and published as
        /// MyControlPublicVar.controltitleid on focus.
        /// </summary>
        public string str_timuid { get; set; }

        /// <summary>
        /// 控件按钮名称：从数据库的名称与别名字段得到。
        /// </summary>
        [Category("附加数据"), Description("评委姓名"), DefaultValue("1号评委")]
        public string Str_name
        {
            get { return _str_name; }
            set
            {
                // The field and the visible label text are updated together, so reading Str_name
                // returns what the label shows.
                _str_name = value;
                this.lab.Text = value;
            }
        }

        /// <summary>
        /// The label's Font was set explicitly in the designer, so it does not pick up the ambient
        /// value from this control; these overrides push font and colour changes into the label by
        /// hand.
        /// </summary>
        public override System.Drawing.Color ForeColor
        {
            get
            {
                return base.ForeColor;
            }
            set
            {
                this.lab.ForeColor = value;
                base.ForeColor = value;
            }
        }

        public override Font Font
        {
            get
            {
                return base.Font;
            }
            set
            {
                this.lab.Font = value;
                base.Font = value;

            }
        }

        /// <summary>
        /// Proxies the label's alignment directly; no separate field holds it.
        /// </summary>
        public ContentAlignment TextAlign
        {
            get
            {
                return this.lab.TextAlign;
            }
            set
            {

                this.lab.TextAlign = value;
            }
        }

        /// <summary>
        /// Section key for every WriteIni call in this class. It is only assigned by the Myformat
        /// setter, from LocSizeImg.Directory.
        /// </summary>
        public string StrSign
        {
            get;
            set;
        }

        public LocSizeImg Myformat
        {
            get
            {
                return _myformat;
            }
            // Applies a whole layout record: key, size, location, background colour and image, and
            // the label's font, colour and alignment.
            set
            {
                // While the control is hidden the value is discarded entirely, including the
                // backing field, so the getter keeps returning the previous format.
                if (!this.Visible)
                    return;
                StrSign = value.Directory;
                _myformat = value;
                this.Size = value.size;
                this.Location = value.loc;
                this.BackColor = value.backcolor;
                this.BackgroundImage = value.img;
                this.lab.Font = value.font;
                this.lab.ForeColor = value.fontcolor;
                this.lab.TextAlign = value.align;

            }
        }

        public LocSizeImg MyLabFormat
        {
            get
            {
                return _mylabformat;
            }
            // Label-only variant of Myformat: StrSign, bounds and background are left untouched.
            // It has the same rule of being ignored while hidden.
            set
            {
                if (!this.Visible)
                    return;
                _mylabformat = value;
                lab.Font = value.font;
                lab.ForeColor = value.fontcolor;
                lab.TextAlign = value.align;

            }
        }

        [Category("附加数据"), Description("是否可编辑"), DefaultValue(false)]
        public bool Bool_Edit
        {
            get
            {
                return _bool_Edit;
            }
            // The handlers are attached only on a false-to-true change and detached only on
            // true-to-false, so setting the same value twice never subscribes them twice. Removal
            // with a new delegate works because delegate equality compares target and method, and
            // move is the same instance both times.
            set
            {

                if (move == null)
                {

                    // ParentForm is read once, at first use; a control not yet on a form passes
                    // null here.
                    move = new Class_Move(this.ParentForm);
                }

                if (value && this._bool_Edit == false)
                {
                    this.lab.BorderStyle = BorderStyle.FixedSingle;
                    this.MouseDown += new System.Windows.Forms.MouseEventHandler(this.move.MyMouseDown);
                    this.MouseLeave += new System.EventHandler(this.move.MyMouseLeave);
                    this.MouseMove += new System.Windows.Forms.MouseEventHandler(this.move.MyMouseMove);
                }
                if (!value && this._bool_Edit)
                {
                    this.lab.BorderStyle = BorderStyle.None;
                    this.MouseDown -= new System.Windows.Forms.MouseEventHandler(this.move.MyMouseDown);
                    this.MouseLeave -= new System.EventHandler(this.move.MyMouseLeave);
                    this.MouseMove -= new System.Windows.Forms.MouseEventHandler(this.move.MyMouseMove);
                }

                // Stored after the transitions are checked, because both checks compare against
                // the old value.
                this._bool_Edit = value;
            }
        }

        public Control_Biaoqian()
        {
            // SupportsTransparentBackColor is enabled before InitializeComponent, which assigns
            // Color.Transparent to BackColor and to the label.
            this.SetStyle(ControlStyles.UserPaint | ControlStyles.ResizeRedraw | ControlStyles.Selectable | ControlStyles.SupportsTransparentBackColor | ControlStyles.AllPaintingInWmPaint | ControlStyles.DoubleBuffer | ControlStyles.OptimizedDoubleBuffer, true);
            this.SetStyle(ControlStyles.Opaque, false);

            InitializeComponent();
        }

        /// <summary>
        /// Builds a control from a data row. If the table has no 别名 column, the caption keeps the
        /// designer text and StrChildPartname stays empty.
        /// </summary>
        public Control_Biaoqian(DataRow row, int int_xuhao, string partname, string childpartname, ControlType controltype, string ImgId)
        {
            this.SetStyle(ControlStyles.UserPaint | ControlStyles.ResizeRedraw | ControlStyles.Selectable | ControlStyles.SupportsTransparentBackColor | ControlStyles.AllPaintingInWmPaint | ControlStyles.DoubleBuffer | ControlStyles.OptimizedDoubleBuffer, true);
            this.SetStyle(ControlStyles.Opaque, false);

            InitializeComponent();

            if (row.Table.Columns.Contains("别名"))
            {

                // An empty 别名 falls back to 名称. For example, 别名 "" with 名称 "A" shows "A", while 别名
                // "B" shows "B".
                this.Str_name = !string.IsNullOrEmpty(row["别名"].ToString()) ? row["别名"].ToString() : row["名称"].ToString();
                StrChildPartname = row["名称"].ToString();

            }
            this.PartName = partname;
            this.ChildPartName = childpartname;

            this.controlType = controltype;
            this.ImageId = ImgId;
            this.xuhao = int_xuhao;
            BringToFront();//置于顶层



        }

        /// <summary>
        /// 从数据库读取控件后，读取玩数据后，按顺序自动排序，先出现的显示在最后
        /// 按钮就会遮住后出现的控件。主要为了解决页码按钮出现在答案后边，答案会
        /// 遮住页码按钮的问题。
        /// </summary>
        public int xuhao { get; set; }

        private void 设置字体ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // The font key combines StrSign with str_timuid, whereas the colour and alignment
            // handlers use StrSign alone.
            Class_Function.SetFont(StrSign + str_timuid, "字体", lab);
        }

        private void 设置颜色ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            Class_Function.SetColor(StrSign, "颜色", this.lab);
        }

        /// <summary>
        /// Each alignment handler sets the label's ContentAlignment and writes a two-character code
        /// under 对齐方式. Go by the ContentAlignment value, not the handler name; for example, 直居左水平居右
        /// sets TopCenter.
        /// </summary>
        private void 左对方ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            this.lab.TextAlign = ContentAlignment.MiddleLeft;
            Class_Function.WriteIni(StrSign, "对齐方式", "中左");
        }

        private void 居中ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            this.lab.TextAlign = ContentAlignment.MiddleCenter;
            Class_Function.WriteIni(StrSign, "对齐方式", "中中");
        }

        private void 右对齐ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            this.lab.TextAlign = ContentAlignment.MiddleRight;
            Class_Function.WriteIni(StrSign, "对齐方式", "中右");
        }

        private void 垂直居左水平居左ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            this.lab.TextAlign = ContentAlignment.TopLeft;
            Class_Function.WriteIni(StrSign, "对齐方式", "上左");
        }

        private void 直居左水平居右ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            this.lab.TextAlign = ContentAlignment.TopCenter;
            Class_Function.WriteIni(StrSign, "对齐方式", "上中");
        }

        private void 直居左水平居左ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            this.lab.TextAlign = ContentAlignment.TopRight;
            Class_Function.WriteIni(StrSign, "对齐方式", "上右");
        }

        private void 垂直居右水平居左ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            this.lab.TextAlign = ContentAlignment.BottomLeft;
            Class_Function.WriteIni(StrSign, "对齐方式", "下左");
        }

        private void 垂直居右水平居中ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            this.lab.TextAlign = ContentAlignment.BottomCenter;
            Class_Function.WriteIni(StrSign, "对齐方式", "下中");
        }

        private void 垂直居右水平居右ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            this.lab.TextAlign = ContentAlignment.BottomRight;
            Class_Function.WriteIni(StrSign, "对齐方式", "下右");
        }

        private void 设置背景颜色ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            ColorDialog dlg = new ColorDialog();

            if (dlg.ShowDialog() == DialogResult.OK)
            {
                try
                {
                    this.BackColor = dlg.Color;
                    ColorConverter conv = new ColorConverter();
                    // ConvertToInvariantString gives a culture-independent text form of the
                    // colour; a known colour such as Color.Red is written as its name.
                    Class_Function.WriteIni(StrSign, "背景颜色", conv.ConvertToInvariantString(dlg.Color));

                    // Called after the colour is applied and recorded, with the final argument
                    // false, for this control's ImageId.
                    DealdbImg.SetNullImage(this, ImageId, "背景图片", false);
                }
                catch (Exception ex)
                {

                    throw ex;
                }
            }
        }

        /// <summary>
        /// Records the transparent colour and calls SetNullImage before BackColor changes on the
        /// control.
        /// </summary>
        private void 设置背景透明ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            ColorConverter conv = new ColorConverter();
            Class_Function.WriteIni(StrSign, "背景颜色", conv.ConvertToInvariantString(Color.Transparent));
            DealdbImg.SetNullImage(this, ImageId, "背景图片", false);
            this.BackColor = Color.Transparent;

        }

        private void Control_Biaoqian_Paint(object sender, PaintEventArgs e)
        {
            // Drawn only in edit mode. The rectangle is shrunk by 3 so the 3-pixel pen stays
            // inside the client area; a 705×319 control gets a 702×316 frame.
            if (_bool_Edit)
            {
                Pen pen = new Pen(Color.Red, (float)3.0);
                pen.DashStyle = System.Drawing.Drawing2D.DashStyle.Dash;
                pen.DashPattern = new float[] { 4, 2 };
                e.Graphics.DrawRectangle(pen, 0, 0, Width - 3, Height - 3);
            }
        }

        /// <summary>
        /// 获得焦点事件处理
        /// </summary>
        public void Control_GotFocus(object sender, EventArgs e)
        {
            // Returns early when already editing, so repeated focus events do not repopulate the
            // toolbar.
            if (_bool_Edit)
                return;

            //当前控件作为公共参数
            MyControlPublicVar.lab = this.lab;
            // These fields hold whichever control received focus last; the shared toolbar acts on
            // that control.
            MyControlPublicVar.control = this;
            MyControlPublicVar.strbiaoshi = StrSign;
            //背景图片
            MyControlPublicVar.id_backimg = ImageId;

            MyControlPublicVar.controlxuhao = xuhao;
            MyControlPublicVar.controltitleid = str_timuid;

            MyControlPublicVar.toolbar.cbbold.Enabled = true;
            MyControlPublicVar.toolbar.cbitalic.Enabled = true;
            MyControlPublicVar.toolbar.cbunderline.Enabled = true;
            MyControlPublicVar.toolbar.cbfontcolor.Enabled = true;

            MyControlPublicVar.toolbar.cbSize.Enabled = true;
            MyControlPublicVar.toolbar.cbFamily.Enabled = true;
            MyControlPublicVar.toolbar.cb_horleft.Enabled = true;
            MyControlPublicVar.toolbar.cb_horright.Enabled = true;
            MyControlPublicVar.toolbar.cb_vertop.Enabled = true;

            MyControlPublicVar.toolbar.cb_.Enabled = true;
            MyControlPublicVar.toolbar.cb_horcenter.Enabled = true;

            MyControlPublicVar.toolbar.toolStripButton4.Enabled = true;

            MyControlPublicVar.toolbar.toolStripDropDownButton1.Enabled = true;
            MyControlPublicVar.toolbar.btn_垂直.Enabled = true;
            MyControlPublicVar.toolbar.btn_水平.Enabled = true;

            MyControlPublicVar.toolbar.txt_width.Enabled = true;
            MyControlPublicVar.toolbar.txt_hor.Enabled = true;
            MyControlPublicVar.toolbar.txt_ver.Enabled = true;



            // The toolbar is filled from the label's font and the control's bounds, not from the
            // control's own Font.
            MyControlPublicVar.toolbar.cbFamily.Text = this.lab.Font.FontFamily.Name;
            MyControlPublicVar.toolbar.cbSize.Text = this.lab.Font.SizeInPoints.ToString();
            MyControlPublicVar.toolbar.cbbold.Checked = this.lab.Font.Bold;
            MyControlPublicVar.toolbar.cbitalic.Checked = this.lab.Font.Italic;
            MyControlPublicVar.toolbar.cbunderline.Checked = this.lab.Font.Underline;

            MyControlPublicVar.toolbar.txt_height.Text = this.Height.ToString();
            MyControlPublicVar.toolbar.txt_width.Text = this.Width.ToString();
            MyControlPublicVar.toolbar.txt_hor.Text = this.Location.X.ToString();
            MyControlPublicVar.toolbar.txt_ver.Text = this.Location.Y.ToString();
            string str = this.Tag.ToString();
            if (string.IsNullOrEmpty(str))
            {
                // An empty Tag falls back to the concatenation of PartName, ChildPartName and the
                // enum name; "A", "B" and ControlType.题号 give "AB题号".
                str = PartName + ChildPartName + controlType.ToString();
            }
            MyControlPublicVar.toolbar.Text = str;

            // Turning edit mode on attaches the move handlers; Invalidate then triggers Paint to
            // draw the dashed frame.
            Bool_Edit = true;
            this.Invalidate();
        }

        /// <summary>
        /// 失去焦点事件处理
        /// </summary>
        private void Control_LostFocus(object sender, EventArgs e)
        {
            if (!_bool_Edit)
                return;
            // Clearing edit mode detaches the move handlers and removes the label border, and
            // Invalidate repaints without the frame.
            Bool_Edit = false;


            this.Invalidate();
        }

        /// <summary>
        /// 标签点击事件,传递当前控件对象
        /// </summary>
        private void lab_Click(object sender, EventArgs e)
        {
            // The label fills the control and receives most clicks. Focus runs first, so the focus
            // handlers, when wired, see this control before the event is raised.
            this.Focus();//父容器获得焦点，没有这行有时能换到别的窗体
            if (this.UserControlBtnClicked != null) this.UserControlBtnClicked(this, new EventArgs());

        }

        /// <summary>
        /// 备用方案，用来触发控件事件处理
        /// </summary>
        public void Control_Biaoqian_Click(object sender, EventArgs e)
        {
            // Unlike lab_Click, this passes the original sender through and does not take focus.
            if (this.UserControlBtnClicked != null) this.UserControlBtnClicked(sender, new EventArgs());
        }

        private void Control_Biaoqian_Load(object sender, EventArgs e)
        {
            // When bool_start is set, focus handlers are never attached, so focus changes cannot
            // start edit mode.
            if (!MyControlPublicVar.bool_start)
            {
                this.LostFocus += new System.EventHandler(this.Control_LostFocus);
                this.GotFocus += new System.EventHandler(this.Control_GotFocus);
            }

        }
        #region 外部World文档导出方式触发标签按钮点击事件
        public delegate void BtnClickHandle(object sender, EventArgs e);
        /// <summary>
        /// Raised by both click handlers; subscribers get this control or the original sender.
        /// </summary>
        public event BtnClickHandle UserControlBtnClicked;//自定义事件，点击Label时，触发此事件，传递控件，传递当前点击的物体对象

        #endregion
        private void 设置背景图片ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            string backimgkey = "按钮背景";
            // The folder name depends on controlType: 题目 and 答案 share one folder, 题号 has its own,
            // and every other type uses 按钮背景.
            if (controlType == ControlType.题目 || controlType == ControlType.答案)
            {
                backimgkey = "题目答案框背景图";
            }
            if (controlType == ControlType.题号)
            {
                backimgkey = "序号背景";
            }
            // The colour background is cleared only when ChangePhoto returns true.
            if (DealdbImg.ChangePhoto(this, ImageId, "背景图片", Application.StartupPath + "\\" + backimgkey + "\\"))
                this.BackColor = Color.Transparent;
        }

        public void 水平居中ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            if (this.ParentForm != null)
            {
                // The centre is computed against the form's outer size, using integer division. A
                // 1000-wide form and a 705-wide control give a left of 147.
                int int_left = (this.ParentForm.Size.Width - this.Width) / 2;
                this.Location = new System.Drawing.Point(int_left, this.Location.Y);
                // A nonzero xuhao gives the key its own suffix, for example "left3" for xuhao 3;
                // zero uses plain "left".
                Class_Function.WriteIni(this.StrSign, xuhao != 0 ? "left" + xuhao : "left", this.Location.X.ToString());
            }

        }

        public void 垂直居中ToolStripMenuItem_Click(object sender, EventArgs e)
        {

            // The same centring rule vertically: an 800-high form and a 319-high control give a
            // top of 240, which is written under "top" or "top"+xuhao.
            int int_top = (this.ParentForm.Size.Height - this.Height) / 2;
            this.Location = new System.Drawing.Point(this.Location.X, int_top);
            Class_Function.WriteIni(this.StrSign, xuhao != 0 ? "top" + xuhao : "top", int_top.ToString());

        }

        private void 置于底层ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // Changes only the z-order among siblings; nothing is recorded through WriteIni.
            SendToBack();
        }

        private void 置于顶层ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            BringToFront();
        }


    }

}
