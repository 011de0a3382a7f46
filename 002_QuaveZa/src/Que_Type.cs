/*
 * Answer-card and question-display logic for one question type of an exam, driven by a DataTable
 * with one row per question. addcontrol fills a panel with numbered card buttons. Clicking one
 * sets the 1-based tihao and calls chuxian, which restores the saved choice and writes the
 * question, options and answer into controls on the tab page, found by the prefix in type plus a
 * suffix. checkclik and radioclik store the user's choice in the row's "所选答案" column and recolor
 * its card button. ExamScore compares "所选答案" with "答案", and jiarutiku and updatetiku turn the rows
 * into SQL strings passed to MyModule.getsqlcom.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using MyProject;
using System.Drawing;
using System.Data;

namespace QuaveZa
{
    class Que_Type
    {
        
        /// <summary>
        /// Used only to hand the built SQL strings to getsqlcom in jiarutiku and updatetiku.
        /// </summary>
        private MyModule MyMc = new MyModule();
        /// <summary>
        /// 1-based: rows are read at tihao-1, and the matching card button is named "b"+(tihao-1).
        /// </summary>
        public int tihao;//题号
        /// <summary>
        /// Set only for the three names tested in the constructor. SetControlState indexes it up to
        /// num, so num must not exceed its length (6 or 2).
        /// </summary>
        public string[] xuanxiang;//选项数组
        public string name { get; set; }//题型类型
        /// <summary>
        /// Prefix for every tab-page control lookup: type+1..num for options, plus "timu", "daan",
        /// "tishi" and "answer".
        /// </summary>
        public string type { get; set; }//题型控件名
        public int num { get; set; }//选项个数
        public DataTable dt { get; set; }//题型数据
        /// <summary>
        /// Number of rows addcontrol, ExamScore, jiarutiku and updatetiku walk, so dt needs at
        /// least this many rows.
        /// </summary>
        public int geshu { get; set; }//每种题型题个数
        public double fengzhi { get; set; }//每种题型题分值
        public TabPage tabpage { get; set; }//题型tab布局
        public Panel panel { get; set; }//答题卡装按钮的pannel
        public string lx { get; set; }//做题模式
        /// <summary>
        /// For any name other than the three literals tested, xuanxiang stays null.
        /// </summary>
        public Que_Type(string Name)
        {
            name = Name;
            if (Name == "单选题"||Name=="多选题")
            {
                this.xuanxiang = new string[] { "A", "B", "C", "D", "E","F" };
            }
            if (Name == "判断题")
            {
                this.xuanxiang = new string[] { "正确", "错误" };
            }

        }
        /// <summary>
        /// Lays the buttons out on a grid whose columns per row depend on name. For "单选题" it uses 6
        /// per row on a 43-pixel step, so i=7 goes to (1+43*1, 25+22*1) = (44, 47). "多选题" uses 3
        /// per row and "判断题" uses 4 per row.
        /// </summary>
        public void addcontrol()
        {          
            Button button1;
            Point p = new Point(0, 0);
            for (int i = 0; i < geshu; i++)
            {
                button1 = new Button();
                if (name == "单选题")
                {
                    p = new Point(1 + (43)*(i%6), 25 + 22* (i / 6));
                    button1.Width = 42;
                    button1.Height = 21;
                }
                if (name == "多选题")
                {
                    p = new Point(1 + 89 * (i % 3), 25+22*(i / 3));
                    button1.Width = 75;
                    button1.Height = 21;
                }
                if (name == "判断题")
                {
                    p = new Point(1 + 61*(i% 4), 29 + 24 * (i / 4));
                    button1.Width = 60;
                    button1.Height = 23;
                }
                button1.TextAlign = ContentAlignment.MiddleLeft;
                // Name is 0-based and Tag is 1-based. btn_Click turns the Tag into tihao, and
                // checkclik and radioclik find the button again by Name.
                button1.Name = "b" + i;
                button1.Tag = (i + 1).ToString();
                button1.ForeColor = Color.Black;
                // With any other lx value the text stays empty unless the "查看试卷" branch below sets
                // it.
                if (lx == "重做试卷" || lx == "模拟考试" || lx == "顺序练习")
                {
                    button1.Text = (i + 1) + ".".ToString() ;
                }
                // Review mode shows the stored choice. After trimming, a match with "答案" turns the
                // button red and a mismatch turns it blue, the same colors ExamScore uses.
                if (lx == "查看试卷")
                {
                    if (!string .IsNullOrEmpty (dt.Rows[i]["所选答案"].ToString ())) 
                    {
                    button1.Text = (i + 1) + "." + dt.Rows[i]["所选答案"].ToString();
                    if (dt.Rows[i]["所选答案"].ToString ().Trim ().Equals(dt.Rows[i]["答案"].ToString ().Trim()))
                    {
                        button1.BackColor =Color.Red;
                    }
                    else {
                        button1.BackColor =Color.Blue;
                    }
                    }
                    else
                    {
                        button1.Text = (i + 1) + ".".ToString();
                    }
                }
               
                button1.Location = p;
                this.panel.Controls.Add(button1);
                button1.Click += new EventHandler(btn_Click);
                button1.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
                button1.FlatStyle = System.Windows.Forms.FlatStyle.Flat;                
            }
          
        }               
        /// <summary>
        /// Needs tihao, dt, tabpage and num set first. Each Find(...)[0] throws if no control with
        /// that name exists.
        /// </summary>
        public void chuxian()
        {
            SetControlState(tihao );           
            Control cnr;
            for (int i = 1; i <= num; i++)
            {
                // The "rad_" prefix keeps its option texts, and every other prefix gets them from
                // the "选项1".."选项n" columns.
                if (type != "rad_")//如果不是单选题就传入选项按钮
                {
                    cnr = tabpage.Controls.Find(type + i, true)[0];
                    cnr.Text = this.dt.Rows[tihao - 1]["选项" + i].ToString();
                }
               
            }//传入选项值              
            cnr = tabpage.Controls.Find(type+"timu", true)[0];
            cnr.Text = tihao +"." +dt.Rows[tihao - 1]["题目"].ToString();
            cnr = tabpage.Controls.Find (type+ "daan", true)[0];
            // The answer label is always filled in; whether it is seen depends on the "tishi"
            // panel.
            cnr.Text = dt.Rows[tihao - 1]["答案"].ToString();           
        }

        /// <summary>
        /// The local num is the clicked question number and hides the field of the same name.
        /// </summary>
        void btn_Click(object sender, EventArgs e)
        {
            int num;
            Button btn = (Button)sender;
            num = Convert.ToInt32(btn.Tag.ToString());
            this.tihao = num;
            this.chuxian();
        }//传入点击序号
        /// <summary>
        /// True once the current question has a non-empty stored choice.
        /// </summary>
        public bool Answer()
        {
            if (string.IsNullOrEmpty(dt.Rows[tihao - 1]["所选答案"].ToString())) 
            {
                return false;
            }return true;
        }
        /// <summary>
        /// Clears every option first, then checks the ones matching the stored choice. Multi-choice
        /// matches by containment, so "AC" checks A and C, while the other names need an exact
        /// match.
        /// </summary>
        private void SetControlState(int xuhao)
        {            
            // In "顺序练习" moving to another question hides the earlier result panel.
            if (lx == "顺序练习")
            {
                hideresult();
            }
            string daan = dt.Rows[xuhao - 1]["所选答案"].ToString();       
            for (int j = 1; j <= num; j++)
            {                          
                Control cnrr = tabpage.Controls.Find(type + j, true)[0];  
                if (name == "多选题") { ((CheckBox)cnrr).Checked = false; }
                else { ((RadioButton)cnrr).Checked = false; }
                if (!string.IsNullOrEmpty(daan))
                {                   
                    if (name =="单选题" &&(xuanxiang[j - 1] == daan))
                    {
                        ((RadioButton)cnrr).Checked = true;
                    }
                    if (name == "判断题" && (xuanxiang[j - 1] == daan))
                    {
                        ((RadioButton)cnrr).Checked = true;
                    }
                    if (name == "多选题" && daan.IndexOf(xuanxiang[j - 1]) > -1)
                    {
                        ((CheckBox)cnrr).Checked = true;
                    }
                }
            }       
        }//设置控件的选中状态
        /// <summary>
        /// Adds the tag when checked or removes its first occurrence when unchecked, then sorts the
        /// characters so the stored string is in a fixed order. For example "AC" plus B becomes
        /// "ACB" and then "ABC", which lets ExamScore compare it with "答案" as a plain string.
        /// </summary>
        public void checkclik(CheckBox radio)//传入多选题选中状态
        {            
            string a = radio.Tag.ToString().Trim();            
            if (radio.Checked)
            {                
                dt.Rows[tihao - 1 ]["所选答案"] = dt.Rows[tihao - 1]["所选答案"] +a;
            }
            string s = dt.Rows[tihao - 1]["所选答案"].ToString().Trim();                        
            if (!radio.Checked)
            {
                dt.Rows[tihao - 1]["所选答案"] = s.Remove(s.IndexOf(a), 1);
            }
            char[] aa = dt.Rows[tihao - 1]["所选答案"].ToString().ToArray();     
            Array.Sort(aa);
            // The column is emptied before the sorted characters are written back one at a time.
            dt.Rows[tihao - 1]["所选答案"] = null;
            foreach (char c in aa)
            {
                dt.Rows[tihao - 1]["所选答案"] = dt.Rows[tihao - 1]["所选答案"].ToString() + c;
            } 
            // Yellow marks a question answered during this session.
            Button btnn = (Button)panel.Controls.Find("b"+(tihao-1), true)[0]; 
            btnn.Text = tihao + "." + dt.Rows[tihao - 1]["所选答案"].ToString(); 
            btnn.BackColor = Color.Yellow;       
        }
                      
        /// <summary>
        /// Overwrites the stored choice with the button's trimmed tag and returns whether it equals
        /// "答案" exactly, without trimming "答案".
        /// </summary>
        public bool radioclik(RadioButton rb)//改变radio状态时
        {           
            string a = rb.Tag.ToString().Trim();
            Button btnn = (Button)panel.Controls.Find("b" +(tihao -1), true)[0];
            dt.Rows[tihao - 1]["所选答案"] = a;  
            btnn.BackColor = Color.Yellow;
            btnn.Text = tihao + "." + a;
            if (a == dt.Rows[tihao - 1]["答案"].ToString())
            {                
                return true;
            }
            return false;
        }
        /// <summary>
        /// Shows the hint panel and disables every option control so the choice can no longer be
        /// changed.
        /// </summary>
        public void resultset()
        {
            Panel pnl = (Panel)tabpage.Controls.Find(type + "tishi", true)[0];
            pnl .Visible = true;
            for (int i = 1; i <= num; i++)
            {
                Control cnr = tabpage.Controls.Find(type + i, true)[0];
                cnr.Enabled = false;
            }
        }
        public void showresult()
        {
            Panel pnl = (Panel)tabpage.Controls.Find(type + "tishi", true)[0];
            pnl.Visible = true;
        }
        /// <summary>
        /// Also clears the "answer" label so no earlier text stays when the panel appears again.
        /// </summary>
        public void hideresult()
        {
            Panel pnl = (Panel)tabpage.Controls.Find(type + "tishi", true)[0];
            pnl.Visible = false;
            Label lb = (Label)tabpage.Controls.Find(type + "answer", true)[0];
            lb.Text = "";
        }
        /// <summary>
        /// Only rows with both a choice and an answer count, and each trimmed match adds fengzhi.
        /// With geshu 10, fengzhi 2 and 7 matches, the result is 14. Card buttons are recolored
        /// along the way.
        /// </summary>
        public double ExamScore()
        {
            double score=0.0;
            for (int i = 0; i < geshu; i++)
            {
                if (!string.IsNullOrEmpty(dt.Rows[i]["所选答案"].ToString()) && !string.IsNullOrEmpty(dt.Rows[i]["答案"].ToString ()))
                {
                    Button btnn = (Button)panel.Controls.Find("b" + (i), true)[0];
                    if (dt.Rows[i]["所选答案"].ToString().Trim().Equals(dt.Rows[i]["答案"].ToString().Trim()))
                    {
                        score = score + fengzhi;
                        btnn.BackColor = Color.Red;
                    }
                    else 
                    {
                        btnn.BackColor =Color.Blue ;
                    }
                    
                }

            }
            return score;
        }
        /// <summary>
        /// Doubles single quotes so a value stays inside the quoted SQL literal, and turns null
        /// into an empty string.
        /// </summary>
        private static string Sql(string value)
        {
            return value == null ? "" : value.Replace("'", "''");
        }
        /// <summary>
        /// Builds one insert per question under exam number bianhao, with sequence i+1 and the
        /// row's "id" as 题目id. "单选题" stores options 1-4, "多选题" stores 1-6 and "判断题" stores none.
        /// </summary>
        public void jiarutiku(string bianhao)
        {            
            string sql="";
            for (int i = 0; i < geshu; i++)
            {
                if (name == "单选题")
                {
                    sql = "insert into 试卷 (考试编号,题型,序号,题目,答案,选项1,选项2,选项3,选项4,所选答案,题目id) values('{0}','{1}','{2}','{3}','{4}','{5}','{6}','{7}','{8}','{9}','{10}')";
                    sql = string.Format(sql, Sql(bianhao), Sql(name), i + 1, Sql(dt.Rows[i]["题目"].ToString()), Sql(dt.Rows[i]["答案"].ToString()), Sql(dt.Rows[i]["选项1"].ToString()), Sql(dt.Rows[i]["选项2"].ToString()), Sql(dt.Rows[i]["选项3"].ToString()), Sql(dt.Rows[i]["选项4"].ToString()), Sql(dt.Rows[i]["所选答案"].ToString()), Sql(dt.Rows[i]["id"].ToString()));
                }
                if (name == "多选题")
                {
                    sql = "insert into 试卷 (考试编号,题型,序号,题目,答案,选项1,选项2,选项3,选项4,选项5,选项6,所选答案,题目id) values('{0}','{1}','{2}','{3}','{4}','{5}','{6}','{7}','{8}','{9}','{10}','{11}','{12}')";
                    sql = string.Format(sql, Sql(bianhao), Sql(name), i + 1, Sql(dt.Rows[i]["题目"].ToString()), Sql(dt.Rows[i]["答案"].ToString()), Sql(dt.Rows[i]["选项1"].ToString()), Sql(dt.Rows[i]["选项2"].ToString()), Sql(dt.Rows[i]["选项3"].ToString()), Sql(dt.Rows[i]["选项4"].ToString()), Sql(dt.Rows[i]["选项5"].ToString()), Sql(dt.Rows[i]["选项6"].ToString()), Sql(dt.Rows[i]["所选答案"].ToString()), Sql(dt.Rows[i]["id"].ToString()));
                }
                if (name == "判断题")
                {
                    sql = "insert into 试卷 (考试编号,题型,序号,题目,答案,所选答案,题目id) values('{0}','{1}','{2}','{3}','{4}','{5}','{6}')";
                    sql = string.Format(sql, Sql(bianhao), Sql(name), i + 1, Sql(dt.Rows[i]["题目"].ToString()), Sql(dt.Rows[i]["答案"].ToString()), Sql(dt.Rows[i]["所选答案"].ToString()), Sql(dt.Rows[i]["id"].ToString()));
                }
                MyMc.getsqlcom(sql);
            }                     
        }
        /// <summary>
        /// Writes each row's choice back, matching on type name, MyModule.bianhao and the row's
        /// "题目id" column, so dt here must carry that column rather than "id".
        /// </summary>
        public void updatetiku(){            
            string sql = "";
            for (int i = 0; i < geshu; i++)
            {
               sql ="update 试卷 set 所选答案='" + Sql(dt.Rows[i]["所选答案"].ToString()) + "' where 题型='" + Sql(name) + "' and 考试编号='" + Sql(MyModule.bianhao) + "' and 题目id='" + Sql(dt.Rows[i]["题目id"].ToString()) + "'";
                MyMc.getsqlcom(sql);
            }
                           
        }       
    }
}
