/*
 * Decides whether this copy of the program is licensed and handles trial counting. CheckReg first
 * tries a USB dongle through the native functions imported below. If none is found, it builds a
 * machine code from WMI board and BIOS serials plus random keys kept in a per-user registry
 * subkey. It then derives the expected registration code with getRNum and compares it against a
 * database row for the machine when online, or otherwise against the registry copy. Reg_Write
 * stores an accepted code; tishi counts trial runs in the machine-wide registry.
 */
using System;
using System.Linq;
using System.Text;
using System.Windows.Controls;
using System.Windows;
using System.Data;
using System.Data.SqlClient;
using Microsoft.Win32;
using System.Management;
using System.Diagnostics;
using System.Security.AccessControl;
using System.Security.Cryptography;
using System.Runtime.InteropServices;

namespace WpfFeelSystem
{
    public class SoftReg
    {
        // 错误代码定义
        private const long VIKEY_SUCCESS = 0;         // 成功, 没有错误
        /// <summary>
        /// Status codes of the native dongle library. Zero is success, and CheckReg tests results
        /// only against zero.
        /// </summary>
        private const long VIKEY_ERROR_NO_VIKEY = 0x80000001; // 没有找到指定的ViKEY  
        private const long VIKEY_ERROR_INVALID_PASSWORD = 0x80000002; // 密码错误 
        private const long VIKEY_ERROR_NEED_FIND = 0x80000003; // 软件没有进行Find操作 
        private const long VIKEY_ERROR_INVALID_INDEX = 0x80000004; // 传入的查找索引超出范围, 或没有其他加密锁
        private const long VIKEY_ERROR_INVALID_VALUE = 0x80000005; // 传入的数据错误   
        private const long VIKEY_ERROR_INVALID_KEY = 0x80000006; // 密钥错误 
        private const long VIKEY_ERROR_GET_VALUE = 0x80000007; // 读取数据错误  
        private const long VIKEY_ERROR_SET_VALUE = 0x80000008; // 写入数据错误  
        private const long VIKEY_ERROR_NO_CHANCE = 0x80000009; // 没有操作时间   
        private const long VIKEY_ERROR_NO_TAUTHORITY = 0x8000000A; // 没有操作权限  
        private const long VIKEY_ERROR_INVALID_ADDR_OR_SIZE = 0x8000000B; // 操作的地址越界
        private const long VIKEY_ERROR_RANDOM = 0x8000000C; // 生成随机数错误  
        private const long VIKEY_ERROR_SEED = 0x8000000D; // 加密密钥计算错误
        private const long VIKEY_ERROR_CONNECTION = 0x8000000E; // 和锁的通讯错误 
        private const long VIKEY_ERROR_CALCULATE = 0x8000000F; // 锁的计算错误  
        private const long VIKEY_ERROR_MODULE = 0x80000010; // 指定的模块无权限访问 
        private const long VIKEY_ERROR_GENERATE_NEW_PASSWORD = 0x80000011; // 新密码生成错误
        private const long VIKEY_ERROR_ENCRYPT_FAILED = 0x80000012; // 数据加密错误 
        private const long VIKEY_ERROR_DECRYPT_FAILED = 0x80000013; // 数据解密错误
        private const long VIKEY_ERROR_ALREADY_LOCKED = 0x80000014; // 加密锁已经被锁死
        private const long VIKEY_ERROR_UNKNOWN_COMMAND = 0x80000015; // 未知的指令码
        private const long VIKEY_ERROR_UNKNOWN_ERROR = 0xFFFFFFFF; // 不可知的错误

        // 加密锁类型
        private const uint ViKeyAPP = 0;
        private const uint ViKeySTD = 1;
        private const uint ViKeyNET = 2;
        private const uint ViKeyPRO = 3;
        private const uint ViKeyWEB = 4;
        private const uint ViKeyTIME = 5;


        /// <summary>
        /// Each import binds a stdcall export of the native ViKey library. Every function returns a
        /// uint status, and results come back through ref arguments or caller-supplied byte
        /// buffers.
        /// </summary>
        [DllImport("ViKey", CallingConvention = CallingConvention.StdCall)]
        public extern static uint VikeyFind(ref uint pdwCount);
      

        [DllImport("ViKey", CallingConvention = CallingConvention.StdCall)]
        public extern static uint VikeyGetHID(UInt16 Index, ref uint pdwHID);


