/*
 * Stores and loads question rows of the tiku table in an Access file through the Jet OLE DB
 * provider, with the rich question and answer bodies kept as RTF bytes in blob columns.
 * Constructing access saves the file name in a static field. Instance methods then need Open to
 * create the shared connection, while static methods build, open and close their own connection
 * from that static name on every call. List reads fill the static ListRecds, which
 * updateToListViewNF copies into a list view, and single-row reads fill the static currentRecord,
 * whose rich text boxes receive the loaded RTF and mirror it into their S2 copies. Recd holds one
 * list row and sorts by Id, and RecdInDetail holds one full row together with its rich text boxes.
 */
using System;
using System.Data;
using System.IO;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Data.OleDb;
using ELREVEL.CTRL;
using System.Text.RegularExpressions;


namespace ELREVEL.DATABASE
{
    /// <summary>
    /// Instance members share one connection, one command and one reader across calls. Static
    /// members share ListRecds, currentRecord and sAccessDbFileName with every instance, so the
    /// last constructor call that found its file decides which database the static methods use.
    /// </summary>
    public class access
    {
        /************************ Varable ***************************/
        public static List<Recd> ListRecds = new List<Recd>();
        /// <summary>
        /// A single shared detail record: both GetOneRecd overloads clear and refill it, so
        /// anything reading it sees only the most recently loaded row.
        /// </summary>
        public static RecdInDetail currentRecord = new RecdInDetail();
        /// <summary>
        /// Set only when the constructor finds the file; otherwise it stays null.
        /// </summary>
        public string _connectionString;
        /// <summary>
        /// Static, so it outlives any instance. The static methods build their connection strings
        /// from it, and Open treats the empty string as "no file chosen".
        /// </summary>
        public static string sAccessDbFileName = "";
        /// <summary>
        /// Created anew by every Open call; all instance queries and writes run on it.
        /// </summary>
        public OleDbConnection _odcConnection;
        /// <summary>
        /// Each instance method replaces this command with its own.
        /// </summary>
        public OleDbCommand odCommand;
        /// <summary>
        /// Each instance query stores its reader here, replacing the previous one.
        /// </summary>
        public OleDbDataReader odrReader;
        /*************************************************************/

        public access(string fileName)
        {
            // When the file is missing nothing is set, so the static file name keeps whatever an
            // earlier instance stored.
            if (md.FileExisted(fileName))
            {
                sAccessDbFileName = fileName;
                // The string names the Jet 4.0 provider, the file and the database password. Every
                // static method rebuilds the same string from sAccessDbFileName.
                _connectionString = @"Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + fileName
                    + ";Persist Security Info=False;Jet OLEDB:Database Password=DB_PASSWORD_PLACEHOLDER";
            }
        }

        public void Open()
        {
            // Returns quietly when no constructor has accepted a file yet, leaving _odcConnection
            // unset.
            if (sAccessDbFileName.Equals("")) return;
            try
            {
                _odcConnection = new OleDbConnection(_connectionString);
                _odcConnection.Open();
            }
            catch (Exception)
            {
                // Any failure, whatever its cause, is replaced by one message naming the file, so
                // the provider's own error text is not passed on.
                throw new Exception("尝试打开 " + sAccessDbFileName + " 失败, 请确认文件是否存在！");
            }
        }

        /// <summary>
        /// Swallows every exception, including the one raised when Open never ran, so Close can be
        /// called in any state.
        /// </summary>
        public void Close()
        {
            try
            {
                _odcConnection.Close();
            }
            catch { }
        }

