// Stand-in for SQL Server: one client connection speaking TDS 7.x (pre-login without encryption, LOGIN7, SQL batches, sp_executesql calls, transaction manager requests, attention);
// BACKUP DATABASE and RESTORE DATABASE copy the live SQLite database to and from the file named (SQLite's online backup), and KILL ends another session.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Net.Sockets;
using System.Text;
using Microsoft.Data.Sqlite;

namespace SqlServerStandIn
{
    /// <summary>
    /// Serves one client connection. Run reads whole messages, answers pre-login and login, and
    /// passes batches, RPC calls and transaction manager requests through Handle and Reset to
    /// RunStatements, which splits the SQL and runs each statement on the session's SQLite engine.
    /// While a statement runs, a timer polls the socket so that an Attention packet or a hang-up
    /// interrupts it. When the session ends, an open transaction is rolled back.
    /// </summary>
    internal sealed class TdsSession
    {
        private const string ServerName = "SQLSTANDIN";
        private readonly StandInServer _server;
        private readonly TcpClient _client;
        private readonly NetworkStream _stream;
        private readonly int _spid;
        private int _packetSize = 4096;
        private SqliteConnection _engine;
        private string _database = "master", _loginDatabase;
        private byte[] _transaction;     // descriptor of the open transaction, or null
        private bool _noCount, _fmtOnly, _browse;
        private volatile SqliteCommand _running;   // the statement on the engine now, for Attention to interrupt
        private volatile bool _closed;

        public TdsSession(StandInServer server, TcpClient client, int spid)
        {
            _server = server;
            _client = client;
            _client.NoDelay = true;
            _stream = client.GetStream();
            _spid = spid;
        }

        internal int Spid { get { return _spid; } }
        internal string Database { get { return _database; } }

        public void Close()
        {
            _closed = true;
            Interrupt();
            try { _client.Close(); } catch { }
        }

        private void Interrupt()
        {
            var cmd = _running;
            if (cmd != null) try { SQLitePCL.raw.sqlite3_interrupt(cmd.Connection.Handle); } catch { }   // SqliteCommand.Cancel does nothing
        }

        // While a statement runs nobody reads the socket: an Attention packet waiting there interrupts it.
        private void Watch(object state)
        {
            if (_running == null) return;
            try
            {
                var b = new byte[1];
                bool gone = _client.Client.Poll(0, SelectMode.SelectRead) && _client.Available == 0;   // the client hung up
                if (_closed || gone || (_client.Available >= 8 && _client.Client.Receive(b, 0, 1, SocketFlags.Peek) == 1 && b[0] == 0x06)) Interrupt();
            }
            catch { Interrupt(); }
        }

        public void Run()
        {
            var watch = new System.Threading.Timer(Watch, null, 100, 100);
            try
            {
                int type, status;
                byte[] msg;
                while ((msg = ReadMessage(out type, out status)) != null)
                {
                    Trace("message type " + type + " status " + status + " length " + msg.Length);
                    switch (type)
                    {
                        case 0x12: Send(PreLoginReply()); break;
                        case 0x10: Send(LoginReply(msg)); break;
                        case 0x01: Handle(status, w => Batch(w, msg)); break;
                        case 0x03: Handle(status, w => Rpc(w, msg)); break;
                        case 0x0E: Handle(status, w => TransactionRequest(w, msg)); break;
                        case 0x06:
                            var a = new TdsWriter();
                            a.Done(0xFD, TdsWriter.DoneAttn, 0, 0);
                            Send(a);
                            break;
                        default: return;
                    }
                }
            }
            catch (IOException) { }
            catch (SocketException) { }
            catch (ObjectDisposedException) { }
            catch (Exception e) { Trace("session ends: " + e); }
            finally
            {
                watch.Dispose();
                if (_engine != null)
                {
                    try { if (_transaction != null) Exec("ROLLBACK"); } catch { }
                    _engine.Dispose();
                }
                Close();
            }
        }

        private byte[] ReadMessage(out int type, out int status)
        {
            var data = new MemoryStream();
            var header = new byte[8];
            type = status = 0;
            bool first = true;
            while (true)
            {
                if (!ReadFully(header, 8)) return null;
                if (first) { type = header[0]; status = header[1]; first = false; }
                int len = (header[2] << 8) | header[3];
                var body = new byte[Math.Max(0, len - 8)];
                if (!ReadFully(body, body.Length)) return null;
                data.Write(body, 0, body.Length);
                if ((header[1] & 0x01) != 0) return data.ToArray();
            }
        }

        private bool ReadFully(byte[] buf, int count)
        {
            int off = 0;
            while (off < count)
            {
                int n = _stream.Read(buf, off, count - off);
                if (n <= 0) return false;
                off += n;
            }
            return true;
        }

