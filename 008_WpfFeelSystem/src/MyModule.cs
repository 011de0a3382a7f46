/*
 * Shared static state and helpers for the exam program: settings read at startup, the examinee's
 * details, question counts and scores live in static fields that every window reads and writes.
 * The Access helpers each call getcon, which puts a freshly opened connection into the static
 * My_con, run one statement on it and, apart from getcom and getcomdata, close it again through
 * con_close; since they share My_con, one helper must finish before another starts. Beside them
 * sit DES string encryption, numbered section headings for the paper, XML, network, file and
 * validation utilities, and SetPhoto, which paints image bytes from a table row onto a Grid or
 * Image.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.OleDb;
using System.IO;
using System.Net;
using System.Net.NetworkInformation;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Security.Cryptography;
using System.Text;
using System.Text.RegularExpressions;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;
using System.Xml;

namespace WpfFeelSystem
{
    /// <summary>
    /// Instance state is limited to TxList, TypeCount and TimuCount, so separate instances differ
    /// only in the section numbering GetTips keeps.
    /// </summary>
    public class MyModule
    {
        /// <summary>
        /// 机器码
        /// </summary>
        public static string machineCode;
        /// <summary>
        /// 注册码
        /// </summary>
        public static string regCode;
        /// <summary>
        /// Default key for Encrypt and Decrypt when no key is passed; its four characters give the
        /// eight key bytes DES needs.
        /// </summary>
        private static string encryptKey = "XXXX";
        /// <summary>
        /// 有没有注册
        /// </summary>
        public static bool boolreg;
        /// <summary>
        /// 现注册标志
        /// </summary>
        public static bool WhetherReg = false;

        /// <summary>
        /// 答卷用户姓名
        /// </summary>
        public static string str_name;
        public static string str_tel;
        public static string str_qq;
        public static string str_mail;
        /// <summary>
        /// 系统退出标志
        /// </summary>
        public static bool exit = false;
        public static string SoftName;
        public static string SoftVersion;
        public static string UpdateUrl;
        /// <summary>
        /// 当前使用的试卷库种类，1 创建的试卷库 2 全部题库
        /// </summary>
        public static string titletype;
        /// <summary>
        /// 考试类型：1固定式考试 2 定时考试 3 曲线考试
        /// </summary>
        public static string ExamType;
        /// <summary>
        /// 单选题的每小题分数
        /// </summary>
        public static double feng_danxuan = 2.0;
        /// <summary>
        /// 判断题的每小题分数
        /// </summary>
        public static double feng_panduan = 1.0;
        /// <summary>
        /// 多选题的每小题分数
        /// </summary>
        public static double feng_duoxuan = 3.0;
        /// <summary>
        /// 填空题的每小题分数
        /// </summary>
        public static double feng_tiankong = 1.0;
        /// <summary>
        /// 简答题的每小题分数
        /// </summary>
        public static double feng_jianda = 3.0;
        /// <summary>
        /// 答题时间 (分)
        /// </summary>
        public static double shijian = 45.0;
        /// <summary>
        /// 及格分数
        /// </summary>
        public static double passscore = 60.0;

        /// <summary>
        /// 题库随机排列依据
        /// </summary>
        public static string TitleRandom = "order by newid()";
        /// <summary>
        /// 题库连接字符串
        /// </summary>
        public static string M_str_sqlcon = ("provider=microsoft.jet.oledb.4.0; Data Source=" + System.AppDomain.CurrentDomain.BaseDirectory + "/info.exe;Persist Security Info=False;Jet OLEDB:Database Password=DB_PASSWORD;");
        /// <summary>
        /// //试卷编号
        /// </summary>
        public static string kaoshibianhao;
        /// <summary>
        /// 考试使用标志:教师=1 / 学生=2
        /// </summary>
        public static string UserType;
        /// <summary>
        /// SQL 语句
        /// </summary>
        public static string Mean_SQL = "";
        /// <summary>
        /// Table 表名
        /// </summary>
        public static string Mean_Table = "";
        /// <summary>
        /// Field 字段
        /// </summary>
        public static string Mean_Field = "";
        /// <summary>
        /// 教师管理编号：教师使用标志
        /// </summary>
        public static string ManageNumber;
        /// <summary>
        /// 试卷编号
        /// </summary>
        public static string ShiJuan_id = "";//试卷编号
        /// <summary>
        /// 用户账号ID
        /// </summary>
        public static string User_ID = "";
        /// <summary>
        /// 用户管理用户名
        /// </summary>
        public static string User_Name = "";
        /// <summary>
        /// 题号
        /// </summary>
        public static int tihao;
        /// <summary>
        /// 工号
        /// </summary>
        public static string str_gonghao;
        /// <summary>
        /// 学员准考证号 
        /// </summary>
        public static string zkzhenghao;
        /// <summary>
        /// 考试科目
        /// </summary>
        public static string kemu;
        #region "随机抽取的题目数量"
        /// <summary>
        /// 单选题数量
        /// </summary>
        public static int shu_danxuan;
        /// <summary>
        /// 多选题数量
        /// </summary>
        public static int shu_duoxuan;
        /// <summary>
        /// 判断题数量
        /// </summary>
        public static int shu_panduan;
        /// <summary>
        /// 填空题数量
        /// </summary>
        public static int shu_tiankong;
        /// <summary>
        /// 简答题数量
        /// </summary>
        public static int shu_jianda;
        #endregion
        /// <summary>
        /// 成绩
        /// </summary>
        public static double chengji;
        /// <summary>
        /// 考试开始日期
        /// </summary>
        public static string time_examstart;
        /// <summary>
        /// 编号 (年月日时分秒)
        /// </summary>
        public static string bianhao;
        /// <summary>
        /// 数据库连接对象
        /// </summary>
        public static OleDbConnection My_con;
        /// <summary>
        /// 软件名称
        /// </summary>
        public static string name_rj;
        /// <summary>
        /// 题目类型
        /// </summary>
        public List<string> TxList = new List<string> { "单选题", "多选题", "判断题", "填空题", "简答题", "分析题" };
        /// <summary>
        /// 题目内容
        /// </summary>
        public static string timuneirong;
        /// <summary>
        /// 答案内容
        /// </summary>
        public static string daanneirong;
        /// <summary>
        /// 题型
        /// </summary>
        public static string tixing;
        /// <summary>
        /// 题目编号
        /// </summary>
        public static int id_timu;
        /// <summary>
        /// 题目类型个数
        /// </summary>
        public int TypeCount;
        /// <summary>
        /// 每种题目类型的个数
        /// </summary>
        public int TimuCount;

        /// <summary>
        /// 是不是要通过登陆窗口进入
        /// </summary>
        public static bool bool_login;
        /// <summary>
        /// 选择界面 (Window_Choose) 按钮的颜色、字体、字号: the 选项 settings under [字体设置] in
        /// config.ini, read on use, so that MyModule holds no field of a WPF type.
        /// </summary>
        public static Color xuanzecolor => Class_Function.ReadIniColor("字体设置", "选项颜色", "Black");
        /// <summary>
        /// Like xuanzecolor, read again from config.ini on every get, so a changed setting takes
        /// effect on the next access; 微软雅黑 is the fallback passed in.
        /// </summary>
        public static FontFamily xuanzefont => Class_Function.ReadIniFont("字体设置", "选项字体", "微软雅黑");
        /// <summary>
        /// The size comes back from ReadIniInt and widens to double; "32" is the fallback, passed
        /// as text.
        /// </summary>
        public static double xuanzesize => Class_Function.ReadIniInt("字体设置", "选项大小", "32");
        /// <summary>
        /// //计时方式 1自动计时 2 非自动计时
        /// </summary>
        public static int timestyle;

        /// <summary>
        /// Nothing to set up: each new instance starts with TypeCount 0, so its first GetTips call
        /// is numbered 一.
        /// </summary>
        public MyModule()
        {
        }

        /// <summary>
        /// The shared instance that version B's views query through.
        /// </summary>
        public static MyModule Instance { get; } = new MyModule();

        /// <summary>
        /// One T a row: each column fills the writable property of its name (letter case aside),
        /// converted to the property's type. DBNull leaves a property unset, but gives "" to a string,
        /// since Title's 选项 setters refuse null.
        /// </summary>
        public static IEnumerable<T> ConvertDataTableToList<T>(DataTable dt) where T : new()
        {
            List<T> list = new List<T>();
            foreach (DataRow row in dt.Rows)
            {
                // The new() constraint requires a public parameterless constructor; each row gets
                // its own object.
                T item = new T();
                foreach (DataColumn column in dt.Columns)
                {
                    // The property is looked up again for every row and column; IgnoreCase lets a
                    // column ID fill a property named Id.
                    PropertyInfo property = typeof(T).GetProperty(column.ColumnName, BindingFlags.Public | BindingFlags.Instance | BindingFlags.IgnoreCase);
                    // Columns with no matching property, or with a get-only property, are skipped
                    // without error.
                    if (property == null || !property.CanWrite)
                    {
                        continue;
                    }
                    object value = row[column];
                    if (value == DBNull.Value)
                    {
                        if (property.PropertyType == typeof(string))
                        {
                            property.SetValue(item, "");
                        }
                        continue;
                    }
                    // A value already of the property's type is set as is; otherwise
                    // Convert.ChangeType converts it, e.g. Int32 5 into a string property gives
                    // "5", and an impossible conversion throws.
                    property.SetValue(item, property.PropertyType.IsInstanceOfType(value) ? value : Convert.ChangeType(value, property.PropertyType));
                }
                list.Add(item);
            }
            // The list is built in full before returning; nothing is deferred.
            return list;
        }

        #region ==============DES加密解密==============

        /// <summary>
        /// 加密
        /// </summary>
        /// <param name="str"></param>
        /// <param name="strKey">4-character key (SoftReg's per-install keys); the question key when omitted</param>
        /// <returns></returns>
        public string Encrypt(string str, string strKey = null)
        {
            DESCryptoServiceProvider cryptoServcie = new DESCryptoServiceProvider();
            // Encoding.Unicode gives two bytes per character, so a 4-character key becomes the 8
            // bytes DES requires; the same bytes serve as key and IV, and a key of another length
            // makes the provider throw.
            byte[] key = Encoding.Unicode.GetBytes(strKey ?? encryptKey);
            // UTF-16 plaintext, so Decrypt must decode with Encoding.Unicode too.
            byte[] data = Encoding.Unicode.GetBytes(str);
            MemoryStream memStream = new MemoryStream();
            //定义加密流
            CryptoStream crypStream = new CryptoStream(memStream, cryptoServcie.CreateEncryptor(key, key), CryptoStreamMode.Write);
            crypStream.Write(data, 0, data.Length);
            // Writes the final padded block; the default PKCS7 padding rounds up to a multiple of
            // 8, e.g. "ab" is 4 bytes, becomes 8, and encodes to 12 Base64 characters.
            crypStream.FlushFinalBlock();
            //以Base64格式返回加密流
            return Convert.ToBase64String(memStream.ToArray());
        }

        /// <summary>
        /// 解密
        /// </summary>
        /// <param name="str"></param>
        /// <returns></returns>
        public string Decrypt(string str)
        {
            // Two arguments select the static overload, here with the default key.
            return Decrypt(str, encryptKey);
        }

        /// <summary>
        /// 解密 without an instance (Model.Title), with the key Encrypt was given; the question key when omitted.
        /// </summary>
        public static string Decrypt(string str, string strKey = null)
        {
            DESCryptoServiceProvider cryptoServcie = new DESCryptoServiceProvider();
            byte[] key = Encoding.Unicode.GetBytes(strKey ?? encryptKey);
            // Throws FormatException when the text is not Base64.
            byte[] data = Convert.FromBase64String(str);
            MemoryStream memStream = new MemoryStream();
            CryptoStream crypStream = new CryptoStream(memStream, cryptoServcie.CreateDecryptor(key, key), CryptoStreamMode.Write);
            crypStream.Write(data, 0, data.Length);
            // Strips the padding; a key other than the one Encrypt used usually fails here with a
            // CryptographicException.
            crypStream.FlushFinalBlock();
            //将加密流以字符串返回
            return Encoding.Unicode.GetString(memStream.ToArray());
        }

        #endregion

        #region "返回题目类型提示"
        /// <summary>
        /// 返回对应类型的提示
        /// </summary>
        /// <param name="tx">题型</param>
        /// <returns></returns>
        public string GetTips(string tx, int count, int flag, out string str_daan)
        {
            //为每种题型添加数字提示，分值
            string str_number = "";
            double feng = 0.0;
            // Numbering is kept on the instance and counts calls in order; a fresh count also
            // resets TimuCount, the per-type counter on the same instance.
            if (this.TypeCount == 0)
            {
                this.TimuCount = 0;
            }
            // TypeCount 0 to 7 maps to the numerals 一 to 八; from the ninth call on str_number
            // stays empty.
            switch (this.TypeCount)
            {
                case 0:
                    str_number = "一";
                    break;
                case 1:
                    str_number = "二";
                    break;
                case 2:
                    str_number = "三";
                    break;
                case 3:
                    str_number = "四";
                    break;
                case 4:
                    str_number = "五";
                    break;
                case 5:
                    str_number = "六";
                    break;
                case 6:
                    str_number = "七";
                    break;
                case 7:
                    str_number = "八";
                    break;
            }
            string tixinggoutions = "";
            // Per-item score: the configured static values for the three choice types, a fixed 2,
            // 5 or 10 for the others; an unknown type scores 0 with empty guidance.
            switch (tx)
            {
                case "单选题":
                    feng = feng_danxuan;
                    tixinggoutions = "根据题目要求，在选项中选出一个正确答案。";
                    break;
                case "多选题":
                    feng = feng_duoxuan;
                    tixinggoutions = "在选项中选出您认为正确的答案";
                    break;
                case "判断题":
                    feng = feng_panduan;
                    tixinggoutions = "判断题目的说法是否正确，并在选项中选出一个正确答案。";
                    break;
                case "填空题":
                    feng = 2.0;
                    tixinggoutions = "根据题目内容，在括号内填入相应的内容。";
                    break;
                case "简答题":
                    feng = 5.0;
                    tixinggoutions = "根据题目要求作答。";
                    break;
                case "分析题":
                    feng = 10.0;
                    tixinggoutions = "根据题目要求作答。";
                    break;
            }
            // Incremented whatever flag is, so even a call that returns empty text uses up a
            // numeral.
            this.TypeCount++;
            if (flag == 0)
            {
                // Example: a first call with 单选题, count 2 and feng_danxuan 20 sets str_daan to
                // 一、单选题（2题，每题20分，共40分） and returns the same heading with the guidance sentence
                // placed before 2题.
                str_daan = string.Format("{0}、{1}（{2}题，每题{3}分，共{4}分）", new object[] { str_number, tx, count, feng, count * feng });
                return string.Format("{0}、{1}（{2},{3}题，每题{4}分，共{5}分）", new object[] { str_number, tx, tixinggoutions, count, feng, count * feng });
            }
            // flag 1 gives headings without counts or scores.
            if (flag == 1)
            {
         
                str_daan = string.Format("{0}、{1}", str_number, tx);
                return string.Format("{0}、{1},{2}", str_number, tx, tixinggoutions);
            }
            // Any other flag yields empty strings; the out parameter must still be assigned on
            // this path.
            str_daan = "";
            return "";
        }

        /// <summary>
        /// Stateless variant with no numbering or score, e.g. 判断题 gives
        /// (判断题)判断题目是否正确，并在选项中选出您认为正确的答案。; an unknown type gives only the bracketed name and the
        /// full stop.
        /// </summary>
        public string GetTips(string tx)
        {
            string str_out = "";//输出内容
            switch (tx)
            {
                case "单选题":
                    str_out = "根据题目要求，在选项中选出一个正确答案";
                    break;
                case "多选题":
                    str_out = "在选项中选出您认为正确的答案";
                    break;
                case "判断题":
                    str_out = "判断题目是否正确，并在选项中选出您认为正确的答案";
                    break;
                case "填空题":
                    str_out = "根据题目内容，在括号内填入相应的内容";
                    break;
                case "简答题":
                    str_out = "根据题目要求作答";
                    break;
                case "分析题":
                    str_out = "根据题目要求作答";
                    break;
            }
            return "(" + tx + ")" + str_out + "。";
        }

        #endregion

        #region "指定XML文件，查找节点下面指定(Name)的元素方法"
        /// <summary>
        /// Returns the named attribute of the child of the nodeinfo node whose element name equals
        /// nodename; a missing file gives "".
        /// </summary>
        public string GetXmlInfo(string Dir, string nodeinfo, string nodename, string attribute)
        {
            string _strRet = "";
            if (File.Exists(Dir))
            {
                XmlDocument document = new XmlDocument();
                // With no resolver, external DTDs and entities are not fetched while loading.
                document.XmlResolver = null;
                document.Load(Dir);
                // nodeinfo is an XPath expression; no match makes SelectSingleNode return null and
                // this access throw, and a child that is not an element, such as a comment or
                // text, makes the cast below throw.
                XmlNodeList childNodes = document.SelectSingleNode(nodeinfo).ChildNodes;
                foreach (XmlNode node in childNodes)
                {
                    XmlElement element = (XmlElement)node;
                    // There is no break, so with several matching elements the last one wins.
                    if (element.Name == nodename)
                    {
                        _strRet = element.GetAttribute(attribute);
                    }
                }
                document.Save(Dir);
            }
            return _strRet;
        }
        /// <summary>
        /// Same lookup as the overload above, but returns the element's InnerText, all its text
        /// content joined.
        /// </summary>
        public string GetXmlInfo(string Dir, string nodeinfo, string nodename)
        {
            string _strRet = "";
            if (File.Exists(Dir))
            {
                XmlDocument document = new XmlDocument();
                document.XmlResolver = null;
                document.Load(Dir);
                XmlNodeList childNodes = document.SelectSingleNode(nodeinfo).ChildNodes;
                foreach (XmlNode node in childNodes)
                {
                    XmlElement element = (XmlElement)node;
                    if (element.Name == nodename)
                    {
                        _strRet = element.InnerText;
                    }
                }
                document.Save(Dir);
            }
            return _strRet;
        }
        #endregion
        #region "检查网络链接是不是有效"
        /// <summary>
        /// True only if a ping to the LicenceServer host from the settings gets a reply; any
        /// exception, e.g. from an empty or unknown host name, gives false.
        /// </summary>
        public bool boolnet()
        {
            try
            {
                Ping ping = new Ping();
                string strip = Properties.Settings.Default.LicenceServer;
                // Blocks the calling thread until a reply arrives or Ping.Send's default timeout
                // passes.
                PingReply reply = ping.Send(strip);
                if (reply.Status == IPStatus.Success)
                {
                    return true;
                }
                return false;
            }
            catch (Exception)
            {
                return false;
            }
        }
        #endregion

        #region "下载文件"
        /// <summary>
        /// Copies the response body of url into fileName, creating its folder when needed; any
        /// exception from the request, the file or the copy makes it return false.
        /// </summary>
        public bool DownLoadFile(string url, string fileName)
        {
            try
            {
                var crnrt = (HttpWebRequest)WebRequest.Create(url);
                WebResponse aimsr = crnrt.GetResponse();
                aimsr.GetResponseStream();
                var buff = new byte[1024];
                Stream wjlj = CreateFile(fileName);
                Stream sss = aimsr.GetResponseStream();
                int i;
                // Copies in 1024-byte chunks until Read returns 0, which marks the end of the
                // response stream.
                do
                {
                    i = sss.Read(buff, 0, buff.Length);
                    if (i > 0)
                    {
                        wjlj.Write(buff, 0, i);
                    }
                } while (i > 0);
                wjlj.Close();
                sss.Close();
                return true;
            }
            catch (Exception)
            {
                return false;
            }
        }

        /// <summary>
        /// Creates the parent folder first, since File.Create does not; an existing file of that
        /// name is overwritten.
        /// </summary>
        private static FileStream CreateFile(string fileName)
        {
            string path = Path.GetDirectoryName(fileName);
            if (!Directory.Exists(path))
            {
                Directory.CreateDirectory(path);
            }
            return File.Create(fileName);
        }
        #endregion

        #region "判断文件是否正被其他程序使用"
        public bool IsFileInUse(string fileName)
        {
            bool inUse = false;
            FileStream fileStream =null;
            try
            {
               // Asks for exclusive access; if any other handle to the file is open, the open
               // fails.
               fileStream= new FileStream(fileName, FileMode.Open, FileAccess.Read, FileShare.None);
                fileStream.Close();
            }
            catch
            {
                // Any failure counts as in use, so a path that does not exist or a denied access
                // also returns true.
                inUse = true;
            }
            return inUse;
        }
        #endregion

    #region "复制文件夹"
        /// <summary>
        /// Copies srcdir as a subfolder of desdir: with C:\a\img and D:\bak the files land in
        /// D:\bak\img.
        /// </summary>
        public void CopyDirectory(string srcdir, string desdir)
        {
            // Paths are split on backslash only.
            string folderName = srcdir.Substring(srcdir.LastIndexOf("\\") + 1);
            string desfolderdir = desdir + "\\" + folderName;

            // A trailing backslash on desdir avoids a doubled separator: D:\bak\ also gives
            // D:\bak\img.
            if (desdir.LastIndexOf("\\") == (desdir.Length - 1))
            {
                desfolderdir = desdir + folderName;
            }
            string[] filenames = Directory.GetFileSystemEntries(srcdir);

            foreach (string file in filenames)// 遍历所有的文件和目录
            {

                if (Directory.Exists(file))// 先当作目录处理如果存在这个目录就递归Copy该目录下面的文件
                {
                    string currentdir = desfolderdir + "\\" + file.Substring(file.LastIndexOf("\\") + 1);

                    if (!Directory.Exists(currentdir))
                    {
                        Directory.CreateDirectory(currentdir);
                    }
                    // Recursing with desfolderdir as the destination puts C:\a\img\sub into
                    // D:\bak\img\sub, the folder created just above.
                    CopyDirectory(file, desfolderdir);
                }
                else // 否则直接复制该文件
                {
                    string srcfileName = file.Substring(file.LastIndexOf("\\") + 1);

                    srcfileName = desfolderdir + "\\" + srcfileName;

                  // The destination folder is created only when a file is copied, so an empty
                  // srcdir creates no folder at the top level.
                  if (!Directory.Exists(desfolderdir))
                    {
                        Directory.CreateDirectory(desfolderdir);
                    }
                    // Files another program holds open are skipped without any error, so the copy
                    // can be partial.
                    if (this.IsFileInUse(file))
                    {
                        continue;
                    }
                    // true overwrites files already at the destination.
                    File.Copy(file, srcfileName, true);
                }
            }
        }

        #endregion
        
        #region "验证字符串的合法性"
        /// <summary>
        /// 验证字符串是不是邮件地址。
        /// </summary>
        /// <param name="strIn"></param>
        /// <returns></returns>
        public static bool IsValidEmail(string strIn)
        {
            // Accepts a local part of word characters, hyphens and dots; a domain of either a
            // bracketed IPv4 prefix or dotted labels; and an ending of 2 to 4 letters or 1 to 3
            // digits, with an optional closing bracket.
            return Regex.IsMatch(strIn, @"^([\w-\.]+)@((\[[0-9]{1,3}\.[0-9]{1,3}\.[0-9]{1,3}\.)|(([\w-]+\.)+))([a-zA-Z]{2,4}|[0-9]{1,3})(\]?)$");
        }
        //验证电话号码
        public static bool validatePhone(string strPhone)
        {
            // Not anchored, so any string containing 3 or 4 digits, an optional hyphen and 7 or 8
            // digits matches, e.g. 010-12345678.
            return Regex.IsMatch(strPhone, @"\d{3,4}-{0,1}\d{7,8}");
        }
        //验证手机号
        public static bool IsHandset(string str_handset)
        {
            // Anchored at the start only: 13812345678 matches as 1, 3 and the nine digits
            // 812345678, and trailing characters do not prevent a match.
            return Regex.IsMatch(str_handset, "^[1]+[3,4,5,8]+\\d{9}");
        }
        //验证QQ号
        public static bool IsQQ(string str_handset)
        {
            // The whole string must be 5 to 12 digits: 10001 passes, 1234 fails.
            return Regex.IsMatch(str_handset, @"^\d{5,12}$");
        }
        //验证是不是中文字符
        public bool IsChinese(string str_handset)
        {
            // True as soon as one character lies in U+4E00 to U+9FBB, so abc中 counts; an empty
            // string gives false and null throws.
            char[] arr = str_handset.ToCharArray();
            for (int i = 0; i < arr.Length; i++)
            {
                if ((arr[i] >= 0x4e00) && (arr[i] <= 0x9fbb))
                {
                    return true;
                }
            }
            return false;
        }
        #endregion

        #region "ACCESS数据库的连接，操作"
 
        /// <summary>
        /// 返回一个OleDb连接对象
        /// </summary>
        /// <returns></returns>
        public static OleDbConnection getcon()
        {
            try
            {
                My_con = new OleDbConnection(M_str_sqlcon);
                My_con.Open();
                return My_con;
            }
            catch (Exception exception)
            {
                // Shown once, with no retry: the caller's next step on the closed My_con then throws.
                MessageBox.Show(exception.Message);
                return null;
            }
        }

        /// <summary>
        /// 关闭数据库连接对象
        /// </summary>
        public static void con_close()
        {
            // Closes whatever connection My_con holds now, so it pairs with the getcon of the same
            // helper call; a connection that is not open is left alone.
            if (My_con.State == ConnectionState.Open)
            {
                My_con.Close();
                My_con.Dispose();
            }
        }

        /// <summary>
        /// 返回sql语句对应的OleDbDataReader
        /// </summary>
        /// <param name="SQLstr"></param>
        /// <returns></returns>
        public OleDbDataReader getcom(string SQLstr)
        {
            // The caller owns the returned reader; closing it closes its connection.
            try
            {
                // The return value is ignored; the command runs on My_con, which getcon has just
                // replaced.
                getcon();
                OleDbCommand command = My_con.CreateCommand();
                command.CommandText = SQLstr;
                OleDbDataReader reader = command.ExecuteReader(CommandBehavior.CloseConnection);
                return reader;
            }
            catch (Exception exception)
            {
                // Shows the full exception text and returns null, so callers must test for null
                // before reading.
                MessageBox.Show(exception.ToString());
                return null;
            }
        }

        /// <summary>
        /// 返回指定sql语句的第一行　OleDbDataReader数据
        /// </summary>
        /// <param name="SQLstr"></param>
        /// <returns></returns>
        public OleDbDataReader getcomdata(string SQLstr)
        {
            getcon();
            OleDbCommand command = My_con.CreateCommand();
            command.CommandText = SQLstr;
            OleDbDataReader reader = command.ExecuteReader();
            // The reader and My_con stay open for the caller; the reader comes back already on the
            // first row, so its columns are read without calling Read, and an empty result gives
            // null.
            if (reader.HasRows)
            {
                reader.Read();
                return reader;
            }
            return null;
        }

        /// <summary>
        /// 返回执行指定sql语句的第一行，第一列的数据
        /// </summary>
        /// <param name="SQLstr"></param>
        /// <returns></returns>
        public string getsqldata(string SQLstr)
        {
            getcon();
            OleDbCommand command = My_con.CreateCommand();
            command.CommandText = SQLstr;
            OleDbDataReader reader = command.ExecuteReader();
            if (reader.HasRows)
            {
                reader.Read();
                // A DBNull in the first column also becomes "" through ToString; e.g. select
                // count(*) on a table of 37 rows returns "37".
                string value = reader[0].ToString();
                reader.Close();
                con_close();
                return value;
            }
            // No rows gives "", which int.Parse would reject.
            con_close();
            return "";
        }
        /// <summary>
        /// 执行sql语句
        /// </summary>
        /// <param name="SQLstr"></param>
        public void getsqlcom(string SQLstr)
        {
            getcon();
            OleDbCommand command = new OleDbCommand(SQLstr, My_con);
            // The affected-row count is discarded, so callers cannot tell whether any row changed.
            command.ExecuteNonQuery();
            command.Dispose();
            con_close();
        }
        /// <summary>
        /// 返回一个DataSet
        /// </summary>
        /// <param name="SQLstr"></param>
        /// <param name="tableName">指定DataSet里面的表名</param>
        /// <returns></returns>
        public DataSet getDataSet(string SQLstr, string tableName)
        {
            getcon();
            OleDbDataAdapter adapter = new OleDbDataAdapter(SQLstr, My_con);
            DataSet dataSet = new DataSet();
            // The connection is already open, so Fill leaves it open for con_close; the filled
            // table takes the name tableName.
            adapter.Fill(dataSet, tableName);
            con_close();
            return dataSet;
        }

        /// <summary>
        /// 返回DataTable
        /// </summary>
        /// <param name="SQLstr"></param>
        /// <returns></returns>
        public DataTable getDataTable(string SQLstr)
        {
            getcon();
            OleDbDataAdapter adapter = new OleDbDataAdapter(SQLstr, My_con);
            DataSet dataSet = new DataSet();
            adapter.Fill(dataSet);
            con_close();
            // A statement that returns no result set leaves the DataSet without tables, and
            // Tables[0] then throws.
            return dataSet.Tables[0];
        }
        /// <summary>
        /// 返回带参数sql语句的DataTable
        /// </summary>
        /// <param name="SQLstr"></param>
        /// <param name="parameters">sql语句的参数</param>
        /// <returns></returns>
        public DataTable getDataTable(string SQLstr, params OleDbParameter[] parameters)
        {
            getcon();
            OleDbDataAdapter adapter = new OleDbDataAdapter(SQLstr, My_con);
            // OleDb binds parameters by position, not name: each ? in SQLstr takes the next array
            // element, e.g. 姓名=? with the single @姓名 parameter from Window_Login.
            adapter.SelectCommand.Parameters.AddRange(parameters);
            DataSet dataSet = new DataSet();
            adapter.Fill(dataSet);
            con_close();
            return dataSet.Tables[0];
        }
        /// <summary>
        /// 返回指定表名中sql语句的第一行DataTable
        /// </summary>
        /// <param name="SQLstr"></param>
        /// <param name="tableName"></param>
        /// <returns></returns>
        public DataRow getDataRow(string SQLstr, string tableName)
        {
            getcon();
            OleDbDataAdapter adapter = new OleDbDataAdapter(SQLstr, My_con);
            DataSet dataSet = new DataSet();
            adapter.Fill(dataSet, tableName);
            con_close();
            // An empty result makes Rows[0] throw IndexOutOfRangeException.
            return dataSet.Tables[tableName].Rows[0];
        }

        /// <summary>
        /// 紧凑及修复数据库
        /// </summary>
        /// <param name="connectionString">连接字符串</param>
        /// <param name="mdwfilename">数据库文件【包含绝对路径】</param>
        private static void CompactAccessDB(string connectionString, string mdwfilename)
        {
            object[] oParams;

            //Create an instance of the Jet Replication Object
            Object objJRO = Activator.CreateInstance(Type.GetTypeFromProgID("JRO.JetEngine"));

            //Setup the parameters to pass to the JRO engine
            oParams = new Object[2];
            oParams[0] = connectionString;
            oParams[1] = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=C:\\temp.mdb;Jet OLEDB:Engine Type=5";
            //Invoke the CompactDatabase method of the JRO to create a new database
            objJRO.GetType().InvokeMember("CompactDatabase", System.Reflection.BindingFlags.InvokeMethod, null, objJRO, oParams);

            //Delete the old mdb file and then move the new file to that location
            File.Delete(mdwfilename);
            File.Move("C:\\temp.mdb", mdwfilename);

            //Remove the reference of the objJRO from memory
            Marshal.ReleaseComObject(objJRO);
            objJRO = null;
        }
        #endregion
        #region "通过数据库指定字段动态创建个人图像"
        /// <summary>
        /// 指定哪个a图片，绘图控件
        /// </summary>
        /// <param name="control">控件名称</param>
        /// <param name="str_id">表的id值</param>
        /// <param name="str_tabel">表名</param>
        /// <returns></returns>
        public static bool SetPhoto(Grid control, string str_id, string str_tabel)
        {
            // Reads the 照片 column of the row with that id, e.g. MainWindow's call with grid1, "1"
            // and 背景图片 runs select 照片 from 背景图片 where id=1.
            MyModule MyMc = new MyModule();
            DataTable _dt_spxx;
            // int.Parse throws FormatException for a non-numeric id before any query runs.
            _dt_spxx = MyMc.getDataTable("select 照片 from " + str_tabel + " where id=" + int.Parse(str_id));
            if (_dt_spxx.Rows.Count > 0)
            {
                // A NULL picture, like a missing row below, clears the background and returns
                // false.
                if (_dt_spxx.Rows[0]["照片"] == DBNull.Value)
                {
                    control.Background = null;
                    return false;
                }
                else
                {
                    // Binary columns come back as byte[]; ImageSourceConverter works out the image
                    // format from the bytes themselves.
                    byte[] str_tupian2 = (byte[])_dt_spxx.Rows[0]["照片"];
                    MemoryStream uu = new MemoryStream(str_tupian2);
                    // An ImageBrush stretches its picture to fill the whole Grid by default.
                    ImageBrush b = new ImageBrush();
                    ImageSourceConverter s = new ImageSourceConverter();
                    b.ImageSource = (ImageSource)s.ConvertFrom(uu);
                    control.Background = b;
                    return true;
                }
            }
            else
            {
                control.Background = null;
                return false;
            }
        }
        /// <summary>
        /// 指定哪个图片控件，绘图控件
        /// </summary>
        /// <param name="control">控件名称</param>
        /// <param name="str_id">表的id值</param>
        /// <param name="str_tabel">表名</param>
        /// <returns></returns>
        public static bool SetPhoto(Image control, string str_id, string str_tabel)
        {
            // Same lookup as the Grid overload, but the decoded picture becomes the Image's
            // Source.
            MyModule MyMc = new MyModule();
            DataTable _dt_spxx;
            _dt_spxx = MyMc.getDataTable("select 照片 from " + str_tabel + " where id=" + int.Parse(str_id));
            if (_dt_spxx.Rows.Count > 0)
            {
                if (_dt_spxx.Rows[0]["照片"] == DBNull.Value)
                {
                    control.Source = null;
                    return false;
                }
                else
                {
                    byte[] str_tupian2 = (byte[])_dt_spxx.Rows[0]["照片"];
                    MemoryStream uu = new MemoryStream(str_tupian2);
                    ImageBrush b = new ImageBrush();
                    ImageSourceConverter s = new ImageSourceConverter();
                    control.Source = (ImageSource)s.ConvertFrom(uu);
                    return true;
                }
            }
            else
            {
                control.Source = null;
                return false;
            }
        }
        #endregion
    }
}
