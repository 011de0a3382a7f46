/*
 * Holds shared exam settings and session state in static fields, and provides the helpers a
 * WinForms exam application uses: SQL against a Jet/Access database over OleDb, Word exam papers
 * built through COM automation, and assorted UI, XML, file, network and format checks. Each query
 * helper opens its connection through getcon, which stores it in the per-thread static My_con, and
 * con_close closes whatever that slot holds, so opening and closing must happen on the same
 * thread. Paper generation keeps state on the instance: shijuan creates wordApp and worddoc, Make
 * appends the sections and calls AddTableInWord, and baocun saves the document and quits Word. All
 * three calls must therefore go to one MyModule instance, in that order. The GetTips overloads
 * share TypeCount and TimuCount to number sections and questions across a paper.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Diagnostics;
using System.Globalization;
using Microsoft.Office.Interop.Word;
using System.Drawing;
using System.Security.Cryptography;
using System.Data.OleDb;
using System.Reflection;
using System.Windows.Forms;
using System.Text;
using System.Management;
using System.Linq;
using System.Threading;
using System.Xml;
using Application = System.Windows.Forms.Application;
using Font = System.Drawing.Font;
namespace DataClass
{
    /// <summary>
    /// 自定义的一些公共方法
    /// </summary>

    public class MyModule
    {
        /// <summary>
        /// Question-type names in a fixed order; the strings match the cases handled by the switch
        /// statements of both public GetTips overloads.
        /// </summary>
        public List<string> TxList = new List<string> { "单选题", "多选题", "判断题", "填空题", "简答题", "分析题" };
    
        /// <summary>
        /// Folders under the executable's directory; each path ends in a backslash, so a file name
        /// can be appended directly.
        /// </summary>
        public string imagePath = Application.StartupPath + "\\images\\";
        public string imagePath1 = Application.StartupPath + "\\testImages\\";
        public string imagePath2 = Application.StartupPath + "\\gongshi\\";
        /// <summary>
        /// Static, so every MyModule instance and every form see the same window reference; it is
        /// null until something assigns it.
        /// </summary>
        public static Form MainForm;
        /// <summary>
        /// Default DES key text, used by Encrypt when no strKey is given and always used by
        /// Decrypt; its UTF-16 bytes serve as both key and IV, so it must yield exactly 8 bytes.
        /// </summary>
        private static string encryptKey = "KEY0";
        //正式版定义为false
        public static bool WhetherReg = false;
        //退出系统-提现
        public static bool exit = false;
        public static string machineCode;
        //注册码
        public static string regCode;
        //看有没有进行验证
        public static bool boolreg = false;
        public static string str_name;
        public static string str_tel;
        public static string str_qq;
        public static string str_mail;
        public static string SoftName;
        public static string SoftVersion;
        /// <summary>
        /// Lower-case alias over the SoftVersion field; reading or writing either name changes the
        /// same value.
        /// </summary>
        public static string softversion { get { return SoftVersion; } set { SoftVersion = value; } }
        /// <summary>
        /// BoolUpdata appends "updateconfig.xml" directly to this value, so it needs a trailing
        /// slash.
        /// </summary>
        public static string UpdateUrl;
        public static string DownLoadUrl;

//试题参数定义
        //考试类型-等级考试-或者项目考试
        public static string titletype;
        //考试类别-一级-二级
        public static string ExamType;
        //考试类型-由考试类型决定
        public static string kaoshibianhao;
        //管理员-不是管理员是，考生编号
        public static string ManageNumber;
        //登录身份管理员为1，考试为2，复习为3
        public static string UserType;
        //考试类别集合
        public static List<ExamType> ExamList;

        //随机标题
        public static string TitleRandom = "order by newid()";
        //单选题分数
        public static double feng_danxuan = 2d;
        //判断题分数
        public static double feng_panduan = 1d;
        //多选题分数
        public static double feng_duoxuan = 3d;
        //填空题分数
        public static double feng_tiankong =1;
        //简答题分数
        public static double feng_jianda =3;
        //考试时间
        public static double shijian =45;
        //考试及格分数
        public static double passscore =60;

        public static int tihao;
        //姓名
        public static string Names;
        //准考证号
        public static string zkzhenghao;
        //考试科目
        public static string kemu;
        //单选题数量
        public static int shu_danxuan;
        //多选题数量
        public static int shu_duoxuan;
        //判断题数量
        public static int shu_panduan;
        //填空题-数量
        public static int shu_tiankong;
        //简答题-数量
        public static int shu_jianda;

        //考试时使用的数据源
        public static DataTable datatable;
//试题参数结束

        //考试结束时成绩
        public static double chengji;
        //考试开始时间
        public static string time_examstart;
        //考生编号
        public static string bianhao;
        #region 连接部分
       
        //数据库连接字符串
        public static string M_str_sqlcon = "provider=microsoft.jet.oledb.4.0; Data Source=" + Application.StartupPath + "/info.exe;Persist Security Info=False;Jet OLEDB:Database Password=DB_PASSWORD;";
        /// <summary>
        /// Property alias for M_str_sqlcon; getcon reads the field on every call, so a change here
        /// redirects every later query.
        /// </summary>
        public static string m_str_sqlcon { get { return M_str_sqlcon; } set { M_str_sqlcon = value; } }

        public static string Mean_SQL = "";
        public static string Mean_Table = "";
        public static string Mean_Field = "";

        /// <summary>
        /// ThreadStatic gives each thread its own connection slot: it starts null on every thread,
        /// getcon fills it, and con_close acts on the current thread's value, so a connection
        /// opened on one thread cannot be closed from another.
        /// </summary>
        [ThreadStatic]
        public static OleDbConnection My_con;
        public static string User_ID = "";
        public static string ShiJuan_id = "";
        public static string User_Name = "";
        //软件名称
        public static string name_rj;
        //添加题库时保存内容变量
        public static string timuneirong;
        public static string daanneirong;
        public static string tixing;
        public static int id_timu;

        #endregion
        /// <summary>
        /// Word automation objects created by shijuan and reused by Make, AddTableInWord and
        /// baocun; they are instance fields, so those calls only work on the MyModule that ran
        /// shijuan.
        /// </summary>
        private Microsoft.Office.Interop.Word.Application wordApp;
        private Microsoft.Office.Interop.Word.Document worddoc;
        /// <summary>
        /// Missing.Value stands in for omitted optional COM arguments; baocun passes Nothing by ref
        /// for every unused SaveAs, Close and Quit parameter.
        /// </summary>
        private object nothing = System.Reflection.Missing.Value;
        private object missing = System.Reflection.Missing.Value;
        private object Nothing = System.Reflection.Missing.Value;

        public static bool BoolNet;

        #region 试卷生成

        /// <summary>
        /// Section counter: GetTips turns it into a Chinese numeral and then increments it, and a
        /// value of zero marks the first section, where TimuCount is reset. Make sets it to 0 at
        /// the start of each paper.
        /// </summary>
        public  int TypeCount;
        /// <summary>
        /// Running question number across all sections of a paper, so numbering continues from one
        /// section into the next instead of restarting.
        /// </summary>
        public int TimuCount;

        #endregion

        #region  加密解密

        #region DES

        /// <summary>
        /// DES加密
        /// </summary>
        /// <returns></returns>
        public string Encrypt(string str, string strKey = null)
        {
            // Uses the provider's default CBC mode with PKCS7 padding and returns the ciphertext
            // as Base64. A UTF-16 input of n characters is 2n bytes, padded up to the next
            // multiple of 8; for example "ab" becomes 4 bytes, then 8 cipher bytes, then 12 Base64
            // characters.
            DESCryptoServiceProvider d = new DESCryptoServiceProvider();

            // Key and IV are the same UTF-16 bytes; a four-character key gives the 8 bytes DES
            // accepts, and any other length makes CreateEncryptor throw.
            byte[] key = System.Text.Encoding.Unicode.GetBytes(strKey ?? encryptKey);

            byte[] data = System.Text.Encoding.Unicode.GetBytes(str);
            MemoryStream MS = new MemoryStream();
            CryptoStream CS = new CryptoStream(MS, d.CreateEncryptor(key, key), CryptoStreamMode.Write);
            CS.Write(data, 0, data.Length);
            // FlushFinalBlock writes the last padded block; without it the final block would be
            // missing from MS and the output could not be decrypted.
            CS.FlushFinalBlock();
            return Convert.ToBase64String(MS.ToArray());
        }
        /// <summary>
        /// DES解密
        /// </summary>
        /// <returns></returns>
        public string Decrypt(string str)
        {
            // Reverses Encrypt, but always with encryptKey, so it only recovers strings encrypted
            // without a custom strKey. Bad Base64 throws FormatException; a wrong key or damaged
            // data throws CryptographicException at FlushFinalBlock.
            DESCryptoServiceProvider d = new DESCryptoServiceProvider();

            byte[] key = System.Text.Encoding.Unicode.GetBytes(encryptKey);

            byte[] data = Convert.FromBase64String(str);
            MemoryStream MS = new MemoryStream();
            CryptoStream cs = new CryptoStream(MS, d.CreateDecryptor(key, key), CryptoStreamMode.Write);
            cs.Write(data, 0, data.Length);
            cs.FlushFinalBlock();

            // Decodes as UTF-16 to match the encoding Encrypt used for the plaintext.
            return System.Text.Encoding.Unicode.GetString(MS.ToArray());
        }

        #endregion

        #region 产生唯一随机验证码
        /// <summary>
        /// 随机函数
        /// </summary>
        /// <param name="codeCount"></param>
        /// <returns></returns>
        public string GenerateCheckCode(int codeCount)
        {
            string str = string.Empty;

            byte[] buffer = new byte[4];
            using (RandomNumberGenerator random = RandomNumberGenerator.Create())
            {
                // Each pass appends one character, so the result has exactly codeCount characters;
                // zero or a negative count returns an empty string.
                for (int i = 0; i < codeCount; i++)
                {
                    char ch;
                    random.GetBytes(buffer);
                    // Masking with int.MaxValue clears the sign bit, so num is never negative and
                    // both remainders below stay in range.
                    int num = BitConverter.ToInt32(buffer, 0) & int.MaxValue;
                    // The parity of num picks the branch and also fixes the parity of the offset.
                    // An even num gives an even digit (num 14 gives '4'); an odd num gives a
                    // letter at an odd offset from 'A' (num 27 gives 27 % 26 = 1, which is 'B').
                    // The output therefore draws on 0, 2, 4, 6, 8 and B, D, ..., Z.
                    if ((num % 2) == 0)
                    {
                        ch = (char)(0x30 + ((ushort)(num % 10)));
                    }
                    else
                    {
                        ch = (char)(0x41 + ((ushort)(num % 0x1a)));
                    }
                    str = str + ch.ToString();
                }
            }

            return str;
        }
       
        #endregion
        #endregion
        #region 导出Excel
        /// <summary>
        /// Copies a DataTable cell by cell into a new Excel workbook and shows Excel to the user;
        /// nothing is saved, and the workbook stays open for the user. A null or empty table
        /// returns before Excel is started.
        /// </summary>
        public void ExportExcel(DataTable dt)
        {

            if (dt == null || dt.Rows.Count == 0)
            {
                return;
            }
            //初始化Excel
            Microsoft.Office.Interop.Excel.Application excel = (Microsoft.Office.Interop.Excel.Application)Activator.CreateInstance(Type.GetTypeFromCLSID(new Guid("00024500-0000-0000-C000-000000000046")));
            // If the COM class is not registered, CreateInstance throws a COMException, which
            // reaches the caller before this check runs.
            if (excel == null)
                return;

            CultureInfo OldCulture = Thread.CurrentThread.CurrentCulture;
            // The thread's culture is switched to en-US before any workbook call; OldCulture keeps
            // the previous culture.
            Thread.CurrentThread.CurrentCulture = new System.Globalization.CultureInfo("en-US");

            Microsoft.Office.Interop.Excel.Workbooks workBooks = excel.Workbooks;
            Microsoft.Office.Interop.Excel.Workbook workBook = workBooks.Add(Microsoft.Office.Interop.Excel.XlWBATemplate.xlWBATWorksheet);
            Microsoft.Office.Interop.Excel.Worksheet sheet1 = (Microsoft.Office.Interop.Excel.Worksheet)workBook.Worksheets[1];//取得sheet1
            Microsoft.Office.Interop.Excel.Range range = null;
            long totalCount = dt.Rows.Count;
            long rowRead = 0;

            // Row 1 holds the column names in bold; Excel indexes start at 1, so table column i
            // goes to Excel column i + 1.
            for (int i = 0; i < dt.Columns.Count; i++)
            {
                sheet1.Cells[1, i + 1] = dt.Columns[i].ColumnName;
                range = (Microsoft.Office.Interop.Excel.Range)sheet1.Cells[1, i + 1];
                range.Interior.ColorIndex = 15;//15代表灰色
                range.Font.Bold = true;
            }

            // Data starts at row 2, below the header. Each value is written as its ToString text,
            // so numbers and dates arrive as text formatted for en-US, and DBNull becomes an empty
            // cell.
            for (int i = 0; i < dt.Rows.Count; i++)
            {
                for (int j = 0; j < dt.Columns.Count; j++)
                {
                    sheet1.Cells[i + 2, j + 1] = dt.Rows[i][j].ToString();
                }

                rowRead++;
                float percent = (float)(100 * rowRead) / totalCount;

            }

            // Visible is set only after all cells are filled, so the user first sees the finished
            // sheet.
            excel.Visible = true;


        }
        #endregion

        #region"数据库相关类"
        /// <summary>           
        /// 连接数据库
        /// </summary>
        public OleDbConnection getcon()
        {
            // Creates a new connection on every call and stores it in My_con before opening it,
            // replacing whatever the slot held. If Open fails, the message is shown, null is
            // returned, and My_con keeps the new, closed connection.
            try
            {
                My_con = new OleDbConnection(M_str_sqlcon);
                My_con.Open();
                return My_con;
            }
            //如果出现错误说明数据库连接不成功            
            catch (Exception e)
            {
                MessageBox.Show(e.Message);
                return null;
            }
        }
        /// <summary>
        /// 关闭数据库
        /// </summary>
        public void con_close()
        {
            // Only an open connection is closed and disposed. My_con must already be set on this
            // thread, because a null slot throws NullReferenceException here.
            if (My_con.State == ConnectionState.Open)
            {
                My_con.Close();
                My_con.Dispose();
            }
        }

        /// <summary>
        /// 执行SQL语句，返回DataReader
        /// </summary>
        /// <param name="SQLstr"></param>
        /// <returns></returns>
        public OleDbDataReader getcom(string SQLstr)
        {
            try
            {
                getcon();
                OleDbCommand My_com = My_con.CreateCommand();
                My_com.CommandText = SQLstr;
                // CommandBehavior.CloseConnection ties the connection to the reader: closing the
                // reader also closes My_con.
                OleDbDataReader My_dr = My_com.ExecuteReader(CommandBehavior.CloseConnection);
                return My_dr;
            }
            catch (Exception e)
            {
                // Shows the whole exception, including the stack trace, and returns null, so
                // callers must handle a null reader.
                MessageBox.Show(e.ToString());
                return null;
            }
        }
        /// <summary>
        /// 执行SQL语句，返回DataReader
        /// </summary>
        /// <param name="SQLstr"></param>
        /// <returns></returns>
        public OleDbDataReader getcomdata(string SQLstr)
        {
            // Unlike getcom, nothing here catches exceptions and the reader has no
            // CloseConnection, so the connection stays open until the caller runs con_close. When
            // rows exist, the reader is already on the first row, so the caller reads fields
            // without calling Read; an empty result gives null.
            getcon();
            OleDbCommand My_com = My_con.CreateCommand();
            My_com.CommandText = SQLstr;
            OleDbDataReader My_dr = My_com.ExecuteReader();
            if (My_dr.HasRows)
            {
                My_dr.Read();
                return My_dr;
            }
            else
            {
                return null;
            }
        }
        /// <summary>
        /// 查询数据库中的信息，并以字符串的形式返回
        /// </summary>
        /// <param name="SQLstr">string</param>
        /// <returns>string</returns>
        public string getsqldata(string SQLstr)
        {
            // Returns the first column of the first row as text. A NULL value becomes "" through
            // ToString, the same result as an empty result set, so a caller cannot tell a NULL
            // value from a missing row.
            getcon();
            OleDbCommand My_com = My_con.CreateCommand();
            My_com.CommandText = SQLstr;
            OleDbDataReader My_dr = My_com.ExecuteReader();
            if (My_dr.HasRows)
            {
                My_dr.Read();
                return My_dr[0].ToString();
            }
            else
            {
                con_close();
                return "";
            }
        }
        /// <summary>
        /// 无返回值的执行语句：如增加，删除，修改数据
        /// </summary>
        /// <param name="SQLstr">string_查询语句</param>
        public void getsqlcom(string SQLstr)
        {
            // Runs one statement without parameters and closes the connection afterwards; an
            // exception from ExecuteNonQuery propagates to the caller.
            getcon();
            OleDbCommand My_com = new OleDbCommand(SQLstr, My_con);
            My_com.ExecuteNonQuery();
            My_com.Dispose();
            con_close();
        }
        /// <summary>
        /// 执行带参数的SQL语句：如增加，删除，修改数据
        /// </summary>
        /// <param name="SQLstr">string_查询语句</param>
        /// <param name="values">按顺序对应SQL语句中的?参数</param>
        public void getsqlcom(string SQLstr, params object[] values)
        {
            // Wraps the statement in a one-item list, so even a single statement runs inside a
            // transaction and is rolled back if it fails.
            getsqlcom(new List<SqlStrParameter> { new SqlStrParameter(SQLstr, values) });
        }
        /// <summary>
        /// 在一个事务中依次执行多条带参数的SQL语句
        /// </summary>
        public void getsqlcom(List<SqlStrParameter> list)
        {
            // All statements share one transaction on My_con. If any statement throws, every
            // earlier statement in the list is rolled back and the original exception is rethrown;
            // the connection is closed in every case. For example, an insert followed by an update
            // whose SQL fails leaves the table as it was, and an empty list commits an empty
            // transaction.
            getcon();
            OleDbTransaction tran = My_con.BeginTransaction();
            try
            {
                foreach (SqlStrParameter item in list)
                {
                    OleDbCommand My_com = new OleDbCommand(item.SqlStr, My_con, tran);
                    foreach (object value in item.Values)
                    {
                        // OleDb binds parameters by position, not by name, so every placeholder is
                        // named ? and the values must follow the order of the ? marks. A null
                        // value is sent as an empty string, not as NULL.
                        My_com.Parameters.AddWithValue("?", value ?? "");
                    }
                    My_com.ExecuteNonQuery();
                    My_com.Dispose();
                }
                tran.Commit();
            }
            catch
            {
                tran.Rollback();
                throw;
            }
            finally
            {
                con_close();
            }
        }
        /// <summary>
        /// 将数据库中的表格信息返回DataSet
        /// </summary>
        /// <param name="SQLstr">string_sql语句</param>
        /// <param name="tableName">数据集的名称</param>
        /// <returns></returns>
        public DataSet getDataSet(string SQLstr, string tableName)
        {
            
           // The adapter uses the connection getcon already opened, so Fill leaves it open and
           // con_close closes it afterwards; inside the new DataSet the result table is named
           // tableName.
           getcon();
            OleDbDataAdapter da = new OleDbDataAdapter(SQLstr, My_con);
            DataSet st = new DataSet();
            da.Fill(st, tableName);
            con_close();
            return st;
        }
        /// <summary>
        /// 返回DataTable
        /// </summary>
        /// <param name="SQLstr"></param>
        /// <returns></returns>
        public DataTable getDataTable(string SQLstr)
        {
            getcon();
            OleDbDataAdapter da = new OleDbDataAdapter(SQLstr, My_con);
            DataSet st = new DataSet();
            da.Fill(st);
            con_close();
            
            // Only the first result table is returned.
            return st.Tables[0];
            
        }
        /// <summary>
        /// 执行带参数的SQL语句，返回DataTable
        /// </summary>
        /// <param name="SQLstr"></param>
        /// <param name="values">按顺序对应SQL语句中的?参数</param>
        /// <returns></returns>
        public DataTable getParamDataTable(string SQLstr, params object[] values)
        {
            // Works like getDataTable, but adds positional ? parameters to the adapter's
            // SelectCommand; Make uses this to pass the paper number and the question type.
            getcon();
            OleDbDataAdapter da = new OleDbDataAdapter(SQLstr, My_con);
            foreach (object value in values)
            {
                da.SelectCommand.Parameters.AddWithValue("?", value ?? "");
            }
            DataSet st = new DataSet();
            da.Fill(st);
            con_close();

            return st.Tables[0];
        }
        /// <summary>
        /// 返回DataRow
        /// </summary>
        /// <param name="SQLstr"></param>
        /// <param name="tableName"></param>
        /// <returns></returns>
        public DataRow getDataRow(string SQLstr, string tableName)
        {
            getcon();
            OleDbDataAdapter da = new OleDbDataAdapter(SQLstr, My_con);
            DataSet st = new DataSet();
            da.Fill(st, tableName);
            
            con_close();

            // Returns the first row only; an empty result throws IndexOutOfRangeException here.
            // The DataRow stays usable after the connection closes because it lives in the
            // DataSet.
            return st.Tables[tableName].Rows[0];
        }
        /// <summary>
        /// 将数据库中信息读出，填入ComboBo对应项目中
        /// </summary>
        /// <param name="cobox">存储数据表明ComboBox的名称</param>
        /// <param name="SQLstr">查询系统科目表时所需SQL语句</param>
        /// <param name="n">读取系统数据中的第N-1列</param>
        public void KemuInfo(ComboBox cobox, string SQLstr, int n)
        {
            // Fills the combo box from column ordinal n (0-based) of each row, skipping empty and
            // NULL values, then selects the first item. If rows exist but every value is empty,
            // Items[0] throws and the message box reports it.
            try
            {
                cobox.Items.Clear();
                OleDbDataReader kemudr = getcom(SQLstr);
                if (kemudr.HasRows)
                {
                    while (kemudr.Read())
                    {
                        if (!string.IsNullOrEmpty(kemudr[n].ToString()))
                        {
                            cobox.Items.Add(kemudr[n].ToString());
                        }
                    }
                    cobox.Text = cobox.Items[0].ToString();
                }
                con_close();
            }
            catch (Exception e)
            {
                MessageBox.Show(e.ToString());

            }
        }
        /// <summary>
        /// 将数据库中信息读出，填入ComboBo对应项目中
        /// </summary>
        /// <param name="cobox">存储数据表明ComboBox的名称</param>
        /// <param name="SQLstr">查询系统科目表时所需SQL语句</param>
        /// <param name="col">读取系统数据中的列名</param>
        public void KemuInfo(ComboBox cobox, string SQLstr, string col)
        {
            // Reads through getDataTable, which already closes the connection, and looks values up
            // by column name. Count is checked before the first item is selected, so an all-empty
            // result leaves the box empty without an error.
            try
            {
                cobox.Items.Clear();
                foreach (DataRow row in getDataTable(SQLstr).Rows)
                {
                    if (!string.IsNullOrEmpty(row[col].ToString()))
                    {
                        cobox.Items.Add(row[col].ToString());
                    }
                }
                if (cobox.Items.Count > 0)
                {
                    cobox.Text = cobox.Items[0].ToString();
                }
            }
            catch (Exception e)
            {
                MessageBox.Show(e.ToString());
            }
        }
        /// <summary>
        /// 将数据库中信息读出，填入ComboBo对应项目中-不设置初始值
        /// </summary>
        /// <param name="cobox">存储数据表ComboBox的名称</param>
        /// <param name="SQLstr">查询系统科目表时所需SQL语句</param>
        /// <param name="n">读取系统数据中的第N-1列</param>
        public void KemuInfo1(ComboBox cobox, string SQLstr, int n)
        {
            // Fills the box like the ordinal overload of KemuInfo, but leaves Text untouched: no
            // entry is preselected, and an all-empty result raises no error.
            try
            {
                cobox.Items.Clear();
                OleDbDataReader kemudr = getcom(SQLstr);
                if (kemudr.HasRows)
                {
                    while (kemudr.Read())
                    {
                        if (!string.IsNullOrEmpty(kemudr[n].ToString()))
                        {
                            cobox.Items.Add(kemudr[n].ToString());
                        }
                    }
                   
                }
                con_close();
            }
            catch (Exception e)
            {
                MessageBox.Show(e.ToString());
            }
        }
        /// <summary>
        /// 数据库中数据的自动编码
        /// </summary>
        /// <param name="TableName"></param>
        /// <param name="field"></param>
        /// <returns>返回00001格式的数值</returns>
        public string GetAutocoding(string TableName, string field)
        {
            //返回00001格式的数值
            OleDbDataReader SJdr = getcom("select max(" + field + ") from " + TableName);
            // max() over an empty table returns one row holding NULL; ToString turns it into "",
            // which gives "00001". Otherwise the maximum is parsed, increased and padded to five
            // digits, so "00041" gives 42 and then "00042". Past 99999 the result grows longer,
            // for example "100000". A non-numeric maximum makes Convert.ToInt32 throw.
            int num = 0;
            if (SJdr.HasRows)
            {
                SJdr.Read();
                if (SJdr[0].ToString() == "")
                {
                    return "00001";
                }
                else
                {


                    num = Convert.ToInt32(SJdr[0].ToString());
                    num++;
                    string str = String.Format("{0:00000}", num);
                    con_close();
                    return str;
                }
            }
            else
            {
                con_close();
                return "00001";
            }
        }

        /// <summary>
        /// Applies the same numbering rule as GetAutocoding, but the caller supplies the whole
        /// query, which must return the current maximum in its first column.
        /// </summary>
        public string GetMaxNum(string sqlstr)
        {
            OleDbDataReader SJdr = getcom(sqlstr);
            int num = 0;
            if (SJdr.HasRows)
            {
                SJdr.Read();
                if (SJdr[0].ToString() == "")
                {
                    return "00001";
                }
                else
                {
                    num = Convert.ToInt32(SJdr[0].ToString());
                    num++;
                    string str = String.Format("{0:00000}", num);
                    con_close();
                    return str;
                }
            }
            else
            {
                con_close();
                return "00001";
            }
        }

        /// <summary>
        /// TableName is bound as the 题型 value, and ID is the column whose maximum is taken from 题库.
        /// The result is that maximum plus one, so a maximum of 12 gives 13; no matching rows (max
        /// is NULL) give 0 rather than 1.
        /// </summary>
        public long GetID(string TableName, string ID)
        {
            getcon();
            OleDbCommand My_com = new OleDbCommand("select max(" + ID + ") from  题库 where 题型=?", My_con);
            My_com.Parameters.AddWithValue("?", TableName ?? "");
            OleDbDataReader SJdr = My_com.ExecuteReader();
            int num = 0;
            if (SJdr.HasRows)
            {
                SJdr.Read();
                if (SJdr[0].ToString() == "")
                {
                    return 0;
                }
                else
                {


                    num = Convert.ToInt32(SJdr[0].ToString());
                    num = num = num + 1;
                    con_close();
                    return num;
                }
            }
            else
            {
                con_close();
                return 0;
            }
        }
        #endregion
        #region 生成试卷

        /// <summary>
        /// 生成试卷头格式
        /// </summary>
        /// <param name="kemu">标题</param>
        /// <param name="flag">副标题</param>
        /// <param name="banmian">尺寸大小</param>
        /// <param name="biaoti">小标题</param>
        public void shijuan(string kemu, string flag, string banmian, string biaoti)
        {
            // Starts a new hidden Word instance and document and stores them in wordApp and
            // worddoc. It sets the page layout and header file for one of three exact banmian
            // values, then writes the title lines. Any other banmian keeps Word's default page
            // setup and inserts no header file. Every exception ends in the same activation
            // message.
            try
            {
                object nothing = System.Reflection.Missing.Value;
                object Nothing = System.Reflection.Missing.Value;
                wordApp = (Microsoft.Office.Interop.Word.Application)Activator.CreateInstance(Type.GetTypeFromCLSID(new Guid("000209FF-0000-0000-C000-000000000046")));
                worddoc = wordApp.Documents.Add(ref nothing, ref nothing,
                ref nothing, ref nothing);
                wordApp.Visible = false;
                object missing = System.Reflection.Missing.Value;
                // The A3 landscape layout is split into two text columns and has a wider left
                // margin than the portrait layouts.
                if (banmian == "A3横版")
                {

                    worddoc.PageSetup.PaperSize = WdPaperSize.wdPaperA3;
                    worddoc.PageSetup.Orientation = WdOrientation.wdOrientLandscape;
                    worddoc.PageSetup.TextColumns.SetCount(2);
                    wordApp.ActiveDocument.PageSetup.TopMargin = wordApp.CentimetersToPoints(2);
                    wordApp.ActiveDocument.PageSetup.BottomMargin = wordApp.CentimetersToPoints(2);//下边距
                    wordApp.ActiveDocument.PageSetup.LeftMargin = wordApp.CentimetersToPoints(4);//左边距
                    wordApp.ActiveDocument.PageSetup.RightMargin = wordApp.CentimetersToPoints(2);//右边距
                    string str_path = Application.StartupPath + "\\卷头\\横板A3.rtf";
                    object oMissing = "";
                    object fALSE = false;
                    object tRUE = false;
                    // InsertFile places the header file's content at the end of the document; if
                    // the file under the 卷头 folder is missing, the call throws and the catch shows
                    // the activation message.
                    worddoc.Paragraphs.Last.Range.InsertFile(str_path, ref oMissing, ref fALSE, ref tRUE, ref tRUE);

                }
                if (banmian == "A4竖版")
                {

                    worddoc.PageSetup.Orientation = WdOrientation.wdOrientPortrait;
                    worddoc.PageSetup.PaperSize = WdPaperSize.wdPaperA4;
                    wordApp.ActiveDocument.PageSetup.TopMargin = wordApp.CentimetersToPoints(4);
                    wordApp.ActiveDocument.PageSetup.BottomMargin = wordApp.CentimetersToPoints(2);//下边距
                    wordApp.ActiveDocument.PageSetup.LeftMargin = wordApp.CentimetersToPoints(2);//左边距
                    wordApp.ActiveDocument.PageSetup.RightMargin = wordApp.CentimetersToPoints(2);//右边距
                    string str_path = Application.StartupPath + "\\卷头\\竖版A4.rtf";
                    object oMissing = "";
                    object fALSE = false;
                    object tRUE = false;
                    worddoc.Paragraphs.Last.Range.InsertFile(str_path, ref oMissing, ref fALSE, ref tRUE, ref tRUE);
                }

                if (banmian == "B5竖版")
                {

                    worddoc.PageSetup.Orientation = WdOrientation.wdOrientPortrait;
                    worddoc.PageSetup.PaperSize = WdPaperSize.wdPaperB5;
                    wordApp.ActiveDocument.PageSetup.TopMargin = wordApp.CentimetersToPoints(4);
                    wordApp.ActiveDocument.PageSetup.BottomMargin = wordApp.CentimetersToPoints(2);//下边距
                    wordApp.ActiveDocument.PageSetup.LeftMargin = wordApp.CentimetersToPoints(2);//左边距
                    wordApp.ActiveDocument.PageSetup.RightMargin = wordApp.CentimetersToPoints(2);//右边距
                    // B5 uses the same header file as A4, so only the paper size differs from the
                    // A4 branch.
                    string str_path = Application.StartupPath + "\\卷头\\竖版A4.rtf";
                    object oMissing = "";
                    object fALSE = false;
                    object tRUE = false;
                    worddoc.Paragraphs.Last.Range.InsertFile(str_path, ref oMissing, ref fALSE, ref tRUE, ref tRUE);
                }
                // Line spacing and justified alignment are applied to the current selection before
                // the title paragraphs are written.
                wordApp.Selection.ParagraphFormat.LineSpacing = 15f; //设置行距
                wordApp.Selection.ParagraphFormat.Alignment = WdParagraphAlignment.wdAlignParagraphJustify;

                string str_biaoti = biaoti;
                // Each title line follows one pattern: format the last paragraph, set its text,
                // then InsertParagraphAfter, so the next write goes into a fresh last paragraph
                // instead of replacing this one.
                worddoc.Paragraphs.Last.Range.ParagraphFormat.Alignment = WdParagraphAlignment.wdAlignParagraphCenter; //设置文字水平居中
                worddoc.Paragraphs.Last.Range.Font.Name = "楷体";
                worddoc.Paragraphs.Last.Range.Font.Size = 20f;
                worddoc.Paragraphs.Last.Range.Font.Bold = 1;

                worddoc.Paragraphs.Last.Range.Text = str_biaoti;

                worddoc.Paragraphs.Last.Range.InsertParagraphAfter();

                // The second line joins kemu and flag with no separator; for example, kemu "数学"
                // and flag "期末试卷" give "数学期末试卷".
                string str_kemu = kemu + flag;
                worddoc.Paragraphs.Last.Range.ParagraphFormat.Alignment = WdParagraphAlignment.wdAlignParagraphCenter;
                worddoc.Paragraphs.Last.Range.Font.Name = "黑体";
                worddoc.Paragraphs.Last.Range.Font.Size = 20f;
                worddoc.Paragraphs.Last.Range.Font.Bold = 0;

                worddoc.Paragraphs.Last.Range.Text = str_kemu;
                worddoc.Paragraphs.Last.Range.InsertParagraphAfter();

                worddoc.Paragraphs.Last.Range.ParagraphFormat.Alignment = WdParagraphAlignment.wdAlignParagraphCenter;
                // A blank spacer paragraph ends the heading. AddTableInWord later anchors its
                // score table at the document's fourth paragraph, so the number of paragraphs
                // written here and by the header file decides where that table lands.
                worddoc.Paragraphs.Last.Range.Text = "   ";
                worddoc.Paragraphs.Last.Range.InsertParagraphAfter();
               
            }
            catch (Exception)
            {

                MessageBox.Show("您的office还没有激活!!", "提示！");
            }
        }

        /// <summary>
        /// 生成每题试卷头部分格式
        /// </summary>
        /// <param name="str_content">题型描述</param>
        /// <param name="count">题目数量</param>
        /// <param name="score">每题分数</param>
        /// <returns></returns>
        private string GetTips(string str_content, int count, double score )
        {

            // Builds a section heading from the current TypeCount and then advances it; a
            // TypeCount of 0 also resets TimuCount, so a new paper restarts question numbers at 1.
            // Values 0 to 12 map to 一 through 十三; larger values leave the numeral empty but still
            // increment.
            string str_count = "";
            if (TypeCount == 0)
            {
                TimuCount = 0;
            }
            switch (TypeCount)
            {
                case 0:
                    str_count = "一";
                    break;
                case 1:
                    str_count = "二";
                    break;
                case 2:
                    str_count = "三";
                    break;
                case 3:
                    str_count = "四";
                    break;
                case 4:
                    str_count = "五";
                    break;
                case 5:
                    str_count = "六";
                    break;
                case 6:
                    str_count = "七";
                    break;
                case 7:
                    str_count = "八";
                    break;
                case 8:
                    str_count = "九";
                    break;
                case 9:
                    str_count = "十";
                    break;
                case 10:
                    str_count = "十一";
                    break;
                case 11:
                    str_count = "十二";
                    break;
                case 12:
                    str_count = "十三";
                    break;
            }
            TypeCount++;
            // For example, TypeCount 1, content "单项选择", count 10 and score 2 give
            // "二、单项选择（共10题，每题2分，共20分）"; the total is count times score.
            return string.Format("{0}、{1}（共{2}题，每题{3}分，共{4}分）", str_count, str_content, count, score, count * score);

        }

        /// <summary>
        /// 在试卷头部插入得分表
        /// </summary>
        /// <param name="list"></param>
        public void AddTableInWord(List<TxSetting> list)
        {
            try
            {
                // The table has one label column, one column per setting and a final total column,
                // so two settings give four columns. Row 1 holds the type names, row 2 each
                // TotalScore with the sum in the last column, and row 3 stays empty for the marked
                // scores. Any failure, such as a document with fewer than four paragraphs, is
                // swallowed, and no table is added.
                int columnCount = list.Count + 2;
                // The table is anchored at the fourth paragraph, near the top of the paper below
                // the heading lines, even though Make calls this method after all questions are
                // written.
                Microsoft.Office.Interop.Word.Range fnRange = this.worddoc.Paragraphs[4].Range;//每一个页框都要有一个Range
                object defaultTableBehavior = WdDefaultTableBehavior.wdWord8TableBehavior;
                object autoFitBehavior = WdAutoFitBehavior.wdAutoFitWindow;
                Microsoft.Office.Interop.Word.Table newTable = fnRange.Tables.Add(fnRange, 3, columnCount, ref defaultTableBehavior, ref autoFitBehavior);//新建表格
                newTable.Rows.Alignment = WdRowAlignment.wdAlignRowCenter;//表格对齐方式
                newTable.PreferredWidth = 90.0f;//表格根据百分比自动调整列宽,percent 表示百分比
                newTable.PreferredWidthType = WdPreferredWidthType.wdPreferredWidthPercent;//表格根据百分比自动调整列宽
                newTable.Borders.OutsideLineStyle = WdLineStyle.wdLineStyleDouble;//设置表格的外边框线型为双线
                newTable.Borders.InsideLineStyle = WdLineStyle.wdLineStyleSingle;//设置表格的内部框线型为连续线段
                newTable.Range.Bold = 1;
                newTable.Range.Font.Bold = 1;
                newTable.Range.Font.Size = 12;
                newTable.Range.Font.Name = "黑体";
                newTable.Range.ParagraphFormat.Alignment = WdParagraphAlignment.wdAlignParagraphCenter;
                newTable.Cell(1, 1).Range.Text = "项次";
                newTable.Cell(2, 1).Range.Text = "应得分";
                newTable.Cell(3, 1).Range.Text = "实得分";

                // Columns 2 to list.Count + 1 map to list indexes 0 to list.Count - 1, hence the i
                // - 2 offset.
                for (int i = 2; i <= list.Count + 1; i++)
                {
                    newTable.Cell(1, i).Range.Text = list[i - 2].Tx;
                    newTable.Cell(2, i).Range.Text = list[i - 2].TotalScore + "";
                }
                newTable.Cell(1, list.Count + 2).Range.Text = "总分";
                newTable.Cell(2, list.Count + 2).Range.Text = "" + list.Sum(s => s.TotalScore);

            }
            catch (Exception)
            {
            }
        }
        /// <summary>
        /// 输出题目内容
        /// </summary>
        /// <param name="settingList"></param>
        /// <param name="field"></param>
        /// <param name="number"></param>
        public void Make(List<TxSetting> settingList, string field, string number)
        {
            // Resets TypeCount, so GetTips numbers sections from 一 and restarts TimuCount. For
            // each setting it loads that type's questions for the paper, writes a heading and then
            // each question, and records TotalScore. Settings with no rows are skipped entirely
            // and keep their earlier TotalScore.
            TypeCount = 0;
            string str_sql = "";
            string str_number = "";
            foreach (var item in settingList)
            {
                // boolreg decides the paper number: the caller's number when true, otherwise the
                // fixed number "00001"; both branches run the same query text.
                if (boolreg)
                {
                    str_sql = "SELECT b." + field + "  from 试卷 a  inner  JOIN 题库 b   ON (a.备注 = b.id and a.试卷编号=? and b.题目类型=?) order by a.备注";
                    str_number = number;
                }
                else
                {
                    str_sql = "SELECT b." + field + "  from 试卷 a inner  JOIN 题库 b   ON (a.备注 = b.id and a.试卷编号=? and b.题目类型=?) order by a.备注";
                    str_number = "00001";
                }
                // The two ? placeholders take the paper number and then item.Tx, in that order.
                DataTable table = getParamDataTable(str_sql, str_number, item.Tx);
                if (table.Rows.Count > 0)
                {
                    // IndexOf is above 0 only when field contains 答案, because the query starts
                    // with "SELECT b." and no other part of its text contains those characters.
                    // Such columns are written as plain text; every other column is read as RTF
                    // bytes.
                    bool boolself = str_sql.IndexOf("答案") > 0;//判断是否是文本查询结果
                    string str_tips = GetTips(item.MiaoShu, table.Rows.Count, item.Score);
                    // This product is the value AddTableInWord shows in the 应得分 row for this type.
                    item.TotalScore = item.Score * table.Rows.Count;
                    worddoc.Paragraphs.Last.Range.ParagraphFormat.Alignment = WdParagraphAlignment.wdAlignParagraphCenter;
                    worddoc.Paragraphs.Last.Range.Font.Name = "楷体";
                    worddoc.Paragraphs.Last.Range.Font.Bold = 0;
                    worddoc.Paragraphs.Last.Range.Font.Size = 12;
                    worddoc.Paragraphs.Last.Range.ParagraphFormat.Alignment = WdParagraphAlignment.wdAlignParagraphLeft; //设置文字为左对齐                    
                    worddoc.Paragraphs.Last.Range.Text = str_tips;

                    worddoc.Paragraphs.Last.Range.InsertParagraphAfter();
                    foreach (DataRow item1 in table.Rows)
                    {
                        // TimuCount is not reset per section, so numbering runs through the whole
                        // paper; ten single-choice questions followed by a multiple-choice section
                        // start that section at 11.
                        TimuCount++;
                        RichTextBox rich = null;

                        worddoc.Paragraphs.Last.Range.ParagraphFormat.Alignment = WdParagraphAlignment.wdAlignParagraphLeft; //设置文字为左对齐
                        worddoc.Paragraphs.Last.Range.Font.Name = "宋体";
                        worddoc.Paragraphs.Last.Range.Font.Bold = 0;
                        worddoc.Paragraphs.Last.Range.Font.Size = 12;
                        if (boolself)
                        {
                            // A plain-text row gets its number, its text and a line break in a
                            // single write.
                            worddoc.Paragraphs.Last.Range.Text = string.Format("{0}、{1}\n", TimuCount, item1[0].ToString());
                        }
                        else
                        {
                            worddoc.Paragraphs.Last.Range.Text = TimuCount + "、";
                            rich = new RichTextBox();
                            // The cell must hold a byte array of RTF; DBNull or any other type
                            // makes the cast throw, and nothing in Make catches the exception.
                            byte[] msIni = (byte[])item1[0];
                            MemoryStream ms = new MemoryStream(msIni, false);
                            rich.LoadFile(ms, RichTextBoxStreamType.RichText);
                            rich.Font = new Font("宋体", 12);
                            rich.SelectAll();
                            // The formatted content travels through the system clipboard,
                            // replacing what it held, and is pasted at the end of the story, so it
                            // follows the number just written.
                            rich.Copy();
                            object start = WdUnits.wdStory;
                            object end = Missing.Value;
                            wordApp.ActiveWindow.Selection.EndKey(ref start, ref end);
                            wordApp.ActiveWindow.Selection.PasteAndFormat(WdRecoveryType.wdPasteDefault);
                            // item.konghang empty paragraphs follow each RTF question to leave
                            // room for the answer; zero or a negative value adds none.
                            for (int i = 0; i < item.konghang; i++)
                            {
                                wordApp.ActiveWindow.Selection.InsertParagraphAfter();
                            }
                        }
                    }
                }
            }
            // Only settings with a positive TotalScore, which in practice are the sections that
            // received questions, appear in the score table.
            var list = settingList.Where(s => s.TotalScore > 0).ToList();
            //插入得分表
            AddTableInWord(list);
        }
        /// <summary>
        /// 保存Word文档
        /// </summary>
        /// <param name="path">文档保存地址</param>
        public void baocun(object path)
        {
            //savepath1:保存地址以后缀名为.doc
            object format;
            try
            {
                // Saves in Word's binary .doc format, then closes the document and quits the Word
                // instance shijuan started, so wordApp and worddoc cannot be used afterwards.
                format = WdSaveFormat.wdFormatDocument;
                worddoc.SaveAs(ref path, ref format, ref Nothing, ref Nothing, ref Nothing, ref Nothing, ref Nothing, ref Nothing, ref Nothing, ref Nothing, ref Nothing, ref Nothing, ref Nothing, ref Nothing, ref Nothing, ref Nothing);
                worddoc.Close(ref Nothing, ref Nothing, ref Nothing);
                wordApp.Quit(ref Nothing, ref Nothing, ref Nothing);
            }
            catch (Exception)
            {
                // A failed save, for example because the target file is open in Word, shows this
                // message.
                MessageBox.Show("您要生成的试卷处于打开状态，请关闭后，重新生成！", "提示！");
            }
            DialogResult dr = MessageBox.Show("试卷生成成功,是否打开？", "提示！", MessageBoxButtons.YesNo, MessageBoxIcon.Asterisk);
            if (dr == DialogResult.Yes)
            {
                try
                {
                    string str = path.ToString();
                    // A path that already ends in .doc, in any letter case, is opened as given;
                    // otherwise ".doc" is appended. For example, "卷1" opens "卷1.doc" and "a.DOC"
                    // opens unchanged.
                    int pos = str.LastIndexOf(".");
                    if (pos > -1 && str.Substring(pos).ToLower() == ".doc")
                    {
                        // Process.Start on a document path opens it with the program registered
                        // for its extension.
                        Process.Start(str);
                    }
                    else
                    {
                        Process.Start(str + ".doc");

                    }
                }
                catch (Exception)
                {
                    MessageBox.Show("自动打开失败，请手动打开？", "提示！");
                }
            }
        }
        #endregion

        #region  通用窗体方法

        #region 动态生成菜单类方法
        /// <summary>
        /// 动态生成菜单
        /// </summary>
        /// <param name="treeV">左菜单树</param>
        /// <param name="MenuS">菜单bar</param>
        public void GetMenu(TreeView treeV, MenuStrip MenuS)
        {
            // Mirrors the menu strip into the tree view, three levels deep, copying only the item
            // text; deeper submenus are ignored. Every item is cast to ToolStripDropDownItem, so a
            // separator or any other non-drop-down item at any level throws InvalidCastException.
            // Nodes are appended, so a second call duplicates the tree.
            for (int i = 0; i < MenuS.Items.Count; i++)
            {


                TreeNode tmpNode = treeV.Nodes.Add(MenuS.Items[i].Text);

                ToolStripDropDownItem item = (ToolStripDropDownItem)MenuS.Items[i];
                if (item.HasDropDownItems && item.DropDownItems.Count > 0)
                {
                    for (int j = 0; j < item.DropDownItems.Count; j++)
                    {
                        TreeNode tmpNode1 = tmpNode.Nodes.Add(item.DropDownItems[j].Text);
                        ToolStripDropDownItem item1 = (ToolStripDropDownItem)item.DropDownItems[j];
                        if (item1.HasDropDownItems && item1.DropDownItems.Count > 0)
                        {
                            for (int k = 0; k < item1.DropDownItems.Count; k++)
                            {
                                TreeNode tmpNode2 = tmpNode1.Nodes.Add(item1.DropDownItems[k].Text);
                            }
                        }
                    }
                }
            }
        }
        #endregion

        #region 清空窗体上控件的值
        /// <summary> 
        /// 清空窗体上控件的值 
        /// </summary> 
        /// <param name="Con">需要清除的控件集</param> 
        public void Clear_Control(Control.ControlCollection Con)
        {
            // Matches the exact runtime type name, so subclasses of these controls are left alone.
            // Only controls directly in Con are visited, not those inside panels or group boxes,
            // and hidden controls keep their values.
            foreach (Control container in Con)
            {
                if (((container.GetType().Name == "TextBox")) && ((TextBox)container).Visible)
                {
                    ((TextBox)container).Clear();
                }
                if (((container.GetType().Name == "MaskedTextBox")) && ((MaskedTextBox)container).Visible)
                {
                    ((MaskedTextBox)container).Clear();
                }
                // Setting Text to "" clears the typed text; the list items stay in place.
                if (((container.GetType().Name == "ComboBox")) && ((ComboBox)container).Visible)
                {
                    ((ComboBox)container).Text = "";
                }
                if (((container.GetType().Name == "PictureBox")) && ((PictureBox)container).Visible)
                {
                    ((PictureBox)container).Image = null;
                }
            }
        }
        #endregion

        #region  操作XML文件

        /// <summary>
        /// 获取属性值
        /// </summary>
        /// <param name="Dir">xml文件位置</param>
        /// <param name="nodeinfo">根节点</param>
        /// <param name="nodename">节点名称</param>
        /// <param name="attribute">节点属性</param>
        /// <returns></returns>
        public string GetXmlInfo(string Dir, string nodeinfo, string nodename, string attribute)
        {
            // A missing file returns "" without an exception; BoolUpdata passes that value on to
            // Convert.ToDateTime.
            if (!File.Exists(Dir))
            {
                return "";
            }
            string returnstr = "";
            XmlDocument doc = new XmlDocument();
            // A null resolver keeps XmlDocument from fetching external DTDs or entities while it
            // loads.
            doc.XmlResolver = null;

            doc.Load(Dir);
            // nodeinfo is an XPath expression evaluated from the document root; if it matches
            // nothing, SelectSingleNode returns null and ChildNodes throws NullReferenceException.
            XmlNodeList nodeList = doc.SelectSingleNode(nodeinfo).ChildNodes;//获取根节点的所有子节点
            foreach (XmlNode xn in nodeList)//遍历所有子节点
            {

                // Each child is cast to XmlElement, so a comment or text node directly under the
                // root throws InvalidCastException; when several children share nodename, the last
                // one wins.
                XmlElement xe = (XmlElement)xn;
                if (xe.Name == nodename)
                {
                    //获取节点的属性值
                    returnstr = xe.GetAttribute(attribute);
                }
            }
            // The document is written back to the same path, so even this lookup needs write
            // access to the file, and the saved layout can differ from the original whitespace.
            doc.Save(Dir);
            return returnstr;
        }
        /// <summary>
        /// 获得特定节点的值（该节点没有属性值）
        /// </summary>
        /// <param name="Dir">文件所在的目录</param>
        /// <param name="nodeinfo">根节点</param>
        /// <param name="nodename">节点名称</param>
        /// <returns></returns>
        public string GetXmlInfo(string Dir, string nodeinfo, string nodename)
        {
            // Performs the same lookup as the attribute overload, but returns the matching
            // element's InnerText, which joins the text of all its descendants.
            if (!File.Exists(Dir))
            {
                return "";
            }
            string returnstr = "";
            XmlDocument doc = new XmlDocument();
            doc.XmlResolver = null;
            doc.Load(Dir);
            XmlNodeList nodeList = doc.SelectSingleNode(nodeinfo).ChildNodes;//获取根节点的所有子节点
            foreach (XmlNode xn in nodeList)//遍历所有子节点
            {
                XmlElement xe = (XmlElement)xn;
                if (xe.Name == nodename)
                {
                    //获取节点的文本值
                    returnstr = xe.InnerText;
                }
            }
            doc.Save(Dir);
            return returnstr;
        }
        #endregion
        #region 文件夹操作
        /// <summary>
        /// 复制文件夹
        /// </summary>
        /// <param name="srcdir"></param>
        /// <param name="desdir"></param>
        public void CopyDirectory(string srcdir, string desdir)
        {
            // Copies the source folder itself, not only its content, into desdir: srcdir
            // "C:\\a\\b" with desdir "D:\\x" produces "D:\\x\\b". A trailing backslash on desdir
            // is handled, so no double separator appears.
            string folderName = srcdir.Substring(srcdir.LastIndexOf("\\") + 1);

            string desfolderdir = desdir + "\\" + folderName;

            if (desdir.LastIndexOf("\\") == (desdir.Length - 1))
            {
                desfolderdir = desdir + folderName;
            }
            // The destination folder is only created while copying a file or subfolder, so an
            // empty srcdir creates nothing at the destination.
            string[] filenames = Directory.GetFileSystemEntries(srcdir);

            foreach (string file in filenames)// 遍历所有的文件和目录
            {
                // A subfolder is created first, so even an empty one appears, and the method then
                // recurses with desfolderdir as the new target, recreating the folder by name
                // beneath the copy.
                if (Directory.Exists(file))// 先当作目录处理如果存在这个目录就递归Copy该目录下面的文件

                {
                    string currentdir = desfolderdir + "\\" + file.Substring(file.LastIndexOf("\\") + 1);
                    if (!Directory.Exists(currentdir))
                    {
                        Directory.CreateDirectory(currentdir);
                    }

                    CopyDirectory(file, desfolderdir);
                }
                else // 否则直接Copy文件
                {

                    string srcfileName = file.Substring(file.LastIndexOf("\\") + 1);

                    srcfileName = desfolderdir + "\\" + srcfileName;



                    if (!Directory.Exists(desfolderdir))
                    {
                        Directory.CreateDirectory(desfolderdir);
                    }

                    // Files that IsFileInUse reports as locked are skipped without notice; all
                    // others overwrite any existing file of the same name.
                    if (!IsFileInUse(file))
                    {
                        File.Copy(file, srcfileName, true);
                    }

                }

            }
        }

        #endregion
        #region  网络相关


        /// <summary>
        /// 判断网络是否通畅
        /// </summary>
        /// <returns></returns>
        public bool boolnet()
        {
            try
            {
                // Pings the host from the application settings once, with the default timeout; a
                // non-success status or any exception, such as an unresolvable host, gives false.
                System.Net.NetworkInformation.Ping p1 = new System.Net.NetworkInformation.Ping();
                System.Net.NetworkInformation.PingReply pr;
                pr = p1.Send(Properties.Settings.Default.PingHost);
                if (pr.Status == System.Net.NetworkInformation.IPStatus.Success)
                {
                    return true;
                }
                else
                {
                    return false;
                }
            }
            catch (Exception)
            {
                return false;
            }

        }

        /// <summary>
        /// 判断是否需要更新
        /// </summary>
        public void BoolUpdata()
        {
            // Downloads the server's updateconfig.xml to a temporary file and compares the Date
            // attribute of UpdateTime under UpdateInfo with the local copy. When the server date
            // is later, it starts Update.exe with UpdateUrl as its argument. A failed download
            // skips all of this. An empty or unparsable date makes Convert.ToDateTime throw out of
            // this method before the temporary file is deleted.
            string xmlfilename = Application.StartupPath + "\\temp_config.xml";
            string localxmlfile = Application.StartupPath + "\\updateconfig.xml";
            if (DownLoadFile(UpdateUrl + "updateconfig.xml", xmlfilename))
            {
                string serververSION = GetXmlInfo(xmlfilename, "UpdateInfo", "UpdateTime", "Date");
                string localverSION = GetXmlInfo(localxmlfile, "UpdateInfo", "UpdateTime", "Date");
                // Both dates are parsed with the current culture, so both files must use a format
                // that culture reads; equal dates start no update.
                if (Convert.ToDateTime(serververSION) > Convert.ToDateTime(localverSION))
                {
                    if (File.Exists(Application.StartupPath + "\\Update.exe"))
                    {
                        Process.Start(Application.StartupPath + "\\Update.exe", UpdateUrl);
                    }
                    
                }
                // The temporary copy is deleted whether or not an update was started.
                File.Delete(xmlfilename);
            }
        }
        /// <summary>
        /// 下载文件
        /// </summary>
        /// <param name="url">http地址</param>
        /// <param name="fileName">文件名</param>
        /// <returns></returns>
        public bool DownLoadFile(string url, string fileName)
        {
            try
            {
                System.Net.HttpWebRequest Req = (System.Net.HttpWebRequest)System.Net.WebRequest.Create(url);
                System.Net.WebResponse Resp = Req.GetResponse();
                Resp.GetResponseStream();
                // Copies the response body in 1 KB chunks until Read returns 0, which marks the
                // end of the stream.
                byte[] bt = new byte[1024];
                System.IO.Stream Stm = CreateFile(fileName);
                System.IO.Stream fs = Resp.GetResponseStream();
                int ii;
                do
                {
                    ii = fs.Read(bt, 0, bt.Length);
                    if (ii > 0)
                    {
                        Stm.Write(bt, 0, ii);
                    }
                }
                while (ii > 0);
                Stm.Close();
                fs.Close();
                return true;
            }
            catch
            {
                // Any failure, including an HTTP error status that GetResponse throws, returns
                // false.
                return false;
            }
        }
        /// <summary>
        /// Creates the target folder when it is missing, then creates or truncates the file and
        /// returns it open for writing; the caller must close the stream.
        /// </summary>
        private static FileStream CreateFile(string fileName)
        {
            string path = System.IO.Path.GetDirectoryName(fileName);
            if (!Directory.Exists(path))
            {
                Directory.CreateDirectory(path);
            }
            return System.IO.File.Create(fileName);
        }

        /// <summary>
        /// 判断文件是否被占用
        /// </summary>
        /// <param name="fileName"></param>
        /// <returns></returns>
        public bool IsFileInUse(string fileName)
        {
            // Tries an exclusive read open with FileShare.None; success means no other handle was
            // open. Any failure counts as in use, including a missing file or denied access, so
            // CopyDirectory skips those files as well.
            bool inUse = false;

            FileStream fs = null;
            try
            {

                fs = new System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read,
                System.IO.FileShare.None);

                fs.Close();
            }
            catch
            {
                inUse = true;

            }
            return inUse;// true表示正在使用,false没有使用

        }
        #endregion
        #region  格式验证

        /// <summary>
        /// 验证Email地址格式是否正确
        /// </summary>
        /// <param name="strIn">Email地址</param>
        /// <returns>true 或 false</returns>
        public static bool IsValidEmail(string strIn)
        {

            // Return true if strIn is in valid email format.
            return System.Text.RegularExpressions.Regex.IsMatch(strIn,
                   @"^([\w-\.]+)@((\[[0-9]{1,3}\.[0-9]{1,3}\.[0-9]{1,3}\.)|(([\w-]+\.)+))([a-zA-Z]{2,4}|[0-9]{1,3})(\]?)$");
        }
        /// <summary>
        /// 验证电话号码是否正确
        /// </summary>
        /// <param name="strPhone">字符串</param>
        /// <returns>true 或 false</returns>
        public static bool validatePhone(string strPhone)
        {
            // The pattern has no anchors, so it matches anywhere in the string: 3 or 4 digits, an
            // optional hyphen, then 7 or 8 digits. For example, "010-12345678" and "tel
            // 0101234567x" both pass.
            return System.Text.RegularExpressions.Regex.IsMatch(strPhone, @"\d{3,4}-{0,1}\d{7,8}"); //验证电话号码的正则表达式
        }
        /// <summary>
        /// 是否手机
        /// </summary>
        /// <param name="str_handset"></param>
        /// <returns></returns>
        public static bool IsHandset(string str_handset)
        {
            //第一位为1，
            //第二位可以为3,4,5,7,8其他位数为0-9
            string RegexTel = @"^[1]+[3,4,7,5,8]+\d{9}";
            // Anchored only at the start: one or more 1s, one or more characters from the class,
            // then 9 digits. "13912345678" passes, and so does that number followed by further
            // text.
            if (System.Text.RegularExpressions.Regex.IsMatch(str_handset, RegexTel))
            {
                return true;
            }
            else
            {
                return false;
            }
        }
        /// <summary>
        /// 判断QQ
        /// </summary>
        /// <param name="str_handset"></param>
        /// <returns></returns>
        public static bool IsQQ(string str_handset)
        {
            //5到12位数字
            string RegexTel = @"^\d{5,12}$";
            // Anchored at both ends, so only the whole string is tested: "12345" passes, while
            // "1234" and "12345a" fail.
            if (System.Text.RegularExpressions.Regex.IsMatch(str_handset, RegexTel))
            {
                return true;
            }
            else
            {
                return false;
            }
        }
        /// <summary>
        /// 判断是否有汉字
        /// </summary>
        /// <param name="str_handset"></param>
        /// <returns></returns>

        public bool IsChinese(string str_handset)
        {
            // Returns true as soon as one character lies between U+4E00 and U+9FBB, in the CJK
            // unified ideographs block; an empty string gives false and a null string throws.
            char[] charSet = str_handset.ToCharArray();

            for (int i = 0; i < charSet.Length; i++)
            {
                if (charSet[i] >= 0x4e00 && charSet[i] <= 0x9fbb)
                {
                    return true;
                }
            }
            return false;
        }
        #endregion
        public bool panduan()
        {
            // Tests for Word by trying to create its COM object. On failure it asks the user,
            // opens a download page chosen by the OS bitness if the user agrees, and returns false
            // either way.
            bool ifoffice = true;
            try
            {

                Microsoft.Office.Interop.Word.Application word = (Microsoft.Office.Interop.Word.Application)Activator.CreateInstance(Type.GetTypeFromCLSID(new Guid("000209FF-0000-0000-C000-000000000046")));

            }
            catch (Exception)
            {
                ifoffice = false;
            }
            if (ifoffice == false)
            {
                if (MessageBox.Show("您的电脑没有安装office办公软件!安装后可正常使用,是否下载安装?", "提示", MessageBoxButtons.OKCancel, MessageBoxIcon.Warning) == DialogResult.OK)
                {
                    if (Environment.Is64BitOperatingSystem)
                    {
                        System.Diagnostics.Process.Start("http://downloads.example/office/x64");
                    }
                    else
                    {
                        System.Diagnostics.Process.Start("http://downloads.example/office/x86");
                    }
                }
            }
            return ifoffice;
        }
        /// <summary>   
        /// 压缩Access数据库   
        /// </summary>   
        /// <param name="connectionString">连接数据库的字符串</param>   
        /// <param name="mdwfilename">被压缩的数据库文件名包括路径</param>   
        private static void CompactAccessDB(string connectionString, string mdwfilename)
        {
            object[] oParams;
            // JRO is late-bound through reflection, so no interop reference is needed;
            // CompactDatabase writes a compacted copy to a temporary file on C:, which then
            // replaces mdwfilename.
            object objJRO = Activator.CreateInstance(Type.GetTypeFromProgID("JRO.JetEngine"));
            oParams = new object[] { connectionString, "Provider=Microsoft.Jet.OLEDB.4.0;Data;Source=C:\\temp.mdb;Jet OLEDB:Engine Type=5" };
            objJRO.GetType().InvokeMember("CompactDatabase", BindingFlags.InvokeMethod, null, objJRO, oParams);
            // The original is deleted first because File.Move throws when the destination exists;
            // the database must not be open while this runs.
            File.Delete(mdwfilename);
            File.Move("C:\\temp.mdb", mdwfilename);
            System.Runtime.InteropServices.Marshal.ReleaseComObject(objJRO);
            objJRO = null;
        }
        #endregion
        #region 生成图片路径至数据库

        /// <summary>
        /// 从文件中获取 写入到数据库
        /// </summary>
        public static bool ChangePhoto(System.Windows.Forms.Control control, string str_id,string str_tabel)
        {
            try
            {
                // Lets the user pick an image, rejects files over 3 MB, stores the raw bytes in
                // the 照片 column of str_tabel for row str_id, then reloads the picture into the
                // control through SetPhoto. Cancelling the dialog returns false without touching
                // the database.
                OpenFileDialog openFileDialog = new OpenFileDialog();
                openFileDialog.Filter = "图像文件(*.BMP;*.JPG;*.GIF;*.png)|*.BMP;*.JPG;*.GIF;*.png";
                openFileDialog.RestoreDirectory = true;

                if (openFileDialog.ShowDialog() == DialogResult.OK)
                {
                    FileInfo info = new FileInfo(openFileDialog.FileName);
                    // Size in MB, at 1048576 bytes per MB: a 3,500,000-byte file is about 3.34 and
                    // is rejected, while a file of exactly 3 MB passes because the test is
                    // strictly greater.
                    float fileSize = info.Length / 1048576f;
                    if (fileSize > 3)
                    {
                        MessageBox.Show("图片大小不能超过3M,目前图片大小" + fileSize.ToString() + "M", "提示！");
                        return false;
                    }
                    string updatesql = "update "+str_tabel+" set 照片=? where id=?";

                    // getcon on a throwaway instance still fills the shared per-thread My_con,
                    // which is why con_close on another new instance later closes this same
                    // connection.
                    OleDbConnection con = new MyModule().getcon();

                    OleDbCommand cmd = new OleDbCommand(updatesql, con);

                    //把新图片添加到数据库
                    FileStream upFileStream = new FileStream(openFileDialog.FileName, FileMode.Open);
                    BinaryReader br = new BinaryReader(upFileStream);
                    Byte[] content = br.ReadBytes((int)upFileStream.Length);
                    //添加参数
                    cmd.Parameters.AddWithValue("?", content);
                    // The parameters are positional: the image bytes fill the first ? and the id
                    // the second. A non-numeric str_id makes int.Parse throw, and the catch
                    // reports it.
                    cmd.Parameters.AddWithValue("?", int.Parse(str_id));
                    //执行
                    cmd.ExecuteNonQuery();
                    br.Close();
                    upFileStream.Close();
                    upFileStream.Dispose();
                    new MyModule().con_close();
                    //把控件的图像控件更新
                    MyModule.SetPhoto(control, str_id, str_tabel);
                    return true;
                }
                else
                {
                    return false;
                }


            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message+"\n更换照片失败!", "提示！");
                return false;
            }
        }

        public static bool SetPhoto(System.Windows.Forms.Control control, string str_id,string str_tabel)
        {
            try
            {
                // str_id is parsed as an integer before it goes into the SQL text, so a
                // non-numeric id throws FormatException, which the catch reports.
                DataTable dt = new MyModule().getDataTable("select 照片 from " + str_tabel + " where id="+int.Parse(str_id));
                if (dt.Rows.Count > 0 )
                {
                    if (dt.Rows[0]["照片"] == System.DBNull.Value)
                    {
                        control.BackgroundImage = null;
                        return false;
                    }
                    // The column must hold a byte array; a value that is neither DBNull nor byte[]
                    // makes the cast throw. The MemoryStream stays open because Image.FromStream
                    // needs its stream for the whole lifetime of the image.
                    byte[] imgData = (byte[])dt.Rows[0]["照片"];
                    //取得图像数据流
                    MemoryStream ms = new MemoryStream(imgData);
                    //根据图像数据流创建图像对象
                    control.BackgroundImage = System.Drawing.Image.FromStream(ms);
                    return true;
                }
                else
                {
                    control.BackgroundImage = null;
                    return false;
                }
            

               
            }
            catch (System.Exception ex)
            {
                MessageBox.Show(ex.Message, "提示！");
                return false;
            }
        }
        public static bool SetPhoto(System.Windows.Forms.Control control, DataRow row)
        {
            try
            {
                // Decodes the picture the same way as the id overload, but from a row already
                // loaded; a row without a 照片 column makes the indexer throw ArgumentException,
                // which is caught and shown.
                if (row["照片"] == System.DBNull.Value)
                {
                    control.BackgroundImage = null;
                    return false;
                }
                byte[] imgData = (byte[])row["照片"];
                //取得图像数据流
                MemoryStream ms = new MemoryStream(imgData);
                //根据图像数据流创建图像对象
                control.BackgroundImage = System.Drawing.Image.FromStream(ms);
                return true;

            }
            catch (System.Exception ex)
            {
                MessageBox.Show(ex.Message, "提示！");
                return false;
            }
        }
        /// <summary>
        /// 设置图片为空
        /// </summary>
        /// <param name="control"></param>
        public static void SetNullImage(System.Windows.Forms.Control control, string str_id,string str_tabel,bool boolsetimage)
        {
            // Writes DBNull into 照片 for row str_id, then shows either the nophoto resource or no
            // image, depending on boolsetimage. Nothing here catches exceptions, so a failed
            // connection or a non-numeric id reaches the caller.
            string updatesql = "update "+str_tabel+" set 照片=? where id=?";


            OleDbConnection con = new MyModule().getcon();
            OleDbCommand cmd = new OleDbCommand(updatesql, con);

            cmd.Parameters.AddWithValue("?", System.DBNull.Value);
            cmd.Parameters.AddWithValue("?", int.Parse(str_id));

            cmd.ExecuteNonQuery();

            new MyModule().con_close();
            //更改控件图片
            if (boolsetimage)
            {
                control.BackgroundImage = Properties.Resources.nophoto;
            }
            else
            {
                control.BackgroundImage = null;
            }
        }
        #endregion
        #region 处理题库中数据

        /// <summary>
        /// 根据题型获取提示信息
        /// </summary>
        /// <param name="tx"></param>
        /// <param name="count"></param>
        /// <param name="flag"></param>
        /// <param name="str_daan">放到试卷答案头部</param>
        /// <returns></returns>
        public string GetTips(string tx, int count, int flag, out string str_daan)
        {
            // Shares TypeCount and TimuCount with the private overload: a TypeCount of 0 resets
            // TimuCount, and TypeCount advances on every call, even when flag yields empty
            // strings. Only the numerals 一 to 八 are mapped here, so from the ninth section on the
            // numeral is empty.
            string str_count = "";
            double str_score=0 ;
            if (TypeCount == 0)
            {
                TimuCount = 0;
            }
            switch (TypeCount)
            {
                case 0:
                    str_count = "一";
                    break;
                case 1:
                    str_count = "二";
                    break;
                case 2:
                    str_count = "三";
                    break;
                case 3:
                    str_count = "四";
                    break;
                case 4:
                    str_count = "五";
                    break;
                case 5:
                    str_count = "六";
                    break;
                case 6:
                    str_count = "七";
                    break;
                case 7:
                    str_count = "八";
                    break;
            }
            string miaoshu = "";
            // Single-choice, multiple-choice and true/false scores come from the static feng_
            // fields, so changing those fields changes the headings; fill-in, short-answer and
            // analysis use fixed scores of 2, 5 and 10. An unknown tx leaves a score of 0 and an
            // empty description.
            switch (tx)
            {
                case "单选题":
                    str_score = feng_danxuan;
                    miaoshu = "根据题目要求，在选项中选出一个正确答案。";
                    break;
                case "多选题":
                    str_score = feng_duoxuan;
                    miaoshu = "在选项中选出您认为正确的答案";
                    break;
                case "判断题":
                    str_score = feng_panduan;
                    miaoshu = "判断题目的说法是否正确，并在选项中选出一个正确答案。";
                    break;
                case "填空题":
                    str_score = 2;
                    miaoshu = "根据题目内容，在括号内填入相应的内容。";
                    break;
                case "简答题":
                    str_score = 5;
                    miaoshu = "根据题目要求作答。";
                    break;
                case "分析题":
                    str_score = 10;
                    miaoshu = "根据题目要求作答。";
                    break;
            }

            TypeCount++;
            // flag 0 gives full headings with counts and scores, flag 1 gives only the numeral and
            // type, and any other value gives empty strings. For example, flag 0, TypeCount 2, tx
            // "多选题", count 5 and feng_duoxuan 3 set str_daan to "三、多选题（5题，每题3分，共15分）", and the
            // return value adds the description after the type.
            if (flag == 0)
            {
                str_daan = string.Format("{0}、{1}（{2}题，每题{3}分，共{4}分）", str_count, tx, count, str_score, count * str_score);
                return string.Format("{0}、{1}（{2},{3}题，每题{4}分，共{5}分）", str_count, tx, miaoshu, count, str_score, count * str_score);
            }
            else if (flag == 1)
            {
                str_daan = string.Format("{0}、{1}", str_count, tx);
                return string.Format("{0}、{1},{2}", str_count, tx, miaoshu);
            }
            else
            {
                str_daan = "";
                return "";
            }
        }

        public string GetTips(string tx)
        {
            // Touches no counters. A known type gives text such as "(单选题)根据题目要求，在选项中选出一个正确答案。"; an
            // unknown tx gives only the type in parentheses and a full stop, for example "(x)。".
            string miaoshu = "";
            switch (tx)
            {
                case "单选题":
                    miaoshu = "根据题目要求，在选项中选出一个正确答案";
                    break;
                case "多选题":
                    miaoshu = "在选项中选出您认为正确的答案";
                    break;
                case "判断题":
                    miaoshu = "判断题目是否正确，并在选项中选出您认为正确的答案";
                    break;
                case "填空题":
                    miaoshu = "根据题目内容，在括号内填入相应的内容";
                    break;
                case "简答题":
                    miaoshu = "根据题目要求作答";
                    break;
                case "分析题":
                    miaoshu = "根据题目要求作答";
                    break;
            }
            return "(" + tx + ")" + miaoshu + "。";
        }
        #endregion
    }

}
