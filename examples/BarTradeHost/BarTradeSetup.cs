using System;
using System.Data;
using System.Linq;
using System.Windows.Forms;
using fenmeVan;
using fenriVan.Common.NASDAQ.BIZ.RealtimeMessage;

namespace BarTradeHost
{
    /// <summary>
    /// What the trading platform does with 001's side panel: the visible panel and a hidden main node (the
    /// instance that holds the feed, the heartbeat and the order poll), the stand-in server's URLs and the login
    /// fields for Init, StartMainNode when the panel has signed in, the main node's feed lines, session lock,
    /// realtime status and logout handed on to the panel, UnInit (as a logout does; a kick does not) and Init again
    /// when the locked panel asks to sign in, the stock, account and realtime status of the panel and of the
    /// horizontal bar handed to the other, the platform's other calls from console lines (Command), every event
    /// written to Log.
    /// </summary>
    public class BarTradeSetup
    {
        public BarTrade_NewDesign Panel { get; private set; }
        public BarTrade_NewDesign MainNode { get; private set; }
        /// <summary>The horizontal order bar, when asked for: put into the form after login.</summary>
        public ucSendOrder_Horizontal Bar { get; private set; }

        /// <summary>One line for each event of the panel or the main node.</summary>
        public event Action<string> Log;

        private string _realtime = string.Empty;

        /// <summary>
        /// Init's parameter: the service URLs of the stand-in server at serverUrl ("http://127.0.0.1:port/"); with a
        /// user the panel signs in at once, without one it shows its login box with the broker list.
        /// </summary>
        public static string InitArgs(string serverUrl, string user, string password)
        {
            string service = serverUrl + "Service.asmx";
            return "webserverurl=" + service + ";weborder_url=" + service + ";webalert_url=" + service + ";webmain_url=" + serverUrl +
                ";i2info_url=" + serverUrl + "i2info" + (string.IsNullOrEmpty(user) ? ";showloginbox=true" : ";showloginbox=false;userid=" + user + ";passefin=" + password);
        }

        /// <summary>
        /// Puts the panel on the right of form (the platform's main window, which the deal-data window opens in), its
        /// main node hidden beside it, and calls Init; with horizontal the order bar below it after login.
        /// </summary>
        public void Create(Form form, string serverUrl, string user, string password, bool horizontal = false)
        {
            MainNode = new BarTrade_NewDesign { MainNode = true, Name = "MainNode", Visible = false };
            Panel = new BarTrade_NewDesign { Name = "BarTrade", Dock = DockStyle.Right, Width = 430 };
            form.Controls.Add(MainNode);
            form.Controls.Add(Panel);
            IntPtr handle = MainNode.Handle;

            Panel.OnStartMain += () =>
            {
                Write("OnStartMain: user " + ApplicationInfo.UserLoginID + ", accounts " + string.Join(",", ApplicationInfo.AccInfo.Items.Keys) + ", " + ApplicationInfo.StockInfo.Items.Count + " stocks");
                MainNode.Init();
                MainNode.StartMainNode();
                if (horizontal)
                    CreateBar(form);
            };
            MainNode.OnFeedIn += message =>
            {
                Write("OnFeedIn: " + message);
                Panel.DataIn(message);
                if (Bar != null && Bar.IsHandleCreated)
                    Bar.BeginInvoke(new Action(() => Bar.ReceiveMessage(new BroadcastMessageFactory().CreateSETMessage(message.Substring(1)))));
            };
            MainNode.OnSessionLock += (isLock, message) =>
            {
                Write("OnSessionLock (main node): " + isLock + " " + message);
                if (isLock)
                    Panel.SetSessionLock(true);
                if (isLock && Bar != null)
                    Bar.SetSessionLock(true);
            };
            MainNode.OnUpdateRealtimeStatus += (connected, isActive) =>
            {
                if (_realtime != connected + "/" + isActive)
                    Write("OnUpdateRealtimeStatus: connected " + connected + ", active " + isActive);
                _realtime = connected + "/" + isActive;
                Panel.UpdateRealtimeStatus(connected, isActive);
                // the bar is given what the panel gives its own order box
                if (Bar != null)
                    Bar.UpdateRealtimeStatus(connected, !isActive);
            };
            Panel.OnLogout += () =>
            {
                Write("OnLogout");
                MainNode.SetLogout();
            };
            MainNode.OnLogout += () =>
            {
                Write("OnLogout (main node): session ended");
                Panel.SetSessionLock(true);
            };
            Panel.OnLoadInfoComplete += ds => Write("OnLoadInfoComplete: " + (ds == null ? 0 : ds.Tables.Count) + " tables");
            Panel.OnSessionLock += (isLock, message) => Write("OnSessionLock: " + isLock + " " + message);
            Panel.OnStockChanged += stock =>
            {
                Write("OnStockChanged: " + stock);
                if (Bar != null)
                    Bar.SetCurrentSymbol(stock);
            };
            Panel.OnAccountChanged += (account, type) =>
            {
                Write("OnAccountChanged: " + account + " " + type);
                Panel.SwitchAccount(account, type);
                if (Bar != null)
                    Bar.SetSwitchAccount();
            };
            Panel.OnPincodeChanged += pincode => Write("OnPincodeChanged");
            Panel.OnMsgLog += message => Write("OnMsgLog: " + message);
            MainNode.OnMsgLog += message => Write("OnMsgLog (main node): " + message);
            Panel.OnMouseDown += () => Write("OnMouseDown");
            Panel.OnLogin += () =>
            {
                Write("OnLogin");
                Panel.UnInit(false);
                Panel.Init(InitArgs(serverUrl, user, password));
            };

            Panel.SetParentForm(form);
            Panel.Init(InitArgs(serverUrl, user, password));
        }