        /// <summary>
        /// Needs Open to have run, because it uses _odcConnection directly without CheckConnection.
        /// It matches term, round and ID together, uses only the first matching row, and leaves
        /// currentRecord as Clear left it when nothing matches.
        /// </summary>
        public void GetOneRecd(string phase, string round, string id)
        {
            currentRecord.Clear();
            odCommand = _odcConnection.CreateCommand();
            // OleDb binds these placeholders by position, not by name, so the AddWithValue calls
            // must stay in the same order as the placeholders in the text.
            odCommand.CommandText = "select * from tiku where 期数=@phase and 环节=@round and ID=@id";
            odCommand.Parameters.AddWithValue("@phase", phase ?? "");
            odCommand.Parameters.AddWithValue("@round", round ?? "");
            odCommand.Parameters.AddWithValue("@id", id ?? "");
            odrReader = odCommand.ExecuteReader();
            while (odrReader.Read())
            {
                // Ordinals follow the table's column order, which matches the column list in
                // InsertOneRecord: 1 term, 2 round, 3 ID, 4 out flag, 5 title, 6 answer, 7 type, 8
                // to 11 scores and times, 12 shared, 13 to 18 rich bodies, 19 and 20 the extra
                // fields. Ordinal 0 is not read, and reordering the table's columns breaks every
                // reader here.
                currentRecord.Id = md.atoi(odrReader[3].ToString());
                currentRecord.Term = odrReader[1].ToString();
                currentRecord.Round = odrReader[2].ToString();
                currentRecord.Type = odrReader[7].ToString();
                // A DBNull blob leaves the stream null, as Clear set it. A non-null cell is cast
                // to byte[] and wrapped in a stream rewound to 0.
                if (!odrReader[13].Equals(DBNull.Value)) currentRecord.msTitle1 = GetMS((byte[])odrReader[13]);
                if (!odrReader[14].Equals(DBNull.Value)) currentRecord.msTitle2 = GetMS((byte[])odrReader[14]);
                if (!odrReader[15].Equals(DBNull.Value)) currentRecord.msTitle3 = GetMS((byte[])odrReader[15]);
                if (!odrReader[16].Equals(DBNull.Value)) currentRecord.msAnswer1 = GetMS((byte[])odrReader[16]);
                if (!odrReader[17].Equals(DBNull.Value)) currentRecord.msAnswer2 = GetMS((byte[])odrReader[17]);
                if (!odrReader[18].Equals(DBNull.Value)) currentRecord.msAnswer3 = GetMS((byte[])odrReader[18]);
                currentRecord.ScorePlus = odrReader[8].ToString();
                currentRecord.ScoreMinus = odrReader[9].ToString();
                currentRecord.TimeRace = odrReader[10].ToString();
                currentRecord.TimeAnswer = odrReader[11].ToString();
                currentRecord.Outed = odrReader[4].ToString();
                currentRecord.Shared = odrReader[12].ToString();
                currentRecord.Other1 = odrReader[19].ToString();
                currentRecord.Other2 = odrReader[20].ToString();
                currentRecord.Title = odrReader[5].ToString();

                // Only line feeds at either end are stripped and a carriage return is kept, so
                // "A\r\n" becomes "A\r".
                currentRecord.CorrectAnswer = odrReader[6].ToString().Trim(new char[1] { '\n' });

                // The ?. skips the load for a null stream, and the length test also skips an empty
                // one, so in both cases the box stays as Clear left it.
                if (currentRecord.msTitle1?.Length > 0) currentRecord.tBox1.LoadFile(currentRecord.msTitle1, RichTextBoxStreamType.RichText);
                if (currentRecord.msTitle2?.Length > 0) currentRecord.tBox2.LoadFile(currentRecord.msTitle2, RichTextBoxStreamType.RichText);
                if (currentRecord.msTitle3?.Length > 0) currentRecord.tBox3.LoadFile(currentRecord.msTitle3, RichTextBoxStreamType.RichText);
                if (currentRecord.msAnswer1?.Length > 0) currentRecord.aBox1.LoadFile(currentRecord.msAnswer1, RichTextBoxStreamType.RichText);
                if (currentRecord.msAnswer2?.Length > 0) currentRecord.aBox2.LoadFile(currentRecord.msAnswer2, RichTextBoxStreamType.RichText);
                if (currentRecord.msAnswer3?.Length > 0) currentRecord.aBox3.LoadFile(currentRecord.msAnswer3, RichTextBoxStreamType.RichText);

                // Each S2 box gets its own copy of the loaded RTF instead of sharing the control,
                // so the two can sit on different forms. A box skipped above copies its cleared
                // content.
                currentRecord.tBox1S2.Rtf = currentRecord.tBox1.Rtf;
                currentRecord.tBox2S2.Rtf = currentRecord.tBox2.Rtf;
                currentRecord.tBox3S2.Rtf = currentRecord.tBox3.Rtf;
                currentRecord.aBox1S2.Rtf = currentRecord.aBox1.Rtf;
                currentRecord.aBox2S2.Rtf = currentRecord.aBox2.Rtf;
                currentRecord.aBox3S2.Rtf = currentRecord.aBox3.Rtf;
                // Only the first row the provider returns is loaded.
                break;
            }
        }

