// Stand-in for System.Data.SqlServerCe (SQL Server Compact) over SQLite through Mono.Data.Sqlite.
//
// CE path mapping: the "Data Source" of a CE connection string names a device path. It maps to a local file:
//   - a drive ("C:") and the leading backslash are dropped, so "\Storage Card\Library\Database\X.sdf" becomes
//     "Storage Card/Library/Database/X.sdf" under the current directory;
//   - backslashes become '/'; a path that already starts with '/' (an app-folder path on this machine) stays absolute;
//   - missing folders are made on Open and CreateDatabase.
// Database (and DataSource) give the mapped local path, also before Open. Passwords are accepted and ignored (the
// SQLite file has none). GUIDs are stored as text (BinaryGUID=False) and DateTimes as "yyyy-MM-dd HH:mm:ss.fff" text;
// values come back typed by the declared column type (int, bit, uniqueidentifier, datetime, decimal, real, image).
// Like SQL CE, opening a missing file throws SqlCeException and opening a disposed connection throws
// ObjectDisposedException. T-SQL the code holds is rewritten for SQLite in TSql.cs.
// Threads: each command, reader or transaction call holds the connection's gate shared, so calls on several threads
// run together as before; Open and Close hold it alone, so a Close from another thread waits for the running calls,
// and a call after the close gets the managed exception (the connection or reader is closed), never a native crash.
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.IO;
using System.Threading;
using Mono.Data.Sqlite;

namespace System.Data.SqlServerCe
{
    public sealed class SqlCeConnection : DbConnection
    {
        private string _connectionString;
        private SqliteConnection _inner;
        private bool _disposed;
        internal SqlCeTransaction CurrentTransaction;
        /// <summary>Readers still open on this connection; Close ends them, which frees their SQLite locks.</summary>
        internal readonly List<SqlCeDataReader> Readers = new List<SqlCeDataReader>();
        private readonly ReaderWriterLockSlim _gate = new ReaderWriterLockSlim(LockRecursionPolicy.SupportsRecursion);

        public SqlCeConnection()
        {
        }

        public SqlCeConnection(string connectionString)
        {
            _connectionString = connectionString;
        }

        public override string ConnectionString
        {
            get { return _connectionString; }
            set { _connectionString = value; }
        }

        /// <summary>The local file the Data Source maps to (see the header).</summary>
        public override string Database
        {
            get { return MapPath(GetKey(_connectionString, "Data Source", "DataSource")); }
        }

        public override string DataSource
        {
            get { return Database; }
        }

        public override string ServerVersion
        {
            get { return "3.5.0.0"; }
        }

        public override ConnectionState State
        {
            get { SqliteConnection inner = _inner; return inner != null && inner.State == ConnectionState.Open ? ConnectionState.Open : ConnectionState.Closed; }
        }

        internal SqliteConnection Inner
        {
            get
            {
                if (State != ConnectionState.Open)
                    throw new InvalidOperationException("The connection is not open.");
                return _inner;
            }
        }

        public override void Open()
        {
            using (Hold(true))
            {
                if (_disposed)
                    throw new ObjectDisposedException(GetType().Name);
                if (State == ConnectionState.Open)
                    throw new InvalidOperationException("The connection is already open.");
                string file = Database;
                if (string.IsNullOrEmpty(file))
                    throw new InvalidOperationException("The ConnectionString property has not been initialized.");
                if (!File.Exists(file))
                    throw new SqlCeException("The database file cannot be found. Check the path to the database. [ Data Source = " + file + " ]", 25046);
                _inner = OpenSqlite(file, true);
            }
        }

        internal static SqliteConnection OpenSqlite(string file, bool failIfMissing)
        {
            string dir = Path.GetDirectoryName(file);
            if (!string.IsNullOrEmpty(dir))
                Directory.CreateDirectory(dir);
            var cn = new SqliteConnection("Data Source=" + file + ";Version=3;BinaryGUID=False;Default Timeout=5" +
                (failIfMissing ? ";FailIfMissing=True" : ""));
            try
            {
                cn.Open();
            }
            catch (SqliteException e)
            {
                cn.Dispose();
                throw SqlCeException.From(e);
            }
            return cn;
        }

