// Stand-in for SQL Server Compact 4.0 (System.Data.SqlServerCe), which cannot be had here.
// It holds only the types and members the project calls and hands the work to SQLite through
// Mono.Data.Sqlite (Mono's GAC, on the system's libsqlite3). The .sdf file is an SQLite file; its
// password is kept plain in the table SQLCE_PASSWORD and checked on Open. The SQL Server Compact
// dialect the project's SQL uses is translated in SqlCeDialect.cs.
using System.Collections.Generic;
using System.Data.Common;
using System.Globalization;
using System.IO;
using Mono.Data.Sqlite;

namespace System.Data.SqlServerCe
{
    public class SqlCeException : DbException
    {
        public SqlCeException(string message) : base(message) { }
    }

    public enum CommitMode
    {
        Immediate
    }

    public class SqlCeConnection : IDisposable
    {
        internal const string PasswordMismatch = "指定されたパスワードがデータベースのパスワードと一致しません。";
        internal SqliteConnection Inner;

        public string ConnectionString { get; set; }

        public string DataSource
        {
            get { return Setting(ConnectionString, "Data Source"); }
        }

        public ConnectionState State
        {
            get { return Inner == null ? ConnectionState.Closed : Inner.State; }
        }

        public void Open()
        {
            Inner = OpenFile(ConnectionString);
        }

        public void Close()
        {
            if (Inner != null) Inner.Close();
        }

        public void Dispose()
        {
            if (Inner != null) Inner.Dispose();
            Inner = null;
        }

        public SqlCeTransaction BeginTransaction()
        {
            return new SqlCeTransaction(Inner.BeginTransaction());
        }

        internal static string Setting(string connectionString, string key)
        {
            var builder = new DbConnectionStringBuilder { ConnectionString = connectionString ?? string.Empty };
            object value;
            return builder.TryGetValue(key, out value) ? Convert.ToString(value).Trim() : string.Empty;
        }

        // The file named by Data Source, with the code's backslashes turned into this system's separator.
        internal static string FilePath(string connectionString)
        {
            return Setting(connectionString, "Data Source").Replace('\\', Path.DirectorySeparatorChar);
        }

        // Opens an existing file and refuses a password other than the one kept with it.
        internal static SqliteConnection OpenFile(string connectionString)
        {
            string path = FilePath(connectionString);
            if (!File.Exists(path))
                throw new SqlCeException("The database file cannot be found. Check the path to the database. [ Data Source = " + path + " ]");
            SqlCeDialect.RegisterFunctions();
            var connection = new SqliteConnection("Data Source=" + path);
            connection.Open();
            string stored = string.Empty;
            using (var command = connection.CreateCommand())
            {
                command.CommandText = "SELECT count(*) FROM sqlite_master WHERE name = 'SQLCE_PASSWORD'";
                if (Convert.ToInt32(command.ExecuteScalar()) > 0)
                {
                    command.CommandText = "SELECT [PASSWORD] FROM [SQLCE_PASSWORD]";
                    stored = Convert.ToString(command.ExecuteScalar());
                }
            }
            if (stored != Setting(connectionString, "Password"))
            {
                connection.Dispose();
                throw new SqlCeException(PasswordMismatch);
            }
            return connection;
        }

        // Keeps with the file the password the connection string names, the one OpenFile checks.
        internal static void StorePassword(SqliteConnection connection, string connectionString)
        {
            Run(connection, "CREATE TABLE IF NOT EXISTS [SQLCE_PASSWORD]([PASSWORD] NTEXT); DELETE FROM [SQLCE_PASSWORD]; INSERT INTO [SQLCE_PASSWORD]([PASSWORD]) VALUES(@value)",
                Setting(connectionString, "Password"));
        }

        internal static void Run(SqliteConnection connection, string sql, string value)
        {
            using (var command = connection.CreateCommand())
            {
                command.CommandText = sql;
                if (value != null) command.Parameters.Add(new SqliteParameter("@value", value));
                command.ExecuteNonQuery();
            }
        }
    }

