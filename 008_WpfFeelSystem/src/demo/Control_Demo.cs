/*
 * Base class for the question views. It holds each question's id, number, type, answer, chosen
 * answer, explanation and six option texts, and it sets the font at construction. It also
 * highlights choices on hover, forwards choice clicks to subscribers of UserControlBtnClicked, and
 * offers helpers that label an option with its letter or hide its control when the option is
 * empty. Derived views fill the properties from a DataRow and call the helper that fits their
 * control type.
 */
using System;
using System.Data.SqlClient;
using System.Windows.Media;
using System.Windows;
using System.Windows.Controls;

namespace WpfFeelSystem.demo
{
    public class Control_Demo : UserControl
    {
        private string daan;
        private string suoxuandaan;
        private string jiexi;
        private string xuanxiang1;
        private string xuanxiang2;
        private string xuanxiang3;
        private string xuanxiang4;
        private string xuanxiang5;
        private string xuanxiang6;
        /// <summary>
        /// Defaults to 1. The derived views prefix the question stem with this number and "、".
        /// </summary>
        private int xuhao = 1;
        public MyModule MyMc = new MyModule();
        public Control_Demo()
        {
            // The font family name comes from Class_Function.ReadIniStr, with "微软雅黑" as its third
            // argument. The font size is always 12.
            this.FontFamily = new FontFamily(Class_Function.ReadIniStr("选项", "字体", "微软雅黑"));
            this.FontSize = 12;
        }
        public int id {get;set;}
        public int 序号
        {
            get { return xuhao; }
            set { xuhao = value; }
        }
        public string 题目类型 { get; set; }
        public string 答案
        {
            get { return daan; }
            set { daan = value; }
        }
        public string 选项1
        {
            get { return xuanxiang1; }
            set { xuanxiang1 = value; }
        }
        public string 选项2
        {
            get { return xuanxiang2; }
            set { xuanxiang2 = value; }
        }
        public string 选项3
        {
            get { return xuanxiang3; }
            set { xuanxiang3 = value; }
        }
        public string 选项4
        {
            get { return xuanxiang4; }
            set { xuanxiang4 = value; }
        }
        public string 选项5
        {
            get { return xuanxiang5; }
            set { xuanxiang5 = value; }
        }
        public string 选项6
        {
            get { return xuanxiang6; }
            set { xuanxiang6 = value; }
        }
        public string 解析
        {
            get { return jiexi; }
            set { jiexi = value; }
        }
        public string 所选答案
        {
            get { return suoxuandaan; }
            set { suoxuandaan = value; }
        }
        public void radio_1_MouseMove(object sender, System.Windows.Input.MouseEventArgs e)
        {
            SolidColorBrush gs = new SolidColorBrush(System.Windows.Media.Color.FromArgb(255, 255, 255, 0));
            // The sender's type is chosen by 题目类型: "多选题" expects a CheckBox and anything else a
            // RadioButton, and a mismatch throws InvalidCastException. The brush is opaque yellow
            // (ARGB 255,255,255,0), and MouseLeave restores opaque white.
            if (this.题目类型 == "多选题")
                ((CheckBox)sender).Foreground = gs;
            else
                ((RadioButton)sender).Foreground = gs;
        }
        public void radio_1_MouseLeave(object sender, System.Windows.Input.MouseEventArgs e)
        {
            SolidColorBrush gs1 = new SolidColorBrush(System.Windows.Media.Color.FromArgb(255, 255, 255, 255));
            if (this.题目类型 == "多选题")
                ((CheckBox)sender).Foreground = gs1;
            else
                ((RadioButton)sender).Foreground = gs1;
        }

        public delegate void BtnClickHandle(object sender, RoutedEventArgs e);

        /// <summary>
        /// Kept private behind UserControlBtnClicked, whose add and remove only forward to it, so
        /// outside code can subscribe but never raise it.
        /// </summary>
        private event BtnClickHandle btnClicked;

        public event BtnClickHandle UserControlBtnClicked
        {
            add
            {
                btnClicked += value;
            }
            remove
            {
                btnClicked -= value;
            }
        }

        public void radio_1_Click(object sender, RoutedEventArgs e)
        {
            if (null != btnClicked)
            {
                // Subscribers receive the clicked control as sender but a fresh RoutedEventArgs,
                // not the original e. With no subscribers, nothing happens.
                btnClicked(sender, new RoutedEventArgs());
            }
        }
        public void SetData(RadioButton ct, string str_name, string str_zimu)
        {
            if (!String.IsNullOrEmpty(str_name))
            {
                ct.Visibility = Visibility.Visible;
                // The letter prefix is added only when it is missing: "A.苹果" stays as it is, "苹果"
                // becomes "A.苹果", and an option such as "Apple" for letter A is also left
                // unprefixed.
                if (str_name.StartsWith(str_zimu))
                {
                    ct.Content = str_name;
                }
                else
                {
                    ct.Content = str_zimu + "." + str_name;
                }
            }
            else
            {
                ct.Visibility = Visibility.Collapsed;
            }
        }
        /// <summary>
        /// Hides or shows the TextBlock's parent, so ct must sit directly inside a RadioButton.
        /// SetData1 does the same for a CheckBox parent.
        /// </summary>
        public void SetData(TextBlock ct, string str_name, string str_zimu)
        {
            if (!String.IsNullOrEmpty(str_name))
            {
                ((RadioButton)(ct.Parent)).Visibility = Visibility.Visible;
                if (str_name.StartsWith(str_zimu))
                {
                    ct.Text = str_name;
                }
                else
                {
                    ct.Text = str_zimu + "." + str_name;
                }
            }
            else
            {
                ((RadioButton)(ct.Parent)).Visibility = Visibility.Collapsed;
            }
        }
        public void SetData1(TextBlock ct, string str_name, string str_zimu)
        {
            if (!String.IsNullOrEmpty(str_name))
            {
                ((CheckBox)(ct.Parent)).Visibility = Visibility.Visible;
                if (str_name.StartsWith(str_zimu))
                {
                    ct.Text = str_name;
                }
                else
                {
                    ct.Text = str_zimu + "." + str_name;
                }
            }
            else
            {
                ((CheckBox)(ct.Parent)).Visibility = Visibility.Collapsed;
            }
        }
    }

}
