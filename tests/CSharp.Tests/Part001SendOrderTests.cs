/*
 * Drives the order box of the side panel through reflection against a test server, with one
 * sign-in per test. Each test reads private controls by name with Peek, fills them, presses
 * buttons or calls private key handlers, then waits for the confirmation or message form that the
 * box opens. Results are checked in two places: the box's order grid, which lives in the separate
 * view box, and the broker's order list on the server, whose highest number stays 500106 when
 * nothing is sent. The constructor resets static ApplicationInfo state that outlives a test, and
 * Dispose clears the static pincode event so the next test's panel is its only listener.
 */
using System;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using fenmeVan;
using fenriVan.Control.NASDAQ.IntzaGrid.SortTableGrid;
using StandIn.Server;
using StandIn.Server.Broker;
using Xunit;

namespace CSharp.Tests
{
    /// <summary>
    /// 001's order box (ucSendOrder_NewDesign) in the side panel as BarTradeHost shows it, against a stand-in server of
    /// its own whose tapes are stopped: PIN, verify, confirm and send, the server's refusals, buy limit and on-hand,
    /// the account switch, the box's choices, the one-click prefill and the host's send call.
    /// </summary>
    public class Part001SendOrderTests : PanelTest
    {
        /// <summary>
        /// ApplicationInfo is static and shared by every test in the process, so the wrong-PIN
        /// count and the auto-refresh order list are reset before each test; otherwise the
        /// wrong-PIN test could start with strikes left over.
        /// </summary>
        public Part001SendOrderTests()
        {
            ApplicationInfo.UserPincodeWrongCount = 0;
            ApplicationInfo.AutoGetOrderNoList.Clear();
        }

        public override void Dispose()
        {
            base.Dispose();
            // The panel joins this static event at Init and never leaves it: the next test's PIN would reach a disposed panel.
            typeof(ApplicationInfo).GetField("OnPincodeChanged", BindingFlags.Static | BindingFlags.NonPublic).SetValue(null, null);
        }

        /// <summary>
        /// Fetches the panel's private SendOrderBoxNew through Peek on each access; the order grid
        /// is not in this box but in the view box ViewOrderBoxNew, which Orders reads.
        /// </summary>
        private ucSendOrder_NewDesign Box { get { return Peek<ucSendOrder_NewDesign>(setup.Panel, "SendOrderBoxNew"); } }

        private SortGrid Orders { get { return Peek<SortGrid>(Peek<Control>(setup.Panel, "ViewOrderBoxNew"), "intzaOrder"); } }

        /// <summary>
        /// Reads any member of the order box by its name through Peek; the name is a string, so a
        /// renamed control surfaces only when the test runs.
        /// </summary>
        private T Field<T>(string name) { return Peek<T>(Box, name); }

        /// <summary>
        /// The box opens a new confirmation instance for each message or confirmation, which Send
        /// relies on by comparing the instance before and after pressing Send.
        /// </summary>
        private frmOrderFormConfirm Confirm { get { return Field<frmOrderFormConfirm>("_frmConfirm"); } }

        private void SignIn()
        {
            setup.Create(form, server.BaseUrl, "demo", "demo123");
            // Waits until the host logged OnStartMain, the order grid has rows and the buy-limit
            // label has text, so every test starts from a loaded account.
            Assert.True(WaitFor(() => log.Any(l => l.StartsWith("OnStartMain")) && Orders.Rows > 0 && Field<Label>("tbBuyLimit").Text.Length > 0));
        }

        private static void Call(object target, string method, params object[] args)
        {
            // GetMethod returns null for a wrong name or a public method, so a mistyped handler
            // name fails here with a NullReferenceException.
            target.GetType().GetMethod(method, BindingFlags.Instance | BindingFlags.NonPublic).Invoke(target, args);
        }

