// The made-up market of the stand-in server, read from stubs/data: the securities (market.csv) and
// their daily bars (prices.csv). Bars are numbered in trading days before today (0 = today so far),
// so the data always ends today: day N is the N-th weekday before today.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;

namespace StandIn.Server
{
    public sealed class Security
    {
        public string Symbol;
        public int Secnum;
        public string Market;
        public string Type;
        public string Sector;
        public int SectorNo;
        public string Industry;
        public int IndustryNo;
        public int BoardLot;
        public long ListedShares;
        public double Ipo;
        public double Par;
        public HashSet<string> Groups;
        /// <summary>Daily bars, oldest first; the last one is today's.</summary>
        public List<Bar> Bars = new List<Bar>();

        public Bar Today { get { return Bars[Bars.Count - 1]; } }
        public double PreviousClose { get { return Bars.Count > 1 ? Bars[Bars.Count - 2].Close : Today.Open; } }
        public bool InGroup(string group) { return Groups.Contains(group, StringComparer.OrdinalIgnoreCase); }
    }

    public sealed class Bar
    {
        public DateTime Date;
        public int Day;
        public double Open, High, Low, Close, Value;
        public long Volume, NvdrBuy, NvdrSell;
    }

    public sealed class Market
    {
        public static readonly CultureInfo Invariant = CultureInfo.InvariantCulture;
        public readonly List<Security> Securities = new List<Security>();
        private readonly Dictionary<string, Security> bySymbol = new Dictionary<string, Security>(StringComparer.OrdinalIgnoreCase);

        public Market(string dataDir)
        {
            foreach (string[] f in Rows(Path.Combine(dataDir, "market.csv")))
            {
                var s = new Security
                {
                    Symbol = f[0], Secnum = int.Parse(f[1]), Market = f[2], Type = f[3], Sector = f[4], SectorNo = int.Parse(f[5]),
                    Industry = f[6], IndustryNo = int.Parse(f[7]), BoardLot = int.Parse(f[8]), ListedShares = long.Parse(f[9]),
                    Ipo = Num(f[10]), Par = Num(f[11]), Groups = new HashSet<string>(f[12].Split(','), StringComparer.OrdinalIgnoreCase)
                };
                Securities.Add(s);
                bySymbol[s.Symbol] = s;
            }
            foreach (string[] f in Rows(Path.Combine(dataDir, "prices.csv")))
            {
                int day = int.Parse(f[1]);
                bySymbol[f[0]].Bars.Add(new Bar
                {
                    Day = day, Date = TradingDate(day), Open = Num(f[2]), High = Num(f[3]), Low = Num(f[4]), Close = Num(f[5]),
                    Volume = long.Parse(f[6]), Value = Num(f[7]), NvdrBuy = long.Parse(f[8]), NvdrSell = long.Parse(f[9])
                });
            }
            foreach (var s in Securities)
            {
                s.Bars.Sort((a, b) => b.Day.CompareTo(a.Day));
            }
        }

        public static double Num(string text)
        {
            return double.Parse(text, NumberStyles.Float, Invariant);
        }

        /// <summary>The non-empty, non-comment lines of a data file, split on ';'.</summary>
        public static IEnumerable<string[]> Rows(string path)
        {
            foreach (string line in File.ReadLines(path))
            {
                if (line.Trim().Length > 0 && !line.StartsWith("#"))
                {
                    yield return line.Split(';');
                }
            }
        }

        public static DateTime Today
        {
            get
            {
                DateTime d = DateTime.Today;
                while (d.DayOfWeek == DayOfWeek.Saturday || d.DayOfWeek == DayOfWeek.Sunday)
                {
                    d = d.AddDays(-1);
                }
                return d;
            }
        }

        /// <summary>The date of the trading day that lies the given number of trading days before today.</summary>
        public static DateTime TradingDate(int day)
        {
            DateTime d = Today;
            while (day > 0)
            {
                d = d.AddDays(-1);
                if (d.DayOfWeek != DayOfWeek.Saturday && d.DayOfWeek != DayOfWeek.Sunday)
                {
                    day--;
                }
            }
            return d;
        }

        public Security Find(string symbol)
        {
            bySymbol.TryGetValue((symbol ?? "").Trim(), out Security s);
            return s;
        }

        /// <summary>Parses a date in one of the forms the widgets send (yyyy/MM/dd, yyyy-MM-dd, dd/MM/yyyy); Buddhist-era years are turned back.</summary>
        public static DateTime ParseDate(string text)
        {
            string[] formats = { "yyyy/MM/dd", "yyyy-MM-dd", "yyyyMMdd", "dd/MM/yyyy", "d/M/yyyy", "yyyy/M/d", "yyyy-M-d" };
            DateTime d = DateTime.ParseExact(text.Trim(), formats, Invariant, DateTimeStyles.None);
            return d.Year > 2400 ? d.AddYears(-543) : d;
        }

        /// <summary>The security's bars dated from..to inclusive, oldest first.</summary>
        public static List<Bar> Between(Security s, DateTime from, DateTime to)
        {
            return s.Bars.Where(b => b.Date >= from.Date && b.Date <= to.Date).ToList();
        }

        /// <summary>The security's last n bars up to today, oldest first.</summary>
        public static List<Bar> Previous(Security s, int n)
        {
            return s.Bars.Skip(Math.Max(0, s.Bars.Count - Math.Max(1, n))).ToList();
        }

        /// <summary>SET price step for a price.</summary>
        public static double Tick(double price)
        {
            if (price < 2) return 0.01;
            if (price < 5) return 0.02;
            if (price < 10) return 0.05;
            if (price < 25) return 0.10;
            if (price < 100) return 0.25;
            if (price < 200) return 0.50;
            if (price < 400) return 1.0;
            return 2.0;
        }

        public static string F2(double v)
        {
            return v.ToString("0.00", Invariant);
        }
    }
}
