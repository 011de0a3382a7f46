using System;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.Windows.Forms;
using DataClass;
using MyWinformControl;

namespace Example
{
    /// <summary>
    /// The host's part for the MyWinformControl tiles: a title tile, two team tiles and a timer, laid out from
    /// config.ini. "edit" on the command line opens the layout toolbar; otherwise a click on a team's name
    /// adds a point and a click on its score takes one.
    /// </summary>
    static class Program
    {
        [STAThread]
        static void Main(string[] args)
        {
            Application.EnableVisualStyles();
            MyControlPublicVar.bool_start = !(args.Length > 0 && args[0] == "edit");
            Form form = new Form { Text = "抢答赛", ClientSize = new Size(1000, 600), BackColor = Color.SteelBlue,
                StartPosition = FormStartPosition.Manual, Location = new Point(0, 120) };
            MyControlPublicVar.size = form.ClientSize;
            MyControlPublicVar.toolbar = new ToolTarForm();

            DataTable titles = Table("名称,别名", "标题,第一届知识竞赛");
            Control_Biaoqian title = new Control_Biaoqian(titles.Rows[0], 1, "抢答", "标题", ControlType.题目, "1");
            DataTable teams = Table("名称,id,得分", "红队,1,12.5", "蓝队,2,10");
            List<Control_Score> scores = new List<Control_Score>();
            foreach (DataRow row in teams.Rows)
            {
                Control_Score score = new Control_Score(row, scores.Count + 1);
                score.UserControlBtnClicked += (tile, sign) => tile.Str_Score += sign == "+" ? 1 : -1;
                scores.Add(score);
            }
            Control_Time time = new Control_Time(Table("名称,id", "计时,1").Rows[0], 1);
            form.Controls.Add(title);
            form.Controls.AddRange(scores.ToArray());
            form.Controls.Add(time);

            form.Shown += (s, e) =>
            {
                title.Myformat = Format("抢答标题", 1, new Rectangle(450, 20, 500, 100), title.lab, title.ImageId);
                foreach (Control_Score score in scores)
                    score.FormatFont(Format("代表队", score.xuhao, new Rectangle(250 * score.xuhao, 300, 200, 160), score.Lb_Name, null),
                        Format("代表队名称", 0, score.panel2.Bounds, score.Lb_Name, "12"), Format("代表队分数", 0, new Rectangle(0, 0, 200, 80), score.tb_score, "19"),
                        Format("代表队答案", 0, score.pl_answer.Bounds, score.lab_answer, "99"));
                time.timer1.Start();
                if (!MyControlPublicVar.bool_start)
                {
                    MyControlPublicVar.toolbar.list = new List<Control_Biaoqian> { title };
                    MyControlPublicVar.toolbar.listscore = scores;
                    time.Bool_Edit = true;
                    MyControlPublicVar.toolbar.Show(form);
                }
            };
            Application.Run(form);
        }

        static DataTable Table(string columns, params string[] rows)
        {
            DataTable table = new DataTable();
            foreach (string column in columns.Split(','))
                table.Columns.Add(column);
            foreach (string row in rows)
                table.Rows.Add(row.Split(','));
            return table;
        }

        /// <summary>
        /// A tile's format as the library saves it: section, left/top (with the tile's number), width, height,
        /// 背景颜色, 字体, 颜色, 对齐方式, and the picture of 背景图片 with the given id; bounds give the first layout.
        /// </summary>
        static LocSizeImg Format(string section, int xuhao, Rectangle bounds, Label label, string imageId)
        {
            string n = xuhao != 0 ? xuhao.ToString() : "";
            LocSizeImg format = new LocSizeImg { Directory = section };
            format.size = new Size(Class_Function.ReadIniInt(section, "width", section, bounds.Width), Class_Function.ReadIniInt(section, "height", section, bounds.Height));
            format.loc = new Point(Class_Function.ReadIniInt(section, "left" + n, section, bounds.X), Class_Function.ReadIniInt(section, "top" + n, section, bounds.Y));
            format.backcolor = Class_Function.ReadIniColor(section, "背景颜色", section, label.Parent.BackColor);
            format.font = Class_Function.ReadIniFont(section, "字体", section, label.Font);
            format.fontcolor = Class_Function.ReadIniColor(section, "颜色", section, label.ForeColor);
            format.align = Class_Function.ReadIniTextAlign(section, "对齐方式", section, label.TextAlign);
            if (imageId != null && DealdbImg.SetPhoto(label.Parent, imageId, "背景图片"))
                format.img = label.Parent.BackgroundImage;
            return format;
        }
    }
}
