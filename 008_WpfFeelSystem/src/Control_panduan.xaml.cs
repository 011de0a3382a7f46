/*
 * Shows a true/false question from one DataRow. The Data setter resets the two choices to
 * unchecked and enabled, then copies the stem, type, answer, chosen answer and id into base-class
 * properties and loads or clears the photo.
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
    public partial class Control_panduan : Control_Demo
    {
        public Control_panduan()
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
                radio_1.IsEnabled = true;
                radio_2.IsEnabled = true;

                // No option columns are read here, so the two choices keep whatever labels they
                // already have.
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
                    MyModule.SetPhoto(image1, value["ID"].ToString(), "判断题");
                }
                else
                {
                    image1.Source = null;
                }
            }
        }
    }
}