        /// <summary>Types the symbol into the stock box and presses Enter, as the user picks a stock.</summary>
        private void Stock(string symbol)
        {
            Field<TextBox>("cbStock").Text = symbol;
            // The handler is called directly with Keys.Return instead of simulating a key press,
            // so it runs without the stock box needing focus.
            Call(Box, "cbStock_KeyDown", Field<TextBox>("cbStock"), new KeyEventArgs(Keys.Return));
        }

        /// <summary>Fills the box and presses Send; the message or confirmation box it opens.</summary>
        private frmOrderFormConfirm Send(Button side, string symbol, string volume, string price, string pin)
        {
            // A confirmation still open from an earlier Send is dismissed with OK first; the
            // wrong-PIN test sends four times in a row and depends on this.
            if (Confirm != null && Confirm.Visible)
                Peek<Button>(Confirm, "btnOK").PerformClick();
            side.PerformClick();
            Stock(symbol);
            Field<NumericUpDown>("nudVolume").Text = volume;
            Field<NumericUpDown>("nudPrice").Text = price;
            Field<TextBox>("tbPincode").Text = pin;
            frmOrderFormConfirm before = Confirm;
            Field<Button>("btnSend").PerformClick();
            // Waits for a different, visible confirmation instance and for the send worker to
            // finish, so the returned form holds the final answer.
            Assert.True(WaitFor(() => Confirm != before && Confirm.Visible && !Field<System.ComponentModel.BackgroundWorker>("bgwSendOrder").IsBusy));
            return Confirm;
        }

        /// <summary>
        /// Reads a label on the message form, used for the refusal texts in lbMessage.
        /// </summary>
        private static string Text(frmOrderFormConfirm box, string label) { return Peek<Label>(box, label).Text; }

        private RecordItem Row(long orderNo)
        {
            // Returns null while the feed has not yet added the order; callers poll it inside
            // WaitFor.
            return Enumerable.Range(0, Orders.Rows).Select(i => Orders.Records(i)).FirstOrDefault(r => r.Fields("order_no").Text.ToString() == orderNo.ToString());
        }

        /// <summary>
        /// Read under the broker's Gate lock, which every test takes before touching the server's
        /// order list.
        /// </summary>
        private long LastOrderNo { get { lock (server.Broker.Gate) return server.Broker.Orders.Max(o => o.Number); } }

        [Fact]
        public void ABuyAndASellAreVerifiedConfirmedSentAndListedThroughTheFeed()
        {
            SignIn();
            // The price is ALPHA's last trade on the feed, formatted by Market.F2, so the buy is
            // placed at a traded price.
            string last = Market.F2(server.Feed.Last(server.Market.Find("ALPHA")));
            frmOrderFormConfirm confirm = Send(Field<Button>("btnBuy"), "ALPHA", "100", last, "1234");
            Assert.Equal(frmOrderFormConfirm.OpenStyle.ConfirmSendNew, confirm.OpenFormStyle);
            Assert.Contains("Buy : ‘ALPHA’", confirm.OrderParam);
            Peek<Button>(confirm, "btnOK").PerformClick();
            // 500107 is the next number after 500106, the highest the server starts with; both the
            // loading label and the grid row must show it.
            Assert.True(WaitFor(() => Field<Label>("lbLoading").Text == "New Order Number 500107" && Row(500107) != null));
            Assert.Contains("OnPincodeChanged", log);
            // The volume cell holds a long and the price cell a string, so the expected array
            // mixes 100L with the text of the last price.
            Assert.Equal(new object[] { "Buy", "ALPHA", 100L, last, "O" }, new[] { "side", "stock", "volume", "price", "status" }.Select(c => Row(500107).Fields(c).Text));

            // Match runs the stopped tapes once; the row's status then turns to M without the test
            // reloading anything.
            StandIn.Server.Broker.Orders.Match(server);
            Assert.True(WaitFor(() => "M".Equals(Row(500107).Fields("status").Text)));

            // The second order gets the next number, 500108, whichever side it is.
            confirm = Send(Field<Button>("btnSell"), "BETA", "100", "112.00", "1234");
            Assert.Contains("Sell : ‘BETA’", confirm.OrderParam);
            Peek<Button>(confirm, "btnOK").PerformClick();
            Assert.True(WaitFor(() => Row(500108) != null && "Sell".Equals(Row(500108).Fields("side").Text)));
        }

