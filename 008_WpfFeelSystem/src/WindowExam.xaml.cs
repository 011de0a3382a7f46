/*
 * Runs one exam session. The constructor builds three DispatcherTimers and loads the configured
 * numbers of single-choice, multiple-choice and true/false questions into separate DataTables, and
 * Window_Loaded shows question 1. Questions are numbered 1 to shuliang across the three tables in
 * that order, and chuxian maps each number to its table and row. An answer stops timer1 and starts
 * timer2's three-second pause, while a countdown timeout advances at once; either way int_tiaho
 * moves on until jiaojuan saves the score held in MyModule.chengji, shows it and returns to
 * MainWindow.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Data;
using System.Windows.Threading;
namespace WpfFeelSystem
{
    /// <summary>
    /// WindowExam.xaml 的交互逻辑
    /// </summary>
    public partial class WindowExam : Window
    {
        /// <summary>
        /// timer1 ticks every 0.1 s, so feng counts seconds and miao counts tenths; both are static
        /// and shared by every WindowExam.
        /// </summary>
        public static double feng;//秒表
        public static double miao;
        /// <summary>
        /// Each table stays null when its question count is 0.
        /// </summary>
        DataTable dt_dx;
        DataTable dt_duoxuan;
        DataTable dt_panduan;
        /// <summary>
        /// Total across the three types; an int_tiaho above this value ends the exam.
        /// </summary>
        int shuliang;
        /// <summary>
        /// Global 1-based question number.
        /// </summary>
        int int_tiaho;//第几道题

        MyModule MyMc=new MyModule();
        public DispatcherTimer timer1;
        public DispatcherTimer timer2;
        public DispatcherTimer timer3;
        /// <summary>
        /// Counts timer2's one-second ticks after an answer.
        /// </summary>
        int int_time;
        /// <summary>
        /// Counts timer3's idle seconds; chuxian resets it for every question.
        /// </summary>
        int int_miao;
        
        public WindowExam()
        {
            InitializeComponent();
            MyModule.SetPhoto(grid1, "2", "背景图片");
            if (MyModule.boolreg)
            {
                txt_gg.Visibility = Visibility.Hidden;
            }
            // Time style 3 also makes chuxian skip starting timer1, so questions then have no
            // timeout.
            if (MyModule.timestyle == 3)
            {
                lab_time.Visibility = Visibility.Hidden;
            }

            timer1 = new DispatcherTimer();
            timer1.Tick += new EventHandler(timer1_Tick);
            timer1.Interval = TimeSpan.FromSeconds(0.1);
            timer2 = new DispatcherTimer();
            timer2.Tick += new EventHandler(timer2_Tick);
            timer2.Interval = TimeSpan.FromSeconds(1);
            timer3 = new DispatcherTimer();
            timer3.Tick += new EventHandler(timer3_Tick);
            timer3.Interval = TimeSpan.FromSeconds(1);
            // Loading questions here means the tables exist before Window_Loaded calls chuxian(1).
            ini();
        }
        private static string SqlText(object value)
        {
            return Convert.ToString(value).Replace("'", "''");
        }
        //显示题目
        private void ini()
        {
            // {0} is the row count and {1} the table name, which also fills the 题型 column.
            // Ordering by Rnd(ID-timer()) varies the selection from run to run.
            string sql ="select top {0} * , '' as 所选答案 , '{1}' as 题型 from {1}  ORDER BY Rnd(ID-timer()) ";
            if (!MyModule.boolreg)//不是注册版
            {
                // The unregistered version orders by id, so it always gets the same first rows.
                sql = "select top {0} * , '' as 所选答案 , '{1}' as 题型 from {1}  ORDER BY id ";
            }
            shuliang = 0;
            //单选题
            if (MyModule.shu_danxuan > 0)
            {
                shuliang += MyModule.shu_danxuan;
                dt_dx = MyMc.getDataTable(string.Format(sql, MyModule.shu_danxuan,"单选题"));
            }
            //多选题
            if (MyModule.shu_duoxuan > 0)
            {
                shuliang += MyModule.shu_duoxuan;
                dt_duoxuan = MyMc.getDataTable(string.Format(sql, MyModule.shu_duoxuan, "多选题"));
            }
            //判断题
            if (MyModule.shu_panduan > 0)
            {
                shuliang += MyModule.shu_panduan;
                dt_panduan = MyMc.getDataTable(string.Format(sql, MyModule.shu_panduan, "判断题"));
            }
            if (shuliang <= 0)
            {
                MessageBox.Show("至少选择一道题目！", "提示！");
                return;
            }

            // The first 'f'-format string (full date, short time) is the start time later saved
            // with the result.
            MyModule.time_examstart = System.DateTime.Now.GetDateTimeFormats('f')[0].ToString();
            
            feng = MyModule.shijian - 1;
            // miao starts at 10 so that the first wrap drops feng by one; that is why feng starts
            // at shijian - 1.
            miao = 10;
        }
        //定时器1
        void timer1_Tick(object sender, EventArgs e)
        {
            // Trace with shijian = 5: feng = 4 and miao = 10. The first tick shows 04:09, and
            // after 11 ticks miao wraps to 9 and feng becomes 3. After 51 ticks in all (5.1 s),
            // feng reaches -1 and the question times out.
            miao--;
            if (miao == -1)
            {
                miao = 9;
                feng--;
                if (feng == -1)
                {
                    timer1.Stop();
                    // A timeout scores nothing and moves on immediately, with no timer2 pause.
                    int_tiaho++;//超时后跳转到下一题
                    if (int_tiaho > shuliang)
                    {
                        jiaojuan();
                    }
                    else
                    {
                        chuxian(int_tiaho);
                        System.Media.SoundPlayer player = new System.Media.SoundPlayer("pass.wav");
                        player.Play();
                    }
                }
                else
                {
                    // After a wrap miao is 9, so ":0" gives two digits, for example 03:09.
                    lab_time.Content = feng.ToString().PadLeft(2,'0') + ":0" + miao.ToString();
                }
            }
            else
            {
                lab_time.Content = feng.ToString().PadLeft(2, '0') + ":" + miao.ToString().PadLeft(2, '0');
            }
        }
        private void jiaojuan()
        {
            // Every timer is stopped so that no tick fires after the window closes.
            timer1.Stop();
            timer2.Stop();
            timer3.Stop();
                  
            if (MyModule.bool_login)
            {
                // Text fields are quoted through SqlText; the score {6} goes in as an unquoted
                // number.
                string sql = "insert into 考试信息 (组别,考试编号,姓名,科目,考试开始时间,考试结束时间,得分) values('{0}','{1}','{2}','{3}','{4}','{5}',{6})";

                sql = string.Format(sql, SqlText(MyModule.ManageNumber), SqlText(MyModule.bianhao), SqlText(MyModule.str_name), SqlText(MyModule.kemu), SqlText(MyModule.time_examstart), SqlText(System.DateTime.Now.GetDateTimeFormats('f')[0].ToString()), MyModule.chengji);

                MyMc.getsqlcom(sql);
            }

            WindowScore ws = new WindowScore(MyModule.chengji);
            // The dialog is modal, so resetting chengji and switching windows wait until it
            // closes.
            ws.ShowDialog();

            MyModule.chengji = 0;
            this.Close();
            MainWindow ms = new MainWindow();
            ms.Show();
        }
        /// <summary>
        /// 第x道题的显示
        /// </summary>
        public void chuxian(int xuhao)
        {
            // Each question restarts the countdown and the idle counter.
            feng =MyModule.shijian - 1;
            miao = 10;
            int_miao = 0;
            if (MyModule.timestyle != 3)
            {
                timer1.Start();
            }
           

            //单选题
            if (MyModule.shu_danxuan > 0 && dt_dx != null)
            {
                // Single-choice questions come first, so the question number maps straight to row
                // xuhao - 1.
                if (xuhao <= dt_dx.Rows.Count)//判断是否到该类题型的最后一道题
                {
                    control_dx.Visibility = Visibility.Visible;
                    control_duoxuan.Visibility = Visibility.Hidden;
                    control_pd.Visibility = Visibility.Hidden;
                    control_dx.序号 = xuhao;
                    control_dx.Data = dt_dx.Rows[xuhao - 1];                    
                }
            }

            //多选题
            if (MyModule.shu_duoxuan > 0 && dt_duoxuan != null)
            {
                // With 3 single-choice and 2 multiple-choice questions, numbers 4 and 5 map to
                // multiple-choice rows 0 and 1.
                if (xuhao > MyModule.shu_danxuan && xuhao <= (MyModule.shu_danxuan + MyModule.shu_duoxuan) )//判断是否到该类题型的第一道题
                {
                    control_duoxuan.Visibility = Visibility.Visible;
                    control_dx.Visibility = Visibility.Hidden;
                    control_pd.Visibility = Visibility.Hidden;
                    // The next button is shown only for multiple choice, because those answers are
                    // submitted by button rather than by a click.
                    btn_next.Visibility = Visibility.Visible;                    
                    control_duoxuan.序号 = xuhao;
                    control_duoxuan.Data = dt_duoxuan.Rows[xuhao-1-MyModule.shu_danxuan];
                }
            }

            //判断题
            if (MyModule.shu_panduan > 0)
            {
                // With 3 + 2 + 1 questions, number 6 maps to true/false row 0.
                if (xuhao > (MyModule.shu_danxuan + MyModule.shu_duoxuan) && xuhao <= (MyModule.shu_danxuan + MyModule.shu_duoxuan + MyModule.shu_panduan))//判断是否到该类题型的第一道题
                {
                    control_duoxuan.Visibility = Visibility.Hidden;
                    control_dx.Visibility = Visibility.Hidden;
                    control_pd.Visibility = Visibility.Visible;
                    btn_next.Visibility = Visibility.Hidden;
                    control_pd.序号 = xuhao;
                    control_pd.Data = dt_panduan.Rows[xuhao - 1 - MyModule.shu_danxuan - MyModule.shu_duoxuan];
                }
            }

        }

        private void control_dx_UserControlBtnClicked(object sender, RoutedEventArgs e)
        {
            Control c = (Control)sender ;
            // The clicked option's Tag holds the answer value compared with 答案.
            control_dx.所选答案 = c.Tag.ToString().Trim();
            if (control_dx.所选答案==control_dx.答案)
            {
                control_dx.lab_tip.Content = "恭喜您答对了!";
                System.Media.SoundPlayer player = new System.Media.SoundPlayer("鼓掌声.wav");
                player.Play();
                // Adds the per-type points to the shared score.
                MyModule.chengji += MyModule.feng_danxuan;
            }
            else
            {
                control_dx.lab_tip.Content = "对不起您答错了,正确答案是" + control_dx.答案;
                System.Media.SoundPlayer player = new System.Media.SoundPlayer("错误.wav");
                player.Play();
            }
            // Disabling the options allows only one answer per question.
            control_dx.radio_1.IsEnabled = false;
            control_dx.radio_2.IsEnabled = false;
            control_dx.radio_3.IsEnabled = false;
            control_dx.radio_4.IsEnabled = false;
            timer1.Stop();
            timer2.Start();

        }
        void timer2_Tick(object sender, EventArgs e)
        {
            // Fires once a second; on the third tick it advances to the next question or submits
            // the exam.
            int_time++;
            if (int_time == 3)
            {
                timer2.Stop();
                int_time = 0;
                int_tiaho++;
                if (int_tiaho > shuliang)
                {
                    jiaojuan();
                }
                else
                {
                    chuxian(int_tiaho);
                }
            }
        }

        void timer3_Tick(object sender, EventArgs e)
        {
            int_miao++;
            if (int_miao == 20)//触发
            {
                // Twenty idle ticks return to MainWindow, discarding the score without saving a
                // record.
                timer3.Stop();
                int_miao = 0;
                this.timer1.Stop();
                this.timer2.Stop();
                MyModule.chengji = 0;
                this.Close();
                MainWindow ms = new MainWindow();
                ms.Show();
            }
        }

        private void control_duoxuan_UserControlBtnClicked(object sender, RoutedEventArgs e)
        {
            CheckBox c = (CheckBox)sender;
            string str = c.Tag.ToString().Trim();
            if (c.IsChecked == true)
            {
                // Checking appends the option's letter; unchecking removes its first occurrence.
                this.control_duoxuan.所选答案 = this.control_duoxuan.所选答案 + str;
            }
            if (c.IsChecked == false)
            {
                this.control_duoxuan.所选答案 = this.control_duoxuan.所选答案.Remove(this.control_duoxuan.所选答案.IndexOf(str),1);
            }
            //关键是选择的结果具有从小到大的顺序！！
            char[] arrr = this.control_duoxuan.所选答案.ToCharArray();
            // Sorting makes the order of clicks irrelevant: C then A gives "AC". The result
            // matches only an 答案 stored in sorted order.
            Array.Sort(arrr);
            // Concatenating a char onto null yields a string; if every box is unchecked the loop
            // adds nothing and the answer stays null.
            this.control_duoxuan.所选答案 = null;
            foreach (char chh in arrr)
            {
                this.control_duoxuan.所选答案 = this.control_duoxuan.所选答案 + chh;
            }
        }

        private void btn_next_Click(object sender, RoutedEventArgs e)
        {
            // While timer2 runs the question is already graded, so a second click is ignored.
            if (timer2.IsEnabled)
            {
                return;
            }
            // Exact match: every correct letter and no others is required for the points.
            if (control_duoxuan.所选答案 == control_duoxuan.答案)
            {
                control_duoxuan.lab_tip.Content = "恭喜您答对了!";
                System.Media.SoundPlayer player = new System.Media.SoundPlayer("鼓掌声.wav");
                player.Play();
                MyModule.chengji += MyModule.feng_duoxuan;
            }
            else
            {
                control_duoxuan.lab_tip.Content = "对不起您答错了,正确答案是" + control_duoxuan.答案;
                System.Media.SoundPlayer player = new System.Media.SoundPlayer("错误.wav");
                player.Play();
            }
            this.timer1.Stop();
            timer2.Start();
            control_duoxuan.radio_1.IsEnabled = false;
            control_duoxuan.radio_2.IsEnabled = false;
            control_duoxuan.radio_3.IsEnabled = false;
            control_duoxuan.radio_4.IsEnabled = false;
            control_duoxuan.radio_5.IsEnabled = false;
            control_duoxuan.radio_6.IsEnabled = false;
        }

        private void control_pd_UserControlBtnClicked(object sender, RoutedEventArgs e)
        {
            // Unlike the single-choice handler, the Tag is not trimmed before the comparison.
            this.control_pd.所选答案 = ((RadioButton)sender).Tag.ToString();
            if (this.control_pd.所选答案 == control_pd.答案)
            {
                control_pd.lab_tip.Content = "恭喜您答对了!";
                System.Media.SoundPlayer player = new System.Media.SoundPlayer("鼓掌声.wav");
                player.Play();
                MyModule.chengji += MyModule.feng_panduan;
            }
            else
            {
                control_pd.lab_tip.Content = "对不起您答错了,正确答案是" + control_pd.答案;
                System.Media.SoundPlayer player = new System.Media.SoundPlayer("错误.wav");
                player.Play();
            }
            this.timer1.Stop();
            timer2.Start();
            control_pd.radio_1.IsEnabled = false;
            control_pd.radio_2.IsEnabled = false;
        }

        private void Window_Loaded(object sender, RoutedEventArgs e)
        {
            if (MyModule.bool_login)
            {
                lab_name.Content = MyModule.str_name;
            }
            else
            {
                lab_name.Visibility = Visibility.Hidden;
                label3.Visibility = Visibility.Hidden;
            }
            // The counter starts at 1 because chuxian and the table row mapping are 1-based.
            int_tiaho = 1;
            chuxian(1);
            if (!MyModule.boolreg)
            {
                MessageBox.Show("您现在使用的是试用版,试用版题目分值为20分,不能自行修改,最多只能做5个题目!如需购买正式版,请在后台管理程序中激活并付款!", "提示!");
                System.Diagnostics.Process.Start(SoftReg.url_taobao);
            }
            timer3.Start();//每题20秒无操作回到开始界面 (chuxian resets the count)
        }

        private void button1_Click(object sender, RoutedEventArgs e)
        {
            // Confirming submits at once, so with login the score so far is saved even mid-exam.
            if (MessageBox.Show("确定要退出吗?", "确认", MessageBoxButton.YesNo, MessageBoxImage.Question) == MessageBoxResult.Yes)
            {

                jiaojuan();
            }
        }
    }
}
