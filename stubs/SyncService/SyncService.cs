// Stand-in for the database sync service (a server that commands the sync on other machines): a SOAP 1.1 listener on 127.0.0.1 answering the IThirdPartyQuery calls part 008 makes, from users and projects of its own.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;
using System.Xml;
using System.Xml.Linq;

namespace SyncServiceStandIn
{
    public sealed class SyncService : IDisposable
    {
        const string SoapNs = "http://schemas.xmlsoap.org/soap/envelope/";
        const string ContractNs = "http://tempuri.org/";
        static readonly XNamespace Xsi = "http://www.w3.org/2001/XMLSchema-instance";

        // Project states: 0 never started, 1 running.
        public const int StateStopped = 0, StateRunning = 1, StateUnknown = -1;

        // Result codes of the service, and the texts ParseDBLogMessage gives for them.
        public const int CodeOk = 0, CodeLoginRefused = 1, CodeNoProject = 2, CodeAlreadyRunning = 3;
        static readonly Dictionary<long, string> Messages = new Dictionary<long, string>
        {
            { CodeOk, "Operation completed" },
            { CodeLoginRefused, "Login refused: unknown user or wrong password" },
            { CodeNoProject, "No project with this uid" },
            { CodeAlreadyRunning, "Project is already running" },
        };

        sealed class Project { public long Uid; public string Name; public bool Running; }

        readonly object gate = new object();
        readonly Dictionary<string, string> users = new Dictionary<string, string>();
        readonly List<Project> projects = new List<Project>();
        long nextUid = 1;
        readonly HttpListener listener = new HttpListener();
        Thread loop;

        public int Port { get; }
        public string Address { get { return "http://127.0.0.1:" + Port + "/entry/Soap"; } }

        /// <summary>Listens on 127.0.0.1:port (0 = a free port) once Start is called.</summary>
        public SyncService(int port = 0)
        {
            if (port == 0)
            {
                var probe = new TcpListener(IPAddress.Loopback, 0);
                probe.Start();
                port = ((IPEndPoint)probe.LocalEndpoint).Port;
                probe.Stop();
            }
            Port = port;
            listener.Prefixes.Add("http://127.0.0.1:" + port + "/entry/");
        }

        public void AddUser(string name, string pwd)
        {
            lock (gate) users[name ?? ""] = pwd ?? "";
        }

        public long AddProject(string name)
        {
            lock (gate)
            {
                var p = new Project { Uid = nextUid++, Name = name };
                projects.Add(p);
                return p.Uid;
            }
        }

        public void Start()
        {
            listener.Start();
            loop = new Thread(Serve) { IsBackground = true, Name = "SyncServiceStandIn" };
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
            string reply;
            try
            {
                XDocument request;
                using (var reader = new StreamReader(ctx.Request.InputStream, Encoding.UTF8))
                    request = XDocument.Load(reader);
                XElement call = request.Root.Element(XName.Get("Body", SoapNs)).Elements().First();
                if (call.Name.NamespaceName != ContractNs)
                    throw new InvalidOperationException("Unknown contract namespace " + call.Name.NamespaceName);
                object result = Invoke(call.Name.LocalName, name => Arg(call, name));
                reply = Envelope(new XElement(XName.Get(call.Name.LocalName + "Response", ContractNs),
                    Result(call.Name.LocalName + "Result", result)));
            }
            catch (Exception ex)
            {
                status = 500;
                reply = Envelope(new XElement(XName.Get("Fault", SoapNs),
                    new XElement("faultcode", "s:Client"), new XElement("faultstring", ex.Message)));
            }
            byte[] body = new UTF8Encoding(false).GetBytes(reply);
            try
            {
                ctx.Response.StatusCode = status;
                ctx.Response.ContentType = "text/xml; charset=utf-8";
                ctx.Response.ContentLength64 = body.Length;
                ctx.Response.OutputStream.Write(body, 0, body.Length);
                ctx.Response.Close();
            }
            catch (Exception) { }
        }

        static string Arg(XElement call, string name)
        {
            XElement e = call.Element(XName.Get(name, ContractNs));
            if (e == null || (string)e.Attribute(Xsi + "nil") == "true") return null;
            return e.Value;
        }

        static XElement Result(string name, object value)
        {
            var e = new XElement(XName.Get(name, ContractNs));
            if (value == null) e.Add(new XAttribute(Xsi + "nil", "true"));
            else if (value is bool) e.Value = XmlConvert.ToString((bool)value);
            else e.Value = Convert.ToString(value, CultureInfo.InvariantCulture);
            return e;
        }

        static string Envelope(XElement content)
        {
            var doc = new XElement(XName.Get("Envelope", SoapNs),
                new XAttribute(XNamespace.Xmlns + "s", SoapNs),
                new XAttribute(XNamespace.Xmlns + "i", Xsi.NamespaceName),
                new XElement(XName.Get("Body", SoapNs), content));
            return doc.ToString(SaveOptions.DisableFormatting);
        }

        object Invoke(string op, Func<string, string> arg)
        {
            lock (gate)
            {
                bool allowed = LoginOk(arg("validID"), arg("validPwd"));
                switch (op)
                {
                    case "Connect":
                        return allowed ? CodeOk : CodeLoginRefused;
                    case "DBSYNC_FindUIDByName":
                        {
                            Project p = allowed ? projects.FirstOrDefault(x => x.Name == arg("projectName")) : null;
                            return p == null ? -1L : p.Uid;
                        }
                    case "DBSYNC_IsProjectRunning":
                        {
                            Project p = allowed ? Find(arg("uid")) : null;
                            return p != null && p.Running;
                        }
                    case "DBSYNC_StartProject":
                        {
                            if (!allowed) return CodeLoginRefused;
                            Project p = Find(arg("uid"));
                            if (p == null) return CodeNoProject;
                            if (p.Running) return CodeAlreadyRunning;
                            p.Running = true;
                            return CodeOk;
                        }
                    case "DBSYNC_GetProjectState":
                        {
                            Project p = allowed ? Find(arg("uid")) : null;
                            return p == null ? StateUnknown : p.Running ? StateRunning : StateStopped;
                        }
                    case "DBSYNC_ParseDBLogMessage":
                        {
                            long code = long.Parse(arg("code"), CultureInfo.InvariantCulture);
                            string text;
                            if (!allowed) text = Messages[CodeLoginRefused];
                            else if (!Messages.TryGetValue(code, out text)) text = "Unknown message code " + code;
                            string args = arg("args");
                            return string.IsNullOrEmpty(args) ? text : text + ": " + args;
                        }
                    default:
                        throw new NotSupportedException("Operation " + op + " is not served by this stand-in");
                }
            }
        }

        bool LoginOk(string id, string pwd)
        {
            string known;
            return id != null && users.TryGetValue(id, out known) && known == (pwd ?? "");
        }

        Project Find(string uid)
        {
            long n = long.Parse(uid, CultureInfo.InvariantCulture);
            return projects.FirstOrDefault(x => x.Uid == n);
        }
    }
}
