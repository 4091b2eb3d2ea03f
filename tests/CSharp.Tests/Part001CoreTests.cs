using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Threading;
using fenmeVan;
using fenmeVan.WebProxy;
using fenriVan.Common.NASDAQ.BIZ;
using fenriVan.Common.NASDAQ.BIZ.RealtimeMessage;
using fenriVan.Common.NASDAQ.SHARE;
using StandIn.Server;
using Xunit;

namespace CSharp.Tests
{
    public class Part001CoreTests
    {
        private static readonly Lazy<StandInServer> Server = new Lazy<StandInServer>(() => StandInServer.Start(0));

        /// <summary>Signs in as the panel does (bgwCheckProxy_DoWork, UpdateInfo) and returns the answer.</summary>
        private static DataSet SignIn(string user, string password)
        {
            ApplicationInfo.KEY_ID = "YOUR_DEFAULT_KEY_ID";
            ApplicationInfo.AESKEY = "YOUR_DEFAULT_AES_KEY";
            ApplicationInfo.UpdateWebUrl(Server.Value.ServiceUrl);
            string message = UserAuthenMessage.Pack(password, user, password, "1.0", true, user, "", "TORDANO", ApplicationInfo.EncryptAES(ApplicationInfo.GetDeviceInfo()), "");
            string result = ApplicationInfo.WebService.RetrieveInformation("userauthen", telleRex.EncryptAES(ApplicationInfo.PackParameter(message), ApplicationInfo.AESKEY, "YOUR_AES_SALT", 1, 2), ApplicationInfo.KEY_ID);
            var ds = new DataSet();
            MyDataHelper.StringToDataSet(result, ds);
            if (ds.Tables.Contains("AUTHEN"))
            {
                var authen = ds.Tables["AUTHEN"].Rows.Cast<DataRow>().ToDictionary(r => r["control_name"].ToString(), r => r["control_value"].ToString());
                ApplicationInfo.KEY_ID = authen["token"];
                ApplicationInfo.AESKEY = authen["encryptkey"];
                ApplicationInfo.UserSessionID = authen["session"];
                ApplicationInfo.UserLoginID = user;
                ApplicationInfo.SetupUsers(authen["account"], '/');
            }
            return ds;
        }

        private static string Call(string method, params string[] parameters)
        {
            return ApplicationInfo.WebService.RetrieveInformation(method, parameters.Length == 0 ? "" :
                telleRex.EncryptAES(ApplicationInfo.PackParameter(parameters), ApplicationInfo.AESKEY, "YOUR_AES_SALT", 1, 2), ApplicationInfo.KEY_ID);
        }

        private static string HeartBeat()
        {
            return Call("sendheartbeat2", "user_id=" + ApplicationInfo.UserLoginID + "|session=" + ApplicationInfo.UserSessionID + "|web_ip=127.0.0.1|conn_mode=1|tunnel_info=");
        }

        [Fact]
        public void SignInLoadsTheSessionAndTheStocksUntilLogout()
        {
            DataSet login = SignIn("demo", "demo123");
            Assert.Equal("1", login.Tables["Results"].Rows[0]["code"].ToString());
            Assert.Equal(new[] { "0012345-1", "0012345-6" }, ApplicationInfo.AccInfo.Items.Keys.OrderBy(k => k));

            Assert.StartsWith(Server.Value.BaseUrl + "broker/feed?key=", Call("getcometinfo"));
            var stocks = new DataSet();
            MyDataHelper.StringToDataSet(Call("loadallinformation"), stocks);
            DataRow alpha = stocks.Tables["StockInformation"].Select("security_symbol = 'ALPHA'").Single();
            Assert.True(decimal.Parse(alpha["ceiling"].ToString()) > decimal.Parse(alpha["prior_close_price"].ToString()));

            Assert.Equal("ok", HeartBeat());
            Assert.Equal("ok", Call("logout", ApplicationInfo.UserSessionID, "", "demo", "", "False", ""));
            Assert.Equal("expire", HeartBeat());
        }

