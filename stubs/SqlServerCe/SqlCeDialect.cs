// Part of the SQL Server Compact 4.0 stand-in (see SqlServerCe.cs): turns the SQL Server Compact
// constructs the project's SQL uses into SQLite's, in the command text only: TOP n (also in
// sub-selects), CONVERT, @@IDENTITY, ISNULL, LEN, string +, WITH (XLOCK, TABLOCK), ALTER TABLE ... ADD a, b,
// IDENTITY and text and guid columns (compared ignoring case, COLLATE NOCASE) in DDL, INFORMATION_SCHEMA.TABLES/COLUMNS.
// GETDATE(), NEWID() and CONVERT(type, x[, style]) are SQLite functions registered here.
using System.Collections.Generic;
using System.Globalization;
using System.Text;
using Mono.Data.Sqlite;

namespace System.Data.SqlServerCe
{
    internal static class SqlCeDialect
    {
        private const string Tables = "(SELECT NULL AS TABLE_CATALOG, NULL AS TABLE_SCHEMA, name AS TABLE_NAME,"
            + " CASE type WHEN 'view' THEN 'VIEW' ELSE 'TABLE' END AS TABLE_TYPE"
            + " FROM sqlite_master WHERE type IN ('table', 'view') AND name NOT LIKE 'sqlite%' AND name <> 'SQLCE_PASSWORD')";

        /// <summary>
        /// This view gives only TABLE_NAME, COLUMN_NAME, ORDINAL_POSITION, DATA_TYPE and
        /// CHARACTER_MAXIMUM_LENGTH. SQL Server Compact's INFORMATION_SCHEMA.COLUMNS has many more
        /// columns, so a query naming any other column fails here.
        /// </summary>
        private const string Columns = "(SELECT m.name AS TABLE_NAME, c.name AS COLUMN_NAME, c.cid + 1 AS ORDINAL_POSITION,"
            + " lower(CASE WHEN instr(c.type, '(') > 0 THEN substr(c.type, 1, instr(c.type, '(') - 1) ELSE c.type END) AS DATA_TYPE,"
            + " CASE WHEN instr(c.type, '(') > 0 THEN CAST(substr(c.type, instr(c.type, '(') + 1) AS INTEGER) END AS CHARACTER_MAXIMUM_LENGTH"
            + " FROM sqlite_master m, pragma_table_info(m.name) c"
            + " WHERE m.type IN ('table', 'view') AND m.name NOT LIKE 'sqlite%' AND m.name <> 'SQLCE_PASSWORD')";

        private static readonly string[] TextTypes = { "NVARCHAR", "NCHAR", "NTEXT", "VARCHAR", "CHAR" };

        private static bool _registered;

        internal static string DateText(DateTime value)
        {
            // Dates are kept as text in this form, with milliseconds only when they are not zero.
            // SQL Server Compact stores datetime columns as typed values instead.
            return value.ToString(value.Millisecond == 0 ? "yyyy-MM-dd HH:mm:ss" : "yyyy-MM-dd HH:mm:ss.fff", CultureInfo.InvariantCulture);
        }

        internal static void RegisterFunctions()
        {
            // Tests open connections on several threads; SQLite's function list is shared and not thread-safe.
            lock (typeof(SqlCeDialect))
            {
                if (_registered) return;
                SqliteFunction.RegisterFunction(typeof(GetDate));
                SqliteFunction.RegisterFunction(typeof(NewId));
                SqliteFunction.RegisterFunction(typeof(ConvertTo));
                _registered = true;
            }
        }

        [SqliteFunction(Name = "GETDATE", Arguments = 0, FuncType = FunctionType.Scalar)]
        private class GetDate : SqliteFunction
        {
            public override object Invoke(object[] args)
            {
                // Gives local time as text, whereas SQL Server Compact's GETDATE returns a
                // datetime value.
                return DateText(DateTime.Now);
            }
        }

        [SqliteFunction(Name = "NEWID", Arguments = 0, FuncType = FunctionType.Scalar)]
        private class NewId : SqliteFunction
        {
            public override object Invoke(object[] args)
            {
                // Gives the guid as a string, whereas SQL Server Compact's NEWID returns a
                // uniqueidentifier value.
                return Guid.NewGuid().ToString();
            }
        }

