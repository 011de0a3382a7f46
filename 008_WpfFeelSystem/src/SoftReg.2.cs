/*
 * Decides whether the software is registered on this machine and runs a count-limited trial.
 * getMNum builds a machine code of at least 24 characters from five HardwareInfo identifiers.
 * getRNum turns the first 24 characters of that code, one by one, into the expected registration
 * code, using the offsets that fun_reg selects. CheckReg compares the expected code with the one
 * in a remote register table when both the network and the database are reachable; otherwise it
 * compares it with the copy kept under a per-user registry key. Reg_Write keeps that registry
 * value and config.ini in step.
 */
using System;
using Microsoft.Win32;
using System.Windows;
using System.Data;
using System.Diagnostics;

namespace WpfFeelSystem
{
    public class SoftReg
    {
        private MyModule MyMc = new MyModule();
        /// <summary>
        /// Opened, and created if absent, with write access when the object is built; it holds the
        /// registration code under the value name in KeyWord.
        /// </summary>
        RegistryKey retkey = Registry.CurrentUser.OpenSubKey("SOFTWARE", true).CreateSubKey("Baidu").CreateSubKey("BDLOG").CreateSubKey("meplugin");
        private Ini ini;
        /// <summary>
        /// Modulus and offset for setIntCode; they stay 0 unless fun_reg recognises the software
        /// name.
        /// </summary>
        private int m=0, n=0;
        public string KeyWord;
        /// <summary>
        /// Indexed by character code, 1 to 126; index 0 is never filled.
        /// </summary>
        public int[] intCode = new int[127];
        /// <summary>
        /// Both arrays are used 1-based for the 24 code positions, so index 0 stays unused.
        /// </summary>
        public int[] intNumber = new int[25];
        public char[] Charcode = new char[25];
        /// <summary>
        /// Static, so the shop page set by the last fun_reg call is what WindowExam and tishi open.
        /// </summary>
        public static string url_taobao;
        public SoftReg()
        {

            fun_reg(MyModule.SoftName);
        }
        public SoftReg(string softname)
        {
            fun_reg(softname);
        }
        private void fun_reg(string softname)
        {
            // Only one name is recognised. Any other name leaves m at 0, and setIntCode then
            // throws DivideByZeroException on i % m.
            switch (softname)
            {
                case "触摸屏答题系统后台管理软件":
                    m = 3;
                    n = 6;
                    this.KeyWord = "FeelExamSystem";
                    url_taobao = "http://www.shop.example/zh/detail-24.aspx";
                    break;
                default:
                    break;
            }
        }
        /// <summary>
        /// Doubles each single quote so the value can sit inside a single-quoted SQL literal; for
        /// example, it's becomes it''s.
        /// </summary>
        private static string SqlText(object value)
        {
            return Convert.ToString(value).Replace("'", "''");
        }
        public bool CheckReg()
        {
            ini = new Ini(AppDomain.CurrentDomain.BaseDirectory + "/config.ini");
            try
            {
                // Stored in MyModule before any comparison, so other code can read the machine
                // code even when the check fails.
                MyModule.machineCode = this.getMNum();
                // A missing registry value defaults to 0, so an unregistered machine compares
                // against "0".
                string regCode = retkey.GetValue(this.KeyWord, 0).ToString().Trim();
                string regCode1 = this.getRNum(MyModule.machineCode).Trim();
                string regcode2 = ini.ReadValue("注册码", "zhucema").Trim();
                // Uses the online path only when both the network check and the database check
                // pass; otherwise it falls back to the registry copy.
                if (MyMc.boolnet()&&MyClass.boolConnect())
                {
                    // The row is keyed by machine code and software name; if no row exists the
                    // check fails without touching local storage.
                    DataTable dt = new MyClass().getDataTable("select * from register where 机器码='" + SqlText(MyModule.machineCode)+"' and 软件名称='"+SqlText(MyModule.SoftName)+"'");
                    if (dt.Rows.Count > 0)
                    {
                        MyModule.WhetherReg = true;
                        MyModule.regCode = dt.Rows[0]["注册码"].ToString().Trim();
                        // Each successful online lookup adds one to the row's use count.
                        new MyClass().getsqlcom("update register set 使用次数=使用次数+1 where 机器码='" + SqlText(MyModule.machineCode)+"' and 软件名称='"+SqlText(MyModule.SoftName)+"'");
                        MyModule.str_mail = dt.Rows[0]["邮箱"].ToString();
                        MyModule.str_qq = dt.Rows[0]["QQ号"].ToString();
                        MyModule.str_name = dt.Rows[0]["姓名"].ToString();
                        MyModule.str_tel = dt.Rows[0]["联系电话"].ToString();
                    }
                    else
                    {
                        return false;
                    }
                    // An empty code on the server clears both local copies through Reg_Write, so a
                    // later offline check also fails.
                    if (MyModule.regCode == "")
                    {
                        Reg_Write("");
                        return false;
                    }
                    if (regCode1 == MyModule.regCode)
                    {
                        // A match is written locally so that later offline runs can pass the
                        // registry comparison.
                        Reg_Write(regCode1);
                        return true;
                    }                    
                    else
                    {
                        return false;
                    }
                }
                else
                {
                    if (regCode1 == regCode)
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
                // Any exception, such as getRNum failing on a short machine code, is shown and
                // reported as unregistered.
                MessageBox.Show(ex.Message, "检测是否注册");
                return false;
            }
        }
        public void Reg_Write(string reg)
        {
            // Writes the same value to the per-user registry and to the 注册码 section of config.ini;
            // passing "" clears both.
            ini = new Ini(AppDomain.CurrentDomain.BaseDirectory + "/config.ini");
            retkey.SetValue(KeyWord, reg);
            ini.Writue("注册码", "zhucema", reg);
        }
        /// <summary>
        /// Counts trial launches in the UseTime value under HKLM\SOFTWARE\angel. If the first read
        /// fails (for example, casting null when the key is absent), the value is created as 0. The
        /// second read then increments it while it is below 11 and returns the count read before
        /// the increment. For example, stored 10 gives a write of 11 and returns 10, and the next
        /// call reads 11 and shows the limit warning. The shop page opens in both branches.
        /// </summary>
        public int tishi()
        {
            int usetime;
            try
            {
                usetime = (int)Registry.GetValue(@"HKEY_LOCAL_MACHINE\SOFTWARE\angel", "UseTime", 0);
                MessageBox.Show("您现在使用的是试用版，该软件可以免费使用10次！您已经使用了" + usetime + "次", "提示");
            }
            catch (Exception)
            {
                Registry.SetValue(@"HKEY_LOCAL_MACHINE\SOFTWARE\angel", "UseTime", 0, RegistryValueKind.DWord);
                MessageBox.Show("欢迎新用户使用本软件", "提示");
            }
            try
            {
                usetime = (int)Registry.GetValue(@"HKEY_LOCAL_MACHINE\SOFTWARE\angel", "UseTime", 0);
                if (usetime < 11)
                {
                    int temp;
                    temp = usetime + 1;
                    Registry.SetValue(@"HKEY_LOCAL_MACHINE\SOFTWARE\angel", "UseTime", temp);
                    Process.Start(url_taobao);
                    

                }
                else
                {
                    MessageBox.Show("试用次数已到", "警告");
                    Process.Start(url_taobao);
                }
                return usetime;
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.ToString());
                return 0;
            }
        }
        /// <summary>
        /// Cuts a middle slice from each of five identifiers, joins them, removes spaces and dots,
        /// and left-pads the result to 24 characters.
        /// </summary>
        public string getMNum()//获取机器硬件码
        {
            try
            {
                string str_1 = HardwareInfo.GetBoardID().Trim();
                string str_2 = HardwareInfo.GetCPUSerialNumber().Trim();
                string str_3 = HardwareInfo.GetDiskSerialNumber().Trim();
                string str_4 = HardwareInfo.GetHardID().Trim();
                string str_5 = HardwareInfo.GetBIOSSerialNumber().Trim();
                if (str_1 != "" && str_1.Length >= 3)
                {
                    // Board ID of length 12 gives Substring(3, 8), characters 4 to 11.
                    str_1 = str_1.Substring(str_1.Length / 3 - 1, str_1.Length / 2 + 2);
                }
                if (str_2 != "")
                {
                    // This one has no length check: a 16-character ProcessorId gives Substring(5,
                    // 5), and any length below 3 gives an empty slice.
                    str_2 = str_2.Substring(str_2.Length / 3, str_2.Length / 3);//获得CPU
                }
                if (str_3 != "" && str_3.Length >= 6)
                {
                    // Disk signature of length 12 gives Substring(2, 8); at the minimum length of
                    // 6, Substring(0, 5).
                    str_3 = str_3.Substring(str_3.Length / 3 - 2, str_3.Length / 2 + 2);//获得硬盘ID
                }
                if (str_4 != "" && str_4.Length >= 3)
                {
                    str_4 = str_4.Substring(str_4.Length / 3 - 1, str_4.Length / 2 + 1);//获得物理硬盘ID
                }
                if (str_5 != "" && str_5.Length >= 3)
                {
                    str_5 = str_5.Substring(str_5.Length / 3 - 1, str_5.Length / 2 + 1); //BIOS
                }
                string str_6 = str_1 + str_2 + str_3 + str_4 + str_5;
                str_6 = str_6.Replace(" ", "");
                str_6 = str_6.Replace(".", "");
                if (str_6.Length < 24)
                {
                    // The padding guarantees the 24 characters that getRNum reads; for example, 15
                    // characters get nine 'b's in front. Longer codes are kept whole.
                    str_6 = str_6.PadLeft(24, 'b');
                }
                return str_6;
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message, "提示!");
                // Returning "" makes a following getRNum call throw on Substring, which CheckReg
                // catches.
                return "";
            }
        }
        public void setIntCode()
        {
            for (int i = 1; i <=126; i++)
            {
                // With m = 3 and n = 6, each entry is 6, 7 or 8; for example, intCode[65] = 65 % 3
                // + 6 = 8.
                intCode[i] = i % m + n;
            }
        }
        /// <summary>
        /// 这个函数根据机器码生成注册码
        /// </summary>
        public string getRNum(string mnum)
        {
            // Rebuilt on every call from the current m and n.
            this.setIntCode();
            for (int i = 1; i <= 24; i++)
            {
                // Reads the first 24 characters, so a shorter mnum throws
                // ArgumentOutOfRangeException.
                Charcode[i] = Convert.ToChar(mnum.Substring(i - 1, 1));
            }
            for (int i = 1; i <= 24; i++)
            {
                // The character code is the table index, so any character above code 126 throws.
                // Example: '0' (48) gives 48 + intCode[48] = 48 + 6 = 54.
                intNumber[i] = intCode[Convert.ToInt32(Charcode[i])] + Convert.ToInt32(Charcode[i]);
            }
            string str = "";
            for (int i = 1; i <= 24; i++)
            {
                // Sums that land on a digit or a letter are kept: 54 becomes '6', and 'A' (65 + 8
                // = 73) becomes 'I'. Above 122, 10 is subtracted, so 'z' gives 130, which becomes
                // 120, 'x'. Any other gap loses 9, so '9' (57 + 6 = 63) becomes 54, '6'.
                if (intNumber[i] >= 48 && intNumber[i] <= 57)
                {
                    str = str + Convert.ToChar(intNumber[i]).ToString();
                }
                else if (intNumber[i] >= 65 && intNumber[i] <= 90)
                {
                    str = str + Convert.ToChar(intNumber[i]).ToString();
                }
                else if (intNumber[i] >= 97 && intNumber[i] <= 122)
                {
                    str = str + Convert.ToChar(intNumber[i]).ToString();
                }
                else if (intNumber[i] > 122)
                {
                    str = str + Convert.ToChar(intNumber[i] - 10).ToString();
                }
                else
                {
                    str = str + Convert.ToChar(intNumber[i] - 9).ToString();
                }
            }
            return str.Replace(" ", "");
        }
        /// <summary>
        /// Same mapping as getRNum(string), but it calls getMNum on each of the 24 passes, so every
        /// character comes from a fresh hardware query.
        /// </summary>
        public string getRNum()
        {
            this.setIntCode();
            for (int i = 1; i <= 24; i++)
            {
                Charcode[i] = Convert.ToChar(this.getMNum().Substring(i - 1, 1));
            }
            for (int i = 1; i <= 24; i++)
            {
                intNumber[i] = intCode[Convert.ToInt32(Charcode[i])] + Convert.ToInt32(Charcode[i]);
            }
            string str = "";
            for (int i = 1; i <= 24; i++)
            {
                if (intNumber[i] >= 48 && intNumber[i] <= 57)
                {
                    str = str + Convert.ToChar(intNumber[i]).ToString();
                }
                else if (intNumber[i] >= 65 && intNumber[i] <= 90)
                {
                    str = str + Convert.ToChar(intNumber[i]).ToString();
                }
                else if (intNumber[i] >= 97 && intNumber[i] <= 122)
                {
                    str = str + Convert.ToChar(intNumber[i]).ToString();
                }
                else if (intNumber[i] > 122)
                {
                    str = str + Convert.ToChar(intNumber[i] - 10).ToString();
                }
                else
                {
                    str = str + Convert.ToChar(intNumber[i] - 9).ToString();
                }
            }
            return str.Replace(" ", "");
        }
    }
}
