namespace MyProject
{
    partial class Login
    {
        private System.ComponentModel.IContainer components = null;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(Login));
            this.button2 = new Paway.Windows.Forms.QQButton();
            this.Canel = new Paway.Windows.Forms.QQButton();
            this.mima = new System.Windows.Forms.TextBox();
            this.yonghuming = new System.Windows.Forms.TextBox();
            this.label2 = new System.Windows.Forms.Label();
            this.label1 = new System.Windows.Forms.Label();
            this.SuspendLayout();
            // 
            // panel1
            // 
            this.panel1.Location = new System.Drawing.Point(482, 2);
            // 
            // panel2
            // 
            this.panel2.Location = new System.Drawing.Point(495, 22);
            // 
            // button2
            // 
            this.button2.BackColor = System.Drawing.Color.Transparent;
            this.button2.DownImage = ((System.Drawing.Image)(resources.GetObject("button2.DownImage")));
            this.button2.Image = null;
            this.button2.IsShowBorder = true;
            this.button2.Location = new System.Drawing.Point(263, 224);
            this.button2.MoveImage = ((System.Drawing.Image)(resources.GetObject("button2.MoveImage")));
            this.button2.Name = "button2";
            this.button2.NormalImage = ((System.Drawing.Image)(resources.GetObject("button2.NormalImage")));
            this.button2.Size = new System.Drawing.Size(87, 32);
            this.button2.TabIndex = 17;
            this.button2.Text = "取  消";
            this.button2.UseVisualStyleBackColor = true;
            this.button2.Click += new System.EventHandler(this.button4_Click);
            // 
            // Canel
            // 
            this.Canel.BackColor = System.Drawing.Color.Transparent;
            this.Canel.DownImage = ((System.Drawing.Image)(resources.GetObject("Canel.DownImage")));
            this.Canel.Image = null;
            this.Canel.IsShowBorder = true;
            this.Canel.Location = new System.Drawing.Point(170, 224);
            this.Canel.MoveImage = ((System.Drawing.Image)(resources.GetObject("Canel.MoveImage")));
            this.Canel.Name = "Canel";
            this.Canel.NormalImage = ((System.Drawing.Image)(resources.GetObject("Canel.NormalImage")));
            this.Canel.Size = new System.Drawing.Size(87, 32);
            this.Canel.TabIndex = 16;
            this.Canel.Text = "登   陆";
            this.Canel.UseVisualStyleBackColor = true;
            this.Canel.Click += new System.EventHandler(this.button3_Click);
            // 
            // mima
            // 
            this.mima.Font = new System.Drawing.Font("宋体", 12F);
            this.mima.Location = new System.Drawing.Point(225, 192);
            this.mima.Name = "mima";
            this.mima.PasswordChar = '*';
            this.mima.Size = new System.Drawing.Size(162, 26);
            this.mima.TabIndex = 15;
            this.mima.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.mima_KeyPress);
            // 
            // yonghuming
            // 
            this.yonghuming.Font = new System.Drawing.Font("宋体", 12F);
            this.yonghuming.Location = new System.Drawing.Point(225, 158);
            this.yonghuming.Name = "yonghuming";
            this.yonghuming.Size = new System.Drawing.Size(162, 26);
            this.yonghuming.TabIndex = 14;
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.BackColor = System.Drawing.Color.Transparent;
            this.label2.Font = new System.Drawing.Font("微软雅黑", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.label2.ForeColor = System.Drawing.SystemColors.ActiveCaptionText;
            this.label2.Location = new System.Drawing.Point(140, 192);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(73, 21);
            this.label2.TabIndex = 13;
            this.label2.Text = "密   码：";
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.BackColor = System.Drawing.Color.Transparent;
            this.label1.Font = new System.Drawing.Font("微软雅黑", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.label1.ForeColor = System.Drawing.SystemColors.ActiveCaptionText;
            this.label1.Location = new System.Drawing.Point(140, 158);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(74, 21);
            this.label1.TabIndex = 12;
            this.label1.Text = "用户名：";
            // 
            // Login
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.SystemColors.Control;
            this.BackgroundImage = global::MyProject.Properties.Resources.组卷系统;
            this.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            this.ClientSize = new System.Drawing.Size(533, 334);
            this.Controls.Add(this.button2);
            this.Controls.Add(this.Canel);
            this.Controls.Add(this.mima);
            this.Controls.Add(this.yonghuming);
            this.Controls.Add(this.label2);
            this.Controls.Add(this.label1);
            this.DoubleBuffered = true;
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.MaximizeBox = false;
            this.Name = "Login";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "考试系统";
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.Login_FormClosing);
            this.Load += new System.EventHandler(this.Login_Load);
            this.Controls.SetChildIndex(this.panel1, 0);
            this.Controls.SetChildIndex(this.panel2, 0);
            this.Controls.SetChildIndex(this.label1, 0);
            this.Controls.SetChildIndex(this.label2, 0);
            this.Controls.SetChildIndex(this.yonghuming, 0);
            this.Controls.SetChildIndex(this.mima, 0);
            this.Controls.SetChildIndex(this.Canel, 0);
            this.Controls.SetChildIndex(this.button2, 0);
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        private Paway.Windows.Forms.QQButton button2;
        private Paway.Windows.Forms.QQButton Canel;
        private System.Windows.Forms.TextBox mima;
        private System.Windows.Forms.TextBox yonghuming;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.Label label1;
    }
}
