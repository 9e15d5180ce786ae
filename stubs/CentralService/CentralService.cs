// Stand-in for the central service that the SVC.Service1 SOAP proxy calls: a SOAP 1.1 listener on 127.0.0.1 that runs the SQL it is sent on a SQL Server through System.Data.SqlClient, answers that server's connection string, computes the statistics there, and refuses every licence request as a licence server that grants nothing.
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SqlClient;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Text.RegularExpressions;
using System.Threading;
using System.Xml;

namespace CentralServiceStandIn
{
    public sealed partial class CentralService : IDisposable
    {
        const string SoapNs = "http://schemas.xmlsoap.org/soap/envelope/";
        const string ContractNs = "http://tempuri.org/";
        const string XsiNs = "http://www.w3.org/2001/XMLSchema-instance";

        // The text the callers compare msgString with to tell success.
        public const string Success = "执行成功！";
        public const string Refused = "Licence server stand-in: no licence is granted";

        readonly string connectionString;
        readonly HttpListener listener = new HttpListener();
        Thread loop;

        public int Port { get; private set; }
        public string Url { get { return "http://127.0.0.1:" + Port + "/Service1.svc"; } }

        /// <summary>Runs the SQL it is sent on the server of sqlConnectionString; listens on 127.0.0.1:port (0 = a free port) once Start is called.</summary>
        public CentralService(string sqlConnectionString, int port = 0)
        {
            connectionString = sqlConnectionString;
            if (port == 0)
            {
                var probe = new TcpListener(IPAddress.Loopback, 0);
                probe.Start();
                port = ((IPEndPoint)probe.LocalEndpoint).Port;
                probe.Stop();
            }
            Port = port;
            listener.Prefixes.Add("http://127.0.0.1:" + port + "/");
        }

        public void Start()
        {
            listener.Start();
            loop = new Thread(Serve) { IsBackground = true, Name = "CentralServiceStandIn" };
            loop.Start();
        }

        public void Dispose()
        {
            try { listener.Close(); } catch (ObjectDisposedException) { }
            if (loop != null) loop.Join(2000);
        }

        void Serve()
        {
            while (listener.IsListening)
            {
                HttpListenerContext ctx;
                try { ctx = listener.GetContext(); }
                catch (Exception) { return; }
                ThreadPool.QueueUserWorkItem(_ => Handle(ctx));
            }
        }

        void Handle(HttpListenerContext ctx)
        {
            int status = 200;
            byte[] reply;
            // A plain GET (a browser, the programs' connectivity checks) gets a page, as a web service answers with its help page.
            if (ctx.Request.HttpMethod == "GET") reply = Encoding.UTF8.GetBytes("<html><body>Service1: send SOAP 1.1 requests by POST.</body></html>");
            else
            try
            {
                var request = new XmlDocument();
                request.Load(ctx.Request.InputStream);
                XmlElement body = null;
                foreach (XmlNode n in request.DocumentElement.ChildNodes)
                    if (n is XmlElement && n.LocalName == "Body" && n.NamespaceURI == SoapNs) body = (XmlElement)n;
                XmlElement call = null;
                if (body != null)
                    foreach (XmlNode n in body.ChildNodes)
                        if (n is XmlElement) { call = (XmlElement)n; break; }
                if (call == null) throw new InvalidOperationException("The request has no SOAP body");
                if (call.NamespaceURI != ContractNs) throw new InvalidOperationException("Unknown contract namespace " + call.NamespaceURI);
                var reply_ = new Reply(call.LocalName);
                Invoke(call.LocalName, new Args(call), reply_);
                reply = reply_.ToBytes();
            }
            catch (Exception ex)
            {
                status = 500;
                reply = Fault(ex.Message);
            }
            try
            {
                ctx.Response.StatusCode = status;
                ctx.Response.ContentType = "text/xml; charset=utf-8";
                ctx.Response.ContentLength64 = reply.Length;
                ctx.Response.OutputStream.Write(reply, 0, reply.Length);
                ctx.Response.Close();
            }
            catch (Exception) { }
        }

