using System;
using System.Data.SqlServerCe;
using System.IO;

namespace Soldarix
{
    /// <summary>
    /// Names the client database file that every handler uses, and makes the database with its schema
    /// (Schema.sql, embedded in this assembly) when the file is new or still empty.
    /// </summary>
    public static class DataStoreHelper
    {
        private static string _listDbFileName;

        /// <summary>The device path of the .sdf file, e.g. \Storage Card\Library\Database\Rentenix.sdf.</summary>
        public static string ListDbFileName
        {
            get { return _listDbFileName; }
            set { _listDbFileName = value; }
        }

        public static string DbConnectionString
        {
            get { return "Data Source=" + _listDbFileName + ";Persist Security Info=False;"; }
        }

        /// <summary>
        /// Creates the database file when it is missing and the tables when it has none. The handlers'
        /// shared connection is closed, so their next call opens the file named now.
        /// </summary>
        public static void InitializeDataStore()
        {
            SqlCEHandler.CloseConnection();
            using (SqlCeConnection conn = new SqlCeConnection(DbConnectionString))
            {
                if (!File.Exists(conn.Database))
                {
                    using (SqlCeEngine engine = new SqlCeEngine(DbConnectionString))
                    {
                        engine.CreateDatabase();
                    }
                }
                conn.Open();
                using (SqlCeCommand cmd = new SqlCeCommand("SELECT COUNT(*) FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME = '__sync'", conn))
                {
                    if (Convert.ToInt32(cmd.ExecuteScalar()) > 0)
                        return;
                }
                SqlCeTransaction tran = conn.BeginTransaction();
                foreach (string statement in ReadSchema())
                {
                    using (SqlCeCommand cmd = new SqlCeCommand(statement, conn, tran))
                    {
                        cmd.ExecuteNonQuery();
                    }
                }
                tran.Commit();
            }
        }

        /// <summary>The statements of Schema.sql: comment lines dropped, one statement per ';'.</summary>
        private static string[] ReadSchema()
        {
            using (Stream stream = typeof(DataStoreHelper).Assembly.GetManifestResourceStream("Soldarix.Schema.sql"))
            using (StreamReader reader = new StreamReader(stream))
            {
                System.Text.StringBuilder sql = new System.Text.StringBuilder();
                string line;
                while ((line = reader.ReadLine()) != null)
                {
                    if (!line.TrimStart().StartsWith("--"))
                        sql.AppendLine(line);
                }
                return Array.FindAll(sql.ToString().Split(';'), s => s.Trim().Length > 0);
            }
        }
    }
}