        [Fact]
        public void EnterFromTheVolumeBoxSelectsThePriceSoTypedTextReplacesIt()
        {
            SignIn();
            Field<TextBox>("tbPincode").Text = "1234";
            // Two rounds check that the second price replaces the first in the edit box rather
            // than being appended to it.
            foreach (string typed in new[] { "25.50", "25.75" })
            {
                Field<Button>("btnBuy").PerformClick();
                Stock("ALPHA");
                Field<NumericUpDown>("nudVolume").Text = "300";
                // Enter in the volume box moves focus to the price box's inner TextBox; the test
                // types through SelectedText, which replaces only the selected text.
                Call(Box, "nudVolume_KeyDown", Field<NumericUpDown>("nudVolume"), new KeyEventArgs(Keys.Return));
                TextBox edit = Field<NumericUpDown>("nudPrice").Controls.OfType<TextBox>().Single();
                Assert.True(WaitFor(() => edit.Focused));
                edit.SelectedText = typed;
                // Enter in the price box opens the confirmation without a press of Send.
                Call(Box, "nudPrice_KeyDown", Field<NumericUpDown>("nudPrice"), new KeyEventArgs(Keys.Return));
                Assert.True(WaitFor(() => Confirm != null && Confirm.Visible));
                Assert.Contains("Price : " + typed, Confirm.OrderParam);
                // Cancel closes the confirmation without sending, so the loop can start over.
                Peek<Button>(Confirm, "btnCancel").PerformClick();
            }
        }

        [Fact]
        public void AnOrderPastTheCeilingOrNotABoardLotIsRefusedWithTheServersMessage()
        {
            SignIn();
            frmOrderFormConfirm box = Send(Field<Button>("btnBuy"), "ALPHA", "100", "40.00", "1234");
            // ShowBox is the style of a plain message; an accepted order would give ConfirmSendNew
            // instead.
            Assert.Equal(frmOrderFormConfirm.OpenStyle.ShowBox, box.OpenFormStyle);
            Assert.StartsWith("Price 40.00 is over the ceiling", Text(box, "lbMessage"));
            box = Send(Field<Button>("btnBuy"), "ALPHA", "150", "26.00", "1234");
            Assert.Equal("Volume 150 is not a multiple of the board lot 100.", Text(box, "lbMessage"));
            Assert.Equal(500106, LastOrderNo);
        }

        [Fact]
        public void AWrongPinIsRefusedAndTheThirdLocksThePin()
        {
            SignIn();
            // The platform may ask from another thread: the answer and its message still come back.
            bool valid = false;
            // Both messages start as "x", so a call that left its ref argument unchanged fails the
            // check; the good PIN's message itself is not checked.
            string message = "x", empty = "x";
            var asker = new System.Threading.Thread(() => { valid = setup.Panel.VerifyPincode("1234", ref message); setup.Panel.VerifyPincode("", ref empty); });
            asker.Start();
            Assert.True(WaitFor(() => !asker.IsAlive));
            Assert.True(valid);
            Assert.Equal("Pincode is empty!!!", empty);
            frmOrderFormConfirm box = Send(Field<Button>("btnBuy"), "ALPHA", "100", "26.00", "9999");
            // The count in the message comes from the static wrong-PIN counter the constructor
            // resets, so it reads 1/3 only in a fresh test.
            Assert.Equal("Invalid pincode (1/3).", Text(box, "lbMessage"));
            Send(Field<Button>("btnBuy"), "ALPHA", "100", "26.00", "9999");
            Send(Field<Button>("btnBuy"), "ALPHA", "100", "26.00", "9999");
            // After three wrong PINs, even the right PIN is refused with the lock message, and no
            // order reaches the broker.
            Assert.StartsWith("*** Pincode Locked. ***", Text(Send(Field<Button>("btnBuy"), "ALPHA", "100", "26.00", "1234"), "lbMessage"));
            Assert.Equal(500106, LastOrderNo);
        }