        /// <summary>
        /// Builds its own connection from the static file name, so it works without Open. It
        /// matches on ID alone, so when several terms or rounds share an ID, the row loaded is
        /// whichever one the provider returns first.
        /// </summary>
        public static void GetOneRecd(string id)//不用打开数据库就能读取
        {
            currentRecord.Clear();
            string strConn = @"Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + sAccessDbFileName
                        + ";Persist Security Info=False;Jet OLEDB:Database Password=DB_PASSWORD_PLACEHOLDER";
            OleDbConnection conn = new OleDbConnection(strConn);
            // The open happens before the try, so a failure here reaches the caller directly and
            // the finally block does not run for it.
            conn.Open();
            try
            {
                if (conn.State == ConnectionState.Closed) conn.Open();
                OleDbCommand comm = conn.CreateCommand();
                comm.CommandText = @"select * from tiku where ID=@id";
                comm.Parameters.AddWithValue("@id", id ?? "");
                OleDbDataReader rd = comm.ExecuteReader();
                while (rd.Read())
                {
                    // Id comes from the argument through md.atoi, not from column 3 as in the
                    // instance overload.
                    currentRecord.Id = md.atoi(id);
                    currentRecord.Term = rd[1].ToString();
                    currentRecord.Round = rd[2].ToString();
                    currentRecord.Type = rd[7].ToString();
                    if (!rd[13].Equals(DBNull.Value)) currentRecord.msTitle1 = GetMS((byte[])rd[13]);
                    if (!rd[14].Equals(DBNull.Value)) currentRecord.msTitle2 = GetMS((byte[])rd[14]);
                    if (!rd[15].Equals(DBNull.Value)) currentRecord.msTitle3 = GetMS((byte[])rd[15]);
                    if (!rd[16].Equals(DBNull.Value)) currentRecord.msAnswer1 = GetMS((byte[])rd[16]);
                    if (!rd[17].Equals(DBNull.Value)) currentRecord.msAnswer2 = GetMS((byte[])rd[17]);
                    if (!rd[18].Equals(DBNull.Value)) currentRecord.msAnswer3 = GetMS((byte[])rd[18]);
                    currentRecord.ScorePlus = rd[8].ToString();
                    currentRecord.ScoreMinus = rd[9].ToString();
                    currentRecord.TimeRace = rd[10].ToString();
                    currentRecord.TimeAnswer = rd[11].ToString();
                    currentRecord.Outed = rd[4].ToString();
                    currentRecord.Shared = rd[12].ToString();
                    currentRecord.Other1 = rd[19].ToString();
                    currentRecord.Other2 = rd[20].ToString();
                    currentRecord.Title = rd[5].ToString();

                    currentRecord.CorrectAnswer = rd[6].ToString().Trim(new char[1] { '\n' });

                    if (currentRecord.msTitle1?.Length > 0) currentRecord.tBox1.LoadFile(currentRecord.msTitle1, RichTextBoxStreamType.RichText);
                    if (currentRecord.msTitle2?.Length > 0) currentRecord.tBox2.LoadFile(currentRecord.msTitle2, RichTextBoxStreamType.RichText);
                    if (currentRecord.msTitle3?.Length > 0) currentRecord.tBox3.LoadFile(currentRecord.msTitle3, RichTextBoxStreamType.RichText);
                    if (currentRecord.msAnswer1?.Length > 0) currentRecord.aBox1.LoadFile(currentRecord.msAnswer1, RichTextBoxStreamType.RichText);
                    if (currentRecord.msAnswer2?.Length > 0) currentRecord.aBox2.LoadFile(currentRecord.msAnswer2, RichTextBoxStreamType.RichText);
                    if (currentRecord.msAnswer3?.Length > 0) currentRecord.aBox3.LoadFile(currentRecord.msAnswer3, RichTextBoxStreamType.RichText);

                    currentRecord.tBox1S2.Rtf = currentRecord.tBox1.Rtf;
                    currentRecord.tBox2S2.Rtf = currentRecord.tBox2.Rtf;
                    currentRecord.tBox3S2.Rtf = currentRecord.tBox3.Rtf;
                    currentRecord.aBox1S2.Rtf = currentRecord.aBox1.Rtf;
                    currentRecord.aBox2S2.Rtf = currentRecord.aBox2.Rtf;
                    currentRecord.aBox3S2.Rtf = currentRecord.aBox3.Rtf;
                    break;
                }
                comm.Dispose();
            }
            catch (Exception ex)
            {
                // Query and read failures go to the caller, after the finally block below has
                // closed the connection.
                throw ex;
            }
            finally
            {
                // The connection is closed and disposed only while it is open; this is where each
                // static query releases its connection.
                if (conn.State == ConnectionState.Open)
                {
                    conn.Close();
                    conn.Dispose();
                }
            }
        }


