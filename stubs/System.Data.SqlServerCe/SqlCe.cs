// Stand-in for SQL Server Compact's ADO.NET classes: the SQL runs on an SQLite file (Microsoft.Data.Sqlite) named by the connection string.
using System.ComponentModel;
using System.Data.Common;
using System.IO;
using Microsoft.Data.Sqlite;

namespace System.Data.SqlServerCe
{
    /// <summary>An SQL CE error; the engine's error is the inner exception.</summary>
    [Serializable]
    public class SqlCeException : DbException
    {
        /// <summary>
        /// The real SqlCeException also carries an Errors collection and native error numbers. This
        /// one holds only the message, with the SQLite exception inside.
        /// </summary>
        public SqlCeException(string message, Exception inner) : base(message, inner) { }
    }

    /// <summary>A connection to the database file named by "Data Source=" (a Windows path is taken as it is, its \ as the separator).</summary>
    public sealed class SqlCeConnection : DbConnection
    {
        private string connectionString = "";
        internal readonly SqliteConnection Engine = new SqliteConnection();

        public SqlCeConnection() { }
        public SqlCeConnection(string connectionString) { ConnectionString = connectionString; }

        public override string ConnectionString
        {
            get { return connectionString; }
            set { connectionString = value ?? ""; }
        }

        public override string Database { get { return DataSource; } }
        public override string DataSource
        {
            get
            {
                var b = new DbConnectionStringBuilder { ConnectionString = connectionString };
                object v;
                var path = b.TryGetValue("Data Source", out v) ? Convert.ToString(v) : "";
                return path.Replace('\\', Path.DirectorySeparatorChar);
            }
        }
        public override string ServerVersion { get { return Engine.ServerVersion; } }
        public override ConnectionState State { get { return Engine.State; } }

        public override void Open()
        {
            if (Engine.State == ConnectionState.Open) return;
            try
            {
                // Only the path is passed on, so any password or other key in the connection
                // string is dropped. SQLite also creates a missing file as an empty database,
                // whereas SQL Server Compact throws.
                Engine.ConnectionString = "Data Source=" + DataSource;
                Engine.Open();
            }
            catch (SqliteException e) { throw new SqlCeException(e.Message, e); }
        }

        public override void Close() { Engine.Close(); }
        public override void ChangeDatabase(string databaseName) { throw new NotSupportedException(); }

        public new SqlCeCommand CreateCommand() { return new SqlCeCommand(null, this); }
        protected override DbCommand CreateDbCommand() { return CreateCommand(); }
        protected override DbTransaction BeginDbTransaction(IsolationLevel isolationLevel) { return Engine.BeginTransaction(isolationLevel); }

        protected override void Dispose(bool disposing)
        {
            if (disposing) Engine.Dispose();
            base.Dispose(disposing);
        }
    }

    /// <summary>An SQL statement on a <see cref="SqlCeConnection"/>; the engine's errors come out as <see cref="SqlCeException"/>.</summary>
    public sealed class SqlCeCommand : DbCommand
    {
        private readonly SqliteCommand engine = new SqliteCommand();
        private SqlCeConnection connection;

        public SqlCeCommand() { }
        public SqlCeCommand(string commandText, SqlCeConnection connection)
        {
            CommandText = commandText;
            Connection = connection;
        }

        /// <summary>
        /// The text reaches SQLite unchanged. SQL Server Compact syntax that SQLite lacks, such as
        /// TOP or GETDATE(), therefore fails here.
        /// </summary>
        public override string CommandText { get { return engine.CommandText; } set { engine.CommandText = value; } }
        public override int CommandTimeout { get { return engine.CommandTimeout; } set { engine.CommandTimeout = value; } }
        public override CommandType CommandType { get { return engine.CommandType; } set { engine.CommandType = value; } }
        public override UpdateRowSource UpdatedRowSource { get { return engine.UpdatedRowSource; } set { engine.UpdatedRowSource = value; } }
        [Browsable(false)]
        public override bool DesignTimeVisible { get; set; }

        public new SqlCeConnection Connection
        {
            get { return connection; }
            set { connection = value; engine.Connection = value == null ? null : value.Engine; }
        }
        protected override DbConnection DbConnection { get { return Connection; } set { Connection = (SqlCeConnection)value; } }
        protected override DbParameterCollection DbParameterCollection { get { return engine.Parameters; } }
        protected override DbTransaction DbTransaction { get { return engine.Transaction; } set { engine.Transaction = (SqliteTransaction)value; } }
        protected override DbParameter CreateDbParameter() { return engine.CreateParameter(); }

        public override int ExecuteNonQuery()
        {
            try { return engine.ExecuteNonQuery(); }
            catch (SqliteException e) { throw new SqlCeException(e.Message, e); }
        }

        public override object ExecuteScalar()
        {
            try { return engine.ExecuteScalar(); }
            catch (SqliteException e) { throw new SqlCeException(e.Message, e); }
        }

        protected override DbDataReader ExecuteDbDataReader(CommandBehavior behavior)
        {
            try { return engine.ExecuteReader(behavior); }
            catch (SqliteException e) { throw new SqlCeException(e.Message, e); }
        }

        public override void Prepare() { engine.Prepare(); }
        public override void Cancel() { engine.Cancel(); }
    }

    /// <summary>Fills a DataSet from a <see cref="SqlCeCommand"/>.</summary>
    public sealed class SqlCeDataAdapter : DbDataAdapter
    {
        public SqlCeDataAdapter() { }
        public SqlCeDataAdapter(string selectCommandText, SqlCeConnection selectConnection)
        {
            SelectCommand = new SqlCeCommand(selectCommandText, selectConnection);
        }

        public new SqlCeCommand SelectCommand
        {
            get { return (SqlCeCommand)base.SelectCommand; }
            set { base.SelectCommand = value; }
        }
    }
}
