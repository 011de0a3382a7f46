/*
 * Start screen that shows background picture 1 and, on a left click anywhere, replaces itself with
 * the login window or the exam window, chosen by MyModule.bool_login as set from config.ini at
 * startup.
 */
using System;
using System.Windows;
using System.Windows.Input;

namespace WpfFeelSystem
{
    public partial class MainWindow : System.Windows.Window
    {
        public MainWindow()
        {
            InitializeComponent();
            MyModule.SetPhoto(this.grid1, "1", "背景图片");
        }


        private void Window_MouseDown(object sender, MouseButtonEventArgs e)
        {
            try
            {
                if (e.LeftButton == MouseButtonState.Pressed)
                {
                    // The next window is built before this one closes, so an exception from its
                    // constructor leaves the start screen open and shows the full exception text.
                    if (MyModule.bool_login)
                    {
                        Window_Login frm = new Window_Login();
                        this.Close();
                        frm.Show();
                    }
                    else
                    {
                        WindowExam frm = new WindowExam();
                        this.Close();
                        frm.Show();
                    }
                }
            }
            catch (Exception ex)
            {

                System.Windows.MessageBox.Show(ex.ToString());
            }
        }

        private void btn_tc_Click(object sender, RoutedEventArgs e)
        {
            // Ends the whole application, including the background window that App opened.
            System.Windows.Application.Current.Shutdown();
        }
    }
}