        void Invoke(string op, Args a, Reply r)
        {
            string msg; int count; DataSet ds;
            switch (op)
            {
                case "GetConnectionStrings":
                    // Type 1 is opened by OleDbConnection, the others by SqlConnection.
                    r.String(op + "Result", a.Int("type") == 1 ? "Provider=SQLOLEDB;" + connectionString : connectionString);
                    break;
                case "EXE_SQL_CAL":
                case "EXE_SQL_MAP":
                case "EXE_SQL_UnitsFile":
                case "EXE_SQL_Upload":
                    ds = ExecuteSql(a.String("strsql"), a.Bool("have_img"), a.Bytes("img"), out msg, out count);
                    r.DataSet(op + "Result", ds);
                    r.String("msgString", msg);
                    r.Int("ReturnRecords", count);
                    break;
                case "EXESQL_insert_items":
                    InsertItems(a.DataSet("daset"), a.String("Judge_Type"), out msg, out count);
                    r.String("msgString", msg);
                    r.Int("ReturnRecords", count);
                    break;
                case "Server_statistics":
                case "Server_statistics_area":
                case "Server_statistics_testunit":
                    r.DataSet(op + "Result", Statistics(op, a.String("the_unit_code")));
                    break;
                case "SQL_UserRegister":
                    // A licence server that grants nothing: no row, whatever the database holds.
                    ds = new DataSet();
                    ds.Tables.Add(new DataTable("Table"));
                    r.DataSet(op + "Result", ds);
                    r.String("msgString", Refused);
                    r.Int("ReturnRecords", 0);
                    break;
                case "SQL_UserRegister_Update":
                    // Nothing is written.
                    r.String(op + "Result", Refused);
                    r.String("msgString", Refused);
                    r.Int("ReturnRecords", 0);
                    break;
                default:
                    throw new InvalidOperationException("Unknown operation " + op);
            }
        }

        // ---- SQL ----

        static readonly Regex ParameterName = new Regex(@"(?<![@\w])@[A-Za-z_]\w*");

        /// <summary>Runs strsql. A statement giving rows answers them and the first table's row count;
        /// one giving none answers no DataSet and the rows changed; an error answers no DataSet, -1 and its text.</summary>
        DataSet ExecuteSql(string sql, bool haveImg, byte[] img, out string msg, out int count)
        {
            try
            {
                using (var cn = new SqlConnection(connectionString))
                using (var cmd = new SqlCommand(sql, cn))
                {
                    cn.Open();
                    cmd.CommandTimeout = 300;
                    if (haveImg)
                    {
                        // The image goes into the one parameter the statement names (@img, @imgDataT ...).
                        Match m = ParameterName.Match(sql ?? "");
                        if (m.Success) cmd.Parameters.Add(m.Value, SqlDbType.VarBinary, -1).Value = (object)img ?? DBNull.Value;
                    }
                    var ds = new DataSet();
                    int affected;
                    using (SqlDataReader reader = cmd.ExecuteReader())
                    {
                        do
                        {
                            if (reader.FieldCount > 0) ds.Tables.Add(ReadTable(reader, ds.Tables.Count == 0 ? "Table" : "Table" + ds.Tables.Count));
                        } while (reader.NextResult());
                        reader.Close();
                        affected = reader.RecordsAffected;
                    }
                    msg = Success;
                    if (ds.Tables.Count == 0)
                    {
                        count = affected;
                        return null;
                    }
                    ds.AcceptChanges();
                    count = ds.Tables[0].Rows.Count;
                    return ds;
                }
            }
            catch (Exception ex)
            {
                msg = ex.Message;
                count = -1;
                return null;
            }
        }

        static DataTable ReadTable(SqlDataReader reader, string name)
        {
            var t = new DataTable(name);
            for (int c = 0; c < reader.FieldCount; c++)
            {
                string col = reader.GetName(c);
                if (string.IsNullOrEmpty(col)) col = "Column" + (c + 1);
                string unique = col;
                for (int k = 1; t.Columns.Contains(unique); k++) unique = col + k;
                t.Columns.Add(unique, reader.GetFieldType(c) ?? typeof(string));
            }
            var values = new object[reader.FieldCount];
            while (reader.Read())
            {
                reader.GetValues(values);
                t.Rows.Add(values);
            }
            return t;
        }

        // The table each Judge_Type of EXESQL_insert_items fills, as its callers reload them.
        static readonly Dictionary<string, string> ItemTables = new Dictionary<string, string>
        {
            { "1", "FLDQJC_TestItem" },           // periodic inspection: test items
            { "2", "FLDQJC_TestHiddenDanger" },   // periodic inspection: hidden dangers
            { "3", "FLYSJC_TestItem" },           // acceptance inspection: test items
            { "4", "FLYSJC_TestHiddenDanger" },   // acceptance inspection: hidden dangers
            { "5", "SJSH_tblContent" },           // design review: contents
        };

        /// <summary>Inserts every row of the sent tables into the table of judgeType, all or none.</summary>
        void InsertItems(DataSet items, string judgeType, out string msg, out int count)
        {
            count = 0;
            string table;
            if (!ItemTables.TryGetValue((judgeType ?? "").Trim(), out table))
            {
                msg = "Unknown Judge_Type '" + judgeType + "'";
                count = -1;
                return;
            }
            try
            {
                using (var cn = new SqlConnection(connectionString))
                {
                    cn.Open();
                    using (SqlTransaction tx = cn.BeginTransaction())
                    {
                        if (items != null)
                            foreach (DataTable t in items.Tables)
                                foreach (DataRow row in t.Rows)
                                {
                                    if (row.RowState == DataRowState.Deleted) continue;
                                    var names = new StringBuilder();
                                    var values = new StringBuilder();
                                    using (var cmd = new SqlCommand { Connection = cn, Transaction = tx })
                                    {
                                        for (int c = 0; c < t.Columns.Count; c++)
                                        {
                                            if (c > 0) { names.Append(", "); values.Append(", "); }
                                            names.Append('[').Append(t.Columns[c].ColumnName.Replace("]", "]]")).Append(']');
                                            values.Append("@p").Append(c);
                                            cmd.Parameters.AddWithValue("@p" + c, row[c] ?? DBNull.Value);
                                        }
                                        cmd.CommandText = "INSERT INTO [" + table + "] (" + names + ") VALUES (" + values + ")";
                                        count += cmd.ExecuteNonQuery();
                                    }
                                }
                        tx.Commit();
                    }
                }
                msg = Success;
            }
            catch (Exception ex)
            {
                msg = ex.Message;
                count = -1;
            }
        }

