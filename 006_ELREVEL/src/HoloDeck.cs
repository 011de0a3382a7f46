using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using ELREVEL.CTRL;
using ELREVEL.DATABASE;
using ELREVEL.Properties;

namespace ELREVEL
{
    /// <summary>
    /// Main form. Opens a question bank (table tiku) through access, lists a term's or a round's
    /// questions, shows one in the boxes of access.currentRecord, marks, adds, edits and deletes
    /// questions, and shows the stage controls, with pictures from the WDBPLUS pack in the settings.
    /// </summary>
    public partial class HoloDeck : Form
    {
        access bank;

        public HoloDeck()
        {
            InitializeComponent();
            lvQuestions._initHeads("ID 50 已出 50 类型 70 题目 250 加分 50 时间 50");
            cboFilter.init("全部 未出 已出");
            // The current record's first prompt and answer boxes are the editor; Clear marks it as none shown.
            access.currentRecord.Clear();
            access.currentRecord.tBox1.Dock = access.currentRecord.aBox1.Dock = DockStyle.Fill;
            pnlTitle.Controls.Add(access.currentRecord.tBox1);
            pnlAnswer.Controls.Add(access.currentRecord.aBox1);
            setStage();
            if (md.FileExisted(Settings.Default.DbFile)) run(() => openBank(Settings.Default.DbFile));
            else lblStatus.Text = "未打开题库：请“打开题库”或“新建题库”";
        }

        void run(Action job)
        {
            try { job(); }
            catch (Exception ex) { lblStatus.Text = ex.Message; }
        }

        static Bitmap placeholder(Color color)
        {
            Bitmap b = new Bitmap(120, 160);
            using (Graphics g = Graphics.FromImage(b)) g.Clear(color);
            return b;
        }

        void setStage()
        {
            WDBPLUS pack = new WDBPLUS(Settings.Default.PackFile);
            List<string> names = pack.getAllContentsString(), types = pack.getAllTypes();
            List<string> pics = new List<string>();
            for (int i = 0; i < names.Count; i++) if (types[i] == "pic") pics.Add(names[i]);
            BliuPingwei[] judges = { judge1, judge2, judge3 };
            for (int i = 0; i < judges.Length; i++)
            {
                judges[i]._BitmapPingwei = i < pics.Count ? pack.findPic(pics[i]) : placeholder(Color.SteelBlue);
                judges[i]._Name = i < pics.Count ? Path.GetFileNameWithoutExtension(pics[i]) : "评委" + (i + 1);
                judges[i]._Score = "0";
            }
            picture._bitmapBackground = pics.Count > 3 ? pack.findPic(pics[3]) : placeholder(Color.LightSlateGray);

            Bitmap mask = new Bitmap(120, 120);
            using (Graphics g = Graphics.FromImage(mask))
            {
                g.FillPolygon(Brushes.Black, new Point[] { new Point(60, 0), new Point(75, 42), new Point(120, 45), new Point(84, 72),
                    new Point(97, 118), new Point(60, 90), new Point(23, 118), new Point(36, 72), new Point(0, 45), new Point(45, 42) });
            }
            shape._BitmapMask = mask;
            shape.ControlMoveResize(shape, pnlStage);
        }

        void openBank(string file)
        {
            if (bank != null) bank.Close();
            bank = new access(file);
            bank.Open();
            Settings.Default.DbFile = file;
            Settings.Default.Save();
            Text = "HoloDeck - " + file;
            listQuestions();
        }

        void listQuestions()
        {
            if (txtRound.Text.Trim() == "") access.GetAllRecds(txtTerm.Text.Trim(), cboFilter.Text, true);
            else access.GetAllRecds_AscendingById(txtTerm.Text.Trim(), txtRound.Text.Trim(), cboFilter.Text);
            lvQuestions._Clear();
            access.updateToListViewNF(lvQuestions);
            lblStatus.Text = "共 " + access.ListRecds.Count + " 题";
        }

        /// <summary>
        /// Runs job on the question shown, if there is one.
        /// </summary>
        void withCurrent(Action<RecdInDetail> job)
        {
            if (access.currentRecord.Id < 0) lblStatus.Text = "请先显示一道题";
            else run(() => job(access.currentRecord));
        }

