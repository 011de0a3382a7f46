/*
 * Runs SQL text against a Jet database file located under SystemCache.BaseUri and returns the
 * results as in-memory ADO.NET objects. Each call opens its own OleDb connection and disposes it
 * before returning. Because Fill copies the rows into a DataSet, the returned row or table stays
 * usable afterwards.
 */
using System.Data;
using System.Data.OleDb;
using WpfFeelSystem.Util;

namespace WpfFeelSystem.Data
{
    public  class OleRespository
    {
        private static readonly string ConnectionString = "provider=microsoft.jet.oledb.4.0; Data Source=" + WpfFeelSystem.Util.SystemCache.BaseUri + "info.exe;" +
            "Persist Security Info=False;Jet OLEDB:Database Password=YOUR_DB_PASSWORD;";

        public DataRow GetDataRow(string sqlStr, string tableName)
        {
            using (OleDbConnection connection = new OleDbConnection(OleRespository.ConnectionString))
            {
                connection.Open();
                OleDbDataAdapter sda2 = new OleDbDataAdapter(sqlStr, connection);
                DataSet dataset = new DataSet();
                sda2.Fill(dataset, tableName);
                // Only the first row is returned; when the query yields no rows this indexer
                // throws.
                return dataset.Tables[tableName].Rows[0];
            }
        }
        public DataTable GetDataTable(string sqlStr)
        {
            using (OleDbConnection connection = new OleDbConnection(OleRespository.ConnectionString))
            {
                connection.Open();
                OleDbDataAdapter sda2 = new OleDbDataAdapter(sqlStr, connection);
                DataSet dataset = new DataSet();
                sda2.Fill(dataset);
                return dataset.Tables[0];
            }
        }
    }
}
