// Stand-in for System.Data.SqlServerCe: rewrites the T-SQL the project holds into SQLite's dialect.
using System;
using System.Collections.Generic;
using System.Text;
using System.Text.RegularExpressions;
using Mono.Data.Sqlite;

namespace System.Data.SqlServerCe
{
    /// <summary>
    /// TOP (n) becomes LIMIT n at the end of its own SELECT (also inside IN (SELECT ...)); GETDATE() the local time;
    /// DATEPART(part, x) strftime; DATEDIFF(part, a, b) the number of part boundaries crossed, as T-SQL counts;
    /// '+' next to a string literal becomes '||'; CREATE [NON]CLUSTERED INDEX i ON t makes index t_i (CE index names
    /// are per table, SQLite's are global); INFORMATION_SCHEMA.INDEXES lists them under their CE names, and
    /// INFORMATION_SCHEMA.TABLES the tables.
    /// ALTER TABLE t ALTER COLUMN col SET DEFAULT v is run by AddDefault.
    /// </summary>
    internal static class TSql
    {
        private const string Now = "strftime('%Y-%m-%d %H:%M:%f','now','localtime')";
        private static readonly Dictionary<string, string> Cache = new Dictionary<string, string>();
        private static readonly Regex Top = new Regex(@"\bSELECT\s+(DISTINCT\s+)?TOP\s*(?:\(\s*(\d+)\s*\)|(\d+))", RegexOptions.IgnoreCase);
        private static readonly Regex Function = new Regex(@"\b(DATEPART|DATEDIFF)\s*\(", RegexOptions.IgnoreCase);
        private static readonly Regex GetDate = new Regex(@"\bGETDATE\s*\(\s*\)", RegexOptions.IgnoreCase);
        private static readonly Regex CreateIndex = new Regex(@"\bCREATE\s+(UNIQUE\s+)?(?:(?:NON)?CLUSTERED\s+)?INDEX\s+\[?(\w+)\]?\s+ON\s+\[?(\w+)\]?", RegexOptions.IgnoreCase);
        private static readonly Regex Indexes = new Regex(@"\bINFORMATION_SCHEMA\.INDEXES\b", RegexOptions.IgnoreCase);
        private static readonly Regex Tables = new Regex(@"\bINFORMATION_SCHEMA\.TABLES\b", RegexOptions.IgnoreCase);
        private static readonly Regex AddDefaultSql = new Regex(@"^\s*ALTER\s+TABLE\s+\[?(\w+)\]?\s+ALTER\s+COLUMN\s+\[?(\w+)\]?\s+SET\s+DEFAULT\s+(.+?)\s*;?\s*$", RegexOptions.IgnoreCase | RegexOptions.Singleline);

        // strftime pattern per DATEPART part; DATEDIFF truncates both dates to the part and counts units between.
        private static readonly Dictionary<string, string> Parts = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase)
        {
            { "yyyy", "%Y" }, { "yy", "%Y" }, { "year", "%Y" }, { "m", "%m" }, { "mm", "%m" }, { "month", "%m" },
            { "d", "%d" }, { "dd", "%d" }, { "day", "%d" }, { "hh", "%H" }, { "hour", "%H" },
            { "mi", "%M" }, { "n", "%M" }, { "minute", "%M" }, { "ss", "%S" }, { "s", "%S" }, { "second", "%S" }
        };
        private static readonly Dictionary<string, string> Truncate = new Dictionary<string, string>
        {
            { "%d", "%Y-%m-%d 00:00:00|1" }, { "%H", "%Y-%m-%d %H:00:00|24" }, { "%M", "%Y-%m-%d %H:%M:00|1440" }, { "%S", "%Y-%m-%d %H:%M:%S|86400" }
        };

