using System;
using System.Data;
using System.Windows;
using WpfFeelSystem.demo;


namespace WpfFeelSystem
{
    /// <summary>
    /// Single-choice question (table 单选题): four RadioButtons whose Tags are the answer letters A to D.
    /// </summary>
    public partial class Control_Danxuan : Control_Demo
    {
        public Control_Danxuan()
        {
            InitializeComponent();
        }
        public DataRow Data
        {
            set
            {
                lab_tip.Content = "";
                radio_1.IsChecked = false;
                radio_2.IsChecked = false;
                radio_3.IsChecked = false;
                radio_4.IsChecked = false;
                radio_1.IsEnabled = true;
                radio_2.IsEnabled = true;
                radio_3.IsEnabled = true;
                radio_4.IsEnabled = true;

                选项1 = value["选项1"].ToString().Trim();
                选项2 = value["选项2"].ToString().Trim();
                选项3 = value["选项3"].ToString().Trim();
                选项4 = value["选项4"].ToString().Trim();
                SetData(text_1, 选项1, "A");
                SetData(text_2, 选项2, "B");
                SetData(text_3, 选项3, "C");
                SetData(text_4, 选项4, "D");

                所选答案 = value["所选答案"].ToString();
                if (!String.IsNullOrEmpty(value["题目"].ToString()))
                {
                    lab_timu.Text = this.序号 + "、" + MyMc.Decrypt(value["题目"].ToString());
                }
                题目类型 = value["题型"].ToString();
                答案 = value["答案"].ToString();
                id = Int32.Parse(value["id"].ToString());
                if (value["照片"] != DBNull.Value)
                {
                    MyModule.SetPhoto(image1, value["ID"].ToString(), "单选题");
                }
                else
                {
                    image1.Source = null;
                }
            }
        }
    }
}
