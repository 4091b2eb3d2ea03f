// "0108": the NVDR cost-average records of 006 NVDRCostAvgAnalysis. Param "SYM1;SYM2|BETWEEN|limit|start|end"
// (dates yyyy-MM-dd) or "SYMS|PREVIOUS|limit|days"; a limit above 0 keeps only the last limit days of the window.
// Reply "firstDate##lastDate##days##SYM,records#SYM,records": records joined by '|', one for the day before the
// window (the base) and one a day of the window, each "last;cumulative NVDR net volume (millions of shares, since
// the first day of the data);average price of the day;close;previous close;ceiling;floor". Today's record carries
// the live last price. A symbol without bars in the window gets no records.
using System;
using System.Collections.Generic;
using System.Linq;

namespace StandIn.Server.Handlers
{
    internal static class NvdrCostAvg0108
    {
        [ReturnValue("0108")]
        private static string CostAverage(ReturnValueRequest r)
        {
            string mode = r.Arg(1).Trim().ToUpperInvariant();
            int.TryParse(r.Arg(2), out int limit);
            var entries = new List<string>();
            DateTime first = DateTime.MaxValue, last = DateTime.MinValue;
            int days = 0;
            foreach (string symbol in r.Arg(0).Split(';').Where(x => x.Trim() != ""))
            {
                var s = r.Server.Market.Find(symbol);
                var bars = s == null ? new List<Bar>()
                    : mode == "BETWEEN" ? Market.Between(s, Market.ParseDate(r.Arg(3)), Market.ParseDate(r.Arg(4)))
                    : Market.Previous(s, int.Parse(r.Arg(3)));
                if (limit > 0 && bars.Count > limit)
                {
                    bars = bars.Skip(bars.Count - limit).ToList();
                }
                var records = new List<string>();
                if (bars.Count > 0)
                {
                    first = bars[0].Date < first ? bars[0].Date : first;
                    last = bars[bars.Count - 1].Date > last ? bars[bars.Count - 1].Date : last;
                    days = Math.Max(days, bars.Count);
                    int from = Math.Max(0, s.Bars.IndexOf(bars[0]) - 1), to = s.Bars.IndexOf(bars[bars.Count - 1]);
                    long net = s.Bars.Take(from).Sum(b => b.NvdrBuy - b.NvdrSell);
                    for (int i = from; i <= to; i++)
                    {
                        Bar b = s.Bars[i];
                        net += b.NvdrBuy - b.NvdrSell;
                        double close = b.Day == 0 ? r.Server.Feed.Last(s) : b.Close;
                        double prev = i > 0 ? s.Bars[i - 1].Close : b.Open;
                        double average = b.Volume > 0 ? b.Value / b.Volume : close;
                        records.Add(string.Join(";", Market.F2(close), (net / 1e6).ToString("0.######", Market.Invariant),
                            average.ToString("0.####", Market.Invariant), Market.F2(close), Market.F2(prev),
                            Market.F2(Limit(prev * 1.3, Math.Floor)), Market.F2(Limit(prev * 0.7, Math.Ceiling))));
                    }
                }
                entries.Add(symbol.Trim().ToUpperInvariant() + "," + string.Join("|", records));
            }
            string dates = days == 0 ? "##" : first.ToString("yyyy-MM-dd") + "##" + last.ToString("yyyy-MM-dd");
            return dates + "##" + days + "##" + string.Join("#", entries);
        }

        /// <summary>A price limit: the price moved onto its price step, down for the ceiling, up for the floor.</summary>
        private static double Limit(double price, Func<double, double> round)
        {
            double tick = Market.Tick(price);
            return Math.Round(round(Math.Round(price / tick, 6)) * tick, 2);
        }
    }
}
