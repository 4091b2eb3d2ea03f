// Stand-in for the broker web service that 001 reaches through its web reference (fenriVanWS.Service):
// SOAP RetrieveInformation(method, param, keyId). The parameter is decrypted with the key of keyId (the AES
// helper of stubs/Libraries, as the client encrypts it) and split into its parameters; the method's handler,
// a [BrokerMethod("name")] static string X(BrokerRequest), answers from the broker state, mostly DataSet XML.
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Reflection;
using System.Xml.Linq;
using fenriVan.Common.NASDAQ.SHARE;

namespace StandIn.Server.Broker
{
    /// <summary>Marks a method of the broker service: static string Handler(BrokerRequest).</summary>
    [AttributeUsage(AttributeTargets.Method, AllowMultiple = true)]
    public sealed class BrokerMethodAttribute : Attribute
    {
        public BrokerMethodAttribute(string name) { Name = name; }
        public string Name { get; }
    }

    public sealed class BrokerRequest
    {
        public StandInServer Server;
        public BrokerState State;
        public string Method;
        public string KeyId;
        /// <summary>The session of KeyId; null before sign-in (the default key id).</summary>
        public BrokerState.Session Session;
        /// <summary>The decrypted parameters (those the client joined with ApplicationInfo.PackParameter).</summary>
        public string[] Args;

        public string Arg(int index)
        {
            return index < Args.Length ? Args[index] : string.Empty;
        }

        /// <summary>A table with string columns, for DataSetXml.</summary>
        public static DataTable Table(string name, params string[] columns)
        {
            var table = new DataTable(name);
            foreach (string column in columns)
            {
                table.Columns.Add(column, typeof(string));
            }
            return table;
        }

        /// <summary>The tables as DataSet XML (what the client reads with MyDataHelper.StringToDataSet).</summary>
        public static string DataSetXml(params DataTable[] tables)
        {
            var ds = new DataSet("NewDataSet");
            foreach (DataTable table in tables)
            {
                ds.Tables.Add(table);
            }
            return ds.GetXml();
        }
    }

    internal static class RetrieveInformation
    {
        public const string InvalidSessionKey = "INVALID_SESSION_KEY";
        private static Dictionary<string, MethodInfo> handlers;

        [SoapMethod("RetrieveInformation")]
        private static string Handle(StandInServer server, XElement call)
        {
            if (handlers == null)
            {
                handlers = typeof(RetrieveInformation).Assembly.GetTypes()
                    .SelectMany(t => t.GetMethods(BindingFlags.Static | BindingFlags.Public | BindingFlags.NonPublic))
                    .SelectMany(m => m.GetCustomAttributes(typeof(BrokerMethodAttribute), false).Select(a => new { ((BrokerMethodAttribute)a).Name, m }))
                    .ToDictionary(x => x.Name, x => x.m, StringComparer.OrdinalIgnoreCase);
            }
            string method = StandInServer.Child(call, "method");
            string param = StandInServer.Child(call, "param");
            string keyId = StandInServer.Child(call, "keyId");
            if (!handlers.TryGetValue(method ?? string.Empty, out MethodInfo handler))
            {
                throw new InvalidOperationException("unknown broker method " + method);
            }
            BrokerState state = server.Broker;
            lock (state.Gate)
            {
                string key = state.KeyOf(keyId);
                if (key == null)
                {
                    return InvalidSessionKey;
                }
                var request = new BrokerRequest
                {
                    Server = server, State = state, Method = method, KeyId = keyId, Session = state.SessionOf(keyId),
                    Args = string.IsNullOrEmpty(param) ? new string[0] : telleRex.DecryptAES(param, key, 1, 2).Split('\u001F')
                };
                try
                {
                    return (string)handler.Invoke(null, new object[] { request });
                }
                catch (TargetInvocationException ex)
                {
                    throw ex.InnerException;
                }
            }
        }
    }
}