        public static string Translate(string sql)
        {
            if (string.IsNullOrEmpty(sql))
                return sql;
            string result;
            lock (Cache)
            {
                if (Cache.TryGetValue(sql, out result))
                    return result;
            }
            result = CreateIndex.Replace(sql, m => "CREATE " + m.Groups[1].Value + "INDEX [" + m.Groups[3].Value + "_" + m.Groups[2].Value + "] ON [" + m.Groups[3].Value + "]");
            // The view offers only TABLE_NAME and INDEX_NAME, with one row per index rather than
            // per indexed column as SQL CE lists it. SQLite's own automatic indexes appear in it
            // too.
            result = Indexes.Replace(result, "(SELECT tbl_name AS TABLE_NAME, CASE WHEN substr(name, 1, length(tbl_name) + 1) = tbl_name || '_' THEN substr(name, length(tbl_name) + 2) ELSE name END AS INDEX_NAME FROM sqlite_master WHERE type = 'index')");
            // Only TABLE_NAME and TABLE_TYPE exist here, and SQLite's internal tables such as
            // sqlite_sequence can be listed as well, unlike SQL CE's view.
            result = Tables.Replace(result, "(SELECT name AS TABLE_NAME, 'TABLE' AS TABLE_TYPE FROM sqlite_master WHERE type = 'table')");
            // GETDATE() yields a text timestamp in local time with milliseconds, not a datetime
            // value as in SQL CE.
            result = GetDate.Replace(result, "(" + Now + ")");
            result = Functions(result);
            result = TopToLimit(result);
            result = Concatenation(result);
            lock (Cache)
                Cache[sql] = result;
            return result;
        }

        private static string Functions(string sql)
        {
            Match m = Function.Match(sql);
            while (m.Success)
            {
                if (InString(sql, m.Index))
                {
                    m = Function.Match(sql, m.Index + m.Length);
                    continue;
                }
                int close = Closing(sql, m.Index + m.Length);
                List<string> args = SplitArgs(sql.Substring(m.Index + m.Length, close - m.Index - m.Length));
                string part;
                // Only the parts in Parts are accepted. Quarter, dayofyear, week, weekday and
                // millisecond, which SQL CE's DATEPART and DATEDIFF take, raise this error here.
                if (!Parts.TryGetValue(args[0].Trim(), out part))
                    throw new SqlCeException("Unsupported date part: " + args[0].Trim(), 25501);
                string replacement = m.Groups[1].Value.ToUpperInvariant() == "DATEPART"
                    ? "CAST(strftime('" + part + "', " + Functions(args[1]) + ") AS INTEGER)"
                    : DateDiff(part, Functions(args[1]), Functions(args[2]));
                sql = sql.Substring(0, m.Index) + replacement + sql.Substring(close + 1);
                m = Function.Match(sql, m.Index + replacement.Length);
            }
            return sql;
        }

        private static string DateDiff(string part, string from, string to)
        {
            if (part == "%Y")
                return "(CAST(strftime('%Y', " + to + ") AS INTEGER) - CAST(strftime('%Y', " + from + ") AS INTEGER))";
            if (part == "%m")
                return "((CAST(strftime('%Y', " + to + ") AS INTEGER) - CAST(strftime('%Y', " + from + ") AS INTEGER)) * 12 + CAST(strftime('%m', " + to + ") AS INTEGER) - CAST(strftime('%m', " + from + ") AS INTEGER))";
            string[] t = Truncate[part].Split('|');
            return "CAST(round((julianday(strftime('" + t[0] + "', " + to + ")) - julianday(strftime('" + t[0] + "', " + from + "))) * " + t[1] + ") AS INTEGER)";
        }

        private static string TopToLimit(string sql)
        {
            Match m = Top.Match(sql);
            while (m.Success)
            {
                string n = m.Groups[2].Success ? m.Groups[2].Value : m.Groups[3].Value;
                string select = "SELECT " + m.Groups[1].Value;
                int end = Closing(sql, m.Index + m.Length);
                string body = sql.Substring(m.Index + m.Length, end - m.Index - m.Length).TrimEnd();
                bool semicolon = body.EndsWith(";");
                if (semicolon)
                    body = body.Substring(0, body.Length - 1);
                string replacement = select + body.TrimStart() + " LIMIT " + n + (semicolon ? ";" : "");
                sql = sql.Substring(0, m.Index) + replacement + sql.Substring(end);
                m = Top.Match(sql);
            }
            return sql;
        }