        [Fact]
        public void SignInRefusesAWrongPasswordAndKicksTheEarlierSession()
        {
            Assert.Equal("-1", SignIn("demo", "wrong").Tables["Results"].Rows[0]["code"].ToString());
            SignIn("trader2", "pass2");
            string firstKey = ApplicationInfo.KEY_ID, firstAes = ApplicationInfo.AESKEY, firstSession = ApplicationInfo.UserSessionID;
            SignIn("trader2", "pass2");
            Assert.Equal("ok", HeartBeat());
            ApplicationInfo.KEY_ID = firstKey;
            ApplicationInfo.AESKEY = firstAes;
            ApplicationInfo.UserSessionID = firstSession;
            Assert.Equal("kick", HeartBeat());
            ApplicationInfo.KEY_ID = "unknown";
            Assert.Equal("INVALID_SESSION_KEY", Call("loadallinformation"));
        }

        [Fact]
        public void SavedUserConfigComesBackAtTheNextSignIn()
        {
            SignIn("alice", "alice1");
            Assert.Equal("ok", Call("saveuserconfig", "alice", "CURRENT_ACCOUNT", "0033333-1"));
            Assert.Equal("alice", Call("stopordercheckdisclaimer", "alice"));
            DataRow config = SignIn("alice", "alice1").Tables["CONFIG"].Rows[0];
            Assert.Equal("CURRENT_ACCOUNT", config["key"]);
            Assert.Equal("0033333-1", config["value"]);
        }

        [Fact]
        public void FeedsWebProxyRaisesTheLinesOfTheSessionsFeed()
        {
            SignIn("demo", "demo123");
            var received = new List<string>();
            var proxy = new FeedsWebProxy { UrlForSyncHandler = Call("getcometinfo"), Interval = 50 };
            proxy.OnDataIN += line => { lock (received) received.Add(line); };
            proxy.Start();
            string line = "E" + new DGWOrderReplyMessage().Pack(77, "R1", "rejected");
            lock (Server.Value.Broker.Gate)
            {
                Server.Value.Broker.Publish("trader2", "E0G|1|not mine|x");
                Server.Value.Broker.Publish("demo", line);
            }
            for (int i = 0; i < 100 && received.Count == 0; i++) Thread.Sleep(50);
            proxy.Stop();
            Assert.Equal(new[] { line }, received);
            Assert.False(proxy.CanConnectServer);
        }

        [Fact]
        public void RealtimeMessagesRoundTripThroughTheFactory()
        {
            var factory = new BroadcastMessageFactory();
            var order = (OrderInfoClient)factory.CreateSETMessage(new OrderInfoClient().Pack("", "", "R55", 1001, "B", "ALPHA", 300, "25.50", 25.5m,
                100, 2550m, 0, "0012345-1", "0", "", "O", "", "10:00:01", "", 0m, "1I", 0, "", "APP", "20260101"));
            Assert.Equal(("0I", 1001L, "R55", "0012345-1", 25.5m, "APP"), (order.MessageType, order.OrderNumber, order.RefId, order.Account, order.Price, order.Approval));
            var broadcast = (BroadCastOrderMessageClient)factory.CreateSETMessage(new BroadCastOrderMessageClient().Pack("0012345-1", "", "R55", "RF", "", "fails | twice"));
            Assert.Equal(("0B", "0012345-1", "R55", "fails | twice"), (broadcast.MessageType, broadcast.EntryID, broadcast.Reserve2, broadcast.Content));
            var reply = (DGWOrderReplyMessage)factory.CreateSETMessage(new DGWOrderReplyMessage().Pack(1002, "E17", "Over limit"));
            Assert.Equal((1002L, "E17", "Over limit"), (reply.OrderNumber, reply.ReplyCode, reply.ReplyMessage));
            var tfex = (OrderTFEXInfoClient)factory.CreateSETMessage(new OrderTFEXInfoClient().Pack("0012345-1", 9, "S50H26", "B", 2, 900.5m, 1, "O"));
            Assert.Equal(("#T9I", "0012345-1", 9L, 900.5m), (tfex.MessageType, tfex.Account, tfex.OrderNumber, tfex.Price));
            Assert.Null(factory.CreateSETMessage("ZZ|1"));
        }