        /// <summary>
        /// Replaces ListRecds with the rows of one term and round, sorted by Id. The filter "未出"
        /// keeps rows whose 题目已出 is '否', "已出" keeps '是', and any other value, including the default
        /// empty string, keeps all rows.
        /// </summary>
        public static void GetAllRecds_AscendingById(string termNum, string roundName, string filter = "")//不用打开数据库就能读取
        {
            string strConn = @"Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + sAccessDbFileName
                        + ";Persist Security Info=False;Jet OLEDB:Database Password=DB_PASSWORD_PLACEHOLDER";
            OleDbConnection conn = new OleDbConnection(strConn);
            conn.Open();
            try
            {
                if (conn.State == ConnectionState.Closed) conn.Open();
                OleDbCommand comm = conn.CreateCommand();
                string tmpStr = "select * from tiku where 期数=@term and 环节=@round";
                if (filter == "未出") tmpStr = "select * from tiku where 期数=@term and 环节=@round and 题目已出='否'";
                if (filter == "已出") tmpStr = "select * from tiku where 期数=@term and 环节=@round and 题目已出='是'";
                comm.CommandText = tmpStr;
                comm.Parameters.AddWithValue("@term", termNum ?? "");
                comm.Parameters.AddWithValue("@round", roundName ?? "");
                OleDbDataReader rd = comm.ExecuteReader();
                // The list is cleared only after ExecuteReader succeeds, so a failed query leaves
                // the previous contents in place.
                ListRecds.Clear();
                while (rd.Read())
                {
                    Recd record = new Recd();
                    record.Term = rd[1].ToString();
                    record.Round = rd[2].ToString();
                    record.Id = md.atoi(rd[3].ToString());
                    record.Outed = rd[4].ToString();
                    record.Title = rd[5].ToString();
                    // Unlike the detail loaders, the answer text is kept as stored, line feeds
                    // included, and the rich blobs in columns 13 to 18 are not read.
                    record.CorrectAnswer = rd[6].ToString();
                    record.Type = rd[7].ToString();
                    record.ScorePlus = rd[8].ToString();
                    record.ScoreMinus = rd[9].ToString();
                    record.TimeRace = rd[10].ToString();
                    record.TimeAnswer = rd[11].ToString();
                    record.Shared = rd[12].ToString();
                    record.Other1 = rd[19].ToString();
                    record.Other2 = rd[20].ToString();

                    ListRecds.Add(record);
                }
                // Sorting goes through Recd.CompareTo, so rows are ordered by numeric Id: 10, 2, 7
                // become 2, 7, 10. List.Sort is not stable, so rows with equal Id can come out in
                // any order.
                ListRecds.Sort();
                comm.Dispose();
            }
            catch (Exception ex)
            {
                throw ex;
            }
            finally
            {
                if (conn.State == ConnectionState.Open)
                {
                    conn.Close();
                    conn.Dispose();
                }
            }
        }

        /// <summary>
        /// Works like the method above but across every round of one term. The default filter is
        /// "未出", so a call with only a term returns just the rows marked '否'; any string other than
        /// "未出" or "已出" returns all rows. Rows keep the provider's order unless byOrder is true.
        /// </summary>
        public static void GetAllRecds(string termNum, string filter = "未出", bool byOrder = false)//不用打开数据库就能读取
        {
            string strConn = @"Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + sAccessDbFileName
                        + ";Persist Security Info=False;Jet OLEDB:Database Password=DB_PASSWORD_PLACEHOLDER";
            OleDbConnection conn = new OleDbConnection(strConn);
            conn.Open();
            try
            {
                if (conn.State == ConnectionState.Closed) conn.Open();
                OleDbCommand comm = conn.CreateCommand();
                string tmpStr = "select * from tiku where 期数=@term";
                if (filter == "未出") tmpStr = "select * from tiku where 期数=@term and 题目已出='否'";
                if (filter == "已出") tmpStr = "select * from tiku where 期数=@term and 题目已出='是'";
                comm.CommandText = tmpStr;
                comm.Parameters.AddWithValue("@term", termNum ?? "");
                OleDbDataReader rd = comm.ExecuteReader();
                ListRecds.Clear();
                while (rd.Read())
                {
                    Recd record = new Recd();
                    record.Term = rd[1].ToString();
                    record.Round = rd[2].ToString();
                    record.Id = md.atoi(rd[3].ToString());
                    record.Outed = rd[4].ToString();
                    record.Title = rd[5].ToString();
                    record.CorrectAnswer = rd[6].ToString();
                    record.Type = rd[7].ToString();
                    record.ScorePlus = rd[8].ToString();
                    record.ScoreMinus = rd[9].ToString();
                    record.TimeRace = rd[10].ToString();
                    record.TimeAnswer = rd[11].ToString();
                    record.Shared = rd[12].ToString();
                    record.Other1 = rd[19].ToString();
                    record.Other2 = rd[20].ToString();

                    ListRecds.Add(record);
                }
                if (byOrder) ListRecds.Sort();
                comm.Dispose();
            }
            catch (Exception ex)
            {
                throw ex;
            }
            finally
            {
                if (conn.State == ConnectionState.Open)
                {
                    conn.Close();
                    conn.Dispose();
                }
            }
        }

        /// <summary>
        /// Takes the leading digits of the trimmed title when a full stop or 、 follows them, and
        /// otherwise returns "ID" plus the id. For example, "12. 题目" gives "12", "3、题目" gives "3",
        /// and "题目" with id "45" gives "ID45". A null title throws at Trim.
        /// </summary>
        public static string CreateRollName(string id, string title)
        {
            Regex reg1 = new Regex(@"^([0-9]+)[.]");
            Match mc1 = reg1.Match(title.Trim());
            string strr1 = mc1.Groups[1].Value;

            Regex reg2 = new Regex(@"^([0-9]+)[、]");
            Match mc2 = reg2.Match(title.Trim());
            string strr2 = mc2.Groups[1].Value;

            // Both patterns are anchored at the start and need a different character right after
            // the digits, so at most one of them can match.
            if (strr1.Length > 0) return strr1;
            else if (strr2.Length > 0) return strr2;
            else
            {
                strr1 = "ID" + id;
                return strr1;
            }
        }

