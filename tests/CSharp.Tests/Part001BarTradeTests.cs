using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using fenmeVan;
using fenriVan.Common.NASDAQ.BIZ.RealtimeMessage;
using fenriVan.Control.NASDAQ.IntzaGrid.SortTableGrid;
using Xunit;

namespace CSharp.Tests
{
    /// <summary>
    /// 001's side panel as BarTradeHost shows it (the panel and its main node) against a stand-in server of its own:
    /// sign-in, its steps, the feed, the order poll, the heartbeat and logout. Dialogs that the panel opens are
    /// answered by Answer, and their captions kept in Dialogs.
    /// </summary>
    public class Part001BarTradeTests : PanelTest
    {
        private readonly List<string> Dialogs = new List<string>();
        /// <summary>Answers one open dialog (true: answered); by default a message box is closed with Yes.</summary>
        private Func<Form, bool> Answer = f => false;

        public Part001BarTradeTests()
        {
            // ApplicationInfo's members are static and outlive a test, so the broker id is cleared
            // before each sign-in.
            ApplicationInfo.BrokerId = 0;
            AnswerDialogs(open =>
            {
                // A dialog that Answer took (true) is left to it; otherwise only message boxes are
                // recorded by caption and answered.
                if (!Answer(open) && open.GetType().Name.Contains("MessageBox"))
                {
                    Dialogs.Add(open.Text);
                    open.DialogResult = DialogResult.Yes;
                }
            });
        }

        /// <summary>
        /// With null credentials the login box is left for the test to fill; with credentials the
        /// sign-in starts at once, as the tests that pass them show.
        /// </summary>
        private void Open(string user, string password)
        {
            setup.Create(form, server.BaseUrl, user, password);
        }

        /// <summary>
        /// Each completed sign-in logs an OnStartMain line, so tests that sign in again count these
        /// lines instead.
        /// </summary>
        private bool Started { get { return log.Any(l => l.StartsWith("OnStartMain")); } }

        private static SortGrid Grid(Control box)
        {
            // Single fails the test when the box holds no grid, or more than one.
            return box.Controls.OfType<SortGrid>().Single();
        }

        /// <summary>
        /// Packs an order line behind an E, like the other feed lines here, and publishes it to the
        /// user under the broker's Gate lock; the line is returned so a test can look for its
        /// "OnFeedIn: " log entry.
        /// </summary>
        private string Publish(string user, long orderNo, string account, string side)
        {
            string line = "E" + new OrderInfoClient().Pack("", "", "", orderNo, side, "ALPHA", 100, "25.00", 25m, 0, 0m, 0, account, "0", "", "O", "", "10:00:00", "DAY", 0m, "1I", 0, "", "", "");
            lock (server.Broker.Gate)
                server.Broker.Publish(user, line);
            return line;
        }

        [Fact]
        public void LoginBoxListsTheDirectorysBrokersAndSignsInToTheAccountsAndStocks()
        {
            Open(null, null);
            ComboBox brokers = Peek<ComboBox>(setup.Panel, "cbBroker");
            Assert.Equal(new[] { "Select Broker", "Stand-in Securities", "Example Brokerage" },
                brokers.Items.Cast<KeyValuePair<int, string>>().Select(b => b.Value));

            // The broker is picked by its key, not by its position in the list.
            brokers.SelectedValue = 88;
            Peek<TextBox>(setup.Panel, "tbUser").Text = "demo";
            Peek<TextBox>(setup.Panel, "tbPass").Text = "demo123";
            Peek<Button>(setup.Panel, "btnLogin").PerformClick();
            // The click can return before OnStartMain is logged, so the sign-in is waited for.
            Assert.True(WaitFor(() => Started));

            ucSendOrder_NewDesign orderBox = Peek<ucSendOrder_NewDesign>(setup.Panel, "SendOrderBoxNew");
            Assert.Equal(new[] { "0012345-1", "0012345-6" }, Peek<ComboBox>(orderBox, "cbAccount").Items.Cast<string>());
            Assert.Contains("ALPHA", Peek<TextBox>(orderBox, "cbStock").AutoCompleteCustomSource.Cast<string>());
            // The buy limit and the realtime label can still change after OnStartMain, so they are
            // waited for; the realtime label is expected to leave red.
            Assert.True(WaitFor(() => Peek<Label>(orderBox, "tbBuyLimit").Text == "193,919"));
            Assert.Equal("Orders of 0012345-1", Peek<Label>(Peek<Control>(setup.Panel, "ViewOrderBoxNew"), "lbAccount").Text);
            Assert.True(WaitFor(() => Peek<Label>(orderBox, "lbRealtime").BackColor != Color.Red));
            Assert.Empty(Dialogs);
        }

