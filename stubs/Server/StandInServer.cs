// Stand-in server: one HttpListener on 127.0.0.1 that answers the SOAP web services (by method and
// code, one handler each, found by their attributes), the realtime feeds and plain GET routes.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Reflection;
using System.Security;
using System.Text;
using System.Threading;
using System.Xml.Linq;

namespace StandIn.Server
{
    /// <summary>Marks a handler of the market-data service: static string Handler(ReturnValueRequest).</summary>
    [AttributeUsage(AttributeTargets.Method, AllowMultiple = true)]
    public sealed class ReturnValueAttribute : Attribute
    {
        public ReturnValueAttribute(string code) { Code = code; }
        public string Code { get; }
    }

    /// <summary>Marks a GET route: static void Handler(HttpListenerContext, StandInServer).</summary>
    [AttributeUsage(AttributeTargets.Method, AllowMultiple = true)]
    public sealed class GetRouteAttribute : Attribute
    {
        public GetRouteAttribute(string path) { Path = path; }
        public string Path { get; }
    }

    /// <summary>Marks a handler of a SOAP method other than ReturnValue: static string Handler(StandInServer, XElement call).</summary>
    [AttributeUsage(AttributeTargets.Method, AllowMultiple = true)]
    public sealed class SoapMethodAttribute : Attribute
    {
        public SoapMethodAttribute(string name) { Name = name; }
        public string Name { get; }
    }

    public sealed class ReturnValueRequest
    {
        public string Key;
        public string Code;
        public string Param;
        public StandInServer Server;

        /// <summary>The parameter split on '|', with "" for missing positions.</summary>
        public string Arg(int index)
        {
            string[] parts = (Param ?? "").Split('|');
            return index < parts.Length ? parts[index] : "";
        }
    }

    public sealed class StandInServer
    {
        private static readonly XNamespace Tempuri = "http://tempuri.org/";
        private static readonly HashSet<int> usedPorts = new HashSet<int>();
        private readonly HttpListener listener = new HttpListener();
        private readonly Dictionary<string, MethodInfo> returnValueHandlers = new Dictionary<string, MethodInfo>();
        private readonly Dictionary<string, MethodInfo> getRoutes = new Dictionary<string, MethodInfo>(StringComparer.OrdinalIgnoreCase);
        private readonly Dictionary<string, MethodInfo> soapMethods = new Dictionary<string, MethodInfo>(StringComparer.OrdinalIgnoreCase);

        public string BaseUrl { get; private set; }
        public string DataDir { get; private set; }
        public Market Market { get; private set; }
        public Feed Feed { get; private set; }
        public Broker.BrokerState Broker { get; private set; }

        /// <summary>URL of the market-data SOAP service.</summary>
        public string ServiceUrl { get { return BaseUrl + "Service.asmx"; } }

        /// <summary>Starts listening on 127.0.0.1 at port (0: a free port).</summary>
        public static StandInServer Start(int port, string dataDir = null)
        {
            var server = new StandInServer();
            server.DataDir = dataDir ?? FindDataDir();
            server.Market = new Market(server.DataDir);
            server.Feed = new Feed(server);
            server.Broker = new Broker.BrokerState(server.DataDir);
            server.Register();
            // A free port that no earlier server of this process had, so that what is left of an
            // earlier one's clients cannot reach this one.
            while (port == 0 || usedPorts.Contains(port))
            {
                var probe = new System.Net.Sockets.TcpListener(IPAddress.Loopback, 0);
                probe.Start();
                port = ((IPEndPoint)probe.LocalEndpoint).Port;
                probe.Stop();
            }
            usedPorts.Add(port);
            server.BaseUrl = "http://127.0.0.1:" + port + "/";
            server.listener.Prefixes.Add(server.BaseUrl);
            server.listener.Start();
            new Thread(server.Loop) { IsBackground = true, Name = "stand-in server" }.Start();
            server.Feed.Start();
            return server;
        }

        public void Stop()
        {
            Feed.Stop();
            listener.Close();
        }

        private static string FindDataDir()
        {
            string start = Path.GetDirectoryName(new Uri(typeof(StandInServer).Assembly.CodeBase).LocalPath);
            for (var dir = new DirectoryInfo(start); dir != null; dir = dir.Parent)
            {
                string candidate = Path.Combine(dir.FullName, "stubs", "data");
                if (Directory.Exists(candidate))
                {
                    return candidate;
                }
            }
            throw new DirectoryNotFoundException("stubs/data not found above " + start);
        }

        private void Register()
        {
            foreach (var method in typeof(StandInServer).Assembly.GetTypes().SelectMany(t => t.GetMethods(BindingFlags.Static | BindingFlags.Public | BindingFlags.NonPublic)))
            {
                foreach (ReturnValueAttribute a in method.GetCustomAttributes(typeof(ReturnValueAttribute), false))
                {
                    returnValueHandlers[a.Code] = method;
                }
                foreach (GetRouteAttribute a in method.GetCustomAttributes(typeof(GetRouteAttribute), false))
                {
                    getRoutes[a.Path] = method;
                }
                foreach (SoapMethodAttribute a in method.GetCustomAttributes(typeof(SoapMethodAttribute), false))
                {
                    soapMethods[a.Name] = method;
                }
            }
        }

