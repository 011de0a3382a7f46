/*
 * Runs a timed quiz. The constructor loads questions for MyModule.kemu into listtitle, and the
 * Loaded handler numbers them and shows the first one through chuxian. Each answer handler scores
 * against Title.答案, adds to the static MyModule.chengji and starts timer2, whose third tick
 * advances int_tiaho; timer1 advances it without scoring when a question times out. Once int_tiaho
 * passes shuliang, jiaojuan stops the timers, saves the result if logged in and shows the score
 * dialog, whose closing navigates back.
 */
using MaterialDesignThemes.Wpf;
using System;
using System.Collections.Generic;
using System.Data;
using System.Media;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Threading;
using WpfFeelSystem.Model;
using WpfFeelSystem.Util;

namespace WpfFeelSystem.Controls
{
    public partial class ExamView : DemoControl
    {
        /// <summary>
        /// Per-question countdown shared by chuxian and timer1_Tick: miao counts tenths from 10
        /// down, and feng drops by one each time miao wraps below zero.
        /// </summary>
        public static double feng;
        public static double miao;
        /// <summary>
        /// Question count set by ini as the smaller of the requested total and the rows loaded; an
        /// int_tiaho beyond it ends the exam.
        /// </summary>
        private int shuliang;
        private int int_tiaho; //跳题前面的参数
        private int int_time = 0;
        private int int_miao;
        private int int_feng;
        public DispatcherTimer timer1;   //滚动计时器,用于完成时间,未完成时间跳转题目
        public DispatcherTimer timer2;   //展示效果计时器,用于展示正确还是错误的效果
        public DispatcherTimer timer3;
        public List<Title> listtitle;


        public ExamView()
        {
            InitializeComponent();
            // Time style 3 shows no clock, style 1 counts up through timer3, and style 2 counts
            // down per question through timer1.
            if (MyModule.timestyle == 3)
            {
                this.lab_time.Visibility = Visibility.Hidden;
                this.img_time.Visibility = Visibility.Hidden;
            }
            if (!MyModule.bool_login)
            {
                namepanel.Visibility = Visibility.Collapsed;
            }
            lab_name.Content = MyModule.str_name;
            timer1 = new DispatcherTimer();
            timer1.Interval = TimeSpan.FromSeconds(0.1);
            timer1.Tick += new EventHandler(timer1_Tick);
            TimeSpan tsSpan = new TimeSpan(0, 0, 0, 1);
            timer2 = new DispatcherTimer();
            timer2.Tick += new EventHandler(timer2_Tick);
            timer2.Interval = tsSpan;
            timer3 = new DispatcherTimer();
            timer3.Tick += new EventHandler(timer3_Tick);
            timer3.Interval = TimeSpan.FromSeconds(1);
            // One template is formatted per question type: {0} is the count and {1} the type,
            // echoed back as the 题型 column. Registered builds shuffle with Rnd(ID-timer()), while
            // the trial query takes the first rows by id.
            string sql = "select top {0} *  , '{1}' as 题型 from 题库 where 题型='{1}' and 科目='" + (MyModule.kemu ?? "").Replace("'", "''") + "'  ORDER BY Rnd(ID-timer()) ";
            if (!MyModule.boolreg)
            {
                sql = "select top {0} * , '{1}' as 题型 from 题库 where 题型='{1}' and 科目='" + (MyModule.kemu ?? "").Replace("'", "''") + "'  ORDER BY id ";
            }
            listtitle = new List<Title>();
            DataTable dt;
            // Types are appended single-choice, multiple-choice, then true/false. A count of 0 or
            // no rows adds nothing, so listtitle can be short or empty.
            if (MyModule.shu_danxuan > 0)
            {
                dt = MyModule.Instance.getDataTable(string.Format(sql,MyModule.shu_danxuan,"单选题"));
                if(dt?.Rows.Count>0)
                {
                    listtitle.AddRange(MyModule.ConvertDataTableToList<Title>(dt));
                }
            }
            if (MyModule.shu_duoxuan > 0)
            {
                dt = MyModule.Instance.getDataTable(string.Format(sql, MyModule.shu_duoxuan, "多选题"));
                if (dt?.Rows.Count > 0)
                {
                    listtitle.AddRange(MyModule.ConvertDataTableToList<Title>(dt));
                }
            }
            if (MyModule.shu_panduan > 0)
            {
                dt = MyModule.Instance.getDataTable(string.Format(sql, MyModule.shu_panduan, "判断题"));
                if (dt?.Rows.Count > 0)
                {
                    listtitle.AddRange(MyModule.ConvertDataTableToList<Title>(dt));
                }
            }
            // Numbering and display wait for Loaded, so a caller can check listtitle.Count right
            // after construction.
            this.Loaded += Window_Loaded;
        }

