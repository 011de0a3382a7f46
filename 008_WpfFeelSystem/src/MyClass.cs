/*
 * Wraps SQL Server access around one static SqlConnection, My_con, shared by every MyClass
 * instance and by the static methods. Each query method first calls getcon, which replaces My_con
 * with a newly opened connection, then runs its command and closes that connection. The exception
 * is getcom, which hands the open reader back to the caller. The connection string is built once
 * from the LicenceServer setting, using port 1433.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SqlClient;

namespace WpfFeelSystem
{
    public class MyClass
    {
        public static string M_str_sqlcon = "Data Source=" + Properties.Settings.Default.LicenceServer + ",1433;Database=Examsystem;User id=sa;PWD=<db-password>";
        public static SqlConnection My_con;
        public static bool boolConnect()
        {
            try
            {
                // The opened connection stays in My_con until a later getcon assigns a new one.
                My_con = new SqlConnection(M_str_sqlcon);

                My_con.Open();
                return (My_con.State == ConnectionState.Open);
            }
            catch (Exception)
            {
                return false;
            }
        }
        //连接数据库
        public static SqlConnection getcon()
        {
            My_con = new SqlConnection(M_str_sqlcon);
            My_con.Open();
            return My_con;
        }

        public void con_close()
        {
            // Close and Dispose run only when the connection is open; a connection in any other
            // state is left as it is.
            if (My_con.State == ConnectionState.Open)
            {   //如果为打开状态则关闭连接
                My_con.Close();

                My_con.Dispose();
            }
        }

        /// <summary>
        /// 执行sql代码查询
        /// </summary>
        /// <param name="SQLstr">sql语句</param>
        /// <returns>返回符合条件查询后的数据库</returns>
        public SqlDataReader getcom(String SQLstr)
        {
            getcon();
            SqlCommand com = My_con.CreateCommand();//执行
            com.CommandText = SQLstr;//""填写SQL语句""
            // CloseConnection ties the connection's lifetime to the reader: closing the returned
            // SqlDataReader closes My_con, so the caller must close the reader.
            return com.ExecuteReader(CommandBehavior.CloseConnection);

        }

        /// <summary>
        /// 执行sql代码
        /// </summary>
        /// <param name="SQLstr">sql语句</param>
        public void getsqlcom(String SQLstr)
        {
            getcon();
            SqlCommand com = new SqlCommand(SQLstr, My_con);//执行
            com.ExecuteNonQuery();
            com.Dispose();
            // Closes without disposing. The parameterized overload below follows the same steps
            // after adding its parameters.
            My_con.Close();
        }

        /// <summary>
        /// 执行带参数的sql代码
        /// </summary>
        /// <param name="SQLstr">sql语句</param>
        /// <param name="parameters">sql参数</param>
        public void getsqlcom(String SQLstr, params SqlParameter[] parameters)
        {
            getcon();
            SqlCommand com = new SqlCommand(SQLstr, My_con);//执行
            com.Parameters.AddRange(parameters);
            com.ExecuteNonQuery();
            com.Dispose();
            My_con.Close();
        }

        /// <summary>
        /// 查询数据内容
        /// </summary>
        /// <param name="SQLstr">数据库语句</param>
        /// <param name="tableName">tablename</param>
        /// <returns>返回数据库查询出来的DataSet</returns>
        public DataSet getDataSet(String SQLstr, string tableName)
        {
            getcon();
            SqlDataAdapter adapter = new SqlDataAdapter(SQLstr, My_con);//创建一个新的SqlDataAdapter
            DataSet DS = new DataSet();//创建一个数据集
            // Fill leaves an already open connection open, which is why con_close follows it.
            adapter.Fill(DS, tableName);//表格名
            con_close();
            return DS;
        }


        /// <summary>
        ///  查询数据并返回datatable
        /// </summary>
        /// <param name="SQLstr">sql语句</param>
        /// <returns>返回符合条件的DataTable</returns>
        public DataTable getDataTable(String SQLstr)
        {
            getcon();
            SqlDataAdapter adapter = new SqlDataAdapter(SQLstr, My_con);//创建一个新的SqlDataAdapter
            DataSet DS = new DataSet();//创建一个数据集
            adapter.Fill(DS);//表格名
            con_close();
            // Without a table name, Fill names the result table "Table". Tables[0] is the first
            // result set; a batch of several SELECTs produces further tables that are dropped.
            return DS.Tables[0];
        }

        /// <summary>
        ///  带参数查询数据并返回datatable
        /// </summary>
        /// <param name="SQLstr">sql语句</param>
        /// <param name="parameters">sql参数</param>
        /// <returns>返回符合条件的DataTable</returns>
        public DataTable getDataTable(String SQLstr, params SqlParameter[] parameters)
        {
            getcon();
            SqlDataAdapter adapter = new SqlDataAdapter(SQLstr, My_con);//创建一个新的SqlDataAdapter
            // Parameters go to the adapter's SelectCommand, so names in SQLstr such as @mcode bind
            // to them.
            adapter.SelectCommand.Parameters.AddRange(parameters);
            DataSet DS = new DataSet();//创建一个数据集
            adapter.Fill(DS);
            con_close();
            return DS.Tables[0];
        }
    }
}
