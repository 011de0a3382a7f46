/*
 * Background window that shows picture 3 from 背景图片 and plays 高山流水.mp3 from the program folder; App
 * shows it beneath the start screen.
 */
using System;
using System.Windows;

namespace WpfFeelSystem
{
    public partial class Window_Back : System.Windows.Window
    {
        public Window_Back()
        {
            InitializeComponent();
            MyModule.SetPhoto(grid1, "3", "背景图片");
            mediaElement1.Source = new Uri(System.AppDomain.CurrentDomain.BaseDirectory  + "/高山流水.mp3");
            mediaElement1.Play();
        }
    }
}