        // CONVERT('type', x[, style]) as Translate leaves it: to DATETIME gives the date as stored text;
        // to text with style 111 gives 'yyyy/MM/dd', with 108 'HH:mm:ss'; other types as SQLite casts.
        [SqliteFunction(Name = "CONVERT", Arguments = -1, FuncType = FunctionType.Scalar)]
        private class ConvertTo : SqliteFunction
        {
            public override object Invoke(object[] args)
            {
                string type = Convert.ToString(args[0]).ToUpperInvariant();
                object value = args[1];
                if (value == null || value is DBNull) return DBNull.Value;
                int style = args.Length > 2 ? Convert.ToInt32(args[2]) : 0;
                if (type.StartsWith("DATETIME") || style == 111 || style == 108)
                {
                    DateTime date = DateTime.Parse(Convert.ToString(value, CultureInfo.InvariantCulture), CultureInfo.InvariantCulture);
                    if (style == 111) return date.ToString("yyyy/MM/dd", CultureInfo.InvariantCulture);
                    if (style == 108) return date.ToString("HH:mm:ss", CultureInfo.InvariantCulture);
                    // A CONVERT to DATETIME returns text here, while SQL Server Compact returns a
                    // datetime value. The 111 and 108 styles give the same yyyy/MM/dd and HH:mm:ss
                    // text in both.
                    return DateText(date);
                }
                if (type.StartsWith("INT") || type.StartsWith("BIGINT") || type.StartsWith("SMALLINT") || type.StartsWith("TINYINT"))
                    return Convert.ToInt64(value, CultureInfo.InvariantCulture);
                if (type.StartsWith("MONEY") || type.StartsWith("NUMERIC") || type.StartsWith("DECIMAL") || type.StartsWith("FLOAT") || type.StartsWith("REAL"))
                    return Convert.ToDouble(value, CultureInfo.InvariantCulture);
                return Convert.ToString(value, CultureInfo.InvariantCulture);
            }
        }

        internal static string Translate(string sql)
        {
            if (string.IsNullOrEmpty(sql)) return sql;
            List<string> t = Tokenize(sql);
            string first = Word(t, Next(t, -1));
            bool ddl = (first == "CREATE" || first == "ALTER") && Word(t, Next(t, Next(t, -1))) == "TABLE";
            for (int i = 0; i < t.Count; i++)
            {
                string w = Word(t, i);
                string after = Word(t, Next(t, i));
                if (w == "@@IDENTITY") t[i] = "last_insert_rowid()";
                else if (w == "ISNULL" && after == "(") t[i] = "IFNULL";
                else if (w == "LEN" && after == "(") t[i] = "LENGTH";
                else if (w == "INFORMATION_SCHEMA" && after == ".")
                {
                    int name = Next(t, Next(t, i));
                    string view = Word(t, name) == "TABLES" ? Tables : Columns;
                    t.RemoveRange(i, name - i + 1);
                    t.Insert(i, view);
                }
                else if (w == "WITH" && after == "(" && Word(t, Next(t, Next(t, i))).EndsWith("LOCK"))
                    t.RemoveRange(i, Close(t, Next(t, i)) - i + 1);
                else if (t[i] == "+" && (t[Prev(t, i)].StartsWith("'") || Next(t, i) < t.Count && t[Next(t, i)].StartsWith("'")))
                    t[i] = "||";
                else if (w == "CONVERT" && after == "(") ConvertCall(t, Next(t, i));
                else if (ddl && (Array.IndexOf(TextTypes, w) >= 0 || w == "UNIQUEIDENTIFIER"))
                {
                    int end = Word(t, Next(t, i)) == "(" ? Close(t, Next(t, i)) : i;
                    // SQLite's NOCASE folds only ASCII letters. SQL Server Compact's default
                    // case-insensitive collation also matches other letters by case, so
                    // comparisons on non-ASCII text can differ.
                    t.Insert(end + 1, " COLLATE NOCASE");
                }
                else if (ddl && w == "IDENTITY") Identity(t, i);
            }
            Top(t);
            if (first == "SELECT") OrderByOutputNames(t);
            if (first == "ALTER") return AlterAdd(t);
            return string.Concat(t);
        }

        // CONVERT(text type, x) becomes CAST(x AS TEXT), which keeps the column's collation;
        // any other CONVERT passes its type as text to the CONVERT function.
        private static void ConvertCall(List<string> t, int open)
        {
            int comma = open, depth = 0, style = -1, close = Close(t, open);
            for (int j = open + 1; j < close; j++)
            {
                if (t[j] == "(") depth++;
                else if (t[j] == ")") depth--;
                else if (t[j] == "," && depth == 0)
                {
                    if (comma == open) comma = j;
                    else style = j;
                }
            }
            string type = string.Concat(t.GetRange(open + 1, comma - open - 1)).Trim();
            if (style < 0 && Array.IndexOf(TextTypes, type.Split('(')[0].Trim().ToUpperInvariant()) >= 0)
            {
                t[Prev(t, open)] = "CAST";
                t.RemoveRange(open + 1, comma - open);
                t.Insert(Close(t, open), " AS TEXT");
            }
            else
            {
                t.RemoveRange(open + 1, comma - open - 1);
                t.Insert(open + 1, "'" + type + "'");
            }
        }

        // IDENTITY[(seed, step)] becomes SQLite's INTEGER PRIMARY KEY AUTOINCREMENT.
        private static void Identity(List<string> t, int i)
        {
            t[Prev(t, i)] = "INTEGER";
            t[i] = "PRIMARY KEY AUTOINCREMENT";
            if (Word(t, Next(t, i)) == "(") t.RemoveRange(Next(t, i), Close(t, Next(t, i)) - Next(t, i) + 1);
            for (int j = i + 1, depth = 0; j < t.Count && depth >= 0 && !(depth == 0 && t[j] == ","); j++)
            {
                if (t[j] == "(") depth++;
                else if (t[j] == ")") depth--;
                else if (Word(t, j) == "PRIMARY" && Word(t, Next(t, j)) == "KEY")
                    t.RemoveRange(j, Next(t, j) - j + 1);
            }
        }

