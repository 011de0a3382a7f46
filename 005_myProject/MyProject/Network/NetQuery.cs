using System.Data;
using System.Data.OleDb;
using System.Windows.Forms;

namespace MyProject
{
    /// <summary>
    /// The network screens' shared pieces: a query with ? parameters on MyModule's connection (MyModule has
    /// only the plain getDataTable), and the read-only list they show.
    /// </summary>
    internal static class NetQuery
    {
        internal static DataTable Table(string sql, params object[] values)
        {
            OleDbConnection con = new MyModule().getcon();
            try
            {
                OleDbDataAdapter da = new OleDbDataAdapter(sql, con);
                foreach (object value in values)
                {
                    da.SelectCommand.Parameters.AddWithValue("?", value ?? "");
                }
                DataTable dt = new DataTable();
                da.Fill(dt);
                return dt;
            }
            finally
            {
                if (con != null) con.Close();
            }
        }

        internal static DataGridView Grid()
        {
            return new DataGridView
            {
                Dock = DockStyle.Fill,
                ReadOnly = true,
                AllowUserToAddRows = false,
                AllowUserToDeleteRows = false,
                RowHeadersVisible = false,
                MultiSelect = false,
                SelectionMode = DataGridViewSelectionMode.FullRowSelect,
                AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill,
                BackgroundColor = System.Drawing.Color.White
            };
        }
    }
}
