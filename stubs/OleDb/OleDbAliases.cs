// Compiled into each project that imports OleDb.props: points the System.Data.OleDb type names at the
// SQLite stand-in (assembly OleDbSqlite, referenced under that alias). An alias is looked up before the
// types that "using System.Data.OleDb;" imports, so the code's OleDb names bind to the stand-in.
extern alias OleDbSqlite;
global using OleDbCommand = OleDbSqlite::System.Data.OleDb.OleDbCommand;
global using OleDbConnection = OleDbSqlite::System.Data.OleDb.OleDbConnection;
global using OleDbDataAdapter = OleDbSqlite::System.Data.OleDb.OleDbDataAdapter;
global using OleDbDataReader = OleDbSqlite::System.Data.OleDb.OleDbDataReader;
global using OleDbParameter = OleDbSqlite::System.Data.OleDb.OleDbParameter;
global using OleDbParameterCollection = OleDbSqlite::System.Data.OleDb.OleDbParameterCollection;
global using OleDbTransaction = OleDbSqlite::System.Data.OleDb.OleDbTransaction;
