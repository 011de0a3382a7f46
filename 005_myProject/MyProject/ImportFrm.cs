using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;
using System.Windows.Forms;
using DataClass.Utils;
using NPOI.SS.UserModel;
using XWPFDocument = NPOI.XWPF.UserModel.XWPFDocument;

namespace MyProject
{
    /// <summary>
    /// 导入题库：reads questions from a file the user picks and adds them to 题库 for the subject KeMu (and the
    /// group CommonClass.ManageNumber, as TitleManage's add does). The three forms differ only in the file they read.
    /// </summary>
    public abstract class ImportFrm : Form
    {
        public static readonly string[] Types = { "单选题", "多选题", "判断题", "填空题" };
        private readonly TextBox txt_file = new TextBox { Location = new Point(12, 180), Width = 330, ReadOnly = true };

        /// <summary>科目 the questions are added to</summary>
        public string KeMu { get; set; }

        protected ImportFrm(string title, string filter, string hint)
        {
            KeMu = CommonClass.kemu;
            Text = title;
            ClientSize = new Size(440, 255);
            FormBorderStyle = FormBorderStyle.FixedDialog;
            MaximizeBox = MinimizeBox = false;
            StartPosition = FormStartPosition.CenterParent;
            Button bt_file = new Button { Text = "浏览...", Location = new Point(350, 178), Size = new Size(78, 28) };
            Button bt_import = new Button { Text = "导  入", Location = new Point(170, 215), Size = new Size(100, 30) };
            bt_file.Click += (s, e) =>
            {
                using (OpenFileDialog dialog = new OpenFileDialog { Filter = filter })
                {
                    if (dialog.ShowDialog() == DialogResult.OK)
                        txt_file.Text = dialog.FileName;
                }
            };
            bt_import.Click += bt_import_Click;
            Controls.AddRange(new Control[] { new Label { Text = hint, Location = new Point(12, 10), Size = new Size(416, 162) }, txt_file, bt_file, bt_import });
        }

        private void bt_import_Click(object sender, EventArgs e)
        {
            if (txt_file.Text == "")
            {
                MessageBox.Show("请选择要导入的文件！", "提示！");
                return;
            }
            try
            {
                MessageBox.Show("成功导入" + Import(txt_file.Text) + "道题！", "提示！");
                DialogResult = DialogResult.OK;
            }
            catch (Exception ex)
            {
                DialogUtil.Tip(ex);
                LogHelper.AppendLog(ex);
            }
        }

        /// <summary>
        /// The questions of the file, each a map of 题库 column (题型, 题目, 答案, 解析, 选项1-6) to text.
        /// </summary>
        protected abstract List<Dictionary<string, string>> Read(string file);

        /// <summary>
        /// Adds the file's questions to 题库 in one transaction; returns how many.
        /// </summary>
        public int Import(string file)
        {
            MyModule MyMc = new MyModule();
            Dictionary<string, long> xuhao = new Dictionary<string, long>();
            List<SqlStrParameter> list = new List<SqlStrParameter>();
            foreach (Dictionary<string, string> q in Read(file))
            {
                string tx = Value(q, "题型");
                if (!Types.Contains(tx))
                    tx = Infer(q);
                if (!xuhao.ContainsKey(tx))
                    xuhao[tx] = MyMc.GetID(tx, "序号");
                list.Add(new SqlStrParameter("insert into 题库 (序号,组别,科目,题型,题目,答案,解析,选项1,选项2,选项3,选项4,选项5,选项6) values (?,?,?,?,?,?,?,?,?,?,?,?,?)",
                    xuhao[tx]++, CommonClass.ManageNumber, KeMu, tx, Value(q, "题目"), Value(q, "答案"), Value(q, "解析"),
                    Value(q, "选项1"), Value(q, "选项2"), Value(q, "选项3"), Value(q, "选项4"), Value(q, "选项5"), Value(q, "选项6")));
            }
            if (list.Count > 0)
                MyMc.getsqlcom(list);
            return list.Count;
        }

        private static string Value(Dictionary<string, string> q, string key)
        {
            string value;
            return q.TryGetValue(key, out value) && value != null ? value.Trim() : "";
        }

        /// <summary>
        /// 题型 of a question that names none: 正确/错误 answers are 判断题, several letters 多选题, options 单选题, else 填空题.
        /// </summary>
        private static string Infer(Dictionary<string, string> q)
        {
            string answer = Value(q, "答案");
            if (answer == "正确" || answer == "错误")
                return "判断题";
            if (Value(q, "选项1") == "")
                return "填空题";
            return Regex.IsMatch(answer, "^[A-Fa-f]{2,}$") ? "多选题" : "单选题";
        }

