using System;
using System.Data;
using System.IO;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Security.Cryptography;
using System.Xml.Linq;
using Microsoft.Win32;
using WpfFeelSystem;
using WpfFeelSystem.Data;
using WpfFeelSystem.Model;
using WpfFeelSystem.Util;
using Xunit;

// Windows, message boxes and the Ini reader (kernel32) cannot run under Mono, so the jobs are followed
// through the classes beneath them: MyModule, Model.Title, the info.exe schema, SoftReg and MyClass.
public class WpfFeelSystemTests
{
    private static string Source([CallerFilePath] string here = "") =>
        Path.Combine(Path.GetDirectoryName(here), "../../008_WpfFeelSystem/src");

    [Fact]
    public void QuestionTextAndMachineCodesRoundTripThroughDes()
    {
        MyModule mc = new MyModule();
        string cipher = mc.Encrypt("下列哪一项正确？");
        Assert.NotEqual("下列哪一项正确？", cipher);
        Assert.Equal("下列哪一项正确？", mc.Decrypt(cipher));
        Assert.Equal("下列哪一项正确？", MyModule.Decrypt(cipher));

        // SoftReg's per-install 4-character keys give other ciphers, readable only with the same key.
        string keyed = mc.Encrypt("ABCD1234", "k9Qz");
        Assert.NotEqual(mc.Encrypt("ABCD1234"), keyed);
        Assert.Equal("ABCD1234", MyModule.Decrypt(keyed, "k9Qz"));
        Assert.ThrowsAny<CryptographicException>(() => MyModule.Decrypt(keyed, "zzzz"));
        Assert.Throws<FormatException>(() => mc.Decrypt("not base64!"));
    }

    [Fact]
    public void GetTipsNumbersEachSectionAndCountsItsMarks()
    {
        MyModule.feng_danxuan = 2;
        MyModule.feng_duoxuan = 3;
        MyModule mc = new MyModule();
        Assert.Equal("一、单选题（根据题目要求，在选项中选出一个正确答案。,5题，每题2分，共10分）", mc.GetTips("单选题", 5, 0, out string daan));
        Assert.Equal("一、单选题（5题，每题2分，共10分）", daan);
        mc.GetTips("多选题", 2, 0, out daan);
        Assert.Equal("二、多选题（2题，每题3分，共6分）", daan);
        Assert.Equal("三、判断题,判断题目的说法是否正确，并在选项中选出一个正确答案。", mc.GetTips("判断题", 1, 1, out daan));
        Assert.Equal("三、判断题", daan);
        Assert.Equal("(填空题)根据题目内容，在括号内填入相应的内容。", mc.GetTips("填空题"));
    }

    [Fact]
    public void AnswerButtonsCarryTheStoredAnswersAndReachTheScoringHandlers()
    {
        // WindowExam scores when the clicked option's Tag equals the row's 答案: A-D for 单选题,
        // letters A-F for 多选题 (sorted), 正确/错误 for 判断题, as the admin program stores them.
        XNamespace x = "http://schemas.microsoft.com/winfx/2006/xaml";
        string[] Tags(string file, string element) => XDocument.Load(Path.Combine(Source(), file)).Descendants()
            .Where(e => e.Name.LocalName == element && e.Attribute(x + "Name") != null).Select(e => (string)e.Attribute("Tag")).ToArray();
        Assert.Equal(new[] { "A", "B", "C", "D" }, Tags("Control_Danxuan.xaml", "RadioButton"));
        Assert.Equal(new[] { "A", "B", "C", "D", "E", "F" }, Tags("Control_Duoxuan.xaml", "CheckBox"));
        Assert.Equal(new[] { "正确", "错误" }, Tags("Control_panduan.xaml", "RadioButton"));

        var exam = XDocument.Load(Path.Combine(Source(), "WindowExam.xaml")).Descendants()
            .Where(e => e.Attribute("UserControlBtnClicked") != null)
            .ToDictionary(e => (string)e.Attribute(x + "Name"), e => (string)e.Attribute("UserControlBtnClicked"));
        Assert.Equal("control_dx_UserControlBtnClicked", exam["control_dx"]);
        Assert.Equal("control_duoxuan_UserControlBtnClicked", exam["control_duoxuan"]);
        Assert.Equal("control_pd_UserControlBtnClicked", exam["control_pd"]);
    }

