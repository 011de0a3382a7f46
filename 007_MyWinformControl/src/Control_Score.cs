/*
 * Displays a team's name, score and optional answer, each as a label inside its own docked panel.
 * While MyControlPublicVar.bool_start is false (editing), Load attaches focus handlers that
 * publish either the whole control or one of its panels into the shared MyControlPublicVar
 * selection and fill its toolbar. Bool_Edit attaches a Class_Move's mouse handlers so the control
 * can be dragged, and Paint draws a dashed border. While bool_start is true, clicking the name or
 * the score raises UserControlBtnClicked with "+" or "-". FormatFont applies stored layout records
 * to the control and then to each panel through Format.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Windows.Forms;
using DataClass;

namespace MyWinformControl
{
    public partial class Control_Score : UserControl
    {
        #region 属性
        private string _str_name;
        /// <summary>
        /// Backing field for Str_Score; the DataRow constructor fills it with TryParse, which
        /// leaves 0 when the 得分 text does not parse.
        /// </summary>
        private double _str_score;//代表队得分
        /// <summary>
        /// Set only by the DataRow constructor, and only when the row has a 答题器编号 column; otherwise
        /// it stays null.
        /// </summary>
        public string str_biaoshi;
        /// <summary>
        /// The focus handlers and Paint read this field directly, so reading it never triggers the
        /// side effects of the Bool_Edit setter.
        /// </summary>
        private bool _bool_Edit;
        /// <summary>
        /// Filled by the DataRow constructor from the id column with int.Parse, which throws on
        /// text that is not an integer.
        /// </summary>
        public int ID
        {
            get;
            set;
        }
        /// <summary>
        /// 控件序号
        /// </summary>
        public int xuhao
        {
            get;
            set;
        }
        #endregion
        #region 焦点事件

        /// <summary>
        /// 控件获得焦点
        /// </summary>
        public  void Control_GotFocus(object sender, EventArgs e)
        {
            // Already editing: returning here keeps repeated focus events from resetting the
            // shared selection and the toolbar.
            if (_bool_Edit) return;
            // A null lab tells the shared state that the whole control is selected rather than one
            // panel's label, which is why the text-formatting buttons below are disabled.
            MyControlPublicVar.lab = null;
            MyControlPublicVar.control = this;
            MyControlPublicVar.strbiaoshi = StrSign;
            // "12" equals panel2's Tag from the designer, so the whole control uses the name
            // panel's background id.
            MyControlPublicVar.id_backimg = "12";
            MyControlPublicVar.controlxuhao = xuhao;
            MyControlPublicVar.toolbar.cbbold.Enabled = false;
            MyControlPublicVar.toolbar.cbitalic.Enabled = false;
            MyControlPublicVar.toolbar.cbunderline.Enabled = false;
            MyControlPublicVar.toolbar.cbfontcolor.Enabled = false;
            MyControlPublicVar.toolbar.cbFamily.Enabled = false;
            MyControlPublicVar.toolbar.cbSize.Enabled = false;
            MyControlPublicVar.toolbar.cb_horleft.Enabled = false;
            MyControlPublicVar.toolbar.cb_horright.Enabled = false;
            MyControlPublicVar.toolbar.cb_vertop.Enabled = false;
            MyControlPublicVar.toolbar.cb_.Enabled = false;
            MyControlPublicVar.toolbar.cb_horcenter.Enabled = false;
            MyControlPublicVar.toolbar.toolStripButton4.Enabled = false;
            MyControlPublicVar.toolbar.toolStripDropDownButton1.Enabled = false;
            MyControlPublicVar.toolbar.btn_垂直.Enabled = false;
            MyControlPublicVar.toolbar.btn_水平.Enabled = false;
            
            //保存大小
            MyControlPublicVar.toolbar.txt_width.Enabled = true;
            MyControlPublicVar.toolbar.txt_hor.Enabled = true;
            MyControlPublicVar.toolbar.txt_ver.Enabled = true;
            MyControlPublicVar.toolbar.txt_height.Text = this.Height.ToString();
            MyControlPublicVar.toolbar.txt_width.Text = this.Width.ToString();
            MyControlPublicVar.toolbar.txt_hor.Text = this.Location.X.ToString();
            MyControlPublicVar.toolbar.txt_ver.Text = this.Location.Y.ToString();
            MyControlPublicVar.toolbar.Text = "分数标签";
            // Going through the property rather than the field attaches the drag handlers;
            // Invalidate then runs Paint to draw the dashed edit border.
            Bool_Edit = true;
            Invalidate();
        }
        private void Control_LostFocus(object sender, EventArgs e)
        {
            // The setter detaches the drag handlers, but only on a true-to-false change, so this
            // guard just avoids a needless repaint.
            if (!_bool_Edit) return;
            Bool_Edit = false;
            Invalidate();
        }

        /// <summary>
        /// pannel获得焦点
        /// </summary>
        public void Panel_GotFocus(object sender, EventArgs e)
        {
            // While the whole control is in edit mode, focus on a panel leaves the shared
            // selection unchanged.
            if (_bool_Edit) return;
            // Assumes the sender is a Panel whose first child is a Label; the designer gives each
            // of the three panels exactly one label, and the casts throw otherwise.
            MyControlPublicVar.lab = (Label)((Panel)sender).Controls[0];
            MyControlPublicVar.control = (Panel)sender;
            // For panel1, for example, strbiaoshi becomes its label's Tag "代表队分数" and id_backimg
            // becomes the panel's Tag "19".
            MyControlPublicVar.strbiaoshi = MyControlPublicVar.lab.Tag.ToString();
            MyControlPublicVar.id_backimg = MyControlPublicVar.control.Tag.ToString();
            MyControlPublicVar.controlxuhao = 0;
            MyControlPublicVar.controltitleid = null;
            MyControlPublicVar.toolbar.cbbold.Enabled = true;
            MyControlPublicVar.toolbar.cbitalic.Enabled = true;
            MyControlPublicVar.toolbar.cbunderline.Enabled = true;
            MyControlPublicVar.toolbar.cbfontcolor.Enabled = true;
            MyControlPublicVar.toolbar.cbFamily.Enabled = true;
            MyControlPublicVar.toolbar.cbSize.Enabled = true;
            MyControlPublicVar.toolbar.cb_horleft.Enabled = true;
            MyControlPublicVar.toolbar.cb_horright.Enabled = true;
            MyControlPublicVar.toolbar.cb_vertop.Enabled = true;
            MyControlPublicVar.toolbar.cb_.Enabled = true;
            MyControlPublicVar.toolbar.cb_horcenter.Enabled = true;
            MyControlPublicVar.toolbar.toolStripButton4.Enabled = true;
            MyControlPublicVar.toolbar.btn_垂直.Enabled = false;
            MyControlPublicVar.toolbar.btn_水平.Enabled = false;
            MyControlPublicVar.toolbar.toolStripDropDownButton1.Enabled = true;
            // The answer panel cannot change its background through the toolbar menu; the name and
            // score panels can.
            if (MyControlPublicVar.control.Name == "pl_answer")
            {
                MyControlPublicVar.toolbar.更换背景ToolStripMenuItem.Enabled = false;//隐藏显示背景
            }
            else
            {
                MyControlPublicVar.toolbar.更换背景ToolStripMenuItem.Enabled = true;//隐藏显示背景
            }
            //保存大小
            MyControlPublicVar.toolbar.txt_width.Enabled = false;
            MyControlPublicVar.toolbar.txt_hor.Enabled = false;
            MyControlPublicVar.toolbar.txt_ver.Enabled = false;

            MyControlPublicVar.toolbar.cbFamily.Text = MyControlPublicVar.lab.Font.FontFamily.Name;
            // SizeInPoints gives the toolbar, for example, 15.75 for the score label's designer
            // font.
            MyControlPublicVar.toolbar.cbSize.Text = MyControlPublicVar.lab.Font.SizeInPoints.ToString();
            MyControlPublicVar.toolbar.cbbold.Checked = MyControlPublicVar.lab.Font.Bold;
            MyControlPublicVar.toolbar.cbitalic.Checked = MyControlPublicVar.lab.Font.Italic;
            MyControlPublicVar.toolbar.cbunderline.Checked = MyControlPublicVar.lab.Font.Underline;
            MyControlPublicVar.toolbar.txt_height.Text = MyControlPublicVar.control.Height.ToString();
            MyControlPublicVar.toolbar.txt_width.Text = MyControlPublicVar.control.Width.ToString();
            MyControlPublicVar.toolbar.txt_hor.Text = MyControlPublicVar.control.Location.X.ToString();
            MyControlPublicVar.toolbar.txt_ver.Text = MyControlPublicVar.control.Location.Y.ToString();
            MyControlPublicVar.toolbar.Text = MyControlPublicVar.strbiaoshi;
            ((Panel)sender).BorderStyle = BorderStyle.Fixed3D;
        }
        /// <summary>
        /// Undoes the Fixed3D border that Panel_GotFocus set.
        /// </summary>
        private void Panel_LostFocus(object sender, EventArgs e)
        {
            ((Panel)sender).BorderStyle = BorderStyle.None;
        }

        #endregion

        /// <summary>
        /// 移动类
        /// </summary>
        private Class_Move move;
        /// <summary>
        /// A new Class_Move is built from ParentForm. Focus handlers are attached only while
        /// editing, so at run time focus never touches the toolbar.
        /// </summary>
        private void Control_Pw_Load(object sender, EventArgs e)
        {
            // While editing, the mouse handlers are bound to the current move, so it is kept.
            if (!_bool_Edit) move = new Class_Move(ParentForm);
            //注册事件
            if (!MyControlPublicVar.bool_start)
            {
                GotFocus += Control_GotFocus;
                LostFocus += Control_LostFocus;
                this.panel2.GotFocus += Panel_GotFocus;
                this.panel2.LostFocus += Panel_LostFocus;
                this.panel1.GotFocus += Panel_GotFocus;
                this.panel1.LostFocus += Panel_LostFocus;
                this.pl_answer.GotFocus += Panel_GotFocus;
                this.pl_answer.LostFocus += Panel_LostFocus;
            }
        }
        /// <summary>
        /// The setter writes Lb_Name immediately, so constructors set it only after
        /// InitializeComponent has created the label.
        /// </summary>
        [Category("附加数据"), Description("评委姓名"), DefaultValue("1号评委")]
        public string Str_name
        {
            get
            {
                return _str_name;
            }
            set
            {
                _str_name = value;
                Lb_Name.Text = value;
            }
        }

        /// <summary>
        /// 评委打分
        /// </summary>
        [Category("分数"), Description("评委打分"), DefaultValue(true)]
        public double Str_Score
        {
            get
            {
                return _str_score;
            }
            set
            {
                _str_score = value;
                // A zero score shows as empty text: 0 gives "", 2.5 gives "2.5". Refresh repaints
                // the label at once instead of waiting for the message loop.
                tb_score.Text = value != 0 ? value.ToString() : "";
                tb_score.Refresh();
            }
        }

        /// <summary>
        /// 选手答案
        /// </summary>
        [Category("答案"), Description("选手答案"), DefaultValue("A")]
        public string Str_Answer
        {
            // Plain storage; it reaches the screen only when ShowAnswer is set to true.
            get;
            set;
        }
        private bool _showanswer;
        public bool ShowAnswer
        {
            // Write-only. True copies Str_Answer into the label, with null shown as "". False
            // clears both the label and the stored answer and resets the back colour; pl_answer's
            // visibility is not changed here.
            set
            {
                _showanswer = value;
                if (value)
                {
                    lab_answer.Text = !string.IsNullOrEmpty(Str_Answer) ? Str_Answer : "";
                }
                else
                {
                    lab_answer.Text = "";//隐藏
                    Str_Answer = "";
                    lab_answer.BackColor = Color.Transparent;
                }
            }
        }

        /// <summary>
        /// 可编辑
        /// </summary>
        [Category("附加数据"), Description("是否可编辑"), DefaultValue(false)]
        public bool Bool_Edit
        {
            get
            {
                return _bool_Edit;
            }
            set
            {
                // Creates the mover on demand in case the setter runs before Load has built one.
                if (this.move == null)
                {
                    this.move = new Class_Move(ParentForm);
                }
                // Handlers change only on a real transition, so setting the same value twice never
                // subscribes them twice. Removal with new delegates works because delegate
                // equality compares target and method, which requires this.move to be the same
                // instance that was added.
                if (value && (!_bool_Edit))
                {
                    BorderStyle = BorderStyle.FixedSingle;
                    this.MouseDown += new MouseEventHandler(this.move.MyMouseDown);
                    this.MouseLeave += new EventHandler(this.move.MyMouseLeave);
                    this.MouseMove += new MouseEventHandler(this.move.MyMouseMove);

                }
                if ((!value) && _bool_Edit)
                {
                    BorderStyle = BorderStyle.None;
                    this.MouseDown -= new MouseEventHandler(this.move.MyMouseDown);
                    this.MouseLeave -= new EventHandler(this.move.MyMouseLeave);
                    this.MouseMove -= new MouseEventHandler(this.move.MyMouseMove);
                }
                // Stored last because the two checks above compare against the previous value.
                _bool_Edit = value;
            }
        }//是否可编辑

        /// <summary>
        /// FormatFont sets this from the first layout record; Control_GotFocus copies it into the
        /// shared strbiaoshi.
        /// </summary>
        public string StrSign { get; set; }
        #region 自由设置文本属性
        private void 设置姓名字体ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // "代表队名称" matches Lb_Name's Tag in the designer.
            Class_Function.SetFont("代表队名称", "字体", Lb_Name);
        }

        private void 设置姓名颜色ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            Class_Function.SetColor("代表队名称", "颜色", this.Lb_Name);
        }
        private void 更换姓名底图ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // panel2 is passed with "12", the same id as its designer Tag.
            DataClass.DealdbImg.ChangePhoto(panel2, "12", "背景图片");
        }
        #endregion
        #region 标签点击
        /// <summary>
        /// plusoradd is "+" when the name is clicked and "-" when the score is clicked.
        /// </summary>
        public delegate void BtnClickHandle(Control_Score control_Score, string plusoradd);
        public event BtnClickHandle UserControlBtnClicked;
        /// <summary>
        /// 评委姓名加分 状态 
        /// </summary>
        public void Lb_Name_Click(object sender, EventArgs e)
        {
            // While running, the click is only reported to subscribers; while editing, focusing
            // panel2 runs Panel_GotFocus through the handler attached in Load.
            if (MyControlPublicVar.bool_start)
            {
                UserControlBtnClicked?.Invoke(this, "+");
            }
            else
            {
                panel2.Focus();
            }
        }
        /// <summary>
        /// 评委分数减分 状态 
        /// </summary>
        public void tb_score_Click(object sender, EventArgs e)
        {
            if (MyControlPublicVar.bool_start)
            {
                UserControlBtnClicked?.Invoke(this, "-");
            }
            else
            {
                panel1.Focus();
            }
        }
        #endregion
        private void Control_Score_Paint(object sender, PaintEventArgs e)
        {
            if (_bool_Edit)//编辑
            {
                // The DashPattern entries are multiples of the 3-pixel pen width, giving 12-pixel
                // dashes with 6-pixel gaps.
                Pen p = new Pen(Color.Red, 3);
                p.DashStyle = System.Drawing.Drawing2D.DashStyle.Dash;
                p.DashPattern = new float[] { 4, 2 };
                // Inset by 3 so the pen stays inside the client area: a 103x100 control gets a
                // 100x97 rectangle from (0,0).
                e.Graphics.DrawRectangle(p, 0, 0, this.Width - 3, this.Height - 3);
            }
        }

        private void lab_answer_Click(object sender, EventArgs e)
        {
            if (!MyControlPublicVar.bool_start)
            {
                pl_answer.Focus();
            }
        }

        private void Control_Score_Click(object sender, EventArgs e)
        {
            // Disabling a control that holds focus makes it or its panels lose focus, so the
            // following Focus() raises GotFocus even if the control already had it.
            Enabled = false;
            Enabled = true;
            Focus();
        }

        public Control_Score()
        {
            SetStyle(ControlStyles.UserPaint | ControlStyles.ResizeRedraw | ControlStyles.Selectable | ControlStyles.SupportsTransparentBackColor | ControlStyles.AllPaintingInWmPaint | ControlStyles.DoubleBuffer | ControlStyles.OptimizedDoubleBuffer, true);
            // With Opaque off and SupportsTransparentBackColor on, the designer's transparent
            // BackColor shows the parent through the control.
            SetStyle(ControlStyles.Opaque, false);
            InitializeComponent();
            Str_name = "1号代表队";
        }
        /// <summary>
        /// 注意数据来源于数据库
        /// </summary>
        /// <param name="row"></param>
        public Control_Score(DataRow row, int int_xuhao)
        {
            SetStyle(ControlStyles.UserPaint | ControlStyles.ResizeRedraw | ControlStyles.Selectable | ControlStyles.SupportsTransparentBackColor | ControlStyles.AllPaintingInWmPaint | ControlStyles.DoubleBuffer | ControlStyles.OptimizedDoubleBuffer, true);
            SetStyle(ControlStyles.Opaque, false);
            InitializeComponent();
            // The answer-device column is optional, but 名称, id and 得分 must exist, or the row
            // indexer throws.
            if (row.Table.Columns.Contains("答题器编号"))
            {
                str_biaoshi = row["答题器编号"].ToString();
            }
            Str_name = row["名称"].ToString();
            ID = int.Parse(row["id"].ToString());
            //现在取分数
            tb_score.Text = row["得分"].ToString();
            double.TryParse(tb_score.Text, out _str_score);
            xuhao = int_xuhao;
        }
        /// <summary>
        /// 格式化
        /// </summary>
        public void FormatFont(LocSizeImg _format1, LocSizeImg _format2, LocSizeImg _format3, LocSizeImg _format4)
        {
            // A hidden control is not formatted at all, not even its own size and location.
            if (!Visible)
            {
                return;
            }
            // _format1 holds the control's own sign, size and location; _format2 to _format4 are
            // for the name, score and answer panels, and the answer panel is skipped while hidden.
            StrSign = _format1.Directory;
            Size = _format1.size;
            Location = _format1.loc;
            Format(_format2, this.panel2, this.Lb_Name);
            Format(_format3, this.panel1, this.tb_score);
            if (pl_answer.Visible)
            {
                Format(_format4, this.pl_answer, this.lab_answer);
            }
        }
        public void Format(LocSizeImg _format, Panel panel, Label lab)
        {
            // Only the panel size is applied. panel2 is docked Fill, so layout recomputes its
            // size; panel1 and pl_answer are docked Bottom, so in practice only their height takes
            // effect.
            if (!panel.Visible)
            {
                return;
            }
            panel.Size = _format.size;
            panel.BackColor = _format.backcolor;
            panel.BackgroundImage = _format.img;
            lab.Font = _format.font;
            lab.ForeColor = _format.fontcolor;
            lab.TextAlign = _format.align;
        }
    }
}