        [Fact]
        public void AWrongPasswordIsRefusedWithTheServersMessage()
        {
            Open("demo", "wrong");
            // The refusal comes back as a message box captioned Login, while the server's text is
            // kept in the panel's private field.
            Assert.True(WaitFor(() => Dialogs.Count > 0));
            Assert.Equal("Login", Dialogs[0]);
            Assert.Equal("Invalid username or password.", Peek<string>(setup.Panel, "_loginResultMessage"));
            Assert.False(ApplicationInfo.IsAreadyLogin);
            Assert.False(Started);
            // A server that cannot be reached is reported as such, not with the last sign-in's refusal.
            server.Stop();
            Peek<TextBox>(setup.Panel, "tbUser").Text = "demo";
            Peek<TextBox>(setup.Panel, "tbPass").Text = "demo123";
            Peek<Button>(setup.Panel, "btnLogin").PerformClick();
            // With the server stopped, the retry's box has an empty caption rather than the
            // earlier refusal.
            Assert.True(WaitFor(() => Dialogs.Contains("")));
            // The extra second gives a late second Login box time to show before the count is
            // checked.
            WaitFor(() => false, 1000);
            Assert.Single(Dialogs, "Login");
        }

        [Fact]
        public void TwoFactorSignInAsksForTheOneTimePasswordSentToThePhone()
        {
            string wrongAnswer = null;
            // Answer handles the two-factor forms: the phone form is accepted, and the OTP form is
            // filled from the server's session under the client's KEY_ID.
            Answer = f =>
            {
                if (f is frmShowPhoneNO)
                    f.DialogResult = DialogResult.Yes;
                else if (f is frmVerifyOTP)
                {
                    string otp;
                    lock (server.Broker.Gate)
                        otp = server.Broker.SessionOf(ApplicationInfo.KEY_ID)?.Otp ?? string.Empty;
                    // Until the server has issued an OTP, the form is claimed but left open, so
                    // the 100 ms timer offers it again on a later tick.
                    if (otp.Length == 0)
                        return true;
                    // The first try sends the OTP with an x in front and keeps the refusal from
                    // lbResult; once wrongAnswer is set, the real OTP is entered.
                    Peek<TextBox>(f, "tbOTP").Text = wrongAnswer == null ? "x" + otp : otp;
                    Peek<Button>(f, "btnVerify").PerformClick();
                    if (wrongAnswer == null)
                        wrongAnswer = Peek<Label>(f, "lbResult").Text;
                }
                else
                    return false;
                // Returning true stops the default handler from also acting on these forms.
                return true;
            };
            Open("trader2", "pass2");
            Assert.True(WaitFor(() => Started));
            Assert.Equal("Invalid OTP, please try again.", wrongAnswer);
        }

        [Fact]
        public void DecliningTheEtfDisclaimerEndsTheSignIn()
        {
            bool shown = false;
            StandIn.Server.Broker.BrokerState.Session session = null;
            Answer = f =>
            {
                if (!(f is fenriVan.BarTrade.NASDAQ.frmETFDisclaimer))
                    return false;
                // The disclaimer is recognised by the text of its single text box, and the session
                // is read from the server before Cancel so the test can watch it end.
                shown = f.Controls.OfType<TextBox>().Single().Text.StartsWith("ETF DISCLAIMER");
                lock (server.Broker.Gate)
                    session = server.Broker.SessionOf(ApplicationInfo.KEY_ID);
                f.DialogResult = DialogResult.Cancel;
                return true;
            };
            Open("alice", "alice1");
            // Cancel clears the sign-in flag; the further half second gives a late OnStartMain
            // time to appear before the test checks that it did not.
            Assert.True(WaitFor(() => shown && !ApplicationInfo.IsAreadyLogin));
            WaitFor(() => false, 500);
            Assert.False(Started);
            // KEY_ID is back to the value PanelTest set before the sign-in.
            Assert.Equal("YOUR_DEFAULT_KEY_ID", ApplicationInfo.KEY_ID);
            // The session that signed in is closed on the server.
            Assert.True(WaitFor(() => session.Ended == "expire"));
        }

        [Fact]
        public void FeedLinesReachTheBoxesByTypeAndAccount()
        {
            Open("demo", "demo123");
            SortGrid orders = Grid(Peek<Control>(setup.Panel, "ViewOrderBoxNew"));
            // The account shown after sign-in has four orders, so the wait starts from that count.
            Assert.True(WaitFor(() => Started && orders.Rows == 4));
            // Order 7001 goes to the other account and order 7002 to the shown one, then a
            // broadcast follows; all three reach the panel's feed log.
            Publish("demo", 7001, "0012345-6", "B");
            string mine = Publish("demo", 7002, "0012345-1", "S");
            lock (server.Broker.Gate)
                server.Broker.Publish("demo", "E" + new BroadCastOrderMessageClient().Pack("0012345-1", "", "R1", "RF", "", "Sending command fails"));
            Assert.True(WaitFor(() => log.Count(l => l.StartsWith("OnFeedIn")) == 3));
            Assert.Contains("OnFeedIn: " + mine, log);

            SortGrid broadcasts = Grid(Peek<Control>(setup.Panel, "BcBox"));
            // Only 7002 joins the orders grid, at the top, and the broadcast box gets one row,
            // expected to begin with that sold order's text.
            Assert.True(WaitFor(() => orders.Rows == 5 && broadcasts.Rows == 1));
            Assert.Equal("7002", orders.Records(0).Fields("order_no").Text);
            Assert.StartsWith("#7002 Sell ALPHA", broadcasts.Records(0).Fields("message").Text.ToString());
        }

