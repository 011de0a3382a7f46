// Shared by the 005 web apps: the SQLite provider for EF6 makes no tables, so a context
// whose database is still empty gets them from the app's .sql script (beside the app).
using System;
using System.Data.Entity;
using System.IO;
using System.Linq;

namespace WebHosting
{
    public class SqlScriptInitializer<TContext> : IDatabaseInitializer<TContext> where TContext : DbContext
    {
        readonly string script;

        public SqlScriptInitializer(string script)
        {
            this.script = script;
        }

        public void InitializeDatabase(TContext context)
        {
            var db = context.Database;
            if (db.SqlQuery<long>("SELECT count(*) FROM sqlite_master").Single() == 0)
                db.ExecuteSqlCommand(File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, script)));
        }
    }
}
