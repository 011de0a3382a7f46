/*
 * Decides whether this copy of the software is licensed and records its usage. CheckReg tries a
 * hardware dongle, then a software key, then a machine-code check; the first two end the check
 * when they succeed, and an online dongle is matched to a purchase order through FindOrder.
 * getMNum derives the machine code from hardware and from random per-product keys kept in the
 * per-user registry key retkey. getRNum turns that code into the expected registration code using
 * the m and n that fun_reg must set first. Results go to PublicRegVar, the database, the registry
 * and an ini file.
 */
using System.Security.Cryptography;
using System.Text;
using System.Windows.Forms;
using System;
using System.Data;
using DataClass;
using Microsoft.Win32;
using System.Diagnostics;
using DataClass.EncryptStr;
using Paway.Windows.Forms;
using System.Text.RegularExpressions;
using System.Management;
using System.Linq;
using DataClass.Utils;

namespace RegClass
{
    public class SoftReg
    {
        /// <summary>
        /// Names the registry values for this product: the registration code itself, plus the key1,
        /// key2 and strMNum prefixes. It stays null until fun_reg matches a name.
        /// </summary>
        public string KeyWord;
        /// <summary>
        /// m and n feed setIntCode's table intCode[a] = a % m + n. Both stay 0 until fun_reg
        /// matches a product name.
        /// </summary>
        private int m;
        private int n;
        /// <summary>
        /// Indexed by character code, so getRNum only accepts machine-code characters below 127.
        /// Index 0 is never filled.
        /// </summary>
        public int[] intCode = new int[127];
        /// <summary>
        /// Slots 1–24 hold one value per machine-code character; slot 0 is not used.
        /// </summary>
        public int[] intNumber = new int[25];
        public char[] Charcode = new char[25];
        MyModule MyMc = new MyModule();
        /// <summary>
        /// Opened writable under the current user's SOFTWARE key, and created if missing, as each
        /// instance is built. It holds the registration code, key1 and key2, the fallback machine
        /// code and the usage counters.
        /// </summary>
        Microsoft.Win32.RegistryKey retkey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("SOFTWARE", true).CreateSubKey("Baidu").CreateSubKey("BDLOG").CreateSubKey("meplugin");
        string url_taobao;
        /// <summary>
        /// Set by getMNum to the trimmed middle slice of the board ID.
        /// </summary>
        public string str_board;
        public string str_cpu;
        public string str_disk;
        public string str_hard;
        public string str_bios;
      
        /// <summary>
        /// Formats the first length bytes as uppercase two-digit hex. Null bytes give an empty
        /// string, and a length past the array end throws.
        /// </summary>
        private static string ToHexString(byte[] bytes, int length)
        {
            string result = string.Empty;
            if (bytes != null)
            {
                StringBuilder strB = new StringBuilder();
                for (int i = 0; i < length; i++)
                {

                    strB.Append(bytes[i].ToString("X2"));
                }
                result = strB.ToString();
            }
            return result;
        }
        /// <summary>
        /// Returns the ASCII bytes of str; characters outside ASCII become '?'.
        /// </summary>
        private static byte[] ToByte(string str)
        {
            ASCIIEncoding asciiEncoding = new ASCIIEncoding();
            return asciiEncoding.GetBytes(str);
        }
        /// <summary>
        /// Doubles single quotes so a value can sit inside a quoted SQL literal. Null stays null,
        /// which string concatenation treats as empty.
        /// </summary>
        private static string SqlText(string value)
        {
            return value?.Replace("'", "''");
        }
        internal int face
        { get { return 100; } }
        /// <summary>
        /// Uses PublicRegVar.SoftName, so that value must be set before construction.
        /// </summary>
        public SoftReg()
        {
            fun_reg(PublicRegVar.SoftName);
        }
        public SoftReg(string softname)
        {
            fun_reg(softname);
        }
        /// <summary>
        /// Selects the per-product m, n and KeyWord by exact name match; several names share
        /// settings. An unmatched name leaves all three unchanged. Also caches the purchase URL
        /// that tishi opens.
        /// </summary>
        public void fun_reg(string softname)
        {
            url_taobao = PublicRegVar.proinfo?.url_taobao;
            switch (softname)
            {
                case "顶伯知识竞赛抢答系统":
                    {
                        m = 1; n = 14; KeyWord = "AnswerRace";
                        break;
                    }
                case "顶伯单机版考试系统":
                    {
                        m = 6; n = 7; KeyWord = "standalone";
                        break;
                    }
                case "明远单机版考试系统":
                    {
                        m = 6; n = 7; KeyWord = "standalone";
                        break;
                    }
                case "顶伯网络版考试系统客户端":
                    {
                        m = 13; n = 2; KeyWord = "net";
                        break;
                    }
                case "顶伯网络版考试系统管理端":
                    {
                        m = 5; n = 8; KeyWord = "netmanage";
                        break;
                    }
                case "顶伯试卷管理与组卷系统":
                    {
                        m = 9; n = 4; KeyWord = "DXPaperManage";
                        break;
                    }
                case "顶伯触摸屏翻书系统":
                    {
                        m = 2; n = 1; KeyWord = "DXPhotoBook";
                        break;
                    }
                case "触摸屏答题系统后台管理软件":
                    {
                        m = 3; n = 6; KeyWord = "FeelExamSystem";
                        break;
                    }
            }
        }