        /// <summary>
        /// Questions written as text (TXT and Word):
        /// a heading line such as "一、单选题" sets the type of the questions after it;
        /// "1、" (or "1." "1)") starts a question; "A、" to "F、" are its options; "答案：" and "解析：" its answer and
        /// explanation; any other line goes on the text before it.
        /// </summary>
        public static List<Dictionary<string, string>> ParseText(IEnumerable<string> lines)
        {
            List<Dictionary<string, string>> list = new List<Dictionary<string, string>>();
            Dictionary<string, string> q = null;
            string type = "", field = null;
            Match m;
            foreach (string raw in lines)
            {
                string line = raw.Trim();
                if (line == "")
                    continue;
                if ((m = Regex.Match(line, @"^[一二三四五六七八九十]*[、.．\s]*[【\[(（]?(单选题|多选题|判断题|填空题)")).Success)
                {
                    type = m.Groups[1].Value;
                    continue;
                }
                if ((m = Regex.Match(line, @"^\d+\s*[、.．)）]\s*(.*)$")).Success)
                {
                    q = new Dictionary<string, string> { { "题型", type }, { "题目", m.Groups[1].Value } };
                    list.Add(q);
                    field = "题目";
                    continue;
                }
                if (q == null)
                    continue;
                if ((m = Regex.Match(line, @"^([A-Fa-f])\s*[、.．:：)）]\s*(.*)$")).Success)
                    field = "选项" + (char.ToUpper(m.Groups[1].Value[0]) - 'A' + 1);
                else if ((m = Regex.Match(line, @"^(?:正确)?答案\s*[:：]\s*(.*)$")).Success)
                    field = "答案";
                else if ((m = Regex.Match(line, @"^解析\s*[:：]\s*(.*)$")).Success)
                    field = "解析";
                else
                {
                    q[field] += "\r\n" + line;
                    continue;
                }
                q[field] = m.Groups[m.Groups.Count - 1].Value;
            }
            return list;
        }
    }

    /// <summary>
    /// 导入Excel题库：the first sheet, its first row naming the columns (题型, 题目, 答案, 解析, 选项1-6), as the export writes them.
    /// </summary>
    public class ImportExcelFrm : ImportFrm
    {
        public ImportExcelFrm() : base("导入Excel题库", "Excel文件(*.xls;*.xlsx)|*.xls;*.xlsx",
            "Excel的第一个工作表，第一行为列名：题型、题目、答案、解析、选项1至选项6（与导出的Excel相同）。\r\n题型为单选题、多选题、判断题或填空题；判断题的答案为正确或错误。") { }

        protected override List<Dictionary<string, string>> Read(string file)
        {
            List<Dictionary<string, string>> list = new List<Dictionary<string, string>>();
            using (FileStream fs = File.OpenRead(file))
            {
                ISheet sheet = WorkbookFactory.Create(fs).GetSheetAt(0);
                DataFormatter format = new DataFormatter();
                IRow head = sheet.GetRow(sheet.FirstRowNum);
                for (int r = sheet.FirstRowNum + 1; r <= sheet.LastRowNum; r++)
                {
                    IRow row = sheet.GetRow(r);
                    if (row == null)
                        continue;
                    Dictionary<string, string> q = new Dictionary<string, string>();
                    foreach (ICell cell in head.Cells)
                        q[format.FormatCellValue(cell).Trim()] = format.FormatCellValue(row.GetCell(cell.ColumnIndex));
                    if (q.ContainsKey("题目") && q["题目"].Trim() != "")
                        list.Add(q);
                }
            }
            return list;
        }
    }

    /// <summary>
    /// 导入Word题库 (.docx): the paragraphs, read as ImportFrm.ParseText describes.
    /// </summary>
    public class ImportWordFrm : ImportFrm
    {
        public ImportWordFrm() : base("导入Word题库", "Word文件(*.docx)|*.docx", TextHint) { }

        internal const string TextHint = "每行一项：“一、单选题”等标题行定下其后题目的题型；“1、”开始一道题；“A、”至“F、”为选项；“答案：”为答案（判断题为正确或错误）；“解析：”为解析。\r\n例：\r\n一、单选题\r\n1、1+1=？\r\nA、1\r\nB、2\r\n答案：B";

        protected override List<Dictionary<string, string>> Read(string file)
        {
            using (FileStream fs = File.OpenRead(file))
            {
                return ParseText(new XWPFDocument(fs).Paragraphs.SelectMany(p => p.Text.Split('\n')));
            }
        }
    }

    /// <summary>
    /// 导入TXT题库: UTF-8 or GBK text, read as ImportFrm.ParseText describes.
    /// </summary>
    public class ImportTextFrm : ImportFrm
    {
        public ImportTextFrm() : base("导入TXT题库", "文本文件(*.txt)|*.txt", ImportWordFrm.TextHint) { }

        protected override List<Dictionary<string, string>> Read(string file)
        {
            byte[] bytes = File.ReadAllBytes(file);
            string text;
            try
            {
                text = new UTF8Encoding(false, true).GetString(bytes).TrimStart('\uFEFF');
            }
            catch (DecoderFallbackException)
            {
                text = Encoding.GetEncoding(936).GetString(bytes);
            }
            return ParseText(text.Split('\n'));
        }
    }
}
