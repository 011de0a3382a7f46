/*
 * Score window: the constructor taking a score shows it followed by 分 over background picture 3,
 * while the parameterless one shows neither.
 */
using System.Windows;

namespace WpfFeelSystem
{
    public partial class WindowScore : System.Windows.Window
    {
        public WindowScore()
        {
            InitializeComponent();
        }

        public WindowScore(double dou_score)
        {
            InitializeComponent();
            // ToString follows the current culture, e.g. 85.5 shows as 85.5分.
            this.txt_score.Text = dou_score.ToString() + "分";
            MyModule.SetPhoto(this.grid1, "3", "背景图片");
        }

        private void button1_Click(object sender, RoutedEventArgs e)
        {
            this.Close();
        }

    }
}
