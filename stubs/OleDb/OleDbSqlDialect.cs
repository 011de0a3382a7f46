// Stand-in for the SQL dialects of the Jet and SQL Server OLE DB providers: translates, for SQLite, the
// Jet/T-SQL idioms that the SQL handed to OleDbCommand uses and SQLite lacks.
// - '?' and '@name' parameter markers (outside quotes) become positional SQLite parameters @p0, @p1...
// - "select [distinct] top N ..." becomes "select [distinct] ... limit N".
// - Functions: Rnd([x]) (a random number in [0,1) per call), Timer() (seconds since midnight) and
//   NewID() (a new GUID). IIf(c,a,b) is SQLite's own iif (SQLite 3.32 and later).
using System.Text;
using System.Text.RegularExpressions;
using Mono.Data.Sqlite;

namespace System.Data.OleDb
{
    internal static class OleDbSqlDialect
    {
        private static readonly Regex Top = new Regex(@"^\s*select\s+(distinct\s+)?top\s+\(?(\d+)\)?\s+", RegexOptions.IgnoreCase);

        internal static string Translate(string sql, out int markers)
        {
            markers = 0;
            var text = new StringBuilder(sql.Length + 16);
            for (int i = 0; i < sql.Length; i++)
            {
                char c = sql[i];
                char close = c == '\'' ? '\'' : c == '"' ? '"' : c == '[' ? ']' : '\0';
                if (close != '\0')
                {
                    int end = sql.IndexOf(close, i + 1);
                    if (end < 0) end = sql.Length - 1;
                    text.Append(sql, i, end - i + 1);
                    i = end;
                }
                else if (c == '?' || (c == '@' && i + 1 < sql.Length && IsNameChar(sql[i + 1])))
                {
                    while (c == '@' && i + 1 < sql.Length && IsNameChar(sql[i + 1])) i++;
                    text.Append("@p").Append(markers++);
                }
                else text.Append(c);
            }
            Match top = Top.Match(text.ToString());
            if (!top.Success) return text.ToString();
            return "select " + top.Groups[1].Value + text.ToString(top.Length, text.Length - top.Length).TrimEnd(' ', '\t', '\r', '\n', ';')
                + " limit " + top.Groups[2].Value;
        }

        private static bool IsNameChar(char c) { return char.IsLetterOrDigit(c) || c == '_'; }

        internal static void Register()
        {
            SqliteFunction.RegisterFunction(typeof(Rnd));
            SqliteFunction.RegisterFunction(typeof(Timer));
            SqliteFunction.RegisterFunction(typeof(NewId));
        }

        private static readonly Random Random = new Random();

        [SqliteFunction(Name = "RND", Arguments = -1, FuncType = FunctionType.Scalar)]
        private sealed class Rnd : SqliteFunction
        {
            public override object Invoke(object[] args) { lock (Random) return Random.NextDouble(); }
        }

        [SqliteFunction(Name = "TIMER", Arguments = 0, FuncType = FunctionType.Scalar)]
        private sealed class Timer : SqliteFunction
        {
            public override object Invoke(object[] args) { return DateTime.Now.TimeOfDay.TotalSeconds; }
        }

        [SqliteFunction(Name = "NEWID", Arguments = 0, FuncType = FunctionType.Scalar)]
        private sealed class NewId : SqliteFunction
        {
            public override object Invoke(object[] args) { return Guid.NewGuid().ToString(); }
        }
    }
}