        private static readonly bool Tracing = Environment.GetEnvironmentVariable("SQLSERVER_STANDIN_TRACE") == "1";

        private void Trace(string text) { if (Tracing) Console.Error.WriteLine("[sqlserver-standin " + _spid + "] " + text); }

        private void Send(TdsWriter w) { TdsWriter.Send(_stream, 0x04, w.ToArray(), _packetSize, _spid); }

        // ---- pre-login and login ----

        private TdsWriter PreLoginReply()
        {
            var w = new TdsWriter();
            // options: VERSION at 21 (6 bytes), ENCRYPTION at 27 (1), INSTOPT at 28 (1), MARS at 29 (1)
            int[][] opts = { new[] { 0, 21, 6 }, new[] { 1, 27, 1 }, new[] { 2, 28, 1 }, new[] { 4, 29, 1 } };
            foreach (var o in opts) { w.Byte(o[0]); w.Byte(o[1] >> 8); w.Byte(o[1]); w.Byte(o[2] >> 8); w.Byte(o[2]); }
            w.Byte(0xFF);
            w.Bytes(new byte[] { 11, 0, 2100 >> 8, 2100 & 0xFF, 0, 0 });
            // Encryption is always refused, so only clients that allow an unencrypted connection
            // can log in, whereas SQL Server can encrypt the session.
            w.Byte(2);   // ENCRYPT_NOT_SUP
            w.Byte(0);   // instance matches
            w.Byte(0);   // no MARS
            return w;
        }

        private static string LoginString(byte[] m, int at)
        {
            int off = BitConverter.ToUInt16(m, at), len = BitConverter.ToUInt16(m, at + 2);
            return len == 0 || off + len * 2 > m.Length ? "" : Encoding.Unicode.GetString(m, off, len * 2);
        }

        private TdsWriter LoginReply(byte[] m)
        {
            uint clientVersion = BitConverter.ToUInt32(m, 4);
            int packetSize = BitConverter.ToInt32(m, 8);
            // The login's user name and password are never read, so every login succeeds, where
            // SQL Server checks them.
            string database = LoginString(m, 68);
            if (database.Length == 0) database = "master";
            uint version = clientVersion >= 0x74000004 ? 0x74000004u : clientVersion;
            _engine = _server.OpenEngine();

            var w = new TdsWriter();
            w.EnvChange(1, database, "master");
            _database = _loginDatabase = database;
            w.Info(0xAB, 5701, 0, "Changed database context to '" + database + "'.", ServerName);
            w.EnvChange(2, "us_english", "");
            w.EnvChangeBytes(7, TdsWriter.Collation, null);
            w.LoginAck(version);
            if ((m[27] & 0x10) != 0 && version >= 0x74000004) // OptionFlags3 fExtension: the client sent a feature list
            {
                w.Byte(0xAE);
                w.Byte(0xFF);
            }
            if (packetSize >= 512 && packetSize <= 32767) _packetSize = packetSize;
            w.EnvChange(4, _packetSize.ToString(CultureInfo.InvariantCulture), "4096");
            w.Done(0xFD, 0, 0, 0);
            return w;
        }

        // ---- requests ----

        // A request that fails in a way no statement reports still answers with an error, and the session goes on.
        private void Handle(int status, Action<TdsWriter> request)
        {
            TdsWriter w;
            try { w = Reset(status, request); }
            catch (Exception e) when (!(e is IOException))
            {
                Trace("request failed: " + e);
                w = new TdsWriter();
                w.Error(e is SqlError ? ((SqlError)e).Number : 50000, e.Message, ServerName);
                w.Done(0xFD, TdsWriter.DoneError, 0, 0);
            }
            Send(w);
        }

        // The RESETCONNECTION bit of a request's first packet: a pooled connection is taken again.
        private TdsWriter Reset(int status, Action<TdsWriter> request)
        {
            var w = new TdsWriter();
            if ((status & 0x18) != 0)
            {
                if ((status & 0x08) != 0 && _transaction != null) { Exec("ROLLBACK"); _transaction = null; }
                _noCount = _fmtOnly = _browse = false;
                _database = _loginDatabase;
                w.EnvChangeBytes(18, null, null);
            }
            request(w);
            return w;
        }

        private static int SkipAllHeaders(byte[] m)
        {
            if (m.Length < 4) return 0;
            int total = BitConverter.ToInt32(m, 0);
            return total >= 4 && total <= m.Length ? total : 0;
        }

