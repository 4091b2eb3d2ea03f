/*
 * Checks the panel's order list against a test server. Each test signs in, reads the view box's
 * private grid through Peek, and looks up rows by order number. Orders are added to the broker
 * under its Gate lock and then published, matched or polled for, while the test waits on the grid
 * through WaitFor. A row's double-click is raised by invoking the grid's private
 * TableMouseDoubleClick delegate. The deal-data window that opens is read through its three info
 * grids and closed by sending a key to its OnKeyDown.
 */
using System;
using System.Globalization;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using fenmeVan;
using fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid;
using fenriVan.Control.NASDAQ.IntzaGrid.SortTableGrid;
using StandIn.Server.Broker;
using Xunit;

namespace CSharp.Tests
{
    /// <summary>
    /// 001's view box (ucViewOrder_NewDesign) in the side panel as BarTradeHost shows it, against a stand-in server of
    /// its own whose tapes are stopped (so orders match only when a test calls Orders.Match): the orders of the day,
    /// their live updates, the order poll and the deal-data window frmViewOrderInfo2.
    /// </summary>
    public class Part001ViewOrderTests : PanelTest
    {
        public Part001ViewOrderTests()
        {
            // Clears the static auto-refresh list, so the order-poll test starts with only the
            // order it adds.
            ApplicationInfo.AutoGetOrderNoList.Clear();
        }

        private fenriVan.BarTrade.NASDAQ.User_Control.ucViewOrder_NewDesign View
        {
            get { return Peek<fenriVan.BarTrade.NASDAQ.User_Control.ucViewOrder_NewDesign>(setup.Panel, "ViewOrderBoxNew"); }
        }

        private SortGrid Orders { get { return Peek<SortGrid>(View, "intzaOrder"); } }

        /// <summary>Signs demo in and waits for the view box's first load.</summary>
        private void SignIn()
        {
            setup.Create(form, server.BaseUrl, "demo", "demo123");
            // Waits for OnStartMain, for the view to finish loading and for rows, so the first
            // asserts see the full list.
            Assert.True(WaitFor(() => log.Any(l => l.StartsWith("OnStartMain")) && !View.IsLoadingData && Orders.Rows > 0));
        }

        private RecordItem Row(long orderNo)
        {
            return Enumerable.Range(0, Orders.Rows).Select(i => Orders.Records(i)).FirstOrDefault(r => r.Fields("order_no").Text.ToString() == orderNo.ToString());
        }

        private static object[] Cells(RecordItem row)
        {
            // Cells come back as objects: number, time, side, stock and price as strings, volume
            // and matched as longs.
            return new[] { "order_no", "time", "side", "stock", "volume", "price", "matched", "status" }.Select(c => row.Fields(c).Text).ToArray();
        }

        /// <summary>
        /// The order reaches the panel only when published or loaded, so orders added before SignIn
        /// arrive with the first load.
        /// </summary>
        private BrokerState.Order AddOrder(long number, string side, string price, string status, string condition = "DAY", string expireDate = "")
        {
            var order = new BrokerState.Order { Number = number, Account = "0012345-1", Side = side, Symbol = "ALPHA", Volume = 1000, Price = price, Status = status, Time = "140000", Condition = condition, ExpireDate = expireDate };
            lock (server.Broker.Gate)
                server.Broker.Orders.Add(order);
            return order;
        }

        /// <summary>Double-clicks the order's row and waits for the deal-data window to show the order.</summary>
        private frmViewOrderInfo2 DealData(long orderNo)
        {
            int row = Enumerable.Range(0, Orders.Rows).First(i => Orders.Records(i).Fields("order_no").Text.ToString() == orderNo.ToString());
            // The event's delegate is read from the grid's private field and invoked with the row,
            // the order_no column and a left-button mouse event with a click count of 2.
            var doubleClick = (Delegate)typeof(SortGrid).GetField("TableMouseDoubleClick", BindingFlags.Instance | BindingFlags.NonPublic).GetValue(Orders);
            doubleClick.DynamicInvoke(Orders, new TableMouseEventArgs(row, Orders.GetColumn("order_no"), new MouseEventArgs(MouseButtons.Left, 2, 10, 30, 0)));
            frmViewOrderInfo2 info = Peek<frmViewOrderInfo2>(View, "_frmInfo");
            // The window is the view's _frmInfo; it fills after the click, so the test polls until
            // its first grid shows the order number.
            Assert.True(WaitFor(() => Info(info, 1, "tbOrderNumber") == orderNo.ToString()));
            return info;
        }