        [DllImport("ViKey", CallingConvention = CallingConvention.StdCall)]
        public extern static uint VikeyGetType(UInt16 Index, ref uint pType);


        [DllImport("ViKey", CallingConvention = CallingConvention.StdCall)]
        public extern static uint VikeyUserLogin(UInt16 Index, byte[] pUserPassword);


        [DllImport("ViKey", CallingConvention = CallingConvention.StdCall)]
        public extern static uint VikeyAdminLogin(UInt16 Index, byte[] pAdminPassword);


        [DllImport("ViKey", CallingConvention = CallingConvention.StdCall)]
        public extern static uint VikeyResetPassword(UInt16 Index, byte[] pNewUserPassword, byte[] pNewAdminPassword);

        //' 退出当前登录用户
        [DllImport("ViKey", CallingConvention = CallingConvention.StdCall)]
        public extern static uint VikeyLogoff(UInt16 Index);

        [DllImport("ViKey", CallingConvention = CallingConvention.StdCall)]
        public extern static uint VikeyReadData(UInt16 Index, UInt16 pStartAddress, UInt16 pBufferLength, byte[] pBuffer);


        [DllImport("ViKey", CallingConvention = CallingConvention.StdCall)]
        public extern static uint VikeyWriteData(UInt16 Index, UInt16 pStartAddress, UInt16 pBufferLength, byte[] pBuffer);


        //'/ * 随机算法 * /
        [DllImport("ViKey", CallingConvention = CallingConvention.StdCall)]
    public extern static uint ViKeyRandom(UInt16 Index, ref UInt16 pReturn1, ref UInt16 pReturn2, ref UInt16 pReturn3, ref UInt16 pReturn4);

        [DllImport("ViKey", CallingConvention = CallingConvention.StdCall)]
    public extern static uint VikeySeed(UInt16 Index, ref uint pSeed, ref UInt16 pReturn1, ref UInt16 pReturn2, ref UInt16 pReturn3, ref UInt16 pReturn4);

        [DllImport("ViKey", CallingConvention = CallingConvention.StdCall)]
        public extern static uint VikeySetSoftIDString(UInt16 Index, byte[] SoftIDString);
        [DllImport("ViKey", CallingConvention = CallingConvention.StdCall)]
        public extern static uint VikeyGetSoftIDString(UInt16 Index, byte[] SoftIDString);

        // ' 设置模块, 保证模块内的数值不小于指定数值
        [DllImport("ViKey", CallingConvention = CallingConvention.StdCall)]
        public extern static uint ViKeySetModule(UInt16 Index, UInt16 ModelueIndex, UInt16 pValue, UInt16 pDecrease);

        //  /* 检查Bit位置的模块状态 */
        [DllImport("ViKey", CallingConvention = CallingConvention.StdCall)]
        public extern static uint ViKeyCheckModule(UInt16 Index, UInt16 ModelueIndex, ref UInt16 pIsZero, ref UInt16 pCanDecrase);

        // ' 减少在Bit位置上的模块值
        // /* 减少Bit位置的模块值 */
        [DllImport("ViKey", CallingConvention = CallingConvention.StdCall)]
        public extern static uint ViKeyDecraseModule(UInt16 Index, UInt16 ModelueIndex);


        [DllImport("ViKey", CallingConvention = CallingConvention.StdCall)]
        public extern static uint VikeySetPtroductName(UInt16 Index, byte[] szName);


        [DllImport("ViKey", CallingConvention = CallingConvention.StdCall)]
        public extern static uint VikeyGetPtroductName(UInt16 Index, byte[] szName);

        // 获取64位时间, 精确到小数点后16位
        [DllImport("ViKey", CallingConvention = CallingConvention.StdCall)]
        public extern static uint VikeyGetTime(UInt16 Index, byte[] pTime);

        //WINDOWNS HMAC-SHA1 算法接口
        //' 设置SHA-1运算的密钥中
        [DllImport("ViKey", CallingConvention = CallingConvention.StdCall)]
        public extern static uint VikeySetSHA1Key(UInt16 Index, byte[] pSHA1key);

