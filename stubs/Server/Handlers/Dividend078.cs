// "078": the dividend history of 009 prjDividendAnalysis. Param "Symbol|FromYear|ToYear|BuddhistEra" (years AD, the
// flag True/False). Reply "PAYMENTS#PARCHANGES": the payments whose period ends in the year range and whose board
// meeting has been held, oldest first, joined by '|', each "periodEnd;dividend;paymentDate;priceOnXDate;xDate;
// complete;boardDate" (dates yyyy-MM-dd; the board date dd/MM/yy, in the Buddhist era when the flag is True; complete
// once the X-date has come; the price is the close of the X-date's bar in prices.csv, before those bars the history's
// own price, "-" while not complete), then the symbol's par changes "oldPar;newPar;effectDate;type" joined by '|'.
// Data: stubs/data/dividends.csv and parchanges.csv. Unknown symbol: "". Years that are no numbers: a WS_ERROR text.
using System;
using System.IO;
using System.Linq;

namespace StandIn.Server.Handlers
{
    internal static class Dividend078
    {
        [ReturnValue("078")]
        private static string Dividends(ReturnValueRequest r)
        {
            if (!int.TryParse(r.Arg(1), out int fromYear) || !int.TryParse(r.Arg(2), out int toYear))
            {
                return "WS_ERROR:[GetDividend] invalid year range " + r.Arg(1) + " - " + r.Arg(2);
            }
            Security s = r.Server.Market.Find(r.Arg(0));
            if (s == null)
            {
                return "";
            }
            bool buddhist = string.Equals(r.Arg(3), "True", StringComparison.OrdinalIgnoreCase);
            DateTime today = DateTime.Today;
            var payments = Market.Rows(Path.Combine(r.Server.DataDir, "dividends.csv"))
                .Where(f => f[0].Equals(s.Symbol, StringComparison.OrdinalIgnoreCase))
                .Select(f => new { Row = f, End = Date(today.Year - int.Parse(f[1]), f[2]) })
                .Where(p => p.End.Year >= fromYear && p.End.Year <= toYear && p.End.AddDays(int.Parse(p.Row[4])) <= today)
                .OrderBy(p => p.End)
                .Select(p =>
                {
                    DateTime board = p.End.AddDays(int.Parse(p.Row[4]));
                    DateTime x = p.End.AddDays(int.Parse(p.Row[5]));
                    while (x.DayOfWeek == DayOfWeek.Saturday || x.DayOfWeek == DayOfWeek.Sunday)
                    {
                        x = x.AddDays(1);
                    }
                    bool complete = x <= today;
                    Bar bar = s.Bars.FirstOrDefault(b => b.Date == x);
                    string price = !complete ? "-" : bar != null ? Market.F2(bar.Close) : p.Row[7];
                    string boardText = board.ToString("dd/MM/", Market.Invariant) + ((board.Year + (buddhist ? 543 : 0)) % 100).ToString("00");
                    return string.Join(";", Iso(p.End), Market.Num(p.Row[3]).ToString("0.00##", Market.Invariant),
                        Iso(p.End.AddDays(int.Parse(p.Row[6]))), price, Iso(x), complete ? "True" : "False", boardText);
                });
            var parChanges = Market.Rows(Path.Combine(r.Server.DataDir, "parchanges.csv"))
                .Where(f => f[0].Equals(s.Symbol, StringComparison.OrdinalIgnoreCase))
                .Select(f => f[3] + ";" + f[4] + ";" + Iso(Date(today.Year - int.Parse(f[1]), f[2])) + ";" + f[5]);
            return string.Join("|", payments) + "#" + string.Join("|", parChanges);
        }

        private static DateTime Date(int year, string monthDay)
        {
            return DateTime.ParseExact(year + "-" + monthDay, "yyyy-MM-dd", Market.Invariant);
        }

        private static string Iso(DateTime d)
        {
            return d.ToString("yyyy-MM-dd", Market.Invariant);
        }
    }
}