        // SELECT [DISTINCT] TOP n / TOP(n) ... becomes SELECT ... LIMIT n at the end of that (sub)query.
        private static void Top(List<string> t)
        {
            for (int i = 0; i < t.Count; i++)
            {
                if (Word(t, i) != "TOP") continue;
                int select = Prev(t, i);
                if (Word(t, select) == "DISTINCT" || Word(t, select) == "ALL") select = Prev(t, select);
                if (Word(t, select) != "SELECT") continue;
                int n = Next(t, i), last = n;
                if (t[n] == "(") last = Close(t, n);
                string count = string.Concat(t.GetRange(n, last - n + 1));
                t.RemoveRange(i, last - i + 1);
                int end = i, depth = 0;
                for (; end < t.Count; end++)
                {
                    if (t[end] == "(") depth++;
                    else if (t[end] == ")" && --depth < 0) break;
                    else if (t[end] == ";" && depth == 0) break;
                }
                t.Insert(end, " LIMIT " + count + " ");
            }
        }

        // ORDER BY [X] names the select list's column [T].[X], as SQL Server resolves it; SQLite would
        // find [X] ambiguous when the joined tables share the name.
        private static void OrderByOutputNames(List<string> t)
        {
            int from = -1, order = -1, depth = 0;
            for (int i = 0; i < t.Count; i++)
            {
                if (t[i] == "(") depth++;
                else if (t[i] == ")") depth--;
                else if (depth == 0 && from < 0 && Word(t, i) == "FROM") from = i;
                else if (depth == 0 && Word(t, i) == "ORDER" && Word(t, Next(t, i)) == "BY") order = i;
            }
            if (from < 0 || order < 0) return;
            for (int i = order; i < t.Count; i++)
            {
                if (!t[i].StartsWith("[") || t[Prev(t, i)] == "." || Next(t, i) < t.Count && t[Next(t, i)] == ".") continue;
                for (int j = 1; j < from; j++)
                {
                    if (t[j] != "." || !string.Equals(t[j + 1], t[i], StringComparison.OrdinalIgnoreCase)) continue;
                    t[i] = t[j - 1] + "." + t[i];
                    break;
                }
            }
        }

        // ALTER TABLE T ADD a ..., b ... becomes one ALTER TABLE T ADD COLUMN per column.
        private static string AlterAdd(List<string> t)
        {
            int add = 0;
            while (add < t.Count && Word(t, add) != "ADD") add++;
            if (add == t.Count) return string.Concat(t);
            string head = string.Concat(t.GetRange(0, add)) + "ADD COLUMN ";
            var sb = new StringBuilder(head);
            for (int j = add + 1, depth = 0; j < t.Count; j++)
            {
                if (t[j] == "(") depth++;
                else if (t[j] == ")") depth--;
                if (t[j] == "," && depth == 0) sb.Append("; ").Append(head);
                else sb.Append(t[j]);
            }
            return sb.ToString();
        }

        private static List<string> Tokenize(string sql)
        {
            var t = new List<string>();
            for (int i = 0; i < sql.Length;)
            {
                int start = i;
                char c = sql[i];
                if (char.IsWhiteSpace(c))
                {
                    while (i < sql.Length && char.IsWhiteSpace(sql[i])) i++;
                }
                else if (c == '\'' || c == '[' || c == '"')
                {
                    char end = c == '[' ? ']' : c;
                    for (i++; i < sql.Length; i++)
                    {
                        if (sql[i] != end) continue;
                        if (i + 1 < sql.Length && sql[i + 1] == end) i++;
                        else { i++; break; }
                    }
                }
                else if (char.IsLetterOrDigit(c) || c == '_' || c == '@')
                {
                    while (i < sql.Length && (char.IsLetterOrDigit(sql[i]) || sql[i] == '_' || sql[i] == '@')) i++;
                }
                else i++;
                t.Add(sql.Substring(start, i - start));
            }
            return t;
        }

        private static string Word(List<string> t, int i)
        {
            return i >= 0 && i < t.Count ? t[i].ToUpperInvariant() : string.Empty;
        }

        private static int Next(List<string> t, int i)
        {
            for (i++; i < t.Count && t[i].Trim().Length == 0; i++) { }
            return i;
        }

        private static int Prev(List<string> t, int i)
        {
            for (i--; i > 0 && t[i].Trim().Length == 0; i--) { }
            return i;
        }

        // The index of the parenthesis that closes the one at open.
        private static int Close(List<string> t, int open)
        {
            int depth = 0;
            for (int j = open; j < t.Count; j++)
            {
                if (t[j] == "(") depth++;
                else if (t[j] == ")" && --depth == 0) return j;
            }
            return t.Count - 1;
        }
    }
}
