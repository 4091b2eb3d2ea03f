/*
 * Signs demo in through BarTradeHost in each test's constructor, then opens frmPortfolio by hand
 * inside ApplicationInfo.Parent and reads its ucPortfolio's grids by reflection. Pages are
 * switched through the sub-select combo, and each wait runs until rows arrive and loading has
 * ended. Every modal dialog is recorded by type name and cancelled, so the print dialog does not
 * block the test.
 */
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
            // The static broker id is cleared before this test's sign-in.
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
            // The window a test opened is closed before the base tears down the main node, the
            // form and the server.
            if (portfolio != null)
                portfolio.Close();
            // An order sent by a test is no longer polled.
            ApplicationInfo.AutoGetOrderNoList.Clear();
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
            // Spaces and thousands separators are dropped and the text is parsed with the
            // invariant culture, so " 1,234.50" becomes 1234.50.
            return decimal.Parse(text.ToString().Trim().Replace(",", ""), System.Globalization.CultureInfo.InvariantCulture);
        }

        /// <summary>Opens the window as the horizontal bar's PopupPortfolio does and waits for its first page.</summary>
        private void Open(string account = "0012345-1", string type = "C")
        {
            // The current account and its type are set before Init, which loads the window for
            // them; the credit-balance test switches accounts and calls Init again.
            ApplicationInfo.AccInfo.CurrentAccount = account;
            ApplicationInfo.AccInfo.CurrentAccountType = type;
            portfolio = new frmPortfolio();
            portfolio.OnStockChanged += stock => log.Add("OnStockChanged " + stock);
            // A form must stop being top-level before it can take a parent control.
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
            // Emptying the grid first means the wait sees the new page's rows, not the previous
            // page's.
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
            // The header's buy limit is the order box's (which shows it without decimals).
            string buyLimit = Num(Peek<IntzaCustomGrid>(box, "intzaInfoHeader").Item("tbBuyLimit").Text).ToString("#,##0");
            Assert.True(WaitFor(() => Peek<Label>(Peek<ucSendOrder_NewDesign>(setup.Panel, "SendOrderBoxNew"), "tbBuyLimit").Text == buyLimit));
            RecordItem total = Peek<SortGrid>(box, "intzaSumReport").Records(0);
            // Each total in the sum grid equals the sum of its column over the report rows.
            Assert.Equal(Column("cost").Sum(Num), Num(total.Fields("cost").Text));
            Assert.Equal(Column("curr_value").Sum(Num), Num(total.Fields("curr_value").Text));
            Assert.Equal(Column("unreal").Sum(Num), Num(total.Fields("unreal").Text));
        }

        [Fact]
        public void RealizedPlShowsTheSoldStocksProfitAndASentSellIsCountedOnce()
        {
            // 100 more BETA sent to sell (not matched): 200 still on hand, 100 left to sell, the start of the day stays 500.
            Assert.Equal(0, setup.Panel.ReciveSendNewOrder("S|BETA|112.00|100|1234|0|0012345-1").Tables["results"].Rows[0]["code"]);
            Open();
            Assert.Equal(new[] { "200", "100" }, new[] { Cell(1, "onhand"), Cell(1, "sellable") });
            Page("Realized P/L");
            Assert.Equal(new[] { "BETA" }, Column("stock"));
            Assert.Equal(new[] { "500", "300" }, new[] { Cell(0, "start"), Cell(0, "today_sc") });
            // 300 sold at 61.50 against an average of 61.25, less commission, fees and VAT.
            Assert.Equal(18450m - 300 * 61.25m - Math.Round(18450m * 0.00156m * 1.07m, 2), Num(Cell(0, "realize")), 0);
        }

        [Fact]
        public void ConfirmationsByStockHaveSubtotalsAndTheCommissionBreakdownAndTheSummaryOpenedNextJoinsTheDeals()
        {
            Open();
            Page("Confirm by Stock");
            List<string> stocks = Column("stock");
            Assert.Contains("BETA", stocks);
            // The fee rows appear in the stock column alongside the stocks.
            foreach (string fee in new[] { "COMMISSION", "TRADING FEE", "CLEARING FEE", "SETTLEMENT FEE", "VAT", "COMMISSION & VAT" })
                Assert.Contains(fee, stocks);
            int all = stocks.IndexOf("COMMISSION & VAT");
            // The COMMISSION & VAT row carries its amount in the price column, which is expected
            // to equal BETA's commvat cell.
            Assert.Equal(Num(Cell(stocks.IndexOf("BETA"), "commvat")), Num(Report.Records(all).Fields("price").Text));

            Page("Confirm Summary");
            Assert.Contains("BETA", Column("stock"));
            Assert.Contains("COMMISSION & VAT", Column("stock"));
        }

        [Fact]
        public void AfterASwitchToACreditBalanceAccountItsHeaderAndWholeBalanceShow()
        {
            Open();
            // The account switch as the horizontal bar makes it with the window open.
            ApplicationInfo.AccInfo.CurrentAccount = "0012345-6";
            ApplicationInfo.AccInfo.CurrentAccountType = "B";
            portfolio.Init();
            IntzaCustomGrid header = Peek<IntzaCustomGrid>(box, "intzaInfoHeader");
            // The test waits until the header names the new account; for this account type the buy
            // limit is then labelled Excess Equity.
            Assert.True(WaitFor(() => header.Item("tbCustName").Text.StartsWith("0012345-6 Demo Trader") && !box.IsLoadingData));
            Assert.Equal("Excess Equity", header.Item("lbBuyLimit").Text);
            Peek<ToolStripComboBox>(box, "tsCbSubSelect").SelectedItem = "Credit Balance";
            // The Credit Balance page is loaded by a background worker, so the wait also covers
            // the worker being busy.
            Assert.True(WaitFor(() => !Peek<System.ComponentModel.BackgroundWorker>(box, "bgwLoadReport").IsBusy && !box.IsLoadingData));
            IntzaCustomGrid cb = Peek<IntzaCustomGrid>(box, "intzaCB");
            Assert.Equal("300,000.00", cb.Item("tbCashBalancePrevious").Text);
            Assert.Equal("1,000,000.00", cb.Item("tbLoanLimit").Text);
            Assert.Equal(cb.Item("tbExcessEquityCurrent").Text, header.Item("tbBuyLimit").Text);
            ItemGrid force = cb.Item("tbForceCurrent");
            // Item positions count in rows, so the force row's bottom times RowHeight must fit
            // within the grid's pixel height, meaning the row is not cut off.
            Assert.True(cb.Visible && (force.Y + force.Height) * cb.RowHeight <= cb.Height);
        }

        [Fact]
        public void ClickingARowRaisesOnStockChanged()
        {
            Open();
            MethodInfo click = typeof(ucPortfolio).GetMethod("intzaReport_TableMouseClick", BindingFlags.Instance | BindingFlags.NonPublic);
            // The private click handler is invoked for row 1's stock cell, which is BETA in the
            // report's order.
            click.Invoke(box, new object[] { Report, new TableMouseEventArgs(1, Report.GetColumn("stock"), new MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)) });
            Assert.Contains("OnStockChanged BETA", log);
        }

        [Fact]
        public void PrintOpensThePrintDialogWithTheReportText()
        {
            Open();
            // Print fills _textPrint and opens the print dialog, which the handler records and
            // cancels.
            Peek<ToolStripButton>(box, "tsbtnPrint").PerformClick();
            Assert.True(WaitFor(() => dialogs.Count > 0));
            List<string> text = Peek<List<string>>(box, "_textPrint");
            Assert.Contains(text, l => l.StartsWith("Customer") && l.Contains("0012345-1"));
            Assert.Contains(text, l => l.TrimStart().StartsWith("BETA"));
        }
    }
}
