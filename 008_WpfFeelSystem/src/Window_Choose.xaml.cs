/*
 * Lists the subjects stored in the 科目 table as a column of buttons and hands the chosen one to the
 * exam window. On load, one grid row of configured height is added per subject, then a star-sized
 * row fills the rest, and each button gets the shared ButtonChoose style plus colour, font and
 * size from MyModule statics. Every button's Tag carries its subject text, so one click handler
 * serves them all: it writes that text to MyModule.kemu, then swaps this window for WindowExam.
 */
using System.Data;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;

namespace WpfFeelSystem
{
    /// <summary>
    /// Window_Choose.xaml 的交互逻辑
    /// </summary>
    public partial class Window_Choose : Window
    {
        public MyModule MyMc = new MyModule();
        public Window_Choose()
        {
            InitializeComponent();
            MyModule.SetPhoto(this.grid1, "2", "背景图片");
        }

        private void btn_tc_Click(object sender, RoutedEventArgs e)
        {
            // Tag is read rather than Content; both hold the same subject string set at load time.
            MyModule.kemu = ((System.Windows.Controls.Button)sender).Tag.ToString();
            // kemu is assigned before WindowExam is constructed, so the subject is already in
            // place when the new window is built.
            WindowExam windowExam = new WindowExam();
            Close();
            windowExam.Show();
        }

        private void Window_Loaded(object sender, RoutedEventArgs e)
        {
            DataTable dataTable = this.MyMc.getDataTable("select * from 科目");
            //动态设置选择界面
            GridLength myheight = new GridLength(Class_Function.ReadIniInt("选择行", "行高", "90"));
            for (int i = 0; i < dataTable.Rows.Count; i++)          //为选题界面布局添加行
            {
                RowDefinition rowDefinition = new RowDefinition();
                rowDefinition.Height = myheight;//设置每一个学科选项高度
                grid1.RowDefinitions.Add(rowDefinition);
            }
            RowDefinition rwdefinition1 = new RowDefinition();    //添加一行，用于底部间距
            // Star height lets this row absorb the space left below the fixed-height subject rows.
            rwdefinition1.Height = new GridLength(1, GridUnitType.Star);
            grid1.RowDefinitions.Add(rwdefinition1);

            Button btn;
            float wdth = Class_Function.ReadIniInt("选择行", "行宽", "220");    //设置按钮宽度
            for (int i = 0; i < dataTable.Rows.Count; i++)
            {
                btn = new Button();
                btn.Content = dataTable.Rows[i]["科目"].ToString();    //将表中数值设置显示到界面选项上
                btn.Tag = btn.Content;                   //保存选项的所有内容到Tag属性，关注选项按钮发生的事件，根据具体kemu的值访问数据库，生成试题，跳转到WindowExam界面
                btn.Width = wdth;                   //按钮样式设置在下面几条语句
                // The grid row index is the data row index plus one.
                btn.SetValue(Grid.RowProperty, i + 1);
                btn.SetValue(StyleProperty, Application.Current.Resources["ButtonChoose"]);
                btn.Foreground = new SolidColorBrush(MyModule.xuanzecolor);
                btn.FontFamily = MyModule.xuanzefont;
                btn.FontSize = MyModule.xuanzesize;
                btn.Click += new RoutedEventHandler(btn_tc_Click);
                this.grid1.Children.Add(btn);
            }
        }
    }
}
