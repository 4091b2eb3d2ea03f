// "0076" (and the older "059" that 010 prjNetProfitAnalysis falls back to): the quarterly net profit of a symbol.
// Param "Symbol|FromYear|ToYear" (fiscal years; Buddhist-era years are turned back). Reply "FYE#record|record|..."
// (fiscal-year end "dd/MM"), one record per fiscal year, oldest first: "YEAR;Q1;Q2;Q3;Q4", each quarter
// "consolidated,company,fiscalYearEnd" in thousand Baht; only the quarters reported by today, so the current year is
// short. "" when the symbol has no net profit in the years.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;

namespace StandIn.Server.Handlers
{
    internal static class NetProfit0076
    {
        [ReturnValue("0076")]
        [ReturnValue("059")]
        private static string NetProfit(ReturnValueRequest r)
        {
            if (!int.TryParse(r.Arg(1), out int from) || !int.TryParse(r.Arg(2), out int to))
            {
                return "WS_ERROR:[GetNetProfit] invalid year";
            }
            from = from > 2400 ? from - 543 : from;
            to = to > 2400 ? to - 543 : to;
            string fye = "";
            var records = new SortedDictionary<int, string>();
            foreach (string[] f in Market.Rows(Path.Combine(r.Server.DataDir, "netprofit.csv")))
            {
                int year = DateTime.Today.Year - int.Parse(f[2]);
                if (!string.Equals(f[0], r.Arg(0).Trim(), StringComparison.OrdinalIgnoreCase) || year < from || year > to)
                {
                    continue;
                }
                fye = f[1];
                DateTime nextYear = DateTime.ParseExact(f[1] + "/" + year, "dd/MM/yyyy", CultureInfo.InvariantCulture).AddDays(1);
                var quarters = new List<string>();
                for (int q = 1; q <= 4; q++)
                {
                    DateTime end = nextYear.AddMonths(-3 * (4 - q)).AddDays(-1);
                    if (end.AddDays(45) > DateTime.Today)
                    {
                        break;
                    }
                    quarters.Add(f[2 + q] + "," + f[1]);
                }
                if (quarters.Count > 0)
                {
                    records[year] = year + ";" + string.Join(";", quarters);
                }
            }
            return records.Count == 0 ? "" : fye + "#" + string.Join("|", records.Values);
        }
    }
}