        // ---- SOAP ----

        static byte[] Fault(string text)
        {
            return Envelope(w =>
            {
                w.WriteStartElement("soap", "Fault", SoapNs);
                w.WriteElementString("faultcode", "soap:Server");
                w.WriteElementString("faultstring", text ?? "");
                w.WriteEndElement();
            });
        }

        static byte[] Envelope(Action<XmlWriter> body)
        {
            var ms = new MemoryStream();
            var settings = new XmlWriterSettings { Encoding = new UTF8Encoding(false) };
            using (XmlWriter w = XmlWriter.Create(ms, settings))
            {
                w.WriteStartDocument();
                w.WriteStartElement("soap", "Envelope", SoapNs);
                w.WriteAttributeString("xmlns", "xsi", null, XsiNs);
                w.WriteAttributeString("xmlns", "xsd", null, "http://www.w3.org/2001/XMLSchema");
                w.WriteStartElement("soap", "Body", SoapNs);
                body(w);
                w.WriteEndElement();
                w.WriteEndElement();
                w.WriteEndDocument();
            }
            return ms.ToArray();
        }

        /// <summary>The arguments of one call, read by the proxy's parameter names.</summary>
        sealed class Args
        {
            readonly XmlElement call;
            public Args(XmlElement call) { this.call = call; }

            XmlElement Find(string name)
            {
                foreach (XmlNode n in call.ChildNodes)
                    if (n is XmlElement && n.LocalName == name)
                        return ((XmlElement)n).GetAttribute("nil", XsiNs) == "true" ? null : (XmlElement)n;
                return null;
            }

            public string String(string name) { XmlElement e = Find(name); return e == null ? null : e.InnerText; }
            public int Int(string name) { string s = String(name); return string.IsNullOrEmpty(s) ? 0 : XmlConvert.ToInt32(s.Trim()); }
            public bool Bool(string name) { string s = String(name); return !string.IsNullOrEmpty(s) && XmlConvert.ToBoolean(s.Trim()); }
            public byte[] Bytes(string name) { string s = String(name); return s == null ? null : Convert.FromBase64String(s); }

            /// <summary>A DataSet sent as its schema followed by its diffgram.</summary>
            public DataSet DataSet(string name)
            {
                XmlElement e = Find(name);
                if (e == null) return null;
                var ds = new DataSet();
                foreach (XmlNode n in e.ChildNodes)
                {
                    if (!(n is XmlElement)) continue;
                    if (n.LocalName == "schema") ds.ReadXmlSchema(new XmlNodeReader(n));
                    else if (n.LocalName == "diffgram") ds.ReadXml(new XmlNodeReader(n), XmlReadMode.DiffGram);
                }
                return ds;
            }
        }

        /// <summary>The answer of one call: the elements of its Response wrapper, in the proxy's order.</summary>
        sealed class Reply
        {
            readonly string op;
            readonly List<Action<XmlWriter>> parts = new List<Action<XmlWriter>>();
            public Reply(string op) { this.op = op; }

            public void String(string name, string value)
            {
                parts.Add(w =>
                {
                    w.WriteStartElement(name, ContractNs);
                    if (value == null) w.WriteAttributeString("nil", XsiNs, "true");
                    else w.WriteString(value);
                    w.WriteEndElement();
                });
            }

            public void Int(string name, int value)
            {
                parts.Add(w => w.WriteElementString(name, ContractNs, XmlConvert.ToString(value)));
            }

            /// <summary>A DataSet as the proxy's XmlSerializer reads it back: its schema, then its diffgram.</summary>
            public void DataSet(string name, DataSet ds)
            {
                parts.Add(w =>
                {
                    w.WriteStartElement(name, ContractNs);
                    if (ds == null) w.WriteAttributeString("nil", XsiNs, "true");
                    else
                    {
                        ds.WriteXmlSchema(w);
                        ds.WriteXml(w, XmlWriteMode.DiffGram);
                    }
                    w.WriteEndElement();
                });
            }

            public byte[] ToBytes()
            {
                return Envelope(w =>
                {
                    w.WriteStartElement(op + "Response", ContractNs);
                    foreach (Action<XmlWriter> p in parts) p(w);
                    w.WriteEndElement();
                });
            }
        }
    }
}
