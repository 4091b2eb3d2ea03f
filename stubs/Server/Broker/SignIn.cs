// Stand-in broker service: the methods of sign-in and session of 001's panel (userauthen, getcometinfo,
// loadallinformation, sendheartbeat2, logout, saveuserconfig, savebartradelog, stopordercheckdisclaimer);
// GET /broker/kick?user=U ends the user's live sessions as the broker does when it throws a user out.
using System;
using System.Data;
using System.Linq;
using System.Net;
using fenriVan.Common.NASDAQ.BIZ;

namespace StandIn.Server.Broker
{
    internal static class SignIn
    {
        /// <summary>
        /// Args: a UserAuthenMessage. A user of users.csv with the right password gets a session: tables
        /// Results (code 1), AUTHEN (session, key id "token", key "encryptkey", PIN, accounts), BrokerControl
        /// (the broker's settings) and CONFIG (the user's saved settings); otherwise Results code -1.
        /// </summary>
        [BrokerMethod("userauthen")]
        private static string UserAuthen(BrokerRequest r)
        {
            var message = new UserAuthenMessage(r.Arg(0));
            BrokerState.User user = r.State.FindUser(message.UserId);
            DataTable results = BrokerRequest.Table("Results", "code", "message");
            if (user == null || user.Password != message.Password)
            {
                results.Rows.Add("-1", "Invalid username or password.");
                return BrokerRequest.DataSetXml(results);
            }
            BrokerState.Session session = r.State.SignIn(user);
            results.Rows.Add("1", "OK");
            DataTable authen = BrokerRequest.Table("AUTHEN", "control_name", "control_value");
            authen.Rows.Add("session", session.SessionId);
            authen.Rows.Add("token", session.KeyId);
            authen.Rows.Add("encryptkey", session.AesKey);
            authen.Rows.Add("pin", user.Pin);
            authen.Rows.Add("account", string.Join("/", r.State.AccountsOf(user).Select(a => a.Number + "," + a.Market)));
            authen.Rows.Add("phoneno", user.Phone);
            authen.Rows.Add("mask_phoneno", user.Phone.Length > 4 ? new string('x', user.Phone.Length - 4) + user.Phone.Substring(user.Phone.Length - 4) : user.Phone);
            authen.Rows.Add("requireotp", user.Otp ? "Y" : "N");
            authen.Rows.Add("reqetfdisc", user.EtfDisclaimer ? "Y" : "N");
            DataTable control = BrokerRequest.Table("BrokerControl", "control_name", "control_value");
            control.Rows.Add("brokerid", user.BrokerId.ToString());
            control.Rows.Add("system", "TORDANO");
            control.Rows.Add("businessdate", Market.Today.ToString("yyyyMMdd"));
            control.Rows.Add("marginrate", "50");
            control.Rows.Add("svat", "7");
            control.Rows.Add("internetcommrate", "0.157");
            control.Rows.Add("customerretrypincode", "3");
            control.Rows.Add("pincodetimeout", "900");
            control.Rows.Add("client_showsplash", "Y");
            control.Rows.Add("supportefinsmarttrade", "Y");
            control.Rows.Add("clientautogetorder", "Y");
            control.Rows.Add("clientautogetorderinterval", "3");
            control.Rows.Add("supportautotrade", user.AutoTrade.Length > 0 ? "1" : "0");
            control.Rows.Add("internetuser", user.Id);
            control.Rows.Add("internetmutualuser", user.Id);
            control.Rows.Add("support2fa_bartrade", "Y");
            control.Rows.Add("2fa_otp_maxretry", "3");
            control.Rows.Add("2fa_otp_resendcooldown", "30");
            control.Rows.Add("2fa_otp_resendcooldown_maxretry", "3");
            control.Rows.Add("featuresurl", r.Server.BaseUrl + "broker/etf-disclaimer");
            DataTable config = BrokerRequest.Table("CONFIG", "key", "value");
            foreach (var setting in user.Config)
            {
                config.Rows.Add(setting.Key, setting.Value);
            }
            Console.WriteLine("broker: " + user.Id + " signed in, session " + session.SessionId);
            return BrokerRequest.DataSetXml(results, authen, control, config);
        }

        /// <summary>The URL of the session's realtime feed (GET /broker/feed).</summary>
        [BrokerMethod("getcometinfo")]
        private static string CometInfo(BrokerRequest r)
        {
            return r.Session == null ? RetrieveInformation.InvalidSessionKey : r.Server.BaseUrl + "broker/feed?key=" + r.Session.KeyId;
        }