        [Fact]
        public void AesTextDecryptsWithTheKeyAloneWhateverIvTheCallerGave()
        {
            string a = telleRex.EncryptAES("user_id=demo|session=S1", "session-key", "YOUR_AES_IV_HERE", 1, 2);
            string b = "user_id=demo|session=S1".EncryptAES("session-key", "AES_IV_PLACEHOLD");
            Assert.NotEqual(a, b);
            Assert.Equal("user_id=demo|session=S1", telleRex.DecryptAES(a, "session-key", 1, 2));
            Assert.Equal("user_id=demo|session=S1", telleRex.DecryptAES(b, "session-key", 1, 2));
            string wrong;
            try { wrong = telleRex.DecryptAES(a, "other-key", 1, 2); } catch (System.Security.Cryptography.CryptographicException) { wrong = null; }
            Assert.NotEqual("user_id=demo|session=S1", wrong);
        }

        [Fact]
        public void PackParameterKeepsParametersThatHoldBarsApart()
        {
            string packed = ApplicationInfo.PackParameter("user_id=demo|session=S1", "", null, "0012345-1");
            Assert.Equal(new[] { "user_id=demo|session=S1", "", "", "0012345-1" }, packed.Split('\u001F'));
        }

        [Fact]
        public void StringToDataSetReadsTablesWithAndWithoutSchema()
        {
            var source = new DataSet();
            DataTable t = source.Tables.Add("verify_result");
            t.Columns.Add("verify_code", typeof(int));
            t.Rows.Add(3);
            var plain = new DataSet();
            MyDataHelper.StringToDataSet(source.GetXml(), plain);
            Assert.Equal("3", plain.Tables["verify_result"].Rows[0]["verify_code"]);
            var writer = new System.IO.StringWriter();
            source.WriteXml(writer, XmlWriteMode.WriteSchema);
            var typed = new DataSet();
            MyDataHelper.StringToDataSet(writer.ToString(), typed);
            Assert.Equal(3, typed.Tables["verify_result"].Rows[0]["verify_code"]);
        }

        [Fact]
        public void VerifyPincodeCountsWrongPinsAndTellsOfANewPin()
        {
            SignIn("demo", "demo123");
            ApplicationInfo.UserPincode = "1234";
            ApplicationInfo.UserPincodeLastEntry = string.Empty;
            ApplicationInfo.UserPincodeWrongCount = 0;
            ApplicationInfo.UserMaxRetryPincode = 2;
            int changed = 0;
            ApplicationInfo.OnPincodeChangedCompleteHandler handler = () => changed++;
            ApplicationInfo.OnPincodeChanged += handler;
            string message = null;
            Assert.False(ApplicationInfo.VerifyPincode("9999", ref message));
            Assert.Equal(1, ApplicationInfo.UserPincodeWrongCount);
            Assert.True(ApplicationInfo.VerifyPincode("1234", ref message));
            Assert.True(ApplicationInfo.VerifyPincode("1234", ref message));
            Assert.Equal((0, 1, "1234"), (ApplicationInfo.UserPincodeWrongCount, changed, ApplicationInfo.UserPincodeLastEntry));
            ApplicationInfo.VerifyPincode("0000", ref message);
            ApplicationInfo.VerifyPincode("0000", ref message);
            Assert.False(ApplicationInfo.VerifyPincode("1234", ref message));
            ApplicationInfo.OnPincodeChanged -= handler;
        }
    }
}
