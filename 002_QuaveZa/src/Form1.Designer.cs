namespace QuaveZa
{
    partial class Form1
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.qqButton1 = new Paway.Windows.Forms.QQButton();
            this.qqButton2 = new Paway.Windows.Forms.QQButton();
            this.SuspendLayout();
            this.qqButton1.Location = new System.Drawing.Point(12, 35);
            this.qqButton1.Name = "qqButton1";
            this.qqButton1.Size = new System.Drawing.Size(90, 30);
            this.qqButton1.Text = "遮罩";
            this.qqButton1.Click += new System.EventHandler(this.qqButton1_Click);
            this.qqButton2.Location = new System.Drawing.Point(110, 35);
            this.qqButton2.Name = "qqButton2";
            this.qqButton2.Size = new System.Drawing.Size(90, 30);
            this.qqButton2.Text = "单选题";
            this.qqButton2.Click += new System.EventHandler(this.qqButton2_Click);
            // 
            // Form1
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(809, 539);
            this.Controls.Add(this.qqButton1);
            this.Controls.Add(this.qqButton2);
            this.Name = "Form1";
            this.Padding = new System.Windows.Forms.Padding(3, 26, 3, 3);
            this.Text = "Form1";
            this.ResumeLayout(false);

        }

        #endregion

        private Paway.Windows.Forms.QQButton qqButton1;
        private Paway.Windows.Forms.QQButton qqButton2;
    }
}
