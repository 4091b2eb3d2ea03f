using System;
using System.Data;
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
    /// when the locked panel asks to sign in, every event written to Log.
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

        /// <summary>Puts the panel into form, its main node hidden beside it, and calls Init; with horizontal the order bar below it after login.</summary>
        public void Create(Form form, string serverUrl, string user, string password, bool horizontal = false)
        {
            MainNode = new BarTrade_NewDesign { MainNode = true, Name = "MainNode", Visible = false };
            Panel = new BarTrade_NewDesign { Name = "BarTrade", Dock = DockStyle.Fill };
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
            Panel.OnStockChanged += stock => Write("OnStockChanged: " + stock);
            Panel.OnAccountChanged += (account, type) => Write("OnAccountChanged: " + account + " " + type);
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
                Bar.OnStockChanged += stock => Write("OnStockChanged (bar): " + stock);
                Bar.OnAccountChanged += (account, type) => Write("OnAccountChanged (bar): " + account + " " + type);
                Bar.OnMsgLog += message => Write("OnMsgLog (bar): " + message);
                Bar.OnSessionLock += (isLock, message) => Write("OnSessionLock (bar): " + isLock + " " + message);
                Bar.OnLogout += () =>
                {
                    Write("OnLogout (bar)");
                    Panel.UnInit(true);
                    MainNode.SetLogout();
                };
                form.ClientSize = new System.Drawing.Size(Math.Max(form.ClientSize.Width, Bar.Width), form.ClientSize.Height + Bar.Height);
                form.Controls.Add(Bar);
            }
            Bar.InitAccount();
            Bar.Init();
        }

        private void Write(string line)
        {
            if (Log != null)
                Log(line);
        }
    }
}
