using System;
using System.IO;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Controls.Primitives;
using System.Windows.Media;
using System.Windows.Media.Animation;
using WpfFeelSystem.Model;

namespace WpfFeelSystem.Controls
{
    /// <summary>
    /// Version B's question control (ExamView): the Title's text, picture and options in the fonts and
    /// colours of StyleModel. A RadioButton (单选题 A-F, 判断题 正确/错误) raises UserControlBtnClicked
    /// with itself as sender and its Tag as the answer; the CheckBoxes of a 多选题 sit in panel_duoxuan
    /// and keep Title.所选答案 as their checked letters in order.
    /// </summary>
    public partial class Control_Exam : UserControl
    {
        private readonly StyleModel style = new StyleModel();
        private Title title;

        public event RoutedEventHandler UserControlBtnClicked;

        public Control_Exam()
        {
            InitializeComponent();
            lab_timu.Foreground = style.timucolor;
            lab_timu.FontFamily = style.timufont;
            lab_timu.FontSize = style.timusize;
        }

        public Title Title
        {
            get { return title; }
            set
            {
                title = value;
                BeginAnimation(OpacityProperty, null);
                lab_tip.Content = "";
                lab_timu.Text = value.序号 + "、" + value.题目;
                panel_danxuan.Children.Clear();
                panel_duoxuan.Children.Clear();
                if (value.题型 == "判断题")
                {
                    AddOption(new RadioButton(), "正确", "正确");
                    AddOption(new RadioButton(), "错误", "错误");
                }
                else
                {
                    string[] options = { value.选项1, value.选项2, value.选项3, value.选项4, value.选项5, value.选项6 };
                    for (int i = 0; i < options.Length; i++)
                    {
                        if (!string.IsNullOrWhiteSpace(options[i]))
                        {
                            AddOption(value.题型 == "多选题" ? (ToggleButton)new CheckBox() : new RadioButton(), options[i], ((char)('A' + i)).ToString());
                        }
                    }
                }
                image1.Source = value.照片 == null ? null : (ImageSource)new ImageSourceConverter().ConvertFrom(new MemoryStream(value.照片));
            }
        }

        private void AddOption(ToggleButton option, string text, string letter)
        {
            option.Content = text;
            option.Tag = letter;
            option.Margin = new Thickness(0, 5, 0, 5);
            option.Foreground = style.xuanxiangcolor;
            option.FontFamily = style.xuanxiangfont;
            option.FontSize = style.xuanxiangsize;
            option.MouseEnter += (sender, e) => option.Foreground = style.movecolor;
            option.MouseLeave += (sender, e) => option.Foreground = style.xuanxiangcolor;
            if (option is CheckBox)
            {
                option.Click += (sender, e) => title.所选答案 = string.Concat(panel_duoxuan.Children.OfType<CheckBox>().Where(c => c.IsChecked == true).Select(c => c.Tag));
                panel_duoxuan.Children.Add(option);
                return;
            }
            option.Click += (sender, e) => UserControlBtnClicked?.Invoke(sender, e);
            panel_danxuan.Children.Add(option);
        }

        /// <summary>
        /// Fades the answered question out; the next Title brings it back.
        /// </summary>
        public void BeginStoryboard()
        {
            BeginAnimation(OpacityProperty, new DoubleAnimation(1, 0, TimeSpan.FromSeconds(1)));
        }
    }
}