    public class SqlCeTransaction
    {
        internal SqliteTransaction Inner;

        internal SqlCeTransaction(SqliteTransaction inner)
        {
            Inner = inner;
        }

        public void Commit()
        {
            Inner.Commit();
        }

        // SQLite writes a committed transaction to the file at once, as Immediate asks.
        public void Commit(CommitMode mode)
        {
            Inner.Commit();
        }

        public void Rollback()
        {
            Inner.Rollback();
        }
    }

    public class SqlCeParameter
    {
        private static readonly Dictionary<SqlDbType, Type> Types = new Dictionary<SqlDbType, Type> {
            { SqlDbType.Bit, typeof(bool) }, { SqlDbType.TinyInt, typeof(byte) }, { SqlDbType.SmallInt, typeof(short) },
            { SqlDbType.Int, typeof(int) }, { SqlDbType.BigInt, typeof(long) }, { SqlDbType.Decimal, typeof(decimal) },
            { SqlDbType.Money, typeof(decimal) }, { SqlDbType.Float, typeof(double) }, { SqlDbType.Real, typeof(float) },
            { SqlDbType.DateTime, typeof(DateTime) }, { SqlDbType.NChar, typeof(string) }, { SqlDbType.NVarChar, typeof(string) },
            { SqlDbType.NText, typeof(string) }, { SqlDbType.UniqueIdentifier, typeof(Guid) } };
        private SqlDbType _type;
        private bool _declared;

        public string ParameterName { get; set; }
        public SqlDbType SqlDbType { get { return _type; } set { _type = value; _declared = true; } }
        public object Value { get; set; }

        // The value as SQLite keeps it: dates as 'yyyy-MM-dd HH:mm:ss' text like GETDATE(), guids as text.
        // As SQL Server Compact does, a value is first converted to the declared type, and Nothing is refused.
        internal object StoredValue()
        {
            object value = Value;
            if (value == null) throw new SqlCeException("The parameter value is not set; use DBNull for NULL. [ Parameter name = " + ParameterName + " ]");
            if (value is DBNull) return DBNull.Value;
            Type type;
            if (_declared && Types.TryGetValue(_type, out type) && value.GetType() != type)
            {
                try
                {
                    value = type == typeof(Guid) ? new Guid(Convert.ToString(value)) : Convert.ChangeType(value, type, CultureInfo.InvariantCulture);
                }
                catch (Exception e) when (e is FormatException || e is InvalidCastException || e is OverflowException)
                {
                    throw new InvalidCastException("Failed to convert parameter value from a " + Value.GetType().Name + " to a " + type.Name + ".", e);
                }
            }
            if (value is DateTime) return SqlCeDialect.DateText((DateTime)value);
            if (value is Guid) return value.ToString();
            if (value is bool) return (bool)value ? 1 : 0;
            return value;
        }
    }

    public class SqlCeParameterCollection : List<SqlCeParameter>
    {
        public SqlCeParameter Add(string parameterName, SqlDbType type)
        {
            var parameter = new SqlCeParameter { ParameterName = parameterName, SqlDbType = type };
            Add(parameter);
            return parameter;
        }

        public SqlCeParameter AddWithValue(string parameterName, object value)
        {
            var parameter = new SqlCeParameter { ParameterName = parameterName, Value = value };
            Add(parameter);
            return parameter;
        }
    }

    public class SqlCeCommand : IDisposable
    {
        private readonly SqlCeParameterCollection _parameters = new SqlCeParameterCollection();

        public SqlCeConnection Connection { get; set; }
        public SqlCeTransaction Transaction { get; set; }
        public CommandType CommandType { get; set; }
        public string CommandText { get; set; }
        // SQL Server Compact takes only 0; SQLite keeps its own busy wait.
        public int CommandTimeout { get; set; }

