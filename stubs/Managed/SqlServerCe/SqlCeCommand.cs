// Stand-in for System.Data.SqlServerCe: command and parameters over SQLite (see SqlCeConnection.cs for the rules).
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.Globalization;
using Mono.Data.Sqlite;

namespace System.Data.SqlServerCe
{
    public sealed class SqlCeCommand : DbCommand
    {
        private readonly SqlCeParameterCollection _parameters = new SqlCeParameterCollection();
        private SqlCeConnection _connection;
        private SqlCeTransaction _transaction;
        private readonly List<SqlCeDataReader> _readers = new List<SqlCeDataReader>();

        public SqlCeCommand()
        {
            CommandType = CommandType.Text;
        }

        public SqlCeCommand(string commandText) : this()
        {
            CommandText = commandText;
        }

        public SqlCeCommand(string commandText, SqlCeConnection connection) : this(commandText)
        {
            _connection = connection;
        }

        public SqlCeCommand(string commandText, SqlCeConnection connection, SqlCeTransaction transaction) : this(commandText, connection)
        {
            _transaction = transaction;
        }

        public override string CommandText { get; set; }
        public override int CommandTimeout { get; set; }
        public override CommandType CommandType { get; set; }
        public override bool DesignTimeVisible { get; set; }
        public override UpdateRowSource UpdatedRowSource { get; set; }

        public new SqlCeConnection Connection
        {
            get { return _connection; }
            set { _connection = value; }
        }

        protected override DbConnection DbConnection
        {
            get { return _connection; }
            set { _connection = (SqlCeConnection)value; }
        }

        public new SqlCeParameterCollection Parameters
        {
            get { return _parameters; }
        }

        protected override DbParameterCollection DbParameterCollection
        {
            get { return _parameters; }
        }

        public new SqlCeTransaction Transaction
        {
            get { return _transaction; }
            set { _transaction = value; }
        }

        protected override DbTransaction DbTransaction
        {
            get { return _transaction; }
            set { _transaction = (SqlCeTransaction)value; }
        }

