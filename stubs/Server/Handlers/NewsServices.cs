// "0101", "200", "067", "066": the columnist list and the broker (BCS) news service of 014 prjNews, from
// stubs/data/news/columnists.csv, services.csv, broker.csv and tradeline.csv.
// "0101" param the user id: the columnists for everyone and for that user "name;url|..." ("error: ..." without).
// "200" the server's date and time; "067" the services "key;code;name|...".
// "066" param "customer|records|True/False|user|account;account": the customer's newest broker messages
// "id;title;yyyy-MM-dd HH:mm:ss;lang;file;Y/N;service" and, with True, its trade-line orders (of the given
// accounts, all without) "order;title;timestamp;;;;;order;symbol;side;price;volume;status;timestamp;condition;
// user;broker;account", records joined by "|", titles with | ; , # written as &166 &59 &44 &35.
using System;
using System.IO;
using System.Linq;

namespace StandIn.Server.Handlers
{
    internal static class NewsServices
    {
        private static string Escape(string text)
        {
            return text.Replace("|", "&166").Replace(";", "&59").Replace(",", "&44").Replace("#", "&35");
        }

        private static DateTime When(string day, string time)
        {
            return Market.TradingDate(int.Parse(day)).Add(TimeSpan.Parse(time));
        }

        [ReturnValue("200")]
        private static string ServerDate(ReturnValueRequest r)
        {
            return DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss", Market.Invariant);
        }

        [ReturnValue("067")]
        private static string Services(ReturnValueRequest r)
        {
            return string.Join("|", Market.Rows(Path.Combine(r.Server.DataDir, "news", "services.csv")).Select(f => string.Join(";", f)));
        }

        [ReturnValue("066")]
        private static string Messages(ReturnValueRequest r)
        {
            string customer = r.Arg(0).Trim();
            int records = int.TryParse(r.Arg(1), out int n) ? n : 30;
            var accounts = r.Arg(4).Split(';').Where(a => a.Trim().Length > 0).ToList();
            string dir = Path.Combine(r.Server.DataDir, "news");
            var rows = Market.Rows(Path.Combine(dir, "broker.csv")).Where(f => f[0] == customer)
                .Select(f => Tuple.Create(When(f[2], f[3]), string.Join(";", f[1], Escape(f[6]), When(f[2], f[3]).ToString("yyyy-MM-dd HH:mm:ss", Market.Invariant), "E", "B" + f[1] + ".htm", f[5], f[4])))
                .OrderByDescending(x => x.Item1).Take(records).ToList();
            if (r.Arg(2).Equals("True", StringComparison.OrdinalIgnoreCase))
            {
                rows.AddRange(Market.Rows(Path.Combine(dir, "tradeline.csv")).Where(f => f[0] == customer && (accounts.Count == 0 || accounts.Contains(f[4])))
                    .Select(f =>
                    {
                        string stamp = When(f[2], f[3]).ToString("yyyy-MM-dd HH:mm:ss", Market.Invariant);
                        string title = (f[6] == "B" ? "BUY " : "SELL ") + f[5] + " " + f[8] + " @ " + f[7] + " (" + f[9] + ")";
                        return Tuple.Create(When(f[2], f[3]), string.Join(";", f[1], Escape(title), stamp, "", "", "", "", f[1], f[5], f[6], f[7], f[8], f[9], stamp, f[10], f[11], f[12], f[4]));
                    }).OrderByDescending(x => x.Item1));
            }
            return string.Join("|", rows.Select(x => x.Item2));
        }

        [ReturnValue("0101")]
        private static string Columnists(ReturnValueRequest r)
        {
            string user = r.Param.Trim();
            if (user.Length == 0)
            {
                return "error: no user";
            }
            return string.Join("|", Market.Rows(Path.Combine(r.Server.DataDir, "news", "columnists.csv")).Where(f => f[0] == "*" || f[0] == user).Select(f => f[1] + ";" + f[2]));
        }
    }
}
