// "0086": the account detail of a statement row of 011 prjShortFinancial (Cash, Liabilities, Revenue, Expense). Param
// "SYM|accFormId|rowName|year,quarter;year,quarter;...|gridRow|buddhistFlag". Reply "SYM#gridRow#H1|H2|...#P1|P2|...":
// a header a requested period that has statements ("yyyy", or "Qn/yyyy" for part of a year), then one part an account
// line and one for the row's total, each encoded (EncryptCharacter) "accountCode;label#v1;v2;..." with the line's value
// in each period (millions of Baht, from stubs/data/financials.csv). The labels follow the account form (1 bank, else
// commercial). An unknown row gets no parts.
using System;
using System.Collections.Generic;
using System.Linq;

namespace StandIn.Server.Handlers
{
    internal static class AccountDetail0086
    {
        private sealed class Line
        {
            public string Code, Label, BankLabel;
            public Func<Statement, double> Value;
            public Line(string code, string label, string bankLabel, Func<Statement, double> value)
            {
                Code = code; Label = label; BankLabel = bankLabel; Value = value;
            }
        }

        private static readonly Dictionary<string, Line[]> Rows = new Dictionary<string, Line[]>(StringComparer.OrdinalIgnoreCase)
        {
            { "Cash", new[] {
                new Line("110100", "Cash and cash equivalents", "Cash and deposits at banks", s => s.Cash),
                new Line("110200", "Temporary investments", "Investments held for trading", s => s.TempInvest),
                new Line("", "Cash and temporary investments", "Cash and temporary investments", s => s.Cash + s.TempInvest) } },
            { "Liabilities", new[] {
                new Line("210000", "Current liabilities", "Deposits and interbank items", s => s.CurrentLiab),
                new Line("220100", "Long-term borrowings", "Debt issued and borrowings", s => s.LongTermDebt),
                new Line("229900", "Other liabilities", "Other liabilities", s => s.OtherLiab),
                new Line("", "Total liabilities", "Total liabilities", s => s.Liabilities) } },
            { "Revenue", new[] {
                new Line("410100", "Revenue from sales and services", "Interest income", s => s.Sales),
                new Line("419900", "Other income", "Non-interest income", s => s.OtherIncome),
                new Line("", "Total revenues", "Total revenues", s => s.Revenue) } },
            { "Expense", new[] {
                new Line("510100", "Cost of sales and services", "Interest expenses", s => s.CostOfSales),
                new Line("530000", "Selling and administrative expenses", "Operating expenses and provisions", s => s.SellingAdmin),
                new Line("550100", "Finance costs", "Other finance costs", s => s.InterestExpense),
                new Line("", "Total expenses", "Total expenses", s => s.Expense) } }
        };

        [ReturnValue("0086")]
        private static string Detail(ReturnValueRequest r)
        {
            var security = r.Server.Market.Find(r.Arg(0));
            var statements = Statement.Of(r.Server, security);
            bool bank = r.Arg(1).Trim() == "1";
            var periods = r.Arg(3).Split(new[] { ';' }, StringSplitOptions.RemoveEmptyEntries).Select(p => p.Split(','))
                .Select(p => statements.FirstOrDefault(s => s.Year.ToString() == p[0].Trim() && s.Quarter.ToString() == p.ElementAtOrDefault(1)))
                .Where(s => s != null).ToList();
            var encoder = new TorneRel.Libraries.EncryptCharacter.EncryptCharacter();
            Line[] lines;
            Rows.TryGetValue(r.Arg(2).Trim(), out lines);
            var parts = (lines ?? new Line[0]).Select(l => encoder.Encode(l.Code + ";" + (bank ? l.BankLabel : l.Label) + "#" +
                string.Join(";", periods.Select(s => l.Value(s).ToString("0.##", Market.Invariant)))));
            string heads = string.Join("|", periods.Select(s => s.Quarter == 4 ? s.Year.ToString() : "Q" + s.Quarter + "/" + s.Year));
            return r.Arg(0).Trim().ToUpperInvariant() + "#" + r.Arg(4) + "#" + heads + "#" + string.Join("|", parts);
        }
    }
}