        private static string Info(frmViewOrderInfo2 info, int panel, string item)
        {
            return Peek<IntzaCustomGrid>(info, "intzaInfo" + panel).Item(item).Text;
        }

        private static void Press(Form info, Keys key)
        {
            // OnKeyDown is protected on Control, so it is invoked through reflection to deliver
            // the key to the form as if typed.
            typeof(Control).GetMethod("OnKeyDown", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(info, new object[] { new KeyEventArgs(key) });
        }

        [Fact]
        public void AfterLoginTheViewBoxListsTheAccountsOrdersAndReloadsOnAnotherAccount()
        {
            SignIn();
            // Rows are listed by descending order number; 500103 is absent because it belongs to
            // account 0012345-6, as the reload below shows.
            Assert.Equal(new object[] { "500106", "500105", "500102", "500101" }, Enumerable.Range(0, Orders.Rows).Select(i => Orders.Records(i).Fields("order_no").Text));
            Assert.Equal(new object[] { "500102", "10:12:04", "Sell", "BETA", 300L, "61.50", 300L, "M" }, Cells(Orders.Records(2)));
            Assert.False(View.IsShowLoadingControl);

            // The account is switched in the order box, not in the view; the view follows it and
            // reloads.
            Peek<ComboBox>(Peek<Control>(setup.Panel, "SendOrderBoxNew"), "cbAccount").SelectedItem = "0012345-6";
            Assert.True(WaitFor(() => Orders.Rows == 1 && Orders.Records(0).Fields("order_no").Text.ToString() == "500103"));
            Assert.Equal("Orders of 0012345-6", Peek<Label>(View, "lbAccount").Text);
        }

        [Fact]
        public void ANewOrderAppearsAndItsMatchUpdatesTheRowThroughTheFeed()
        {
            SignIn();
            BrokerState.Order order = AddOrder(600001, "B", "26.00", "O");
            lock (server.Broker.Gate)
                StandIn.Server.Broker.Orders.Publish(server.Broker, order);
            Assert.True(WaitFor(() => Row(600001) != null));
            Assert.Equal(new object[] { "600001", "14:00:00", "Buy", "ALPHA", 1000L, "26.00", 0L, "O" }, Cells(Orders.Records(0)));

            StandIn.Server.Broker.Orders.Match(server);
            Assert.True(WaitFor(() => "PM".Equals(Row(600001).Fields("status").Text)));
            Assert.Equal(300L, Row(600001).Fields("matched").Text);
            // Five rows means the four loaded orders plus the new one, so the match updated the
            // existing row rather than adding a row.
            Assert.Equal(5, Orders.Rows);
        }

        [Fact]
        public void TheOrderPollUpdatesAnOrderWhenTheFeedIsStopped()
        {
            SignIn();
            // With the feed stopped, the match cannot reach the grid; the WaitFor on false just
            // waits out its timeout, and the status is still O.
            Peek<fenmeVan.WebProxy.FeedsWebProxy>(setup.MainNode, "feedsWebProxy").Stop();
            StandIn.Server.Broker.Orders.Match(server);
            WaitFor(() => false, 1000);
            Assert.Equal("O", Row(500106).Fields("status").Text);

            ApplicationInfo.AddOrderNoToAutoRefreshList("500106", 1);
            // The entry's time is set a minute back, so the poll picks up the order within the
            // wait.
            ApplicationInfo.AutoGetOrderNoList["500106"] = DateTime.Now.AddMinutes(-1);
            Assert.True(WaitFor(() => "PM".Equals(Row(500106).Fields("status").Text)));
            Assert.Equal(200L, Row(500106).Fields("matched").Text);
        }

        [Fact]
        public void DoubleClickOpensTheDealDataOfTheOrderAndEnterClosesIt()
        {
            SignIn();
            StandIn.Server.Broker.Orders.Match(server);
            frmViewOrderInfo2 info = DealData(500106);
            Assert.Equal(new[] { "S", "ALPHA", "600", "200" }, new[] { "tbSide", "tbStock", "tbVolume", "tbMatched" }.Select(i => Info(info, 1, i)));
            Assert.Equal(new[] { "0012345-1", "PM", "11:10:05" }, new[] { "tbAccount", "tbStatus", "tbEntryTime" }.Select(i => Info(info, 2, i)));
            Assert.Equal(new[] { "demo", "Normal", "Classic" }, new[] { "tbEntryId", "tbSource", "tbTerminal" }.Select(i => Info(info, 3, i)));
            SortGrid deals = Peek<SortGrid>(info, "intzaDeal");
            Assert.True(deals.Visible);
            Assert.Equal(1, deals.Rows);
            Assert.Equal(new object[] { "50010601", "200", "25.5" }, new[] { "confirm", "volume", "price" }.Select(c => deals.Records(0).Fields(c).Text));
            // The form holds exactly one deal-data window, the one just opened.
            Assert.Equal(new Control[] { info }, form.Controls.OfType<frmViewOrderInfo2>());

            // Enter closes the window and disposes it.
            Press(info, Keys.Enter);
            Assert.True(info.IsDisposed);
        }

        [Fact]
        public void ARejectedOrderShowsItsRejectTextAndEscapeClosesIt()
        {
            SignIn();
            frmViewOrderInfo2 info = DealData(500105);
            Label error = Peek<Label>(info, "lbError");
            Assert.True(error.Visible);
            Assert.False(Peek<SortGrid>(info, "intzaDeal").Visible);
            // The reject text puts the code and the description on separate lines and indents the
            // description.
            Assert.Equal("Reject Code : 1521\nReject Desc :\n  Insufficient credit line for this order.", error.Text);

            Press(info, Keys.Escape);
            Assert.True(info.IsDisposed);
        }

        [Fact]
        public void TheExpiryDateIsTheOrdersOwnElseTheBusinessDateForDayAndTwentyNineDaysLaterForCancel()
        {
            // Added before SignIn, so these orders come with the first load.
            AddOrder(600011, "B", "20.00", "O", "DAY");
            AddOrder(600012, "B", "20.00", "O", "CANCEL");
            AddOrder(600013, "B", "20.00", "O", "CANCEL", "20991231");
            SignIn();
            string Expiry(long orderNo)
            {
                frmViewOrderInfo2 info = DealData(orderNo);
                string text = Info(info, 2, "tbValidityData");
                // Each window is closed before the next double-click, so every read comes from the
                // window of the order asked for.
                info.Close();
                return text;
            }
            DateTime business = ApplicationInfo.BusinessDate;
            Assert.Equal(business.ToString("dd/MM/yyyy", CultureInfo.InvariantCulture), Expiry(600011));
            Assert.Equal(business.AddDays(29).ToString("dd/MM/yyyy", CultureInfo.InvariantCulture), Expiry(600012));
            // The stored 20991231 is shown as dd/MM/yyyy.
            Assert.Equal("31/12/2099", Expiry(600013));
        }

        [Fact]
        public void ALoadThatTheServerRefusesLocksTheSession()
        {
            SignIn();
            lock (server.Broker.Gate)
                server.Broker.Kick("demo");
            View.Reload();
            Assert.True(WaitFor(() => log.Contains("OnSessionLock: True Session locked please Re-Login!!!")));
            // The refused load leaves the grid empty and makes the host lock the session.
            Assert.Equal(0, Orders.Rows);
        }
    }
}