        //因为RichTextBox读入Access后再读出来就变成字符串了。
        //所以我得用MemeryStream。
        //     textbox ==> memeryStream
        //                              ==> database
        //     database ==>
        //                   memeryStream ==> RichTextBox.LoadFile
        public void InsertOneRecord(string id, string qishu, string huanjie,
                        string title, string answer, string type,
                        RichTextBox titile1, RichTextBox titile2, RichTextBox titile3, RichTextBox answer1, RichTextBox answer2, RichTextBox answer3,
                        string plus, string minus, string timeQD, string timeDT,
                        string outed, string shared, string other1, string other2)
        {
            string format = @"|" + plus + @"|" + minus + @"|";
            // There are twenty columns, twenty placeholders and twenty parameters, tied together
            // by position only. A new column must go into the column list, the values list and the
            // AddWithValue calls at the same position.
            string strSQL = @"insert into tiku(期数,环节,ID,题目已出,题目内容,答案内容,题目类型"
                + @",分数加,分数减,抢答时间,答题时间,题目共享,题目内容1,题目内容2,题目内容3,答案内容1,答案内容2,答案内容3"
                + @",其它1,其它2) values (@qishu,@huanjie,@id,@outed,@title,@answer,@type,"
                + @"@plus,@minus,@timeQD,@timeDT,@shared,@title1,@title2,@title3,@answer1,@answer2,@answer3,"
                + @"@other1,@other2)";

            odCommand = new OleDbCommand(strSQL, _odcConnection);
            // Null text arguments become empty strings. The rich boxes are not checked, so a null
            // box throws inside GetMS.
            odCommand.Parameters.AddWithValue("@qishu", qishu ?? "");
            odCommand.Parameters.AddWithValue("@huanjie", huanjie ?? "");
            odCommand.Parameters.AddWithValue("@id", id ?? "");
            odCommand.Parameters.AddWithValue("@outed", outed ?? "");
            odCommand.Parameters.AddWithValue("@title", title ?? "");
            odCommand.Parameters.AddWithValue("@answer", answer ?? "");
            odCommand.Parameters.AddWithValue("@type", type ?? "");
            odCommand.Parameters.AddWithValue("@plus", plus ?? "");
            odCommand.Parameters.AddWithValue("@minus", minus ?? "");
            odCommand.Parameters.AddWithValue("@timeQD", timeQD ?? "");
            odCommand.Parameters.AddWithValue("@timeDT", timeDT ?? "");
            odCommand.Parameters.AddWithValue("@shared", shared ?? "");
            // Each rich box is saved as RTF into a stream, and the stream's bytes are stored in
            // the OLE object column.
            odCommand.Parameters.AddWithValue("@title1", GetMS(titile1).ToArray());
            odCommand.Parameters.AddWithValue("@title2", GetMS(titile2).ToArray());
            odCommand.Parameters.AddWithValue("@title3", GetMS(titile3).ToArray());
            odCommand.Parameters.AddWithValue("@answer1", GetMS(answer1).ToArray());
            odCommand.Parameters.AddWithValue("@answer2", GetMS(answer2).ToArray());
            odCommand.Parameters.AddWithValue("@answer3", GetMS(answer3).ToArray());
            odCommand.Parameters.AddWithValue("@other1", other1 ?? "");
            odCommand.Parameters.AddWithValue("@other2", other2 ?? "");

            // CheckConnection reopens the shared connection if it was closed, but Open must
            // already have created it.
            CheckConnection();
            odCommand.ExecuteNonQuery();
        }

        /// <summary>
        /// Rewrites every editable column of each row whose ID matches, whatever its term and
        /// round. The out flag and the shared flag are left untouched, and only the ID argument is
        /// null-coalesced, unlike in InsertOneRecord.
        /// </summary>
        public void UpdateOneRecord(string id, string qishu, string huanjie,
                                    string title, string answer, string type,
                                    RichTextBox titile1, RichTextBox titile2, RichTextBox titile3, RichTextBox answer1, RichTextBox answer2, RichTextBox answer3,
                                    string plus, string minus, string timeQD, string timeDT,
                                    string other1, string other2)
        {
            // The placeholders @item1 to @item18 are bound in the order they are added, so
            // @item18, used in the WHERE clause, must stay the last parameter.
            string strSQL = @"update tiku set 期数=(@item1),环节=(@item2),题目内容=(@item3),答案内容=(@item4),题目类型=(@item5),分数加=(@item6),分数减=(@item7),抢答时间=(@item8),答题时间=(@item9),题目内容1=(@item10),题目内容2=(@item11),题目内容3=(@item12),答案内容1=(@item13),答案内容2=(@item14),答案内容3=(@item15),其它1=(@item16),其它2=(@item17) where ID=(@item18)";

            odCommand = new OleDbCommand(strSQL, _odcConnection);
            odCommand.Parameters.AddWithValue("@item1", qishu);
            odCommand.Parameters.AddWithValue("@item2", huanjie);
            odCommand.Parameters.AddWithValue("@item3", title);
            odCommand.Parameters.AddWithValue("@item4", answer);
            odCommand.Parameters.AddWithValue("@item5", type);
            odCommand.Parameters.AddWithValue("@item6", plus);
            odCommand.Parameters.AddWithValue("@item7", minus);
            odCommand.Parameters.AddWithValue("@item8", timeQD);
            odCommand.Parameters.AddWithValue("@item9", timeDT);
            odCommand.Parameters.AddWithValue("@item10", GetMS(titile1).ToArray());
            odCommand.Parameters.AddWithValue("@item11", GetMS(titile2).ToArray());
            odCommand.Parameters.AddWithValue("@item12", GetMS(titile3).ToArray());
            odCommand.Parameters.AddWithValue("@item13", GetMS(answer1).ToArray());
            odCommand.Parameters.AddWithValue("@item14", GetMS(answer2).ToArray());
            odCommand.Parameters.AddWithValue("@item15", GetMS(answer3).ToArray());
            odCommand.Parameters.AddWithValue("@item16", other1);
            odCommand.Parameters.AddWithValue("@item17", other2);
            odCommand.Parameters.AddWithValue("@item18", id ?? "");

            CheckConnection();
            odCommand.ExecuteNonQuery();
        }