        private void btnOpen_ButtonClick(object sender, EventArgs e)
        {
            using (OpenFileDialog dlg = new OpenFileDialog { Filter = "题库|*.db;*.mdb|所有文件|*.*", InitialDirectory = Environment.CurrentDirectory })
                if (dlg.ShowDialog(this) == DialogResult.OK) run(() => openBank(dlg.FileName));
        }

        private void btnNew_ButtonClick(object sender, EventArgs e)
        {
            using (SaveFileDialog dlg = new SaveFileDialog { Filter = "题库|*.db", FileName = "tiku.db", InitialDirectory = Environment.CurrentDirectory })
                if (dlg.ShowDialog(this) == DialogResult.OK) run(() =>
                {
                    // Opened on an empty file, the connection makes the bank in it from tiku.sql.
                    File.WriteAllBytes(dlg.FileName, new byte[0]);
                    openBank(dlg.FileName);
                });
        }

        private void btnList_ButtonClick(object sender, EventArgs e)
        {
            run(listQuestions);
        }

        private void btnShow_ButtonClick(object sender, EventArgs e)
        {
            if (lvQuestions.SelectedIndices.Count == 0) return;
            run(() =>
            {
                Recd r = access.ListRecds[lvQuestions.SelectedIndices[0]];
                bank.GetOneRecd(r.Term, r.Round, r.Id.ToString());
                RecdInDetail c = access.currentRecord;
                txtId.Text = c.Id.ToString();
                txtType.Text = c.Type;
                txtPlus.Text = c.ScorePlus;
                txtTime.Text = c.TimeAnswer;
                stageText.setContents(c.Title);
                lblStatus.Text = c.ToString();
            });
        }

        private void btnMark_ButtonClick(object sender, EventArgs e)
        {
            withCurrent(c => { bank.UpdateOutedonly(c.Term, c.Round, c.Id.ToString(), "是"); listQuestions(); });
        }

        private void btnReset_ButtonClick(object sender, EventArgs e)
        {
            run(() => { access.UpdateAllOuted(txtTerm.Text.Trim(), txtRound.Text.Trim(), "否"); listQuestions(); });
        }

        private void btnAdd_ButtonClick(object sender, EventArgs e)
        {
            run(() =>
            {
                int max, min;
                bank.GetMaxMinIDNumber(out max, out min);
                RecdInDetail c = access.currentRecord;
                bank.InsertOneRecord((max + 1).ToString(), txtTerm.Text.Trim(), txtRound.Text.Trim(), c.tBox1.Text, c.aBox1.Text, txtType.Text,
                    c.tBox1, c.tBox2, c.tBox3, c.aBox1, c.aBox2, c.aBox3, txtPlus.Text, "", "", txtTime.Text, "否", "", "", "");
                listQuestions();
            });
        }

        private void btnEdit_ButtonClick(object sender, EventArgs e)
        {
            withCurrent(c =>
            {
                string id = txtId.Text.Trim();
                if (id != c.Id.ToString()) bank.UpdateIDonly(c.Id.ToString(), id);
                bank.UpdateOneRecord(id, c.Term, c.Round, c.tBox1.Text, c.aBox1.Text, txtType.Text,
                    c.tBox1, c.tBox2, c.tBox3, c.aBox1, c.aBox2, c.aBox3, txtPlus.Text, c.ScoreMinus, c.TimeRace, txtTime.Text, c.Other1, c.Other2);
                c.Id = md.atoi(id);
                listQuestions();
            });
        }

        private void btnDelete_ButtonClick(object sender, EventArgs e)
        {
            withCurrent(c => { bank.DeleteOneRecord(c.Id.ToString()); c.Clear(); stageText.setContents(""); listQuestions(); });
        }

        private void btnDeleteOuted_ButtonClick(object sender, EventArgs e)
        {
            run(() => { access.DeleteRecords(txtTerm.Text.Trim(), txtRound.Text.Trim(), "已出题目"); listQuestions(); });
        }

        private void HoloDeck_FormClosed(object sender, FormClosedEventArgs e)
        {
            if (bank != null) bank.Close();
        }
    }
}