        //' 对数据进行HMAC-SHA1运算
        [DllImport("ViKey", CallingConvention = CallingConvention.StdCall)]
        public extern static uint VikeyHmacSHA1(UInt16 Index, UInt16 length, byte[] pText, byte[] pResult);

        //WINDOWNS DES\3DES加密算法接口
        //' 设置3Des算的密钥
        [DllImport("ViKey", CallingConvention = CallingConvention.StdCall)]
        public extern static uint Vikey3DesSetKey(UInt16 Index, byte[] pKey, UInt16 KeyType);

        //' 进行3Des运算
        [DllImport("ViKey", CallingConvention = CallingConvention.StdCall)]
        public extern static uint Vikey3DesEncrypt(UInt16 Index, UInt16 length, byte[] pText, byte[] pResult);

        [DllImport("ViKey", CallingConvention = CallingConvention.StdCall)]
        public extern static uint Vikey3DesDecrypt(UInt16 Index, UInt16 length, byte[] pText, byte[] pResult);



        private static string ToHexString(byte[] bytes, int length)
        {
            string strText = string.Empty;
            if (bytes != null)
            {
                StringBuilder sb = new StringBuilder();
                for (int i = 0; i < length; i++)
                {
                    // X2 gives two uppercase hex digits per byte, so {0x0A, 0xFF} becomes "0AFF".
                    // length must not exceed the array size, or indexing throws.
                    sb.Append(bytes[i].ToString("X2"));

                }
                strText = sb.ToString();
            }
            return strText;
        }

        private static byte[] ToByte(string str)
        {
            // Echoes the input to the console before encoding; ASCIIEncoding turns any non-ASCII
            // character into '?'.
            Console.WriteLine("{0}", str);
            ASCIIEncoding ascii = new ASCIIEncoding();
            return ascii.GetBytes(str);
        }

        /// <summary>
        /// Opened when the object is built, before either constructor body runs: a writable
        /// per-user subkey chain under HKEY_CURRENT_USER\SOFTWARE, created if missing. It holds the
        /// stored registration code (the value named KeyWord) and the values named key1, key2 and
        /// strMNum followed by KeyWord.
        /// </summary>
        private Microsoft.Win32.RegistryKey retkey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("SOFTWARE", true).CreateSubKey("Baidu").CreateSubKey("BDLOG").CreateSubKey("meplugin");
        MyModule MyMc = new MyModule();

        private Ini ini;
        /// <summary>
        /// m and n drive setIntCode's table, intCode[i] = i % m + n; both stay 0 unless fun_reg
        /// recognises the software name.
        /// </summary>
        private int m;
        private int n;

       
        public SoftReg() 
        {

            // Uses the program-wide MyModule.SoftName; the other constructor lets a caller name
            // the software explicitly.
            fun_reg(MyModule.SoftName);
        }
        public SoftReg(string softname)
        {
            fun_reg(softname);
        }

        private void fun_reg(string softname) 
        {
            // Only this one software name sets m, n, KeyWord and the shop URL. For any other name
            // they keep their defaults (0, 0 and null), and the static shop URL keeps whatever
            // value it already holds.
            if (softname == "触摸屏答题系统后台管理软件")
            {
                m = 3;
                n = 6;
                KeyWord = "FeelExamSystem";
                url_taobao = "http://" + Properties.Settings.Default.ShopHost + "/zh/detail-24.aspx";
            }
        }