        /// <summary>'+' beside a string literal joins strings in T-SQL; SQLite would add them as numbers.</summary>
        private static string Concatenation(string sql)
        {
            if (sql.IndexOf('+') < 0 || sql.IndexOf('\'') < 0)
                return sql;
            var sb = new StringBuilder();
            for (int i = 0; i < sql.Length; i++)
            {
                char c = sql[i];
                if (c == '\'')
                {
                    int end = SkipString(sql, i);
                    sb.Append(sql, i, end - i);
                    i = end - 1;
                    continue;
                }
                if (c == '+')
                {
                    string before = sql.Substring(0, i).TrimEnd();
                    string after = sql.Substring(i + 1).TrimStart();
                    // Only a '+' beside a literal becomes '||'. Two string columns joined with '+'
                    // stay a numeric addition in SQLite, whereas T-SQL concatenates them.
                    if (before.EndsWith("'") || after.StartsWith("'") || after.StartsWith("N'", StringComparison.OrdinalIgnoreCase))
                    {
                        sb.Append("||");
                        continue;
                    }
                }
                sb.Append(c);
            }
            return sb.ToString();
        }

        /// <summary>Index of the ')' closing the parenthesis opened before start (or the end of the text).</summary>
        private static int Closing(string sql, int start)
        {
            int depth = 0;
            for (int i = start; i < sql.Length; i++)
            {
                char c = sql[i];
                if (c == '\'')
                    i = SkipString(sql, i) - 1;
                else if (c == '(')
                    depth++;
                else if (c == ')' && depth-- == 0)
                    return i;
            }
            return sql.Length;
        }

        private static List<string> SplitArgs(string args)
        {
            var list = new List<string>();
            int depth = 0, from = 0;
            for (int i = 0; i < args.Length; i++)
            {
                char c = args[i];
                if (c == '\'')
                    i = SkipString(args, i) - 1;
                else if (c == '(')
                    depth++;
                else if (c == ')')
                    depth--;
                else if (c == ',' && depth == 0)
                {
                    list.Add(args.Substring(from, i - from));
                    from = i + 1;
                }
            }
            list.Add(args.Substring(from));
            return list;
        }

        /// <summary>Index just past the string literal that starts at start ('' is an escaped quote).</summary>
        private static int SkipString(string sql, int start)
        {
            int i = start + 1;
            while (i < sql.Length)
            {
                if (sql[i] == '\'')
                {
                    if (i + 1 < sql.Length && sql[i + 1] == '\'')
                        i += 2;
                    else
                        return i + 1;
                }
                else
                    i++;
            }
            return sql.Length;
        }

        private static bool InString(string sql, int index)
        {
            for (int i = 0; i < index; i++)
                if (sql[i] == '\'')
                {
                    i = SkipString(sql, i) - 1;
                    if (i >= index)
                        return true;
                }
            return false;
        }

        public static bool IsAddDefault(string sql)
        {
            return sql != null && AddDefaultSql.IsMatch(sql);
        }

        /// <summary>SQLite cannot add a default to a column. When the column already has one this is a no-op;
        /// otherwise a trigger fills the value into rows inserted without it.</summary>
        public static void AddDefault(SqlCeCommand command, string sql)
        {
            Match m = AddDefaultSql.Match(sql);
            string table = m.Groups[1].Value, column = m.Groups[2].Value, value = m.Groups[3].Value;
            bool found = false, hasDefault = false;
            using (SqliteCommand info = command.Build("PRAGMA table_info([" + table + "])"))
            using (SqliteDataReader reader = info.ExecuteReader())
            {
                while (reader.Read())
                {
                    if (string.Equals(Convert.ToString(reader["name"]), column, StringComparison.OrdinalIgnoreCase))
                    {
                        found = true;
                        hasDefault = reader["dflt_value"] != DBNull.Value;
                    }
                }
            }
            if (!found)
                throw new SqlCeException("The column name is not valid. [ Node name (if any) = ,Column name = " + column + " ]", 25090);
            if (hasDefault)
                return;
            // The trigger also replaces an explicit NULL after the insert, while a real column
            // default applies only when the column is left out of the INSERT.
            string trigger = "CREATE TRIGGER [DF_" + table + "_" + column + "] AFTER INSERT ON [" + table + "] WHEN NEW.[" + column + "] IS NULL BEGIN " +
                "UPDATE [" + table + "] SET [" + column + "] = " + value + " WHERE rowid = NEW.rowid; END";
            using (SqliteCommand create = command.Build(trigger))
            {
                try
                {
                    create.ExecuteNonQuery();
                }
                catch (SqliteException e)
                {
                    throw SqlCeException.From(e);
                }
            }
        }
    }
}
