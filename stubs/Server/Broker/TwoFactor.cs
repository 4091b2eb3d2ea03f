// Stand-in broker service: the two-factor steps of 001's sign-in (requestotp, verifyotp: a one-time password
// "sent" to the user's phone, which here is written on the server's console) and the ETF disclaimer page
// (GET /broker/etf-disclaimer).
using System;
using System.Net;

namespace StandIn.Server.Broker
{
    internal static class TwoFactor
    {
        private static readonly Random random = new Random();

        /// <summary>Args: user, phone. A new six-digit password for the session; "ok".</summary>
        [BrokerMethod("requestotp")]
        private static string RequestOtp(BrokerRequest r)
        {
            if (r.Session == null)
            {
                return RetrieveInformation.InvalidSessionKey;
            }
            lock (random)
            {
                r.Session.Otp = random.Next(0, 1000000).ToString("D6");
            }
            Console.WriteLine("broker: one-time password for " + r.Session.User.Id + " (phone " + r.Session.User.Phone + "): " + r.Session.Otp);
            return "ok";
        }

        /// <summary>Args: user, password. "ok" when it is the session's last one-time password (then used up), else the refusal.</summary>
        [BrokerMethod("verifyotp")]
        private static string VerifyOtp(BrokerRequest r)
        {
            if (r.Session == null)
            {
                return RetrieveInformation.InvalidSessionKey;
            }
            if (r.Session.Otp.Length == 0 || r.Arg(1) != r.Session.Otp)
            {
                return "Invalid OTP, please try again.";
            }
            r.Session.Otp = string.Empty;
            return "ok";
        }

        /// <summary>The broker's ETF disclaimer that users marked in users.csv accept at sign-in.</summary>
        [GetRoute("/broker/etf-disclaimer")]
        private static void EtfDisclaimer(HttpListenerContext c, StandInServer s)
        {
            StandInServer.Reply(c, 200, "text/plain; charset=utf-8",
                "ETF DISCLAIMER (stand-in broker)\n\nExchange-traded funds carry market risk. The value of units can go down as well as up, " +
                "and past performance is no guide to future returns. Leveraged and inverse ETFs are meant for short holding periods.\n\n" +
                "By choosing Accept you confirm that you have read and understood these risks.");
        }
    }
}