        /// <summary>
        /// Removes every row with this ID across all terms and rounds.
        /// </summary>
        public void DeleteOneRecord(string id)
        {
            string strSQL = @"delete from tiku where ID=(@item1)";

            odCommand = new OleDbCommand(strSQL, _odcConnection);
            odCommand.Parameters.AddWithValue("@item1", id ?? "");

            CheckConnection();
            odCommand.ExecuteNonQuery();
        }

        /// <summary>
        /// Deletes the rows of one term and round. The dispMode "未出题目" limits this to rows marked
        /// '否' and "已出题目" to rows marked '是'. These keys differ from the "未出" and "已出" filters of
        /// the read methods, and any other value deletes the whole term and round.
        /// </summary>
        public static void DeleteRecords(string term, string round, string dispMode)
        {
            string strConn = @"Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + sAccessDbFileName
                        + ";Persist Security Info=False;Jet OLEDB:Database Password=DB_PASSWORD_PLACEHOLDER";
            OleDbConnection conn = new OleDbConnection(strConn);
            conn.Open();

            try
            {
                OleDbCommand comm = conn.CreateCommand();
                string tmpStr = "delete from tiku where 期数=@term and 环节=@round";
                if (dispMode == "未出题目") tmpStr = "delete from tiku where 期数=@term and 环节=@round and 题目已出='否'";
                if (dispMode == "已出题目") tmpStr = "delete from tiku where 期数=@term and 环节=@round and 题目已出='是'";
                comm = new OleDbCommand(tmpStr, conn);
                comm.Parameters.AddWithValue("@term", term ?? "");
                comm.Parameters.AddWithValue("@round", round ?? "");
                comm.ExecuteNonQuery();
            }
            catch (Exception ex)
            {
                // The new exception carries a prefix followed by the full text of the inner
                // exception, stack trace included.
                throw new Exception("数据库出错" + ex.ToString());
            }

            finally
            {
                if (conn.State == ConnectionState.Open)
                {
                    conn.Close();
                    conn.Dispose();
                }
            }
        }

        /// <summary>
        /// Renumbers every row that carries old_id. The new ID is added first because its
        /// placeholder comes first in the statement.
        /// </summary>
        public void UpdateIDonly(string old_id, string new_id)
        {
            string strSQL = @"update tiku set ID=(@item1)  where ID=(@item2)";

            odCommand = new OleDbCommand(strSQL, _odcConnection);
            odCommand.Parameters.AddWithValue("@item1", new_id);
            odCommand.Parameters.AddWithValue("@item2", old_id ?? "");

            CheckConnection();
            odCommand.ExecuteNonQuery();
        }

        /// <summary>
        /// Sets the out flag of one row, matched on term, round and ID together. The read filters
        /// recognise only the values '是' and '否'.
        /// </summary>
        public void UpdateOutedonly(string term, string round, string id, string out_status)
        {
            string strSQL = @"update tiku set 题目已出=(@item1)  where 期数=(@item2) and 环节=(@item3) and ID=(@item4)";

            odCommand = new OleDbCommand(strSQL, _odcConnection);
            odCommand.Parameters.AddWithValue("@item1", out_status);
            odCommand.Parameters.AddWithValue("@item2", term ?? "");
            odCommand.Parameters.AddWithValue("@item3", round ?? "");
            odCommand.Parameters.AddWithValue("@item4", id ?? "");

            CheckConnection();
            odCommand.ExecuteNonQuery();
        }