        /// <summary>
        /// Trace with MyModule.shijian = 3: chuxian sets feng 2 and miao 10. Tick 11 wraps miao to
        /// 9 and feng to 1, and ticks 21 and 31 bring feng to 0 and then -1, so the timeout comes
        /// after about 3.1 s. The next question is then shown with a sound, or the exam is
        /// submitted after the last one.
        /// </summary>
        private void timer1_Tick(object sender, EventArgs e)
        {
            miao--;
            if (miao == -1)
            {
                miao = 9;
                feng--;
                if (feng < 0)
                {
                    timer1.Stop();
                    int_tiaho++;
                    if (int_tiaho > shuliang)
                    {
                        jiaojuan();
                        return;
                    }
                    chuxian(int_tiaho);
                    SoundPlayer play = new SoundPlayer("pass.wav");
                    play.Play();
                    return;
                }
            }
            lab_time.Content = feng.ToString().PadLeft(2, '0') + ":" + miao.ToString().PadLeft(2, '0');
        }
        /// <summary>
        /// Paces feedback after an answer: the second tick starts control_exam's storyboard, and
        /// the third stops the timer and moves on.
        /// </summary>
        private void timer2_Tick(object sender, EventArgs e)
        {
            int_time++;
            if (int_time == 2)
            {
                control_exam.BeginStoryboard();
            }
            if (int_time == 3)
            {
                timer2.Stop();
                int_time = 0;
                int_tiaho++;
                if (int_tiaho > shuliang)
                {
                    jiaojuan();
                    return;
                }
                chuxian(int_tiaho);
            }
        }
        /// <summary>
        /// Count-up clock: 75 ticks show 01:15.
        /// </summary>
        private void timer3_Tick(object sender, EventArgs e)
        {
            int_miao++;
            if (int_miao == 60)
            {
                int_miao = 0;
                int_feng++;
            }
            lab_time.Content = int_feng.ToString().PadLeft(2, '0') + ":" + int_miao.ToString().PadLeft(2, '0');
        }
        /// <summary>
        /// Timers stop first so no pending tick can advance past the last question. The result row
        /// is written only when MyModule.bool_login is set, and the score opens on the dialog host
        /// named RootDialog.
        /// </summary>
        public void jiaojuan()
        {
            timer1.Stop();
            timer2.Stop();
            timer3.Stop();
            if (MyModule.bool_login)
            {
                string sql = "insert into 考试信息 (组别,考试编号,姓名,科目,考试开始时间,考试结束时间,得分) values('{0}','{1}','{2}','{3}','{4}','{5}',{6})";
                sql = string.Format(sql, MyModule.ManageNumber, MyModule.bianhao, (MyModule.str_name ?? "").Replace("'", "''"), (MyModule.kemu ?? "").Replace("'", "''"), MyModule.time_examstart, DateTime.Now.GetDateTimeFormats('f')[0].ToString(), MyModule.chengji);
                MyModule.Instance.getsqlcom(sql);
            }
            var view=new SourceView ();
            view.WithData(MyModule.chengji);
            DialogHost.Show (view,"RootDialog", DialogCloing);
        }
        /// <summary>
        /// Clears the static score so the next exam starts at 0, then replaces this view with the
        /// welcome view through _back.
        /// </summary>
        void DialogCloing(object sender,  DialogClosingEventArgs eventArgs)
        {
            MyModule.chengji = 0;
            var view = new WelcomeButtonGroupView();
            view.WithBack(_back);
            _back?.Invoke(view);
        }

