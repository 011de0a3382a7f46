/*
 * Registration check for a set of products. The constructor uses the product name to pick the
 * constants m and n, a registry value name KeyWord and a store link. getMNum reduces several
 * hardware serial numbers to a 24-character machine code, and getRNum turns that code into the
 * expected registration code through a table built from m and n. CheckReg compares that expected
 * code with the one kept in the database when a connection is available, or with the one in the
 * registry otherwise, and Reg_Write saves an accepted code locally. tishi counts trial runs.
 */
using System;
using System.Data;
using System.Data.SqlClient;
using System.Windows.Forms;
using System.Diagnostics;
using System.Management;
using Microsoft.Win32;
using System.Text.RegularExpressions;
using System.Data.OleDb;
namespace MyProject
{
    public class SoftReg
    {
        Ini ini;//配置文件     
        /// <summary>
        /// Opened with write access when the object is built. CreateSubKey opens each nested key if
        /// it exists or creates it, so the chain also works on a first run. KeyWord names the value
        /// inside the last key.
        /// </summary>
        RegistryKey retkey = Registry.CurrentUser.OpenSubKey("SOFTWARE", true)
            .CreateSubKey("Baidu")
            .CreateSubKey("BDLOG")
            .CreateSubKey("meplugin");
        /// <summary>
        /// Constants of the code table in setIntCode, where each entry is i % m + n. They stay 0
        /// when the product name matches no case, and the modulo by 0 then throws
        /// DivideByZeroException.
        /// </summary>
        int m, n;
        public string KeyWord;//关键字，每个软件关键字不同;//键值
        string url_taobao;//链接到该软件的淘宝商品
        MyModule MyMc = new MyModule();
        /// <summary>
        /// Indexed by character code, so every machine-code character must have a code below 127;
        /// index 0 is never set.
        /// </summary>
        public int[] intCode = new int[127];//用来存放生成注册码的随机数的ACSII码表
        /// <summary>
        /// Slots 1 to 24 are used, one per machine-code character, and slot 0 stays unused, which
        /// is why these arrays hold 25 entries.
        /// </summary>
        public int[] intNumber = new int[25];//a-f和0-9用随机数表示形成的数字数组(长度可修改)
        public char[] Charcode = new char[25];
        public SoftReg()
        {
            fun_reg(MyModule.SoftName);
        }
        public SoftReg(string softname)
        {
            fun_reg(softname);
        }
        /// <summary>
        /// Names not in the switch leave m, n, KeyWord and the link at their defaults. One case
        /// sets only m and n.
        /// </summary>
        void fun_reg(string softname)
        {
            switch (softname)
            {
                case "顶伯知识竞赛抢答系统":
                    m = 1; n = 14; url_taobao = @"https://store.example/item.htm?id=1001";
                    break; case "txt转excel":
                    m = 1; n = 1;
                    break; case "笃行护士执业资格考试系统":
                    m = 7; n = 6; KeyWord = "standalone";
                    url_taobao = "https://store.example/item.htm?id=1002";
                    break; case "笃行抽签抽奖系统":
                    m = 9; n = 9; KeyWord = "KnowledgeContest";
                    url_taobao = "https://store.example/item.htm?id=1003";
                    break; case "笃行抽签抽奖系统精简版":
                    m = 9; n = 9; KeyWord = "KnowledgeContest";
                    url_taobao = "https://store.example/item.htm?id=1003";
                    break; case "笃行抽签抽奖系统通用版":
                    m = 8; n = 8; KeyWord = "KnowledgeContest";
                    url_taobao = "https://store.example/item.htm?id=1003";
                    break; case "笃行考建（构）筑物消防员职业技能鉴定试系统":
                    m = 4; n = 4; KeyWord = "standalone";
                    url_taobao = "https://store.example/item.htm?id=1002";
                    break; case "笃行知识竞赛系统精简版":
                    m = 9; n = 1; KeyWord = "KnowledgeContest";
                    url_taobao = "https://store.example/item.htm?id=1001";
                    break; case "笃行知识竞赛系统通用版":
                    m = 4; n = 5; KeyWord = "KnowledgeContest";
                    url_taobao = "https://store.example/item.htm?id=1001";
                    break; case "笃行评委评分系统通用版":
                    m = 7; n = 2; KeyWord = "standalone";
                    url_taobao = "https://store.example/item.htm?id=1004";
                    break; case "触摸屏答题系统后台管理软件":
                    m = 3; n = 6; KeyWord = "FeelExamSystem";
                    url_taobao = "https://store.example/item.htm?id=1005";
                    break; case "笃行评委评分系统精简版":
                    m = 7; n = 5; KeyWord = "standalone";
                    url_taobao = "https://store.example/item.htm?id=1004";
                    break; case "笃行单机版考试系统":
                    m = 6; n = 7; KeyWord = "standalone";
                    url_taobao = "https://store.example/item.htm?id=1002";
                    break; case "笃行网络版考试系统客户端":
                    m = 13; n = 2; KeyWord = "net";
                    url_taobao = "https://store.example/item.htm?id=1006";
                    break; case "笃行网络版考试系统管理端":
                    m = 5; n = 8; KeyWord = "netmanage";
                    url_taobao = "https://store.example/item.htm?id=1006";
                    break; case "笃行试卷管理与组卷系统":
                    m = 9; n = 4; KeyWord = "DXPaperManage";
                    url_taobao = "https://store.example/item.htm?id=1007";
                    break; case "澜升财富内部考试系统管理端":
                    m = 1; n = 2; KeyWord = "HSCFmanage";
                    url_taobao = "https://store.example/item.htm?id=1006";
                    break; case "澜升财富内部考试系统客户端":
                    m = 3; n = 5; KeyWord = "HSCFclient";
                    url_taobao = "https://store.example/item.htm?id=1006";
                    break; case "笃行网络版评分系统":
                    m = 4; n = 7; KeyWord = "DXJudgeSystem";
                    url_taobao = "https://store.example/";
                    break; case "顶伯护士执业资格考试系统":
                    m = 7; n = 6; KeyWord = "standalone";
                    url_taobao = "https://store.example/item.htm?id=1002";
                    break; case "顶伯抽签抽奖系统":
                    m = 9; n = 9; KeyWord = "KnowledgeContest";
                    url_taobao = "https://store.example/item.htm?id=1003";
                    break; case "顶伯抽签抽奖系统精简版":
                    m = 9; n = 9; KeyWord = "KnowledgeContest";
                    url_taobao = "https://store.example/item.htm?id=1003";
                    break; case "顶伯抽签抽奖系统通用版":
                    m = 8; n = 8; KeyWord = "KnowledgeContest";
                    url_taobao = "https://store.example/item.htm?id=1003";
                    break; case "顶伯考建（构）筑物消防员职业技能鉴定试系统":
                    m = 4; n = 4; KeyWord = "standalone";
                    url_taobao = "https://store.example/item.htm?id=1002";
                    break; case "顶伯知识竞赛系统精简版":
                    m = 9; n = 1; KeyWord = "KnowledgeContest";
                    url_taobao = "https://store.example/item.htm?id=1001";
                    break; case "顶伯知识竞赛系统通用版":
                    m = 4; n = 5; KeyWord = "KnowledgeContest";
                    url_taobao = "https://store.example/item.htm?id=1001";
                    break; case "顶伯评委评分系统通用版":
                    m = 7; n = 2; KeyWord = "standalone";
                    url_taobao = "https://store.example/item.htm?id=1004";
                    break; case "顶伯评委评分系统精简版":
                    m = 7; n = 5; KeyWord = "standalone";
                    url_taobao = "https://store.example/item.htm?id=1004";
                    break; case "顶伯单机版考试系统":
                    m = 6; n = 7; KeyWord = "standalone";
                    url_taobao = "http://www.vendor.example/zh/detail-14.aspx";
                    break; case "明远单机版考试系统":
                    m = 6; n = 7; KeyWord = "standalone";
                    url_taobao = MyModule.DownLoadUrl;
                    break; case "顶伯网络版考试系统客户端":
                    m = 13; n = 2; KeyWord = "net";
                    url_taobao = "http://www.vendor.example/zh/detail-19.aspx";
                    break; case "顶伯网络版考试系统管理端":
                    m = 5; n = 8; KeyWord = "netmanage";
                    url_taobao = "http://www.vendor.example/zh/detail-19.aspx";
                    break; case "顶伯试卷管理与组卷系统":
                    m = 9; n = 4; KeyWord = "DXPaperManage";
                    url_taobao = "https://store.example/item.htm?id=1007";
                    break; case "顶伯网络版评分系统":
                    m = 4; n = 7; KeyWord = "DXJudgeSystem";
                    url_taobao = "https://store.example/";
                    break;
            }
        }
        /// <summary>
        /// 判断是否已经注册
        /// true 已经注册
        /// false 未注册
        /// </summary>
        /// <returns></returns>
        public bool CheckReg()
        {
            // The path is built on each call from the startup folder.
            ini = new Ini(Application.StartupPath + "/config.ini");
            try
            {
                MyModule.machineCode = getMNum();
                // A value missing under KeyWord reads as "0".
                string reg = retkey.GetValue(KeyWord, @"0").ToString().Trim();
                // getRNum throws when the machine code is shorter than 24 characters, as when
                // getMNum failed and returned an empty string; the catch below then returns false.
                string regstr = getRNum(MyModule.machineCode).Trim();
                string reg_ini = ini.ReadValue("注册码", "zhucema").Trim();
                // The database branch is taken only when both the network check and a real
                // connection succeed. boolConnect leaves its connection open in the shared field,
                // and the next query replaces it.
                MyModule.BoolNet = MyMc.boolnet() && MyClass.boolConnect();
                if (MyModule.BoolNet)
                {

                    // Parameters keep the hardware-derived code and the product name out of the
                    // SQL text, and null values are sent as empty strings.
                    DataTable dt = new MyClass().getDataTable("select * from register where 机器码=@machineCode and 软件名称=@softName",
                        new SqlParameter("@machineCode", MyModule.machineCode ?? ""), new SqlParameter("@softName", MyModule.SoftName ?? ""));
                    if (dt.Rows.Count > 0)
                    {
                        MyModule.WhetherReg = true;
                        MyModule.regCode = dt.Rows[0]["注册码"].ToString().Trim();
                        // Each successful lookup counts one more use and stamps the current local
                        // time as text.
                        new MyClass().getsqlcom("update register set 使用次数=使用次数+1,最后一次登录时间=@lastLogin where 机器码=@machineCode and 软件名称=@softName",
                            new SqlParameter("@lastLogin", DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss")),
                            new SqlParameter("@machineCode", MyModule.machineCode ?? ""), new SqlParameter("@softName", MyModule.SoftName ?? ""));
                        MyModule.str_mail = dt.Rows[0]["邮箱"].ToString();
                        MyModule.str_qq = dt.Rows[0]["QQ号"].ToString();
                        MyModule.str_name = dt.Rows[0]["姓名"].ToString();
                        MyModule.str_tel = dt.Rows[0]["联系电话"].ToString();
                    }
                    else
                    {
                        return false;
                    }
                    // An empty code in the database counts as unregistered and also blanks the
                    // local copy, so a later offline start compares against an empty value.
                    if (MyModule.regCode == "")
                    {
                        this.Reg_Write("");
                        return false;
                    }
                    if (regstr == MyModule.regCode)
                    {
                        // A matching code is written back locally, so the offline branch can pass
                        // later without the database.
                        this.Reg_Write(regstr);
                        return true;
                    }
                    else
                    {
                        return false;
                    }
                }
                else
                {
                    if (regstr == reg)
                    {
                        return true;
                    }
                    else
                    {
                        return false;
                    }
                }
            }
            catch (Exception ex)
            {

                // Any failure, including registry or database errors, is shown to the user and
                // treated as unregistered.
                MessageBox.Show(ex.Message, "提示！");
                return false;
            }
        }
        /// <summary>
        /// 写注册服务
        /// </summary>
        /// <param name="reg"></param>
        public void Reg_Write(string reg)
        {
            // The same code goes to the registry value named by KeyWord and to config.ini. An
            // empty string leaves both entries present but blank.
            ini = new Ini(Application.StartupPath + "/config.ini");
            retkey.SetValue(KeyWord, reg);
            ini.Writue("注册码", "zhucema", reg);
        }
        /// <summary>
        /// 提示次数
        /// </summary>
        /// <returns></returns>
        public int tishi()
        {
            // Shows and advances a run counter kept under HKEY_LOCAL_MACHINE. If the write in the
            // first catch fails, that exception leaves this method.
            int usetime = 0;
            try
            {

                // Registry.GetValue returns null when the key is missing, and unboxing null to int
                // throws, so a first run lands in the catch, which creates the value as 0.
                usetime = (int)Registry.GetValue(@"HKEY_LOCAL_MACHINE\SOFTWARE\" + "angel", "UseTime", 0);
                MessageBox.Show("您现在使用的是试用版，该软件可以免费使用10次！您已经使用了" + usetime + "次", "提示");
            }
            catch (Exception)
            {
                Registry.SetValue(@"HKEY_LOCAL_MACHINE\SOFTWARE\" + "angel", "UseTime", 0, RegistryValueKind.DWord);
                MessageBox.Show("欢迎新用户使用本软件", "提示");
            }
            try
            {
                usetime = (int)Registry.GetValue(@"HKEY_LOCAL_MACHINE\SOFTWARE\" + "angel", "UseTime", 0);
                // Stored counts from 0 to 10 pass; each pass adds one and opens the product link.
                // Example: a stored 3 shows 3, writes 4 and returns 3.
                if (usetime < 11)
                {
                    int used_time = usetime + 1;
                    // SetValue without a kind stores an int as a DWORD, so the int cast above
                    // keeps working on the next run.
                    Registry.SetValue(@"HKEY_LOCAL_MACHINE\SOFTWARE\" + "angel", "UseTime", used_time);
                    Process.Start(url_taobao);
                }
                else
                {

                    MessageBox.Show("试用次数已到", "警告");
                    // The dialog blocks until it is closed. Only then is the exit flag set, the
                    // application asked to exit and the link opened.
                    Form4 f4 = new Form4();
                    f4.ShowDialog();//跳转到重新注册
                    MyModule.exit = true;
                    Application.Exit();
                    Process.Start(url_taobao);
                    
                }
                // Returns the count read before this run was added.
                return usetime;
            }
            catch (Exception exi)
            {
                // Errors here, including a failing Process.Start, are shown, and the count read so
                // far is returned.
                MessageBox.Show(exi.ToString(), "使用次数提示信息：");
                return usetime;
            }
        }
        #region 获得机器码
        /// <summary>
        /// 获得机器码
        /// </summary>
        /// <returns></returns>
        public string getMNum()
        {
            try
            {
                string strNum = "";
                // Every character that is not a letter or digit is removed from each serial,
                // except the sound-card value, which is only trimmed.
                string strNum1 = Regex.Replace(HardwareInfo.GetBoardID(), "[^0-9A-Za-z]", "");//主板编号
                string strNum2 = Regex.Replace(HardwareInfo.GetCPUSerialNumber(), "[^0-9A-Za-z]", "");//cpu编号
                string strNum3 = HardwareInfo.GetHardWareInof().Trim();//声卡序列号
                string strNum4 = Regex.Replace(HardwareInfo.GetMoAddress(), "[^0-9A-Za-z]", "");//网卡编号
                string strNum5 = Regex.Replace(HardwareInfo.GetBIOSSerialNumber(), "[^0-9A-Za-z]", "");//BIOS编号
                // Each raw value is logged under a section named after the current second. Calls
                // within the same second share a section and overwrite its keys, and each Writue
                // reads and rewrites the whole log file.
                Ini iniRi = new Ini(Application.StartupPath + "/日志.ini");//日志文件记录取得的硬件编号做备份
                iniRi.Writue(DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss"), "主板编号", strNum1);
                iniRi.Writue(DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss"), "CPU编号", strNum2);
                iniRi.Writue(DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss"), "声卡序列号", strNum3);
                iniRi.Writue(DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss"), "网卡编号", strNum4);
                iniRi.Writue(DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss"), "BIOS编号", strNum5);
                // Each part keeps a middle slice. Example: a 12-character board ID gives
                // Substring(3, 8), characters 3 to 10. The length checks keep the start index at 0
                // or more; the CPU part has no check, and a 1- or 2-character value becomes empty.
                if (strNum1 != "" && strNum1.Length >= 3)
                {
                    strNum1 = strNum1.Substring(strNum1.Length / 3 - 1, strNum1.Length / 2 + 2);
                }
                if (strNum2 != "")
                {
                    strNum2 = strNum2.Substring(strNum2.Length / 3, strNum2.Length / 3);
                }
                // Length 6 is the shortest for which 6/3 - 2 is not negative: it gives
                // Substring(0, 5).
                if (strNum3 != "" && strNum3.Length >= 6)
                {
                    strNum3 = strNum3.Substring(strNum3.Length / 3 - 2, strNum3.Length / 2 + 2);
                }
                if (strNum4 != "" && strNum4.Length >= 3)
                {
                    strNum4 = strNum4.Substring(strNum4.Length / 3 - 1, strNum4.Length / 2 + 1);
                }
                if (strNum5 != "" && strNum5.Length >= 3)
                {
                    strNum5 = strNum5.Substring(strNum5.Length / 3 - 1, strNum5.Length / 2 + 1);
                }
                strNum = strNum1 + strNum2 + strNum3 + strNum4 + strNum5;
                // Spaces and dots can come only from the sound-card part, the one value that is
                // not filtered.
                strNum = strNum.Replace(" ", "");
                strNum = strNum.Replace(".", "");
                // The code is forced to exactly 24 characters, the count getRNum reads: shorter
                // codes are left-padded with 'b', and longer ones are cut to the first 24.
                if (strNum.Length < 24)
                {
                    strNum = strNum.PadLeft(24, 'b');

                }
                else
                {
                    strNum = strNum.Substring(0, 24);
                }

                return strNum;
            }
            catch (Exception ex)
            {

                // On failure an empty string is returned, which getRNum cannot process.
                MessageBox.Show(ex.Message, "提示！");
                return "";
            }

        }
        #endregion

        //*************************************************************

        #region 由机器码生成注册码
        /// <summary>
        /// 设置ASCII码表
        /// </summary>
        public void setIntCode()
        {
            // Index 0 is skipped. For i from 1 to 126 each entry lies between n and n + m - 1.
            // Example with m = 4, n = 5: intCode[65] = 65 % 4 + 5 = 6.
            for (int i = 1; i < intCode.Length; i++)//初始化ACII码表
            {
                intCode[i] = (i % m) + n;//错一位后的值
            }
        }
        /// <summary>
        /// 根据机器码换取注册码
        /// </summary>
        /// <param name="mnum"></param>
        /// <returns></returns>
        public string getRNum(string mnum)
        {
            // The table is rebuilt on each call from the current m and n, so it always follows the
            // product chosen at construction.
            setIntCode();
            for (int j = 1; j < Charcode.Length; j++)//将机器码00000100******111转换为字符数组放入Charcode中
            {
                // Slot j takes machine-code character j - 1, so characters 0 to 23 are used, and a
                // code shorter than 24 throws ArgumentOutOfRangeException.
                Charcode[j] = Convert.ToChar(mnum.Substring((j - 1), 1));//第一位从第0位开始
            }
            for (int k = 1; k < intNumber.Length; k++)
            {
                // Each character code is raised by its table entry; continuing the example, 'A'
                // (65) becomes 65 + 6 = 71.
                intNumber[k] = intCode[Convert.ToInt32(Charcode[k])] + Convert.ToInt32(Charcode[k]);//为用ASCII表示的字母赋值

            }
            string sReg = "";
            // Results that are digits or letters are kept, so 71 gives 'G'. Values above 122 move
            // down by 10, so 125 gives 's'. All other values move down by 9, so 60 gives '3'.
            for (int fu = 1; fu < intNumber.Length; fu++)//把用ASCII表示的字母转换为字母，然后将字母转换成字符串即：注册码
            {
                if (intNumber[fu] >= 48 && intNumber[fu] <= 57)//0-9阿拉伯数字的ASCII表码为(48-57)
                {
                    sReg = sReg + Convert.ToChar(intNumber[fu]).ToString();
                }
                else if (intNumber[fu] >= 65 && intNumber[fu] <= 90)//A-Z字母的ASCII为(65-90)
                {
                    sReg = sReg + Convert.ToChar(intNumber[fu]).ToString();
                }
                else if (intNumber[fu] >= 97 && intNumber[fu] <= 122)//a-z字母的ascii值为97-122
                {
                    sReg = sReg + Convert.ToChar(intNumber[fu]).ToString();
                }
                else if (intNumber[fu] > 122)//如果大于a-z的ascii值则向前推10位
                {
                    sReg = sReg + Convert.ToChar(intNumber[fu] - 10).ToString();
                }
                else
                {
                    sReg = sReg + Convert.ToChar(intNumber[fu] - 9).ToString();
                }
            }
            // Any space produced by the steps above, as from a value of 41 (41 - 9 = 32), is
            // dropped here, so the result can then be shorter than 24 characters.
            sReg = sReg.Replace(" ", "");
            return sReg;
        }
        /// <summary>
        /// 根据机器码换取注册码
        /// </summary>
        /// <returns></returns>
        public string getRNum()
        {
            // Same steps as getRNum(string), but the machine code is fetched again inside the
            // loop: getMNum runs once per character, 24 times in all, and each run reads the
            // hardware and writes the log.
            setIntCode();
            for (int j = 1; j < Charcode.Length; j++)//将机器码00000100******111转换为字符数组放入Charcode中
            {
                Charcode[j] = Convert.ToChar(this.getMNum().Substring((j - 1), 1));//第一位从第0位开始
            }
            for (int k = 1; k < intNumber.Length; k++)
            {
                intNumber[k] = intCode[Convert.ToInt32(Charcode[k])] + Convert.ToInt32(Charcode[k]);//为用ASCII表示的字母赋值

            }
            string sReg = "";
            for (int fu = 1; fu < intNumber.Length; fu++)//把用ASCII表示的字母转换为字母，然后将字母转换成字符串即：注册码
            {
                if (intNumber[fu] >= 48 && intNumber[fu] <= 57)//0-9阿拉伯数字的ASCII表码为(48-57)
                {
                    sReg = sReg + Convert.ToChar(intNumber[fu]).ToString();
                }
                else if (intNumber[fu] >= 65 && intNumber[fu] <= 90)//A-Z字母的ASCII为(65-90)
                {
                    sReg = sReg + Convert.ToChar(intNumber[fu]).ToString();
                }
                else if (intNumber[fu] >= 97 && intNumber[fu] <= 122)//a-z字母的ascii值为97-122
                {
                    sReg = sReg + Convert.ToChar(intNumber[fu]).ToString();
                }
                else if (intNumber[fu] > 122)//如果大于a-z的ascii值则向前推10位
                {
                    sReg = sReg + Convert.ToChar(intNumber[fu] - 10).ToString();
                }
                else
                {
                    sReg = sReg + Convert.ToChar(intNumber[fu] - 9).ToString();
                }
            }
            sReg = sReg.Replace(" ", "");
            return sReg;
        }
        #endregion
    }

}
