// Stand-in for SQL Server: listens on 127.0.0.1 (a free port, or the one given), speaks TDS to System.Data.SqlClient and runs the statements on one SQLite file (Microsoft.Data.Sqlite) that every catalog shares;
// it numbers the catalogs for db_id, lists its sessions as master..sysprocesses and ends one on KILL.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Threading;
using Microsoft.Data.Sqlite;

namespace SqlServerStandIn
{
    public sealed class StandInServer : IDisposable
    {
        private readonly TcpListener _listener;
        private readonly Thread _acceptThread;
        private readonly List<TdsSession> _sessions = new List<TdsSession>();
        private readonly List<string> _databases = new List<string> { "master" };   // a catalog's id is its place here, 1-based
        private readonly string _dbFile;
        private long _nextTransaction;
        private int _nextSpid = 51;
        private volatile bool _stopping;

        public StandInServer() : this(0) { }

        /// <summary>Listens on 127.0.0.1:port (0 = a free port).</summary>
        public StandInServer(int port)
        {
            _dbFile = Path.Combine(Path.GetTempPath(), "sqlserver_standin_" + Guid.NewGuid().ToString("N") + ".db");
            using (var c = OpenEngine())
            using (var cmd = c.CreateCommand())
            {
                cmd.CommandText = "PRAGMA journal_mode=WAL";
                cmd.ExecuteNonQuery();
            }
            _listener = new TcpListener(IPAddress.Loopback, port);
            _listener.Start();
            Port = ((IPEndPoint)_listener.LocalEndpoint).Port;
            _acceptThread = new Thread(AcceptLoop) { IsBackground = true, Name = "SqlServerStandIn accept" };
            _acceptThread.Start();
        }

        public int Port { get; private set; }

        public string ConnectionString(string database)
        {
            return "Data Source=127.0.0.1," + Port + ";Initial Catalog=" + database + ";User ID=sa;Password=sa";
        }

        /// <summary>Runs SQL straight on the engine (no T-SQL translation), for setting up tables and rows.</summary>
        public void Execute(string sql)
        {
            using (var c = OpenEngine())
            using (var cmd = c.CreateCommand())
            {
                cmd.CommandText = sql;
                cmd.ExecuteNonQuery();
            }
        }

        internal SqliteConnection OpenEngine()
        {
            var c = new SqliteConnection("Data Source=" + _dbFile + ";Default Timeout=10");
            c.Open();
            SqlEngine.RegisterFunctions(c);
            c.CreateFunction("db_id", (string name) => (long)DatabaseId(name));
            c.CreateFunction("sysprocesses", () => { lock (_sessions) return "[" + string.Join(",", _sessions.Select(s => "{\"spid\":" + s.Spid + ",\"dbid\":" + DatabaseId(s.Database) + "}")) + "]"; });
            using (var cmd = c.CreateCommand())
            {
                cmd.CommandText = "PRAGMA busy_timeout=10000; PRAGMA synchronous=OFF";
                cmd.ExecuteNonQuery();
            }
            return c;
        }

        private int DatabaseId(string name)
        {
            lock (_databases)
            {
                int i = _databases.FindIndex(d => string.Equals(d, name, StringComparison.OrdinalIgnoreCase));
                if (i < 0) { _databases.Add(name); i = _databases.Count - 1; }
                return i + 1;
            }
        }

        /// <summary>Ends the session with that id (closes its connection); answers whether there was one.</summary>
        internal bool Kill(int spid)
        {
            TdsSession session;
            lock (_sessions) { session = _sessions.Find(s => s.Spid == spid); }
            if (session != null) session.Close();
            return session != null;
        }

        internal byte[] NewTransactionDescriptor()
        {
            return BitConverter.GetBytes(Interlocked.Increment(ref _nextTransaction));
        }

        private void AcceptLoop()
        {
            while (!_stopping)
            {
                TcpClient client;
                try { client = _listener.AcceptTcpClient(); }
                catch { if (_stopping) return; continue; }
                var session = new TdsSession(this, client, Interlocked.Increment(ref _nextSpid));
                lock (_sessions) { _sessions.Add(session); }
                var t = new Thread(() =>
                {
                    try { session.Run(); }
                    finally { lock (_sessions) { _sessions.Remove(session); } }
                }) { IsBackground = true, Name = "SqlServerStandIn session" };
                t.Start();
            }
        }

        public void Dispose()
        {
            if (_stopping) return;
            _stopping = true;
            try { _listener.Stop(); } catch { }
            TdsSession[] open;
            lock (_sessions) { open = _sessions.ToArray(); }
            foreach (var s in open) s.Close();
            _acceptThread.Join(2000);
            SqliteConnection.ClearAllPools();
            // The client's pooled connections to this port are dead now; a later server may get the same port.
            System.Data.SqlClient.SqlConnection.ClearAllPools();
            foreach (var f in new[] { _dbFile, _dbFile + "-wal", _dbFile + "-shm" })
            {
                try { File.Delete(f); } catch { }
            }
        }
    }
}