        /// <summary>Disposing the command ends the readers it opened.</summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                foreach (SqlCeDataReader reader in _readers)
                    reader.Close();
                _readers.Clear();
            }
            base.Dispose(disposing);
        }

        public override void Cancel()
        {
        }

        /// <summary>
        /// Prepare does nothing in this stub, so the SQL is first checked when the command runs.
        /// SQL Server Compact prepares the command against the data source here.
        /// </summary>
        public override void Prepare()
        {
        }

        public new SqlCeParameter CreateParameter()
        {
            return new SqlCeParameter();
        }

        protected override DbParameter CreateDbParameter()
        {
            return CreateParameter();
        }

        public override int ExecuteNonQuery()
        {
            using (Hold())
            {
                if (TSql.IsAddDefault(CommandText))
                {
                    TSql.AddDefault(this, CommandText);
                    return 0;
                }
                using (SqliteCommand cmd = Build(CommandText))
                {
                    try
                    {
                        return cmd.ExecuteNonQuery();
                    }
                    catch (SqliteException e)
                    {
                        throw SqlCeException.From(e);
                    }
                }
            }
        }

        /// <summary>The first column of the first row, typed as a reader gives it; null when there is no row.</summary>
        public override object ExecuteScalar()
        {
            using (SqlCeDataReader reader = ExecuteReader())
            {
                return reader.Read() ? reader.GetValue(0) : null;
            }
        }

        public new SqlCeDataReader ExecuteReader()
        {
            return ExecuteReader(CommandBehavior.Default);
        }

        public new SqlCeDataReader ExecuteReader(CommandBehavior behavior)
        {
            using (Hold())
            {
                SqliteCommand cmd = Build(CommandText);
                try
                {
                    var reader = new SqlCeDataReader(cmd.ExecuteReader(behavior), cmd, _connection);
                    _readers.Add(reader);
                    return reader;
                }
                catch (SqliteException e)
                {
                    cmd.Dispose();
                    throw SqlCeException.From(e);
                }
            }
        }

        protected override DbDataReader ExecuteDbDataReader(CommandBehavior behavior)
        {
            return ExecuteReader(behavior);
        }

        /// <summary>Holds the connection's gate while a call runs on its SQLite handle (see SqlCeConnection.cs); no
        /// connection, nothing to hold (Build says so).</summary>
        private IDisposable Hold()
        {
            return _connection != null ? _connection.Hold() : null;
        }

        /// <summary>Runs plain SQL on this command's connection (used by the T-SQL emulation).</summary>
        internal SqliteCommand Build(string sql)
        {
            if (_connection == null)
                throw new InvalidOperationException("ExecuteReader: Connection property has not been initialized.");
            // This stub turns away CommandType.TableDirect as well as StoredProcedure. SQL Server
            // Compact rejects only StoredProcedure and runs TableDirect by opening the table that
            // CommandText names.
            if (CommandType != CommandType.Text)
                throw new NotSupportedException("SQL Server Compact runs only CommandType.Text.");
            var cmd = new SqliteCommand(TSql.Translate(sql), _connection.Inner);
            SqlCeTransaction tran = _transaction ?? _connection.CurrentTransaction;
            if (tran != null && tran.Inner != null)
                cmd.Transaction = tran.Inner;
            foreach (SqlCeParameter p in _parameters)
                cmd.Parameters.Add(new SqliteParameter(p.ParameterName, ToStored(p.Value)));
            return cmd;
        }

        /// <summary>How a value is stored: GUIDs and dates as text, bools as 0/1, decimals as doubles; null is NULL.
        /// The declared SqlDbType is not used to convert values.</summary>
        internal static object ToStored(object value)
        {
            if (value == null || value == DBNull.Value)
                return DBNull.Value;
            if (value is Guid)
                return ((Guid)value).ToString("D");
            if (value is DateTime)
                return ((DateTime)value).ToString("yyyy-MM-dd HH:mm:ss.fff", CultureInfo.InvariantCulture);
            if (value is bool)
                return (bool)value ? 1L : 0L;
            if (value is decimal)
                return (double)(decimal)value;
            return value;
        }
    }

    public sealed class SqlCeParameter : DbParameter
    {
        private SqlDbType _sqlDbType = SqlDbType.NVarChar;

        public SqlCeParameter()
        {
        }

        /// <summary>
        /// This constructor leaves SqlDbType at NVarChar and DbType at its default whatever the
        /// value is. SQL Server Compact infers the parameter's type from the value.
        /// </summary>
        public SqlCeParameter(string parameterName, object value)
        {
            ParameterName = parameterName;
            Value = value;
        }

        public SqlCeParameter(string parameterName, SqlDbType dbType, int size = 0)
        {
            ParameterName = parameterName;
            _sqlDbType = dbType;
            Size = size;
        }

        public SqlDbType SqlDbType
        {
            get { return _sqlDbType; }
            set { _sqlDbType = value; }
        }

        /// <summary>
        /// DbType and SqlDbType are stored apart here, so setting one leaves the other unchanged.
        /// In SQL Server Compact, setting either one sets the other.
        /// </summary>
        public override DbType DbType { get; set; }
        /// <summary>
        /// Direction and SourceVersion start at zero, which is not a member of either enum. SQL
        /// Server Compact starts them at ParameterDirection.Input and DataRowVersion.Current.
        /// </summary>
        public override ParameterDirection Direction { get; set; }
        public override bool IsNullable { get; set; }
        public override string ParameterName { get; set; }
        public override int Size { get; set; }
        public override string SourceColumn { get; set; }
        public override bool SourceColumnNullMapping { get; set; }
        public override DataRowVersion SourceVersion { get; set; }
        public override object Value { get; set; }

        public override void ResetDbType()
        {
            DbType = DbType.String;
        }
    }

    public sealed class SqlCeParameterCollection : DbParameterCollection
    {
        private readonly List<SqlCeParameter> _list = new List<SqlCeParameter>();

        public SqlCeParameter Add(SqlCeParameter value)
        {
            _list.Add(value);
            return value;
        }

        public SqlCeParameter Add(string parameterName, SqlDbType type)
        {
            return Add(new SqlCeParameter(parameterName, type));
        }

        public SqlCeParameter Add(string parameterName, SqlDbType type, int size)
        {
            return Add(new SqlCeParameter(parameterName, type, size));
        }

        public SqlCeParameter AddWithValue(string parameterName, object value)
        {
            return Add(new SqlCeParameter(parameterName, value));
        }

        public new SqlCeParameter this[int index]
        {
            get { return _list[index]; }
            set { _list[index] = value; }
        }

        public new SqlCeParameter this[string parameterName]
        {
            get { return _list[IndexOf(parameterName)]; }
            set { _list[IndexOf(parameterName)] = value; }
        }

        public override int Count
        {
            get { return _list.Count; }
        }

        public override object SyncRoot
        {
            get { return _list; }
        }

        public override int Add(object value)
        {
            Add((SqlCeParameter)value);
            return _list.Count - 1;
        }

        public override void AddRange(Array values)
        {
            foreach (object value in values)
                Add(value);
        }

        public override void Clear()
        {
            _list.Clear();
        }

        public override bool Contains(object value)
        {
            return _list.Contains((SqlCeParameter)value);
        }

        public override bool Contains(string value)
        {
            return IndexOf(value) >= 0;
        }

        public override void CopyTo(Array array, int index)
        {
            ((ICollection)_list).CopyTo(array, index);
        }

        public override IEnumerator GetEnumerator()
        {
            return _list.GetEnumerator();
        }

        public override int IndexOf(object value)
        {
            return _list.IndexOf((SqlCeParameter)value);
        }

        public override int IndexOf(string parameterName)
        {
            return _list.FindIndex(p => string.Equals(p.ParameterName, parameterName, StringComparison.OrdinalIgnoreCase));
        }

        public override void Insert(int index, object value)
        {
            _list.Insert(index, (SqlCeParameter)value);
        }

        public override void Remove(object value)
        {
            _list.Remove((SqlCeParameter)value);
        }

        public override void RemoveAt(int index)
        {
            _list.RemoveAt(index);
        }

        public override void RemoveAt(string parameterName)
        {
            _list.RemoveAt(IndexOf(parameterName));
        }

        protected override DbParameter GetParameter(int index)
        {
            return _list[index];
        }

        protected override DbParameter GetParameter(string parameterName)
        {
            return this[parameterName];
        }

        protected override void SetParameter(int index, DbParameter value)
        {
            _list[index] = (SqlCeParameter)value;
        }

        protected override void SetParameter(string parameterName, DbParameter value)
        {
            this[parameterName] = (SqlCeParameter)value;
        }
    }
}
