// "0109": the NVDR accumulation ranking of 012 AccumulateNvdrRanking. Param "Mode|Period|Previous|||" or
// "Mode|Period|Between|yyyy-MM-dd|yyyy-MM-dd|MaxIntervalDay"; Mode 1 net buy, 2 net sell. Counts the NVDR buy and sell
// volumes of prices.csv over the last Period settled trading days (today's are not settled yet) or over those between
// the dates (the latest MaxIntervalDay of them). Reply "startDate#endDate#rows": the first and last day counted, rows
// joined by '|', each "Symbol;CostAvg;ClosePriceBefore;AccVal;Last;Prev;Ceiling;Floor" (CostAvg: average price of the
// NVDR buys, or sells for net sell; AccVal: net NVDR value in millions), largest net buy or net sell first.
using System;
using System.Collections.Generic;
using System.Linq;

namespace StandIn.Server.Handlers
{
    internal static class NvdrRanking0109
    {
        [ReturnValue("0109")]
        private static string Ranking(ReturnValueRequest r)
        {
            bool netBuy = r.Arg(0).Trim() != "2";
            bool between = r.Arg(2).Trim().Equals("Between", StringComparison.OrdinalIgnoreCase);
            int.TryParse(r.Arg(1), out int period);
            int.TryParse(r.Arg(5), out int maxDays);
            DateTime first = DateTime.MaxValue, last = DateTime.MinValue;
            var rows = new List<Tuple<double, string>>();
            foreach (var s in r.Server.Market.Securities)
            {
                List<Bar> bars = between
                    ? Market.Between(s, Market.ParseDate(r.Arg(3)), Market.ParseDate(r.Arg(4))).Where(b => b.Day > 0).ToList()
                    : s.Bars.Where(b => b.Day > 0 && b.Day <= Math.Max(1, period)).ToList();
                if (between && maxDays > 0 && bars.Count > maxDays)
                {
                    bars = bars.Skip(bars.Count - maxDays).ToList();
                }
                if (bars.Count == 0)
                {
                    continue;
                }
                first = bars[0].Date < first ? bars[0].Date : first;
                last = bars[bars.Count - 1].Date > last ? bars[bars.Count - 1].Date : last;
                double netValue = bars.Sum(b => (b.NvdrBuy - b.NvdrSell) * Average(b));
                long sideVolume = bars.Sum(b => netBuy ? b.NvdrBuy : b.NvdrSell);
                if (netBuy ? netValue <= 0 : netValue >= 0)
                {
                    continue;
                }
                double costAvg = sideVolume == 0 ? 0 : bars.Sum(b => (netBuy ? b.NvdrBuy : b.NvdrSell) * Average(b)) / sideVolume;
                int index = s.Bars.IndexOf(bars[0]);
                double before = index > 0 ? s.Bars[index - 1].Close : bars[0].Open;
                double prev = s.PreviousClose;
                double ceiling = Math.Floor(Math.Round(prev * 1.3 / Market.Tick(prev * 1.3), 6)) * Market.Tick(prev * 1.3);
                double floor = Math.Ceiling(Math.Round(prev * 0.7 / Market.Tick(prev * 0.7), 6)) * Market.Tick(prev * 0.7);
                rows.Add(Tuple.Create(netValue, string.Join(";", s.Symbol, Market.F2(costAvg), Market.F2(before),
                    Market.F2(netValue / 1000000), Market.F2(r.Server.Feed.Last(s)), Market.F2(prev), Market.F2(ceiling), Market.F2(floor))));
            }
            if (first == DateTime.MaxValue)
            {
                first = between ? Market.ParseDate(r.Arg(3)) : Market.TradingDate(1);
                last = between ? Market.ParseDate(r.Arg(4)) : Market.TradingDate(1);
            }
            var ordered = netBuy ? rows.OrderByDescending(x => x.Item1) : rows.OrderBy(x => x.Item1);
            return first.ToString("yyyy-MM-dd") + "#" + last.ToString("yyyy-MM-dd") + "#" + string.Join("|", ordered.Select(x => x.Item2));
        }

        /// <summary>Average traded price of a day.</summary>
        private static double Average(Bar b)
        {
            return b.Volume == 0 ? b.Close : b.Value / b.Volume;
        }
    }
}
