/*
 * Each test gets its own temporary bank file, since xUnit builds a new class instance per test and
 * disposes it afterwards. The insert helper passes every text field as a plain string and also as
 * a RichTextBox, whose RTF is stored. The tests then read rows back through access's static list
 * and current record: ordering, filtering by the 已出/未出 flag, filling a ListViewNF, loading one
 * record, editing ids and deleting rows.
 */
using System;
using System.IO;
using System.Windows.Forms;
using ELREVEL.CTRL;
using ELREVEL.DATABASE;
using Xunit;

namespace ELREVEL.Tests
{
    /// <summary>
    /// access on a temporary bank. Its list and record are static, so these tests run one at a time.
    /// </summary>
    public class BankTests : IDisposable
    {
        /// <summary>
        /// The Guid in the name gives every test instance a separate file in the temp folder.
        /// </summary>
        readonly string file = Path.Combine(Path.GetTempPath(), "elrevel-" + Guid.NewGuid().ToString("N") + ".db");
        readonly access bank;

        public BankTests()
        {
            // An empty file becomes a bank made from tiku.sql, as HoloDeck's "new bank" does.
            File.WriteAllBytes(file, new byte[0]);
            bank = new access(file);
            bank.Open();
        }

        public void Dispose()
        {
            // The bank is closed before the file is deleted, so it no longer holds the file when
            // it is removed.
            bank.Close();
            File.Delete(file);
        }

        static RichTextBox box(string text)
        {
            return new RichTextBox { Text = text };
        }

        /// <summary>
        /// The title goes into the first box and the answer into the fourth, the others stay empty;
        /// outed defaults to "否", and "是" marks a row as already used, as EditAndDelete shows.
        /// </summary>
        void insert(string id, string round, string title, string answer, string outed = "否")
        {
            bank.InsertOneRecord(id, "1", round, title, answer, "必答", box(title), box(""), box(""), box(answer), box(""), box(""),
                "10", "5", "15", "30", outed, "否", "", "");
        }

        [Fact]
        public void InsertListFilterAndMark()
        {
            // The ids go in as 3, 1, 2 so the listing must sort them; the 抢答 row reuses id 1 in
            // another round and stays out of the 必答 listing.
            insert("3", "必答", "3. Third", "C");
            insert("1", "必答", "1. First", "A");
            insert("2", "必答", "2. Second", "B");
            insert("1", "抢答", "Other round", "D");

            access.GetAllRecds_AscendingById("1", "必答");
            Assert.Equal(new[] { 1, 2, 3 }, access.ListRecds.ConvertAll(r => r.Id));
            ListViewNF lv = new ListViewNF();
            // Name and width pairs for six columns; the reads below count rows and columns from
            // one, so (2, 4) is the second question's 题目 cell and (2, 6) its 时间 cell holding "30".
            lv._initHeads("ID 50 已出 50 类型 70 题目 250 加分 50 时间 50");
            access.updateToListViewNF(lv);
            Assert.Equal(3, lv.Items.Count);
            Assert.Equal("2. Second", lv._GetSelected(2, 4));
            Assert.Equal("30", lv._GetSelected(2, 6));

            // Marking id 2 as "是" removes it from the 未出 listing and makes it the only 已出 row.
            bank.UpdateOutedonly("1", "必答", "2", "是");
            access.GetAllRecds_AscendingById("1", "必答", "未出");
            Assert.Equal(new[] { 1, 3 }, access.ListRecds.ConvertAll(r => r.Id));
            access.GetAllRecds("1", "已出", true);
            Assert.Equal("2. Second", Assert.Single(access.ListRecds).Title);

            access.UpdateAllOuted("1", "必答", "否");
            // The four rows include the 抢答 one, so this query is not limited to a round, unlike
            // GetAllRecds_AscendingById.
            access.GetAllRecds("1", "未出", true);
            Assert.Equal(4, access.ListRecds.Count);
            int max, min;
            // Ids present are 1, 1, 2 and 3, so the largest is 3.
            bank.GetMaxMinIDNumber(out max, out min);
            Assert.Equal(3, max);
        }

        [Fact]
        public void GetOneFillsCurrentRecord()
        {
            insert("7", "必答", "7. Capital of France?", "Paris");
            bank.GetOneRecd("1", "必答", "7");
            RecdInDetail c = access.currentRecord;
            Assert.Equal(7, c.Id);
            Assert.Equal("7. Capital of France?", c.Title);
            Assert.Equal("Paris", c.CorrectAnswer);
            // The blob holds exactly the saved RTF; Mono's RTF reader ends the text with a paragraph mark.
            Assert.Equal(bank.GetMS(box("7. Capital of France?")).ToArray(), c.msTitle1.ToArray());
            Assert.Equal("7. Capital of France?", c.tBox1.Text.TrimEnd('\n'));
            Assert.Equal("Paris", c.aBox1.Text.TrimEnd('\n'));
            Assert.Equal("Paris", c.aBox1S2.Text.TrimEnd('\n'));

            // The static overload finds the record by id alone and also restores its round.
            access.GetOneRecd("7");
            Assert.Equal("必答", access.currentRecord.Round);
            Assert.Equal("Paris", access.currentRecord.aBox1.Text.TrimEnd('\n'));
        }

        [Fact]
        public void EditAndDelete()
        {
            insert("1", "必答", "1. Old", "A");
            insert("2", "必答", "2. Used", "B", "是");
            insert("3", "必答", "3. Kept", "C");

            bank.UpdateOneRecord("1", "1", "必答", "1. New", "A2", "抢答", box("1. New"), box(""), box(""), box("A2"), box(""), box(""),
                "20", "0", "10", "60", "", "");
            // Moving the record from id 1 to 9 is what later makes the listing read 3, 9.
            bank.UpdateIDonly("1", "9");
            access.GetOneRecd("9");
            Assert.Equal("1. New", access.currentRecord.Title);
            Assert.Equal("1. New", access.currentRecord.tBox1.Text.TrimEnd('\n'));

            // Only row 2 was inserted with "是", so only it is removed, leaving 3 and 9.
            access.DeleteRecords("1", "必答", "已出题目");
            access.GetAllRecds_AscendingById("1", "必答");
            Assert.Equal(new[] { 3, 9 }, access.ListRecds.ConvertAll(r => r.Id));

            bank.DeleteOneRecord("3");
            access.GetAllRecds_AscendingById("1", "必答");
            Assert.Equal(9, Assert.Single(access.ListRecds).Id);
        }
    }
}
