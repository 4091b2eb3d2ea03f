// "1007": the short financial statement of 011 prjShortFinancial. Param "SYM|MaxColumn|flag". Reply: the symbol's last
// MaxColumn periods of stubs/data/financials.csv, oldest first, joined by '|', each "LABEL#f0;f1;...;f61" with the
// fields at the positions wcShortFinancial reads (Fields below; "X%" is the change of X from the period before, in %).
// Full years are labelled "yyyy", the running year "Qn/yy" with its figures of the n quarters completed so far; a
// change compares it with the same share of the year before. Figures in millions of Baht, per-share values in Baht.
// A figure that has no meaning (no period before, no dividend, no inventory, no insurance business, a loss under P/E)
// is "N/A", a paid-up capital that was not reported "$". A symbol without statements gets "".
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;

namespace StandIn.Server.Handlers
{
    /// <summary>One period of a stock's statements (a line of financials.csv).</summary>
    internal sealed class Statement
    {
        public int Year, Quarter = 4, Form;
        public string PaidUp;
        public double Price, Cash, TempInvest, Receivables, Allowance, Inventory, FixedAssets, OtherAssets, CurrentLiab,
            LongTermDebt, OtherLiab, Sales, OtherIncome, CostOfSales, SellingAdmin, InterestExpense, Depreciation, Tax, Dividend;

        public double Assets { get { return Cash + TempInvest + Receivables + Inventory + FixedAssets + OtherAssets; } }
        public double Liabilities { get { return CurrentLiab + LongTermDebt + OtherLiab; } }
        public double Equity { get { return Assets - Liabilities; } }
        public double Revenue { get { return Sales + OtherIncome; } }
        public double Expense { get { return CostOfSales + SellingAdmin + InterestExpense; } }
        public double NetProfit { get { return Revenue - Expense - Tax; } }
        public string Label { get { return Quarter == 4 ? Year.ToString() : "Q" + Quarter + "/" + (Year % 100).ToString("00"); } }

        /// <summary>A copy whose income-statement figures are the given share of these.</summary>
        public Statement Scaled(double share)
        {
            var s = (Statement)MemberwiseClone();
            s.Sales *= share; s.OtherIncome *= share; s.CostOfSales *= share; s.SellingAdmin *= share;
            s.InterestExpense *= share; s.Depreciation *= share; s.Tax *= share; s.Dividend *= share;
            return s;
        }

        /// <summary>The symbol's periods, oldest first; the running year only once a quarter of it is complete.</summary>
        public static List<Statement> Of(StandInServer server, Security security)
        {
            var list = new List<Statement>();
            if (security == null) return list;
            int quarters = (Market.Today.Month - 1) / 3;
            foreach (string[] f in Market.Rows(Path.Combine(server.DataDir, "financials.csv")).Where(f => f[0] == security.Symbol))
            {
                int back = int.Parse(f[1]);
                double[] v = f.Skip(5).Select(Market.Num).ToArray();
                var s = new Statement
                {
                    Year = Market.Today.Year - back, Form = int.Parse(f[2]), PaidUp = f[3], Price = back == 0 ? server.Feed.Last(security) : Market.Num(f[4]),
                    Cash = v[0], TempInvest = v[1], Receivables = v[2], Allowance = v[3], Inventory = v[4], FixedAssets = v[5], OtherAssets = v[6],
                    CurrentLiab = v[7], LongTermDebt = v[8], OtherLiab = v[9], Sales = v[10], OtherIncome = v[11], CostOfSales = v[12],
                    SellingAdmin = v[13], InterestExpense = v[14], Depreciation = v[15], Tax = v[16], Dividend = v[17]
                };
                if (back > 0) list.Add(s);
                else if (quarters > 0) { s = s.Scaled(quarters / 4.0); s.Quarter = quarters; list.Add(s); }
            }
            return list.OrderBy(s => s.Year).ToList();
        }
    }

    internal static class ShortFinancial1007
    {
        private static readonly string[] Fields =
        {
            "Assets", "Liabilities", "Equity", "PaidUp", "Revenue", "NetProfit", "EPS", "PE", "PBV", "BookValue", "DvdYield", "ROA", "ROE",
            "NetProfitMargin", "Assets%", "Liabilities%", "Equity%", "Revenue%", "NetProfit%", "EPS%", "DividendCoverage", "Gearing",
            "PriceCash", "CashEarning", "EnterpriseValue", "DebtEquity", "Cash", "TempInvest", "DividendCoverage%", "Gearing%", "PriceCash%",
            "CashEarning%", "EnterpriseValue%", "DebtEquity%", "Cash%", "TempInvest%", "ROL", "CashPerNetProfit", "FiscalYearEnd", "FinState",
            "", "", "", "FiscalYear", "AccForm", "Quarter", "Ebitda", "DPS", "MarketCapPerAsset", "Expense", "PEG", "DPS%", "FixedAssetTurnover",
            "TotalAssetTurnover", "Allowance", "PremiumDue", "PolicyReserveAsset", "InventoryTurnover", "PolicyReserveEquity", "NetPremium",
            "InsuranceClaims", "GrossMargin"
        };