        private void Batch(TdsWriter w, byte[] m)
        {
            int at = SkipAllHeaders(m);
            string sql = Encoding.Unicode.GetString(m, at, m.Length - at);
            Trace("batch: " + sql);
            RunStatements(w, sql, null, false);
        }

        private void RunStatements(TdsWriter w, string sql, IList<KeyValuePair<string, object>> parameters, bool inProc)
        {
            int doneToken = inProc ? 0xFF : 0xFD;
            List<Statement> statements;
            statements = SqlEngine.Split(sql);
            for (int i = 0; i < statements.Count; i++)
            {
                var st = statements[i];
                bool last = i == statements.Count - 1 && !inProc;
                int more = last ? 0 : TdsWriter.DoneMore;
                try
                {
                    int count;
                    bool counted = RunOne(w, st, parameters, out count);
                    w.Done(doneToken, more | (counted && !_noCount ? TdsWriter.DoneCount : 0), st.CurCmd, count);
                }
                catch (SqlError e)
                {
                    Trace("error " + e.Number + ": " + e.Message);
                    w.Error(e.Number, e.Message, ServerName);
                    w.Done(doneToken, TdsWriter.DoneError | (inProc ? TdsWriter.DoneMore : 0), st.CurCmd, 0);
                    if (inProc) w.Done(0xFE, TdsWriter.DoneError, 0, 0);
                    // The first error skips the rest of the batch, while SQL Server goes on with
                    // the next statement after many statement-level errors.
                    return;
                }
            }
            if (inProc) { w.Byte(0x79); w.Int(0); w.Done(0xFE, 0, 0, 0); }
            else if (statements.Count == 0) w.Done(0xFD, 0, 0, 0);
        }

        // Answers whether the statement's DONE carries a row count.
        private bool RunOne(TdsWriter w, Statement st, IList<KeyValuePair<string, object>> parameters, out int count)
        {
            count = 0;
            switch (st.Kind)
            {
                case StmtKind.BeginTran:
                    // A second BEGIN TRANSACTION while one is open does nothing, and a single
                    // COMMIT ends the whole transaction. SQL Server instead counts nested BEGINs
                    // in @@TRANCOUNT and commits only at the outermost COMMIT.
                    if (_transaction == null) { Exec("BEGIN"); _transaction = _server.NewTransactionDescriptor(); w.EnvChangeBytes(8, _transaction, null); }
                    return false;
                case StmtKind.CommitTran:
                case StmtKind.RollbackTran:
                    bool commit = st.Kind == StmtKind.CommitTran;
                    if (_transaction == null)
                        throw new SqlError(commit ? 3902 : 3903, "The " + (commit ? "COMMIT" : "ROLLBACK") + " TRANSACTION request has no corresponding BEGIN TRANSACTION.");
                    EndTransaction(w, commit);
                    return false;
                case StmtKind.Use:   // every catalog shares the one engine; only the name changes
                    w.EnvChange(1, st.Option, _database);
                    _database = st.Option;
                    return false;
                case StmtKind.Backup:
                case StmtKind.Restore:   // SQLite's online backup: the live database into the file, or the file's content back into it
                    string file = st.Option.Trim('\'');
                    if (parameters != null) foreach (var p in parameters) if (p.Key.Equals(st.Option, StringComparison.OrdinalIgnoreCase)) file = Convert.ToString(p.Value);
                    if (file.StartsWith("@")) throw new SqlError(137, "Must declare the scalar variable \"" + file + "\".");
                    try
                    {
                        using (var disk = new SqliteConnection("Data Source=" + file + ";Pooling=False;Mode=" + (st.Kind == StmtKind.Backup ? "ReadWriteCreate" : "ReadOnly")))
                        {
                            disk.Open();
                            if (st.Kind == StmtKind.Restore) disk.BackupDatabase(_engine);
                            else
                            {
                                _engine.BackupDatabase(disk);
                                using (var cmd = disk.CreateCommand()) { cmd.CommandText = "PRAGMA journal_mode=DELETE"; cmd.ExecuteNonQuery(); }   // one file, as the live database's WAL mode would leave two beside it
                            }
                        }
                    }
                    catch (SqliteException e) { throw new SqlError(3201, "Cannot open backup device '" + file + "': " + e.Message); }
                    return false;
                case StmtKind.Kill:
                    int spid;
                    int.TryParse(st.Option, out spid);
                    if (spid == _spid) throw new SqlError(6104, "Cannot use KILL to kill your own process.");
                    if (!_server.Kill(spid)) throw new SqlError(6106, "Process ID " + st.Option + " is not an active process ID.");
                    return false;
                case StmtKind.SetOption:
                    if (st.Option == "NOCOUNT") _noCount = st.OptionOn;
                    if (st.Option == "FMTONLY") _fmtOnly = st.OptionOn;
                    if (st.Option == "NO_BROWSETABLE") _browse = st.OptionOn;
                    return false;
            }
            if (_fmtOnly && st.Kind != StmtKind.Select) return false;
            var rs = SqlEngine.Run(_engine, st, parameters, !_fmtOnly, _browse, out count, c => _running = c);
            if (rs != null)
            {
                w.ColMetadata(rs);
                foreach (var row in rs.Rows) w.Row(rs, row);
                return true;
            }
            return st.Kind == StmtKind.Insert || st.Kind == StmtKind.Update || st.Kind == StmtKind.Delete;
        }