        public override void Close()
        {
            using (Hold(true))
            {
                SqlCeDataReader[] readers;
                lock (Readers)
                    readers = Readers.ToArray();
                foreach (SqlCeDataReader reader in readers)
                    reader.Close();
                if (_inner != null)
                {
                    _inner.Close();
                    _inner.Dispose();
                    _inner = null;
                }
                CurrentTransaction = null;
            }
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                Close();
                _disposed = true;
            }
            base.Dispose(disposing);
        }

        /// <summary>Holds the gate (see the header) until disposed: shared for a call, alone for Open and Close.</summary>
        internal IDisposable Hold(bool alone = false)
        {
            if (alone)
                _gate.EnterWriteLock();
            else
                _gate.EnterReadLock();
            return new Release(alone ? (Action)_gate.ExitWriteLock : _gate.ExitReadLock);
        }

        private sealed class Release : IDisposable
        {
            private readonly Action _exit;

            internal Release(Action exit)
            {
                _exit = exit;
            }

            public void Dispose()
            {
                _exit();
            }
        }

        public override void ChangeDatabase(string databaseName)
        {
            throw new NotSupportedException();
        }

        public new SqlCeTransaction BeginTransaction()
        {
            return BeginTransaction(IsolationLevel.ReadCommitted);
        }

        public new SqlCeTransaction BeginTransaction(IsolationLevel isolationLevel)
        {
            using (Hold())
                CurrentTransaction = new SqlCeTransaction(this, Inner.BeginTransaction());
            return CurrentTransaction;
        }

        protected override DbTransaction BeginDbTransaction(IsolationLevel isolationLevel)
        {
            return BeginTransaction(isolationLevel);
        }

        public new SqlCeCommand CreateCommand()
        {
            return new SqlCeCommand(null, this);
        }

        protected override DbCommand CreateDbCommand()
        {
            return CreateCommand();
        }

        /// <summary>Reads a key of a connection string; keys are case-insensitive, a missing key gives null.</summary>
        internal static string GetKey(string connectionString, params string[] keys)
        {
            if (string.IsNullOrEmpty(connectionString))
                return null;
            var builder = new DbConnectionStringBuilder();
            builder.ConnectionString = connectionString;
            object value;
            foreach (string key in keys)
            {
                if (builder.TryGetValue(key, out value))
                    return Convert.ToString(value);
            }
            return null;
        }

        /// <summary>Maps a CE path to a local file, as the header says.</summary>
        internal static string MapPath(string cePath)
        {
            if (string.IsNullOrEmpty(cePath) || cePath.Trim().Length == 0)
                return null;
            string path = cePath.Trim();
            if (path.Length >= 2 && path[1] == ':' && char.IsLetter(path[0]))
                path = path.Substring(2);
            if (path.StartsWith("\\"))
                path = path.TrimStart('\\');
            return Path.GetFullPath(path.Replace('\\', '/'));
        }
    }

    public sealed class SqlCeTransaction : DbTransaction
    {
        private readonly SqlCeConnection _connection;
        private SqliteTransaction _inner;

        internal SqlCeTransaction(SqlCeConnection connection, SqliteTransaction inner)
        {
            _connection = connection;
            _inner = inner;
        }

        internal SqliteTransaction Inner
        {
            get { return _inner; }
        }

        public new SqlCeConnection Connection
        {
            get { return _connection; }
        }

        protected override DbConnection DbConnection
        {
            get { return _connection; }
        }

        public override IsolationLevel IsolationLevel
        {
            get { return IsolationLevel.ReadCommitted; }
        }

        public override void Commit()
        {
            Finish(true);
        }

        public override void Rollback()
        {
            Finish(false);
        }

        private void Finish(bool commit)
        {
            if (_inner == null)
                throw new InvalidOperationException("The transaction has already been committed or rolled back.");
            try
            {
                using (_connection.Hold())
                {
                    if (commit)
                        _inner.Commit();
                    else
                        _inner.Rollback();
                }
            }
            catch (SqliteException e)
            {
                throw SqlCeException.From(e);
            }
            finally
            {
                _inner = null;
                if (_connection.CurrentTransaction == this)
                    _connection.CurrentTransaction = null;
            }
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && _inner != null && _connection.State == ConnectionState.Open)
                Rollback();
            base.Dispose(disposing);
        }
    }
}
