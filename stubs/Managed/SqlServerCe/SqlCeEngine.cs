// Stand-in for System.Data.SqlServerCe: the engine (create, compact, shrink, repair a database file) and the exception.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data.Common;
using System.IO;
using Mono.Data.Sqlite;

namespace System.Data.SqlServerCe
{
    public enum RepairOption
    {
        DeleteCorruptedRows = 0,
        RecoverCorruptedRows = 1,
        RecoverAllOrFail = 2,
        RecoverAllPossibleRows = 3
    }

    public sealed class SqlCeEngine : IDisposable
    {
        public SqlCeEngine()
        {
        }

        public SqlCeEngine(string connectionString)
        {
            LocalConnectionString = connectionString;
        }

        public string LocalConnectionString { get; set; }

        private string File
        {
            get { return SqlCeConnection.MapPath(SqlCeConnection.GetKey(LocalConnectionString, "Data Source", "DataSource")); }
        }

        /// <summary>Makes a new, empty database file; an existing file is an error, as on SQL CE.</summary>
        public void CreateDatabase()
        {
            string file = File;
            if (System.IO.File.Exists(file))
                throw new SqlCeException("The database file already exists. [ Data Source = " + file + " ]", 25114);
            SqlCeConnection.OpenSqlite(file, false).Dispose();
        }

        /// <summary>Rewrites the file without free pages.</summary>
        public void Shrink()
        {
            Rewrite(null);
        }

        /// <summary>Rewrites the database into the destination's Data Source, or in place when that is empty or the
        /// same file. The engine then works on the destination connection string as given (password and all).</summary>
        public void Compact(string destConnectionString)
        {
            Rewrite(destConnectionString);
        }

        /// <summary>Checks the file and rewrites what SQLite can still read into the destination (or in place).</summary>
        public void Repair(string destConnectionString, RepairOption option)
        {
            using (SqliteConnection cn = SqlCeConnection.OpenSqlite(File, true))
            using (var cmd = new SqliteCommand("PRAGMA integrity_check", cn))
            {
                string result = Convert.ToString(cmd.ExecuteScalar());
                // Every option other than RecoverAllOrFail is ignored here: DeleteCorruptedRows,
                // RecoverCorruptedRows and RecoverAllPossibleRows all lead to the same VACUUM
                // rewrite below. SQL CE treats these options differently, either dropping or
                // salvaging corrupted rows.
                if (result != "ok" && option == RepairOption.RecoverAllOrFail)
                    throw new SqlCeException("The database file is corrupted: " + result, 25017);
            }
            Rewrite(destConnectionString);
        }

        public bool Verify()
        {
            using (SqliteConnection cn = SqlCeConnection.OpenSqlite(File, true))
            using (var cmd = new SqliteCommand("PRAGMA integrity_check", cn))
                return Convert.ToString(cmd.ExecuteScalar()) == "ok";
        }

        private void Rewrite(string destConnectionString)
        {
            string source = File;
            // Only Data Source is read from the destination string. Its other keys do not change
            // the rewritten file, whereas SQL CE's Compact also applies a new password or locale
            // given there.
            string dest = SqlCeConnection.MapPath(SqlCeConnection.GetKey(destConnectionString, "Data Source", "DataSource"));
            bool inPlace = dest == null || dest == source;
            if (!inPlace && System.IO.File.Exists(dest))
                throw new SqlCeException("The database file already exists. [ Data Source = " + dest + " ]", 25114);
            using (SqliteConnection cn = SqlCeConnection.OpenSqlite(source, true))
            using (var cmd = new SqliteCommand("VACUUM", cn))
            {
                try
                {
                    if (!inPlace)
                    {
                        Directory.CreateDirectory(Path.GetDirectoryName(dest));
                        cmd.CommandText = "VACUUM INTO @dest";
                        cmd.Parameters.Add(new SqliteParameter("@dest", dest));
                    }
                    cmd.ExecuteNonQuery();
                }
                catch (SqliteException e)
                {
                    throw SqlCeException.From(e);
                }
            }
            if (!string.IsNullOrEmpty(destConnectionString))
                LocalConnectionString = inPlace ? SetDataSource(destConnectionString, LocalConnectionString) : destConnectionString;
        }

        private static string SetDataSource(string connectionString, string from)
        {
            var builder = new DbConnectionStringBuilder();
            builder.ConnectionString = connectionString;
            builder["Data Source"] = SqlCeConnection.GetKey(from, "Data Source", "DataSource");
            return builder.ConnectionString;
        }

        public void Dispose()
        {
        }
    }

    public sealed class SqlCeError
    {
        internal SqlCeError(string message, int nativeError)
        {
            Message = message;
            NativeError = nativeError;
        }

        public string Message { get; private set; }
        public int NativeError { get; private set; }
        public int HResult { get { return -2147467259; } }
        public string Source { get { return "SQL Server Compact ADO.NET Data Provider"; } }

        public override string ToString()
        {
            return Message;
        }
    }

    public sealed class SqlCeErrorCollection : IEnumerable
    {
        private readonly List<SqlCeError> _errors = new List<SqlCeError>();

        internal void Add(SqlCeError error)
        {
            _errors.Add(error);
        }

        public int Count { get { return _errors.Count; } }
        public SqlCeError this[int index] { get { return _errors[index]; } }

        public IEnumerator GetEnumerator()
        {
            return _errors.GetEnumerator();
        }
    }

    /// <summary>The error of the data provider. NativeError carries a SQL CE number where one fits (25046 file not
    /// found, 25114 file exists, 25016 duplicate value, 25090 missing table/column, 25501 parse error); otherwise
    /// the SQLite result code.</summary>
    [Serializable]
    public class SqlCeException : DbException
    {
        private readonly SqlCeErrorCollection _errors = new SqlCeErrorCollection();

        public SqlCeException(string message, int nativeError) : this(message, nativeError, null)
        {
        }

        public SqlCeException(string message, int nativeError, Exception inner) : base(message, inner)
        {
            _errors.Add(new SqlCeError(message, nativeError));
        }

        public SqlCeErrorCollection Errors { get { return _errors; } }
        public int NativeError { get { return _errors[0].NativeError; } }

        internal static SqlCeException From(SqliteException e)
        {
            int code = (int)e.ErrorCode;
            string message = e.Message;
            if (code == (int)SQLiteErrorCode.Constraint)
                code = 25016;
            else if (code == (int)SQLiteErrorCode.CantOpen)
                code = 25046;
            else if (message.Contains("no such table") || message.Contains("no such column"))
                code = 25090;
            else if (message.Contains("syntax error"))
                code = 25501;
            return new SqlCeException(message, code, e);
        }
    }
}
