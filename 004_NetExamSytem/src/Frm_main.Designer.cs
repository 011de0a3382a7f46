namespace NetExamSytem
{
    partial class Frm_Main
    {
        private System.ComponentModel.IContainer components;

        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(Frm_Main));
            Paway.Windows.Forms.ToolItem toolItem1 = new Paway.Windows.Forms.ToolItem();
            Paway.Windows.Forms.ToolItem toolItem2 = new Paway.Windows.Forms.ToolItem();
            Paway.Windows.Forms.ToolItem toolItem3 = new Paway.Windows.Forms.ToolItem();
            Paway.Windows.Forms.ToolItem toolItem4 = new Paway.Windows.Forms.ToolItem();
            Paway.Windows.Forms.ToolItem toolItem5 = new Paway.Windows.Forms.ToolItem();
            Paway.Windows.Forms.ToolItem toolItem6 = new Paway.Windows.Forms.ToolItem();
            Paway.Windows.Forms.ToolItem toolItem7 = new Paway.Windows.Forms.ToolItem();
            this.tabControl1 = new System.Windows.Forms.TabControl();
            this.tab_home = new System.Windows.Forms.TabPage();
            this.bt_zhuce = new Paway.Windows.Forms.QQButton();
            this.tab_exam = new System.Windows.Forms.TabPage();
            this.panel1 = new System.Windows.Forms.Panel();
            this.control_Exam1 = new MyProject.Control_Exam();
            this.tab_test = new System.Windows.Forms.TabPage();
            this.control_Test1 = new MyProject.Control_Test();
            this.tab_jilu = new System.Windows.Forms.TabPage();
            this.control_jilu1 = new MyProject.Control_jilu();
            this.tab_wrong = new System.Windows.Forms.TabPage();
            this.panel4 = new System.Windows.Forms.Panel();
            this.control_WrongQues1 = new MyProject.Control_WrongQues();
            this.tab_pra = new System.Windows.Forms.TabPage();
            this.control_Practice1 = new MyProject.Control_Practice();
            this.toolBar1 = new Paway.Windows.Forms.ToolBar();
            this.contextMenuStrip3 = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.ts_jiaocheng = new System.Windows.Forms.ToolStripMenuItem();
            this.ts_shengji = new System.Windows.Forms.ToolStripMenuItem();
            this.ts_zhuce = new System.Windows.Forms.ToolStripMenuItem();
            this.退出系统ToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.panel2 = new System.Windows.Forms.Panel();
            this.cmb_kemu = new System.Windows.Forms.ComboBox();
            this.label5 = new System.Windows.Forms.Label();
            this.statusStrip2 = new System.Windows.Forms.StatusStrip();
            this.toolStripStatusLabel5 = new System.Windows.Forms.ToolStripStatusLabel();
            this.lb_time = new System.Windows.Forms.ToolStripStatusLabel();
            this.toolStripStatusLabel7 = new System.Windows.Forms.ToolStripStatusLabel();
            this.toolStripStatusLabel8 = new System.Windows.Forms.ToolStripStatusLabel();
            this.toolStripStatusLabel9 = new System.Windows.Forms.ToolStripStatusLabel();
            this.网络参数配置ToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.tabControl1.SuspendLayout();
            this.tab_home.SuspendLayout();
            this.tab_exam.SuspendLayout();
            this.panel1.SuspendLayout();
            this.tab_test.SuspendLayout();
            this.tab_jilu.SuspendLayout();
            this.tab_wrong.SuspendLayout();
            this.panel4.SuspendLayout();
            this.tab_pra.SuspendLayout();
            this.contextMenuStrip3.SuspendLayout();
            this.panel2.SuspendLayout();
            this.statusStrip2.SuspendLayout();
            this.SuspendLayout();
            // 
            // tabControl1
            // 
            this.tabControl1.Appearance = System.Windows.Forms.TabAppearance.FlatButtons;
            this.tabControl1.Controls.Add(this.tab_home);
            this.tabControl1.Controls.Add(this.tab_exam);
            this.tabControl1.Controls.Add(this.tab_test);
            this.tabControl1.Controls.Add(this.tab_jilu);
            this.tabControl1.Controls.Add(this.tab_wrong);
            this.tabControl1.Controls.Add(this.tab_pra);
            this.tabControl1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tabControl1.Font = new System.Drawing.Font("宋体", 9F);
            this.tabControl1.ItemSize = new System.Drawing.Size(10, 10);
            this.tabControl1.Location = new System.Drawing.Point(3, 149);
            this.tabControl1.Margin = new System.Windows.Forms.Padding(0);
            this.tabControl1.Name = "tabControl1";
            this.tabControl1.Padding = new System.Drawing.Point(0, 0);
            this.tabControl1.SelectedIndex = 0;
            this.tabControl1.Size = new System.Drawing.Size(1047, 472);
            this.tabControl1.SizeMode = System.Windows.Forms.TabSizeMode.Fixed;
            this.tabControl1.TabIndex = 42;
            this.tabControl1.SelectedIndexChanged += new System.EventHandler(this.tabControl1_SelectedIndexChanged);
            // 
            // tab_home
            // 
            this.tab_home.BackgroundImage = global::NetExamSytem.Properties.Resources.BackImage;
            this.tab_home.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            this.tab_home.Controls.Add(this.bt_zhuce);
            this.tab_home.ForeColor = System.Drawing.Color.Black;
            this.tab_home.Location = new System.Drawing.Point(4, 14);
            this.tab_home.Name = "tab_home";
            this.tab_home.Size = new System.Drawing.Size(1039, 454);
            this.tab_home.TabIndex = 5;
            this.tab_home.Text = "首页";
            this.tab_home.UseVisualStyleBackColor = true;
            // 
            // bt_zhuce
            // 
            this.bt_zhuce.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.bt_zhuce.BackColor = System.Drawing.Color.Transparent;
            this.bt_zhuce.DownImage = ((System.Drawing.Image)(resources.GetObject("bt_zhuce.DownImage")));
            this.bt_zhuce.Font = new System.Drawing.Font("微软雅黑", 17.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.bt_zhuce.ForeColor = System.Drawing.Color.ForestGreen;
            this.bt_zhuce.Image = null;
            this.bt_zhuce.IsShowBorder = true;
            this.bt_zhuce.Location = new System.Drawing.Point(404, 166);
            this.bt_zhuce.MoveImage = ((System.Drawing.Image)(resources.GetObject("bt_zhuce.MoveImage")));
            this.bt_zhuce.Name = "bt_zhuce";
            this.bt_zhuce.NormalImage = ((System.Drawing.Image)(resources.GetObject("bt_zhuce.NormalImage")));
            this.bt_zhuce.Size = new System.Drawing.Size(230, 85);
            this.bt_zhuce.TabIndex = 0;
            this.bt_zhuce.Text = "激   活";
            this.bt_zhuce.UseVisualStyleBackColor = false;
            this.bt_zhuce.Click += new System.EventHandler(this.bt_zhuce_Click);
            // 
            // tab_exam
            // 
            this.tab_exam.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            this.tab_exam.Controls.Add(this.panel1);
            this.tab_exam.Location = new System.Drawing.Point(4, 14);
            this.tab_exam.Name = "tab_exam";
            this.tab_exam.Padding = new System.Windows.Forms.Padding(3);
            this.tab_exam.Size = new System.Drawing.Size(1039, 454);
            this.tab_exam.TabIndex = 1;
            this.tab_exam.Text = "考试";
            this.tab_exam.UseVisualStyleBackColor = true;
            // 
            // panel1
            // 
            this.panel1.Controls.Add(this.control_Exam1);
            this.panel1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.panel1.Location = new System.Drawing.Point(3, 3);
            this.panel1.Name = "panel1";
            this.panel1.Size = new System.Drawing.Size(1033, 448);
            this.panel1.TabIndex = 73;
            // 
            // control_Exam1
            // 
            this.control_Exam1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.control_Exam1.Location = new System.Drawing.Point(0, 0);
            this.control_Exam1.Name = "control_Exam1";
            this.control_Exam1.Size = new System.Drawing.Size(1033, 448);
            this.control_Exam1.TabIndex = 0;
            // 
            // tab_test
            // 
            this.tab_test.Controls.Add(this.control_Test1);
            this.tab_test.Location = new System.Drawing.Point(4, 14);
            this.tab_test.Name = "tab_test";
            this.tab_test.Size = new System.Drawing.Size(1039, 454);
            this.tab_test.TabIndex = 6;
            this.tab_test.Text = "tabPage1";
            this.tab_test.UseVisualStyleBackColor = true;
            // 
            // control_Test1
            // 
            this.control_Test1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            this.control_Test1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.control_Test1.Location = new System.Drawing.Point(0, 0);
            this.control_Test1.Name = "control_Test1";
            this.control_Test1.Size = new System.Drawing.Size(1039, 454);
            this.control_Test1.TabIndex = 0;
            // 
            // tab_jilu
            // 
            this.tab_jilu.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            this.tab_jilu.Controls.Add(this.control_jilu1);
            this.tab_jilu.Location = new System.Drawing.Point(4, 14);
            this.tab_jilu.Name = "tab_jilu";
            this.tab_jilu.Padding = new System.Windows.Forms.Padding(3);
            this.tab_jilu.Size = new System.Drawing.Size(1039, 454);
            this.tab_jilu.TabIndex = 0;
            this.tab_jilu.Text = "考试记录";
            this.tab_jilu.UseVisualStyleBackColor = true;
            // 
            // control_jilu1
            // 
            this.control_jilu1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.control_jilu1.Location = new System.Drawing.Point(3, 3);
            this.control_jilu1.Name = "control_jilu1";
            this.control_jilu1.Size = new System.Drawing.Size(1033, 448);
            this.control_jilu1.TabIndex = 0;
            // 
            // tab_wrong
            // 
            this.tab_wrong.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            this.tab_wrong.Controls.Add(this.panel4);
            this.tab_wrong.Location = new System.Drawing.Point(4, 14);
            this.tab_wrong.Name = "tab_wrong";
            this.tab_wrong.Size = new System.Drawing.Size(1039, 454);
            this.tab_wrong.TabIndex = 2;
            this.tab_wrong.Text = "我的错题";
            this.tab_wrong.UseVisualStyleBackColor = true;
            // 
            // panel4
            // 
            this.panel4.Controls.Add(this.control_WrongQues1);
            this.panel4.Dock = System.Windows.Forms.DockStyle.Fill;
            this.panel4.Location = new System.Drawing.Point(0, 0);
            this.panel4.Name = "panel4";
            this.panel4.Size = new System.Drawing.Size(1039, 454);
            this.panel4.TabIndex = 1;
            // 
            // control_WrongQues1
            // 
            this.control_WrongQues1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.control_WrongQues1.Location = new System.Drawing.Point(0, 0);
            this.control_WrongQues1.Name = "control_WrongQues1";
            this.control_WrongQues1.Size = new System.Drawing.Size(1039, 454);
            this.control_WrongQues1.TabIndex = 0;
            // 
            // tab_pra
            // 
            this.tab_pra.Controls.Add(this.control_Practice1);
            this.tab_pra.Location = new System.Drawing.Point(4, 14);
            this.tab_pra.Name = "tab_pra";
            this.tab_pra.Size = new System.Drawing.Size(1039, 454);
            this.tab_pra.TabIndex = 4;
            this.tab_pra.Text = "我要练习";
            this.tab_pra.UseVisualStyleBackColor = true;
            // 
            // control_Practice1
            // 
            this.control_Practice1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.control_Practice1.Location = new System.Drawing.Point(0, 0);
            this.control_Practice1.Name = "control_Practice1";
            this.control_Practice1.Size = new System.Drawing.Size(1039, 454);
            this.control_Practice1.TabIndex = 0;
            // 
            // toolBar1
            // 
            this.toolBar1.BackColor = System.Drawing.Color.Transparent;
            this.toolBar1.Dock = System.Windows.Forms.DockStyle.Top;
            this.toolBar1.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            toolItem1.Image = ((System.Drawing.Image)(resources.GetObject("toolItem1.Image")));
            toolItem1.Tag = null;
            toolItem1.Text = "首  页";
            toolItem1.Visible = false;
            toolItem2.Image = ((System.Drawing.Image)(resources.GetObject("toolItem2.Image")));
            toolItem2.Tag = null;
            toolItem2.Text = "模拟考场";
            toolItem2.Visible = false;
            toolItem3.Image = global::NetExamSytem.Properties.Resources.管理;
            toolItem3.Tag = null;
            toolItem3.Text = "参加考试";
            toolItem3.Visible = false;
            toolItem4.Image = ((System.Drawing.Image)(resources.GetObject("toolItem4.Image")));
            toolItem4.Tag = null;
            toolItem4.Text = "考试记录";
            toolItem4.Visible = false;
            toolItem5.Image = ((System.Drawing.Image)(resources.GetObject("toolItem5.Image")));
            toolItem5.Tag = null;
            toolItem5.Text = "错题重做";
            toolItem5.Visible = false;
            toolItem6.Image = ((System.Drawing.Image)(resources.GetObject("toolItem6.Image")));
            toolItem6.Tag = null;
            toolItem6.Text = "我要练习";
            toolItem6.Visible = false;
            toolItem7.Image = global::NetExamSytem.Properties.Resources.LOGO;
            toolItem7.Tag = null;
            toolItem7.Text = "查看教程";
            toolItem7.Visible = false;
            this.toolBar1.Items.Add(toolItem1);
            this.toolBar1.Items.Add(toolItem2);
            this.toolBar1.Items.Add(toolItem3);
            this.toolBar1.Items.Add(toolItem4);
            this.toolBar1.Items.Add(toolItem5);
            this.toolBar1.Items.Add(toolItem6);
            this.toolBar1.Items.Add(toolItem7);
            this.toolBar1.ItemSpace = 9;
            this.toolBar1.Location = new System.Drawing.Point(3, 26);
            this.toolBar1.Name = "toolBar1";
            this.toolBar1.SelectedIndex = 0;
            this.toolBar1.Size = new System.Drawing.Size(1047, 82);
            this.toolBar1.TabIndex = 43;
            this.toolBar1.Text = "toolBar1";
            this.toolBar1.SelectedIndexChanged += new System.EventHandler(this.toolBar1_SelectedIndexChanged);
            this.toolBar1.Click += new System.EventHandler(this.toolBar1_Click);
            // 
            // contextMenuStrip3
            // 
            this.contextMenuStrip3.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.网络参数配置ToolStripMenuItem,
            this.ts_jiaocheng,
            this.ts_shengji,
            this.ts_zhuce,
            this.退出系统ToolStripMenuItem});
            this.contextMenuStrip3.Name = "contextMenuStrip1";
            this.contextMenuStrip3.Size = new System.Drawing.Size(153, 136);
            // 
            // ts_jiaocheng
            // 
            this.ts_jiaocheng.ForeColor = System.Drawing.Color.Black;
            this.ts_jiaocheng.Name = "ts_jiaocheng";
            this.ts_jiaocheng.Size = new System.Drawing.Size(152, 22);
            this.ts_jiaocheng.Text = "使用教程";
            this.ts_jiaocheng.Click += new System.EventHandler(this.ts_jiaocheng_Click);
            // 
            // ts_shengji
            // 
            this.ts_shengji.ForeColor = System.Drawing.Color.Black;
            this.ts_shengji.Name = "ts_shengji";
            this.ts_shengji.Size = new System.Drawing.Size(152, 22);
            this.ts_shengji.Text = "软件升级";
            this.ts_shengji.Click += new System.EventHandler(this.ts_shengji_Click);
            // 
            // ts_zhuce
            // 
            this.ts_zhuce.ForeColor = System.Drawing.Color.Black;
            this.ts_zhuce.Name = "ts_zhuce";
            this.ts_zhuce.Size = new System.Drawing.Size(152, 22);
            this.ts_zhuce.Text = "软件注册";
            this.ts_zhuce.Click += new System.EventHandler(this.ts_zhuce_Click);
            // 
            // 退出系统ToolStripMenuItem
            // 
            this.退出系统ToolStripMenuItem.ForeColor = System.Drawing.Color.Black;
            this.退出系统ToolStripMenuItem.Name = "退出系统ToolStripMenuItem";
            this.退出系统ToolStripMenuItem.Size = new System.Drawing.Size(152, 22);
            this.退出系统ToolStripMenuItem.Text = "退出系统";
            this.退出系统ToolStripMenuItem.Click += new System.EventHandler(this.退出系统ToolStripMenuItem_Click);
            // 
            // panel2
            // 
            this.panel2.Controls.Add(this.cmb_kemu);
            this.panel2.Controls.Add(this.label5);
            this.panel2.Dock = System.Windows.Forms.DockStyle.Top;
            this.panel2.Location = new System.Drawing.Point(3, 108);
            this.panel2.Name = "panel2";
            this.panel2.Size = new System.Drawing.Size(1047, 41);
            this.panel2.TabIndex = 47;
            // 
            // cmb_kemu
            // 
            this.cmb_kemu.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.cmb_kemu.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmb_kemu.Font = new System.Drawing.Font("宋体", 13F);
            this.cmb_kemu.FormattingEnabled = true;
            this.cmb_kemu.Location = new System.Drawing.Point(482, 10);
            this.cmb_kemu.Name = "cmb_kemu";
            this.cmb_kemu.Size = new System.Drawing.Size(208, 25);
            this.cmb_kemu.TabIndex = 71;
            this.cmb_kemu.SelectedIndexChanged += new System.EventHandler(this.cmb_kemu_SelectedIndexChanged);
            // 
            // label5
            // 
            this.label5.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.label5.AutoSize = true;
            this.label5.Font = new System.Drawing.Font("宋体", 13F, System.Drawing.FontStyle.Bold);
            this.label5.ForeColor = System.Drawing.Color.White;
            this.label5.Location = new System.Drawing.Point(356, 13);
            this.label5.Name = "label5";
            this.label5.Size = new System.Drawing.Size(113, 18);
            this.label5.TabIndex = 70;
            this.label5.Tag = "  ";
            this.label5.Text = "请选择科目:";
            // 
            // statusStrip2
            // 
            this.statusStrip2.BackColor = System.Drawing.SystemColors.ControlLight;
            this.statusStrip2.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.toolStripStatusLabel5,
            this.lb_time,
            this.toolStripStatusLabel7,
            this.toolStripStatusLabel8,
            this.toolStripStatusLabel9});
            this.statusStrip2.Location = new System.Drawing.Point(3, 621);
            this.statusStrip2.Name = "statusStrip2";
            this.statusStrip2.Size = new System.Drawing.Size(1047, 22);
            this.statusStrip2.TabIndex = 48;
            this.statusStrip2.Text = "statusStrip2";
            // 
            // toolStripStatusLabel5
            // 
            this.toolStripStatusLabel5.ForeColor = System.Drawing.Color.Black;
            this.toolStripStatusLabel5.Name = "toolStripStatusLabel5";
            this.toolStripStatusLabel5.Size = new System.Drawing.Size(68, 17);
            this.toolStripStatusLabel5.Text = "软件作者：";
            // 
            // lb_time
            // 
            this.lb_time.ForeColor = System.Drawing.Color.Black;
            this.lb_time.Name = "lb_time";
            this.lb_time.Size = new System.Drawing.Size(152, 17);
            this.lb_time.Text = "示例公司";
            // 
            // toolStripStatusLabel7
            // 
            this.toolStripStatusLabel7.ForeColor = System.Drawing.Color.Black;
            this.toolStripStatusLabel7.Name = "toolStripStatusLabel7";
            this.toolStripStatusLabel7.Size = new System.Drawing.Size(625, 17);
            this.toolStripStatusLabel7.Spring = true;
            this.toolStripStatusLabel7.Text = "软件版本：";
            this.toolStripStatusLabel7.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // toolStripStatusLabel8
            // 
            this.toolStripStatusLabel8.ForeColor = System.Drawing.Color.Black;
            this.toolStripStatusLabel8.Name = "toolStripStatusLabel8";
            this.toolStripStatusLabel8.Size = new System.Drawing.Size(131, 17);
            this.toolStripStatusLabel8.Text = "toolStripStatusLabel3";
            // 
            // toolStripStatusLabel9
            // 
            this.toolStripStatusLabel9.ActiveLinkColor = System.Drawing.SystemColors.Highlight;
            this.toolStripStatusLabel9.ForeColor = System.Drawing.Color.Black;
            this.toolStripStatusLabel9.IsLink = true;
            this.toolStripStatusLabel9.LinkColor = System.Drawing.Color.Black;
            this.toolStripStatusLabel9.Name = "toolStripStatusLabel9";
            this.toolStripStatusLabel9.Size = new System.Drawing.Size(56, 17);
            this.toolStripStatusLabel9.Text = "版本检测";
            this.toolStripStatusLabel9.VisitedLinkColor = System.Drawing.Color.Black;
            this.toolStripStatusLabel9.Click += new System.EventHandler(this.toolStripStatusLabel9_Click);
            // 
            // 网络参数配置ToolStripMenuItem
            // 
            this.网络参数配置ToolStripMenuItem.ForeColor = System.Drawing.Color.Black;
            this.网络参数配置ToolStripMenuItem.Name = "网络参数配置ToolStripMenuItem";
            this.网络参数配置ToolStripMenuItem.Size = new System.Drawing.Size(152, 22);
            this.网络参数配置ToolStripMenuItem.Text = "网络参数配置";
            this.网络参数配置ToolStripMenuItem.Click += new System.EventHandler(this.网络参数配置ToolStripMenuItem_Click);
            // 
            // Frm_Main
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.SystemColors.Highlight;
            this.ClientSize = new System.Drawing.Size(1053, 646);
            this.ContextMenuStrip = this.contextMenuStrip3;
            this.Controls.Add(this.tabControl1);
            this.Controls.Add(this.panel2);
            this.Controls.Add(this.toolBar1);
            this.Controls.Add(this.statusStrip2);
            this.ForeColor = System.Drawing.Color.White;
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Name = "Frm_Main";
            this.Padding = new System.Windows.Forms.Padding(3, 26, 3, 3);
            this.ShowIcon = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.SysMenus = this.contextMenuStrip3;
            this.Text = "顶伯网络版考试系统客户端";
            this.Activated += new System.EventHandler(this.Frm_main_Activated);
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.Frm_main_FormClosing);
            this.FormClosed += new System.Windows.Forms.FormClosedEventHandler(this.Frm_main_FormClosed);
            this.Load += new System.EventHandler(this.Frm_main_Load);
            this.tabControl1.ResumeLayout(false);
            this.tab_home.ResumeLayout(false);
            this.tab_exam.ResumeLayout(false);
            this.panel1.ResumeLayout(false);
            this.tab_test.ResumeLayout(false);
            this.tab_jilu.ResumeLayout(false);
            this.tab_wrong.ResumeLayout(false);
            this.panel4.ResumeLayout(false);
            this.tab_pra.ResumeLayout(false);
            this.contextMenuStrip3.ResumeLayout(false);
            this.panel2.ResumeLayout(false);
            this.panel2.PerformLayout();
            this.statusStrip2.ResumeLayout(false);
            this.statusStrip2.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        private System.Windows.Forms.TabControl tabControl1;
        private System.Windows.Forms.TabPage tab_home;
        private Paway.Windows.Forms.QQButton bt_zhuce;
        private System.Windows.Forms.TabPage tab_exam;
        private System.Windows.Forms.Panel panel1;
        private MyProject.Control_Exam control_Exam1;
        private System.Windows.Forms.TabPage tab_jilu;
        private MyProject.Control_jilu control_jilu1;
        private System.Windows.Forms.TabPage tab_wrong;
        private System.Windows.Forms.Panel panel4;
        private MyProject.Control_WrongQues control_WrongQues1;
        private System.Windows.Forms.TabPage tab_pra;
        private MyProject.Control_Practice control_Practice1;
        private Paway.Windows.Forms.ToolBar toolBar1;
        private System.Windows.Forms.ContextMenuStrip contextMenuStrip3;
        private System.Windows.Forms.ToolStripMenuItem ts_jiaocheng;
        private System.Windows.Forms.ToolStripMenuItem ts_shengji;
        private System.Windows.Forms.ToolStripMenuItem ts_zhuce;
        private System.Windows.Forms.TabPage tab_test;
        private MyProject.Control_Test control_Test1;
        private System.Windows.Forms.Panel panel2;
        private System.Windows.Forms.ComboBox cmb_kemu;
        private System.Windows.Forms.Label label5;
        private System.Windows.Forms.StatusStrip statusStrip2;
        private System.Windows.Forms.ToolStripStatusLabel toolStripStatusLabel5;
        private System.Windows.Forms.ToolStripStatusLabel lb_time;
        private System.Windows.Forms.ToolStripStatusLabel toolStripStatusLabel7;
        private System.Windows.Forms.ToolStripStatusLabel toolStripStatusLabel8;
        private System.Windows.Forms.ToolStripStatusLabel toolStripStatusLabel9;
        private System.Windows.Forms.ToolStripMenuItem 退出系统ToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem 网络参数配置ToolStripMenuItem;
    }
}