        public SqlCeParameterCollection Parameters
        {
            get { return _parameters; }
        }

        internal SqliteCommand Inner()
        {
            var command = Connection.Inner.CreateCommand();
            command.CommandText = SqlCeDialect.Translate(CommandText);
            if (Transaction != null) command.Transaction = Transaction.Inner;
            foreach (SqlCeParameter p in _parameters)
                command.Parameters.Add(new SqliteParameter(p.ParameterName, p.StoredValue()));
            return command;
        }

        public int ExecuteNonQuery()
        {
            using (var command = Inner()) return command.ExecuteNonQuery();
        }

        public object ExecuteScalar()
        {
            using (var command = Inner()) return command.ExecuteScalar();
        }

        public SqlCeDataReader ExecuteReader()
        {
            return ExecuteReader(CommandBehavior.Default);
        }

        public SqlCeDataReader ExecuteReader(CommandBehavior behavior)
        {
            var command = Inner();
            return new SqlCeDataReader(command, command.ExecuteReader(behavior));
        }

        /// <summary>
        /// Disposing the command does nothing in this stub, unlike SQL Server Compact, where
        /// Dispose frees the command. Here ExecuteNonQuery and ExecuteScalar dispose the SQLite
        /// command they build, and a reader disposes its command on Close.
        /// </summary>
        public void Dispose() { }
    }

    public class SqlCeDataReader : IDisposable
    {
        private readonly SqliteCommand _command;
        private readonly SqliteDataReader _reader;

        internal SqlCeDataReader(SqliteCommand command, SqliteDataReader reader)
        {
            _command = command;
            _reader = reader;
        }

        public bool Read()
        {
            return _reader.Read();
        }

        public string GetString(int ordinal)
        {
            return _reader.GetString(ordinal);
        }

        public int GetInt32(int ordinal)
        {
            // Any value that Convert.ToInt32 accepts is converted here, unlike SQL Server
            // Compact's GetInt32, which does no conversion and throws InvalidCastException for a
            // column that is not an int.
            return Convert.ToInt32(_reader.GetValue(ordinal));
        }

        public DataTable GetSchemaTable()
        {
            DataTable table = _reader.GetSchemaTable();
            foreach (DataRow row in table.Rows)
                if (row["DataTypeName"].ToString() == "INTEGER") row["DataType"] = typeof(int);
            return table;
        }

        public void Close()
        {
            _reader.Close();
            _command.Dispose();
        }

        public void Dispose()
        {
            Close();
        }

        internal int FieldCount
        {
            get { return _reader.FieldCount; }
        }

        internal string GetName(int ordinal)
        {
            return _reader.GetName(ordinal);
        }

        // The declared column type (INTEGER, which IDENTITY becomes, as Int32 like SQL Server Compact's int),
        // or null for an expression column whose type follows its values.
        internal Type DeclaredType(int ordinal)
        {
            string name = _reader.GetDataTypeName(ordinal);
            if (name == string.Empty) return null;
            return name == "INTEGER" ? typeof(int) : _reader.GetFieldType(ordinal);
        }

        // The value in the column's declared type; dates kept as text in any form SQL Server Compact
        // accepts ('yyyy/MM/dd', 'yyyy-MM-dd HH:mm:ss') are read as DateTime.
        internal object GetValue(int ordinal, Type type)
        {
            if (_reader.IsDBNull(ordinal)) return DBNull.Value;
            if (type == null) return _reader.GetValue(ordinal);
            object value;
            try
            {
                value = type == typeof(DateTime) ? _reader.GetString(ordinal) : _reader.GetValue(ordinal);
            }
            catch (Exception e) when (e is InvalidCastException || e is FormatException)
            {
                value = type == typeof(DateTime) ? _reader.GetValue(ordinal) : _reader.GetString(ordinal);
            }
            if (value.GetType() == type) return value;
            string text = value as string;
            if (text != null && text.Length == 0) return DBNull.Value;
            if (text != null && type == typeof(DateTime)) return DateTime.Parse(text, CultureInfo.InvariantCulture);
            if (text != null && type == typeof(Guid)) return new Guid(text);
            return Convert.ChangeType(value, type, CultureInfo.InvariantCulture);
        }
    }