        /// <summary>Table StockInformation: the market's stocks with their prior close and the day's ceiling and floor (+/-30%).</summary>
        [BrokerMethod("loadallinformation")]
        private static string LoadAllInformation(BrokerRequest r)
        {
            if (r.Session == null)
            {
                return RetrieveInformation.InvalidSessionKey;
            }
            DataTable stocks = BrokerRequest.Table("StockInformation", "security_number", "security_symbol", "ceiling", "floor",
                "prior_close_price", "sector_number", "board_lot", "security_type", "display_flag", "market_id", "check_spread", "sIsOdd");
            foreach (Security s in r.Server.Market.Securities)
            {
                double prior = s.PreviousClose;
                stocks.Rows.Add(s.Secnum.ToString(), s.Symbol, Market.F2(OnTick(prior * 1.3, false)), Market.F2(OnTick(prior * 0.7, true)),
                    Market.F2(prior), s.SectorNo.ToString(), s.BoardLot.ToString(), s.Type, string.Empty, s.Market, "Y", "N");
            }
            return BrokerRequest.DataSetXml(stocks);
        }

        /// <summary>A price limit on the price steps: rounded down (ceiling) or up (floor) to a step.</summary>
        internal static double OnTick(double price, bool up)
        {
            double tick = Market.Tick(price);
            double steps = price / tick;
            return Math.Round((up ? Math.Ceiling(steps - 1e-9) : Math.Floor(steps + 1e-9)) * tick, 2);
        }

        /// <summary>Args: "user_id=..|session=..|...". "ok" for the live session, "kick" when the user signed in again elsewhere, "expire" after sign-out.</summary>
        [BrokerMethod("sendheartbeat2")]
        private static string HeartBeat(BrokerRequest r)
        {
            if (r.Session == null)
            {
                return "expire";
            }
            string session = r.Arg(0).Split('|').Select(p => p.Split(new[] { '=' }, 2)).Where(p => p[0] == "session").Select(p => p.Length > 1 ? p[1] : "").FirstOrDefault();
            if (session != r.Session.SessionId)
            {
                return "expire";
            }
            return r.Session.Ended.Length > 0 ? r.Session.Ended : "ok";
        }

        /// <summary>Args: session id, login mode, user, broker session, API flag, device. Ends the session.</summary>
        [BrokerMethod("logout")]
        private static string Logout(BrokerRequest r)
        {
            if (r.Session == null || r.Session.SessionId != r.Arg(0))
            {
                return "fail";
            }
            r.Session.Ended = "expire";
            Console.WriteLine("broker: " + r.Session.User.Id + " signed out");
            return "ok";
        }

        /// <summary>Args: user, key, value. Kept for the user's next sign-in (table CONFIG).</summary>
        [BrokerMethod("saveuserconfig")]
        private static string SaveUserConfig(BrokerRequest r)
        {
            BrokerState.User user = r.State.FindUser(r.Arg(0));
            if (r.Session == null || user != r.Session.User)
            {
                return "fail";
            }
            user.Config[r.Arg(1)] = r.Arg(2);
            return "ok";
        }

        /// <summary>Args: a log line of the panel, kept with the user.</summary>
        [BrokerMethod("savebartradelog")]
        private static string SaveLog(BrokerRequest r)
        {
            if (r.Session == null)
            {
                return "fail";
            }
            r.Session.User.Log.Add(DateTime.Now.ToString("HH:mm:ss") + " " + r.Arg(0));
            Console.WriteLine("broker: log of " + r.Session.User.Id + ": " + r.Arg(0));
            return "ok";
        }

        /// <summary>Args: user. The user id when the user has accepted the auto-trade disclaimer, else empty.</summary>
        [BrokerMethod("stopordercheckdisclaimer")]
        private static string StopOrderCheckDisclaimer(BrokerRequest r)
        {
            BrokerState.User user = r.State.FindUser(r.Arg(0));
            return r.Session != null && user == r.Session.User && user.AutoTrade == "Y" ? user.Id : string.Empty;
        }

        /// <summary>?user=U: ends U's live sessions as "kick"; answers "kicked" or "no session".</summary>
        [GetRoute("/broker/kick")]
        private static void Kick(HttpListenerContext c, StandInServer s)
        {
            bool kicked;
            lock (s.Broker.Gate)
            {
                kicked = s.Broker.Kick(c.Request.QueryString["user"]);
            }
            Console.WriteLine("broker: kick " + c.Request.QueryString["user"] + ": " + (kicked ? "kicked" : "no session"));
            StandInServer.Reply(c, 200, "text/plain", kicked ? "kicked" : "no session");
        }
    }
}
