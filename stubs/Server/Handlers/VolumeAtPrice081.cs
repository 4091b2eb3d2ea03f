// "081" (SET) and "082" (TFEX): the volume at price of 015 prjVolumeAtPrice. Param
// "symbol|interval|mode|yyyy-MM-dd|yyyy-MM-dd|historicalDay"; mode 0: today and the `interval` trading days
// before it, mode 1: the trading days between the dates. Each day's volume (SET in board lots, TFEX in
// contracts) is spread over the prices between its low and high, most near the close, buyers' share rising
// with the price; 8% is auction volume (ATO/C, TFEX MP) at the open and the close. Reply
// "boardlot#price;buy;sell;atoc|...,prev,last,ceiling,floor" (prices ascending), "" for an unknown symbol.
// GET /tfex: the TFEX series (stubs/data/tfex.csv) for the hosts' symbol lists.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;

namespace StandIn.Server.Handlers
{
    internal static class VolumeAtPrice081
    {
        [ReturnValue("081")]
        private static string Set(ReturnValueRequest r)
        {
            Security s = r.Server.Market.Find(r.Arg(0));
            // Unlike the 082 series, a SET stock's last price comes from the server's live feed,
            // so the last figure after the ceiling moves during the session.
            return s == null || s.Market == "TFEX" ? "" : Reply(r, s, Market.Tick, r.Server.Feed.Last(s));
        }

        [ReturnValue("082")]
        private static string Tfex(ReturnValueRequest r)
        {
            foreach (string[] f in Market.Rows(Path.Combine(r.Server.DataDir, "tfex.csv")))
            {
                if (f[0].Equals(r.Arg(0).Trim(), StringComparison.OrdinalIgnoreCase))
                {
                    Security s = Series(r.Server.Market, f);
                    double tick = Market.Num(f[2]);
                    // A TFEX series uses its one tick from tfex.csv at every price, and its last
                    // price is its newest bar's close, which the server's live feed never moves.
                    return Reply(r, s, p => tick, s.Today.Close);
                }
            }
            return "";
        }

        [GetRoute("/tfex")]
        private static void GetSeries(HttpListenerContext context, StandInServer server)
        {
            StandInServer.Reply(context, 200, "text/plain; charset=utf-8", File.ReadAllText(Path.Combine(server.DataDir, "tfex.csv")));
        }

        /// <summary>A TFEX series as a security with daily bars in contracts, from its row of tfex.csv.</summary>
        private static Security Series(Market market, string[] f)
        {
            double tick = Market.Num(f[2]), multiplier = Market.Num(f[3]), basis = Market.Num(f[4]), share = Market.Num(f[5]);
            var members = market.Securities.Where(x => x.Symbol.Equals(f[1], StringComparison.OrdinalIgnoreCase) || (x.Type == "CS" && x.InGroup(f[1]))).ToList();
            bool index = members.Count != 1 || !members[0].Symbol.Equals(f[1], StringComparison.OrdinalIgnoreCase);
            double baseValue = index ? members.Sum(x => x.Bars[0].Close * x.ListedShares) / 1000 : 1;
            Func<Func<Bar, double>, int, double> price = (field, i) =>
                Math.Round((members.Sum(x => field(x.Bars[i]) * (index ? x.ListedShares : 1)) / baseValue + basis) / tick) * tick;
            var s = new Security { Symbol = f[0], Market = "TFEX", BoardLot = 1 };
            for (int i = 0; i < members[0].Bars.Count; i++)
            {
                var bar = new Bar { Date = members[0].Bars[i].Date, Day = members[0].Bars[i].Day, Open = price(b => b.Open, i), High = price(b => b.High, i), Low = price(b => b.Low, i), Close = price(b => b.Close, i) };
                bar.Volume = (long)Math.Round(members.Sum(x => x.Bars[i].Value) * share / (bar.Close * multiplier));
                s.Bars.Add(bar);
            }
            return s;
        }

        private static string Reply(ReturnValueRequest r, Security s, Func<double, double> tick, double liveLast)
        {
            int.TryParse(r.Arg(1), out int interval);
            List<Bar> bars = r.Arg(2) == "1"
                ? Market.Between(s, Market.ParseDate(r.Arg(3)), Market.ParseDate(r.Arg(4)))
                : Market.Previous(s, Math.Max(0, interval) + 1);
            if (bars.Count == 0)
            {
                return s.BoardLot + "#";
            }
            var levels = new SortedDictionary<decimal, long[]>();
            foreach (Bar bar in bars)
            {
                Spread(bar, bar.Volume / s.BoardLot, tick, levels);
            }
            Bar lastBar = bars[bars.Count - 1];
            int at = s.Bars.IndexOf(lastBar);
            double prev = at > 0 ? s.Bars[at - 1].Close : lastBar.Open;
            double last = lastBar.Day == 0 ? liveLast : lastBar.Close;
            double step = tick(prev);
            double ceiling = Math.Floor(prev * 1.3 / step + 1e-9) * step;
            double floor = Math.Ceiling(prev * 0.7 / step - 1e-9) * step;
            return s.BoardLot + "#" + string.Join("|", levels.Where(l => l.Value.Sum() > 0).Select(l => Market.F2((double)l.Key) + ";" + l.Value[0] + ";" + l.Value[1] + ";" + l.Value[2])) +
                "," + Market.F2(prev) + "," + Market.F2(last) + "," + Market.F2(ceiling) + "," + Market.F2(floor);
        }

        /// <summary>Spreads one day's volume over its prices (buy, sell, auction volume per price).</summary>
        private static void Spread(Bar bar, long volume, Func<double, double> tick, SortedDictionary<decimal, long[]> levels)
        {
            var prices = new List<decimal>();
            for (decimal p = (decimal)bar.Low; p <= (decimal)bar.High + 0.0001m; p += (decimal)tick((double)p))
            {
                prices.Add(Math.Round(p, 4));
            }
            int n = prices.Count;
            Func<double, int> nearest = v => Enumerable.Range(0, n).OrderBy(i => Math.Abs((double)prices[i] - v)).First();
            int close = nearest(bar.Close), open = nearest(bar.Open);
            long auction = (long)Math.Round(volume * 0.08);
            long rest = volume - auction;
            long weights = Enumerable.Range(0, n).Sum(i => (long)(n - Math.Abs(i - close)));
            var spread = Enumerable.Range(0, n).Select(i => rest * (n - Math.Abs(i - close)) / weights).ToArray();
            spread[close] += rest - spread.Sum();
            for (int i = 0; i < n; i++)
            {
                double buyShare = 0.35 + 0.3 * (n == 1 ? 0.5 : (double)i / (n - 1)) + (bar.Close >= bar.Open ? 0.05 : -0.05);
                long buy = (long)Math.Round(spread[i] * buyShare);
                Add(levels, prices[i], buy, spread[i] - buy, (i == open ? auction / 2 : 0) + (i == close ? auction - auction / 2 : 0));
            }
        }

        private static void Add(SortedDictionary<decimal, long[]> levels, decimal price, long buy, long sell, long auction)
        {
            if (!levels.TryGetValue(price, out long[] v))
            {
                levels[price] = v = new long[3];
            }
            v[0] += buy;
            v[1] += sell;
            v[2] += auction;
        }
    }
}