        /// <summary>
        /// Looks up the purchase record for this dongle ID and the product name with the 加密狗版
        /// suffix. It then either updates the existing register row for that order or inserts a new
        /// one using the order's buyer and phone. Returns false when no purchase exists (also
        /// clearing PublicRegVar.orderinfo) or when the existing row is disabled.
        /// </summary>
        private bool FindOrder(string strSoftIDString)
        {
            Myclass myclass = new Myclass();
            DataTable moneytable = myclass.getDataTable(@"select * from Money where 加密狗ID='"+ SqlText(strSoftIDString) + "' and  名称  = '"+SqlText(PublicRegVar.SoftName)+"加密狗版' ");
            if (moneytable != null && moneytable.Rows.Count>0)
            {
                string orderid = moneytable.Rows[0]["订单ID"].ToString();
                moneytable = myclass.getDataTable(@"select * from register where 订单ID='" + SqlText(orderid) + "' and  软件名称='" + SqlText(PublicRegVar.SoftName)+ "加密狗版' ");//外来数据只能通过订单ID来实现完全匹配
                if (moneytable.Rows.Count>0)
                {
                    // The usage count and login time are updated before the status check, so even
                    // a disabled registration is counted.
                    myclass.getsqlcom(@"update register set 使用次数=使用次数+1,备注='',最后一次登录时间='"+DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss")+"' where 序号=" + Convert.ToInt64(moneytable.Rows[0]["序号"]));
                    if (moneytable.Rows[0]["状态"].ToString() == "禁用")
                    {
                        Frm_msg.show("提示！", "加密狗授权信息已失效！", 1);
                        return false;
                    }
                }
                else
                {
                    // long.Parse throws on a non-numeric order ID; the exception reaches
                    // CheckReg's catch, which returns false.
                    moneytable = myclass.getDataTable(@"select * from 订单管理 where ID=" + long.Parse(orderid.Trim()));
                    // 使用次数 ({2}) is the only unquoted value and is set to 1; the QQ, mail and
                    // remark columns are inserted empty.
                    string strsql = @"insert into register (软件名称,软件版本,使用次数,机器码,注册时间,姓名,QQ号,联系电话,邮箱,备注,订单ID) values('{0}','{1}',{2},'{3}','{4}','{5}','{6}','{7}','{8}','{9}','{10}')"; //插入注册表语句
                    strsql = string.Format(strsql, SqlText(PublicRegVar.SoftName+ "加密狗版"), MyModule.softversion, 1, SqlText(PublicRegVar.machineCode), DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss"),
                        SqlText(moneytable.Rows[0]["购买人"].ToString()), "", SqlText(moneytable.Rows[0]["联系电话"].ToString()), "", "",SqlText(orderid)); //为"机器注册表"添加一行数据
                    myclass.getsqlcom(strsql);
                }
                return true;
            }
            else
            {
                Frm_msg.show("提示！", "没有查找到您的订单信息！",1);
                PublicRegVar.orderinfo = false;
                return false;
            }
        }
        /// <summary>
        /// Returns true when the software may run. Any exception shows a tip, is logged and returns
        /// false.
        /// </summary>
        public bool CheckReg()
        {
          try
            {
                // The check counts as online only when both the network check and the database
                // connection succeed, and this decides every later branch.
                PublicRegVar.BoolNet = MyMc.boolnet() && Myclass.boolConnect();//外部主机在线
                uint retVikeyFind;
                uint retVikeyLogin;
                uint retVikeyOpenApp;
                Byte[] SoftIDString = new Byte[256];

                byte[] baAdminPin = new byte[256];
                string UserPin = "1234ABCD";
                string AdminPin = "YOUR_DONGLE_PIN";

                UInt32 Index = 0;
                // A zero result means a hardware dongle was found; any other result moves on to
                // the software key.
                retVikeyFind = SoftDog.VikeyFind(ref Index);
                if (retVikeyFind == 0)
                {
                    baAdminPin = System.Text.Encoding.Default.GetBytes(AdminPin);
                    retVikeyLogin = SoftDog.VikeyUserLogin(0, baAdminPin);
                    if (retVikeyLogin != 0)
                    {
                        Frm_msg.show("提示！", "请插入与该软件相匹配的加密狗！", 1);
                        return false;
                    }
                    else
                    {
                        //获取序列号
                        SoftIDString = new Byte[UserPin.Length];
                        // The buffer was just resized to the length of the UserPin literal, so
                        // exactly that many ID bytes are read and then decoded as ASCII into
                        // UserPin.
                        retVikeyOpenApp = SoftDog.VikeyGetSoftIDString(0, SoftIDString);
                        if (retVikeyOpenApp != 0)
                        {
                            Frm_msg.show("提示！", "加密狗ID读取错误，错误代码" + retVikeyOpenApp.ToString(), 1);
                            return false;
                        }
                        else
                        {
                            UserPin = Encoding.ASCII.GetString(SoftIDString);
                            PublicRegVar.SoftIDString = UserPin;
                            if (PublicRegVar.BoolNet)
                            {
                               return  FindOrder(UserPin);
                            }
                            else//如果没有联网,说明只是软狗版的系统，直接使用有限的试用
                            {
                                return true;
                            }
                               
                        }
                    }
                }
                else
                {
                    SoftKey softkey = new SoftKey(PublicRegVar.SoftName);
                    string SoftIDString1 = "";
                    int retcode = softkey.CheckKeyByEncstring(ref SoftIDString1);
                    // SoftHasNoKey falls through silently. Any other failure shows a message and
                    // also falls through to the machine-code check below.
                    if (retcode != (int)KeyErrorType.SoftHasNoKey)
                    {
                        if (retcode != (int)KeyErrorType.Success)
                        {
                            Frm_msg.show("提示!", "加密狗未经授权！", 1);
                        }
                        else
                        {
                            PublicRegVar.SoftIDString = SoftIDString1;
                            if (PublicRegVar.BoolNet)
                                return FindOrder(SoftIDString1);
                            else//如果没有联网,说明只是软狗版的系统，直接使用有限的试用
                            {
                                return true;
                            }
                        }
                    }
                }
                // The machine code is 24 hardware-derived characters followed by key2, which the
                // Substring below relies on.
                PublicRegVar.machineCode = getMNum();//获取机器码
                // A missing value reads as "0" through the GetValue default. That is not empty, so
                // offline it is compared and fails rather than being cleared.
                string regCode = retkey.GetValue(KeyWord, 0).ToString().Trim(); //从注册表读取注册码
                // getRNum reads only the first 24 characters, so this value matches one computed
                // from the full machine code while m, n and key2 are unchanged. Both branches
                // recompute it after fun_reg.
                string regCode1 = getRNum(PublicRegVar.machineCode.Substring(0, 24)).Trim();  //获取机器正确的注册码
                string regCode2 = Class_Function.ReadIniStr("注册码", "zhucema").Trim();   //从文件中读取注册码
                //判断注册码是否正确。
                if (PublicRegVar.BoolNet) //联网
                {
                    Myclass myclass = new Myclass();
                    DataTable table = myclass.getDataTable(@"select * from register where 机器码='" + SqlText(PublicRegVar.machineCode) + "' and 软件名称='" + SqlText(PublicRegVar.SoftName) + "'");  //查询本机的注册记录
                    if (table.Rows.Count > 0)
                    {
                        string canint_cishu1 = "";
                        PublicRegVar.WhetherReg = true;//这个机器码已经注册了				
                        PublicRegVar.regCode = table.Rows[0]["注册码"].ToString().Trim();
                        // Increments the usage count on the matched row; when the code later
                        // matches, the update below replaces that count with the local counter.
                        myclass.getsqlcom("update register set 使用次数=使用次数+1,最后一次登录时间='" + DateTime.Now.ToString() + "' where 序号=" + Convert.ToInt64(table.Rows[0]["序号"]));
                        PublicRegVar.str_name = table.Rows[0]["姓名"].ToString();
                        PublicRegVar.str_tel = table.Rows[0]["联系电话"].ToString();
                        PublicRegVar.SoftName = table.Rows[0]["软件名称"].ToString();
                        canint_cishu1 = table.Rows[0]["可使用次数"].ToString();
                        PublicRegVar.orderid = table.Rows[0]["订单ID"].ToString();
                        // A blank allowed-use count defaults to 25, while a non-numeric one throws
                        // into the outer catch.
                        if (!string.IsNullOrEmpty(canint_cishu1))
                            PublicRegVar.canint_cishu = int.Parse(canint_cishu1);
                        else
                            PublicRegVar.canint_cishu =25;
                        retkey.SetValue("CanTestTimes", EncryptStr.Encrypt(PublicRegVar.canint_cishu.ToString()));
                        // Reapplies fun_reg with the name from the database. This may change m, n
                        // and KeyWord, and with them the expected code and the registry value that
                        // Reg_Write uses.
                        fun_reg(PublicRegVar.SoftName);
                        regCode1 = getRNum(PublicRegVar.machineCode).Trim();
                        
                        // An empty code on the server clears the local copies and refuses.
                        if (string.IsNullOrEmpty(PublicRegVar.regCode))
                        {
                            Reg_Write("");
                            return false;
                        }
                        else
                        {
                            if (regCode1 == PublicRegVar.regCode)//这个机器码已经注册了
                            {
                                // The matching code is written to both the registry and the ini
                                // file.
                                Reg_Write(regCode1);
                                try
                                {

                                    // The local counter is stored encrypted, and empty means first
                                    // use. A decryption or parse failure goes to the catch below,
                                    // which clears the local code and refuses.
                                    string int_cishu1 = retkey.GetValue("TestTimes", "").ToString().Trim();
                                    if (!string.IsNullOrEmpty(int_cishu1))
                                        PublicRegVar.int_cishu = int.Parse(EncryptStr.Decrypt(int_cishu1));
                                    else
                                        PublicRegVar.int_cishu = 0;

                                    PublicRegVar.int_cishu = PublicRegVar.int_cishu + 1;
                                    retkey.SetValue("TestTimes", EncryptStr.Encrypt(PublicRegVar.int_cishu.ToString()));

                                    // Sets 使用次数 to the local counter on every row for this machine
                                    // whose software name starts with SoftName.
                                    myclass.getsqlcom(@"update register set 使用次数=" + PublicRegVar.int_cishu.ToString() + " ,最后一次登录时间='" + System.DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") + "' where 机器码='" + SqlText(PublicRegVar.machineCode) + "'  and 软件名称 like '" + SqlText(PublicRegVar.SoftName) + "%'");
                                }
                                catch (Exception ex)
                                {
                                    DataClass.Utils.LogHelper.AppendLog(ex);
                                    Reg_Write("");
                                    return false;
                                }
                                return true;
                            }
                            else
                            {
                                Reg_Write("");
                                return false;
                            }
                        }//注册程序

                    }
                    else   //注册表中没有该机器注册码
                    {
                        Reg_Write("");
                        return false;
                    }

                }
                else//不联网情况下
                {
                    // Offline, the registry copy must equal the code recomputed from this
                    // machine's code. A mismatch refuses without clearing the stored code.
                    if (!string.IsNullOrEmpty(regCode))
                    {
                        fun_reg(PublicRegVar.SoftName);
                        regCode1 = getRNum(PublicRegVar.machineCode).Trim();
                        if (regCode1 == regCode)
                        {
                            return true;
                        }
                        else
                        { return false; }
                    }
                    else//注册表没有读取到
                    {
                        Reg_Write("");
                        return false; 
                    }
                }
            }
          catch (Exception ex)
            { 
                DialogUtil.Tip(ex);
                DataClass.Utils.LogHelper.AppendLog(ex);
                return false;
            }
        }//检查是否登记过


        /// <summary>
        /// Keeps the registry value named KeyWord and the ini entry in step; an empty or null
        /// argument stores an empty string in both.
        /// </summary>
        public void Reg_Write(string reg)
        {
            if (string.IsNullOrEmpty(reg))
            {
                retkey.SetValue(KeyWord, "");
                Class_Function.WriteIni("注册码", "zhucema", "");
            }
            else
            {
                retkey.SetValue(KeyWord, reg);
                Class_Function.WriteIni("注册码", "zhucema", reg);
            }
        }

        /// <summary>
        /// Trial counter stored as UseTime under HKEY_LOCAL_MACHINE\SOFTWARE\angel. Returns the
        /// count read before incrementing: a stored 10 is raised to 11 and 10 is returned, and the
        /// next call sees 11 and opens Form4.
        /// </summary>
        public int tishi()//提示使用次数
        {
            int num = 0;
            try
            {
                // GetValue returns null when the key is missing, so the cast throws and the catch
                // creates the value as 0. A missing value inside an existing key yields the
                // default 0 instead.
                num = (int)Registry.GetValue(@"HKEY_LOCAL_MACHINE\SOFTWARE\angel", "UseTime", 0);
                Frm_msg.show("提示", "您现在使用的是试用版！您已经免费试用了" + num.ToString() + "次", 1);
            }
            catch (Exception)
            {
                Microsoft.Win32.Registry.SetValue(@"HKEY_LOCAL_MACHINE\SOFTWARE\angel", "UseTime", 0, RegistryValueKind.DWord);
                Frm_msg.show("提示", "欢迎新用户使用本软件", 1);
            }
            try
            {
                num = (int)Microsoft.Win32.Registry.GetValue(@"HKEY_LOCAL_MACHINE\SOFTWARE\angel", "UseTime", 0);
                if (num < 11)
                {
                    int i = num;
                    i++;
                    Microsoft.Win32.Registry.SetValue(@"HKEY_LOCAL_MACHINE\SOFTWARE\angel", "UseTime", i);
                    // The purchase page opens on every trial start as well as after the limit.
                    Process.Start(url_taobao);
                    
                }
                else
                {
                    Frm_msg.show("提示", "试用次数已超过10次，请注册！", 1);
                    Form4 Regfrrom = new Form4();
                    Regfrrom.ShowDialog();
                    Process.Start(url_taobao);
                }
                return num;
            }
            catch (Exception ex)
            { DialogUtil.Tip(ex);
                DataClass.Utils.LogHelper.AppendLog(ex);
                return num;
            }
        }


        /// <summary>
        /// Key1 and key2 are random 4-character strings created once per KeyWord and kept in
        /// retkey. The code therefore changes if those values are removed.
        /// </summary>
        public string getMNum()
        {
            string key1 = retkey.GetValue("key1" + KeyWord, 0).ToString().Trim();
            // Missing values read back as "0" through the GetValue default, so both "0" and empty
            // mean the key has not been created yet.
            if (key1 == "0" || key1=="")
            {
                key1 = getRandrom(4);
                retkey.SetValue("key1" + KeyWord, key1);
            }
            string key2 = retkey.GetValue("key2" + KeyWord, 0).ToString().Trim();
            if (key2 == "0" || key2=="")
            {
                key2 = getRandrom1(4);
                retkey.SetValue("key2" + KeyWord, key2);
            }
            string Mnum = "";  //机器码
            try
            {
                str_board =Regex.Replace(HardwareInfo.GetBoardID(), "[^0-9A-Za-z]", "");
                str_bios = Regex.Replace(HardwareInfo.GetBIOSSerialNumber(), "[^0-9A-Za-z]", "");
                if (str_board != "" && str_board.Length >= 3)
                {
                    // Keeps a middle slice: a 12-character ID gives start 12/3−1 = 3 and length
                    // 12/2+2 = 8, i.e. characters 3–10.
                    str_board = str_board.Substring(str_board.Length / 3 - 1, str_board.Length / 2 + 2);
                }
                if (str_bios != "" && str_bios.Length >= 3)
                {
                    // Takes one character less than the board slice: 12 characters give start 3
                    // and length 7.
                    str_bios = str_bios.Substring(str_bios.Length / 3 - 1, str_bios.Length / 2 + 1);
                }
                Mnum = str_board + str_bios;
                // Only the digits 2–9 and letters survive, so 0 and 1 are stripped from the
                // ciphertext.
                Mnum = Regex.Replace(EncryptStr.Encrypt(Mnum, key1), "[^2-9A-Za-z]", "");
                if (Mnum.Length < 24)
                {
                    // For example, 20 surviving characters become "bbbb" followed by those 20.
                    Mnum = Mnum.PadLeft(24, 'b'); //长度不足24位时，前面使用'b'填充
                }
                else
                {
                    Mnum = Mnum.Substring(0, 24);
                }
                // The 24-character part, without key2, is also written to the ini file.
                Class_Function.WriteIni("系统设置", "机器码", Mnum);
                return Mnum + key2;
            }
          catch (Exception ex)
            {
               DialogUtil.Tip(ex);
                DataClass.Utils.LogHelper.AppendLog(ex);
                //如果out出现问题，那么就从注册表中查找
                Mnum = retkey.GetValue("strMNum" + KeyWord, 0).ToString().Trim();
                // If reading the hardware or encrypting throws, a random 24-character code is
                // created once and reused from retkey under strMNum + KeyWord.
                if (Mnum == "0" || Mnum =="")
                {
                    Mnum = getRandrom(24);
                    retkey.SetValue("strMNum" + KeyWord, Mnum);
                }
                return Mnum + key2;
            }
        }

        /// <summary>
        /// Builds a string of num characters, each picked from a 62-character alphabet by taking a
        /// cryptographic random 32-bit value modulo 62.
        /// </summary>
        protected string getRandrom(int num)
        {
            string sCheckCode = "0123456789ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz";
            string returnCode = "";
            using (RNGCryptoServiceProvider random = new RNGCryptoServiceProvider())
            {
                byte[] buffer = new byte[4];
                for (int i = 0; i < num; i++)
                {
                    random.GetBytes(buffer);
                    returnCode = returnCode + sCheckCode[(int)(BitConverter.ToUInt32(buffer, 0) % (uint)sCheckCode.Length)];
                }
            }
            return returnCode;
        }
        /// <summary>
        /// Works like getRandrom over the same 62 characters in a different order.
        /// </summary>
        protected string getRandrom1(int num)
        {
            string sCheckCode = "ABCDEFGHIJKL0123456789MNOPQRSabcdefghijklmnTUVWXYZopqrstuvwxyz";
            string returnCode = "";
            using (RNGCryptoServiceProvider random = new RNGCryptoServiceProvider())
            {
                byte[] buffer = new byte[4];
                for (int i = 0; i < num; i++)
                {
                    random.GetBytes(buffer);
                    returnCode = returnCode + sCheckCode[(int)(BitConverter.ToUInt32(buffer, 0) % (uint)sCheckCode.Length)];
                }
            }
            return returnCode;
        }
        /// <summary>
        /// Fills intCode[1..126] with a % m + n. m must be nonzero, or the modulo throws
        /// DivideByZeroException.
        /// </summary>
        public void setIntCode()
        {
            for (int a = 1; a < intCode.Length; a++)
            {
                intCode[a] = a % m + n;
            }
        }
        /// <summary>
        /// Each of the first 24 characters c of mnum becomes c + c % m + n, folded back into
        /// letters and digits. The result is encrypted with key2 and cut or padded to 24 like
        /// getMNum. An empty mnum is replaced by getMNum, and one shorter than 24 makes Substring
        /// throw.
        /// </summary>
        public string getRNum(string mnum)
        {
            if (string.IsNullOrEmpty(mnum))
            {
                mnum = getMNum();
            }
            setIntCode();
            for (int i = 1; i < Charcode.Length; i++)
            {
                // Charcode[i] holds character i−1 of mnum, so indexes 1–24 cover its first 24
                // characters.
                Charcode[i] = Convert.ToChar(mnum.Substring(i - 1, 1));
            }
            for (int i = 1; i < intNumber.Length; i++)
            {
                intNumber[i] = intCode[Convert.ToInt32(Charcode[i])] + (Convert.ToInt32(Charcode[i]));
            }
            string s = "";
            for (int i = 1; i < intNumber.Length; i++)
            {
                // Values that are already a digit or letter are used as they are; with m = 6 and n
                // = 7, 'A' (65) gives 65 + 5 + 7 = 77, which is 'M'.
                if (intNumber[i] >= 48 && intNumber[i] <= 57)
                {
                    s = s + Convert.ToChar(intNumber[i]).ToString();
                }
                else if (intNumber[i] >= 65 && intNumber[i] <= 90)
                {
                    s = s + Convert.ToChar(intNumber[i]).ToString();
                }
                else if (intNumber[i] >= 97 && intNumber[i] <= 122)
                {
                    s = s + Convert.ToChar(intNumber[i]).ToString();
                }
                else if (intNumber[i] > 122)
                {
                    // Values above 'z' drop by 10: 'z' (122) with m = 6 and n = 7 gives 122 + 2 +
                    // 7 = 131, written as 121, 'y'.
                    s = s + Convert.ToChar(intNumber[i] - 10).ToString();
                }
                else
                {
                    // Values in the other gaps drop by 9: 'T' (84) gives 84 + 0 + 7 = 91, written
                    // as 82, 'R'.
                    s = s + Convert.ToChar(intNumber[i] - 9).ToString();
                }
            }
            // Uses the same key2 that getMNum appends; if it is missing, it is created here from
            // getRandrom's alphabet.
            string key = retkey.GetValue("key2" + KeyWord, 0).ToString().Trim();
            if (key == "0" || key=="")
            {
                key = getRandrom(4);
                retkey.SetValue("key2" + KeyWord, key);
            }
            string js = EncryptStr.Encrypt(s, key);
            // Unlike in getMNum, the digits 0 and 1 are kept here.
            js = Regex.Replace(js, "[^0-9A-Za-z]", "");
            if (js.Length < 24)
            {
                js = js.PadLeft(24, 'b');
            }
            else
            {
                js = js.Substring(0, 24);
            }
            return js;
        }
        /// <summary>
        /// Computes the code for this machine through getMNum.
        /// </summary>
        public string getRNum()
        {
            return getRNum("");
        }
    }
}
