/*
 * Static helpers around one shared SqlConnection field. Every query method first calls getcon,
 * which builds a new connection from the static connection string, opens it and stores it in
 * My_con, then runs its command on that field. The non-query, DataSet and DataTable methods close
 * the connection before returning, while getcom leaves closing to the caller through its reader.
 * Because My_con is static and replaced on each call, calls must not overlap: a second call takes
 * over the field the first one is still using.
 */
using System;
using System.Data;
using System.Data.SqlTypes;
using System.Data.SqlClient;


namespace DataClass

{
    /// <summary>
    /// Empty subclass, so the same members can be reached under this spelling.
    /// </summary>
    public class Myclass : MyClass { }
    public class MyClass
    {
        /// <summary>
        /// Built once, when the class is first used, from the RegServer setting and port 1433;
        /// changing the setting later does not rebuild it.
        /// </summary>
        public static string M_str_sqlcon = "Data Source=" + Properties.Settings.Default.RegServer + ",1433;Database=Examsystem;User id=sa;PWD=YOUR_PASSWORD"; //连接字符串
        public static SqlConnection My_con;
        /// <summary>
        /// Opens a fresh connection into My_con and reports whether it reached the Open state. Any
        /// exception, such as an unreachable server, gives false. On success the connection is left
        /// open in My_con.
        /// </summary>
        public static bool boolConnect() //连接状态true为已连接
        {
            try
            {
                My_con = new SqlConnection(M_str_sqlcon);
                My_con.Open();
                return (My_con.State == ConnectionState.Open);
            }
            catch (Exception)
            {
                return false;
            }
        }
        /// <summary>
        /// Replaces My_con with a new open connection; exceptions from Open reach the caller.
        /// </summary>
        public static SqlConnection getcon() //打开数据库并返回一个连接对象
        {
            My_con = new SqlConnection(M_str_sqlcon);
            My_con.Open();
            return My_con;
        }
        /// <summary>
        /// Closes and disposes My_con only when it is open; a closed connection is left as it is,
        /// and a null My_con throws.
        /// </summary>
        public void con_close()//关闭数据库
        {
            if (My_con.State == ConnectionState.Open)
            {
                My_con.Close();
                My_con.Dispose();
            }
        }
        public SqlDataReader getcom(string SQLstr)//返回执行SQL语句后SqlDataReader对象
        {
            getcon();
            SqlCommand SQLcom = My_con.CreateCommand();
            SQLcom.CommandText = SQLstr;
            // CloseConnection ties the connection's life to the reader: the caller must close the
            // reader, which then closes My_con.
            SqlDataReader Dread = SQLcom.ExecuteReader(CommandBehavior.CloseConnection);
            return Dread;

        }
        /// <summary>
        /// 执行SQL语句
        /// </summary>
        /// <param name="SQLstr">执行的SQL语句</param>
        public void getsqlcom(string SQLstr)
        {
            getcon();
            SqlCommand sqlcom = new SqlCommand(SQLstr, My_con);
            sqlcom.ExecuteNonQuery();
            sqlcom.Dispose();
            My_con.Close();
        }
        /// <summary>
        /// 执行带参数的SQL语句
        /// </summary>
        /// <param name="SQLstr">执行的SQL语句</param>
        /// <param name="parameters">SQL参数</param>
        public void getsqlcom(string SQLstr, params SqlParameter[] parameters)
        {
            getcon();
            SqlCommand sqlcom = new SqlCommand(SQLstr, My_con);
            // A SqlParameter can belong to only one command, so callers must pass new parameter
            // objects on each call.
            sqlcom.Parameters.AddRange(parameters);
            sqlcom.ExecuteNonQuery();
            sqlcom.Dispose();
            My_con.Close();
        }
        /// <summary>
        /// 获得DataSet对象
        /// </summary>
        /// <param name="SQLstr">执行的SQL语句</param>
        /// <param name="tableName">表名</param>
        /// <returns>返回DataSet对象</returns>
        public DataSet getDataSet(string SQLstr, string tableName)
        {
            getcon();
            SqlDataAdapter sqlda = new SqlDataAdapter(SQLstr, My_con);
            DataSet myds = new DataSet();
            // Fill stores the rows under tableName; the DataSet keeps them in memory, so closing
            // the connection afterwards is fine.
            sqlda.Fill(myds, tableName);
            con_close();
            return myds;
        }
        /// <summary>
        /// 获得DataTable对象
        /// </summary>
        /// <param name="SQLstr">执行的SQL语句</param>
        /// <returns>DataTable对象</returns>
        public DataTable getDataTable(string SQLstr)
        {
            getcon();
            SqlDataAdapter sqlda = new SqlDataAdapter(SQLstr, My_con);
            DataSet myds = new DataSet();
            sqlda.Fill(myds);
            con_close();
            // Only the first result set is returned; a statement that yields none leaves Tables
            // empty, and this index throws.
            return myds.Tables[0];
        }
        /// <summary>
        /// 获得带参数查询的DataTable对象
        /// </summary>
        /// <param name="SQLstr">执行的SQL语句</param>
        /// <param name="parameters">SQL参数</param>
        /// <returns>DataTable对象</returns>
        public DataTable getDataTable(string SQLstr, params SqlParameter[] parameters)
        {
            getcon();
            SqlDataAdapter sqlda = new SqlDataAdapter(SQLstr, My_con);
            sqlda.SelectCommand.Parameters.AddRange(parameters);
            DataSet myds = new DataSet();
            sqlda.Fill(myds);
            con_close();
            return myds.Tables[0];
        }
    }
}
