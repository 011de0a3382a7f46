using System;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using QuaveZa;

[assembly: InternalsVisibleTo("NetExamSytem.Tests")]

namespace MyProject
{
    /// <summary>
    /// The paper that the exam screens show (Control_Exam, Control_Test, Control_WrongQues, Control_Practice): one tab
    /// per question type, each run by a Que_Type (its rows, answer card and scoring), under a bar with the screen's
    /// choice list, its start and submit buttons and the time left.
    /// </summary>
    public class ExamPaper : UserControl
    {
        internal static readonly string[] Types = { "单选题", "多选题", "判断题" };
        internal readonly List<Que_Type> types = new List<Que_Type>();
        protected readonly ComboBox cmb_choice = new ComboBox { DropDownStyle = ComboBoxStyle.DropDownList, Width = 320, Visible = false };
        protected readonly Button bt_start = new Button { Text = "开始考试", Size = new Size(90, 26) };
        protected readonly Button bt_submit = new Button { Text = "交卷", Size = new Size(90, 26), Enabled = false };
        protected readonly Label lb_time = new Label { AutoSize = true, Margin = new Padding(10, 9, 3, 0), ForeColor = Color.Red };
        protected readonly Label lb_info = new Label { AutoSize = true, Margin = new Padding(10, 9, 3, 0) };
        private readonly TabControl tabs = new TabControl { Dock = DockStyle.Fill };
        private readonly Timer timer = new Timer { Interval = 1000 };
        private DateTime starttime, endtime;
        protected string lx, kemu, bianhao, kaoshileixing;
        /// <summary>True from the start of a paper until it is handed in: ini() keeps such a paper.</summary>
        public bool InProgress { get; private set; }

        public ExamPaper()
        {
            ForeColor = SystemColors.ControlText;
            FlowLayoutPanel bar = new FlowLayoutPanel { Dock = DockStyle.Top, Height = 34 };
            bar.Controls.AddRange(new Control[] { cmb_choice, bt_start, bt_submit, lb_time, lb_info });
            Controls.Add(tabs);
            Controls.Add(bar);
            bt_start.Click += (s, e) => Start();
            bt_submit.Click += (s, e) =>
            {
                if (Paway.Windows.Forms.Frm_msg.show("提示！", "您确定要" + bt_submit.Text + "吗？", 2) && InProgress) Submit();
            };
            timer.Tick += (s, e) =>
            {
                TimeSpan left = endtime - DateTime.Now;
                lb_time.Text = "剩余时间：" + (int)left.TotalMinutes + left.ToString(@"\:ss");
                if (left.TotalSeconds > 0) return;
                timer.Stop();
                Submit();
            };
        }

        protected internal virtual void Start() { }
        /// <summary>Hands the paper in and shows the score.</summary>
        protected internal virtual void Submit()
        {
            new Score(Save()).ShowDialog();
        }

        /// <summary>Questions of one type drawn at random from 题库.</summary>
        internal static DataTable Draw(string kemu, string tixing, int count)
        {
            return new MyModule().getParamDataTable("select top " + count + " * from 题库 where 科目=? and 题型=? " + CommonClass.TitleRandom, kemu, tixing);
        }

        protected void NewPaper(string mode)
        {
            timer.Stop();
            lx = kaoshileixing = mode;
            kemu = CommonClass.kemu;
            types.Clear();
            tabs.TabPages.Clear();
            lb_time.Text = "";
        }

