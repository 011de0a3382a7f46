// Stand-in for System.Data.OleDb.OleDbDataAdapter: DbDataAdapter's Fill over an OleDbCommand.
using System.Data.Common;

namespace System.Data.OleDb
{
    /// <summary>
    /// Unlike System.Data.OleDb, this stub has no typed Insert, Update or Delete commands.
    /// </summary>
    public sealed class OleDbDataAdapter : DbDataAdapter
    {
        public OleDbDataAdapter() { }

        public OleDbDataAdapter(OleDbCommand selectCommand) { SelectCommand = selectCommand; }

        public OleDbDataAdapter(string selectCommandText, OleDbConnection selectConnection)
            : this(new OleDbCommand(selectCommandText, selectConnection)) { }

        public new OleDbCommand SelectCommand
        {
            get { return (OleDbCommand)base.SelectCommand; }
            set { base.SelectCommand = value; }
        }
    }
}
