/*
 * Shows one judge's name, photo and score as a movable block whose position, size, fonts, colours
 * and images come from ini settings and an image store. Both constructors build the child
 * controls, set the name and then call SetFormat, which clamps the stored bounds to the configured
 * screen resolution before applying them. When bool_start is false at load, focus handlers publish
 * the focused part (the name panel or the whole block) into MyProjectPublicVar's static fields and
 * set up the shared toolbar. Focusing the block also sets Bool_Edit, which routes mouse events to
 * a Class_Move instance and draws a dashed red frame. Context menu items change photos, fonts and
 * colours, or rename the judge in the 评委信息 table.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;


namespace MyProject
{
    public class Control_Pw : UserControl
    {
        /// <summary>
        /// Used only by the rename commit to run its UPDATE statement.
        /// </summary>
        private DataClass.MyModule MyMc = new DataClass.MyModule();
        /// <summary>
        /// Parameterless constructor: xuhao stays 0 and ID stays 0, so SetFormat reads the left0
        /// and top0 keys and the photo lookup uses id 0.
        /// </summary>
        public Control_Pw()
        {
            // UserPaint with AllPaintingInWmPaint and OptimizedDoubleBuffer cuts flicker when the
            // edit frame is redrawn, and ResizeRedraw repaints the frame whenever the size
            // changes.
            SetStyle(ControlStyles.UserPaint | ControlStyles.ResizeRedraw | ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer, true);
            DoubleBuffered = true;
            UpdateStyles();
            // InitializeComponent must run before Str_name is set, because its setter touches
            // Lb_Name. The photo setting is left to SetFormat, which reads it from the ini file.
            InitializeComponent();
            Str_name = "1号评委";
            _Bool_Pic_Pw = true;
            SetFormat();
        }
        /// <summary>
        /// The row must have 分数占比, 评委姓名 and id columns, and int.Parse throws if id is not an
        /// integer; 打分器编码 is optional, and int_xuhao picks this judge's position keys.
        /// </summary>
        public Control_Pw(DataRow row, int int_xuhao)
        {
            SetStyle(ControlStyles.UserPaint | ControlStyles.ResizeRedraw | ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer, true);
            DoubleBuffered = true;
            UpdateStyles();
            InitializeComponent();
  
            // A ratio that does not parse falls back to 1.0; for example an empty cell gives ""
            // and then 1.0.
            if (!Double.TryParse(row["分数占比"].ToString(),out dou_bili))
            {
                dou_bili = 1.0;
            }
            Str_name = row["评委姓名"].ToString();
            ID = int.Parse(row["id"].ToString());
            // Without this column, biaoshi stays null.
            if (row.Table.Columns.Contains("打分器编码"))
            {
                biaoshi = row["打分器编码"].ToString();
            }
          // xuhao must be set before SetFormat, because the position keys are built from it.
          xuhao = int_xuhao;
            SetFormat();
        }

        /// <summary>
        /// 控件格式设置
        /// </summary>
        public void SetFormat()
        {
            // Any exception is shown in a message box, and every later step in the block is
            // skipped.
            try
            {
                // Position keys are per judge (xuhao 3 reads left3 and top3), while width and
                // height are shared by every judge.
                int int_left = DataClass.Class_Function.ReadIniInt("评委", "left" + xuhao.ToString(), "0");
                int int_top = DataClass.Class_Function.ReadIniInt("评委", "top" + xuhao.ToString(), "0");
                int int_width = DataClass.Class_Function.ReadIniInt("评委", "width", "45");
                int int_height = DataClass.Class_Function.ReadIniInt("评委", "height", "22");
                panel2.Height = DataClass.Class_Function.ReadIniInt("评委姓名", "height", "39");


                int int_screenwidth = DataClass.Class_Function.ReadIniInt("分辨率", "x", "1024");
                int int_screenheight = DataClass.Class_Function.ReadIniInt("分辨率", "y", "768");
                // A size that reaches the screen size shrinks to 75% of it: width 1200 on a 1024
                // screen becomes 768.
                if (int_width >= int_screenwidth)
                {
                    int_width = Convert.ToInt32(int_screenwidth * 0.75);
                }
                if (int_height >= int_screenheight)
                {
                    int_height = Convert.ToInt32(int_screenheight * 0.75);
                }
                // A left edge past the screen is pulled back so the right edge meets the screen
                // edge: left 1100, width 45, screen 1024 gives 979. Negative values are then
                // raised to 0.
                if (int_left > int_screenwidth)
                {
                    int_left = int_screenwidth - int_width;
                }
                if (int_left < 0)
                {
                    int_left = 0;
                }
                if (int_top > int_screenheight)
                {
                    int_top = int_screenheight - int_height;
                }
                if (int_top < 0)
                {
                    int_top = 0;
                }
                this.SetBounds(int_left, int_top, int_width, int_height);

                Lb_Name.ForeColor = DataClass.Class_Function.ReadIniColor("评委姓名", "颜色", "Black");
                Lb_Name.Font = DataClass.Class_Function.ReadIniFont("评委姓名", "字体", "微软雅黑, 14pt, style=Bold");
                Lb_Name.TextAlign = DataClass.Class_Function.ReadIniTextAlign("评委姓名", "对齐方式", "中中");

                tb_score.ForeColor = DataClass.Class_Function.ReadIniColor("评委", "分数颜色", "Black");
                tb_score.Font = DataClass.Class_Function.ReadIniFont("评委", "分数字体", "微软雅黑, 14pt, style=Bold");
                // Assigning the property, not the field, also shows or hides the photo and writes
                // the value back to the ini file.
                Bool_Pic_Pw = DataClass.Class_Function.ReadIniBool("评委", "是否可见", "True");
                Tag = xuhao.ToString();
                // The name background comes from the fixed record "4", so every judge shares one
                // name image. With an image the panel is made transparent; without one the image
                // is cleared and the ini background colour is used.
                if (DataClass.DealdbImg.SetPhoto(panel2, "4", "系统设置"))
                {
                    panel2.BackColor = Color.Transparent;
                }
                else
                {
                    panel2.BackgroundImage = null;
                    panel2.BackColor = DataClass.Class_Function.ReadIniColor("评委姓名", "背景颜色", "Transparent");
                }
                // The photo is looked up by the judge's ID and loaded only while photos are shown.
                if (Bool_Pic_Pw)
                {
                    DataClass.DealdbImg.SetPhoto(pic_Zp, ID.ToString(), "评委信息");
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message, "提示！");
            }
        }


        private string _str_name;

        /// <summary>
        /// 评委姓名
        /// </summary>
        [Category("附加数据"), Description("评委姓名"), DefaultValue("1号评委")]
        public string Str_name
        {
            get { return _str_name; }
            set
            {
                _str_name = value;
                Lb_Name.Text = value;
            }
        }

        private bool _Bool_Pic_Pw;

        /// <summary>
        /// 是否显示评委照片
        /// </summary>
        [Category("附加数据"), Description("是否显示评委照片"), DefaultValue(true)]
        public bool Bool_Pic_Pw
        {
            get { return _Bool_Pic_Pw; }
            set
            {
                _Bool_Pic_Pw = value;
                pic_Zp.Visible = _Bool_Pic_Pw;
                // Every assignment persists to one key shared by all judges, including the one
                // made in SetFormat.
                DataClass.Class_Function.WriteIni("评委", "是否可见", value.ToString());
            }
        }

        private double _str_score;

        /// <summary>
        /// 评委打分
        /// </summary>
        [Category("分数"), Description("评委打分"), DefaultValue(true)]
        public double Str_Score
        {
            get { return _str_score; }
            // Zero is shown as an empty box, e.g. 0 gives "" and 8.5 gives "8.5". Nothing in this
            // class copies typed text back into _str_score.
            set
            {
                _str_score = value;
                if (value != 0)
                {
                    tb_score.Text = value.ToString();
                }
                else
                {
                    tb_score.Text = "";
                }
            }
        }
        /// <summary>
        /// Database id of the judge, used as the photo key and in the rename UPDATE.
        /// </summary>
        public int ID
        {
            get;
            set;
        }
        /// <summary>
        /// Seat number: selects the position keys, fills controlxuhao and titles the toolbar.
        /// </summary>
        public int xuhao;
        private bool _bool_Edit = false;  //是否可编辑


        /// <summary>
        /// 是否可编辑
        /// </summary>
        [Category("附加数据"), Description("是否可编辑"), DefaultValue(false)]
        public bool Bool_Edit
        {
            get { return _bool_Edit; }
            // move is created here if Load has not yet made one. Handlers are added only on a
            // false-to-true change and removed only on true-to-false, so setting the same value
            // twice never adds a second subscription.
            set
            {
                if (move == null)
                {
                    move = new Class_Move(this.ParentForm);
                }

                if (value == true && _bool_Edit == false)
                {
                    MouseDown += move.MyMouseDown;
                    MouseLeave += move.MyMouseLeave;
                    MouseMove += move.MyMouseMove;
                }
                if (value == false && _bool_Edit == true)
                {
                    MouseDown -= move.MyMouseDown;
                    MouseLeave -= move.MyMouseLeave;
                    MouseMove -= move.MyMouseMove;
                }
                _bool_Edit = value;
            }
        }
        private Class_Move move = null;
        /// <summary>
        /// 窗体加载委派事件
        /// </summary>
        private void Control_Pw_Load(object sender, EventArgs e)
        {
            // ParentForm is available here, once the control has been placed on its form.
            move = new Class_Move(this.ParentForm);
            // The focus handlers, and with them the toolbar link and edit mode, are wired only
            // while bool_start is false.
            if (!MyProjectPublicVar.bool_start)
            {
             
                  panel2.GotFocus += Panel_GotFocus;
            panel2.LostFocus += Panel_LostFocus;
            panel3.GotFocus += Control_GotFocus;
            panel3.LostFocus += Control_LostFocus;
            tb_score.GotFocus += Tb_score_GotFocus;
            }
        }

        /// <summary>
        /// Focusing the score box turns the shared toolbar off.
        /// </summary>
        private void Tb_score_GotFocus(object sender, EventArgs e)
        {
            MyProjectPublicVar.toolbar.Enabled = false;
        }

        private void 更换照片ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            DataClass.DealdbImg.ChangePhoto(pic_Zp, ID.ToString(), "评委信息");
        }

        private void tb_score_KeyPress(object sender, KeyPressEventArgs e)
        {
            DataClass.Class_Function.Bool_Dec(tb_score, e);
        }

        /// <summary>
        /// Each font and colour item passes the same ini section and key that SetFormat reads for
        /// that element.
        /// </summary>
        private void 设置姓名字体ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            DataClass.Class_Function.SetFont("评委姓名", "字体", Lb_Name);
        }

        private void 设置姓名颜色ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            DataClass.Class_Function.SetColor("评委姓名", "颜色", Lb_Name);
        }
        private void 设置分数字体ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            DataClass.Class_Function.SetFont("评委", "分数字体", tb_score);
        }

        private void 设置分数颜色ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            DataClass.Class_Function.SetColor("评委", "分数颜色", tb_score);
        }

        /// <summary>
        /// This changes the shared record "4", so the name background of every judge changes with
        /// it.
        /// </summary>
        private void 更换姓名底图ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            DataClass.DealdbImg.ChangePhoto(panel2, "4", "系统设置");
        }

        public string biaoshi;
        public double dou_bili;
        /// <summary>
        /// Swaps the name label for the hidden text box and OK button, and focuses the box with the
        /// current name.
        /// </summary>
        public void 重命名ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            button1.Visible = true;
            tb_name.Visible = true;
            Lb_Name.Visible = false;
            tb_name.Text = Str_name;
            tb_name.Focus();
        }

        /// <summary>
        /// Runs on the OK button, on Enter in tb_name and when tb_name loses focus. A blank or
        /// spaces-only name returns early, so the editor stays open.
        /// </summary>
        private void button1_Click(object sender, EventArgs e)
        {
            string str_name = tb_name.Text.Trim();
            if (string.IsNullOrEmpty(str_name))
            {
                return;
            }
            tb_name.Visible = false;
            button1.Visible = false;
            Lb_Name.Visible = true;
            Str_name = str_name;
            // Single quotes are doubled for SQL, e.g. O'Neil becomes O''Neil; ID is an int, so it
            // adds only digits.
            MyMc.getsqlcom("update 评委信息 set 评委姓名='" + str_name.Replace("'", "''") + "' where id=" + ID.ToString());
        }
        private void tb_name_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Enter)
            {
                button1_Click(sender, e);
            }
        }

        private void tb_score_TextChanged(object sender, EventArgs e)
        {
            if (string.IsNullOrEmpty(tb_score.Text))
            {
                return;
            }
            if (tb_score.Text.EndsWith("0"))
            {
                return;
            }
            if (tb_score.Text.EndsWith("."))
            {
                return;
            }
            if (tb_score.Text.EndsWith(".0"))
            {
                return;
            }
            if (tb_score.Text.EndsWith(".00"))
            {
                return;
            }
            if (tb_score.Text.EndsWith(".000"))
            {
                return;
            }
        }

        /// <summary>
        /// Clicks on the body or the photo move focus to panel3, which raises Control_GotFocus when
        /// the handlers are wired.
        /// </summary>
        private void Control_Pw_Click(object sender, EventArgs e)
        {
            panel3.Focus();
        }
        /// <summary>
        /// The frame is drawn only in edit mode. It is inset by 3 so the 3-pixel pen stays inside
        /// the control.
        /// </summary>
        private void Control_Pw_Paint(object sender, PaintEventArgs e)
        {
            if (_bool_Edit)
            {
                Pen pen = new Pen(Color.Red, 3);
                pen.DashStyle = DashStyle.Dash;
                pen.DashPattern = new float[] { 4, 2 };
                e.Graphics.DrawRectangle(pen, 0, 0, this.Width - 3, this.Height - 3);
            }
        }

        /// <summary>
        /// Focuses panel2, which raises Panel_GotFocus.
        /// </summary>
        private void Lb_Name_Click(object sender, EventArgs e)
        {
            panel2.Focus();
        }
        /// <summary>
        /// Ignored in edit mode. Makes the name label the toolbar's target, with no text box and
        /// controlxuhao 0. It turns on the font and alignment tools, turns off the position and
        /// spacing boxes, and copies the label's font and the panel's geometry into the toolbar.
        /// </summary>
        public void Panel_GotFocus(object sender, EventArgs e)
        {
            if (_bool_Edit)
            {
                return;
            }
            // Each read of toolbar goes through its getter, which opens a new toolbar form if none
            // is open.
            MyProjectPublicVar.lab = Lb_Name;
            MyProjectPublicVar.txt = null;
            MyProjectPublicVar.control = (Panel)sender;
            MyProjectPublicVar.strbiaoshi = "评委姓名";
            MyProjectPublicVar.id_backimg = "4";
            MyProjectPublicVar.controlxuhao = 0;
            MyProjectPublicVar.toolbar.Enabled = true;
            MyProjectPublicVar.toolbar.cbbold.Enabled = true;
            MyProjectPublicVar.toolbar.cbitalic.Enabled = true;
            MyProjectPublicVar.toolbar.cbunderline.Enabled = true;
            MyProjectPublicVar.toolbar.cbfontcolor.Enabled = true;
            MyProjectPublicVar.toolbar.cbFamily.Enabled = true;
            MyProjectPublicVar.toolbar.cbSize.Enabled = true;
            MyProjectPublicVar.toolbar.cb_horleft.Enabled = true;
            MyProjectPublicVar.toolbar.cb_horright.Enabled = true;
            MyProjectPublicVar.toolbar.cb_vertop.Enabled = true;
            MyProjectPublicVar.toolbar.cb_.Enabled = true;
            MyProjectPublicVar.toolbar.cb_horcenter.Enabled = true;
            MyProjectPublicVar.toolbar.toolStripButton4.Enabled = true;
            MyProjectPublicVar.toolbar.toolStripDropDownButton1.Enabled = true;
            MyProjectPublicVar.toolbar.txt_width.Enabled = false;
            MyProjectPublicVar.toolbar.txt_hor.Enabled = false;
            MyProjectPublicVar.toolbar.txt_ver.Enabled = false;
            MyProjectPublicVar.toolbar.txt_geshu.Enabled = false;
            MyProjectPublicVar.toolbar.txt_hangjianju.Enabled = false;
            MyProjectPublicVar.toolbar.txt_liejianju.Enabled = false;
            MyProjectPublicVar.toolbar.cbFamily.Text = MyProjectPublicVar.lab.Font.FontFamily.Name;
            MyProjectPublicVar.toolbar.cbSize.Text = MyProjectPublicVar.lab.Font.SizeInPoints.ToString();
            MyProjectPublicVar.toolbar.cbbold.Checked = MyProjectPublicVar.lab.Font.Bold;
            MyProjectPublicVar.toolbar.cbitalic.Checked = MyProjectPublicVar.lab.Font.Italic;
            MyProjectPublicVar.toolbar.cbunderline.Checked = MyProjectPublicVar.lab.Font.Underline;
            MyProjectPublicVar.toolbar.txt_height.Text = MyProjectPublicVar.control.Height.ToString();
            MyProjectPublicVar.toolbar.txt_width.Text = MyProjectPublicVar.control.Width.ToString();
            MyProjectPublicVar.toolbar.txt_hor.Text = MyProjectPublicVar.control.Location.X.ToString();
            MyProjectPublicVar.toolbar.txt_ver.Text = MyProjectPublicVar.control.Location.Y.ToString();
            // The raised border marks the selected name panel until Panel_LostFocus clears it.
            panel2.BorderStyle = BorderStyle.Fixed3D;
        }
        public void Panel_LostFocus(object sender, EventArgs e)
        {
            panel2.BorderStyle = BorderStyle.None;
        }

        /// <summary>
        /// The counterpart of Panel_GotFocus for the whole block: the score box becomes the text
        /// target and the font tools go off. The size, position and spacing boxes come on, and the
        /// title shows the seat, e.g. xuhao 3 gives "3号评委".
        /// </summary>
        public void Control_GotFocus(object sender, EventArgs e)
        {
            if (_bool_Edit)
            {
                return;
            }
            MyProjectPublicVar.lab = null;
            MyProjectPublicVar.txt = tb_score;
            MyProjectPublicVar.control = this;
            MyProjectPublicVar.strbiaoshi = "评委";
            MyProjectPublicVar.id_backimg = "12";
            MyProjectPublicVar.controlxuhao = xuhao;
            MyProjectPublicVar.toolbar.Enabled = true;
            MyProjectPublicVar.toolbar.cbbold.Enabled = false;
            MyProjectPublicVar.toolbar.cbitalic.Enabled = false;
            MyProjectPublicVar.toolbar.cbunderline.Enabled = false;
            MyProjectPublicVar.toolbar.cbfontcolor.Enabled = false;
            MyProjectPublicVar.toolbar.cbFamily.Enabled = false;
            MyProjectPublicVar.toolbar.cbSize.Enabled = false;
            MyProjectPublicVar.toolbar.cb_horleft.Enabled = false;
            MyProjectPublicVar.toolbar.cb_horright.Enabled = false;
            MyProjectPublicVar.toolbar.cb_vertop.Enabled = false;
            MyProjectPublicVar.toolbar.cb_.Enabled = false;
            MyProjectPublicVar.toolbar.cb_horcenter.Enabled = false;
            MyProjectPublicVar.toolbar.toolStripButton4.Enabled = false;
            MyProjectPublicVar.toolbar.toolStripDropDownButton1.Enabled = false;
            MyProjectPublicVar.toolbar.txt_width.Enabled = true;
            MyProjectPublicVar.toolbar.txt_hor.Enabled = true;
            MyProjectPublicVar.toolbar.txt_ver.Enabled = true;
            MyProjectPublicVar.toolbar.txt_geshu.Enabled = true;
            MyProjectPublicVar.toolbar.txt_hangjianju.Enabled = true;
            MyProjectPublicVar.toolbar.txt_liejianju.Enabled = true;
            MyProjectPublicVar.toolbar.txt_height.Text = this.Height.ToString();
            MyProjectPublicVar.toolbar.txt_width.Text = this.Width.ToString();
            MyProjectPublicVar.toolbar.txt_hor.Text = this.Location.X.ToString();
            MyProjectPublicVar.toolbar.txt_ver.Text = this.Location.Y.ToString();
            MyProjectPublicVar.toolbar.Text = xuhao.ToString() + "号评委";
            // Entering edit mode wires the mouse handlers, and Invalidate then draws the dashed
            // frame.
            Bool_Edit = true;
            this.Invalidate();
        }
        /// <summary>
        /// Leaves edit mode and repaints to erase the frame; it does nothing when not editing.
        /// </summary>
        private void Control_LostFocus(object sender, EventArgs e)
        {
            if (!_bool_Edit)
            {
                return;
            }
            Bool_Edit = false;
            this.Invalidate();
        }

        private void pic_Zp_Click(object sender, EventArgs e)
        {
            panel3.Focus();
        }

        private IContainer components = null;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// panel3 fills the control inside its 12-pixel padding, leaving room for the frame.
        /// Docking runs from the last-added child, so tb_score takes the bottom, panel2 the top and
        /// panel1 the rest. In panel2 the rename box docks left and the OK button fills the rest,
        /// both hidden until rename starts.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new Container();
            this.panel1 = new Panel();
            this.pic_Zp = new PictureBox();
            this.tb_score = new TextBox();
            this.panel2 = new Panel();
            this.button1 = new Button();
            this.tb_name = new TextBox();
            this.Lb_Name = new Label();
            this.更换照片ToolStripMenuItem = new ToolStripMenuItem();
            this.设置姓名字体ToolStripMenuItem = new ToolStripMenuItem();
            this.设置姓名颜色ToolStripMenuItem = new ToolStripMenuItem();
            this.设置分数字体ToolStripMenuItem = new ToolStripMenuItem();
            this.设置分数颜色ToolStripMenuItem = new ToolStripMenuItem();
            this.contextMenuStrip1 = new ContextMenuStrip(this.components);
            this.更换姓名底图ToolStripMenuItem = new ToolStripMenuItem();
            this.重命名ToolStripMenuItem = new ToolStripMenuItem();
            this.toolStripSeparator1 = new ToolStripSeparator();
            this.toolStripSeparator2 = new ToolStripSeparator();
            this.panel3 = new Panel();
            this.panel1.SuspendLayout();
            ((ISupportInitialize)(this.pic_Zp)).BeginInit();
            this.panel2.SuspendLayout();
            this.contextMenuStrip1.SuspendLayout();
            this.panel3.SuspendLayout();
            this.SuspendLayout();
            // 
            // panel1
            // 
            this.panel1.BackColor = Color.Transparent;
            this.panel1.Controls.Add(this.pic_Zp);
            this.panel1.Dock = DockStyle.Fill;
            this.panel1.Location = new Point(0, 39);
            this.panel1.Name = "panel1";
            this.panel1.Padding = new Padding(0, 5, 0, 5);
            this.panel1.Size = new Size(128, 146);
            this.panel1.TabIndex = 3;
            // 
            // pic_Zp
            // 
            this.pic_Zp.BackgroundImage = Resource.nophoto;
            this.pic_Zp.BackgroundImageLayout = ImageLayout.Stretch;
            this.pic_Zp.Dock = DockStyle.Fill;
            this.pic_Zp.Location = new Point(0, 5);
            this.pic_Zp.Margin = new Padding(3, 30, 3, 30);
            this.pic_Zp.Name = "pic_Zp";
            this.pic_Zp.Size = new Size(128, 136);
            this.pic_Zp.TabIndex = 1;
            this.pic_Zp.TabStop = false;
            this.pic_Zp.Click += new EventHandler(this.pic_Zp_Click);
            // 
            // tb_score
            // 
            this.tb_score.Dock = DockStyle.Bottom;
            this.tb_score.Font = new Font("微软雅黑", 15.75F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(134)));
            this.tb_score.Location = new Point(0, 185);
            this.tb_score.Name = "tb_score";
            this.tb_score.Size = new Size(128, 35);
            this.tb_score.TabIndex = 2;
            this.tb_score.TextAlign = HorizontalAlignment.Center;
            this.tb_score.TextChanged += new EventHandler(this.tb_score_TextChanged);
            this.tb_score.KeyPress += new KeyPressEventHandler(this.tb_score_KeyPress);
            // 
            // panel2
            // 
            this.panel2.BackgroundImageLayout = ImageLayout.Stretch;
            this.panel2.Controls.Add(this.button1);
            this.panel2.Controls.Add(this.tb_name);
            this.panel2.Controls.Add(this.Lb_Name);
            this.panel2.Dock = DockStyle.Top;
            this.panel2.Location = new Point(0, 0);
            this.panel2.Name = "panel2";
            this.panel2.Size = new Size(128, 39);
            this.panel2.TabIndex = 2;
            // 
            // button1
            // 
            this.button1.Dock = DockStyle.Fill;
            this.button1.Location = new Point(87, 0);
            this.button1.Name = "button1";
            this.button1.Size = new Size(41, 39);
            this.button1.TabIndex = 4;
            this.button1.Text = "OK";
            this.button1.UseVisualStyleBackColor = true;
            this.button1.Visible = false;
            this.button1.Click += new EventHandler(this.button1_Click);
            // 
            // tb_name
            // 
            this.tb_name.Dock = DockStyle.Left;
            this.tb_name.Font = new Font("微软雅黑", 16.5F, FontStyle.Bold);
            this.tb_name.Location = new Point(0, 0);
            this.tb_name.Name = "tb_name";
            this.tb_name.Size = new Size(87, 37);
            this.tb_name.TabIndex = 3;
            this.tb_name.TextAlign = HorizontalAlignment.Center;
            this.tb_name.Visible = false;
            this.tb_name.KeyDown += new KeyEventHandler(this.tb_name_KeyDown);
            this.tb_name.Leave += new EventHandler(this.button1_Click);
            // 
            // Lb_Name
            // 
            this.Lb_Name.Dock = DockStyle.Fill;
            this.Lb_Name.Font = new Font("微软雅黑", 15F, FontStyle.Bold);
            this.Lb_Name.ForeColor = Color.White;
            this.Lb_Name.Location = new Point(0, 0);
            this.Lb_Name.Name = "Lb_Name";
            this.Lb_Name.Size = new Size(128, 39);
            this.Lb_Name.TabIndex = 0;
            this.Lb_Name.TextAlign = ContentAlignment.MiddleCenter;
            this.Lb_Name.Click += new EventHandler(this.Lb_Name_Click);
            // 
            // 更换照片ToolStripMenuItem
            // 
            this.更换照片ToolStripMenuItem.Image = Resource.选择图片;
            this.更换照片ToolStripMenuItem.Name = "更换照片ToolStripMenuItem";
            this.更换照片ToolStripMenuItem.Size = new Size(148, 22);
            this.更换照片ToolStripMenuItem.Text = "更换评委照片";
            this.更换照片ToolStripMenuItem.Click += new EventHandler(this.更换照片ToolStripMenuItem_Click);
            // 
            // 设置姓名字体ToolStripMenuItem
            // 
            this.设置姓名字体ToolStripMenuItem.Image = Resource.字体1;
            this.设置姓名字体ToolStripMenuItem.Name = "设置姓名字体ToolStripMenuItem";
            this.设置姓名字体ToolStripMenuItem.Size = new Size(148, 22);
            this.设置姓名字体ToolStripMenuItem.Text = "设置姓名字体";
            this.设置姓名字体ToolStripMenuItem.Click += new EventHandler(this.设置姓名字体ToolStripMenuItem_Click);
            // 
            // 设置姓名颜色ToolStripMenuItem
            // 
            this.设置姓名颜色ToolStripMenuItem.Image = Resource.文本颜色;
            this.设置姓名颜色ToolStripMenuItem.Name = "设置姓名颜色ToolStripMenuItem";
            this.设置姓名颜色ToolStripMenuItem.Size = new Size(148, 22);
            this.设置姓名颜色ToolStripMenuItem.Text = "设置姓名颜色";
            this.设置姓名颜色ToolStripMenuItem.Click += new EventHandler(this.设置姓名颜色ToolStripMenuItem_Click);
            // 
            // 设置分数字体ToolStripMenuItem
            // 
            this.设置分数字体ToolStripMenuItem.Image = Resource.字体1;
            this.设置分数字体ToolStripMenuItem.Name = "设置分数字体ToolStripMenuItem";
            this.设置分数字体ToolStripMenuItem.Size = new Size(148, 22);
            this.设置分数字体ToolStripMenuItem.Text = "设置分数字体";
            this.设置分数字体ToolStripMenuItem.Click += new EventHandler(this.设置分数字体ToolStripMenuItem_Click);
            // 
            // 设置分数颜色ToolStripMenuItem
            // 
            this.设置分数颜色ToolStripMenuItem.Image = Resource.文本颜色;
            this.设置分数颜色ToolStripMenuItem.Name = "设置分数颜色ToolStripMenuItem";
            this.设置分数颜色ToolStripMenuItem.Size = new Size(148, 22);
            this.设置分数颜色ToolStripMenuItem.Text = "设置分数颜色";
            this.设置分数颜色ToolStripMenuItem.Click += new EventHandler(this.设置分数颜色ToolStripMenuItem_Click);
            // 
            // contextMenuStrip1
            // 
            this.contextMenuStrip1.Items.AddRange(new ToolStripItem[] {
            this.更换照片ToolStripMenuItem,
            this.更换姓名底图ToolStripMenuItem,
            this.重命名ToolStripMenuItem,
            this.toolStripSeparator1,
            this.设置姓名字体ToolStripMenuItem,
            this.设置姓名颜色ToolStripMenuItem,
            this.toolStripSeparator2,
            this.设置分数字体ToolStripMenuItem,
            this.设置分数颜色ToolStripMenuItem});
            this.contextMenuStrip1.Name = "contextMenuStrip1";
            this.contextMenuStrip1.Size = new Size(149, 170);
            // 
            // 更换姓名底图ToolStripMenuItem
            // 
            this.更换姓名底图ToolStripMenuItem.Image = Resource.背景图片;
            this.更换姓名底图ToolStripMenuItem.Name = "更换姓名底图ToolStripMenuItem";
            this.更换姓名底图ToolStripMenuItem.Size = new Size(148, 22);
            this.更换姓名底图ToolStripMenuItem.Text = "更换姓名底图";
            this.更换姓名底图ToolStripMenuItem.Click += new EventHandler(this.更换姓名底图ToolStripMenuItem_Click);
            // 
            // 重命名ToolStripMenuItem
            // 
            this.重命名ToolStripMenuItem.Image = Resource.重命名;
            this.重命名ToolStripMenuItem.Name = "重命名ToolStripMenuItem";
            this.重命名ToolStripMenuItem.Size = new Size(148, 22);
            this.重命名ToolStripMenuItem.Text = "重命名";
            this.重命名ToolStripMenuItem.Click += new EventHandler(this.重命名ToolStripMenuItem_Click);
            // 
            // toolStripSeparator1
            // 
            this.toolStripSeparator1.Name = "toolStripSeparator1";
            this.toolStripSeparator1.Size = new Size(145, 6);
            // 
            // toolStripSeparator2
            // 
            this.toolStripSeparator2.Name = "toolStripSeparator2";
            this.toolStripSeparator2.Size = new Size(145, 6);
            // 
            // panel3
            // 
            this.panel3.BackColor = Color.Transparent;
            this.panel3.Controls.Add(this.panel1);
            this.panel3.Controls.Add(this.panel2);
            this.panel3.Controls.Add(this.tb_score);
            this.panel3.Dock = DockStyle.Fill;
            this.panel3.Location = new Point(12, 12);
            this.panel3.Name = "panel3";
            this.panel3.Size = new Size(128, 220);
            this.panel3.TabIndex = 4;
            // 
            // Control_Pw
            // 
            this.AutoScaleDimensions = new SizeF(6F, 12F);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.BackColor = Color.Transparent;
            this.ContextMenuStrip = this.contextMenuStrip1;
            this.Controls.Add(this.panel3);
            this.DoubleBuffered = true;
            this.Name = "Control_Pw";
            this.Padding = new Padding(12);
            this.Size = new Size(152, 244);
            this.Load += new EventHandler(this.Control_Pw_Load);
            this.Click += new EventHandler(this.Control_Pw_Click);
            this.Paint += new PaintEventHandler(this.Control_Pw_Paint);
            this.panel1.ResumeLayout(false);
            ((ISupportInitialize)(this.pic_Zp)).EndInit();
            this.panel2.ResumeLayout(false);
            this.panel2.PerformLayout();
            this.contextMenuStrip1.ResumeLayout(false);
            this.panel3.ResumeLayout(false);
            this.panel3.PerformLayout();
            this.ResumeLayout(false);
        }

        private PictureBox pic_Zp;
        private Panel panel1;
        public TextBox tb_score;
        public Label Lb_Name;
        private ToolStripMenuItem 更换照片ToolStripMenuItem;
        private ToolStripMenuItem 设置姓名字体ToolStripMenuItem;
        private ToolStripMenuItem 设置姓名颜色ToolStripMenuItem;
        private ToolStripMenuItem 设置分数字体ToolStripMenuItem;
        private ToolStripMenuItem 设置分数颜色ToolStripMenuItem;
        private ContextMenuStrip contextMenuStrip1;
        private ToolStripMenuItem 更换姓名底图ToolStripMenuItem;
        private ToolStripSeparator toolStripSeparator1;
        private ToolStripSeparator toolStripSeparator2;
        public Panel panel2;
        public TextBox tb_name;
        private Button button1;
        public ToolStripMenuItem 重命名ToolStripMenuItem;
        private Panel panel3;
    }
}