        private void EndTransaction(TdsWriter w, bool commit)
        {
            try { Exec(commit ? "COMMIT" : "ROLLBACK"); }
            catch (SqlError)
            {
                if (commit) throw;
            }
            w.EnvChangeBytes(commit ? 9 : 10, null, _transaction);
            _transaction = null;
        }

        private void Exec(string sql)
        {
            int n;
            SqlEngine.Run(_engine, new Statement { Kind = StmtKind.Other, Sql = sql }, null, false, false, out n);
        }

        // Transaction manager request: TM_BEGIN_XACT (5), TM_COMMIT_XACT (7), TM_ROLLBACK_XACT (8).
        private void TransactionRequest(TdsWriter w, byte[] m)
        {
            int at = SkipAllHeaders(m);
            int request = BitConverter.ToUInt16(m, at);
            try
            {
                switch (request)
                {
                    case 5:
                        if (_transaction != null) throw new SqlError(3902, "A transaction is already open on this connection.");
                        Exec("BEGIN");
                        _transaction = _server.NewTransactionDescriptor();
                        w.EnvChangeBytes(8, _transaction, null);
                        break;
                    case 7:
                    case 8:
                        if (_transaction == null)
                            throw new SqlError(request == 7 ? 3902 : 3903, "The " + (request == 7 ? "COMMIT" : "ROLLBACK") + " TRANSACTION request has no corresponding BEGIN TRANSACTION.");
                        EndTransaction(w, request == 7);
                        // name (B_VARCHAR) then flags; fBeginXact asks for a new transaction at once
                        int p = at + 2;
                        if (p < m.Length) p += 1 + m[p] * 2;
                        if (p < m.Length && (m[p] & 1) != 0)
                        {
                            Exec("BEGIN");
                            _transaction = _server.NewTransactionDescriptor();
                            w.EnvChangeBytes(8, _transaction, null);
                        }
                        break;
                    default:
                        // Other requests, such as a savepoint request, are answered with error
                        // 8180, where SQL Server supports them.
                        throw new SqlError(8180, "Transaction manager request " + request + " is not supported.");
                }
                w.Done(0xFD, 0, 0, 0);
            }
            catch (SqlError e)
            {
                w.Error(e.Number, e.Message, ServerName);
                w.Done(0xFD, TdsWriter.DoneError, 0, 0);
            }
        }

        // ---- RPC: sp_executesql with parameters ----

        private void Rpc(TdsWriter w, byte[] m)
        {
            var r = new TdsReader(m, SkipAllHeaders(m));
            try
            {
                int nameLen = r.UShort();
                string proc = nameLen == 0xFFFF ? "#" + r.UShort() : r.Unicode(nameLen);
                r.UShort(); // option flags
                // Only sp_executesql runs, called by name or by its id 10. Any other procedure
                // gets error 2812, even one SQL Server provides, such as sp_prepexec.
                if (proc != "#10" && !proc.Equals("sp_executesql", StringComparison.OrdinalIgnoreCase))
                    throw new SqlError(2812, "Could not find stored procedure '" + proc + "'.");
                string sql = null;
                var parameters = new List<KeyValuePair<string, object>>();
                int index = 0;
                while (!r.End && r.Peek() != 0xFF && r.Peek() != 0x80 && r.Peek() != 0xFE)
                {
                    string name = r.Unicode(r.Byte());
                    r.Byte(); // status flags
                    object value = r.TypedValue();
                    if (index == 0) sql = Convert.ToString(value);
                    else if (index > 1) parameters.Add(new KeyValuePair<string, object>(name.StartsWith("@") ? name : "@" + name, value));
                    index++;
                }
                Trace("sp_executesql: " + sql);
                if (sql == null) throw new SqlError(201, "Procedure or function 'sp_executesql' expects parameter '@statement', which was not supplied.");
                RunStatements(w, sql, parameters, true);
            }
            catch (SqlError e)
            {
                w.Error(e.Number, e.Message, ServerName);
                w.Done(0xFE, TdsWriter.DoneError, 0, 0);
            }
        }
    }
}
