using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using fenmeVan;
using fenriVan.BarTrade.NASDAQ;
using fenriVan.BarTrade.NASDAQ.User_Control;
using fenriVan.Control.NASDAQ.IntzaGrid.SortTableGrid;
using StandIn.Server;
using StandIn.Server.Broker;
using Xunit;

namespace CSharp.Tests
{
    /// <summary>
    /// 001's horizontal order bar (ucSendOrder_Horizontal) as BarTradeHost shows it when asked for ("horizontal"),
    /// below the signed-in panel, against a stand-in server of its own whose tapes are stopped: its accounts and
    /// credit, an order sent from it, its view box, Reload, the View Order and Portfolio windows, font scaling and
    /// logout. Message boxes are answered Yes.
    /// </summary>
    public class Part001HorizontalTests : PanelTest
    {
        private readonly List<string> Dialogs = new List<string>();

        public Part001HorizontalTests()
        {
            // AutoGetOrderNoList is static, so entries from an earlier test's orders are dropped
            // before this one signs in.
            ApplicationInfo.AutoGetOrderNoList.Clear();
            AnswerDialogs(open =>
            {
                if (open.GetType().Name.Contains("MessageBox"))
                {
                    Dialogs.Add(open.Text);
                    open.DialogResult = DialogResult.Yes;
                }
            });
        }

        public override void Dispose()
        {
            // The bar is uninitialised first, before the base tears down the main node, the form
            // and the server.
            if (setup.Bar != null)
                setup.Bar.Uninit();
            base.Dispose();
        }

        private ucViewOrder_Horizontal View { get { return Peek<ucViewOrder_Horizontal>(setup.Bar, "ViewOrderBoxHorizontal"); } }

        /// <summary>
        /// intzaOrder is private to ucViewOrder_NewDesign, and reflection on the view box's own
        /// type does not return a base class's private fields, so Peek cannot reach it; the field
        /// is read through its declaring type instead.
        /// </summary>
        private SortGrid Orders { get { return (SortGrid)typeof(ucViewOrder_NewDesign).GetField("intzaOrder", BindingFlags.Instance | BindingFlags.NonPublic).GetValue(View); } }

        private IEnumerable<object> OrderNumbers(SortGrid grid)
        {
            // A field's Text is an object, so callers compare these numbers against object arrays.
            return Enumerable.Range(0, grid.Rows).Select(i => grid.Records(i).Fields("order_no").Text);
        }

        /// <summary>Signs demo in with the bar asked for and waits for the bar's credit and first order list.</summary>
        private void SignIn()
        {
            // The last argument asks the host for the bar below the panel.
            setup.Create(form, server.BaseUrl, "demo", "demo123", true);
            // The bar counts as signed in once it exists, its view box has finished loading at
            // least one order, and the credit shows 193,919.
            Assert.True(WaitFor(() => setup.Bar != null && !View.IsLoadingData && Orders.Rows > 0 && Peek<Label>(setup.Bar, "tbBuyLimit").Text == "193,919"));
        }

        private BrokerState.Order AddOrder(long number)
        {
            // The order is only added to the server's store; it reaches the client when it is
            // published or when the orders are fetched again.
            var order = new BrokerState.Order { Number = number, Account = "0012345-1", Side = "B", Symbol = "ALPHA", Volume = 1000, Price = "26.00", Status = "O", Time = "140000", Condition = "DAY", ExpireDate = "" };
            lock (server.Broker.Gate)
                server.Broker.Orders.Add(order);
            return order;
        }

