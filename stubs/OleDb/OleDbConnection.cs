// Stand-in for System.Data.OleDb.OleDbConnection (Jet/ACE and SQL Server through OLE DB), which cannot
// run on Mono: each connection opens a SQLite database through Mono.Data.Sqlite instead. The classes of
// this folder build into one assembly (OleDb.csproj) that OleDb.props references in each project.
//
// Which file a connection string names:
// - Jet/ACE, or no Provider ("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=<file>;..."): the file that
//   Data Source names, as a SQLite database ('\' is read as '/'; a relative path is taken from the
//   current directory, as Jet does).
// - SQL Server (a Provider whose name holds "sql": sqloledb, SQLNCLI, MSOLEDBSQL;
//   "Data Source=<host>,1433;Initial Catalog=<db>" or "Database=<db>"): the file <db>.db in the folder
//   that the environment variable OLEDB_SQLITE_DIR names, or else in the program's folder
//   (AppDomain.CurrentDomain.BaseDirectory). The host is never contacted.
// - User id, Password and the other keys are ignored.
//
// Schema: when the database file is missing (or empty), Open makes it from a SQLite script named after
// the database: <file name without extension>.sql beside the database file, else in the program's
// folder; if neither exists, the program folder's only *.sql file. The script is plain SQLite SQL
// (CREATE TABLE ...); declared types decide the .NET types read back (INTEGER: Int64, INT: Int32,
// TEXT/MEMO: String, BLOB/IMAGE: Byte[], BIT: Boolean, DATETIME: DateTime holding ISO dates only), and
// text compares case-sensitively unless the column is declared COLLATE NOCASE (Jet and SQL Server don't).
// Without a script, Open throws, as Jet does for a missing file.
using System.Data.Common;
using System.IO;
using Mono.Data.Sqlite;

namespace System.Data.OleDb
{
    public sealed class OleDbConnection : DbConnection
    {
        private string _connectionString = "";
        private string _file = "";
        private string _database = "";
        internal SqliteConnection Inner;

        static OleDbConnection() { OleDbSqlDialect.Register(); }

        public OleDbConnection() { }

        public OleDbConnection(string connectionString) { ConnectionString = connectionString; }

        public override string ConnectionString
        {
            get { return _connectionString; }
            set
            {
                _connectionString = value ?? "";
                var keys = new DbConnectionStringBuilder { ConnectionString = _connectionString };
                string provider = Key(keys, "Provider");
                if (provider.IndexOf("sql", StringComparison.OrdinalIgnoreCase) >= 0)
                {
                    _database = Key(keys, "Initial Catalog");
                    if (_database == "") _database = Key(keys, "Database");
                    string folder = Environment.GetEnvironmentVariable("OLEDB_SQLITE_DIR");
                    if (string.IsNullOrEmpty(folder)) folder = AppDomain.CurrentDomain.BaseDirectory;
                    _file = _database == "" ? "" : Path.Combine(folder, _database + ".db");
                }
                else
                {
                    _file = Key(keys, "Data Source").Replace('\\', '/');
                    _database = _file;
                }
            }
        }

        private static string Key(DbConnectionStringBuilder keys, string name)
        {
            object value;
            return keys.TryGetValue(name, out value) ? value.ToString().Trim() : "";
        }

        public override string Database { get { return _database; } }

        public override string DataSource { get { return _file; } }

        public override string ServerVersion { get { return Inner == null ? "" : Inner.ServerVersion; } }

        public override ConnectionState State { get { return Inner == null ? ConnectionState.Closed : Inner.State; } }

        public override void Open()
        {
            if (State != ConnectionState.Closed) throw new InvalidOperationException("The connection is already open.");
            if (_file == "") throw new InvalidOperationException("The connection string names no database.");
            if (!File.Exists(_file) || new FileInfo(_file).Length == 0) CreateFromSchema();
            Inner = new SqliteConnection("Data Source=" + _file);
            Inner.Open();
        }

        private void CreateFromSchema()
        {
            string name = Path.GetFileNameWithoutExtension(_file) + ".sql";
            string folder = AppDomain.CurrentDomain.BaseDirectory;
            string schema = Path.Combine(Path.GetDirectoryName(Path.GetFullPath(_file)), name);
            if (!File.Exists(schema)) schema = Path.Combine(folder, name);
            if (!File.Exists(schema))
            {
                string[] only = Directory.GetFiles(folder, "*.sql");
                if (only.Length != 1) throw new FileNotFoundException("Could not find file '" + _file + "', nor a schema " + name + " to make it from.", _file);
                schema = only[0];
            }
            Directory.CreateDirectory(Path.GetDirectoryName(Path.GetFullPath(_file)));
            try
            {
                using (var connection = new SqliteConnection("Data Source=" + _file))
                {
                    connection.Open();
                    using (var command = connection.CreateCommand())
                    {
                        command.CommandText = File.ReadAllText(schema);
                        command.ExecuteNonQuery();
                    }
                }
            }
            catch
            {
                File.Delete(_file);
                throw;
            }
        }

        public override void Close()
        {
            if (Inner != null) Inner.Dispose();
            Inner = null;
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing) Close();
            base.Dispose(disposing);
        }

        public override void ChangeDatabase(string databaseName) { throw new NotSupportedException(); }

        public new OleDbTransaction BeginTransaction() { return (OleDbTransaction)BeginDbTransaction(IsolationLevel.Unspecified); }

        protected override DbTransaction BeginDbTransaction(IsolationLevel isolationLevel)
        {
            if (State != ConnectionState.Open) throw new InvalidOperationException("BeginTransaction requires an open connection.");
            return new OleDbTransaction(this, Inner.BeginTransaction());
        }

        public new OleDbCommand CreateCommand() { return new OleDbCommand("", this); }

        protected override DbCommand CreateDbCommand() { return CreateCommand(); }
    }
}