        [Fact]
        public void BuyLimitAndOnHandFollowTheStockAndTheAccountAndASwitchRaisesOnAccountChanged()
        {
            SignIn();
            Stock("BETA");
            // 500 at the start of the day, 300 sold; the cash and that sale less the open buy of 1,000 ALPHA at 24.50.
            Assert.True(WaitFor(() => Field<Label>("tbOnHand").Text == "200"));
            Assert.Equal("193,919", Field<Label>("tbBuyLimit").Text);
            Stock("GAMMA");
            Assert.True(WaitFor(() => Field<Label>("tbOnHand").Text == "0"));

            // Choosing another account reloads on-hand for the stock still selected, GAMMA, and
            // raises OnAccountChanged to the host, which the log records with the account.
            Field<ComboBox>("cbAccount").SelectedItem = "0012345-6";
            Assert.True(WaitFor(() => log.Contains("OnAccountChanged: 0012345-6 B") && Field<Label>("tbOnHand").Text == "3,000"));
            // For this account, both the buy-limit caption and its figure change.
            Assert.Equal("PP", Field<Label>("lbBuyLimit").Text);
            Assert.Equal("680,980", Field<Label>("tbBuyLimit").Text);
        }

        [Fact]
        public void SideButtonsPriceStepsValidityAndConditionChoicesGoIntoTheOrder()
        {
            SignIn();
            Field<Button>("btnSell").PerformClick();
            // _showSide holds the side as one letter, S after Sell.
            Assert.Equal("S", Field<string>("_showSide"));
            Stock("ALPHA");
            NumericUpDown price = Field<NumericUpDown>("nudPrice");
            price.Text = "25.00";
            // Price steps: from 25.00, one up gives 25.25, then two downs give 25.00 and 24.90, so
            // the step below 25.00 is smaller than the step above it.
            price.UpButton();
            Assert.Equal("25.25", price.Text);
            price.DownButton();
            price.DownButton();
            Assert.Equal("24.90", price.Text);

            ComboBox condition = Field<ComboBox>("cbPriceCondition"), validity = Field<ComboBox>("cbValidity");
            Field<CheckBox>("chkCondition").Checked = true;
            Assert.True(validity.Visible);
            // ATO sets validity to IOC and clears the price to 0; selecting Limit again restores
            // DAY.
            condition.SelectedItem = "ATO";
            Assert.Equal("IOC", validity.Text);
            Assert.Equal(0m, price.Value);
            condition.SelectedItem = "Limit";
            Assert.Equal("DAY", validity.Text);
            // DATE enables the date picker; the test then picks CANCEL, which is the validity that
            // reaches the broker.
            validity.SelectedItem = "DATE";
            Assert.True(Field<DateTimePicker>("dtpValidityDate").Enabled);
            validity.SelectedItem = "CANCEL";

            // Switching to Buy after these choices keeps the CANCEL validity, as the broker's
            // stored order shows.
            Field<Button>("btnBuy").PerformClick();
            Field<NumericUpDown>("nudVolume").Text = "100";
            price.Text = "25.00";
            Field<TextBox>("tbPincode").Text = "1234";
            Field<Button>("btnSend").PerformClick();
            Assert.True(WaitFor(() => Confirm != null && Confirm.OpenFormStyle == frmOrderFormConfirm.OpenStyle.ConfirmSendNew));
            Peek<Button>(Confirm, "btnOK").PerformClick();
            Assert.True(WaitFor(() => LastOrderNo == 500107));
            BrokerState.Order order = server.Broker.Orders.Last();
            // The broker stores the side as B and the validity in Condition.
            Assert.Equal(new[] { "B", "ALPHA", "25.00", "CANCEL" }, new[] { order.Side, order.Symbol, order.Price, order.Condition });
        }

