/*
 * Fills a multiple-choice question view from one DataRow. The Data setter first resets the six
 * choice controls to unchecked, enabled and visible. It then loads the six option texts, and
 * SetData1 from the base class labels them A to F or hides the empty ones. Last, it copies the
 * stem, type, answers, id and photo into base-class properties and controls.
 */
using System;
using System.Data;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Controls.Primitives;
using System.Data.SqlClient;
using WpfFeelSystem.demo;


namespace WpfFeelSystem
{
    public partial class Control_Duoxuan : Control_Demo
    {
        public Control_Duoxuan()
        {
            InitializeComponent();
        }
        public DataRow Data
        {
            set
            {
                // All of these resets must run before SetData1, because SetData1 only collapses
                // the controls of empty options. If the six controls were not made visible again
                // here, a control hidden for an earlier question would stay hidden.
                lab_tip.Content = "";
                radio_1.IsChecked = false;
                radio_2.IsChecked = false;
                radio_3.IsChecked = false;
                radio_4.IsChecked = false;
                radio_5.IsChecked = false;
                radio_6.IsChecked = false;
                radio_1.IsEnabled = true;
                radio_2.IsEnabled = true;
                radio_3.IsEnabled = true;
                radio_4.IsEnabled = true;
                radio_5.IsEnabled = true;
                radio_6.IsEnabled = true;
                radio_1.Visibility = Visibility.Visible;
                radio_2.Visibility = Visibility.Visible;
                radio_3.Visibility = Visibility.Visible;
                radio_4.Visibility = Visibility.Visible;
                radio_5.Visibility = Visibility.Visible;
                radio_6.Visibility = Visibility.Visible;

                // Because of Trim, an option that holds only spaces counts as empty and its choice
                // is hidden.
                选项1 = value["选项1"].ToString().Trim();
                选项2 = value["选项2"].ToString().Trim();
                选项3 = value["选项3"].ToString().Trim();
                选项4 = value["选项4"].ToString().Trim();
                选项5 = value["选项5"].ToString().Trim();
                选项6 = value["选项6"].ToString().Trim();
                // E and F, for example, are hidden when 选项5 and 选项6 are empty, so a question with
                // four options shows only A to D.
                SetData1(text_1, 选项1, "A");
                SetData1(text_2, 选项2, "B");
                SetData1(text_3, 选项3, "C");
                SetData1(text_4, 选项4, "D");
                SetData1(text_5, 选项5, "E");
                SetData1(text_6, 选项6, "F");

                所选答案 = value["所选答案"].ToString();
                // When 题目 is empty, lab_timu is left unchanged and keeps the previous question's
                // text.
                if (!String.IsNullOrEmpty(value["题目"].ToString()))
                {
                    lab_timu.Text = this.序号 + "、" + MyMc.Decrypt(value["题目"].ToString());
                }
                题目类型 = value["题型"].ToString();
                答案 = value["答案"].ToString();
                id = Int32.Parse(value["id"].ToString());
                if (value["照片"] != DBNull.Value)
                {
                    MyModule.SetPhoto(image1, value["ID"].ToString(), "多选题");
                }
                else
                {
                    image1.Source = null;
                }
            }
        }
    }
}
