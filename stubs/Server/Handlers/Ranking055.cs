// "055": the ranking of 005 prjReturnAnalysis. Param "GraphType|Period|Symbol|SymbolGroup|Mode|StartDate|EndDate";
// GraphType 1 gainer, 2 loser, 3 volume, 4 gainer-loser of the sectors, 5 value; Mode 1 intraday, 2 the last
// Period days, 3 between the dates. Reply rows "encodedName,value,basePrice,boardLot" joined by ';'.
using System;
using System.Collections.Generic;
using System.Linq;

namespace StandIn.Server.Handlers
{
    internal static class Ranking055
    {
        private sealed class Move
        {
            public double Base, Last, Volume, Value;
            public double Percent { get { return Base == 0 ? 0 : (Last - Base) * 100 / Base; } }
        }

        [ReturnValue("055")]
        private static string Ranking(ReturnValueRequest r)
        {
            int graphType = int.Parse(r.Arg(0));
            int.TryParse(r.Arg(1), out int period);
            string symbol = r.Arg(2).Trim();
            int.TryParse(r.Arg(3), out int group);
            int mode = int.Parse(r.Arg(4));
            var market = r.Server.Market;
            var encoder = new TorneRel.Libraries.EncryptCharacter.EncryptCharacter();
            var rows = new List<Tuple<string, double, double, int>>();

            if (graphType == 4)
            {
                foreach (var sector in market.Securities.Where(s => s.Type == "CS").GroupBy(s => s.Sector))
                {
                    var members = sector.ToList();
                    var moves = members.Select(s => Window(r, s, mode, period)).ToList();
                    if (moves.Any(m => m == null))
                    {
                        continue;
                    }
                    double baseValue = members.Sum(s => s.Bars[0].Close * s.ListedShares);
                    double start = Math.Round(members.Select((s, i) => moves[i].Base * s.ListedShares).Sum() * 100 / baseValue, 2);
                    double end = Math.Round(members.Select((s, i) => moves[i].Last * s.ListedShares).Sum() * 100 / baseValue, 2);
                    rows.Add(Tuple.Create(sector.Key, Math.Round((end - start) * 100 / start, 2), start, 1));
                }
                rows = rows.OrderByDescending(x => x.Item2).ToList();
            }
            else
            {
                foreach (var s in market.Securities.Where(s => InGroup(s, group, symbol)))
                {
                    Move m = Window(r, s, mode, period);
                    if (m == null)
                    {
                        continue;
                    }
                    switch (graphType)
                    {
                        case 1:
                            if (m.Percent > 0) rows.Add(Tuple.Create(s.Symbol, Math.Round(m.Percent, 2), m.Last, s.BoardLot));
                            break;
                        case 2:
                            if (m.Percent < 0) rows.Add(Tuple.Create(s.Symbol, Math.Round(m.Percent, 2), m.Last, s.BoardLot));
                            break;
                        case 3:
                            rows.Add(Tuple.Create(s.Symbol, Math.Floor(m.Volume / s.BoardLot), m.Last, s.BoardLot));
                            break;
                        case 5:
                            rows.Add(Tuple.Create(s.Symbol, Math.Round(m.Value / 1000, 2), m.Last, s.BoardLot));
                            break;
                    }
                }
                rows = (graphType == 2 ? rows.OrderBy(x => x.Item2) : rows.OrderByDescending(x => x.Item2)).ToList();
            }
            return string.Join(";", rows.Select(x => encoder.Encode(x.Item1) + "," + Market.F2(x.Item2) + "," + Market.F2(x.Item3) + "," + x.Item4));
        }

        /// <summary>Start price, end price, volume and value of a security over the request's window; null when it has no bar there.</summary>
        private static Move Window(ReturnValueRequest r, Security s, int mode, int period)
        {
            List<Bar> bars;
            if (mode == 3)
            {
                bars = Market.Between(s, Market.ParseDate(r.Arg(5)), Market.ParseDate(r.Arg(6)));
            }
            else
            {
                bars = Market.Previous(s, mode == 2 ? Math.Max(1, period) : 1);
            }
            if (bars.Count == 0)
            {
                return null;
            }
            int first = s.Bars.IndexOf(bars[0]);
            bool today = bars[bars.Count - 1].Day == 0;
            return new Move
            {
                Base = first > 0 ? s.Bars[first - 1].Close : bars[0].Open,
                Last = today ? r.Server.Feed.Last(s) : bars[bars.Count - 1].Close,
                Volume = bars.Sum(b => b.Volume),
                Value = bars.Sum(b => b.Value)
            };
        }

        /// <summary>Whether a security belongs to the symbol group (enumSymbolGroupType of 005), sector or industry.</summary>
        private static bool InGroup(Security s, int group, string name)
        {
            switch (group)
            {
                case 1: return s.Market == "SET" && s.Type == "CS";
                case 2: return s.Type == "CS" && s.Industry.Equals(name, StringComparison.OrdinalIgnoreCase);
                case 3: return s.Type == "CS" && s.Sector.Equals(name, StringComparison.OrdinalIgnoreCase);
                case 4: return s.InGroup("SET50");
                case 5: return s.InGroup("SET100");
                case 6: return s.Type == "W";
                case 7: return s.Market == "mai" && s.Type == "CS";
                case 10: return s.InGroup("SETHD");
                case 11: return s.Market == "SET" && s.Type != "DW";
                case 12: return s.Type == "DW";
                case 13: return s.InGroup("sSET");
                case 14: return s.InGroup("SETCLMV");
                case 15: return s.InGroup("SETTHSI");
                case 16: return s.InGroup("SETWB");
                case 17: return s.InGroup("SET50FF");
                case 18: return s.InGroup("SET100FF");
                case 19: return s.Type == "DR";
                case 20: return s.Type == "DRx";
                case 21: return s.Type == "ETF";
                case 22: return s.Type == "LI_ETF";
                default: return false;
            }
        }
    }
}