        [Fact]
        public void SmartOneClickPrefillsTheBoxAndAsksToConfirm()
        {
            SignIn();
            Field<TextBox>("tbPincode").Text = "1234";
            // Side and symbol are passed in lower case; the box shows them as S and BETA.
            setup.Panel.SetSmartOneClick("s", "beta", "112.50", 200);
            Assert.Equal("S", Field<string>("_showSide"));
            Assert.Equal("BETA", Field<TextBox>("cbStock").Text);
            Assert.Equal("112.50", Field<NumericUpDown>("nudPrice").Text);
            Assert.Equal("200", Field<NumericUpDown>("nudVolume").Text);
            // The prefill opens the confirmation by itself, with no press of Send.
            Assert.True(WaitFor(() => Confirm != null && Confirm.OpenFormStyle == frmOrderFormConfirm.OpenStyle.ConfirmSendNew));
            Assert.Contains("Sell : ‘BETA’\nVolume : 200", Confirm.OrderParam);
        }

        [Fact]
        public void TheHostsSendLineSendsAnOrderThroughReciveSendNewOrder()
        {
            SignIn();
            // The host line is pipe-separated: side, symbol, price, volume, PIN, a 0 field the
            // test does not check, and the account.
            Assert.Equal("code=0, message=OK, ordernumber=500107", setup.Command("send B|ALPHA|25.50|200|1234|0|0012345-1"));
            Assert.Equal(new[] { "0012345-1", "B", "25.50" }, new[] { server.Broker.Orders.Last().Account, server.Broker.Orders.Last().Side, server.Broker.Orders.Last().Price });
            // A wrong PIN comes back as code -2 and sends nothing.
            Assert.StartsWith("code=-2, message=Invalid pincode", setup.Command("send B|ALPHA|25.50|200|0000|0|0012345-1"));
            // A broker whose verify leaves the buy limit to the send: the order refused there is reported as failed.
            ApplicationInfo.IsSupportFreewill = true;
            try
            {
                Assert.StartsWith("code=-4, message=Fail >> Insufficient buy limit", setup.Command("send B|ALPHA|25.50|100000|1234|0|0012345-1"));
            }
            finally
            {
                // Reset in finally because the flag is static and would change verification for
                // every later test.
                ApplicationInfo.IsSupportFreewill = false;
            }
        }

        [Fact]
        public void TheHostsEquityLineGivesTheMarketValueOfTheAccountAsked()
        {
            SignIn();
            // The host line answers with thousands separators and two decimals; GetEquity, called
            // below from another thread, returns the same value as a decimal.
            Assert.Equal("110,250.00", setup.Command("equity 0012345-6"));
            Assert.Equal("47,600.00", setup.Command("equity 0012345-1"));
            decimal equity = 0;
            var asker = new System.Threading.Thread(() => equity = setup.Panel.GetEquity("0012345-6"));
            asker.Start();
            Assert.True(WaitFor(() => !asker.IsAlive));
            Assert.Equal(110250m, equity);
        }

        [Fact]
        public void VerifyParamRefusesAnEmptySymbolAnEmptyVolumeAndAnIcebergOverTheVolume()
        {
            SignIn();
            Assert.Equal("Invalid Stock Symbol!.", Text(Send(Field<Button>("btnBuy"), "", "100", "25.00", "1234"), "lbMessage"));
            Assert.Equal("Invalid Volume [More than Zero]!", Text(Send(Field<Button>("btnBuy"), "ALPHA", "", "25.00", "1234"), "lbMessage"));
            // After the empty-volume refusal the box still holds ALPHA, so only the volume and the
            // iceberg are set before sending.
            Field<NumericUpDown>("nudVolume").Text = "100";
            Field<TextBox>("tbIceberg").Text = "200";
            Field<Button>("btnSend").PerformClick();
            // Confirm is read right after the click, so this refusal has to be shown before the
            // click returns.
            Assert.Equal("Iceberg Volume is Greater than Volume", Text(Confirm, "lbMessage"));
            Assert.Equal(500106, LastOrderNo);
        }
    }
}