        [ReturnValue("1007")]
        private static string Statements(ReturnValueRequest r)
        {
            var security = r.Server.Market.Find(r.Arg(0));
            var periods = Statement.Of(r.Server, security);
            int.TryParse(r.Arg(1), out int max);
            var records = new List<string>();
            for (int i = max > 0 ? Math.Max(0, periods.Count - max) : 0; i < periods.Count; i++)
            {
                var s = periods[i];
                var now = Figures(s, security);
                var before = i > 0 ? Figures(periods[i - 1].Scaled(s.Quarter / (double)periods[i - 1].Quarter), security) : null;
                foreach (string name in now.Keys.ToList())
                {
                    now[name + "%"] = before == null || before[name] == 0 ? double.NaN : (now[name] - before[name]) / Math.Abs(before[name]) * 100;
                }
                now["PEG"] = now["EPS%"] > 0 ? now["PE"] / now["EPS%"] : double.NaN;
                records.Add(s.Label + "#" + string.Join(";", Fields.Select(f =>
                    f == "PaidUp" ? (s.PaidUp == "" ? "$" : s.PaidUp)
                    : f == "FiscalYearEnd" ? "31/12"
                    : f == "FinState" ? new DateTime(s.Year, s.Quarter * 3, 1).AddMonths(1).AddDays(-1).ToString("dd/MM/yyyy", Market.Invariant)
                    : f == "FiscalYear" ? s.Year.ToString()
                    : f == "AccForm" ? s.Form.ToString()
                    : f == "Quarter" ? s.Quarter.ToString()
                    : f == "" ? ""
                    : Text(now[f]))));
            }
            return string.Join("|", records);
        }

        /// <summary>The period's figures and ratios by name; NaN where one has no meaning.</summary>
        private static Dictionary<string, double> Figures(Statement s, Security security)
        {
            double shares = security.ListedShares / 1e6, eps = s.NetProfit / shares, dps = s.Dividend / shares, cap = s.Price * shares;
            return new Dictionary<string, double>
            {
                { "Assets", s.Assets }, { "Liabilities", s.Liabilities }, { "Equity", s.Equity }, { "Revenue", s.Revenue },
                { "NetProfit", s.NetProfit }, { "EPS", eps }, { "PE", eps > 0 ? s.Price / eps : double.NaN },
                { "PBV", Ratio(s.Price, s.Equity / shares) }, { "BookValue", s.Equity / shares }, { "DvdYield", Ratio(dps * 100, s.Price) },
                { "ROA", Ratio(s.NetProfit * 100, s.Assets) }, { "ROE", Ratio(s.NetProfit * 100, s.Equity) },
                { "NetProfitMargin", Ratio(s.NetProfit * 100, s.Revenue) }, { "DividendCoverage", Ratio(eps, dps) },
                { "Gearing", Ratio(s.LongTermDebt * 100, s.Equity) }, { "PriceCash", Ratio(s.Price, s.Cash / shares) },
                { "CashEarning", Ratio(s.Price, (s.NetProfit + s.Depreciation) / shares) }, { "EnterpriseValue", cap + s.LongTermDebt - s.Cash },
                { "DebtEquity", Ratio(s.Liabilities, s.Equity) }, { "Cash", s.Cash }, { "TempInvest", s.TempInvest },
                { "ROL", Ratio(s.NetProfit * 100, s.Liabilities) }, { "CashPerNetProfit", Ratio(s.Cash * 100, s.NetProfit) },
                { "Ebitda", s.NetProfit + s.Tax + s.InterestExpense + s.Depreciation }, { "DPS", dps },
                { "MarketCapPerAsset", Ratio(cap, s.Assets) }, { "Expense", s.Expense }, { "FixedAssetTurnover", Ratio(s.Sales, s.FixedAssets) },
                { "TotalAssetTurnover", Ratio(s.Revenue, s.Assets) }, { "Allowance", Ratio(s.Allowance * 100, s.Receivables + s.Allowance) },
                { "PremiumDue", double.NaN }, { "PolicyReserveAsset", double.NaN }, { "InventoryTurnover", Ratio(s.CostOfSales, s.Inventory) },
                { "PolicyReserveEquity", double.NaN }, { "NetPremium", double.NaN }, { "InsuranceClaims", double.NaN },
                { "GrossMargin", Ratio((s.Sales - s.CostOfSales) * 100, s.Sales) }
            };
        }

        private static double Ratio(double a, double b)
        {
            return b == 0 ? double.NaN : a / b;
        }

        private static string Text(double v)
        {
            return double.IsNaN(v) ? "N/A" : v.ToString("0.####", Market.Invariant);
        }
    }
}
