using System;
using System.Data;
using System.Drawing;
using System.Windows.Forms;
using DataClass;
using MyProject;

namespace MyProjectExample
{
    /// <summary>
    /// The host's part for the MyProject library jobs that no program calls: label tiles and one judge tile per
    /// 评委信息 row, laid out from config.ini with the library's toolbar (a click on a tile picks it for editing), and a
    /// button that uploads the subject named on the command line to the practice mini-program.
    /// </summary>
    static class Program
    {
        [STAThread]
        static void Main(string[] args)
        {
            Application.EnableVisualStyles();
            string subject = args.Length > 0 ? args[0] : "";
            MyProjectPublicVar.bool_start = false;
            Form form = new Form { Text = "知识竞赛", ClientSize = new Size(1000, 600), BackColor = Color.SteelBlue,
                StartPosition = FormStartPosition.Manual, Location = new Point(0, 120) };
            MyProjectPublicVar.size = form.ClientSize;

            form.Controls.Add(Tile(new Control_BQ(0, "标题") { str_id = "12", Bool_SetImage = true }, "第一届知识竞赛"));
            form.Controls.Add(Tile(new Control_BQ(1, "环节"), "必答题"));
            form.Controls.Add(Tile(new Control_BQ(2, "环节"), "抢答题"));
            DataTable judges = new MyModule().getDataTable("select * from 评委信息 order by id");
            for (int i = 0; i < judges.Rows.Count; i++)
                form.Controls.Add(new Control_Pw(judges.Rows[i], i + 1));

            Button upload = new Button { Text = "上传“" + subject + "”到小程序", Location = new Point(780, 550), Size = new Size(200, 36), BackColor = Color.White };
            upload.Click += async (s, e) => await MiniProgramPracticeEntry.UploadCurrentSubjectAsync(form, subject);
            form.Controls.Add(upload);
            form.Shown += (s, e) => new ToolTarForm().Show(form);
            Application.Run(form);
        }

        /// <summary>A label tile with its text, laid out from its config.ini section (its number picks left/top).</summary>
        static Control_BQ Tile(Control_BQ tile, string text)
        {
            tile.Str_name = text;
            tile.SetFormat();
            return tile;
        }
    }
}