        //检测是否注册
        public bool CheckReg()
        {
            ini = new Ini(AppDomain.CurrentDomain.BaseDirectory + "/config.ini");
            try 
            {
                // getMNum has side effects: it may create the key1 and key2 registry values and
                // normally writes the machine code into config.ini. Its result, usually 28
                // characters, becomes the shared MyModule.machineCode.
                MyModule.machineCode = getMNum();
                uint count;
                byte[] byUserPassword = new byte[256];
                string Password = "<vikey-user-password>";
                count = 0;
                // A zero status from VikeyFind means a dongle was found. The license is then
                // decided by the dongle alone, and the registry and database checks below are
                // skipped.
                if (VikeyFind(ref count) == 0)
                {

                    byUserPassword = System.Text.Encoding.Default.GetBytes(Password);
                    // Logs in to the first dongle (index 0) with the password encoded in the
                    // system default code page; any nonzero status shows a message and rejects the
                    // license.
                    if (VikeyUserLogin(0, byUserPassword) != 0)
                    {
                        MessageBox.Show("请插入与该软件相匹配的加密狗！", "提示");
                        return false;
                    }
                    else
                    {
                        return true;
                    }

                }

                // A missing value reads back as the default 0, so an unregistered machine has
                // str_reg "0", which never equals the 24-character code from getRNum.
                string str_reg = retkey.GetValue(KeyWord, 0).ToString().Trim();
                // Only the first 24 characters, the hardware part, feed getRNum. The 4-character
                // key2 suffix is left out here, though getRNum uses key2 again as its encryption
                // key.
                string reg_code = getRNum(MyModule.machineCode.Substring(0,24)).Trim();
                string mysql_reg = ini.ReadValue("注册码", "zhucema").Trim();
                // The database path needs both MyMc.boolnet() and an open connection; boolConnect
                // leaves its connection in MyClass.My_con.
                if(MyMc.boolnet() && MyClass.boolConnect())
                {

                    // Looks up the row by the full machine code, suffix included, and by
                    // MyModule.SoftName rather than the name passed to the constructor.
                    DataTable dt = new MyClass().getDataTable("select * from register where 机器码=@mcode and 软件名称=@softname",
                        new SqlParameter("@mcode", MyModule.machineCode),
                        new SqlParameter("@softname", MyModule.SoftName));
                    if (dt.Rows.Count > 0)
                    {
                        // WhetherReg is set as soon as a row exists, before the code comparison,
                        // so it stays true even when the method goes on to return false.
                        MyModule.WhetherReg = true;
                        MyModule.regCode = dt.Rows[0]["注册码"].ToString().Trim();
                        // Each successful lookup increments the row's use count and stamps the
                        // login time, whatever the comparison result.
                        new MyClass().getsqlcom("update register set 使用次数=使用次数+1 ,最后一次登录时间=@logintime  where 机器码=@mcode and 软件名称=@softname",
                            new SqlParameter("@logintime", DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss")),
                            new SqlParameter("@mcode", MyModule.machineCode),
                            new SqlParameter("@softname", MyModule.SoftName));
                        MyModule.str_name = dt.Rows[0]["姓名"].ToString();
                        MyModule.str_tel = dt.Rows[0]["联系电话"].ToString();
                        MyModule.str_mail = dt.Rows[0]["邮箱"].ToString();
                        MyModule.str_qq = dt.Rows[0]["QQ号"].ToString();

                        // An empty code in the database clears both local copies through
                        // Reg_Write(""), so a later offline check fails as well.
                        if (String.IsNullOrEmpty(MyModule.regCode))
                        {
                            Reg_Write("");
                            return false;
                        }
                        if (reg_code == MyModule.regCode)
                        {
                            // A match is written back locally, so the offline branch accepts this
                            // machine when the database cannot be reached.
                            Reg_Write(reg_code); return true;

                        }
                        else {
                            return false;
                        }   
                    }
                    else
                    {
                        return false;
                    }
                    

                }     
                else{
                    // Offline, the registry copy written by Reg_Write is the only reference.
                    if (reg_code == str_reg)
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
                MessageBox.Show(ex.Message, "检测是否注册");
                return false; 
            }
        }
        //注册成功后写入注册码
        public void Reg_Write(string reg) 
        {

            ini = new Ini(AppDomain.CurrentDomain.BaseDirectory + "/config.ini");
            // Writes the same code to the registry value named KeyWord and to config.ini;
            // CheckReg's offline branch compares against the registry copy.
            retkey.SetValue(KeyWord, reg);
            ini.Writue("注册码", "zhucema", reg);
        }
        //试用次数已到，提示购买
        public int tishi() 
        {
            int caishu;
            try
            {
                // Registry.GetValue returns null when the HKLM key does not exist, so the int cast
                // throws on first run and the catch creates UseTime as a DWORD 0.
                caishu = (int)Registry.GetValue(@"HKEY_LOCAL_MACHINE\SOFTWARE\angel", "UseTime", 0);
                MessageBox.Show("您现在使用的是试用版，该软件可以免费使用10次！您已经使用了" + caishu.ToString() + "次", "提示");
            }
            catch (Exception)
            {
                Registry.SetValue(@"HKEY_LOCAL_MACHINE\SOFTWARE\angel", "UseTime", 0, RegistryValueKind.DWord);
                MessageBox.Show("欢迎新用户使用本软件", "提示");
            }
            try
            {
                caishu = (int)Registry.GetValue(@"HKEY_LOCAL_MACHINE\SOFTWARE\angel", "UseTime", 0);
                // Counts 0 through 10 are incremented, allowing eleven runs; from 11 on the
                // counter stops and the warning appears. Either way the shop URL opens. For
                // example, a stored 3 shows 3, writes 4 and returns 3.
                if (caishu < 11)
                {
                    int changcai = caishu + 1;
                    Registry.SetValue(@"HKEY_LOCAL_MACHINE\SOFTWARE\angel", "UseTime", changcai);
                    Process.Start(url_taobao);

                }
                else
                {
                    MessageBox.Show("试用次数已到", "警告");
                    Process.Start(url_taobao);

                }
                return caishu;
            }
            catch (Exception ex)
            {
                // Any failure here, such as no write access to HKLM, shows the exception and
                // returns 0.
                MessageBox.Show(ex.ToString());
                return 0;
                
            }
        }


        //返回完整的机器码和注册码
        //机器码：24个字符+4个随机数  注册码24个字符+另4个随机数
        public string getMNum() 
        {
            // key1 is created once with getRandrom and read back on every later run; "0" is the
            // default GetValue returns when the value is absent.
            string str_key1 = retkey.GetValue("key1" + KeyWord, 0).ToString().Trim();
            if (str_key1 == "0"||String.IsNullOrEmpty(str_key1))
            {
                str_key1 = getRandrom(4);
                retkey.SetValue("key1" + KeyWord, str_key1);
            }
            string str_key2 = retkey.GetValue("key2" + KeyWord, 0).ToString().Trim();
            if (str_key2 == "0" || String.IsNullOrEmpty(str_key2))
            {
                // key2 uses the reordered alphabet of getRandrom1; getRNum creates it with
                // getRandrom instead if it is still missing there.
                str_key2 = getRandrom1(4);
                retkey.SetValue("key2" + KeyWord, str_key2);
            }

            string strMNum = "";

            try
            {

                //机器码用主板ID 和BIOS的编号来做
                str_board = HardwareInfo.GetBoardID();
                str_bios = HardwareInfo.GetBIOSSerialNumber();
                //清除不是数字和英文的字符
                str_board = System.Text.RegularExpressions.Regex.Replace(str_board, "[^0-9A-Za-z]", "");
                str_bios = System.Text.RegularExpressions.Regex.Replace(str_bios, "[^0-9A-Za-z]", "");
                //获取序列号的一半
                if (str_board != "" && str_board.Length >= 3) { str_board = str_board.Substring((str_board.Length) / 3 - 1, str_board.Length / 2 + 2); }
                // Like the board line above, keeps a middle slice of the cleaned serial: it starts
                // at length/3 - 1 and takes length/2 + 2 characters for the board, or length/2 + 1
                // for the BIOS. With 12 characters, the board slice starts at 3 and runs for 8,
                // the BIOS slice for 7. Serials shorter than 3 are used whole.
                if (str_bios != "" && str_bios.Length >= 3) { str_bios = str_bios.Substring((str_bios.Length) / 3 - 1, str_bios.Length / 2 + 1); }
                strMNum = str_board + str_bios;
                strMNum = MyMc.Encrypt(strMNum, str_key1);
                // 清除不是字母的字符
                strMNum = System.Text.RegularExpressions.Regex.Replace(strMNum, "[^2-9A-Za-z]", "");
                // Only 2-9 and letters survive the filter above, so 0 and 1 are dropped. The code
                // is then forced to exactly 24 characters by left-padding with 'b' or by
                // truncating.
                if (strMNum.Length < 24)
                {
                    strMNum = strMNum.PadLeft(24, 'b');
                }
                else
                {
                    strMNum = strMNum.Substring(0, 24);
                }
                
                Class_Function.WriteIni("系统设置", "机器码", strMNum);
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message, "提示！");
                // If any hardware step throws, a random 24-character code is used instead and
                // stored so later runs reuse it.
                strMNum = retkey.GetValue("strMNum" + KeyWord, 0).ToString().Trim();
                if (strMNum == "0"||String.IsNullOrEmpty(strMNum))
                {
                    strMNum = getRandrom(24);
                    retkey.SetValue("strMNum" + KeyWord, strMNum);
                }
            }
            // Normally 24 hardware characters plus the 4-character key2, 28 in all.
            return strMNum + str_key2;
        }

        /// <summary>
        /// 取得一定位数密钥 修改密钥
        /// </summary>
        /// <param name="num"></param>
        /// <returns></returns>
        protected string getRandrom(int num)
        {

            string ValidateCode = "0123456789ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz"; //验证码参考字符 字符顺序不可修改

            string result = "";//返回结果 设个中间变量

            using (RandomNumberGenerator newrm = RandomNumberGenerator.Create())//加密安全的随机数生成类
            {
                byte[] buffer = new byte[4];
                for (int i = 0; i < num; i++)//根据代码要求，分次产生不同的随机数
                {
                    newrm.GetBytes(buffer);
                    // Each character turns 4 random bytes into a uint and takes it modulo the
                    // alphabet length of 62; for example, 100 % 62 = 38, and index 38 of this
                    // alphabet is 'c'.
                    result = result + ValidateCode[(int)(BitConverter.ToUInt32(buffer, 0) % (uint)ValidateCode.Length)].ToString();
                }
            }

            return result;//返回验证码
        }

        /// <summary>
        /// 取得一定位数密钥 修改密钥
        /// </summary>
        /// <param name="num"></param>
        /// <returns></returns>
        protected string getRandrom1(int num)
        {

            string ValidateCode = "ABCDEFGHIJKL0123456789MNOPQRSabcdefghijklmnTUVWXYZopqrstuvwxyz"; //验证码参考字符 字符顺序不可修改

            string result = "";//返回结果 设个中间变量

            using (RandomNumberGenerator newrm = RandomNumberGenerator.Create())//加密安全的随机数生成类
            {
                byte[] buffer = new byte[4];
                for (int i = 0; i < num; i++)//根据代码要求，分次产生不同的随机数
                {
                    newrm.GetBytes(buffer);
                    // Same modulo-62 mapping over a reordered alphabet, so the same index gives a
                    // different character: 38 gives 'j' here.
                    result = result + ValidateCode[(int)(BitConverter.ToUInt32(buffer, 0) % (uint)ValidateCode.Length)].ToString();
                }
            }

            return result;//返回验证码
        }

        public string KeyWord;
        /// <summary>
        /// Static, so the last SoftReg built with the recognised name sets it for all instances.
        /// </summary>
        public static string url_taobao;
        public string str_board;
        public string  str_cpu;
        public string str_disk;
        public string str_hard;
        public string str_bios;

        /// <summary>
        /// intCode is indexed by character code and covers codes 0 to 126. intNumber and Charcode
        /// leave index 0 unused, so positions 1 to 24 match the 24 machine-code characters.
        /// </summary>
        public int[] intCode = new int[127];
        public int[] intNumber = new int[25];
        public char[] Charcode = new char[25];
        /// <summary>
        /// 加密关键算法
        /// </summary>
        public void setIntCode()
        {

            // Index 0 is never filled; with m = 3 and n = 6, every entry is 6, 7 or 8.
            for (int i = 1; i < intCode.Length; i++)
            {
                intCode[i] = i % m + n;
            }           
        }   
        //输入机器码返回注册码
        public string getRNum(string mnum)
        {
            setIntCode();
            // mnum must have at least 24 characters, each with a code below 127, or Substring or
            // the intCode lookup throws.
            for (int i = 1; i < Charcode.Length; i++)
            {
                //获取机器码的字符
                Charcode[i] = Convert.ToChar(mnum.Substring(i - 1, 1));               
            }
            for (int i = 1; i < intNumber.Length; i++)
            {
                // Each character's code is shifted by its table entry; for 'A' (65), 65 % 3 + 6 =
                // 8, giving 73.
                intNumber[i] = intCode[Convert.ToInt32(Charcode[i])] + Convert.ToInt32(Charcode[i]);
            }
            //拼接成字符串
            string str_number = "";
            // Sums in a digit or letter range map straight to that character ('A' gives 73, 'I').
            // Sums above 122 lose 10 ('z' gives 130, 'x'), and any other sum loses 9 ('9' gives
            // 63, '6'; 'U' gives 92, 'S').
            for (int i = 1; i < intNumber.Length; i++)
            {
                //ascii码从48到57，是数字0-9
                if ((intNumber[i] >= 48) && (intNumber[i] <= 57))
                {
                    //如果加密后的码是0-9就直接拼接
                    str_number = str_number + Convert.ToChar(intNumber[i]).ToString();
                }//大写字母
                else if ((intNumber[i] >= 65) && (intNumber[i] <= 90))
                {
                    str_number = str_number + Convert.ToChar(intNumber[i]).ToString();

                }//小写字母
                else if ((intNumber[i] >= 97) && (intNumber[i] <= 122))
                {
                    str_number = str_number + Convert.ToChar(intNumber[i]).ToString();
                }
                 //加到122以后从a开始算
                else if ((intNumber[i] > 122))
                { str_number = str_number + Convert.ToChar(intNumber[i]-10).ToString(); }
                //大于57这个数返回9所对应的字符
                else
                { str_number = str_number + Convert.ToChar(intNumber[i]-9).ToString(); }
            }
            string str_reg = retkey.GetValue("key2" + KeyWord, 0).ToString().Trim();
            if (str_reg == "0" || String.IsNullOrEmpty(str_reg))
            {
                str_reg = getRandrom(4);
                retkey.SetValue("key2" + KeyWord, str_reg);
            }
            // Encrypts with the key2 registry value and keeps only ASCII letters and digits, 0 and
            // 1 included, unlike the machine code. The length is then fixed at 24, as in getMNum.
            string myMNum = System.Text.RegularExpressions.Regex.Replace(MyMc.Encrypt(str_number, str_reg), "[^0-9A-Za-z]", "");
            if (myMNum.Length < 24)
            {
                myMNum = myMNum.PadLeft(24, 'b');
            }
            else
            {
                myMNum = myMNum.Substring(0, 24);
            }


            return myMNum;
        }

        //返回只有24位字符机器码对应的字符
        public string getRNum()
        {
            // Applies the same transform as getRNum(string) to the first 24 characters of getMNum.
            // getMNum is called once per character, so each of the 24 iterations repeats the WMI
            // queries and the config.ini write.
            setIntCode();
            for (int i = 1; i < Charcode.Length; i++)
            {
                //获取机器码的字符
                Charcode[i] = Convert.ToChar(getMNum().Substring(i - 1, 1));
            }
            for (int i = 1; i < intNumber.Length; i++)
            {
                intNumber[i] = intCode[Convert.ToInt32(Charcode[i])] + Convert.ToInt32(Charcode[i]);
            }
            //拼接成字符串
            string str_number = "";
            for (int i = 1; i < intNumber.Length; i++)
            {
                //ascii码从48到57，是数字0-9
                if ((intNumber[i] >= 48) && (intNumber[i] <= 57))
                {
                    //如果加密后的码是0-9就直接拼接
                    str_number = str_number + Convert.ToChar(intNumber[i]).ToString();
                }//大写字母
                else if ((intNumber[i] >= 65) && (intNumber[i] <= 90))
                {
                    str_number = str_number + Convert.ToChar(intNumber[i]).ToString();

                }//小写字母
                else if ((intNumber[i] >= 97) && (intNumber[i] <= 122))
                {
                    str_number = str_number + Convert.ToChar(intNumber[i]).ToString();
                }
                //加到122以后从a开始算
                else if ((intNumber[i] > 122))
                { str_number = str_number + Convert.ToChar(intNumber[i] - 10).ToString(); }
                //大于57这个数返回9所对应的字符
                else
                { str_number = str_number + Convert.ToChar(intNumber[i] - 9).ToString(); }
            }
            string str_reg = retkey.GetValue("key2" + KeyWord, 0).ToString().Trim();
            if (str_reg == "0" || String.IsNullOrEmpty(str_reg))
            {
                str_reg = getRandrom(4);
                retkey.SetValue("key2" + KeyWord, str_reg);
            }
            string myMNum = System.Text.RegularExpressions.Regex.Replace(MyMc.Encrypt(str_number, str_reg), "[^0-9A-Za-z]", "");
            if (myMNum.Length < 24)
            {
                myMNum = myMNum.PadLeft(24, 'b');
            }
            else
            {
                myMNum = myMNum.Substring(0, 24);
            }
            return myMNum;
        }
    }
}