    public class SqlCeDataAdapter : IDisposable
    {
        private readonly SqlCeCommand _command;

        public SqlCeDataAdapter(SqlCeCommand selectCommand)
        {
            _command = selectCommand;
        }

        public int Fill(DataTable dataTable)
        {
            using (var reader = _command.ExecuteReader())
            {
                int count = reader.FieldCount;
                var types = new Type[count];
                var rows = new List<object[]>();
                for (int i = 0; i < count; i++) types[i] = reader.DeclaredType(i);
                while (reader.Read())
                {
                    var values = new object[count];
                    for (int i = 0; i < count; i++) values[i] = reader.GetValue(i, types[i]);
                    rows.Add(values);
                }
                var columns = new DataColumn[count];
                for (int i = 0; i < count; i++)
                {
                    string name = reader.GetName(i);
                    if (i < dataTable.Columns.Count && dataTable.Columns[i].ColumnName == name)
                    {
                        columns[i] = dataTable.Columns[i];
                        continue;
                    }
                    string unique = name;
                    for (int n = 1; dataTable.Columns.Contains(unique); n++) unique = name + n;
                    columns[i] = dataTable.Columns.Add(unique, types[i] ?? ValueType(rows, i));
                }
                dataTable.BeginLoadData();
                foreach (object[] values in rows)
                {
                    DataRow row = dataTable.NewRow();
                    for (int i = 0; i < count; i++) row[columns[i]] = values[i];
                    dataTable.Rows.Add(row);
                }
                dataTable.EndLoadData();
                return rows.Count;
            }
        }

        // An expression column takes the type of its values, or Object when they differ.
        private static Type ValueType(List<object[]> rows, int ordinal)
        {
            Type type = null;
            foreach (object[] values in rows)
            {
                if (values[ordinal] is DBNull) continue;
                Type t = values[ordinal].GetType();
                if (type != null && type != t) return typeof(object);
                type = t;
            }
            return type ?? typeof(object);
        }

        public void Dispose() { }
    }

    public class SqlCeEngine : IDisposable
    {
        private readonly string _connectionString;

        public SqlCeEngine(string connectionString)
        {
            _connectionString = connectionString;
        }

        public void CreateDatabase()
        {
            string path = SqlCeConnection.FilePath(_connectionString);
            if (File.Exists(path))
                throw new SqlCeException("The database file already exists. [ Data Source = " + path + " ]");
            using (var connection = new SqliteConnection("Data Source=" + path))
            {
                connection.Open();
                SqlCeConnection.StorePassword(connection, _connectionString);
            }
        }

        public void Shrink()
        {
            using (var connection = SqlCeConnection.OpenFile(_connectionString))
                SqlCeConnection.Run(connection, "VACUUM", null);
        }

        // Compacts into the file the new string names (the same file when it names it again), which
        // then takes the new string's password.
        public void Compact(string destConnectionString)
        {
            string source = SqlCeConnection.FilePath(_connectionString);
            string dest = SqlCeConnection.FilePath(destConnectionString);
            if (dest.Length == 0) dest = source;
            using (var connection = SqlCeConnection.OpenFile(_connectionString))
            {
                if (Path.GetFullPath(dest) != Path.GetFullPath(source))
                {
                    SqlCeConnection.Run(connection, "VACUUM INTO @value", dest);
                    connection.Close();
                    connection.ConnectionString = "Data Source=" + dest;
                    connection.Open();
                }
                SqlCeConnection.StorePassword(connection, destConnectionString);
                SqlCeConnection.Run(connection, "VACUUM", null);
            }
        }

        public void Dispose() { }
    }
}