        private void Loop()
        {
            while (listener.IsListening)
            {
                HttpListenerContext context;
                try
                {
                    context = listener.GetContext();
                }
                catch (Exception)
                {
                    return;
                }
                ThreadPool.QueueUserWorkItem(_ => Handle(context));
            }
        }

        private void Handle(HttpListenerContext context)
        {
            try
            {
                // Any POST, at whatever path, is read as a SOAP call and routed by the local name
                // of the Body's first element. The SOAPAction header, by which ASP.NET web
                // services route by default, is never read, and a POST to a path other than
                // Service.asmx is answered too.
                if (context.Request.HttpMethod == "POST")
                {
                    HandleSoap(context);
                }
                else if (getRoutes.TryGetValue(context.Request.Url.AbsolutePath, out MethodInfo route))
                {
                    route.Invoke(null, new object[] { context, this });
                }
                else
                {
                    Reply(context, 404, "text/plain", "not found");
                }
            }
            catch (Exception ex)
            {
                var inner = ex is TargetInvocationException && ex.InnerException != null ? ex.InnerException : ex;
                Console.WriteLine("stand-in server: " + context.Request.Url + ": " + inner);
                try { Reply(context, 500, "text/plain", inner.Message); } catch (Exception) { }
            }
        }

        private void HandleSoap(HttpListenerContext context)
        {
            string body;
            using (var reader = new StreamReader(context.Request.InputStream, Encoding.UTF8))
            {
                body = reader.ReadToEnd();
            }
            XDocument doc = XDocument.Parse(body);
            XNamespace envelope = doc.Root.Name.Namespace;
            XElement call = doc.Root.Elements().First(e => e.Name.LocalName == "Body").Elements().First();
            string method = call.Name.LocalName;
            string result;
            try
            {
                if (method == "ReturnValue")
                {
                    result = ReturnValue(new ReturnValueRequest
                    {
                        Key = Child(call, "key"),
                        Code = Child(call, "code"),
                        Param = Child(call, "param"),
                        Server = this
                    });
                }
                else if (soapMethods.TryGetValue(method, out MethodInfo handler))
                {
                    result = (string)handler.Invoke(null, new object[] { this, call });
                }
                else
                {
                    throw new InvalidOperationException("unknown method " + method);
                }
            }
            catch (Exception ex)
            {
                var inner = ex is TargetInvocationException && ex.InnerException != null ? ex.InnerException : ex;
                Console.WriteLine("stand-in server: " + method + ": " + inner.Message);
                // The fault string holds only the exception's message, whereas an ASP.NET web
                // service puts its "Server was unable to process request." text ahead of the
                // message.
                ReplySoap(context, envelope, 500, "<soap:Fault><faultcode>soap:Server</faultcode><faultstring>" + SecurityElement.Escape(inner.Message) + "</faultstring></soap:Fault>");
                return;
            }
            ReplySoap(context, envelope, 200, "<" + method + "Response xmlns=\"http://tempuri.org/\"><" + method + "Result>" + SecurityElement.Escape(result ?? "") + "</" + method + "Result></" + method + "Response>");
        }

        /// <summary>Answers a market-data call by its code's handler.</summary>
        public string ReturnValue(ReturnValueRequest request)
        {
            if (!returnValueHandlers.TryGetValue(request.Code ?? "", out MethodInfo handler))
            {
                throw new InvalidOperationException("unknown code " + request.Code);
            }
            request.Server = this;
            try
            {
                return (string)handler.Invoke(null, new object[] { request });
            }
            catch (TargetInvocationException ex)
            {
                throw ex.InnerException;
            }
        }

        public static string Child(XElement call, string name)
        {
            XElement e = call.Elements().FirstOrDefault(x => x.Name.LocalName == name);
            return e == null ? null : e.Value;
        }

        private static void ReplySoap(HttpListenerContext context, XNamespace envelope, int status, string content)
        {
            bool soap12 = envelope.NamespaceName == "http://www.w3.org/2003/05/soap-envelope";
            string xml = "<?xml version=\"1.0\" encoding=\"utf-8\"?><soap:Envelope xmlns:soap=\"" + envelope.NamespaceName + "\"><soap:Body>" +
                (soap12 && status != 200 ? content.Replace("<faultcode>soap:Server</faultcode><faultstring>", "<soap:Code><soap:Value>soap:Receiver</soap:Value></soap:Code><soap:Reason><soap:Text xml:lang=\"en\">").Replace("</faultstring>", "</soap:Text></soap:Reason>") : content) +
                "</soap:Body></soap:Envelope>";
            Reply(context, status, (soap12 ? "application/soap+xml" : "text/xml") + "; charset=utf-8", xml);
        }

        public static void Reply(HttpListenerContext context, int status, string contentType, string text)
        {
            byte[] data = Encoding.UTF8.GetBytes(text);
            context.Response.StatusCode = status;
            // Each response closes its connection, so a client's next call always opens a new one.
            context.Response.KeepAlive = false;
            context.Response.ContentType = contentType;
            context.Response.ContentLength64 = data.Length;
            context.Response.OutputStream.Write(data, 0, data.Length);
            context.Response.OutputStream.Close();
        }
    }
}
