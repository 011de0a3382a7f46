using System;
using System.Windows.Forms;

namespace ELREVEL
{
    public partial class PictureBoxW : UserControl
    {
        /// <summary>
        /// 必需的设计器变量。
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// 清理所有正在使用的资源。
        /// </summary>
        /// <param name="disposing">如果应释放托管资源，为 true；否则为 false。</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }
        #region 组件设计器生成的代码

        private void InitializeComponent()
        {
            this.SuspendLayout();
            // 
            // PictureBoxW
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(9F, 18F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.White;
            this.DoubleBuffered = true;
            this.Margin = new System.Windows.Forms.Padding(0);
            this.Name = "PictureBoxW";
            this.Size = new System.Drawing.Size(321, 354);
            this.Paint += new System.Windows.Forms.PaintEventHandler(this.PictureBoxW_Paint);
            this.MouseEnter += new System.EventHandler(this.PictureBoxW_MouseEnter);
            this.MouseLeave += new System.EventHandler(this.PictureBoxW_MouseLeave);
            this.Resize += new System.EventHandler(this.PictureBoxW_Resize);
            this.ResumeLayout(false);

        }

        #endregion
    }
}
