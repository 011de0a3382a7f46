/*
 * Tests the DataClass helpers: the string cipher, the ini file reader and writer in code page 936,
 * and MyModule's parameterised statements and batches on a throwaway database file. Each test gets
 * its own temporary folder. The constructor records MyModule.M_str_sqlcon, and Dispose writes that
 * value back and deletes the folder. NewDatabase writes an info.sql holding one 题库 table into the
 * folder and points the connection at a file there before creating a MyModule.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Text;
using DataClass;
using Xunit;

namespace RegClass.Tests
{
    public class DataClassTests : IDisposable
    {
        private readonly string dir = Path.Combine(Path.GetTempPath(), "dataclass-" + Guid.NewGuid().ToString("N"));
        private readonly string savedCon = MyModule.M_str_sqlcon;

        public DataClassTests()
        {
            Directory.CreateDirectory(dir);
        }

        public void Dispose()
        {
            MyModule.M_str_sqlcon = savedCon;
            Directory.Delete(dir, true);
        }

        [Fact]
        public void EncryptStr_round_trips_and_is_deterministic()
        {
            string secret = DataClass.EncryptStr.EncryptStr.Encrypt("题库 Examsystem 123");
            // The same input always gives the same output, which differs from the plain text and
            // decrypts back to it.
            Assert.Equal(secret, DataClass.EncryptStr.EncryptStr.Encrypt("题库 Examsystem 123"));
            Assert.NotEqual("题库 Examsystem 123", secret);
            Assert.Equal("题库 Examsystem 123", DataClass.EncryptStr.EncryptStr.Decrypt(secret));

            string code = DataClass.EncryptStr.EncryptStr.Encrypt("BOARD-CPU", "aB3x");
            Assert.Equal(code, DataClass.EncryptStr.EncryptStr.Encrypt("BOARD-CPU", "aB3x"));
            // With the two-argument overload, a different second argument gives a different result
            // for the same text.
            Assert.NotEqual(code, DataClass.EncryptStr.EncryptStr.Encrypt("BOARD-CPU", "Zq7k"));
        }

        [Fact]
        public void Ini_round_trips_chinese_sections_and_keys_in_gbk()
        {
            string path = Path.Combine(dir, "config.ini");
            Ini ini = new Ini(path);
            ini.Writue("系统设置", "语言", "中文");
            ini.Writue("注册码", "zhucema", "ABC123");
            ini.Writue("系统设置", "ip地址", "127.0.0.1");
            // Writing 语言 again replaces its value in place; the file text below shows the keys in
            // first-write order.
            ini.Writue("系统设置", "语言", "English");

            Ini again = new Ini(path);
            Assert.Equal("English", again.ReadValue("系统设置", "语言"));
            // Looking up "IP地址" finds the key written as "ip地址", so key lookup ignores case.
            Assert.Equal("127.0.0.1", again.ReadValue("系统设置", "IP地址"));
            Assert.Equal("ABC123", again.ReadValue("注册码", "zhucema"));
            // A key that is missing from a section reads as an empty string.
            Assert.Equal("", again.ReadValue("系统设置", "zhucema"));
            // The file is written in code page 936 with CRLF line ends, and sections appear in the
            // order they were first written.
            Assert.Equal("[系统设置]\r\n语言=English\r\nip地址=127.0.0.1\r\n[注册码]\r\nzhucema=ABC123\r\n",
                Encoding.GetEncoding(936).GetString(File.ReadAllBytes(path)));

            again.EraseSection("系统设置");
            // The erase done through again is also seen through ini, and the other section is
            // untouched.
            Assert.Equal("", ini.ReadValue("系统设置", "语言"));
            Assert.Equal("ABC123", ini.ReadValue("注册码", "zhucema"));
        }

        private MyModule NewDatabase()
        {
            File.WriteAllText(Path.Combine(dir, "info.sql"),
                "CREATE TABLE 题库 (id INTEGER PRIMARY KEY AUTOINCREMENT, 序号 INT, 题型 TEXT, 题目 TEXT, 照片 BLOB);");
            MyModule.m_str_sqlcon = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + Path.Combine(dir, "info.db");
            return new MyModule();
        }

        [Fact]
        public void MyModule_runs_parameterised_insert_and_select()
        {
            MyModule db = NewDatabase();
            // The value containing an apostrophe is bound as a parameter and comes back unchanged.
            db.getsqlcom("insert into 题库(序号, 题型, 题目) values(?, ?, ?)", 1, "单选题", "It's 题目一");

            DataTable dt = db.getDataTable("select 序号, 题目 from 题库 where 题型='单选题'");
            Assert.Single(dt.Rows);
            Assert.Equal("It's 题目一", dt.Rows[0]["题目"]);
            // With one 单选题 row at 序号 1, GetID returns 2.
            Assert.Equal(2L, db.GetID("单选题", "序号"));
        }

        [Fact]
        public void MyModule_batch_rolls_back_when_a_statement_fails()
        {
            MyModule db = NewDatabase();
            var list = new List<SqlStrParameter>
            {
                new SqlStrParameter("insert into 题库(序号, 题型, 题目) values(?, ?, ?)", 1, "判断题", "a"),
                new SqlStrParameter("insert into 没有的表(题目) values(?)", "b"),
            };
            // The second statement names a table that does not exist. The whole list throws, and
            // the first insert is rolled back, leaving 题库 empty.
            Assert.ThrowsAny<Exception>(() => db.getsqlcom(list));
            Assert.Empty(db.getDataTable("select * from 题库").Rows);
        }
    }
}