        /// <summary>
        /// Shows question xuhao, counted from 1, so listtitle must hold at least xuhao items; the
        /// countdown is reset and timer1 restarts only in style 2.
        /// </summary>
        public void chuxian(int xuhao)
        {
            feng = MyModule.shijian - 1;
            miao = 10;
            if (MyModule.timestyle == 2)
            {
                timer1.Start();
            }
            control_exam.Title = listtitle[xuhao-1];
            // Multiple-choice questions wait for the next button, since several boxes may be
            // ticked; other types are judged on the first click.
            if (control_exam.Title.题型 == "多选题")
            {
                btn_next.Visibility = Visibility.Visible;
                return;
            }
            btn_next.Visibility = Visibility.Hidden;
        }
        /// <summary>
        /// ini must number the questions and set shuliang before chuxian(1) shows the first one.
        /// </summary>
        private void Window_Loaded(object sender, RoutedEventArgs e)
        {
            if (!MyModule.boolreg)
            {
                this.Margin = new Thickness(0, 0,0,0);
            }
            ini();
            int_tiaho = 1;
            chuxian(1);
            if (!MyModule.boolreg)
            {
                Tip.MsgBox("您现在使用的是试用版,试用版题目分值为20分,不能自行修改,最多只能做5个题目!如需购买正式版,请在后台管理程序中激活并付款!", Window.GetWindow(this));
            }
            if (MyModule.timestyle == 1)
            {
                lab_time.Content = "00:00";
                timer3.Start();
            }

        }
        private void ini()
        {
            // Example: 10 + 5 + 5 requested but 12 rows loaded gives 12.
            shuliang = Math.Min(MyModule.shu_danxuan + MyModule.shu_duoxuan + MyModule.shu_panduan, listtitle.Count);
            for(int i= 0; i < listtitle.Count;i++)
            {
                listtitle[i].序号 = i + 1;
            }
            MyModule.time_examstart = DateTime.Now.GetDateTimeFormats('f')[0].ToString();
            feng = MyModule.shijian - 1;
            miao = 10;
        }

        /// <summary>
        /// The sender's Tag holds the chosen answer, compared trimmed with Title.答案, and a correct
        /// answer adds feng_danxuan. Clicks during feedback are ignored, so a question cannot be
        /// scored twice.
        /// </summary>
        private void control_dx_UserControlBtnClicked(object sender, RoutedEventArgs e)
        {
            if (timer2.IsEnabled)
            {
                return;
            }
            Control rdo = (Control)sender;
            control_exam.Title.所选答案 = rdo.Tag.ToString().Trim();
            if (control_exam.Title.所选答案 == control_exam.Title.答案)
            {
                control_exam.lab_tip.Content = "恭喜您答对了!";
                System.Media.SoundPlayer play = new System.Media.SoundPlayer(AppDomain.CurrentDomain.BaseDirectory + "/正确.wav");
                play.Play();
                MyModule.chengji += MyModule.feng_danxuan;
            }
            else
            {
                control_exam.lab_tip.Content = "对不起您答错了,正确答案是"+ control_exam.Title.答案;
                System.Media.SoundPlayer play = new System.Media.SoundPlayer(AppDomain.CurrentDomain.BaseDirectory + "/错误.wav");
                play.Play();
            }
            timer1.Stop();
            timer2.Start();
        }

        /// <summary>
        /// Judges the 所选答案 already held in the title. Every child of panel_duoxuan is cast to
        /// CheckBox and disabled so the choice stays fixed during feedback, and a correct answer
        /// adds feng_duoxuan.
        /// </summary>
        private void btn_next_Click(object sender, RoutedEventArgs e)
        {
            if (timer2.IsEnabled)
            {
                return;
            }
            foreach (var ctr in (control_exam.panel_duoxuan.Children))
            {
                ((CheckBox)ctr).IsEnabled = false;
            }
            bool right = control_exam.Title.所选答案 == control_exam.Title.答案;
            var lit = right ? "正确" : "错误";
            control_exam.lab_tip.Content = right ? "恭喜您答对了!" : "对不起您答错了,正确答案是" + control_exam.Title.答案;
            SoundPlayer play = new SoundPlayer(AppDomain.CurrentDomain.BaseDirectory + "/" + lit + ".wav");
            play?.Play();
            if (right)
                MyModule.chengji += MyModule.feng_duoxuan;
            timer1.Stop();
            timer2.Start();
        }
    }
}
