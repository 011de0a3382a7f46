/*
 * Shows the final score with a 分 suffix over a background image read from row 3 of 背景图片, or with
 * no background when that row or its image is missing.
 */
using System;
using System.Data;
using System.IO;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;

namespace WpfFeelSystem.Controls
{
    /// <summary>
    /// SourceView.xaml 的交互逻辑
    /// </summary>
    public partial class SourceView : UserControl
    {
        public SourceView()
        {
            InitializeComponent();
        }

        public void WithData(double source)
        {
            txt_score.Text = source.ToString()+"分";

            // A missing row and a DBNull 照片 both clear the background.
            DataTable dt = new MyModule().getDataTable("select 照片 from 背景图片 where id=3");
            if (dt.Rows.Count > 0)
            {
                if (dt.Rows[0]["照片"] == DBNull.Value)
                {
                    this.grid1.Background = null;
                }
                else
                {
                    // The stored bytes are decoded as an image by ImageSourceConverter from a
                    // MemoryStream.
                    MemoryStream ms = new MemoryStream((byte[])dt.Rows[0]["照片"]);
                    ImageBrush bg = new ImageBrush();
                    ImageSourceConverter imageSourceConverter = new ImageSourceConverter();
                    bg.ImageSource = (ImageSource)imageSourceConverter.ConvertFrom(ms);
                    this.grid1.Background = bg;
                }
            }
            else
            {
                this.grid1.Background = null;
            }
        }
    }
}
