/*
 * Runs SQL Server queries and commands given as SQL text. Each call opens a new connection from
 * one shared static connection string and stores it in the static My_con, which con_close later
 * closes.
 */
using System;
using System.Data;
using System.Data.SqlClient;
using System.Windows;

namespace WpfFeelSystem
{
    public class MyClass
    {
        public static string M_str_sqlcon = "Data Source=203.0.113.10,1433;Database=Examsystem;User id=sa;PWD=<db-password>";

        /// <summary>
        /// This field is shared by every instance and every call. Each getcon replaces it, so
        /// con_close acts only on the most recently opened connection.
        /// </summary>
        public static SqlConnection My_con;
        /// <summary>
        /// Any exception while opening is caught and reported as false. On success the connection
        /// is left open in My_con.
        /// </summary>
        public static bool boolConnect()
        {
            try
            {
                My_con = new SqlConnection(M_str_sqlcon);
                My_con.Open();
                if (My_con.State == System.Data.ConnectionState.Open)
                {
                    return true;
                }
                else
                {
                    return false;
                }
            }
            catch (Exception ex)
            {
                return false;
            }

        }
        public static SqlConnection getcon()
        {
            My_con = new SqlConnection(M_str_sqlcon);
            My_con.Open();
            return My_con;
        }
        public void con_close()
        {
            if (My_con.State == System.Data.ConnectionState.Open)
            {
                My_con.Close();
                My_con.Dispose();
            }
        }
        public SqlDataReader getcom(string SQLstr)
        {
            getcon();
            SqlCommand MY_CMD = My_con.CreateCommand();
            MY_CMD.CommandText = SQLstr;
            // CloseConnection ties the connection's lifetime to the reader, so the caller must
            // close the reader to release the connection.
            SqlDataReader MY_reader = MY_CMD.ExecuteReader(CommandBehavior.CloseConnection);

            return MY_reader;

        }
        public void getsqlcom(string SQLstr)
        {

            getcon();

            SqlCommand MY_comm = new SqlCommand(SQLstr, My_con);
            MY_comm.ExecuteNonQuery();
            MY_comm.Dispose();
            My_con.Close();

        }
        public DataSet getDataSet(string SQLstr, string tableName)
        {
            getcon();
            SqlDataAdapter MY_Adapter = new SqlDataAdapter(SQLstr, My_con);
            DataSet My_set = new DataSet();
            MY_Adapter.Fill(My_set, tableName);
            con_close();
            return My_set;

        }
        public DataTable getDataTable(string SQLstr)
        {
            getcon();
            SqlDataAdapter MY_Adapter = new SqlDataAdapter(SQLstr, My_con);
            DataSet My_set = new DataSet();
            MY_Adapter.Fill(My_set);
            con_close();
            // Fill without a table name adds the first result as "Table". A query that returns no
            // result set leaves Tables empty, and this index then throws.
            return My_set.Tables[0];

        }
    }

}