        /// <summary>
        /// Sets the same out flag on every row of one term and round. It uses its own connection,
        /// so it works without Open.
        /// </summary>
        public static void UpdateAllOuted(string term, string round, string out_status)
        {
            string strConn = @"Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + sAccessDbFileName
                        + ";Persist Security Info=False;Jet OLEDB:Database Password=DB_PASSWORD_PLACEHOLDER";
            OleDbConnection conn = new OleDbConnection(strConn);
            conn.Open();

            try
            {
                OleDbCommand comm = conn.CreateCommand();
                string tmpStr = @"update tiku set 题目已出=(@item1)  where 期数=(@item2) and 环节=(@item3)";
                comm = new OleDbCommand(tmpStr, conn);
                comm.Parameters.AddWithValue("@item1", out_status);
                comm.Parameters.AddWithValue("@item2", term ?? "");
                comm.Parameters.AddWithValue("@item3", round ?? "");

                comm.ExecuteNonQuery();
            }
            catch (Exception ex)
            {
                throw new Exception("数据库出错" + ex.ToString());
            }

            finally
            {
                if (conn.State == ConnectionState.Open)
                {
                    conn.Close();
                    conn.Dispose();
                }
            }
        }

        /// <summary>
        /// Scans every row of the table through the shared connection, so Open must have run, and
        /// converts the text in column 3 through md.atoi. Both results start at 0, so an empty
        /// table yields 0 and 0, while IDs 3, 7 and 5 yield a max of 7.
        /// </summary>
        public void GetMaxMinIDNumber(out int max, out int min)
        {
            int tmpMax = 0;
            int tmpMin = 0;
            odCommand = _odcConnection.CreateCommand();
            odCommand.CommandText = "select * from tiku";
            odrReader = odCommand.ExecuteReader();
            while (odrReader.Read())
            {
                int tmp = md.atoi(odrReader[3].ToString());
                if (tmp > tmpMax)
                {
                    tmpMax = tmp;
                }
                if (tmp < tmpMin)
                {
                    tmpMin = tmp;
                }
            }

            max = tmpMax;
            min = tmpMin;
        }

        /// <summary>
        /// Reopens only when the state is not Open. If Open never ran, _odcConnection is null and
        /// this throws.
        /// </summary>
        private void CheckConnection()
        {
            if (!_odcConnection.State.Equals(ConnectionState.Open))
            {
                _odcConnection.Close();
                _odcConnection.Open();
            }
        }

        /// <summary>
        /// SaveFile leaves the stream positioned at its end. Callers here take its bytes with
        /// ToArray, not from the position.
        /// </summary>
        public MemoryStream GetMS(RichTextBox rb)
        {
            // Each call makes a new stream, so every parameter gets its own byte array.
            MemoryStream ms = new MemoryStream();
            ms.Position = 0;
            rb.SaveFile(ms, RichTextBoxStreamType.RichText);
            return ms;
        }

        /// <summary>
        /// Copies the bytes into a new stream and rewinds it, because LoadFile reads from the
        /// stream's position and would otherwise find nothing left to read.
        /// </summary>
        public static MemoryStream GetMS(byte[] b)
        {
            MemoryStream ms = new MemoryStream();
            ms.Position = 0;
            ms.Write(b, 0, b.Length);
            ms.Position = 0;
            return ms;
        }

        //排序后，更新到listView
        public static void updateToListViewNF(ListViewNF lv)
        {
            // Nothing is added when the list is empty or the view's colomnNum is not positive.
            if (ListRecds.Count > 0)
            {
                int tmpCount = ListRecds.Count;

                if (lv.colomnNum > 0 && tmpCount > 0)
                {
                    // BeginUpdate and EndUpdate keep the view from redrawing once for each added
                    // row.
                    lv.BeginUpdate();

                    int i = 1;
                    for (int j = 0; j < tmpCount; j++)
                    {
                        // Items are appended without clearing lv, so callers clear the view first
                        // to avoid repeated rows. The cells go ID, out flag, type, title, plus
                        // score, answer time, and the view's columns must follow that order.
                        ListViewItem lvi = new ListViewItem();
                        lvi.Text = ListRecds[j].Id.ToString();
                        lvi.SubItems.Add(ListRecds[j].Outed);
                        lvi.SubItems.Add(ListRecds[j].Type);
                        lvi.SubItems.Add(ListRecds[j].Title);
                        lvi.SubItems.Add(ListRecds[j].ScorePlus);
                        lvi.SubItems.Add(ListRecds[j].TimeAnswer);
                        lv.Items.Add(lvi);
                        i++;
                    }

                    lv.EndUpdate();
                }
            }
        }
    }

    /// <summary>
    /// One row as shown in the lists. IComparable lets List.Sort order rows by Id.
    /// </summary>
    public class Recd : IComparable<Recd>
    {
        public string CorrectAnswer { get; set; }
        public string Outed { get; set; }
        public string Type { get; set; }
        public string Title { get; set; }
        public string TimeRace { get; set; }
        public string TimeAnswer { get; set; }
        public string ScorePlus { get; set; }
        public string ScoreMinus { get; set; }
        public string Round { get; set; }
        public string Term { get; set; }
        public string Shared { get; set; }
        public int Id { get; set; }
        public string Other1 { get; set; }
        public string Other2 { get; set; }
        public string RollName { get; set; }

