// Stand-in for the broker directory (i2info) that 001's login panel lists brokers from, and for the realtime
// feed of 001 (FeedsWebProxy): GET routes of the stand-in server.
using System.Data;
using System.Linq;
using System.Net;

namespace StandIn.Server.Broker
{
    internal static class BrokerDirectory
    {
        /// <summary>
        /// ?broker=all|id: table BROKER (broker_id, broker_name, ws_url, image_url); every broker's service is
        /// this server's. ?terminal=id: table CONNECTION with the service URLs for the terminal.
        /// </summary>
        [GetRoute("/i2info")]
        private static void I2Info(HttpListenerContext c, StandInServer s)
        {
            string broker = c.Request.QueryString["broker"];
            string xml;
            if (broker != null)
            {
                DataTable table = BrokerRequest.Table("BROKER", "broker_id", "broker_name", "ws_url", "image_url");
                foreach (BrokerState.BrokerItem b in s.Broker.Brokers.Where(b => broker == "all" || b.Id.ToString() == broker))
                {
                    table.Rows.Add(b.Id.ToString(), b.Name, s.ServiceUrl, b.ImageUrl);
                }
                xml = BrokerRequest.DataSetXml(table);
            }
            else
            {
                DataTable table = BrokerRequest.Table("CONNECTION", "code", "description", "version", "ws_url", "wsd_url", "installer_url", "update_url", "pincode", "session_id");
                table.Rows.Add("0", "terminal " + c.Request.QueryString["terminal"], "1.0", s.ServiceUrl, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty);
                xml = BrokerRequest.DataSetXml(table);
            }
            StandInServer.Reply(c, 200, "text/xml; charset=utf-8", xml);
        }

        /// <summary>
        /// ?key=keyId&amp;from=N: the position to ask from next, then the session user's lines since N, one a line (none once
        /// the session has ended: the client learns that from its heartbeat).
        /// </summary>
        [GetRoute("/broker/feed")]
        private static void Feed(HttpListenerContext c, StandInServer s)
        {
            BrokerState state = s.Broker;
            lock (state.Gate)
            {
                BrokerState.Session session = state.SessionOf(c.Request.QueryString["key"]);
                if (session == null)
                {
                    StandInServer.Reply(c, 403, "text/plain", "no session");
                    return;
                }
                int.TryParse(c.Request.QueryString["from"], out int from);
                var lines = state.MessagesFor(session.User.Id, from, out int next);
                if (session.Ended.Length > 0)
                {
                    lines.Clear();
                }
                StandInServer.Reply(c, 200, "text/plain; charset=utf-8", next + "\n" + string.Join("\n", lines));
            }
        }
    }
}