    [Fact]
    public void TitleDecryptsTheQuestionAndLettersBareOptions()
    {
        Title title = new Title { 题目 = new MyModule().Encrypt("地球是圆的") };
        Assert.Equal("地球是圆的", title.题目);
        title.选项1 = "北京";
        title.选项2 = "B.上海";
        title.选项3 = " ";
        title.选项6 = "广州";
        Assert.Equal("A.北京", title.选项1);
        Assert.Equal("B.上海", title.选项2);
        Assert.Equal(" ", title.选项3);
        Assert.Equal("F.广州", title.选项6);
        Assert.Throws<ArgumentNullException>(() => title.选项4 = null);
    }

    [Fact]
    public void ExamQueriesReadTheShippedSchema()
    {
        // info.exe is made from info.sql beside it on first open (stubs/OleDb). OleRespository wants
        // the folder with its separator, which this test host's base directory lacks.
        string db = Path.Combine(SystemCache.BaseUri, "info.exe");
        SystemCache.BaseUri = Path.GetDirectoryName(db) + Path.DirectorySeparatorChar;
        File.Delete(db);
        using (var con = new OleDbConnection(MyModule.M_str_sqlcon))
        {
            con.Open();
            foreach (string sql in new[] {
                "insert into 单选题 (id,题目,选项1,选项2,选项3,选项4,答案) values (1,'q1','甲','乙','丙','丁','B')",
                "insert into 单选题 (id,题目,选项1,选项2,选项3,选项4,答案) values (2,'q2','甲','乙','丙','丁','C')",
                "insert into 单选题 (id,题目,选项1,选项2,选项3,选项4,答案) values (3,'q3','甲','乙','丙','丁','A')",
                "insert into 判断题 (id,题目,答案) values (1,'q4','正确')" })
            {
                new OleDbCommand(sql, con).ExecuteNonQuery();
            }
        }
        OleRespository data = new OleRespository();
        Assert.Equal("3", data.GetDataRow("select count(*) from 单选题 ", "n")[0].ToString());

        // WindowExam's two orders: by id for a trial copy, random when registered.
        DataTable trial = data.GetDataTable(string.Format("select top {0} * , '' as 所选答案 , '{1}' as 题型 from {1}  ORDER BY id ", 2, "单选题"));
        Assert.Equal(new[] { "B", "C" }, trial.Rows.Cast<DataRow>().Select(r => r["答案"].ToString()));
        DataRow first = trial.Rows[0];
        Assert.Equal("单选题", first["题型"]);
        Assert.Equal("", first["所选答案"]);
        Assert.Equal("1", first["ID"].ToString());
        Assert.Equal(DBNull.Value, first["照片"]);
        Assert.Equal(2, data.GetDataTable(string.Format("select top {0} * , '' as 所选答案 , '{1}' as 题型 from {1}  ORDER BY Rnd(ID-timer()) ", 2, "单选题")).Rows.Count);
        Assert.Equal("正确", data.GetDataRow("select top 1 * , '' as 所选答案 , '判断题' as 题型 from 判断题  ORDER BY id ", "pd")["答案"]);
        Assert.Empty(data.GetDataTable("select * from 考试信息").Rows);
    }

    [Fact]
    public void RegistrationIsRefused()
    {
        // CheckReg asks the licence server first: the setting points it at this machine, where none listens.
        Assert.Contains("Data Source=127.0.0.1,1433;", MyClass.M_str_sqlcon);
        Assert.False(MyClass.boolConnect());

        // Offline it compares the code computed from the machine code with the one stored at
        // registration; none was stored here, so the two differ.
        RegistryKey stored = Registry.CurrentUser.CreateSubKey(@"SOFTWARE\Baidu\BDLOG\meplugin");
        bool hadKey = stored.GetValue("key2FeelExamSystem") != null;
        try
        {
            SoftReg reg = new SoftReg("触摸屏答题系统后台管理软件");
            string code = reg.getRNum(new string('b', 24));
            Assert.Equal(24, code.Length);
            Assert.NotEqual(code, stored.GetValue(reg.KeyWord, 0).ToString());
        }
        finally
        {
            if (!hadKey)
            {
                stored.DeleteValue("key2FeelExamSystem", false);
            }
        }
    }
}