        /// <summary>Adds a tab for one question type, unless it has no questions.</summary>
        protected void AddType(string name, DataTable dt, double fengzhi)
        {
            if (dt.Rows.Count == 0) return;
            if (!dt.Columns.Contains("所选答案")) dt.Columns.Add("所选答案", typeof(string));
            Que_Type q = new Que_Type(name) { dt = dt, geshu = dt.Rows.Count, fengzhi = fengzhi, lx = lx, tihao = 1 };
            q.type = name == "单选题" ? "dan_" : name == "多选题" ? "duo_" : "rad_";
            q.num = name == "单选题" ? 4 : name == "多选题" ? 6 : 2;
            q.tabpage = new TabPage(name + "（" + q.geshu + "题）");
            q.tabpage.Controls.Add(new Label { Name = q.type + "timu", Location = new Point(10, 10), Size = new Size(560, 60), Font = new Font(Font.FontFamily, 11F) });
            for (int i = 1; i <= q.num; i++)
            {
                ButtonBase c = name == "多选题" ? new CheckBox() : (ButtonBase)new RadioButton();
                c.Name = q.type + i;
                c.Tag = q.xuanxiang[i - 1];
                c.Text = q.xuanxiang[i - 1];
                c.Location = new Point(20, 45 + 30 * i);
                c.Size = new Size(550, 26);
                c.Click += (s, e) => Choose(q, c);
                q.tabpage.Controls.Add(c);
            }
            Panel tishi = new Panel { Name = q.type + "tishi", Location = new Point(10, 265), Size = new Size(560, 105), Visible = false };
            tishi.Controls.Add(new Label { Text = "正确答案：", Location = new Point(0, 0), AutoSize = true });
            tishi.Controls.Add(new Label { Name = q.type + "daan", Location = new Point(80, 0), AutoSize = true, ForeColor = Color.Red });
            tishi.Controls.Add(new Label { Name = q.type + "answer", Location = new Point(0, 25), Size = new Size(560, 80) });
            q.tabpage.Controls.Add(tishi);
            AddButton(q, "上一题", 10, () => Go(q, q.tihao - 1));
            AddButton(q, "下一题", 110, () => Go(q, q.tihao + 1));
            if (lx == "顺序练习") AddButton(q, "查看答案", 210, q.showresult);
            q.panel = new Panel { Location = new Point(590, 5), Size = new Size(275, 400), AutoScroll = true, BorderStyle = BorderStyle.FixedSingle };
            q.panel.Controls.Add(new Label { Text = "答题卡", Location = new Point(2, 4), AutoSize = true });
            q.tabpage.Controls.Add(q.panel);
            q.addcontrol();
            foreach (Button b in q.panel.Controls.OfType<Button>())
            {
                b.Font = new Font(b.Font.FontFamily, 7.5F);   // Mono draws no text on a 21-pixel button in a 9-point font
                b.Click += (s, e) => Shown(q);
            }
            tabs.TabPages.Add(q.tabpage);
            types.Add(q);
            Go(q, 1);
        }

        private void AddButton(Que_Type q, string text, int x, Action click)
        {
            Button b = new Button { Text = text, Location = new Point(x, 380), Size = new Size(90, 26) };
            b.Click += (s, e) => click();
            q.tabpage.Controls.Add(b);
        }

        internal void Go(Que_Type q, int tihao)
        {
            if (tihao < 1 || tihao > q.geshu) return;
            q.tihao = tihao;
            q.chuxian();
            Shown(q);
        }

        /// <summary>Hides the options that the question leaves empty and puts its explanation under the answer.</summary>
        private void Shown(Que_Type q)
        {
            for (int i = 1; i <= q.num && q.type != "rad_"; i++)
            {
                Control c = q.tabpage.Controls.Find(q.type + i, true)[0];
                c.Visible = c.Text != "";
            }
            q.tabpage.Controls.Find(q.type + "answer", true)[0].Text = q.dt.Columns.Contains("解析") ? "解析：" + q.dt.Rows[q.tihao - 1]["解析"] : "";
        }

        /// <summary>Records the option the user clicked; in practice a single answer shows the key at once.</summary>
        internal void Choose(Que_Type q, ButtonBase c)
        {
            if (c is CheckBox) { q.checkclik((CheckBox)c); return; }
            bool right = q.radioclik((RadioButton)c);
            if (lx != "顺序练习") return;
            q.showresult();
            q.tabpage.Controls.Find(q.type + "answer", true)[0].Text = (right ? "回答正确！" : "回答错误！") + "  " + (q.dt.Columns.Contains("解析") ? "解析：" + q.dt.Rows[q.tihao - 1]["解析"] : "");
        }

        /// <summary>Shows the first tab and starts the clock (none for 0 minutes). False when no type has questions.</summary>
        protected bool Begin(double minutes)
        {
            if (types.Count == 0) return false;
            InProgress = lx != "顺序练习";
            bt_start.Enabled = cmb_choice.Enabled = !InProgress;
            bt_submit.Enabled = InProgress;
            starttime = DateTime.Now;
            endtime = starttime.AddMinutes(minutes);
            if (minutes > 0) timer.Start();
            return true;
        }

        /// <summary>Marks every type, shows the keys and locks the options.</summary>
        internal double Finish()
        {
            timer.Stop();
            InProgress = false;
            bt_start.Enabled = cmb_choice.Enabled = true;
            bt_submit.Enabled = false;
            double score = types.Sum(q => q.ExamScore());
            foreach (Que_Type q in types) q.resultset();
            return score;
        }

        /// <summary>Hands the paper in: marks it, saves its questions to 试卷 and the sitting to 考试信息.</summary>
        internal double Save()
        {
            bianhao = MyModule.bianhao = DateTime.Now.ToString("yyyyMMddHHmmssfff") + CommonClass.UserId;
            double score = Finish();
            foreach (Que_Type q in types) q.jiarutiku(bianhao);
            new MyModule().getsqlcom("insert into 考试信息 (组别,考试编号,姓名,科目,考试类型,考试开始时间,考试结束时间,得分) values (?,?,?,?,?,?,?,?)",
                CommonClass.ManageNumber, bianhao, CommonClass.Names, kemu, kaoshileixing, starttime.ToString("yyyy-MM-dd HH:mm:ss"), DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss"), score);
            return score;
        }
    }
}
