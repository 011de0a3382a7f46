// Stand-in for System.Data.OleDb.OleDbCommand: runs the Jet/T-SQL text on SQLite, after
// OleDbSqlDialect has translated the idioms SQLite lacks and the positional parameter markers.
using System.Data.Common;
using Mono.Data.Sqlite;

namespace System.Data.OleDb
{
    public sealed class OleDbCommand : DbCommand
    {
        private readonly OleDbParameterCollection _parameters = new OleDbParameterCollection();

        public OleDbCommand() { }

        public OleDbCommand(string commandText) { CommandText = commandText; }

        public OleDbCommand(string commandText, OleDbConnection connection) : this(commandText) { Connection = connection; }

        public OleDbCommand(string commandText, OleDbConnection connection, OleDbTransaction transaction)
            : this(commandText, connection) { Transaction = transaction; }

        public override string CommandText { get; set; }
        public override int CommandTimeout { get; set; } = 30;
        /// <summary>
        /// CommandType is kept but never read, so StoredProcedure or TableDirect text runs as plain
        /// SQL, unlike System.Data.OleDb.
        /// </summary>
        public override CommandType CommandType { get; set; } = CommandType.Text;
        public override bool DesignTimeVisible { get; set; }
        public override UpdateRowSource UpdatedRowSource { get; set; }
        public new OleDbConnection Connection { get; set; }
        public new OleDbTransaction Transaction { get; set; }
        public new OleDbParameterCollection Parameters { get { return _parameters; } }

        protected override DbConnection DbConnection
        {
            get { return Connection; }
            set { Connection = (OleDbConnection)value; }
        }

        protected override DbTransaction DbTransaction
        {
            get { return Transaction; }
            set { Transaction = (OleDbTransaction)value; }
        }

        protected override DbParameterCollection DbParameterCollection { get { return _parameters; } }

        protected override DbParameter CreateDbParameter() { return new OleDbParameter(); }

        /// <summary>
        /// Does nothing in this stub; System.Data.OleDb asks the provider to stop the running
        /// command.
        /// </summary>
        public override void Cancel() { }

        public override void Prepare() { }

        // A SQLite command for this text, with the OleDb parameters bound by position.
        private SqliteCommand Build()
        {
            if (Connection == null || Connection.State != ConnectionState.Open)
                throw new InvalidOperationException("The command requires an open and available Connection.");
            int markers;
            var command = Connection.Inner.CreateCommand();
            command.CommandText = OleDbSqlDialect.Translate(CommandText ?? "", out markers);
            command.CommandTimeout = CommandTimeout;
            // A command with no Transaction set still runs while its connection has one open;
            // System.Data.OleDb throws in that case.
            if (Transaction != null) command.Transaction = Transaction.Inner;
            if (markers > _parameters.Count) throw new InvalidOperationException("No value given for one or more required parameters.");
            for (int i = 0; i < markers; i++)
            {
                object value = _parameters[i].Value;
                command.Parameters.Add(new SqliteParameter("@p" + i, value ?? DBNull.Value));
            }
            return command;
        }

        public override int ExecuteNonQuery()
        {
            using (var command = Build()) return command.ExecuteNonQuery();
        }

        public override object ExecuteScalar()
        {
            using (var reader = ExecuteReader()) return reader.Read() ? reader.GetValue(0) : null;
        }

        public new OleDbDataReader ExecuteReader() { return ExecuteReader(CommandBehavior.Default); }

        public new OleDbDataReader ExecuteReader(CommandBehavior behavior)
        {
            using (var command = Build())
            using (var reader = command.ExecuteReader())
                return new OleDbDataReader(reader, (behavior & CommandBehavior.CloseConnection) != 0 ? Connection : null);
        }

        protected override DbDataReader ExecuteDbDataReader(CommandBehavior behavior) { return ExecuteReader(behavior); }
    }
}
