// Stand-in for System.Data.OleDb.OleDbDataReader. The rows are read from SQLite at once and the SQLite
// statement is finished, so a reader that is left open holds no lock on the database (as with Jet).
using System.Collections;
using System.Collections.Generic;
using System.Data.Common;
using System.Globalization;
using Mono.Data.Sqlite;

namespace System.Data.OleDb
{
    public sealed class OleDbDataReader : DbDataReader
    {
        private readonly string[] _names;
        private readonly Type[] _types;
        private readonly List<object[]> _rows = new List<object[]>();
        private readonly int _recordsAffected;
        private readonly OleDbConnection _closeWith;
        private int _position = -1;
        private bool _closed;

        internal OleDbDataReader(SqliteDataReader reader, OleDbConnection closeWith)
        {
            _closeWith = closeWith;
            _names = new string[reader.FieldCount];
            _types = new Type[reader.FieldCount];
            for (int i = 0; i < _names.Length; i++)
            {
                _names[i] = reader.GetName(i);
                _types[i] = reader.GetFieldType(i) ?? typeof(object);
            }
            while (reader.Read())
            {
                var row = new object[_names.Length];
                reader.GetValues(row);
                for (int i = 0; i < row.Length; i++)
                    if (row[i] != DBNull.Value && row[i].GetType() != _types[i]) _types[i] = typeof(object);
                _rows.Add(row);
            }
            _recordsAffected = reader.RecordsAffected;
        }

        public override bool Read()
        {
            if (_closed) throw new InvalidOperationException("The reader is closed.");
            return ++_position < _rows.Count;
        }

        /// <summary>
        /// Always false here, so only the first result set is read; the real reader can move on to
        /// further result sets of a batch.
        /// </summary>
        public override bool NextResult() { return false; }
        public override void Close()
        {
            _closed = true;
            if (_closeWith != null) _closeWith.Close();
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing) Close();
            base.Dispose(disposing);
        }

        public override bool HasRows { get { return _rows.Count > 0; } }
        public override bool IsClosed { get { return _closed; } }
        public override int RecordsAffected { get { return _recordsAffected; } }
        public override int Depth { get { return 0; } }
        public override int FieldCount { get { return _names.Length; } }
        public override object this[int ordinal] { get { return GetValue(ordinal); } }
        public override object this[string name] { get { return GetValue(GetOrdinal(name)); } }
        public override string GetName(int ordinal) { return _names[ordinal]; }
        public override Type GetFieldType(int ordinal) { return _types[ordinal]; }
        /// <summary>
        /// Gives the .NET type name, such as Int64; the real reader gives the OLE DB type name,
        /// such as DBTYPE_I4.
        /// </summary>
        public override string GetDataTypeName(int ordinal) { return _types[ordinal].Name; }

        public override int GetOrdinal(string name)
        {
            int index = Array.IndexOf(_names, name);
            if (index < 0) index = Array.FindIndex(_names, n => string.Equals(n, name, StringComparison.OrdinalIgnoreCase));
            if (index < 0) throw new IndexOutOfRangeException(name);
            return index;
        }

        public override object GetValue(int ordinal)
        {
            if (_position < 0 || _position >= _rows.Count) throw new InvalidOperationException("No data exists for the row/column.");
            return _rows[_position][ordinal];
        }

        public override int GetValues(object[] values)
        {
            int count = Math.Min(values.Length, FieldCount);
            for (int i = 0; i < count; i++) values[i] = GetValue(i);
            return count;
        }

        public override bool IsDBNull(int ordinal) { return GetValue(ordinal) == DBNull.Value; }

        // SQLite's types differ from Jet's (INTEGER reads as Int64), so the typed getters convert.
        private T As<T>(int ordinal)
        {
            object value = GetValue(ordinal);
            // The real typed getters do not convert: a stored value of another type makes them
            // throw InvalidCastException.
            return value is T || value == DBNull.Value ? (T)value : (T)Convert.ChangeType(value, typeof(T), CultureInfo.InvariantCulture);
        }

        public override bool GetBoolean(int ordinal) { return As<bool>(ordinal); }
        public override byte GetByte(int ordinal) { return As<byte>(ordinal); }
        public override char GetChar(int ordinal) { return As<char>(ordinal); }
        public override DateTime GetDateTime(int ordinal) { return As<DateTime>(ordinal); }
        public override decimal GetDecimal(int ordinal) { return As<decimal>(ordinal); }
        public override double GetDouble(int ordinal) { return As<double>(ordinal); }
        public override float GetFloat(int ordinal) { return As<float>(ordinal); }
        public override Guid GetGuid(int ordinal) { return As<Guid>(ordinal); }
        public override short GetInt16(int ordinal) { return As<short>(ordinal); }
        public override int GetInt32(int ordinal) { return As<int>(ordinal); }
        public override long GetInt64(int ordinal) { return As<long>(ordinal); }
        public override string GetString(int ordinal) { return As<string>(ordinal); }

        public override long GetBytes(int ordinal, long dataOffset, byte[] buffer, int bufferOffset, int length)
        {
            var data = (byte[])GetValue(ordinal);
            if (buffer == null) return data.Length;
            int count = (int)Math.Max(0, Math.Min(length, data.Length - dataOffset));
            Array.Copy(data, dataOffset, buffer, bufferOffset, count);
            return count;
        }

        public override long GetChars(int ordinal, long dataOffset, char[] buffer, int bufferOffset, int length)
        {
            string data = GetString(ordinal);
            if (buffer == null) return data.Length;
            int count = (int)Math.Max(0, Math.Min(length, data.Length - dataOffset));
            data.CopyTo((int)dataOffset, buffer, bufferOffset, count);
            return count;
        }

        public override IEnumerator GetEnumerator() { return new DbEnumerator(this); }

        public override DataTable GetSchemaTable()
        {
            // Only ColumnName, ColumnOrdinal and DataType are filled here; the real schema table
            // has many more columns, such as ColumnSize and AllowDBNull.
            var table = new DataTable("SchemaTable");
            table.Columns.Add("ColumnName", typeof(string));
            table.Columns.Add("ColumnOrdinal", typeof(int));
            table.Columns.Add("DataType", typeof(Type));
            for (int i = 0; i < FieldCount; i++) table.Rows.Add(_names[i], i, _types[i]);
            return table;
        }
    }
}
