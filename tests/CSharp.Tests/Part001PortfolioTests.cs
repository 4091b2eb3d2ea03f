using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using fenmeVan;
using fenriVan.BarTrade.NASDAQ;
using fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid;
using fenriVan.Control.NASDAQ.IntzaGrid.SortTableGrid;
using Xunit;

namespace CSharp.Tests
{
    /// <summary>
    /// 001's portfolio window (frmPortfolio with ucPortfolio) after a sign-in through BarTradeHost, opened inside the
    /// host's form the way the horizontal bar's Portfolio button opens it, against a stand-in server of its own.
    /// </summary>
    public class Part001PortfolioTests : PanelTest
    {
        private readonly List<string> dialogs = new List<string>();
        private frmPortfolio portfolio;
        private ucPortfolio box;

        public Part001PortfolioTests() : base(1000)
        {
            ApplicationInfo.BrokerId = 0;
            AnswerDialogs(open =>
            {
                dialogs.Add(open.GetType().Name);
                open.DialogResult = DialogResult.Cancel;
            });
            setup.Create(form, server.BaseUrl, "demo", "demo123");
            Assert.True(WaitFor(() => log.Any(l => l.StartsWith("OnStartMain"))));
        }

        public override void Dispose()
        {
            if (portfolio != null)
                portfolio.Close();
            base.Dispose();
        }

        private SortGrid Report { get { return Peek<SortGrid>(box, "intzaReport"); } }

        private string Cell(int row, string column)
        {
            return Report.Records(row).Fields(column).Text.ToString();
        }

        private List<string> Column(string column)
        {
            return Enumerable.Range(0, Report.Rows).Select(i => Cell(i, column)).ToList();
        }

        private static decimal Num(object text)
        {
            return decimal.Parse(text.ToString().Trim().Replace(",", ""), System.Globalization.CultureInfo.InvariantCulture);
        }

        /// <summary>Opens the window as the horizontal bar's PopupPortfolio does and waits for its first page.</summary>
        private void Open(string account = "0012345-1", string type = "C")
        {
            ApplicationInfo.AccInfo.CurrentAccount = account;
            ApplicationInfo.AccInfo.CurrentAccountType = type;
            portfolio = new frmPortfolio();
            portfolio.OnStockChanged += stock => log.Add("OnStockChanged " + stock);
            portfolio.TopLevel = false;
            portfolio.Parent = ApplicationInfo.Parent;
            portfolio.Init();
            portfolio.Show();
            portfolio.BringToFront();
            box = portfolio.Controls.OfType<ucPortfolio>().Single();
            Assert.True(WaitFor(() => Report.Rows > 0 && !box.IsLoadingData));
        }

        private void Page(string page)
        {
            Report.Rows = 0;
            Peek<ToolStripComboBox>(box, "tsCbSubSelect").SelectedItem = page;
            Assert.True(WaitFor(() => Report.Rows > 0 && !box.IsLoadingData));
        }

        [Fact]
        public void PortfolioOpensInsideTheHostWithTheProjectedPlAndItsTotals()
        {
            Open();
            Assert.True(ApplicationInfo.isOpenPortfolio);
            Assert.Same(ApplicationInfo.Parent, portfolio.Parent);
            Assert.Equal(new[] { "ALPHA", "BETA" }, Column("stock"));
            Assert.Equal("200", Cell(1, "onhand"));
            RecordItem total = Peek<SortGrid>(box, "intzaSumReport").Records(0);
            Assert.Equal(Column("cost").Sum(Num), Num(total.Fields("cost").Text));
            Assert.Equal(Column("curr_value").Sum(Num), Num(total.Fields("curr_value").Text));
            Assert.Equal(Column("unreal").Sum(Num), Num(total.Fields("unreal").Text));
        }

        [Fact]
        public void RealizedPlShowsTheSoldStocksProfit()
        {
            Open();
            Page("Realized P/L");
            Assert.Equal(new[] { "BETA" }, Column("stock"));
            Assert.Equal("300", Cell(0, "today_sc"));
            // 300 sold at 61.50 against an average of 61.25, less commission, fees and VAT.
            Assert.Equal(18450m - 300 * 61.25m - Math.Round(18450m * 0.00156m * 1.07m, 2), Num(Cell(0, "realize")), 0);
        }

        [Fact]
        public void ConfirmationsByStockHaveSubtotalsAndTheCommissionBreakdown()
        {
            Open();
            Page("Confirm by Stock");
            List<string> stocks = Column("stock");
            Assert.Contains("BETA", stocks);
            foreach (string fee in new[] { "COMMISSION", "TRADING FEE", "CLEARING FEE", "SETTLEMENT FEE", "VAT", "COMMISSION & VAT" })
                Assert.Contains(fee, stocks);
            int all = stocks.IndexOf("COMMISSION & VAT");
            Assert.Equal(Num(Cell(stocks.IndexOf("BETA"), "commvat")), Num(Report.Records(all).Fields("price").Text));
        }

        [Fact]
        public void ConfirmationSummaryJoinsTheDeals()
        {
            Open();
            Page("Confirm Summary");
            Assert.Contains("BETA", Column("stock"));
            Assert.Contains("COMMISSION & VAT", Column("stock"));
        }

        [Fact]
        public void CreditBalanceAccountShowsItsHeaderAndBalance()
        {
            Open("0012345-6", "B");
            IntzaCustomGrid header = Peek<IntzaCustomGrid>(box, "intzaInfoHeader");
            Assert.StartsWith("0012345-6 Demo Trader", header.Item("tbCustName").Text);
            Assert.Equal("Excess Equity", header.Item("lbBuyLimit").Text);
            Assert.Contains("Credit Balance", Peek<ToolStripComboBox>(box, "tsCbSubSelect").Items.Cast<string>());
            IntzaCustomGrid cb = Peek<IntzaCustomGrid>(box, "intzaCB");
            Assert.Equal("300,000.00", cb.Item("tbCashBalancePrevious").Text);
            Assert.Equal("1,000,000.00", cb.Item("tbLoanLimit").Text);
        }

        [Fact]
        public void ClickingARowRaisesOnStockChanged()
        {
            Open();
            MethodInfo click = typeof(ucPortfolio).GetMethod("intzaReport_TableMouseClick", BindingFlags.Instance | BindingFlags.NonPublic);
            click.Invoke(box, new object[] { Report, new TableMouseEventArgs(1, Report.GetColumn("stock"), new MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)) });
            Assert.Contains("OnStockChanged BETA", log);
        }

        [Fact]
        public void PrintOpensThePrintDialogWithTheReportText()
        {
            Open();
            Peek<ToolStripButton>(box, "tsbtnPrint").PerformClick();
            Assert.True(WaitFor(() => dialogs.Count > 0));
            List<string> text = Peek<List<string>>(box, "_textPrint");
            Assert.Contains(text, l => l.StartsWith("Customer") && l.Contains("0012345-1"));
            Assert.Contains(text, l => l.TrimStart().StartsWith("BETA"));
        }
    }
}
