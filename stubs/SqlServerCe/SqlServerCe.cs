// Stand-in for System.Data.SqlServerCe (SQL Server Compact), only the members JalleDex calls.
// The work goes to SQLite through Mono.Data.Sqlite.
using System.Collections.Generic;
using System.IO;
using System.Text.RegularExpressions;
using Mono.Data.Sqlite;

namespace System.Data.SqlServerCe
{
    public class SqlCeConnection : IDisposable
    {
        internal readonly SqliteConnection Db = new SqliteConnection();

        public string ConnectionString { get; set; } = "";

        public void Open()
        {
            // "Data Source=<file>"; the program builds the path with a backslash, which SQLite does not know.
            string file = Regex.Match(ConnectionString, @"Data Source\s*=\s*([^;]*)", RegexOptions.IgnoreCase).Groups[1].Value.Trim().Replace('\\', '/');
            // As in SQL Server Compact, opening a database file that does not exist fails.
            if (!File.Exists(file)) throw new FileNotFoundException("The database file cannot be found: " + file, file);
            Db.ConnectionString = "Data Source=" + file;
            Db.Open();
        }

        public void Close() => Db.Close();

        public void Dispose() => Db.Dispose();
    }

    public class SqlCeParameterCollection
    {
        internal readonly List<object> Values = new List<object>();

        // ? markers bind by position, so only the order counts, not the name.
        public void Add(string parameterName, object value) => Values.Add(value);
    }

    public class SqlCeCommand : IDbCommand
    {
        public SqlCeCommand() { }

        public SqlCeCommand(string commandText, SqlCeConnection connection)
        {
            CommandText = commandText;
            Connection = connection;
        }

        public SqlCeConnection Connection { get; set; }
        public string CommandText { get; set; }
        public SqlCeParameterCollection Parameters { get; } = new SqlCeParameterCollection();

        SqliteCommand Make()
        {
            // SQL Server Compact accepts DELETE without FROM; SQLite does not.
            string sql = Regex.Replace(CommandText, @"^\s*DELETE\s+(?!FROM\b)", "DELETE FROM ", RegexOptions.IgnoreCase);
            var c = new SqliteCommand(sql, Connection.Db);
            // Unnamed parameters bind to the ? markers in the order they were added.
            foreach (object v in Parameters.Values) c.Parameters.Add(new SqliteParameter { Value = v });
            return c;
        }

        public int ExecuteNonQuery()
        {
            using (var c = Make()) return c.ExecuteNonQuery();
        }

        // The rows are read at once, so the connection is free for updates (or a close) while the caller reads them.
        DataTableReader Load()
        {
            var t = new DataTable();
            using (var c = Make())
            using (var r = c.ExecuteReader()) t.Load(r);
            return t.CreateDataReader();
        }

        public SqlCeDataReader ExecuteReader() => new SqlCeDataReader(Load());

        public void Dispose() { }

        // IDbCommand, for callers that hold the command by the interface (the list control's DbConnector).
        IDataReader IDbCommand.ExecuteReader() => Load();
        IDataReader IDbCommand.ExecuteReader(CommandBehavior behavior) => Load();
        object IDbCommand.ExecuteScalar() { using (var c = Make()) return c.ExecuteScalar(); }
        IDbConnection IDbCommand.Connection { get => Connection.Db; set => throw new NotSupportedException(); }
        IDbTransaction IDbCommand.Transaction { get => null; set => throw new NotSupportedException(); }
        int IDbCommand.CommandTimeout { get => 0; set { } }
        CommandType IDbCommand.CommandType { get => CommandType.Text; set { if (value != CommandType.Text) throw new NotSupportedException(); } }
        IDataParameterCollection IDbCommand.Parameters => throw new NotSupportedException();
        UpdateRowSource IDbCommand.UpdatedRowSource { get => UpdateRowSource.None; set { } }
        IDbDataParameter IDbCommand.CreateParameter() => throw new NotSupportedException();
        void IDbCommand.Prepare() { }
        void IDbCommand.Cancel() { }
    }

    public class SqlCeDataReader
    {
        readonly IDataReader rows;

        internal SqlCeDataReader(IDataReader rows) { this.rows = rows; }

        public bool Read() => rows.Read();
        public object this[string name] => rows[name];
        public void Close() => rows.Close();
    }

    // Declared by modGeneral and never used.
    public class SqlCeDataAdapter { }
}