        /// <summary>The horizontal order bar below the panel, initialised like the panel's order box; its logout signs the panel out.</summary>
        private void CreateBar(Form form)
        {
            if (Bar == null)
            {
                Bar = new ucSendOrder_Horizontal { Name = "Horizontal", Dock = DockStyle.Bottom };
                Bar.OnStockChanged += stock =>
                {
                    Write("OnStockChanged (bar): " + stock);
                    Panel.SetCurrentStock(stock);
                };
                Bar.OnAccountChanged += (account, type) =>
                {
                    Write("OnAccountChanged (bar): " + account + " " + type);
                    Panel.SetAccountToChild(account, type);
                    Panel.SwitchAccount(account, type);
                };
                Bar.OnMsgLog += message => Write("OnMsgLog (bar): " + message);
                Bar.OnSessionLock += (isLock, message) => Write("OnSessionLock (bar): " + isLock + " " + message);
                Bar.OnLogout += () =>
                {
                    Write("OnLogout (bar)");
                    Panel.UnInit(true);
                    MainNode.SetLogout();
                };
                // Mono wraps an AutoSize label at its MinimumSize width instead of widening it: room for 7 digits
                foreach (Control figure in Bar.Controls.Find("tbBuyLimit", true).Concat(Bar.Controls.Find("tbOnHand", true)))
                    figure.MinimumSize = new System.Drawing.Size(80, 0);
                form.ClientSize = new System.Drawing.Size(Math.Max(form.ClientSize.Width, Bar.Width), form.ClientSize.Height + Bar.Height);
                form.Controls.Add(Bar);
            }
            Bar.InitAccount();
            Bar.Init();
        }

        /// <summary>
        /// One console line of the platform's calls, on the panel or, named bar..., on the horizontal bar; returns what
        /// the call gives back. Values are separated by '|': send side|symbol|price|volume|pin|ttf|account (the panel's
        /// own parameter), barsend account|symbol|side|volume|price|ttf|pin, oneclick and baroneclick
        /// side|symbol|price|volume, stock SYMBOL, account ACCOUNT, active SendOrder|ViewOrder|BCBox, pin PIN,
        /// equity ACCOUNT, credit account|symbol[|nvdr].
        /// </summary>
        public string Command(string line)
        {
            string[] words = line.Trim().Split(new[] { ' ' }, 2);
            string[] v = words.Length > 1 ? words[1].Split('|') : new string[0];
            switch (words[0])
            {
                case "send":
                    return Rows(Panel.ReciveSendNewOrder(words[1]));
                case "barsend":
                    return Rows(Bar.ReciveSendNewOrder(v[0], v[1], v[2], long.Parse(v[3]), v[4], int.Parse(v[5]), v[6]));
                case "oneclick":
                    Panel.SetSmartOneClick(v[0], v[1], v[2], long.Parse(v[3]));
                    return "done";
                case "baroneclick":
                    Bar.SetSmartOneClick(v[0], v[1], v[2], long.Parse(v[3]), false);
                    return "done";
                case "stock":
                    Panel.SetCurrentStock(v[0]);
                    return "done";
                case "account":
                    string type = ApplicationInfo.AccInfo.Items[v[0]].AccountType;
                    Panel.SetAccountToChild(v[0], type);
                    Panel.SwitchAccount(v[0], type);
                    if (Bar != null)
                        Bar.SetSwitchAccount();
                    return "done";
                case "active":
                    Panel.SetActiveControl((BarTrade_NewDesign.BarTradeControl)Enum.Parse(typeof(BarTrade_NewDesign.BarTradeControl), v[0], true));
                    return "done";
                case "pin":
                    string message = string.Empty;
                    return Panel.VerifyPincode(v[0], ref message) + " " + message;
                case "equity":
                    return Panel.GetEquity(v[0]).ToString("#,##0.00");
                case "credit":
                    return Rows(Panel.GetCredit(v[0], v[1], v.Length > 2 && v[2] == "nvdr"));
                default:
                    return "no such call";
            }
        }

        private static string Rows(DataSet ds)
        {
            return string.Join("; ", ds.Tables.Cast<DataTable>().SelectMany(t => t.Rows.Cast<DataRow>())
                .Select(r => string.Join(", ", r.Table.Columns.Cast<DataColumn>().Select(c => c.ColumnName + "=" + r[c]))));
        }

        private void Write(string line)
        {
            if (Log != null)
                Log(line);
        }
    }
}