        public override string ToString()
        {
            return "ID:" + Id.ToString() + " 期数:" + Term + 
                " 环节:" + Round + " 题型:" + Type + " 问题:" + Title + 
                " 抢答/答题倒计时:" + TimeRace + @"/" + TimeAnswer + 
                " 加分/减分:" + ScorePlus + @"/" + ScoreMinus + 
                " 已出:" + Outed + " 滚动名字:" + RollName;
        }

        //重写比较大小的类方法，使其表现的像其他编程语言的默认方法
        public int CompareTo(Recd other)
        {
            // A null other counts as smaller, so nulls sort first. Comparing Id 3 with 10 returns
            // a negative value, which puts 3 first.
            if (other == null)
            {
                return 1;
            }
            return this.Id.CompareTo(other.Id);
        }
    }

    /// <summary>
    /// Holds one full row and twelve rich text boxes: three question boxes and three answer boxes,
    /// each with an S2 copy. The boxes are created once with the object and reused by every load.
    /// </summary>
    public class RecdInDetail
    {
        public System.Windows.Forms.RichTextBox tBox1 = new RichTextBox();
        public System.Windows.Forms.RichTextBox tBox1S2 = new RichTextBox();  // S2 means Second Screen.
        public System.Windows.Forms.RichTextBox tBox2 = new RichTextBox();
        public System.Windows.Forms.RichTextBox tBox2S2 = new RichTextBox();
        public System.Windows.Forms.RichTextBox tBox3 = new RichTextBox();
        public System.Windows.Forms.RichTextBox tBox3S2 = new RichTextBox();
        public System.Windows.Forms.RichTextBox aBox1 = new RichTextBox();
        public System.Windows.Forms.RichTextBox aBox1S2 = new RichTextBox();
        public System.Windows.Forms.RichTextBox aBox2 = new RichTextBox();
        public System.Windows.Forms.RichTextBox aBox2S2 = new RichTextBox();
        public System.Windows.Forms.RichTextBox aBox3 = new RichTextBox();
        public System.Windows.Forms.RichTextBox aBox3S2 = new RichTextBox();

        public string CorrectAnswer { get; set; }
        public string Outed { get; set; }
        public string Type { get; set; }
        public string Title { get; set; }
        public string TimeRace { get; set; }
        public string TimeAnswer { get; set; }
        public string ScorePlus { get; set; }
        public string ScoreMinus { get; set; }
        public string Round { get; set; }
        public string Term { get; set; }
        public string Shared { get; set; }
        public int Id { get; set; }

        /// <summary>
        /// These streams hold the RTF bytes read from columns 13 to 18. Null means the cell was
        /// empty or nothing has been loaded since Clear.
        /// </summary>
        public MemoryStream msTitle1 { get; set; }
        public MemoryStream msTitle2 { get; set; }
        public MemoryStream msTitle3 { get; set; }
        public MemoryStream msAnswer1 { get; set; }
        public MemoryStream msAnswer2 { get; set; }
        public MemoryStream msAnswer3 { get; set; }
        public string Other1 { get; set; }
        public string Other2 { get; set; }
        public string RollName { get; set; }

        public override string ToString()
        {
            return "ID:" + Id.ToString() + " 期数:" + Term  +
                " 环节:" + Round + " 题型:" + Type + " 问题:" + Title +
                " 抢答/答题倒计时:" + TimeRace + @"/" + TimeAnswer +
                " 加分/减分:" + ScorePlus + @"/" + ScoreMinus +
                " 已出:" + Outed + " 滚动名字:" + RollName;
        }

        /// <summary>
        /// Resets all text fields to empty strings and all streams to null.
        /// </summary>
        public void Clear() //清除一行数据
        {
            CorrectAnswer = @"";
            Outed = @"";
            Type = @"";
            Title = @"";
            TimeRace = @"";
            TimeAnswer = @"";
            ScoreMinus = @"";
            ScorePlus = @"";
            Round = @"";
            Term = @"";
            Shared = @"";
            // -1 marks "no record loaded"; both GetOneRecd overloads set it for the row they load.
            Id = -1;

            msTitle1 = null;
            msTitle2 = null;
            msTitle3 = null;
            msAnswer1 = null;
            msAnswer2 = null;
            msAnswer3 = null;


            Other1 = @"";
            Other2 = @"";

            // The boxes cleared here belong to access.currentRecord, not to this object. The two
            // are the same object when the GetOneRecd overloads call Clear, but calling Clear on
            // any other instance empties the shared record's boxes and leaves its own untouched.
            access.currentRecord.aBox1.Clear();
            access.currentRecord.aBox2.Clear();
            access.currentRecord.aBox3.Clear();
            access.currentRecord.aBox1S2.Clear();
            access.currentRecord.aBox2S2.Clear();
            access.currentRecord.aBox3S2.Clear();
            access.currentRecord.tBox1.Clear();
            access.currentRecord.tBox2.Clear();
            access.currentRecord.tBox3.Clear();
            access.currentRecord.tBox1S2.Clear();
            access.currentRecord.tBox2S2.Clear();
            access.currentRecord.tBox3S2.Clear();
        }
    }
}
