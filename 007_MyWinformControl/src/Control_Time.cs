/*
 * Shows a name above a minutes:seconds clock that advances once per second, with right-click menu
 * items that change fonts, colours and a background image through DataClass helpers. Both
 * constructors apply paint styles, build the child controls, set the name and then call SetFormat,
 * which reads position, size, colours and fonts from setting sections keyed by xuhao. Bool_Edit
 * attaches or detaches drag handlers from a Class_Move bound to the parent form. timer1 is not
 * started here; it is public, so the caller starts and stops it, and each Tick rewrites tb_score
 * from feng and miao.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;
using System.Data;
using System.Drawing;
using System.Data.OleDb;

namespace MyWinformControl
{
    /// <summary>
    /// 计时器 2013.01.27
    /// </summary>
    public partial class Control_Time : UserControl
    {
        private string _str_name;
        /// <summary>
        /// Backing value for Str_Score; zero means the label is shown blank.
        /// </summary>
        private double _str_score;
        public int ID;
        /// <summary>
        /// Must be set before SetFormat runs, because the left and top keys and the Tag are built
        /// from it.
        /// </summary>
        public int xuhao;   //显示序号
        private bool _bool_Edit;
        /// <summary>
        /// Created lazily, either at Load when not editing or in the Bool_Edit setter.
        /// </summary>
        Class_Move move;
        /// <summary>
        /// Minutes and seconds counted by timer1_Tick; they only ever move in whole steps.
        /// </summary>
        public double feng = 0;
        public double miao = 0;

        private void Control_Pw_Load(object sender, System.EventArgs e)
        {
            // Waiting until Load lets ParentForm resolve once the control sits on a form.
            if (!this._bool_Edit) this.move = new Class_Move(this.ParentForm);
        }
    
        DataClass.MyModule MyMc = new DataClass.MyModule();

        public Control_Time()
        {
            this.SetStyle(ControlStyles.UserPaint | ControlStyles.ResizeRedraw | ControlStyles.AllPaintingInWmPaint |
            ControlStyles.OptimizedDoubleBuffer, true);
            this.DoubleBuffered = true;
            this.UpdateStyles();

            InitializeComponent();

            // The Str_name setter writes Lb_Name.Text, so it must follow InitializeComponent.
            // xuhao is still 0 here, so SetFormat reads left0 and top0.
            this.Str_name = "1号代表队";
            this.SetFormat();
        }
        //传参构造函数
        public Control_Time(DataRow row, int int_xuhao)
        {
            this.SetStyle(ControlStyles.UserPaint | ControlStyles.ResizeRedraw | ControlStyles.AllPaintingInWmPaint |
            ControlStyles.OptimizedDoubleBuffer, true);
            this.DoubleBuffered = true;
            this.UpdateStyles();

            InitializeComponent();

            // The row needs 名称 and id columns; int.Parse throws here, outside any try, if id is
            // not an integer.
            this.Str_name = row["名称"].ToString();
            this.ID = int.Parse(row["id"].ToString());
            this.tb_score.Text = "00:00";

            this.xuhao = int_xuhao;
            this.SetFormat();
        }
        

        //装载设置
        public void SetFormat()
        {
            // Any failure is shown in a message box and the remaining steps are skipped, so bounds
            // may already be applied while fonts are not.
            try
            {
                //格式初始化
                int left = DataClass.Class_Function.ReadIniInt("计时器", "left" + xuhao.ToString(), (this.Width * xuhao).ToString());
                int top = DataClass.Class_Function.ReadIniInt("计时器", "top" + xuhao.ToString(), "0");
                int width = DataClass.Class_Function.ReadIniInt("计时器", "width", this.Width.ToString());
                int height = DataClass.Class_Function.ReadIniInt("计时器", "height", this.Height.ToString());
                int x = DataClass.Class_Function.ReadIniInt("分辨率", "x", "1366");
                int y = DataClass.Class_Function.ReadIniInt("分辨率", "y", "768");

                //设置角色宽高
                if (width >= x)
                {
                    // Example: x 1366 and a stored width of 1400 give 1024.5, which
                    // Convert.ToInt32 rounds to even, giving 1024.
                    width = Convert.ToInt32(x * 0.75);
                }
                if (height >= y)
                {
                    height = Convert.ToInt32(y * 0.75);
                }

                //设置角色距离，根据屏幕分辨率
                if (left > x)
                {
                    // Example: left 1500 with width 188 and x 1366 becomes 1178.
                    left = x - width;
                }
                if (left < 0)
                {
                    left = 0;
                }
                if (top > y)
                {
                    top = y - height;
                }
                if (top < 0)
                {
                    top = 0;
                }

                this.SetBounds(left, top, width, height);

                this.Lb_Name.ForeColor = DataClass.Class_Function.ReadIniColor("计时器", "颜色", "Black");
                this.Lb_Name.Font = DataClass.Class_Function.ReadIniFont("计时器", "字体", "微软雅黑, 14pt, style=Bold");

                this.tb_score.ForeColor = DataClass.Class_Function.ReadIniColor("计时器时间", "颜色", "Black");
                this.tb_score.Font = DataClass.Class_Function.ReadIniFont("计时器时间", "字体", "微软雅黑, 14pt, style=Bold");

                // Replaces the designer Tag with the display index.
                this.Tag = xuhao.ToString();

                // Uses the same key and field as the change-background menu item, so a replaced
                // image is read back here.
                DataClass.DealdbImg.SetPhoto(this.panel2, "12", "背景图片");
            }
            catch (Exception _exp)
            {
                MessageBox.Show(_exp.Message, "提示！");
            }

        }

        //属性
        /// <summary>
        /// 保存评委姓名
        /// </summary>
        [Category("附加数据"), Description("评委姓名"), DefaultValue("1号评委")]
        public string Str_name
        {
            get { return _str_name; }
            set
            {
                this._str_name = value;
                this.Lb_Name.Text = value;
            }
        }

        /// <summary>
        /// 保存评委打分，0为无分
        /// </summary>
        [Category("分数"), Description("评委打分"), DefaultValue((true))]
        public double Str_Score
        {
            get { return this._str_score; }
            set
            {
                _str_score = value;
                // Zero clears the text rather than showing "0".
                if (value != 0)
                {
                    this.tb_score.Text = value.ToString();
                }
                else
                {
                    this.tb_score.Text = "";
                }

            }
        }

        /// <summary>
        /// 设置组件是否可调整
        /// </summary>
        [Category("附加数据"), Description("是否可编辑"), DefaultValue((false))]
        public bool Bool_Edit
        {
            get { return this._bool_Edit; }
            set
            {
                // The setter can run before Load, so the mover is created here if absent.
                if (this.move == null)
                {
                    this.move = new Class_Move(this.ParentForm);
                }
                // Handlers are added or removed only on a real change of state, so setting the
                // same value twice never subscribes twice.
                if (value == true && this._bool_Edit != true)
                {
                    this.BackColor = Color.Red;
                    this.BorderStyle = BorderStyle.FixedSingle;

                    this.MouseDown += new MouseEventHandler(this.move.MyMouseDown);
                    this.MouseLeave += new EventHandler(this.move.MyMouseLeave);
                    this.MouseMove += new MouseEventHandler(this.move.MyMouseMove);
                }
                if (value == false && this._bool_Edit == true)
                {
                    this.BackColor = Color.Transparent;
                    this.BorderStyle = BorderStyle.None;


                    // Removal works because new delegates with the same target and method compare
                    // equal to those added.
                    this.MouseDown -= new MouseEventHandler(this.move.MyMouseDown);
                    this.MouseLeave -= new EventHandler(this.move.MyMouseLeave);
                    this.MouseMove -= new MouseEventHandler(this.move.MyMouseMove);
                }
                this._bool_Edit = value;
            }
        }

        /// <summary>
        /// 调整字体样式
        /// </summary>
        private void 设置姓名字体ToolStripMenuItem_Click(object sender, EventArgs e)
        {

            // Uses the same section and key that SetFormat reads, so the chosen font is picked up
            // on the next load.
            DataClass.Class_Function.SetFont("计时器", "字体", this.Lb_Name);

        }
        /// <summary>
        /// 调整字体颜色
        /// </summary>
        private void 设置姓名颜色ToolStripMenuItem_Click(object sender, EventArgs e)
        {

            DataClass.Class_Function.SetColor("计时器", "颜色", this.Lb_Name);

        }

        private void 更换姓名底图ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            DataClass.DealdbImg.ChangePhoto(this.panel2, "12", "背景图片");

        }

        private void 设置时间字体ToolStripMenuItem_Click(object sender, EventArgs e)
        {

            DataClass.Class_Function.SetFont("计时器时间", "字体", this.tb_score);

        }
        /// <summary>
        /// 调整字体颜色
        /// </summary>
        private void 设置时间颜色ToolStripMenuItem_Click(object sender, EventArgs e)
        {

            DataClass.Class_Function.SetColor("计时器时间", "颜色", this.tb_score);

        }


        private void timer1_Tick(object sender, EventArgs e)
        {
            miao++;
            // Trace: at 00:59 miao becomes 60, is reset to 0 and feng becomes 1, showing "01:00".
            // PadLeft never truncates, so 100 minutes show three digits.
            if ((double)miao == 60.0)
            {
                miao = 0d;
                feng ++;
                tb_score.Text = feng.ToString().PadLeft( 2,'0') + ":" + miao.ToString().PadLeft(2, '0');
            }
            else
            {
                tb_score.Text = feng.ToString().PadLeft(2, '0') + ":" + miao.ToString().PadLeft(2, '0');
            }

        }
    }
}
