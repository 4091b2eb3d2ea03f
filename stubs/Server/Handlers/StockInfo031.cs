// "031": the quote panel of 013 prjStockInfo. Param "SYMBOL|New". The symbol is a stock, SET, MAI, a sub-index
// (SET50, SET100, SETHD, sSET, SETCLMV, SETTHSI, SETWB, SET50FF, SET100FF), an industry or a sector of the made-up
// market. Reply, fields joined by ';': encoded symbol; Last; Chg; %Chg; Open; High; Low; Prev; Avg; AccVol; AccVal;
// Ceiling; Floor; P/E; P/BV; DPS; Yield; listed shares; flag; EPS; book value; security number (sector or industry
// number for those); board lot; market cap (Mil.); end-of-day date of the index figures; DPS date.
// Stocks take today's bar and the live last trade; indices are the members' market value against that of the
// first day (as the SI line), their ratios and market cap at the previous close. Units follow the panel's rows
// and its live lines: volumes in shares (thousand shares for SET, MAI and the sub-indices), values in thousand
// baht (million baht for SET, SET50, SET100, MAI, SETHD, sSET). Fundamentals come from stubs/data/fundamentals.csv.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;

namespace StandIn.Server.Handlers
{
    internal static class StockInfo031
    {
        private static readonly string[] SubIndices = { "SET50", "SET100", "SETHD", "SSET", "SETCLMV", "SETTHSI", "SETWB", "SET50FF", "SET100FF" };
        private static readonly string[] InMillions = { "SET", "SET50", "SET100", "MAI", "SETHD", "SSET" };

        [ReturnValue("031")]
        private static string StockInfo(ReturnValueRequest r)
        {
            string name = r.Arg(0).Trim();
            var market = r.Server.Market;
            var funds = Market.Rows(Path.Combine(r.Server.DataDir, "fundamentals.csv")).ToDictionary(f => f[0], StringComparer.OrdinalIgnoreCase);
            var encoder = new TorneRel.Libraries.EncryptCharacter.EncryptCharacter();
            Security stock = market.Find(name);
            if (stock != null)
            {
                return encoder.Encode(stock.Symbol) + ";" + Stock(r.Server, stock, funds.TryGetValue(stock.Symbol, out string[] f) ? f : null);
            }
            var common = market.Securities.Where(s => s.Type == "CS").ToList();
            List<Security> members;
            int number = 0;
            bool indexLine = true;
            if (name.Equals("SET", StringComparison.OrdinalIgnoreCase) || name.Equals("MAI", StringComparison.OrdinalIgnoreCase))
            {
                members = common.Where(s => s.Market.Equals(name, StringComparison.OrdinalIgnoreCase)).ToList();
            }
            else if (SubIndices.Contains(name, StringComparer.OrdinalIgnoreCase))
            {
                members = common.Where(s => s.InGroup(name)).ToList();
            }
            else
            {
                indexLine = false;
                members = common.Where(s => s.Industry.Equals(name, StringComparison.OrdinalIgnoreCase)).ToList();
                number = members.Select(s => s.IndustryNo).FirstOrDefault();
                if (members.Count == 0)
                {
                    members = common.Where(s => s.Sector.Equals(name, StringComparison.OrdinalIgnoreCase)).ToList();
                    number = members.Select(s => s.SectorNo).FirstOrDefault();
                }
            }
            if (members.Count == 0)
            {
                return "";
            }
            return encoder.Encode(name) + ";" + Index(r.Server, members, number, indexLine ? 1000 : 1,
                InMillions.Contains(name, StringComparer.OrdinalIgnoreCase) ? 1e6 : 1000, funds);
        }

        private static string Stock(StandInServer server, Security s, string[] f)
        {
            Bar today = s.Today;
            double last = server.Feed.Last(s), prev = s.PreviousClose;
            double eps = f == null ? 0 : Market.Num(f[1]), book = f == null ? 0 : Market.Num(f[2]), dps = f == null ? 0 : Market.Num(f[3]);
            double ceiling = Math.Floor(prev * 1.3 / Market.Tick(prev * 1.3) + 1e-9) * Market.Tick(prev * 1.3);
            double floor = Math.Ceiling(prev * 0.7 / Market.Tick(prev * 0.7) - 1e-9) * Market.Tick(prev * 0.7);
            return string.Join(";", new[]
            {
                Market.F2(last), Market.F2(last - prev), Market.F2((last - prev) * 100 / prev),
                Market.F2(today.Open), Market.F2(Math.Max(today.High, last)), Market.F2(Math.Min(today.Low, last)), Market.F2(prev),
                Market.F2(today.Volume == 0 ? 0 : today.Value / today.Volume), today.Volume.ToString(), Market.F2(today.Value / 1000),
                Market.F2(ceiling), Market.F2(floor),
                Market.F2(eps == 0 ? 0 : last / eps), Market.F2(book == 0 ? 0 : last / book), Market.F2(dps), Market.F2(dps * 100 / last),
                s.ListedShares.ToString(), f == null ? "" : f[5], f == null ? "" : f[1], f == null ? "" : f[2],
                s.Secnum.ToString(), s.BoardLot.ToString(), Market.F2(last * s.ListedShares / 1e6), "",
                dps == 0 ? "" : Market.TradingDate(int.Parse(f[4])).ToString("dd/MM/yyyy", Market.Invariant)
            });
        }

        /// <summary>An index of the members: live figures, and ratios and market cap at the previous close.</summary>
        private static string Index(StandInServer server, List<Security> members, int number, double volumeUnit, double valueUnit, Dictionary<string, string[]> funds)
        {
            double baseValue = members.Sum(s => s.Bars[0].Close * s.ListedShares);
            Func<Func<Security, double>, double> index = price => Math.Round(members.Sum(s => price(s) * s.ListedShares) * 100 / baseValue, 2);
            Func<int, double> total = field => members.Where(s => funds.ContainsKey(s.Symbol)).Sum(s => Market.Num(funds[s.Symbol][field]) * s.ListedShares);
            double last = index(s => server.Feed.Last(s)), prev = index(s => s.PreviousClose);
            double open = index(s => s.Today.Open), high = Math.Max(index(s => s.Today.High), last), low = Math.Min(index(s => s.Today.Low), last);
            double cap = members.Sum(s => s.PreviousClose * s.ListedShares);
            double earnings = total(1), book = total(2), dividends = total(3);
            return string.Join(";", new[]
            {
                Market.F2(last), Market.F2(last - prev), Market.F2((last - prev) * 100 / prev),
                Market.F2(open), Market.F2(high), Market.F2(low), Market.F2(prev), "0",
                Math.Round(members.Sum(s => s.Today.Volume) / volumeUnit).ToString(Market.Invariant), Market.F2(members.Sum(s => s.Today.Value) / valueUnit),
                "0", "0", Market.F2(earnings <= 0 ? 0 : cap / earnings), Market.F2(book == 0 ? 0 : cap / book), "0", Market.F2(dividends * 100 / cap),
                members.Sum(s => s.ListedShares).ToString(), "", "0", "0", number.ToString(), "1",
                Math.Round(cap / 1e6).ToString(Market.Invariant), Market.TradingDate(1).ToString("yyyy-MM-dd", Market.Invariant), ""
            });
        }
    }
}