        [Fact]
        public void AfterLoginTheBarShowsTheAccountsTheCreditTheOnHandAndTheOrders()
        {
            SignIn();
            Assert.Same(form, setup.Bar.Parent);
            Assert.Equal(new[] { "0012345-1", "0012345-6" }, Peek<ComboBox>(setup.Bar, "cbAccount").Items.Cast<string>());
            Assert.Equal("Buy", Peek<ComboBox>(setup.Bar, "cbSide").Text);
            // Orders are listed with the highest number first.
            Assert.Equal(new object[] { "500106", "500105", "500102", "500101" }, OrderNumbers(Orders));

            setup.Bar.SetCurrentSymbol("ALPHA");
            // Setting the symbol loads its on-hand volume, expected as 400 for ALPHA.
            Assert.True(WaitFor(() => Peek<Label>(setup.Bar, "tbOnHand").Text == "400"));
        }

        [Fact]
        public void AnOrderFromTheBarIsVerifiedConfirmedSentAndListedInItsViewBox()
        {
            SignIn();
            // The price is the feed's last for ALPHA in F2 form, so the server's stored price can
            // be compared as text.
            string last = Market.F2(server.Feed.Last(server.Market.Find("ALPHA")));
            TextBox stock = Peek<TextBox>(setup.Bar, "cbStock");
            stock.Text = "ALPHA";
            // The private KeyDown handler is invoked with Return, as typing the symbol and
            // pressing Enter would do.
            typeof(ucSendOrder_Horizontal).GetMethod("cbStock_KeyDown", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(setup.Bar, new object[] { stock, new KeyEventArgs(Keys.Return) });
            Peek<NumericUpDown>(setup.Bar, "nudVolume").Text = "100";
            Peek<NumericUpDown>(setup.Bar, "nudPrice").Text = last;
            // A validity chosen among the extra conditions is put back to DAY when they are hidden again.
            Peek<Button>(setup.Bar, "btnMoreCondition").PerformClick();
            Peek<ComboBox>(setup.Bar, "cbValidity").Text = "CANCEL";
            Peek<Button>(setup.Bar, "btnMoreCondition").PerformClick();
            Peek<TextBox>(setup.Bar, "tbPincode").Text = "1234";
            Peek<Button>(setup.Bar, "btnSend").PerformClick();
            // Send opens the confirm form in _frmConfirm instead of sending; its style and text
            // show a new buy of ALPHA.
            Assert.True(WaitFor(() => Peek<frmOrderFormConfirm>(setup.Bar, "_frmConfirm") != null && Peek<frmOrderFormConfirm>(setup.Bar, "_frmConfirm").Visible));
            frmOrderFormConfirm confirm = Peek<frmOrderFormConfirm>(setup.Bar, "_frmConfirm");
            Assert.Equal(frmOrderFormConfirm.OpenStyle.ConfirmSendNew, confirm.OpenFormStyle);
            Assert.Contains("Buy : ‘ALPHA’", confirm.OrderParam);
            // OK sends the order; the server numbers it 500107, the one after the highest listed,
            // and the bar reports that number.
            Peek<Button>(confirm, "btnOK").PerformClick();
            Assert.True(WaitFor(() => OrderNumbers(Orders).Contains("500107")));
            Assert.Equal("New Order Number 500107", Peek<Label>(setup.Bar, "lbLoading").Text);
            // The stored condition is DAY even though CANCEL had been chosen.
            Assert.Equal(new[] { last, "DAY" }, new[] { server.Broker.Orders.Last().Price, server.Broker.Orders.Last().Condition });
        }

        [Fact]
        public void SwitchingTheBarsAccountLoadsItsCreditAndItsOrders()
        {
            SignIn();
            Peek<ComboBox>(setup.Bar, "cbAccount").SelectedItem = "0012345-6";
            // The credit and the order list are both reloaded for the new account, which holds
            // only order 500103.
            Assert.True(WaitFor(() => Peek<Label>(setup.Bar, "tbBuyLimit").Text == "680,980"));
            Assert.True(WaitFor(() => OrderNumbers(Orders).SequenceEqual(new object[] { "500103" })));
            Assert.Contains("OnAccountChanged (bar): 0012345-6 B", log);
        }

        [Fact]
        public void ANewOrderOnTheFeedAppearsInTheBarsViewBox()
        {
            SignIn();
            BrokerState.Order order = AddOrder(600001);
            lock (server.Broker.Gate)
                StandIn.Server.Broker.Orders.Publish(server.Broker, order);
            Assert.True(WaitFor(() => "600001".Equals(Orders.Records(0).Fields("order_no").Text)));
            Assert.Equal(5, Orders.Rows);
        }

        [Fact]
        public void ReloadListsAnOrderThatTheFeedDidNotBring()
        {
            SignIn();
            AddOrder(600002);
            // Half a second passes to show that no feed line brings the order; Reload then fetches
            // the list and finds it.
            WaitFor(() => false, 500);
            Assert.Equal(4, Orders.Rows);
            Peek<Button>(setup.Bar, "btnReload").PerformClick();
            Assert.True(WaitFor(() => Orders.Rows == 5 && OrderNumbers(Orders).Contains("600002")));
        }

        [Fact]
        public void ViewOrderOpensAWindowInsideTheHostsFormWithTheAccountsOrders()
        {
            SignIn();
            Peek<Button>(setup.Bar, "btnViewOrder").PerformClick();
            // The window is kept in the bar's viewOrder field, hosted in the form, and lists the
            // same orders as the bar; closing it clears the field.
            frmViewOrder window = Peek<frmViewOrder>(setup.Bar, "viewOrder");
            Assert.NotNull(window);
            Assert.Same(form, window.Parent);
            SortGrid grid = Peek<SortGrid>(window.Controls.OfType<ucViewOrder_NewDesign>().Single(), "intzaOrder");
            Assert.True(WaitFor(() => grid.Rows == 4));
            Assert.Equal(OrderNumbers(Orders), OrderNumbers(grid));

            window.Close();
            Assert.Null(Peek<frmViewOrder>(setup.Bar, "viewOrder"));
        }

        [Fact]
        public void PortfolioOpensThePortfolioWindowInsideTheHostsForm()
        {
            SignIn();
            Peek<Button>(setup.Bar, "btnPortfolio").PerformClick();
            // The portfolio window is likewise kept in the portfolio field and cleared on close.
            frmPortfolio window = Peek<frmPortfolio>(setup.Bar, "portfolio");
            Assert.NotNull(window);
            Assert.Same(form, window.Parent);
            Assert.True(window.Visible);
            window.Close();
            Assert.Null(Peek<frmPortfolio>(setup.Bar, "portfolio"));
        }

        [Fact]
        public void ALargerFontEnlargesTheBarsControlsAndItsViewBox()
        {
            SignIn();
            ComboBox account = Peek<ComboBox>(setup.Bar, "cbAccount");
            int width = account.Width;
            float price = Peek<Control>(setup.Bar, "nudPrice").Font.Size, grid = Orders.Font.Size;
            // Three points more on the bar's font: the price box's font grows by three, the
            // account combo widens by 12 pixels, and the view grid's font grows by at least three.
            setup.Bar.BarTradeFont = new Font(account.Font.FontFamily, account.Font.Size + 3);
            Assert.Equal(price + 3, Peek<Control>(setup.Bar, "nudPrice").Font.Size, 1);
            Assert.Equal(width + 12, account.Width);
            Assert.True(Orders.Font.Size >= grid + 3);
        }

        [Fact]
        public void LogoutFromTheBarAsksThenEndsTheSessionAndEmptiesTheBar()
        {
            SignIn();
            var session = server.Broker.SessionOf(ApplicationInfo.KEY_ID);
            Peek<Button>(setup.Bar, "btnLogout").PerformClick();
            // After the Logout box is answered Yes, the session ends on the server and the bar
            // drops its accounts and orders.
            Assert.True(WaitFor(() => session.Ended == "expire"));
            Assert.Equal("Logout", Dialogs.Single());
            Assert.Empty(Peek<ComboBox>(setup.Bar, "cbAccount").Items);
            Assert.Equal(0, Orders.Rows);
            Assert.Contains("OnLogout (bar)", log);
        }
    }
}