        [Fact]
        public void TheOrderPollAsksForTheOrdersAndFeedsTheirState()
        {
            Open("demo", "demo123");
            SortGrid orders = Grid(Peek<Control>(setup.Panel, "ViewOrderBoxNew"));
            Assert.True(WaitFor(() => Started && orders.Rows == 4));
            // The grid is emptied so that the single row that appears is the poll's.
            orders.Rows = 0;
            ApplicationInfo.AddOrderNoToAutoRefreshList("500101", 0);
            // The entry's time is set a minute back, after which the poll fetches order 500101 and
            // then drops it from the list, as the last assertion checks.
            ApplicationInfo.AutoGetOrderNoList["500101"] = DateTime.Now.AddMinutes(-1);
            Assert.True(WaitFor(() => orders.Rows == 1));
            Assert.Equal(("500101", "O", 1000L), (orders.Records(0).Fields("order_no").Text, orders.Records(0).Fields("status").Text, (long)orders.Records(0).Fields("volume").Text));
            Assert.Empty(ApplicationInfo.AutoGetOrderNoList);
        }

        [Fact]
        public void AKickFromTheHeartbeatLocksTheSessionUnderItsBoxAndSigningInAgainBringsBackTheFeed()
        {
            Open("demo", "demo123");
            Assert.True(WaitFor(() => Started));
            Control sendBox = Peek<Control>(setup.Panel, "SendOrderBoxNew");
            bool lockedUnderTheBox = false;
            DateTime until = DateTime.Now.AddSeconds(15);
            // the heartbeat's error box is left open until the panel has locked under it
            Answer = f => f.Text.Contains("HeartBeat") && !(lockedUnderTheBox |= !sendBox.Visible) && DateTime.Now < until;
            // The heartbeat timer's interval is cut to 300 ms so the kick is noticed within the
            // wait.
            Peek<System.Timers.Timer>(setup.MainNode, "timerHeartBeat").Interval = 300;
            lock (server.Broker.Gate)
                server.Broker.Kick("demo");
            Assert.True(WaitFor(() => ApplicationInfo.SessionLock));
            Assert.True(WaitFor(() => Peek<Label>(setup.Panel, "lbSessionLock").Text == "Another sign with the same user!."));
            Assert.Contains(log, l => l == "OnSessionLock (main node): True Another sign with the same user!.");
            Assert.True(WaitFor(() => Dialogs.Any(d => d.Contains("HeartBeat"))));
            // The panel had locked, hiding the send box, before the heartbeat box was answered.
            Assert.True(lockedUnderTheBox);

            // Signing in again logs a second OnStartMain and shows the send box; a published order
            // then reaches the feed log again, and the broadcast box gets its row.
            Peek<Button>(setup.Panel, "btnResignon").PerformClick();
            Assert.True(WaitFor(() => log.Count(l => l.StartsWith("OnStartMain")) == 2 && sendBox.Visible));
            string line = Publish("demo", 7003, "0012345-1", "B");
            Assert.True(WaitFor(() => log.Contains("OnFeedIn: " + line)));
            Assert.True(WaitFor(() => Grid(Peek<Control>(setup.Panel, "BcBox")).Rows == 1));
        }

        [Fact]
        public void LogoutAsksThenEndsTheSessionOnTheServerAndTheNextSignInTakesBackTheAccount()
        {
            Open("demo", "demo123");
            Assert.True(WaitFor(() => Started));
            var session = server.Broker.SessionOf(ApplicationInfo.KEY_ID);
            Control sendBox = Peek<Control>(setup.Panel, "SendOrderBoxNew");
            // Switching to the second account before logout lets the test see the server keep it
            // in the user's CURRENT_ACCOUNT config.
            Peek<ComboBox>(sendBox, "cbAccount").SelectedItem = "0012345-6";
            Assert.True(WaitFor(() => log.Contains("OnAccountChanged: 0012345-6 B")));
            // The Logout message box is answered Yes, after which the server session ends as
            // expire.
            Peek<Button>(sendBox, "btnLogout").PerformClick();
            Assert.True(WaitFor(() => session.Ended == "expire"));
            Assert.Equal("Logout", Dialogs[0]);
            Assert.True(WaitFor(() => Peek<Label>(setup.Panel, "lbSessionLock").Text == "Logout Successful."));
            Assert.Equal("0012345-6", session.User.Config["CURRENT_ACCOUNT"]);
            Assert.Single(Dialogs);

            // On the next sign-in the account comes back from the server's config, and the order
            // view follows it.
            Peek<Button>(setup.Panel, "btnResignon").PerformClick();
            Assert.True(WaitFor(() => log.Count(l => l.StartsWith("OnStartMain")) == 2));
            Assert.Equal("0012345-6", ApplicationInfo.AccInfo.CurrentAccount);
            Assert.True(WaitFor(() => Peek<Label>(Peek<Control>(setup.Panel, "ViewOrderBoxNew"), "lbAccount").Text == "Orders of 0012345-6"));
        }
    }
}
