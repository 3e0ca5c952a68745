// Stand-in for the Jet OLE DB provider (System.Data.OleDb), which Mono does not implement.
// It hands each call on to SQLite through Mono.Data.Sqlite: the connection string's
// Data Source names the database file (relative to the program's folder), and "?"
// parameters are bound in the order they are added, their names ignored, as OLE DB does.
using System.Data.Common;
using System.IO;
using Mono.Data.Sqlite;

namespace System.Data.OleDb
{
    public static class OleDbSchemaGuid
    {
        public static readonly Guid Tables = new Guid("c8b52229-5cf3-11ce-ade5-00aa0044773d");
    }

    public sealed class OleDbConnection : IDisposable
    {
        internal readonly SqliteConnection Inner;

        public OleDbConnection(string connectionString)
        {
            var builder = new DbConnectionStringBuilder { ConnectionString = connectionString };
            string file = builder.ContainsKey("Data Source") ? builder["Data Source"].ToString() : string.Empty;
            file = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, file.Replace('\\', '/'));
            Inner = new SqliteConnection("Data Source=" + file);
        }

        public void Open() { Inner.Open(); }
        public void Close() { Inner.Close(); }
        public void Dispose() { Inner.Dispose(); }

        /// <summary>Only the Tables schema is asked for: TABLE_NAME is column 2 of each row.</summary>
        public DataTable GetOleDbSchemaTable(Guid schema, object[] restrictions)
        {
            return Inner.GetSchema("Tables");
        }
    }

    public sealed class OleDbCommand : IDisposable
    {
        internal readonly SqliteCommand Inner;
        private OleDbConnection _connection;

        public OleDbCommand() : this(new SqliteCommand()) { }

        public OleDbCommand(string commandText, OleDbConnection connection) : this(new SqliteCommand(commandText))
        {
            Connection = connection;
        }

        private OleDbCommand(SqliteCommand inner)
        {
            Inner = inner;
            Parameters = new OleDbParameterCollection(inner);
        }

        public OleDbConnection Connection
        {
            get { return _connection; }
            set { _connection = value; Inner.Connection = value.Inner; }
        }

        public string CommandText
        {
            get { return Inner.CommandText; }
            set { Inner.CommandText = value; }
        }

        public OleDbParameterCollection Parameters { get; private set; }

        public int ExecuteNonQuery() { return Inner.ExecuteNonQuery(); }
        public void Dispose() { Inner.Dispose(); }
    }

    public sealed class OleDbParameterCollection
    {
        private readonly SqliteCommand _command;

        internal OleDbParameterCollection(SqliteCommand command) { _command = command; }

        public void AddWithValue(string parameterName, object value)
        {
            _command.Parameters.Add(new SqliteParameter { Value = value });
        }
    }

    public sealed class OleDbDataAdapter
    {
        internal readonly SqliteDataAdapter Inner = new SqliteDataAdapter();
        private OleDbCommand _selectCommand;

        public OleDbDataAdapter() { }

        public OleDbDataAdapter(string selectCommandText, OleDbConnection connection)
        {
            SelectCommand = new OleDbCommand(selectCommandText, connection);
        }

        public OleDbCommand SelectCommand
        {
            get { return _selectCommand; }
            set { _selectCommand = value; Inner.SelectCommand = value.Inner; }
        }

        public int Fill(DataSet dataSet, string srcTable) { return Inner.Fill(dataSet, srcTable); }
        public int Update(DataSet dataSet, string srcTable) { return Inner.Update(dataSet, srcTable); }
    }

    /// <summary>Builds the adapter's INSERT, UPDATE and DELETE commands from its SELECT.</summary>
    public sealed class OleDbCommandBuilder
    {
        private readonly SqliteCommandBuilder _inner;

        public OleDbCommandBuilder(OleDbDataAdapter adapter)
        {
            _inner = new SqliteCommandBuilder(adapter.Inner);
        }
    }
}
