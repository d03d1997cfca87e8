// Stand-in for System.Data.SqlServerCe: the data reader over SQLite; values come typed by the declared column type.
using System;
using System.Collections;
using System.Data;
using System.Data.Common;
using System.Globalization;
using System.Text.RegularExpressions;
using Mono.Data.Sqlite;

namespace System.Data.SqlServerCe
{
    public sealed class SqlCeDataReader : DbDataReader
    {
        private static readonly Regex DateText = new Regex(@"^\d{4}-\d\d-\d\d \d\d:\d\d:\d\d(\.\d+)?$");
        private readonly SqliteDataReader _inner;
        private readonly SqliteCommand _command;
        private readonly SqlCeConnection _connection;

        internal SqlCeDataReader(SqliteDataReader inner, SqliteCommand command, SqlCeConnection connection)
        {
            _inner = inner;
            _command = command;
            _connection = connection;
            lock (connection.Readers)
                connection.Readers.Add(this);
        }

        /// <summary>Declared columns come typed from SQLite. A computed column (MAX(), COUNT(), 1) has no declared type:
        /// date text becomes a DateTime and a 64-bit integer that fits becomes an Int32, as SQL CE gives them.</summary>
        public override object GetValue(int ordinal)
        {
            using (_connection.Hold())
            {
                object value;
                try
                {
                    value = _inner.GetValue(ordinal);
                }
                catch (SqliteException e)
                {
                    throw SqlCeException.From(e);
                }
                if (!string.IsNullOrEmpty(_inner.GetDataTypeName(ordinal)))
                    return value;
                string text = value as string;
                if (text != null && DateText.IsMatch(text))
                    return DateTime.Parse(text, CultureInfo.InvariantCulture);
                if (value is long && (long)value >= int.MinValue && (long)value <= int.MaxValue)
                    return (int)(long)value;
                return value;
            }
        }

        public override object this[int ordinal]
        {
            get { return GetValue(ordinal); }
        }

        public override object this[string name]
        {
            get { return GetValue(GetOrdinal(name)); }
        }

        public override int GetValues(object[] values)
        {
            int n = Math.Min(values.Length, FieldCount);
            for (int i = 0; i < n; i++)
                values[i] = GetValue(i);
            return n;
        }

        public override bool Read()
        {
            using (_connection.Hold())
            {
                try
                {
                    return _inner.Read();
                }
                catch (SqliteException e)
                {
                    throw SqlCeException.From(e);
                }
            }
        }

        public override void Close()
        {
            using (_connection.Hold())
            {
                lock (_connection.Readers)
                    _connection.Readers.Remove(this);
                if (!_inner.IsClosed)
                    _inner.Close();
                _command.Dispose();
            }
        }

        public override int Depth { get { using (_connection.Hold()) return _inner.Depth; } }
        public override int FieldCount { get { using (_connection.Hold()) return _inner.FieldCount; } }
        public override bool HasRows { get { using (_connection.Hold()) return _inner.HasRows; } }
        public override bool IsClosed { get { using (_connection.Hold()) return _inner.IsClosed; } }
        public override int RecordsAffected { get { using (_connection.Hold()) return _inner.RecordsAffected; } }
        public override bool NextResult() { using (_connection.Hold()) return _inner.NextResult(); }
        public override string GetName(int ordinal) { using (_connection.Hold()) return _inner.GetName(ordinal); }
        public override int GetOrdinal(string name) { using (_connection.Hold()) return _inner.GetOrdinal(name); }
        public override string GetDataTypeName(int ordinal) { using (_connection.Hold()) return _inner.GetDataTypeName(ordinal); }
        public override Type GetFieldType(int ordinal) { using (_connection.Hold()) return _inner.GetFieldType(ordinal); }
        public override bool IsDBNull(int ordinal) { return GetValue(ordinal) == DBNull.Value; }
        public override DataTable GetSchemaTable() { using (_connection.Hold()) return _inner.GetSchemaTable(); }
        public override IEnumerator GetEnumerator() { return new DbEnumerator(this); }
        /// <summary>
        /// The typed getters here convert through Convert, so a column of another type can still be
        /// read, for example a number through GetBoolean. SQL Server Compact's getters do no
        /// conversion and throw InvalidCastException when the column is not already of that type.
        /// </summary>
        public override bool GetBoolean(int ordinal) { return Convert.ToBoolean(GetValue(ordinal)); }
        public override byte GetByte(int ordinal) { return Convert.ToByte(GetValue(ordinal)); }
        public override char GetChar(int ordinal) { return Convert.ToChar(GetValue(ordinal)); }
        public override DateTime GetDateTime(int ordinal) { return Convert.ToDateTime(GetValue(ordinal)); }
        public override decimal GetDecimal(int ordinal) { return Convert.ToDecimal(GetValue(ordinal)); }
        public override double GetDouble(int ordinal) { return Convert.ToDouble(GetValue(ordinal)); }
        public override float GetFloat(int ordinal) { return Convert.ToSingle(GetValue(ordinal)); }
        public override Guid GetGuid(int ordinal) { object v = GetValue(ordinal); return v is Guid ? (Guid)v : new Guid((string)v); }
        public override short GetInt16(int ordinal) { return Convert.ToInt16(GetValue(ordinal)); }
        public override int GetInt32(int ordinal) { return Convert.ToInt32(GetValue(ordinal)); }
        public override long GetInt64(int ordinal) { return Convert.ToInt64(GetValue(ordinal)); }
        /// <summary>
        /// A NULL column gives an empty string here, because Convert.ToString turns DBNull.Value
        /// into "". SQL Server Compact throws instead.
        /// </summary>
        public override string GetString(int ordinal) { return Convert.ToString(GetValue(ordinal)); }
        public override long GetBytes(int ordinal, long dataOffset, byte[] buffer, int bufferOffset, int length) { using (_connection.Hold()) return _inner.GetBytes(ordinal, dataOffset, buffer, bufferOffset, length); }
        public override long GetChars(int ordinal, long dataOffset, char[] buffer, int bufferOffset, int length) { using (_connection.Hold()) return _inner.GetChars(ordinal, dataOffset, buffer, bufferOffset, length); }
    }
}
