using System;
using System.Windows.Forms;
using System.Diagnostics;
using System.Data;
using fenmeVan.WebProxy;
using System.Net;
using System.ComponentModel;
using System.Collections.Generic;
using System.Drawing;
using fenriVan.Common.NASDAQ.BIZ.RealtimeMessage;
using System.Timers;
using fenriVan.Common.NASDAQ.BIZ;
using fenriVan.Common.NASDAQ.BIZ.WebClient;
using System.Reflection;

namespace fenmeVan
{
    /// <summary>
    /// The designer puts SendOrderBoxNew at the top, BcBox at the bottom and ViewOrderBoxNew
    /// (inside panel1) in between, with panelResignon laid over them for the login and session-lock
    /// screens. The mainNode flag splits the behaviour: with it set, the control forwards changes
    /// to the host through events, and without it Init runs the argument parsing and login worker
    /// and the host feeds state in through the public setters.
    /// </summary>
    public class BarTrade_NewDesign : UserControl
    {
        public delegate void OnStockChangedHandler(string stock);
        /// <summary>
        /// Raised by SendOrderBoxNew_StockHandler when the order box reports a new, non-empty
        /// symbol outside a smart click, and by SetCurrentStock only when this instance is the main
        /// node.
        /// </summary>
        public event OnStockChangedHandler OnStockChanged;

        public delegate void OnAccountChangedHandler(string account, string accountType);
        /// <summary>
        /// Raised by a non-main node after SendOrderBoxNew finishes an account switch, and by a
        /// main node from SwitchAccount so the host can pass the switch on.
        /// </summary>
        public event OnAccountChangedHandler OnAccountChanged;

        public delegate void OnLoadInfoCompleteHandler(DataSet ds);
        /// <summary>
        /// Receives an empty DataSet from Init on the main node and from the worker when a session
        /// already exists; after a fresh non-main login it receives dsLogin with the added
        /// RETURN_TORDANO table.
        /// </summary>
        public event OnLoadInfoCompleteHandler OnLoadInfoComplete;

        public delegate void OnDataInHandler(string message);
        /// <summary>
        /// Raised only on the main node, after DataIn has handed the message to the child boxes,
        /// with the full text including its leading "E", which is the same form DataIn accepts.
        /// </summary>
        public event OnDataInHandler OnFeedIn;

        public delegate void OnSessionLockHandler(bool isLock, string message);
        /// <summary>
        /// Carries a lock flag and a text: false with an empty text after a main-node login, true
        /// with an expiry or duplicate-sign-in text from the main-node heartbeat, and whatever
        /// either child box reports.
        /// </summary>
        public event OnSessionLockHandler OnSessionLock;

        public delegate void OnViewMenuHandler(string account, string menu);
        public event OnViewMenuHandler OnViewMenu;

        public delegate void OnPincodeChangedHandler(string pincode);
        /// <summary>
        /// Relays ApplicationInfo.OnPincodeChanged on the UI thread, passing
        /// ApplicationInfo.UserPincodeLastEntry as it stands when the posted call runs.
        /// </summary>
        public event OnPincodeChangedHandler OnPincodeChanged;

        public delegate void OnMsgLogHandler(string message);
        /// <summary>
        /// Receives log text from ShowError, from the heartbeat lockout and from both child boxes;
        /// each of these also passes the text to SaveLog.
        /// </summary>
        public event OnMsgLogHandler OnMsgLog;

        public delegate void OnStartMainHandler();
        /// <summary>
        /// Raised once the non-main login has finished and SendOrderBoxNew and ViewOrderBoxNew have
        /// been initialised.
        /// </summary>
        public event OnStartMainHandler OnStartMain;

        public delegate void OnUpdateRealtimeStatusHandler(bool connected, bool isActive);
        /// <summary>
        /// Raised only on the main node; the meaning of the two flags depends on the caller, see
        /// ShowFeedsState, UpdateRealtimeStatus and ShowConnectionStatus.
        /// </summary>
        public event OnUpdateRealtimeStatusHandler OnUpdateRealtimeStatus;

        public delegate void OnMouseDownHandler();
        /// <summary>
        /// Relayed from the child boxes, the login panels, their labels and buttons, and the
        /// password reveal button, so the host learns of any click inside the control.
        /// </summary>
        public event OnMouseDownHandler OnMouseDown;

        public delegate void OnLogoutHandler();
        /// <summary>
        /// Raised after UnInit(true) when the order box asks for logout on any node, and from
        /// SetLogout only on the main node.
        /// </summary>
        public event OnLogoutHandler OnLogout;

        public delegate void OnLoginHandler();
        /// <summary>
        /// btnResignon_Click only raises this event; signing in again after a lock is left to the
        /// handler.
        /// </summary>
        public event OnLoginHandler OnLogin;

        /// <summary>
        /// Delegate types used with Invoke or BeginInvoke so the matching method can re-enter
        /// itself on the UI thread when it is called from a worker or timer thread.
        /// </summary>
        private delegate void CallTimerFeedStateCallBack(bool isEnable);
        private delegate void DataInCallBack(string message);
        private delegate void DisplayMessageBoxCallBack(string message);
        private delegate decimal GetEquityCallBack(string account);
        private delegate void LogoutCallBack();
        private delegate bool OpenETFDisclaimerCallback();
        private delegate bool OpenShowPhoneNOFormCallback();
        private delegate bool OpenVerifyOTPFormCallback();
        private delegate void SetIsSupportAutoTradeTradeControlCallBack();
        private delegate void SetIsSupportSmartTradeControlCallBack();
        private delegate void SetSessionLockHandler(bool isLock);
        private delegate void SetStockAutoCompCallBack();
        private delegate void UpdateInfoCallBack(DataSet dsLogin);
        /// <summary>
        /// A ref parameter survives Invoke only through the argument array, which is why
        /// VerifyPincode reads args[1] back after the call.
        /// </summary>
        private delegate bool VerifyPincodeCallBack(string pincode, ref string verifyResultStr_Pin);
        private delegate void showMsgBoxLoginCallBack(bool isVisible, string message, string method);
        private delegate void showSpashFormCallBack(string message);

        /// <summary>
        /// Salt passed to each tordanoAES.EncryptAES call in this control, together with
        /// ApplicationInfo.AESKEY and the fixed arguments 1 and 2.
        /// </summary>
        private const string AESSALT = "YOUR_AES_SALT";

        /// <summary>
        /// The proxy, font, lock, style and pincode properties only read and write static
        /// ApplicationInfo members, so every instance of this control shares the same values.
        /// </summary>
        public string ProxyHost 
        {
            get { return ApplicationInfo.ProxyHost; }
            set { ApplicationInfo.ProxyHost = value; }
        }

        public int ProxyPort
        {
            get { return ApplicationInfo.ProxyPort; }
            set { ApplicationInfo.ProxyPort = value; }
        }

        public string ProxyUser
        {
            get { return ApplicationInfo.ProxyUser; }
            set { ApplicationInfo.ProxyUser = value; }
        }

        public string ProxyPassword
        {
            get { return ApplicationInfo.ProxyPassword; }
            set { ApplicationInfo.ProxyPassword = value; }
        }

        public Font Default_Font
        {
            get { return ApplicationInfo.Default_Font; }
            set { ApplicationInfo.Default_Font = value; }
        }

        /// <summary>
        /// True after a heartbeat kick or expiry, a forced logout or a cancelled OTP, phone or
        /// disclaimer dialog; UpdateInfo sets it false once it accepts a session id. Init and the
        /// worker test it together with IsAreadyLogin.
        /// </summary>
        public bool SessionLock
        {
            get { return ApplicationInfo.SessionLock; }
            set { ApplicationInfo.SessionLock = value; }
           
        }

        public int MainBottomStyle
        {
            get { return ApplicationInfo.MainEquityBottomStyle; }
            set { ApplicationInfo.MainEquityBottomStyle = value; }
           
        }

        public bool BSBoxSavePincode
        {
            get { return ApplicationInfo.BSBoxSavePincode; }
            set { ApplicationInfo.BSBoxSavePincode = value; }
        }

        /// <summary>
        /// Init reads this flag before anything else, so it has to be set before Init is called for
        /// the intended branch to run.
        /// </summary>
        bool mainNode = false;
        public bool MainNode
        {
            get { return mainNode; }
            set { mainNode = value; }
        }

        /// <summary>
        /// Guards the loadallinformation download in UpdateInfo; UnInit and the dialog cancel paths
        /// reset it so the next login downloads the stock list again.
        /// </summary>
        public bool IsLoadInformation = false;

        /// <summary>
        /// Heartbeat conn_mode value: "1" when the proxy last reported it could reach its server,
        /// otherwise "0".
        /// </summary>
        private string param = string.Empty;
        /// <summary>
        /// Sent to SaveLog after a successful login when the server enables saveinitbartrade and
        /// the text is not empty.
        /// </summary>
        private string initParam = string.Empty;
        /// <summary>
        /// Created on first use by DataIn or the order poll and reused to parse every "E"-prefixed
        /// message.
        /// </summary>
        private BroadcastMessageFactory _bcMessageFactory;
        /// <summary>
        /// Created by the first StartMainNode call; its Started and Stoped events drive
        /// _isFeedStarted and its CanConnectServer property feeds _isFeedConnected.
        /// </summary>
        private FeedsWebProxy feedsWebProxy = null;

        /// <summary>
        /// Scratch DataSet for the loadallinformation reply; it is cleared and disposed once
        /// LoadStockInfomation has copied the rows into ApplicationInfo.StockInfo.
        /// </summary>
        DataSet _tds;
        /// <summary>
        /// Each dialog field keeps the last instance so it can be disposed before a fresh dialog is
        /// built for the next login.
        /// </summary>
        private frmShowPhoneNO _showPhoneNOForm = null;
        private frmVerifyOTP _verifyOTPForm = null;
        private fenriVan.BarTrade.NASDAQ.frmETFDisclaimer _frmETFDisclaimer = null;

        /// <summary>
        /// Set true just before OnLoadInfoComplete is raised and false when the session is locked
        /// or the control is uninitialised.
        /// </summary>
        public bool loadInfoComplete = false;
        /// <summary>
        /// Set by SendOrderBoxNew_OnAccountChanged when this instance finished a switch itself;
        /// SwitchAccount applies an incoming switch only while it is false and otherwise just
        /// clears it.
        /// </summary>
        public bool SwitchAccountComplete = false;
        /// <summary>
        /// Written by SwitchAccount: false while an incoming switch is applied to the order box,
        /// true when the completed flag is cleared instead.
        /// </summary>
        public bool isRaiseEventAccountChanged = true;

        /// <summary>
        /// Runs authentication off the UI thread. Init, btnLogin_Click and the 407 path of its own
        /// completion handler start it, each only when IsBusy is false, so a start request during a
        /// running login is ignored.
        /// </summary>
        private BackgroundWorker bgwCheckProxy = new BackgroundWorker();
        /// <summary>
        /// Created by the first Logout call and reused to send the server logout in the background.
        /// </summary>
        private BackgroundWorker bgwLogout;

        /// <summary>
        /// Decides whether showMsgBoxLogin shows the user and password inputs and the login button
        /// when it opens the login panel.
        /// </summary>
        bool _isFormLoginOpen = false;
        /// <summary>
        /// Set once Init has run its login branch; cleared by UnInit and the dialog cancel paths.
        /// </summary>
        bool _fenmeVanInit = false;
        /// <summary>
        /// Embedded progress window, created on demand by ShowSpashForm and released by
        /// CloseSpashForm or closed directly by the completion handler.
        /// </summary>
        frmSplash splashForm = null;

        /// <summary>
        /// Cached CanConnectServer value from the last ShowConnectionStatus; it selects the
        /// heartbeat conn_mode and is what ShowFeedsState reports.
        /// </summary>
        bool _isFeedConnected = false;
        /// <summary>
        /// Set by the proxy's Started and Stoped events; timerFeedState only refreshes the status
        /// display while this is true.
        /// </summary>
        bool _isFeedStarted = false;
        /// <summary>
        /// Cleared at the start of each worker run and set when the exception text contains "407";
        /// the completion handler checks it in its final branch to start the worker again.
        /// </summary>
        bool _isRequireProxy = false;
        bool _isRetryProxey = false;

        /// <summary>
        /// Parsed authentication reply, kept after the worker finishes so the completion handler
        /// can pass it to OnLoadInfoComplete.
        /// </summary>
        DataSet dsLogin = null;
        /// <summary>
        /// Text shown by the failure branches of the completion handler; written by the worker for
        /// session and version errors and by UpdateInfo from the Results message.
        /// </summary>
        string _loginResultMessage = string.Empty;

        /// <summary>
        /// Outcome classes written by the worker and UpdateInfo and read by the completion handler
        /// to pick a message box; IsInRole is the success value and reaches that handler's final
        /// branch.
        /// </summary>
        enum LoginResult
        {
            IsInRole = 0,
            InvalidUsernameOrPassword = 1,
            OtherFail = 2,
            PasswordExpire = 3,
            UpdateNewVersion = 4,
            InvalidSession = 5,
            InvalidVersion = 6,
            WebserverUrlEmpty=7

        };

        /// <summary>
        /// Starts as OtherFail; the worker and UpdateInfo overwrite it for each outcome they
        /// classify.
        /// </summary>
        LoginResult _loginResult = LoginResult.OtherFail;
        /// <summary>
        /// Set once Geti2InfoURL has bound cbBroker, so later Init calls on this instance do not
        /// query the broker list again.
        /// </summary>
        bool isInitBrokerCombo = false;

        /// <summary>
        /// A System.Timers.Timer, so Elapsed runs on a thread-pool thread; StartMainNode creates it
        /// with a 20000 ms interval.
        /// </summary>
        System.Timers.Timer timerHeartBeat;
        /// <summary>
        /// A WinForms timer, so Tick runs on the UI thread every 100 ms while it is started.
        /// </summary>
        System.Windows.Forms.Timer timerFeedState;

        /// <summary>
        /// Set by SetSmartOneClick so the next stock change reported by the order box updates
        /// CurrSymbol without raising OnStockChanged; SendOrderBoxNew_StockHandler clears it on
        /// every call.
        /// </summary>
        bool _isSmartClick = false;

        #region Init
        /// <summary>
        /// Builds the child controls, rounds the login button and both input panels, and wires the
        /// feed-state timer and the login worker. Each wiring removes the handler before adding it,
        /// which leaves exactly one subscription even when the same delegate is added twice.
        /// </summary>
        public BarTrade_NewDesign()
        {
            try
            {
                // The shared default font is filled only while it is still null, so the first
                // instance to run sets it and later instances keep that value.
                if (ApplicationInfo.Default_Font == null)
                    ApplicationInfo.Default_Font = this.Font;

                InitializeComponent();

                // Each ElipseControl gets a target and a 6-pixel corner radius: the login button
                // here, then the user and password panels.
                ElipseControl ec = new ElipseControl();
                ec.TargetControl = btnLogin;
                ec.CornerRadius = 6;

                ElipseControl ecuser = new ElipseControl();
                ecuser.TargetControl = pnUser;
                ecuser.CornerRadius = 6;

                ElipseControl ecpass = new ElipseControl();
                ecpass.TargetControl = pnPass;
                ecpass.CornerRadius = 6;

                timerFeedState = new System.Windows.Forms.Timer();
                timerFeedState.Interval = 100;
                // Removing first and then adding keeps a single Tick subscription for
                // timerFeedState_Tick.
                timerFeedState.Tick -= new EventHandler(timerFeedState_Tick);
                timerFeedState.Tick += new EventHandler(timerFeedState_Tick);

                if (bgwCheckProxy == null)
                    bgwCheckProxy = new System.ComponentModel.BackgroundWorker();

                // The same remove-then-add wiring is repeated in btnLogin_Click, so the worker
                // never ends up with two DoWork or RunWorkerCompleted handlers.
                this.bgwCheckProxy.WorkerReportsProgress = true;
                this.bgwCheckProxy.DoWork -= new System.ComponentModel.DoWorkEventHandler(this.bgwCheckProxy_DoWork);
                this.bgwCheckProxy.DoWork += new System.ComponentModel.DoWorkEventHandler(this.bgwCheckProxy_DoWork);
                this.bgwCheckProxy.RunWorkerCompleted -= new System.ComponentModel.RunWorkerCompletedEventHandler(this.bgwCheckProxy_RunWorkerCompleted);
                this.bgwCheckProxy.RunWorkerCompleted += new System.ComponentModel.RunWorkerCompletedEventHandler(this.bgwCheckProxy_RunWorkerCompleted);
              
                // The broadcast box gets a tenth of the control's height using integer division;
                // with the designer height of 721 that is 7210 / 100 = 72 pixels.
                BcBox.Height = (this.Height * 10) / 100;

            }
            catch (Exception ex) { throw ex; }
        }

        /// <summary>
        /// Entry point the host calls with an optional argument string. A main node only marks
        /// information as loaded and raises OnLoadInfoComplete with an empty DataSet. A non-main
        /// node with an unlocked session re-initialises its child boxes and hides the overlay;
        /// otherwise it parses args[0], binds the broker list and either opens the login panel or
        /// starts the worker. Exceptions are rethrown to the host.
        /// </summary>
        public void Init(params string[] args)
        {
            try
            {
                if (mainNode)
                {
                    // Clearing IsLogout here makes a later SetSessionLock show the expiry or
                    // duplicate-sign-in text instead of the logout text.
                    ApplicationInfo.IsLogout = false;
                    loadInfoComplete = true;
                    if (this.OnLoadInfoComplete != null)
                        this.OnLoadInfoComplete(new DataSet());
                }
                else
                {
                    // An existing unlocked session is reused: accounts, order entry and the order
                    // list are loaded again without a new authentication, and the login overlay is
                    // hidden.
                    if (ApplicationInfo.IsAreadyLogin && !ApplicationInfo.SessionLock)
                    {
                        SendOrderBoxNew.InitAccount();
                        SendOrderBoxNew.Init();
                        ViewOrderBoxNew.Init();
                        ViewOrderBoxNew.ViewOrderTransaction();

                        showMsgBoxLogin(false, "", "");
                    }
                    else
                    {
                        System.Windows.Forms.Application.EnableVisualStyles();

                        // The colour style is applied before any login UI is shown, using the
                        // shared IsFrontSoftStyle flag.
                        fenmeVan.Information.MyColor.SetStyle(ApplicationInfo.IsFrontSoftStyle);

                        // Remove-then-add keeps one subscription on the static ApplicationInfo
                        // event even when Init runs more than once on the same instance.
                        ApplicationInfo.OnPincodeChanged -= new ApplicationInfo.OnPincodeChangedCompleteHandler(this.ApplicationInfo_OnPincodeChanged);
                        ApplicationInfo.OnPincodeChanged += new ApplicationInfo.OnPincodeChangedCompleteHandler(this.ApplicationInfo_OnPincodeChanged);
                        string user = string.Empty;
                        string pass = string.Empty;
                        // Only args[0] is read, as ';'-separated key=value pairs such as
                        // "userid=abc;proxyport=8080;showloginbox=false". Keys are lower-cased
                        // before matching and unknown keys are ignored; an empty segment from a
                        // trailing ';' matches no case, a segment without '=' makes temp[1] throw,
                        // and "key=a=b" keeps only "a".
                        if (args != null && args.Length > 0)
                        {
                            // The hidden textBox1 keeps the raw argument string as given.
                            textBox1.Text = args[0];
                            foreach (string s in args[0].Split(';'))
                            {
                                string[] temp = s.Split('=');
                                switch (temp[0].ToLower())
                                {
                                    case "brokerid":
                                        // A numeric brokerid sets BrokerId and turns IsShowLogout
                                        // off; a non-numeric one leaves BrokerId at 0, because
                                        // TryParse writes 0 on failure, and turns it on.
                                        if (int.TryParse(temp[1], out ApplicationInfo.BrokerId))
                                            ApplicationInfo.IsShowLogout = false;
                                        else
                                            ApplicationInfo.IsShowLogout = true;
                                        break;
                                    case "userid":
                                        user = temp[1].Trim();
                                        break;
                                    case "proxyusername":
                                        ApplicationInfo.ProxyUser = temp[1];
                                        break;
                                    case "proxypassword":
                                        ApplicationInfo.ProxyPassword = temp[1];
                                        break;
                                    case "proxyhost":
                                        ApplicationInfo.ProxyHost = temp[1];
                                        break;
                                    case "proxyport":
                                        // An unparsable port becomes 0, since TryParse writes its
                                        // out argument even when it fails.
                                        int.TryParse(temp[1], out ApplicationInfo.ProxyPort);
                                        break;
                                    case "key":
                                        ApplicationInfo.Key = temp[1];
                                        break;
                                    case "thestrategist":
                                        // Both boolean keys use bool.TryParse, so only a true or
                                        // false word is read and any other text becomes false.
                                        bool.TryParse(temp[1].ToString(), out ApplicationInfo.TheStrategist);
                                        break;
                                    case "passefin":
                                        pass = temp[1];
                                        break;
                                    // webserverurl and web_url both write WebUrl, so whichever
                                    // appears later in the string wins.
                                    case "webserverurl":
                                        ApplicationInfo.WebUrl = temp[1];
                                        break;
                                    case "webmain_url":
                                        ApplicationInfo.WebMainUrl = temp[1];
                                        break;
                                    case "web_url":
                                        ApplicationInfo.WebUrl = temp[1];
                                        break;
                                    case "weborder_url":
                                        ApplicationInfo.WebOrderUrl = temp[1];
                                        break;
                                    case "webalert_url":
                                        ApplicationInfo.WebAlertUrl = temp[1];
                                        break;
                                    case "showloginbox":
                                        bool.TryParse(temp[1].ToString(), out ApplicationInfo.ShowLoginBOX);
                                        break;
                                    case "i2info_url":
                                        ApplicationInfo.i2InfoUrl = temp[1];
                                        break;
                                }
                            }

                            // The broker list is queried only once per instance; later Init calls
                            // keep the combo already bound.
                            if (!isInitBrokerCombo)
                            {
                                Geti2InfoURL();
                            }

                            // WebUrl is applied first and, in both login-panel branches below,
                            // cleared right after; the worker then treats an empty WebUrl as
                            // WebserverUrlEmpty.
                            ApplicationInfo.UpdateWebUrl(ApplicationInfo.WebUrl);

                            // With showloginbox=true the user must choose a broker and type
                            // credentials, so nothing is authenticated here and Init returns.
                            if (ApplicationInfo.ShowLoginBOX)
                            {
                                ApplicationInfo.WebUrl = string.Empty;
                                _isFormLoginOpen = true;
                                showMsgBoxLogin(true, "Authen...","");
                                _fenmeVanInit = true;
                                return;
                            }
                            else
                            {
                                _isFormLoginOpen = true;
                                showMsgBoxLogin(true, "Authen...","");
                                _fenmeVanInit = true;
                                // A supplied userid selects the automatic login. TheStrategist
                                // logins put the id straight into UserLoginID and keep the key
                                // from the key argument; other logins store the prefixed id and
                                // the passefin value in the resign-on fields, which the worker
                                // copies into UserLoginID and Key.
                                if (!string.IsNullOrEmpty(user))
                                {
                                    if (ApplicationInfo.TheStrategist == true)
                                    {
                                        ApplicationInfo.UserLoginID = user;
                                    }
                                    else
                                    {
                                        // The fixed prefix is joined to the supplied id before it
                                        // becomes the resign-on user.
                                        ApplicationInfo.UserForResignOn = "#tordano" + user;
                                        ApplicationInfo.PassForResignOn = pass;
                                        ApplicationInfo.LoginfromBroker = true;
                                    }
                                }
                                else
                                {
                                    // Without a userid the control falls back to the
                                    // broker-selection login panel, the same as showloginbox=true,
                                    // and returns.
                                    ApplicationInfo.WebUrl = string.Empty;
                                    _isFormLoginOpen = true;
                                    ApplicationInfo.ShowLoginBOX = true;
                                    showMsgBoxLogin(true, "Authen...","");
                                    _fenmeVanInit = true;
                                    return;
                                }
                            }
                          

                            // Reached only with a userid and showloginbox not set; the worker
                            // starts unless it is already running.
                            if (MainNode == false)
                            {
                                if (bgwCheckProxy != null && !bgwCheckProxy.IsBusy) bgwCheckProxy.RunWorkerAsync();
                            }
                        }
                        // With no arguments nothing is parsed or shown; only the init flag is set.
                        _fenmeVanInit = true;
                    }


                }
            }
            catch (Exception ex) { throw ex; }
        }

        /// <summary>
        /// Rebuilds ApplicationInfo.StockInfo from the StockInformation table of the
        /// loadallinformation reply. The store is reset only when the table exists and has rows, so
        /// a missing or empty table keeps the previous list. Numeric columns use TryParse, so a
        /// blank or malformed value becomes 0 rather than throwing.
        /// </summary>
        private void LoadStockInfomation(DataSet dsInvestor)
        {
            Information.StockList.StockInformation stk = null;
            try
            {
                if (dsInvestor.Tables.Contains("StockInformation"))
                {
                    if (dsInvestor.Tables["StockInformation"].Rows.Count > 0)
                    {
                        ApplicationInfo.StockInfo.ResetData();

                        // iVal and dVal are reused across columns, but each TryParse overwrites
                        // them, with 0 on failure, so a bad value never inherits the previous
                        // column's number.
                        int iVal = 0;
                        decimal dVal;
                        foreach (DataRow dr in dsInvestor.Tables["StockInformation"].Rows)
                        {
                            // Only rows whose sIsOdd is exactly "N" are added; any other value,
                            // including blank, is skipped.
                            if (dr["sIsOdd"].ToString() == "N")
                            {
                                stk = new fenmeVan.Information.StockList.StockInformation();

                                int.TryParse(dr["security_number"].ToString(), out iVal);
                                stk.Number = iVal;

                                stk.Symbol = dr["security_symbol"].ToString().Trim();

                                decimal.TryParse(dr["ceiling"].ToString(), out dVal);
                                stk.Ceiling = dVal;

                                decimal.TryParse(dr["floor"].ToString(), out dVal);
                                stk.Floor = dVal;

                                decimal.TryParse(dr["prior_close_price"].ToString(), out dVal);
                                stk.PriorPrice = dVal;

                                int.TryParse(dr["sector_number"].ToString(), out iVal);
                                stk.SectorNumber = iVal;

                                int.TryParse(dr["board_lot"].ToString(), out iVal);
                                stk.BoardLot = iVal;

                                stk.SecurityType = dr["security_type"].ToString();
                                stk.DisplayFlag = dr["display_flag"].ToString();
                                stk.MarketId = dr["market_id"].ToString();
                                // check_spread must be exactly "Y" to set IsCheckSpread; anything
                                // else gives false.
                                stk.IsCheckSpread = dr["check_spread"].ToString() == "Y" ? true : false;

                                ApplicationInfo.StockInfo.AddItem(stk);
                            }
                        }
                    }
                }
            }
            catch (Exception ex) { throw ex; }
        }

        /// <summary>
        /// Cross-thread calls are posted with BeginInvoke, so a worker thread returns at once
        /// instead of waiting for the modal box to close.
        /// </summary>
        private void DisplayMessageBox(string message)
        {
            if (this.InvokeRequired)
            {
                this.BeginInvoke(new DisplayMessageBoxCallBack(this.DisplayMessageBox), new object[] { message });
            }
            else
            {
                System.Windows.Forms.MessageBox.Show(message, ""); 
            }
        }

        /// <summary>
        /// Uses Invoke, so a worker thread waits until the text is shown. The splash is built once
        /// as a non-top-level child of this control and re-centred on every call; a 430x721 control
        /// with a 200x100 splash puts it at ((430-200)/2, (721-100)/2) = (115, 310).
        /// </summary>
        private void ShowSpashForm(string message)
        {
            if (this.InvokeRequired)
            {
                this.Invoke(new showSpashFormCallBack(this.ShowSpashForm), new object[] { message });
            }
            else
            {
                try
                {
                    if (splashForm == null)
                    {
                        splashForm = new frmSplash();
                        splashForm.TopLevel = false;
                        splashForm.Parent = this;
                        splashForm.TopMost = true;
                    }
                    splashForm.Left = (this.Width - splashForm.Width) / 2;
                    splashForm.Top = (this.Height - splashForm.Height) / 2;

                    splashForm.SetCurrentTask(message);
                }
                catch (Exception ex)
                {
                    ShowError("ShowSpashForm", ex);
                }
            }
        }

        /// <summary>
        /// Marshals to the splash's thread, hides and disposes it, and drops the reference, so the
        /// next ShowSpashForm builds a new one; it does nothing when no splash exists.
        /// </summary>
        private void CloseSpashForm()
        {
            if (splashForm != null)
            {
                if (splashForm.InvokeRequired)
                {
                    splashForm.Invoke(new MethodInvoker(CloseSpashForm));
                }
                else
                {
                    splashForm.Hide();
                    splashForm.DisposeMe();
                    splashForm = null;
                }
            }
         }

        /// <summary>
        /// Passes an ErrorItem with the time, control name, method name and message to
        /// ExceptionManager, then builds "Name:method:message", sends it through SaveLog and raises
        /// OnMsgLog.
        /// </summary>
        private void ShowError(string methodName, Exception ex)
        {
            ExceptionManager.Show(new ErrorItem(System.DateTime.Now, this.Name, methodName, ex.Message, ex.ToString()));
            string msgLog = $"{this.Name}:{methodName}:{ex.Message}";

            SaveLog(msgLog);

            if (OnMsgLog != null)
                OnMsgLog(msgLog);
        }

        /// <summary>
        /// Sends text to the savebartradelog service only when the login reply set
        /// savestockpickuplog to "Y". The text is packed, encrypted with the session AESKEY and the
        /// salt, and sent with KEY_ID; the reply is ignored.
        /// </summary>
        private void SaveLog(string msgLog)
        {
            if (ApplicationInfo.IsSaveStockPickUpLog)
            {
                ApplicationInfo.WebService.RetrieveInformation("savebartradelog", tordanoAES.EncryptAES(ApplicationInfo.PackParameter(msgLog), ApplicationInfo.AESKEY, AESSALT, 1, 2), ApplicationInfo.KEY_ID);
            }
        }
        #endregion

        /// <summary>
        /// Picks up queued order numbers whose wait in ApplicationInfo.AutoGetOrderNoList has
        /// passed AutoGetOrderInfoInterval seconds, removes them from the queue, fetches them in
        /// one vieworderbyorderno request and feeds each returned order through DataIn as a packed
        /// message. The timer is disabled while this runs and re-enabled afterwards unless the
        /// session is locked, so the interval counts from the end of each poll.
        /// </summary>
        private void timerGetOrderInfo_Tick(object sender, EventArgs e)
        {
            try
            {
                timerGetOrderInfo.Enabled = false;

                if (_bcMessageFactory == null)
                    _bcMessageFactory = new BroadcastMessageFactory();

                if (ApplicationInfo.AutoGetOrderNoList.Count > 0)
                {
                    string orderNo = string.Empty;
                    System.Collections.Generic.List<string> tm = new System.Collections.Generic.List<string>();
                    foreach (KeyValuePair<string, DateTime> kv in ApplicationInfo.AutoGetOrderNoList)
                    {
                        // An entry is due once its timestamp plus the interval lies in the past;
                        // with a 5-second interval an order queued at time t is taken on the first
                        // tick after t + 5 s.
                        if (kv.Value.AddSeconds(ApplicationInfo.AutoGetOrderInfoInterval) < DateTime.Now)
                        {
                            orderNo += "," + kv.Key;
                            tm.Add(kv.Key);
                        }
                    }

                    // Due entries are collected first and removed after the loop, so the list is
                    // not changed while it is being enumerated.
                    foreach (string t in tm)
                        ApplicationInfo.RemoveOrderNoFromAutoRefreshList(t, "");
                    tm.Clear();
                    tm = null;
                    // Each number was added with a leading comma, so the first character is
                    // dropped: ",101,102" becomes "101,102".
                    if (orderNo.Length > 0)
                        orderNo = orderNo.Substring(1);

                    if (!string.IsNullOrEmpty(orderNo))
                    {
                        string s = ApplicationInfo.WebService.RetrieveInformation("vieworderbyorderno", tordanoAES.EncryptAES(ApplicationInfo.PackParameter(ApplicationInfo.AccInfo.CurrentAccount, orderNo), ApplicationInfo.AESKEY, AESSALT, 1, 2), ApplicationInfo.KEY_ID);
                        if (!string.IsNullOrEmpty(s))
                        {
                            DataSet dsOrder = new DataSet();
                            MyDataHelper.StringToDataSet(s, dsOrder);
                            if (dsOrder.Tables.Contains("ORDERS"))
                            {

                                long volume = 0, matchedVol = 0, pubVolume = 0, orderNumber = 0;
                                string priceset = string.Empty;
                                decimal price = 0, netAmount = 0;
                                string time = string.Empty;
                                string bitAppr = string.Empty;
                                string bitSendingOn = string.Empty;

                                // Each ORDERS row is packed with OrderInfoClient using the current
                                // account and the fixed "1I" argument, then prefixed with "E"
                                // because DataIn ignores messages without that prefix.
                                for (int i = 0; i < dsOrder.Tables["ORDERS"].Rows.Count; i++)
                                {
                                    // PACK ORDER MESSAGE
                                    DataRow dr = dsOrder.Tables["ORDERS"].Rows[i];

                                    long.TryParse(dr["order_number"].ToString(), out orderNumber);
                                    long.TryParse(dr["volume"].ToString(), out volume);
                                    long.TryParse(dr["matched_volume"].ToString(), out matchedVol);
                                    long.TryParse(dr["pub_vol"].ToString(), out pubVolume);
                                    priceset = Utilities.PriceFormat(dr["price_to_set"].ToString());
                                    decimal.TryParse(dr["price"].ToString(), out price);
                                    decimal.TryParse(dr["matched_value"].ToString(), out netAmount);
                                    time = Utilities.GetTime(dr["order_time"].ToString());
                                    // bitApproval counts as approved when it trims to "1" or to
                                    // "TRUE" in any case, which fills the field with "APP"; the
                                    // column is checked first because the reply may not contain
                                    // it.
                                    if (dr.Table.Columns.Contains("bitApproval"))
                                    {
                                        if (dr["bitApproval"].ToString().Trim() == "1" || dr["bitApproval"].ToString().Trim().ToUpper() == "TRUE")
                                            bitAppr = "APP";
                                        else
                                            bitAppr = string.Empty;
                                    }

                                    if (dr.Table.Columns.Contains("sSendDate"))
                                        bitSendingOn = dr["sSendDate"].ToString();

                                    string refOrdNo = string.Empty;
                                    // With Freewill support the TABREF table maps iFisOrdNo to
                                    // iRefOrdNo; the first match is appended after "R", and with
                                    // no match the reference field is just "R".
                                    if (ApplicationInfo.IsSupportFreewill && dsOrder.Tables.Contains("TABREF"))
                                    {
                                        DataRow[] drws = dsOrder.Tables["TABREF"].Select("iFisOrdNo=" + dr["order_number"].ToString());
                                        if (drws.Length > 0)
                                            refOrdNo = drws[0]["iRefOrdNo"].ToString();
                                        drws = null;
                                    }

                                    string le = new OrderInfoClient().Pack("",
                                                                            "",
                                                                            "R" + refOrdNo,
                                                                            orderNumber,
                                                                            dr["side"].ToString(),
                                                                            dr["stock"].ToString(),
                                                                            volume,
                                                                            priceset,
                                                                            price,
                                                                            matchedVol,
                                                                            netAmount,
                                                                            pubVolume,
                                                                            ApplicationInfo.AccInfo.CurrentAccount,
                                                                            dr["trustee_id"].ToString(),
                                                                            "",
                                                                            dr["status"].ToString(),
                                                                            dr["quote"].ToString(),
                                                                            time,
                                                                            "",
                                                                            decimal.Zero,
                                                                            "1I",
                                                                            0,
                                                                            "",
                                                                            bitAppr,
                                                                            bitSendingOn
                                                                            );
                                    DataIn("E" + le);
                                }
                            }

                            // The failed-order and offline tables are only read when Freewill
                            // support is on.
                            if (ApplicationInfo.IsSupportFreewill)
                            {
                                if (dsOrder.Tables.Contains("FAIL_ORD") && dsOrder.Tables["FAIL_ORD"].Rows.Count > 0)
                                {
                                    string[] fa;
                                    foreach (DataRow dr in dsOrder.Tables["FAIL_ORD"].Rows)
                                    {
                                        // Each FAIL_ORD item is '#'-separated and needs at least
                                        // six fields: "x#B#ABC#100#5.00#123" yields "Sending
                                        // command fails, " followed by the side name for "B", then
                                        // " ABC at 5.00@ vol 100, Account 123". A shorter item
                                        // throws and is logged by the outer catch.
                                        fa = dr["item"].ToString().Split('#');

                                        string mf = new BroadCastOrderMessageClient().Pack(fa[5],
                                                                                          "",
                                                                                          "",
                                                                                          "RF",
                                                                                          "",
                                                                                          "Sending command fails, " + Utilities.GetOrderSideName(fa[1]) + " " + fa[2] + " at " + fa[4] + "@ vol " + fa[3] + ", Account " + fa[5]);
                                        DataIn("E" + mf);
                                    }
                                }

                                // Offline rows turn the one-letter conditionprice into a
                                // price-type text (A to ATO, C to ATC, M to MP, K to MO, L to ML);
                                // any other code formats the row's price column and parses it as
                                // the numeric price.
                                if (dsOrder.Tables.Contains("OFFLINE") && dsOrder.Tables["OFFLINE"].Rows.Count > 0)
                                {
                                    long volume = 0, pubVolume = 0, orderNumber = 0;
                                    string priceset = string.Empty;
                                    string time = string.Empty;
                                    string date = string.Empty;
                                    decimal price = 0;

                                    foreach (DataRow dr in dsOrder.Tables["OFFLINE"].Rows)
                                    {
                                        long.TryParse(dr["orderno"].ToString(), out orderNumber);
                                        long.TryParse(dr["volume"].ToString(), out volume);
                                        long.TryParse(dr["pubvolume"].ToString(), out pubVolume);
                                        switch (dr["conditionprice"].ToString().Trim())
                                        {
                                            case "A":
                                                priceset = "ATO";
                                                break;
                                            case "C":
                                                priceset = "ATC";
                                                break;
                                            case "M":
                                                priceset = "MP";
                                                break;
                                            case "K":
                                                priceset = "MO";
                                                break;
                                            case "L":
                                                priceset = "ML";
                                                break;
                                            default:
                                                 priceset = Utilities.PriceFormat(dr["price"].ToString().Trim());
                                                decimal.TryParse(dr["price"].ToString(), out price);
                                                break;
                                        }
                                        time = Utilities.GetTime(dr["ordertime"].ToString());
                                        date = dr["orderdate"].ToString();
                                        // Offline orders are packed with "OFFLINE" in the
                                        // reference slot, zero matched volume and value, and the
                                        // order date in the last argument.
                                        string le = new OrderInfoClient().Pack("",
                                                                                "",
                                                                                "OFFLINE",
                                                                                orderNumber,
                                                                                dr["side"].ToString(),
                                                                                dr["secsymbol"].ToString(),
                                                                                volume,
                                                                                priceset,
                                                                                price,
                                                                                0,
                                                                                decimal.Zero,
                                                                                pubVolume,
                                                                                ApplicationInfo.AccInfo.CurrentAccount,
                                                                                dr["trusteeid"].ToString(),
                                                                                "",
                                                                                dr["orderstatus"].ToString(),
                                                                                "",
                                                                                time,
                                                                                "",
                                                                                decimal.Zero,
                                                                                "1I",
                                                                                0,
                                                                                "",
                                                                                "",
                                                                                date
                                                                                );
                                        DataIn("E" + le);
                                    }
                                }
                            }


                            
                            dsOrder.Clear();
                            dsOrder.Dispose();
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                ShowError("timerGetOrderInfo_Tick", ex);
            }

            // A lockout sets SessionLock, so polling stays off until StartMainNode starts the
            // timer again.
            if (!ApplicationInfo.SessionLock)
                timerGetOrderInfo.Enabled = true;
            
        }
        #region Feed Proxy
        /// <summary>
        /// The feed is running: the flag is set, the status display refreshed, and any splash still
        /// showing is removed.
        /// </summary>
        private void feedsWebProxy_OnStarted(object sender, EventArgs e)
        {
            _isFeedStarted = true;
            ShowConnectionStatus();
            CloseSpashForm();
        }

        private void feedsWebProxy_OnStoped(object sender, EventArgs e)
        {
            _isFeedStarted = false;
            ShowConnectionStatus();
        }

        private void feedsWebProxy_OnGettedHttp(object sender, EventArgs e)
        {
        }

        private void feedsWebProxy_OnGettingHttp(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// Three known network messages, compared in upper case, only refresh the connection
        /// status; any other exception goes to ShowError.
        /// </summary>
        private void feedsWebProxy_OnError(TransferEventArgs e)
        {
            if (e.Exception.Message.ToUpper() == "THE OPERATION HAS TIMED OUT" ||
                e.Exception.Message.ToUpper() == "THE UNDERLYING CONNECTION WAS CLOSED: AN UNEXPECTED ERROR OCCURRED ON A RECEIVE." ||
                e.Exception.Message.ToUpper() == "UNABLE TO CONNECT TO THE REMOTE SERVER")
            {
                ShowConnectionStatus();
            }
            else if (e.Exception != null) 
                ShowError("feedsWebProxy_OnError", e.Exception);
            else if (e.Code == -1) ShowError("feedsWebProxy_OnError", e.Exception);
        }

        /// <summary>
        /// Exceptions thrown by DataIn are dropped here, so they never reach the feed proxy.
        /// </summary>
        private void feedsWebProxy_OnDataIN(string message)
        {
            try
            {
                if (!string.IsNullOrEmpty(message))
                    this.DataIn(message);
            }
            catch
            {

            }
        }

        /// <summary>
        /// Entry point for realtime messages, including those the order poll builds. Calls from
        /// other threads are posted with BeginInvoke and handled in the order they were posted. A
        /// message starting with "E" is parsed by CreateSETMessage from its second character; type
        /// "0I" messages for the current account also go to BcBox, and every parsed message goes to
        /// both order boxes.
        /// </summary>
        public void DataIn(string message)
        {
            if (this.InvokeRequired)
            {
                this.BeginInvoke(new DataInCallBack(DataIn), new object[] { message });
            }
            else
            {
                if (!string.IsNullOrEmpty(message))
                {
                    try
                    {
                        if (_bcMessageFactory == null)
                            _bcMessageFactory = new BroadcastMessageFactory();

                        // A message starting with any other letter is ignored without a log entry;
                        // a null parse result skips the boxes but still raises OnFeedIn on the
                        // main node.
                        if (message.Substring(0, 1) == "E")
                        {
                            IBroadcastMessage bcMessage = _bcMessageFactory.CreateSETMessage(message.Substring(1));

                            if (bcMessage != null)
                            {
                                // A "0I" message is cast to OrderInfoClient to read its account; a
                                // "0I" message of another type would throw and be logged by the
                                // catch below.
                                if (bcMessage.MessageType == "0I")
                                {
                                    // Only show msg on bc for currently acc.
                                    if (  ((OrderInfoClient)bcMessage).Account == ApplicationInfo.AccInfo.CurrentAccount)
                                          BcBox.ReceiveMessage(bcMessage);
                                }

                                SendOrderBoxNew.ReceiveMessage(bcMessage);
                                ViewOrderBoxNew.ReceiveMessage(bcMessage);
                            }

                            if (mainNode)
                                if (OnFeedIn != null)
                                    OnFeedIn(message);
                        }
                    }
                    catch (Exception ex)
                    {
                        // The failing message is appended in square brackets to the logged text,
                        // so the log shows exactly what could not be parsed.
                        this.ShowError("OnDataIn", new Exception(ex.Message + "[" + message + "]"));
                    }
                }
            }
        }
        #endregion

        /// <summary>
        /// On a non-main node, records that this instance finished the switch, refocuses the
        /// account field, reloads the order list and raises OnAccountChanged; a main node ignores
        /// account switches reported by its order box.
        /// </summary>
        private void SendOrderBoxNew_OnAccountChanged(string account, string accountType)
        {
            try
            {
                if (!MainNode)
                {
                    SendOrderBoxNew.IsSwitchAccountComplete = true;
                    this.SwitchAccountComplete = true;
                    SendOrderBoxNew.IsFocusAccount = true;
                    ViewOrderBoxNew.Reload();

                    if (this.OnAccountChanged != null)
                        this.OnAccountChanged(account, accountType);
                }
            }
            catch (Exception ex) { ShowError("SwitchAccount",ex); }
        }

        /// <summary>
        /// Only writes the shared current account and type; it does not reload either child box.
        /// </summary>
        public void SetAccountToChild(string account, string accountType)
        {
            try
            {
                ApplicationInfo.AccInfo.CurrentAccount = account;
                ApplicationInfo.AccInfo.CurrentAccountType = accountType;
            }
            catch (Exception ex) { throw ex;  }
        }

        /// <summary>
        /// A non-empty symbol that differs from CurrSymbol is stored and announced unless it came
        /// from a smart click. _isSmartClick is cleared on every call, including unchanged or empty
        /// symbols, so a smart click suppresses at most one notification.
        /// </summary>
        private void SendOrderBoxNew_StockHandler(string stock)
        {
            try
            {
                if (!string.IsNullOrEmpty(stock) && ApplicationInfo.CurrSymbol != stock)
                {


                    ApplicationInfo.CurrSymbol = stock;

                    if (!_isSmartClick && this.OnStockChanged != null)
                        this.OnStockChanged(stock);
                   
                }
                _isSmartClick = false;
            }
            catch (Exception ex)
            {
                DisplayMessageBox(ex.Message);
            }
        }

        public enum BarTradeControl
        {
            SendOrder,
            ViewOrder,
            BCBox
        }

        /// <summary>
        /// Moves focus to the order-entry box, the order list or the broadcast box; failures are
        /// logged, not thrown.
        /// </summary>
        public void SetActiveControl(BarTradeControl control)
        {
            try
            {
                switch (control)
                {
                    case BarTradeControl.SendOrder:
                        SendOrderBoxNew.SetActiveControl();
                        break;
                    case BarTradeControl.ViewOrder:
                        ViewOrderBoxNew.Focus();
                        break;
                    case BarTradeControl.BCBox:
                        BcBox.Focus();
                        break;
                }
            }
            catch (Exception ex)
            {
                ShowError("SetActiveControl",ex);
            }
        }

        /// <summary>
        /// Pushes the symbol into CurrSymbol and the order box; only the main node raises
        /// OnStockChanged again, so other instances take the symbol without announcing it back.
        /// </summary>
        public void SetCurrentStock(string stock)
        {
            try
            {
                if (!string.IsNullOrEmpty(stock))
                {
                    ApplicationInfo.CurrSymbol = stock;
                    SendOrderBoxNew.SetCurrentSymbol(ApplicationInfo.CurrSymbol);

                    if (mainNode )
                        this.OnStockChanged?.Invoke(stock);

                }
            }
            catch (Exception ex) { throw ex; }
        }

        /// <summary>
        /// Parses "side|symbol|pricelv|volume|pincode|ttf|accountId" and passes it to
        /// SendOrderBoxNew, returning that box's DataSet. Other outcomes come back as a one-row
        /// "results" table with code, message and ordernumber: -6 when SmartTrade is off, -7 for an
        /// empty parameter, -8 for fewer than seven fields and -9 with the exception text.
        /// </summary>
        public DataSet ReciveSendNewOrder(string param)
        {

            // param : side | symbol | pricelv | volume | pincode | ttf | accountId
            DataSet dsResult = new DataSet();
            string tableName = "results";
            try
            {
                int iCode = 0;
                string sMessage = string.Empty;
                string sOrderNumber = string.Empty;
                if (ApplicationInfo.IsSupportSmartTrade)
                {
                    string exc = " ReciveSendNewOrder : param [ " + param + " ]";
                    SaveLog(exc);

                    if (!string.IsNullOrEmpty(param))
                    {
                        string[] pars = param.Split('|');
                        if (pars.Length >= 7)
                        {
                            string side = pars[0].Trim();
                            string symbol = pars[1].Trim();
                            // The price level is upper-cased and trimmed, so "ato" is passed as
                            // "ATO".
                            string pricelv = pars[2].ToUpper().Trim();
                            long volume = 0;
                            // Commas are removed before parsing, so "1,000" gives 1000; an
                            // unparsable volume or ttf becomes 0 and is still passed on.
                            long.TryParse(pars[3].Trim().Replace(",", ""), out volume);
                            string pincode = pars[4].Trim().Replace(",", "");
                            int ttf = 0;
                            int.TryParse(pars[5].Trim(), out ttf);
                            string accountId = pars[6].Trim();

                            dsResult = SendOrderBoxNew.ReciveSendNewOrder(accountId, symbol, side, volume, pricelv, ttf, pincode);
                            return dsResult;
                        }
                        else
                        {
                            iCode = -8;
                            sMessage = "Parameter not complete !!";
                        }
                    }
                    else
                    {
                        iCode = -7;
                        sMessage = "Not found parameter !!";
                    }
                }
                else
                {
                    iCode = -6;
                    sMessage = "Not Support SmartTrade Function !!";
                }

                dsResult.Tables.Add(tableName);
                dsResult.Tables[tableName].Columns.Add(new DataColumn("code", typeof(int)));
                dsResult.Tables[tableName].Columns.Add(new DataColumn("message", typeof(string)));
                dsResult.Tables[tableName].Columns.Add(new DataColumn("ordernumber", typeof(string)));

                DataRow dr = dsResult.Tables[tableName].NewRow();
                dr["code"] = iCode;
                dr["message"] = sMessage;
                dr["ordernumber"] = sOrderNumber;

                dsResult.Tables[tableName].Rows.Add(dr);
            }
            catch (Exception ex)
            {
                dsResult.Tables.Add(tableName);
                dsResult.Tables[tableName].Columns.Add(new DataColumn("code", typeof(int)));
                dsResult.Tables[tableName].Columns.Add(new DataColumn("message", typeof(string)));
                dsResult.Tables[tableName].Columns.Add(new DataColumn("ordernumber", typeof(string)));

                DataRow dr = dsResult.Tables[tableName].NewRow();
                // Code -9 carries the exception message and an empty order number.
                dr["code"] = -9;
                dr["message"] = ex.Message;
                dr["ordernumber"] = string.Empty;
                dsResult.Tables[tableName].Rows.Add(dr);
            }

            return dsResult;
        }

        /// <summary>
        /// Posts itself to the UI thread when needed and forwards UserPincodeLastEntry; the value
        /// is read when the posted call runs, not when the shared event fired.
        /// </summary>
        private void ApplicationInfo_OnPincodeChanged()
        {
             
            try
            {
                if (this.InvokeRequired)
                    this.BeginInvoke(new MethodInvoker(ApplicationInfo_OnPincodeChanged));
                else
                {
                    if (this.OnPincodeChanged != null)
                        OnPincodeChanged(ApplicationInfo.UserPincodeLastEntry);
                }
            }
            catch (Exception ex)
            {
                ShowError("OnPincodeChanged", ex);
            }
        }
        
        /// <summary>
        /// Runs on the UI thread through Invoke, copying the ref result back from the argument
        /// array, and delegates to SendOrderBoxNew. Any exception from the order box is reported as
        /// an invalid pincode.
        /// </summary>
        public bool VerifyPincode(string pincode,ref string verifyResultStr_Pin )
        {

            bool isValid = false;
           
            if (this.InvokeRequired)
            {
                object[] args = new object[] { pincode, verifyResultStr_Pin };
                isValid = (bool)this.Invoke(new VerifyPincodeCallBack(VerifyPincode), args);
                verifyResultStr_Pin = (string)args[1];
            }
            else
            {
                try
                {
                    isValid = SendOrderBoxNew.VerifyPincode(pincode,ref verifyResultStr_Pin);
                }
                catch
                {
                        isValid = false;
                }
            }
            return isValid;
        }

        /// <summary>
        /// Runs on the UI thread through Invoke and requests getportequity with the account and its
        /// type. It returns 0 when the account is not in AccInfo.Items, the reply is empty or not a
        /// number, or the call throws, so zero covers all of these cases.
        /// </summary>
        public decimal GetEquity(string account)
        {
            decimal _equity = Decimal.Zero;
            if (this.InvokeRequired)
                _equity = (decimal)this.Invoke(new GetEquityCallBack(GetEquity), new object[] { account });
            else
            {
                try
                {
                    string sEquity = string.Empty;
                    if (ApplicationInfo.AccInfo.Items.ContainsKey(account))
                    {
                        sEquity = ApplicationInfo.WebOrderService.RetrieveInformation("getportequity",
                                                                                    tordanoAES.EncryptAES(ApplicationInfo.PackParameter(account, ApplicationInfo.AccInfo.Items[account].AccountType), ApplicationInfo.AESKEY, AESSALT, 1, 2),
                                                                                    ApplicationInfo.KEY_ID);

                        if (!string.IsNullOrEmpty(sEquity))
                            decimal.TryParse(sEquity, out _equity);
                    }
                }
                catch
                {
                    _equity = Decimal.Zero;
                }
            }
            return _equity;
        }

        /// <summary>
        /// Returns a one-row "results" table with code, message, buy-limit label, formatted limit
        /// and on-hand volume. Only equity accounts send a credit request, choosing the freewill
        /// variant when IsSupportFreewill is set; otherwise the reply is empty, the limit is 0 and
        /// on-hand comes from GetOnHand's non-equity branch. An empty account gives code -1 and an
        /// exception code -2.
        /// </summary>
        public DataSet GetCredit(string account, string symbol, bool isNVDR)
        {
            DataSet ds = new DataSet();
            string tableName = "results";

            ds.Tables.Add(tableName);
            ds.Tables[tableName].Columns.Add(new DataColumn("code", typeof(int)));
            ds.Tables[tableName].Columns.Add(new DataColumn("message", typeof(string)));
            ds.Tables[tableName].Columns.Add(new DataColumn("lbbuylimit", typeof(string)));
            ds.Tables[tableName].Columns.Add(new DataColumn("buylimit", typeof(string)));
            ds.Tables[tableName].Columns.Add(new DataColumn("onhand", typeof(string)));

            try
            {
                int resultCode = 0;
                string resultMsg = "Success";
                string lbBuyLimit = string.Empty;
                string buyLimit = string.Empty;
                string onHand = string.Empty;
               
                if (!string.IsNullOrEmpty(account))
                {
                    DataSet dsCredit = null;
                    string resultStr = string.Empty;
                   
                    if (ApplicationInfo.IsEquityAccount)
                    {
                        if (ApplicationInfo.IsSupportFreewill)
                            resultStr = ApplicationInfo.WebOrderService.RetrieveInformation("viewcustomercreditonsendboxfreewill", tordanoAES.EncryptAES(ApplicationInfo.PackParameter(account, ApplicationInfo.AccInfo.CurrentAccountType, symbol), ApplicationInfo.AESKEY, AESSALT, 1, 2), ApplicationInfo.KEY_ID);
                        else
                            resultStr = ApplicationInfo.WebOrderService.RetrieveInformation("viewcustomercreditonsendbox", tordanoAES.EncryptAES(ApplicationInfo.PackParameter(account, symbol), ApplicationInfo.AESKEY, AESSALT, 1, 2), ApplicationInfo.KEY_ID);

                    }

                    if(dsCredit != null)
                    {
                        dsCredit.Clear();
                        dsCredit = null;
                    }
                    
                    dsCredit = new DataSet();
                    if (!string.IsNullOrEmpty(resultStr))
                        MyDataHelper.StringToDataSet(resultStr, dsCredit);
                    
                    int creditType = 0;
                    decimal dBuyLimit = decimal.Zero;
                    decimal showAmt = decimal.Zero;
                    // Only the first CUSTOMER_CREDIT row is read; without the table or rows,
                    // credit type and limit stay 0.
                    if (dsCredit != null && dsCredit.Tables.Contains("CUSTOMER_CREDIT") && dsCredit.Tables["CUSTOMER_CREDIT"].Rows.Count > 0)
                    {
                        DataRow dr = dsCredit.Tables["CUSTOMER_CREDIT"].Rows[0];
                        
                        int.TryParse(dr["credit_type"].ToString(), out creditType);
                        if (dr.Table.Columns.Contains("buy_credit_limit"))
                        {
                            decimal.TryParse(dr["buy_credit_limit"].ToString(), out dBuyLimit);
                            showAmt = dBuyLimit;
                        }
                    }
                    else
                    {
                        creditType = 0;
                        dBuyLimit = Decimal.Zero;
                        showAmt = Decimal.Zero;
                    }

                    // Type 3 shows the value as "Total Limit"; types 0 to 2 and 4 to 8 show "Buy
                    // Limit" for account types C, H, I, D or blank and "PP" for others; any other
                    // type leaves label and limit empty. "#,##0" rounds to whole units with
                    // separators, so 1234567.4 becomes "1,234,567".
                    switch (creditType)
                    {
                        case 0:
                        case 1:
                        case 2:
                        case 4:
                        case 5:
                        case 6:
                        case 7:
                        case 8:
                            if (ApplicationInfo.AccInfo.CurrentAccountType == "C" || ApplicationInfo.AccInfo.CurrentAccountType == "H" || ApplicationInfo.AccInfo.CurrentAccountType == "I" || ApplicationInfo.AccInfo.CurrentAccountType == "" || ApplicationInfo.AccInfo.CurrentAccountType == "D")
                            {
                                lbBuyLimit = "Buy Limit";
                                buyLimit = dBuyLimit.ToString("#,##0");
                            }
                            else
                            {
                                lbBuyLimit = "PP";
                                buyLimit = dBuyLimit.ToString("#,##0");
                            }
                            break;
                        case 3:
                            lbBuyLimit = "Total Limit";
                            buyLimit = showAmt.ToString("#,##0");
                            break;
                    }

                    // On-hand uses the same credit DataSet, so a failed or empty credit reply
                    // gives "0".
                    onHand = GetOnHand(dsCredit, symbol, isNVDR).ToString("#,##0");
                                        

                }
                else
                {
                    resultCode = -1;
                    resultMsg = "Current Account is null";
                }

                DataRow newDr = ds.Tables[tableName].NewRow();
                newDr["code"] = resultCode;
                newDr["message"] = resultMsg;
                newDr["lbbuylimit"] = lbBuyLimit;
                newDr["buylimit"] = buyLimit;
                newDr["onhand"] = onHand;
                ds.Tables[tableName].Rows.Add(newDr);

              
            }
            catch (Exception excp)
            {
                DataRow newDr = ds.Tables[tableName].NewRow();
                newDr["code"] = -2;
                newDr["message"] = excp.Message;
                newDr["lbbuylimit"] = string.Empty;
                newDr["buylimit"] = string.Empty;
                newDr["onhand"] = string.Empty;
                ds.Tables[tableName].Rows.Add(newDr);

            }
            return ds;
            
        }

        /// <summary>
        /// For equity accounts, uses STOCK_POSITION_ALL when it has rows and STOCK_POSITION
        /// otherwise, and returns onhand from the first row with trustee_id "2" for NVDR or "0"
        /// otherwise and a blank position_type. Only the ALL table also requires the stock column
        /// to equal the symbol. Other accounts use CurrentQty from the first ITDSD_Get_Cust_Posi
        /// row; a missing table, no match or an unparsable value gives 0.
        /// </summary>
        private long GetOnHand(DataSet dsCredit, string symbol,bool isNVDR)
        {
            string tableName = string.Empty;
            try
            {
                long balance = 0;
                if (ApplicationInfo.IsEquityAccount)
                {
                    tableName = "STOCK_POSITION";
                    if (dsCredit != null)
                    {
                        if ( dsCredit.Tables.Contains("STOCK_POSITION_ALL") && dsCredit.Tables["STOCK_POSITION_ALL"].Rows.Count > 0)
                            tableName = "STOCK_POSITION_ALL";
                    }

                    if (dsCredit != null && dsCredit.Tables.Contains(tableName) && dsCredit.Tables[tableName].Rows.Count > 0)
                    {
                        string trusteeID = "0";
                        // NVDR holdings are matched by trustee id "2", ordinary holdings by "0".
                        if (isNVDR)
                            trusteeID = "2";
                        string positionType = string.Empty;
                        balance = 0;

                        if (tableName == "STOCK_POSITION")
                        {
                            foreach (DataRow dr in dsCredit.Tables["STOCK_POSITION"].Rows)
                            {
                                if (dr["trustee_id"].ToString().Trim() == trusteeID && dr["position_type"].ToString().Trim() == positionType)
                                {
                                    long.TryParse(dr["onhand"].ToString(), out balance);
                                    break;
                                }
                            }
                        }
                        else
                        {
                            foreach (DataRow dr in dsCredit.Tables[tableName].Rows)
                            {
                                if (dr["stock"].ToString().Trim() == symbol && dr["trustee_id"].ToString().Trim() == trusteeID && dr["position_type"].ToString().Trim() == positionType)
                                {
                                    long.TryParse(dr["onhand"].ToString(), out balance);
                                    break;
                                }
                            }
                        }
                    }
                    else
                        balance = 0;
                }
                else
                {
                    balance = 0;
                    if (dsCredit != null)
                    {
                        if (dsCredit.Tables.Contains("ITDSD_Get_Cust_Posi") && dsCredit.Tables["ITDSD_Get_Cust_Posi"].Rows.Count > 0)
                            long.TryParse(dsCredit.Tables["ITDSD_Get_Cust_Posi"].Rows[0]["CurrentQty"].ToString(), out balance);
                    }
                }
                return balance;
            }
            catch (Exception ex) { throw ex; }
        }

        #region Login
        /// <summary>
        /// Runs on a worker thread. Without an unlocked session it sends userauthen and hands the
        /// parsed reply to UpdateInfo, then appends a RETURN_TORDANO table with AccountList,
        /// SupportAutoTrade and AutoTradeAccepted for OnLoadInfoComplete. Outcomes reach the
        /// completion handler through e.Result (an exception or a LoginResult) and through
        /// _loginResult and _loginResultMessage. With an unlocked session it only raises
        /// OnLoadInfoComplete, on this worker thread.
        /// </summary>
        private void bgwCheckProxy_DoWork(object sender, DoWorkEventArgs e)
        {
            _isRequireProxy = false;
            try
            {
                // IsLoggingIn is cleared only at the end of the completion handler's success path.
                ApplicationInfo.IsLoggingIn = true;

                if (!ApplicationInfo.IsAreadyLogin || ApplicationInfo.SessionLock)
                {
                    if (ApplicationInfo.WebUrl != string.Empty)
                    {
                        _isRequireProxy = false;

                        ShowSpashForm("Authentication...");

                        // The product version of the executing assembly goes into the request; the
                        // server can answer with ApplicationInfo.UPDATE_VERSION, handled below.
                        string version = FileVersionInfo.GetVersionInfo(Assembly.GetExecutingAssembly().Location).ProductVersion;
                        string result = string.Empty;

                        // Credentials typed on the panel, or the prefixed id from the arguments,
                        // replace the login id and key before the message is packed.
                        if (!string.IsNullOrEmpty(ApplicationInfo.UserForResignOn))
                        {
                            ApplicationInfo.UserLoginID = ApplicationInfo.UserForResignOn;
                            ApplicationInfo.Key = ApplicationInfo.PassForResignOn;
                        }

                        string futureForUse = string.Empty;
                        // Key and UserLoginID each appear twice in the packed message, the boolean
                        // is true for a fresh login, and the device information is encrypted
                        // separately with ApplicationInfo.EncryptAES.
                        string message = UserAuthenMessage.Pack(  ApplicationInfo.Key
                                                                , ApplicationInfo.UserLoginID
                                                                , ApplicationInfo.Key
                                                                , version
                                                                , !ApplicationInfo.IsAreadyLogin
                                                                , ApplicationInfo.UserLoginID
                                                                , futureForUse
                                                                , "TORDANO"
                                                                , ApplicationInfo.EncryptAES(ApplicationInfo.GetDeviceInfo())
                                                                , "");

                        //----------------------- Call Authen-----------------
                        result = ApplicationInfo.WebService.RetrieveInformation("userauthen", tordanoAES.EncryptAES(ApplicationInfo.PackParameter(message), ApplicationInfo.AESKEY, AESSALT, 1, 2), ApplicationInfo.KEY_ID);

                        // Both special string replies are turned into exceptions so they reach the
                        // catch below and arrive at the completion handler as e.Result.
                        if (result == "INVALID_SESSION_KEY")
                        {
                            _loginResult = LoginResult.InvalidSession;
                            _loginResultMessage = "Session is invalid! Cannot login.";
                            throw new Exception(_loginResultMessage);

                        }
                        
                        else if (result == ApplicationInfo.UPDATE_VERSION)
                        {
                            _loginResult = LoginResult.InvalidVersion;
                            _loginResultMessage = "A newer version is now available";
                            throw new Exception(_loginResultMessage);
                        }
                        else
                        {
                            dsLogin = new DataSet();
                            MyDataHelper.StringToDataSet(result, dsLogin);

                            // UpdateInfo returns false only when the Results table is missing or
                            // empty, which is reported as OtherFail.
                            if (UpdateInfo(dsLogin))
                            {
                                dsLogin.Tables.Add("RETURN_TORDANO");
                                dsLogin.Tables["RETURN_TORDANO"].Columns.Add(new DataColumn("NAME", typeof(string)));
                                dsLogin.Tables["RETURN_TORDANO"].Columns.Add(new DataColumn("VALUE", typeof(string)));

                                DataRow dr = dsLogin.Tables["RETURN_TORDANO"].NewRow();
                                dr["NAME"] = "AccountList";
                                dr["VALUE"] = ApplicationInfo.AccountList;
                                dsLogin.Tables["RETURN_TORDANO"].Rows.Add(dr);

                                dr = dsLogin.Tables["RETURN_TORDANO"].NewRow();
                                dr["NAME"] = "SupportAutoTrade";
                                // SupportAutoTrade is "true" for any positive AutoTradeType read
                                // from the supportautotrade row.
                                dr["VALUE"] = ApplicationInfo.AutoTradeType > 0 ? "true" : "false";
                                dsLogin.Tables["RETURN_TORDANO"].Rows.Add(dr);

                                dr = dsLogin.Tables["RETURN_TORDANO"].NewRow();
                                dr["NAME"] = "AutoTradeAccepted";
                                dr["VALUE"] = ApplicationInfo.IsAutoTradeAccepted;
                                dsLogin.Tables["RETURN_TORDANO"].Rows.Add(dr);

                                // AccountList is cleared once it has been copied into the reply
                                // table.
                                ApplicationInfo.AccountList = string.Empty;
                            }
                            else
                                e.Result = LoginResult.OtherFail;

                        }
                    }
                    else
                    {
                        // An empty WebUrl, as left by the login-panel branches of Init, ends the
                        // run without contacting a server.
                        _loginResult = LoginResult.WebserverUrlEmpty;
                        e.Result = LoginResult.WebserverUrlEmpty;
                    }
                }
                else
                {
                        if (this.OnLoadInfoComplete != null)
                        {
                            loadInfoComplete = true;
                            this.OnLoadInfoComplete(new DataSet());
                        }
                }
            }
            catch (Exception ex) 
            {
                // Any failure closes the splash. Text containing "407" sets _isRequireProxy and
                // IsUseProxy instead of returning the exception, and the completion handler checks
                // that flag in its final branch; every other exception becomes e.Result.
                CloseSpashForm();
                if (ex.ToString().IndexOf("407") > -1)
                {
                    _isRequireProxy = true;
                    ApplicationInfo.IsUseProxy = true;
                    if (_isRetryProxey)
                        System.Windows.Forms.MessageBox.Show("Invalid proxy config, please check your account or password.", "", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Hand);
                }
                else
                    e.Result = ex;
            }
        }

        /// <summary>
        /// Applies an authentication reply to ApplicationInfo and returns true whenever a Results
        /// row exists, leaving the outcome in _loginResult. Codes -1, -2 and -7 mean bad
        /// credentials, expired password and new version and stop there. Any other code is success:
        /// AUTHEN, BrokerControl, CONFIG and AUTOPOSITION rows set session data, keys and feature
        /// flags, accounts are set up, and with a session id the session is unlocked and stock data
        /// loaded once.
        /// </summary>
        public bool UpdateInfo(DataSet dsLogin)
        {
            if (dsLogin == null || !dsLogin.Tables.Contains("Results") || dsLogin.Tables["Results"].Rows.Count <= 0)
            {
                _loginResult = LoginResult.OtherFail;
                return false;
            }

            // With CaseSensitive off, string comparisons inside the reply's tables ignore case.
            dsLogin.CaseSensitive = false;

            int resultLogin;
            // A missing or non-numeric code parses to 0 and is treated as success.
            int.TryParse(dsLogin.Tables["Results"].Rows[0]["code"].ToString(), out resultLogin);
            if (resultLogin == -1)
            {
                _loginResult = LoginResult.InvalidUsernameOrPassword;
                _loginResultMessage = dsLogin.Tables["Results"].Rows[0]["message"].ToString();
            }
            else if (resultLogin == -2)
            {
                _loginResult = LoginResult.PasswordExpire;
                _loginResultMessage = dsLogin.Tables["Results"].Rows[0]["message"].ToString();
            }
            else if (resultLogin == -7)
            {
                _loginResult = LoginResult.UpdateNewVersion;
                _loginResultMessage = dsLogin.Tables["Results"].Rows[0]["message"].ToString();
            }
            else
            {
                _loginResult = LoginResult.IsInRole;

                //----------------------- login flag ------------------------
                if (dsLogin.Tables.Contains("AUTHEN"))
                {
                    // AUTHEN names are matched exactly, without lower-casing. pin, ke_session,
                    // fss_session, yt_session, yt_sbl, tns_session, ke_stoken and ke_onlinekey
                    // keep their previous value when the new one is empty; the other names
                    // overwrite even with an empty string.
                    foreach (DataRow dr in dsLogin.Tables["AUTHEN"].Rows)
                    {
                        string tempKey = dr["control_name"].ToString();
                        switch (tempKey)
                        {
                            case "session":

                                ApplicationInfo.UserSessionID = dr["control_value"].ToString();
                                break;
                            case "pin":

                                if (dr["Control_value"].ToString() != string.Empty)
                                {
                                    ApplicationInfo.UserPincode = dr["Control_value"].ToString();
                                }
                                break;
                            case "account":

                                ApplicationInfo.AccInfo.UserLists = dr["Control_value"].ToString().Trim();
                                break;
                            case "ke_session":

                                if (dr["Control_value"].ToString() != string.Empty)
                                {
                                    ApplicationInfo.KE_Session = dr["Control_value"].ToString();
                                }

                                break;
                            case "ke_sbl":

                                ApplicationInfo.KE_SBL = dr["Control_value"].ToString();
                                break;
                            case "obrilio_session":

                                ApplicationInfo.KTZ_Session = dr["Control_value"].ToString();
                                break;
                            case "ktz_cust_map_key":
                                ApplicationInfo.KTZ_custMapKey = dr["Control_value"].ToString();
                                break;
                            case "aspticket":

                                ApplicationInfo.ASP_Ticket = dr["Control_value"].ToString();
                                break;
                            case "fss_session":

                                if (dr["Control_value"].ToString() != string.Empty)
                                {
                                    ApplicationInfo.FSS_Session = dr["Control_value"].ToString();
                                }
                                break;
                            case "yt_session":
                                if (dr["Control_value"].ToString() != string.Empty)
                                {
                                    ApplicationInfo.OBBERA_Session = dr["Control_value"].ToString();
                                }
                                break;
                            case "yt_sbl":
                                if (dr["Control_value"].ToString() != string.Empty)
                                {
                                    ApplicationInfo.SuuportSBL = dr["Control_value"].ToString();
                                }
                                break;
                            case "tns_session":
                                if (dr["Control_value"].ToString() != string.Empty)
                                {
                                    ApplicationInfo.TNS_Session = dr["control_value"].ToString();
                                }
                                break;
                            case "authenkey":
                                ApplicationInfo.AuthenKey = dr["Control_value"].ToString();
                                break;
                            case "eservice_server":
                                {
                                    ApplicationInfo.EserviceServer = dr["control_value"].ToString();
                                }
                                break;
                            case "savestockpickuplog":
                                {
                                    ApplicationInfo.IsSaveStockPickUpLog = (dr["control_value"].ToString() == "Y" ? true : false);
                                }
                                break;
                            case "token":
                                {
                                    // Later tordanoAES requests in this control send KEY_ID and
                                    // encrypt with AESKEY, so the token and encryptkey rows set
                                    // the credentials for the rest of the session.
                                    ApplicationInfo.KEY_ID = dr["control_value"].ToString();
                                }
                                break;
                            case "encryptkey":
                                {
                                    ApplicationInfo.AESKEY = dr["control_value"].ToString().Trim();
                                }
                                break;
                            case "phoneno":
                                {
                                    ApplicationInfo.PhoneNo = dr["control_value"].ToString().Trim();
                                }
                                break;
                            case "mask_phoneno":
                                {
                                    ApplicationInfo.MaskPhoneNo = dr["control_value"].ToString().Trim();
                                }
                                break;
                            case "requireotp":
                                {
                                    ApplicationInfo.RequireOTP = dr["control_value"].ToString().ToUpper().Trim() == "Y" ? true : false;
                                }
                                break;
                            case "broker_token":
                                {
                                    ApplicationInfo.Broker_Token = dr["control_value"].ToString().Trim();
                                }
                                break;
                            case "ke_stoken":
                                {
                                    if (dr["control_value"].ToString() != string.Empty)
                                    {
                                        ApplicationInfo.KE_sToken = dr["control_value"].ToString().Trim();
                                    }
                                }
                                break;
                            case "ke_onlinekey":
                                {
                                    if (dr["control_value"].ToString() != string.Empty)
                                    {
                                        ApplicationInfo.KE_OnlineKey = dr["control_value"].ToString().Trim();
                                    }
                                }
                                break;
                            case "reqetfdisc":
                                {
                                    ApplicationInfo.IsRequireETFDisclaimer = dr["control_value"].ToString().ToUpper().Trim() == "Y" ? true : false;
                                }
                                break;
                        }
                    }
                }

                int i;

                // BrokerControl names are lower-cased before matching, unlike AUTHEN.
                if (dsLogin.Tables.Contains("BrokerControl"))
                {
                    foreach (DataRow dr in dsLogin.Tables["BrokerControl"].Rows)
                    {
                        string tempKey = dr["control_name"].ToString().ToLower();
                        switch (tempKey)
                        {
                            case "internetuser":

                                ApplicationInfo.AccInfo.InternetUser = dr["control_value"].ToString();
                                break;
                            case "internetmutualuser":

                                ApplicationInfo.AccInfo.InternetMutualUser = dr["control_value"].ToString();
                                break;
                            case "marginrate":
                                // TryParse writes straight into the shared field, so an unparsable
                                // margin rate becomes 0.
                                int.TryParse(dr["control_value"].ToString(), out ApplicationInfo.UserMarginRate);
                                break;
                            case "pincodetimeout":
                                {
                                    int.TryParse(dr["control_value"].ToString(), out i);
                                    // Negative timeouts are ignored, while 0 or unparsable text,
                                    // which parses to 0, is accepted.
                                    if (i > -1)
                                        ApplicationInfo.UserMaxPincodeTimeout = i;
                                    break;
                                }
                            case "svat":
                                {
                                    decimal iSVAT;
                                    decimal.TryParse(dr["control_value"].ToString(), out iSVAT);
                                    // svat and internetcommrate apply only positive values, so 0
                                    // or text keeps the rate already held.
                                    if (iSVAT > 0)
                                        ApplicationInfo.UserVAT = iSVAT;
                                    break;
                                }
                            case "customerretrypincode":
                                int.TryParse(dr["control_value"].ToString(), out ApplicationInfo.UserMaxRetryPincode);
                                break;
                            case "clientautogetorder":
                                // Only an exact "Y" turns automatic order polling on.
                                if (dr["control_value"].ToString() == "Y")
                                    ApplicationInfo.IsAutoGetOrderInfo = true;
                                else
                                    ApplicationInfo.IsAutoGetOrderInfo = false;
                                break;
                            case "clientautogetorderinterval":
                                {
                                    int.TryParse(dr["control_value"].ToString(), out i);
                                    // An unparsable interval becomes 0, which makes every queued
                                    // order due on the next poll.
                                    ApplicationInfo.AutoGetOrderInfoInterval = i;
                                    break;
                                }
                            case "client_sbl":

                                ApplicationInfo.SuuportSBL = dr["control_value"].ToString();
                                break;
                            case "client_showsplash":

                                ApplicationInfo.SuuportSplash = dr["control_value"].ToString();
                                break;
                            case "brokerid":
                                int.TryParse(dr["control_value"].ToString(), out ApplicationInfo.BrokerId);
                                break;
                            case "client_canchangepincode":
                                ApplicationInfo.SupportChangePin = dr["control_value"].ToString();
                                break;
                            case "orderalert":
                                bool.TryParse(dr["control_value"].ToString(), out ApplicationInfo.SupportOrderAlert);
                                break;
                            case "ifis":
                                // The mere presence of an ifis row turns Freewill support on,
                                // whatever its value; only the logout and lock paths turn it off
                                // again.
                                ApplicationInfo.IsSupportFreewill = true;
                                break;
                            case "supportalert":
                                ApplicationInfo.SupportNod = dr["control_value"].ToString() == "Y" ? true : false;
                                break;
                            case "pullintervalpc":
                                int.TryParse(dr["control_value"].ToString(), out ApplicationInfo.PullInterval);
                                break;
                            case "supportautotrade":
                                int.TryParse(dr["control_value"].ToString(), out ApplicationInfo.AutoTradeType);
                                break;
                            case "supportcollateral":
                                ApplicationInfo.SupportCollateral = dr["control_value"].ToString();
                                break;
                            case "pccaneditorder":
                                ApplicationInfo.PCCanEditorder = dr["control_value"].ToString();
                                break;
                            case "supportstoporderbox":
                                // A supportstoporderbox row always sets the flag to false,
                                // whatever its value.
                                ApplicationInfo.SupportStopOrderBox = false;
                                break;
                            case "supportefinsmarttrade":
                                ApplicationInfo.IsSupportSmartTrade = dr["control_value"].ToString() == "Y" ? true : false;
                                break;
                            case "internetcommrate":
                                {
                                    decimal iComm;
                                    decimal.TryParse(dr["control_value"].ToString(), out iComm);
                                    if (iComm > 0)
                                        ApplicationInfo.UserCommRate = iComm;
                                    break;
                                }
                            case "usermanual_autotrade":
                                ApplicationInfo.UserManualAutoTrade = dr["control_value"].ToString().Trim();
                                break;
                            case "system":
                                // An unrecognised system value leaves FrontSystem unchanged.
                                if (dr["control_value"].ToString() == "FIS")
                                    ApplicationInfo.FrontSystem = ApplicationInfo.SystemType.FIS;
                                else if (dr["control_value"].ToString() == "DST")
                                    ApplicationInfo.FrontSystem = ApplicationInfo.SystemType.DST;
                                else if (dr["control_value"].ToString() == "TORDANO")
                                    ApplicationInfo.FrontSystem = ApplicationInfo.SystemType.TORDANO;
                                else if (dr["control_value"].ToString() == "SIMM")
                                    ApplicationInfo.FrontSystem = ApplicationInfo.SystemType.SIMM;
                                 break;
                            case "saveinitbartrade":
                                ApplicationInfo.IsSaveInitBarTrade = (dr["control_value"].ToString() == "Y" ? true : false);
                                break;
                            case "support2fa_bartrade":
                                ApplicationInfo.IsSupport2FA = dr["control_value"].ToString().Trim().ToUpper() == "Y" ? true : false;
                                break;
                            case "2fa_otp_maxretry":
                                int.TryParse(dr["control_value"].ToString().Trim(), out ApplicationInfo.TwoFA_OTP_MaxRetry);
                                break;
                            case "2fa_otp_resendcooldown":
                                int.TryParse(dr["control_value"].ToString().Trim(), out ApplicationInfo.TwoFA_OTP_ResendCooldown);
                                break;
                            case "2fa_otp_resendcooldown_maxretry":
                                int.TryParse(dr["control_value"].ToString().Trim(), out ApplicationInfo.TwoFA_OTP_ResendCooldown_MaxRetry);
                                break;
                            case "2fa_invalid_phoneno":
                                {
                                    ApplicationInfo.TwoFA_Invalid_PhoneNo = dr["control_value"].ToString().Trim();
                                    break;
                                }
                            case "businessdate":
                                {               
                                    // Blank business dates are skipped, so the previous value
                                    // stays.
                                    if (!string.IsNullOrEmpty(dr["control_value"].ToString().Trim()))
                                    {
                                        ApplicationInfo.BusinessDate = Utilities.GetDateValue(dr["control_value"].ToString().Trim());
                                    }
                                }

                                break;
                            case "featuresurl":
                                ApplicationInfo.FeaturesUrl = dr["control_value"].ToString().Trim();
                                break;
                        }
                    }
                }

                // Only CURRENT_ACCOUNT is read from CONFIG; it later selects the current account
                // if the user owns it.
                if(dsLogin.Tables.Contains("CONFIG"))
                {
                    foreach (DataRow dr in dsLogin.Tables["CONFIG"].Rows)
                    {
                        if (!ApplicationInfo.IsSupportTfex)
                        {
                            if (dr["key"].ToString() == "CURRENT_ACCOUNT")
                                ApplicationInfo.CurrAccount = dr["value"].ToString().Trim();
                        }
                        else
                        {
                            if (dr["key"].ToString() == "CURRENT_ACCOUNT")
                                ApplicationInfo.CurrAccount = dr["value"].ToString().Trim();
                        }
                    }
                }

                // AUTOPOSITION uses its first row only, and each flag needs an exact "Y".
                if(dsLogin.Tables.Contains("AUTOPOSITION") && dsLogin.Tables["AUTOPOSITION"].Rows .Count > 0)
                { 
                    ApplicationInfo.IsCanUseAutoPosition = (dsLogin.Tables["AUTOPOSITION"].Rows[0]["sCanUse"].ToString() == "Y" ? true : false);
                    ApplicationInfo.IsAcceptAutoPosition = (dsLogin.Tables["AUTOPOSITION"].Rows[0]["sAccept"].ToString() == "Y" ? true : false);
                }
                
                // Without 2FA, IsCallAPINew is forced off; with 2FA it keeps whatever value it
                // already had.
                if (ApplicationInfo.IsSupport2FA == false)
                    ApplicationInfo.IsCallAPINew = false;

                // The logo URL is looked up in BrokerInfo.Items by BrokerId, which comes from the
                // brokerid row or the start-up arguments.
                ApplicationInfo.BrokerLogoUrl = ApplicationInfo.BrokerInfo.Items[ApplicationInfo.BrokerId].BrokerImageUrl;

                // Accounts are set up only for a positive code; code 0 still counts as success but
                // leaves the account list as it was.
                if (resultLogin > 0)
                {
                    if (!string.IsNullOrEmpty(ApplicationInfo.AccInfo.UserLists))
                    {
                        // UserLists is passed with '/' as its separator; the saved CURRENT_ACCOUNT
                        // becomes current only if it is among the resulting accounts.
                        ApplicationInfo.SetupUsers(ApplicationInfo.AccInfo.UserLists, '/');

                        if (ApplicationInfo.AccInfo.Items.ContainsKey(ApplicationInfo.CurrAccount))
                            ApplicationInfo.AccInfo.CurrentAccount = ApplicationInfo.CurrAccount;
                    }
                }

                SetIsSupportAutoTradeTradeControl();

                // A success code without a session row is still a failure, reported as OtherFail
                // with "Invalid User Session".
                if (string.IsNullOrEmpty(ApplicationInfo.UserSessionID))
                {
                    _loginResult = LoginResult.OtherFail;
                    _loginResultMessage = "Invalid User Session";
                }
                else
                {
                    ApplicationInfo.IsAreadyLogin = true;
                    ApplicationInfo.SessionLock = false;

                    // Only the main node announces the unlock to the host here.
                    if (mainNode)
                        if (OnSessionLock != null)
                            OnSessionLock(false, string.Empty);

                    if (ApplicationInfo.IsSaveInitBarTrade && !string.IsNullOrEmpty(initParam))
                        SaveLog(initParam);

                    // Stock data is downloaded once until IsLoadInformation is reset; getcometinfo
                    // supplies the URL that StartMainNode later passes to the feed proxy.
                    if (!IsLoadInformation)
                    {
                        // Load Information
                        ShowSpashForm("Loading Information ...");
                        ApplicationInfo._urlSyncHandler = ApplicationInfo.WebService.RetrieveInformation("getcometinfo", "", ApplicationInfo.KEY_ID);
                        string result = ApplicationInfo.WebService.RetrieveInformation("loadallinformation", "", ApplicationInfo.KEY_ID);

                        if (_tds == null)
                            _tds = new DataSet();
                        else
                            _tds.Clear();

                        MyDataHelper.StringToDataSet(result, _tds);

                        if (_tds != null)
                        { 
                            LoadStockInfomation(_tds);

                            _tds.Clear();
                            _tds.Dispose();
                        }

                        // Auto-trade acceptance is true only when the alert service replies with
                        // exactly the user's login id.
                        if (ApplicationInfo.AutoTradeType > 0)
                            ApplicationInfo.IsAutoTradeAccepted = ApplicationInfo.WebAlertService.RetrieveInformation("stopordercheckdisclaimer", tordanoAES.EncryptAES(ApplicationInfo.PackParameter(ApplicationInfo.UserLoginID), ApplicationInfo.AESKEY, AESSALT, 1, 2), ApplicationInfo.KEY_ID) == ApplicationInfo.UserLoginID;

                        // The autocomplete list is rebuilt after StockInfo is filled, and on the
                        // UI thread.
                        SetStockAutoComp();

                        IsLoadInformation = true;
                    }
                }
            }

            return true;
        }

        /// <summary>
        /// Rebuilds the shared autocomplete collection from every non-odd-lot symbol in StockInfo,
        /// using a blocking Invoke when called from the worker.
        /// </summary>
        private void SetStockAutoComp()
        {
            if (this.InvokeRequired)
            {
                this.Invoke(new SetStockAutoCompCallBack(SetStockAutoComp));
            }
            else
            {
                try
                {
                    // Set StockAutoComp
                    ApplicationInfo.StockAutoComp = null;
                    ApplicationInfo.StockAutoComp = new AutoCompleteStringCollection();
                
                    foreach (KeyValuePair<int, fenmeVan.Information.StockList.StockInformation> kv in ApplicationInfo.StockInfo.Items)
                    {
                        if (!kv.Value.IsOddLot)
                            ApplicationInfo.StockAutoComp.Add(kv.Value.Symbol);
                    }
                    ApplicationInfo.StockAutoCompStringArr.Initialize();

                }
                catch (Exception ex) { throw ex; }
            }
        }

        private void SetIsSupportSmartTradeControl()
        {
            try
            {
                if (this.InvokeRequired)
                {
                    this.BeginInvoke(new SetIsSupportSmartTradeControlCallBack(SetIsSupportSmartTradeControl));
                }
            }
            catch (Exception ex) { throw ex;  }
        }

        private void SetIsSupportAutoTradeTradeControl()
        {
            try
            {
                if (this.InvokeRequired)
                {
                    this.BeginInvoke(new SetIsSupportAutoTradeTradeControlCallBack(SetIsSupportAutoTradeTradeControl));
                }
            }
            catch (Exception ex) { throw ex; }
        }

        /// <summary>
        /// Runs on the UI thread after the worker. An exception result is shown and the button
        /// re-enabled. Otherwise _loginResult picks a message for bad credentials, expired
        /// password, new version, other failure or empty web URL. The last branch restarts the
        /// worker for a proxy, or, when logged in, runs the optional OTP and disclaimer dialogs,
        /// initialises the child boxes, raises OnLoadInfoComplete and OnStartMain and hides the
        /// overlay.
        /// </summary>
        private void bgwCheckProxy_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            try
            {
                // InvalidSession shows its own text under a "Login" title; other exceptions,
                // including the new-version one, show the exception message.
                if (e.Result is System.Exception)
                {
                    if (_loginResult == LoginResult.InvalidSession)
                        System.Windows.Forms.MessageBox.Show(_loginResultMessage, "Login", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation);
                    else
                        System.Windows.Forms.MessageBox.Show(((System.Exception)e.Result).Message, "", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation);

                    if (splashForm != null)
                        splashForm.Close();
                
                    ResetDisableLogin();
                    return;
                }

                if (_loginResult == LoginResult.InvalidUsernameOrPassword)
                {
                    if (splashForm != null)
                        splashForm.Close();
                   System.Windows.Forms.MessageBox.Show(_loginResultMessage, "Login", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Asterisk);

                 ResetDisableLogin();
                }
                else if (_loginResult == LoginResult.PasswordExpire)
                {
                    if (splashForm != null)
                        splashForm.Close();
                    System.Windows.Forms.MessageBox.Show("Password Expire! ", "Login", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Asterisk);
                    ResetDisableLogin();
                }
                else if (_loginResult == LoginResult.UpdateNewVersion)
                {
                    if (splashForm != null)
                        splashForm.Close();
                    System.Windows.Forms.MessageBox.Show("Update New Version.", "Login", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Asterisk);
                    ResetDisableLogin();
                }
                else if (_loginResult == LoginResult.OtherFail)
                {
                    if (splashForm != null)
                        splashForm.Close();

                    if (_loginResultMessage != string.Empty)
                        System.Windows.Forms.MessageBox.Show(_loginResultMessage, "", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation);
                    else
                        System.Windows.Forms.MessageBox.Show("Unknow error!!!", "", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation);
                    
                    ResetDisableLogin();
                }

                else if (_loginResult == LoginResult.WebserverUrlEmpty)
                {

                    if (splashForm != null)
                        splashForm.Close();

                    System.Windows.Forms.MessageBox.Show("Webserver url is empty" , "", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation);
                    ResetDisableLogin();
                }
                else
                {
                    // Only reached for IsInRole or InvalidVersion results; with a 407 seen, the
                    // worker starts again with the proxy enabled.
                    if (_isRequireProxy)
                    {
                        if (bgwCheckProxy != null && !bgwCheckProxy.IsBusy) bgwCheckProxy.RunWorkerAsync();
                    }
                    else
                    {
                        // IsAreadyLogin is set only when UpdateInfo found a session id; without it
                        // the handler just re-enables the button, showing no message.
                        if (ApplicationInfo.IsAreadyLogin)
                        {
                                if (splashForm != null)
                                    splashForm.Close();

                                // With 2FA on and an OTP required, the user confirms the phone
                                // number and then enters the code; declining either dialog clears
                                // the session and returns to the broker login panel.
                                if (ApplicationInfo.IsSupport2FA && ApplicationInfo.RequireOTP)
                                {
                                    if (OpenShowPhoneNOForm() == false)
                                    {
                                        if (splashForm != null)
                                            splashForm.Close();
                                        _isFormLoginOpen = true;
                                        ApplicationInfo.ShowLoginBOX = true;
                                        showMsgBoxLogin(true, "Authen...", "");
                                        ResetDisableLogin();
                                        return;
                                    }
                                    else
                                    {
                                        if (OpenVerifyOTPForm() == false)
                                        {
                                            if (splashForm != null)
                                                splashForm.Close();
                                            _isFormLoginOpen = true;
                                            ApplicationInfo.ShowLoginBOX = true;
                                            showMsgBoxLogin(true, "Authen...", "");
                                            ResetDisableLogin();
                                            return;
                                        }
                                    }
                                }

                                // The disclaimer is shown only when the server asked for it and a
                                // features URL was supplied.
                                if (ApplicationInfo.IsRequireETFDisclaimer && !string.IsNullOrEmpty(ApplicationInfo.FeaturesUrl))
                                {
                                    if (OpenETFDisclaimer() == false)
                                    {
                                        if (splashForm != null)
                                            splashForm.Close();
                                        _isFormLoginOpen = true;
                                        ApplicationInfo.ShowLoginBOX = true;
                                        showMsgBoxLogin(true, "Authen...", "");
                                        ResetDisableLogin();
                                        return;
                                    }
                                }

                                // A non-main node initialises accounts, order entry and the order
                                // list only after every dialog has passed.
                                if (MainNode == false)
                                {
                                    if (this.OnLoadInfoComplete != null)
                                    {
                                        loadInfoComplete = true;
                                        this.OnLoadInfoComplete(dsLogin);
                                    }

                                    SendOrderBoxNew.InitAccount();
                                    SendOrderBoxNew.Init();
                                    ViewOrderBoxNew.Reload();

                                    if (OnStartMain != null)
                                        OnStartMain();
                                }


                                showMsgBoxLogin(false, "", "");
                        }
                        ResetDisableLogin();
                        // IsLoggingIn stays true on every failure branch and is cleared only here.
                        ApplicationInfo.IsLoggingIn = false;
                    }
                }
            }
            catch (Exception ex)
            {
                System.Windows.Forms.MessageBox.Show(ex.Message, "", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Hand);
                ResetDisableLogin();
            }
        }

        private string[] Geti2InfoURL(int BrokerId)
        {
            string[] i2infoURL = new string[2];

            string i2InfoUrl = string.Empty;

            try
            {
                if (BrokerId == 4)
                    i2InfoUrl = "https://broker-a.example/i2trade/i2info.ashx";
                else if (BrokerId == 2)
                    i2InfoUrl = "https://broker-b.example/i2trade/i2info.ashx";
                else if (BrokerId == 8)
                    i2InfoUrl = "";
                else if (BrokerId == 1)
                    i2InfoUrl = "http://broker-c.example/i2trade/i2info.ashx";
                else if (BrokerId == 7)
                    i2InfoUrl = "";
                else if (BrokerId == 3)
                    i2InfoUrl = "http://203.0.113.10/i2trade/i2info.ashx";
                else if (BrokerId == 88)
                    i2InfoUrl = "http://i2info.example/i2trade/i2info.ashx";
                else if (BrokerId == 9)
                    i2InfoUrl = "http://203.0.113.20/i2trade/i2info.ashx";
                else
                    return null;

                i2WSResult iro = i2InfoWS.GetConnectionInfo(i2InfoUrl, ApplicationInfo.TerminalId);

                i2infoURL[0] = iro.WsURL;
                i2infoURL[1] = iro.WsDURL;

                if (!string.IsNullOrEmpty(i2infoURL[1]))
                    ApplicationInfo.IsSupportTfex = true;
            }
            catch (Exception ex)
            {
                throw ex;
            }

            return i2infoURL;
        }
        
        /// <summary>
        /// Binds cbBroker from the i2info service. With BrokerId set, only that broker is
        /// requested; otherwise "all" are requested and a "Select Broker" entry with key 0 comes
        /// first. If no brokers come back or no i2info URL was given, the combo holds only that
        /// entry and a warning box appears. Each non-exception branch marks the combo as bound.
        /// </summary>
        private void Geti2InfoURL()
        {
            try
            {
                Dictionary<int, string> brokerInfo = null;

                if (!string.IsNullOrEmpty(ApplicationInfo.i2InfoUrl))
                {
                    string bi = ApplicationInfo.BrokerId > 0 ? ApplicationInfo.BrokerId.ToString() : "all";
                    ApplicationInfo.GetConnectionInfoMulti(ApplicationInfo.i2InfoUrl, bi);
                    brokerInfo = new Dictionary<int, string>();
                    if (ApplicationInfo.BrokerInfo.Items.Values.Count > 0)
                    {
                        if (bi == "all")
                            brokerInfo.Add(0, "Select Broker");

                        foreach (fenmeVan.Information.BrokerInfo.BrokerItem item in ApplicationInfo.BrokerInfo.Items.Values)
                        {
                            // Brokers with an id of 0 or less are left out, so the placeholder key
                            // 0 stays unique.
                            if (item.BrokerId > 0)
                                brokerInfo.Add(item.BrokerId, item.BrokerName);
                        }

                        // Binding a Dictionary through BindingSource exposes KeyValuePair items,
                        // hence DisplayMember "Value" and ValueMember "Key"; btnLogin_Click reads
                        // the key back as the broker id.
                        this.cbBroker.DataSource = new BindingSource(brokerInfo, null);
                        this.cbBroker.DisplayMember = "Value";
                        this.cbBroker.ValueMember = "Key";

                        isInitBrokerCombo = true;
                    }
                    else
                    {
                        brokerInfo.Add(0, "Select Broker");
                        this.cbBroker.DataSource = new BindingSource(brokerInfo, null);
                        this.cbBroker.DisplayMember = "Value";
                        this.cbBroker.ValueMember = "Key";

                        isInitBrokerCombo = true;

                        System.Windows.Forms.MessageBox.Show("Invalid broker ID!!!", "", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation);
                    }
                }
                else
                {
                    brokerInfo = new Dictionary<int, string>();
                    brokerInfo.Add(0, "Select Broker");
                    this.cbBroker.DataSource = new BindingSource(brokerInfo, null);
                    this.cbBroker.DisplayMember = "Value";
                    this.cbBroker.ValueMember = "Key";

                    isInitBrokerCombo = true;

                    System.Windows.Forms.MessageBox.Show("Invalid i2Info url!!!", "", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation);
                }
            }
            catch (Exception ex)
            {
                ShowError("Geti2InfoURL", ex);
            } 
        }
        #endregion
        #region Show Control
        /// <summary>
        /// Runs on the UI thread through Invoke. With true it clears broadcasts, unloads both child
        /// boxes, hides the login panel and order area, and fills the control with panelResignon
        /// showing a lock message; with false it does nothing.
        /// </summary>
        public void SetSessionLock(bool isLock)
        {
           
            if (this.InvokeRequired)
            {
                this.Invoke(new SetSessionLockHandler(SetSessionLock), new object[] { isLock });
            }
            else
            {
                try
                {
                    if (isLock)
                    {
                        BcBox.ClearTable();
                        SendOrderBoxNew._isInit = false;
                        loadInfoComplete = false;

                        SendOrderBoxNew.SetSessionLock(isLock);
                        ViewOrderBoxNew.SetSessionLock(isLock);

                        panelLogin.Hide();


                        // IsLogout is checked first, then IsExpire, and any other lock is reported
                        // as a duplicate sign-in.
                        if (ApplicationInfo.IsLogout)
                            lbSessionLock.Text = "Logout Successful.";
                        else if (ApplicationInfo.IsExpire)
                            lbSessionLock.Text = "Your session has expired.";
                        else
                            lbSessionLock.Text = "Another sign with the same user!.";
                        // Centres the message and the button beneath it: with a 430-pixel client
                        // width and a 300-pixel label the label goes to (65, 20) and the button 10
                        // pixels below the label.
                        lbSessionLock.Location = new System.Drawing.Point((this.ClientSize.Width - lbSessionLock.Width) / 2, 20);
                        btnResignon.Location = new System.Drawing.Point((this.ClientSize.Width - btnResignon.Width) / 2, lbSessionLock.Location.Y + lbSessionLock.Height + 10);

                        SendOrderBoxNew.Visible = false;
                        panel1.Visible = false;
                        BcBox.Visible = false;

                        panelResignon.SetBounds(0, 0, this.ClientSize.Width, this.ClientSize.Height);
                        panelResignon.Dock = DockStyle.Fill;
                        panelResignon.Show();
                    }
                }
                catch (Exception ex)
                {
                    throw ex;
                }
            }
        }

        private void ResetDisableLogin()
        {
            tbUser.Focus();
            btnLogin.Enabled = true;
        }

        /// <summary>
        /// true shows the login overlay over the hidden order area; false hides the overlay and
        /// shows order entry, list and broadcast box. Cross-thread calls are posted with
        /// BeginInvoke, so the change happens after the caller returns.
        /// </summary>
        private void showMsgBoxLogin(bool isVisible, string message, string method)
        {
            if (this.InvokeRequired)
            {
                this.BeginInvoke(new showMsgBoxLoginCallBack(showMsgBoxLogin), new object[] { isVisible, message, method });
            }

            else
            {
                try
                {
                    if (isVisible)
                    {
                        // show msgbox
                        lbWarningMsg.Text = method != string.Empty ? method + " : " + message : message;

                        panelResignon.Dock = DockStyle.Fill;
                        panelLogin.Dock = DockStyle.Fill;

                        lbSignIn.Width = this.ClientSize.Width;

                        // Each input is centred horizontally, its label is aligned to the input's
                        // left edge, and the red marker sits 2 pixels inside the label's right
                        // edge; a label at x 108 with width 71 puts the marker at 177.
                        cbBroker.Location = new System.Drawing.Point((this.ClientSize.Width - cbBroker.Width) / 2, cbBroker.Location.Y);
                        lbBroker.Location = new System.Drawing.Point(cbBroker.Location.X, lbBroker.Location.Y);
                        lbBrokerRequired.Location = new System.Drawing.Point(lbBroker.Location.X + lbBroker.Width - 2, lbBroker.Location.Y);

                        pnPass.Location = new System.Drawing.Point((this.ClientSize.Width - pnPass.Width) / 2, pnPass.Location.Y);
                        lbPass.Location = new System.Drawing.Point(pnPass.Location.X, lbPass.Location.Y);
                        lbPassRequired.Location = new System.Drawing.Point(lbPass.Location.X + lbPass.Width - 2, lbPass.Location.Y);

                        pnUser.Location = new System.Drawing.Point((this.ClientSize.Width - pnUser.Width) / 2, pnUser.Location.Y);
                        lbUser.Location = new System.Drawing.Point(pnUser.Location.X, lbUser.Location.Y);
                        lbUserRequired.Location = new System.Drawing.Point(lbUser.Location.X + lbUser.Width - 2, lbUser.Location.Y);
                        
                        btnLogin.Location = new System.Drawing.Point( (this.ClientSize.Width - btnLogin.Width)/ 2, btnLogin.Location.Y);
                        lbBroker.Visible = false;
                        lbBrokerRequired.Visible = false;
                        cbBroker.Visible = false;

                        // The broker row is visible and focused only when ShowLoginBOX is set;
                        // otherwise focus goes to the user box.
                        if (ApplicationInfo.ShowLoginBOX)
                        {
                            lbBroker.Visible = true;
                            lbBrokerRequired.Visible = true;
                            cbBroker.Visible = true;


                            cbBroker.Focus();
                        }
                        else
                            tbUser.Focus();

                        SendOrderBoxNew.Visible = false;
                        panel1.Visible = false;
                        BcBox.Visible = false;

                        panelLogin.Show();
                        panelResignon.Show();
                        panelResignon.BringToFront();

                        // The credential inputs and login button follow _isFormLoginOpen, which
                        // the login-panel branches of Init and the completion handler set.
                        lbUser.Visible = _isFormLoginOpen;
                        lbPass.Visible = _isFormLoginOpen;
                        tbUser.Visible = _isFormLoginOpen;
                        tbPass.Visible = _isFormLoginOpen;
                        btnLogin.Visible = _isFormLoginOpen;
                    }
                    else
                    {
                        panelResignon.Hide();
 
                        SendOrderBoxNew.Visible = true;
                        panel1.Visible = true;
                        BcBox.Visible = true;
                    }
                }
                catch(Exception ex)
                {
                    ShowError("showMsgBoxLogin", ex);
                }
            }
        }
        #endregion
        #region Login event

        /// <summary>
        /// Validates the form and starts authentication. With the broker row visible a broker with
        /// an id above 0 must be chosen, and its URL and logo are applied first. The user and
        /// password must be non-blank and not the grey placeholder texts. The button stays disabled
        /// until the completion handler or a validation failure enables it again.
        /// </summary>
        private void btnLogin_Click(object sender, EventArgs e)
        {
            btnLogin.Enabled = false;
            try
            {
                bool login = true;
                if (cbBroker.Visible)
                {
                    int brokerId = 0;
                    // With nothing selected SelectedValue is null and ToString throws; the catch
                    // re-enables the button and logs the error.
                    int.TryParse(cbBroker.SelectedValue.ToString(), out brokerId);
                    if (brokerId > 0)
                    {
                        ApplicationInfo.UpdateWebUrl(ApplicationInfo.BrokerInfo.Items[brokerId].BrokerUrl);
                        ApplicationInfo.BrokerLogoUrl = ApplicationInfo.BrokerInfo.Items[brokerId].BrokerImageUrl;
                    }
                    else
                    {
                        login = false;
                        btnLogin.Enabled = true;
                        System.Windows.Forms.MessageBox.Show("Please select broker.", "", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Asterisk);
                    }
                }
                
                if (login)
                {
                    // The placeholder texts count as empty, so an untouched form is rejected.
                    if (!string.IsNullOrEmpty(tbUser.Text.Trim()) && tbUser.Text.Trim() != "Username..." && !string.IsNullOrEmpty(tbPass.Text.Trim()) && tbPass.Text.Trim() != "Password...")
                    {
                        // Typed credentials clear LoginfromBroker and go into the resign-on
                        // fields, which the worker copies into the login id and key.
                        ApplicationInfo.LoginfromBroker = false;
                        ApplicationInfo.UserForResignOn = tbUser.Text.Trim();
                        ApplicationInfo.PassForResignOn = tbPass.Text.Trim();

                        if (bgwCheckProxy == null)
                            bgwCheckProxy = new BackgroundWorker();

                        bgwCheckProxy.WorkerReportsProgress = true;
                        bgwCheckProxy.DoWork -= new System.ComponentModel.DoWorkEventHandler(bgwCheckProxy_DoWork);
                        bgwCheckProxy.DoWork += new System.ComponentModel.DoWorkEventHandler(bgwCheckProxy_DoWork);
                        bgwCheckProxy.RunWorkerCompleted -= new System.ComponentModel.RunWorkerCompletedEventHandler(bgwCheckProxy_RunWorkerCompleted);
                        bgwCheckProxy.RunWorkerCompleted += new RunWorkerCompletedEventHandler(bgwCheckProxy_RunWorkerCompleted);

                        if (bgwCheckProxy != null && !bgwCheckProxy.IsBusy) bgwCheckProxy.RunWorkerAsync();
                    }
                    else
                    {
                        btnLogin.Enabled = true;
                        System.Windows.Forms.MessageBox.Show("User or Password is empty", "", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Asterisk);
                    }
                  
                }

            }
            catch (Exception ex) 
            {
                btnLogin.Enabled = true;
                ShowError("SendOrderBoxNew_OnLogin", ex);
            }
        }
        #endregion
        #region LogOff
        /// <summary>
        /// Reports user, session, web host and feed mode to sendheartbeat2 on a thread-pool thread.
        /// A "kick" or "expire" reply locks the session: the feed and all three timers stop, and a
        /// main node clears the session fields and raises OnSessionLock while a non-main node shows
        /// the lock screen. Any reply other than "ok" is logged. Without a lockout the pincode is
        /// marked timed out once UserMaxPincodeTimeout seconds have passed since its last use.
        /// </summary>
        private void timerHeartBeat_Elapsed(object sender, ElapsedEventArgs e)
        {
            bool loginErr = false;
            string result = string.Empty; //result is response from web server --> authenLogin
            ApplicationInfo.IsExpire = false;
            string logParam = string.Empty;
            string result_tunnel_info = string.Empty;

            try
            {
                // Stopped first, so a slow request cannot overlap the next Elapsed, which
                // System.Timers.Timer would raise on another thread.
                timerHeartBeat.Stop();

                if (ApplicationInfo.IsAreadyLogin)
                {
                    // conn_mode is "1" when the cached feed connection flag is set and "0"
                    // otherwise; tunnel_info is always sent empty.
                    if (_isFeedConnected)
                    {
                        param = "1";
                        result_tunnel_info = string.Empty;
                    }
                    else
                        param = "0";
                    
                    // web_ip is the host part of the web service URL, not a client address.
                    result = ApplicationInfo.WebService.RetrieveInformation("sendheartbeat2", tordanoAES.EncryptAES(ApplicationInfo.PackParameter("user_id=" + ApplicationInfo.UserLoginID +
                                                                                                                                    "|session=" + ApplicationInfo.UserSessionID +
                                                                                                                                    "|web_ip=" + new Uri(ApplicationInfo.WebService.Url).Host+ 
                                                                                                                                    "|conn_mode=" + param +
                                                                                                                                    "|tunnel_info=" + result_tunnel_info), ApplicationInfo.AESKEY, AESSALT, 1, 2), ApplicationInfo.KEY_ID);
                    if (result.ToString() == "kick")
                    {
                        loginErr = true;
                    }
                    else if (result.ToString() == "expire")
                    {
                        ApplicationInfo.IsExpire = true;
                        loginErr = true;
                    }
                    // Every reply other than "ok", including kick and expire, is logged with the
                    // session replaced by "***".
                    if (result.ToString() != "ok")
                    {
                        logParam = "HeartBeat : Param [ user_id=" + ApplicationInfo.UserLoginID 
                                                                    + "|session=***"
                                                                    + "|web_ip=" + new Uri(ApplicationInfo.WebService.Url).Host
                                                                    + "|conn_mode="+param
                                                                    + "|tunnel_info="+result_tunnel_info
                                                                    + " ] result : " + result.ToString();
                        
                        ShowError(logParam, new Exception(result.ToString()));
                        SaveLog(logParam);
                    }

                    if (loginErr)
                    {
                        ApplicationInfo.IsAreadyLogin = false;
                        ApplicationInfo.SessionLock = true;

                        if (feedsWebProxy != null)
                            feedsWebProxy.Stop();

                        timerFeedState.Stop();
                        timerHeartBeat.Stop();
                        timerGetOrderInfo.Stop();

                        // Only the main node clears the shared session state here; a non-main node
                        // leaves it to the main node's own heartbeat and just shows its lock
                        // screen.
                        if (mainNode)
                        {
                            string msg = string.Empty;
                            if (ApplicationInfo.IsExpire)
                                msg = "Your session has expired.";
                            else
                                msg = "Another sign with the same user!.";

                            ApplicationInfo.IsSupportFreewill = false;
                            ApplicationInfo.UserPincodeLastEntry = string.Empty;
                            ApplicationInfo._urlSyncHandler = string.Empty;
                            ApplicationInfo.UserSessionID = string.Empty;
                            ApplicationInfo.UserOTPWrongCount = 0;
                            ApplicationInfo.AutoTradeType = 0;
                            // KEY_ID and AESKEY return to the same initial constants that UnInit
                            // and the dialog cancel paths assign.
                            ApplicationInfo.KEY_ID = "YOUR_DEFAULT_KEY_ID";
                            ApplicationInfo.AESKEY = "YOUR_DEFAULT_AES_KEY";
                            ApplicationInfo.PhoneNo = string.Empty;
                            ApplicationInfo.RequireOTP = false;
                            ApplicationInfo.IsSupport2FA = false;
                            ApplicationInfo.AccInfo.Items.Clear();
                            ApplicationInfo.CurrAccount = string.Empty;
                            ApplicationInfo.AccInfo.CurrentAccount = string.Empty;
                            ApplicationInfo.UserPincode = string.Empty;
                            ApplicationInfo.UserPincodeTimout = true;

                            if (this.OnSessionLock != null)
                                this.OnSessionLock(true, msg);
                        }
                        else
                            SetSessionLock(true);

                        logParam = this.Name + ":" + " HeartBeat : " + result.ToString();
                        SaveLog(logParam);

                        if (OnMsgLog != null)
                            OnMsgLog(logParam);
                    }
                    else
                    {
                        if (ApplicationInfo.UserMaxPincodeTimeout > 0)
                        {
                            // With a 300-second timeout and the last pincode use 301 seconds ago,
                            // 300 - 301 < 0, so UserPincodeTimout becomes true, but only if a
                            // pincode has been entered.
                            TimeSpan tsDiff = DateTime.Now.Subtract(ApplicationInfo.UserPincodeLastAccess);
                            if (ApplicationInfo.UserMaxPincodeTimeout - tsDiff.TotalSeconds < 0)
                            {
                                if (!string.IsNullOrEmpty(ApplicationInfo.UserPincodeLastEntry))
                                {
                                    ApplicationInfo.UserPincodeTimout = true;
                                }
                            }
                        }

                    }
                }
            }
            catch (Exception ex) 
            {
                ShowError("HeartBeat", ex);
            }
            finally
            {
                // Restarted only while the user is logged in and no lockout happened, so a lock
                // stops the heartbeat until StartMainNode runs again.
                if (ApplicationInfo.IsAreadyLogin == true && loginErr == false)
                    timerHeartBeat.Start();
            }
        }
        #endregion
        #region feed Status
        /// <summary>
        /// The order box gets the inverse of isFeeding and the host event gets the value as passed;
        /// the feed-state timer always passes false, so the box sees true and the event sees false.
        /// </summary>
        private void ShowFeedsState(bool isFeeding)
        {
            SendOrderBoxNew.UpdateRealtimeStatus(_isFeedConnected, !isFeeding);

            if (mainNode)
                if (OnUpdateRealtimeStatus != null)
                    OnUpdateRealtimeStatus(_isFeedConnected, isFeeding);

        }

        /// <summary>
        /// Public counterpart of ShowFeedsState that takes the connection flag from the caller
        /// instead of the cached field.
        /// </summary>
        public void UpdateRealtimeStatus(bool isFeedConnected, bool isFeeding)
        {
            SendOrderBoxNew.UpdateRealtimeStatus(isFeedConnected, !isFeeding);

            if (mainNode)
                if (OnUpdateRealtimeStatus != null)
                    OnUpdateRealtimeStatus(isFeedConnected, isFeeding);
        }

        private void CallTimerFeedState(bool isEnable)
        {
            if (this.InvokeRequired)
            {
                this.Invoke(new CallTimerFeedStateCallBack(CallTimerFeedState), new object[] { isEnable });
            }
            else
            {
                timerFeedState.Enabled = isEnable;
            }
        }
        private void timerFeedState_Tick(object sender, EventArgs e)
        {
            // Runs every 100 ms on the UI thread but only re-sends the cached flags; it does not
            // query the proxy.
            if (_isFeedStarted)
                ShowFeedsState(false);
        }

        /// <summary>
        /// Reads CanConnectServer into _isFeedConnected, then reports _isFeedStarted with a fixed
        /// second flag: false to the order box and true to the host event.
        /// </summary>
        private void ShowConnectionStatus()
        {
            if (this.InvokeRequired)
            {
                this.Invoke(new MethodInvoker(this.ShowConnectionStatus));
            }
            else
            {
                try
                {
                    if (feedsWebProxy != null)
                        _isFeedConnected = feedsWebProxy.CanConnectServer;
                    else
                        _isFeedConnected = false;

                    SendOrderBoxNew.UpdateRealtimeStatus(_isFeedStarted, false);

                    if (mainNode)
                        if (OnUpdateRealtimeStatus != null)
                            OnUpdateRealtimeStatus(_isFeedStarted, true);
                }
                catch (Exception ex)
                {
                    ShowError("ShowConnectionStatus", ex);
                }
            }
        }
        #endregion
        #region Register handler
        /// <summary>
        /// The parent is stored in shared ApplicationInfo, so the last instance to call this
        /// decides it for every instance.
        /// </summary>
        public void SetParentForm(Control parent)
        {
            try
            {
                ApplicationInfo.Parent = parent;
            }
            catch (Exception ex)
            {
                ShowError("SetParentForm", ex);
            }
        }
        #region SendOrder handle
        /// <summary>
        /// Order-box log text is saved remotely and then relayed to the host.
        /// </summary>
        private void SendOrderBoxNew_OnMsgLog(string message)
        {
            SaveLog(message);
            
            if (OnMsgLog != null)
                OnMsgLog(message);
        }

        private void SendOrderBoxNew_OnSessionLock(bool isLock, string message)
        {
            if (OnSessionLock != null)
                OnSessionLock(isLock, message);
        }

        private void SendOrderBoxNew_OnMouseDown()
        {
            if (OnMouseDown != null)
                OnMouseDown();
        }
        #endregion

        #region ViewOrder handle
        private void ViewOrderBoxNew_OnMsgLog(string message)
        {
            SaveLog(message);
            if (OnMsgLog != null)
                OnMsgLog(message);
        }

        private void ViewOrderBoxNew_OnSessionLock(bool isLock, string message)
        {
            if (OnSessionLock != null)
                OnSessionLock(isLock, message);
        }

        private void ViewOrderBoxNew_OnMouseDown()
        {
            if (OnMouseDown != null)
                OnMouseDown();
        }
        #endregion
        #region ucBroadCastMessage Handle
        private void BcBox_OnMouseDown()
        {
            if (OnMouseDown != null)
                OnMouseDown();
        }
        #endregion
        #endregion
        #region UnInit
        /// <summary>
        /// Clears this instance's load flags and unloads both child boxes on any node. A main node
        /// also stops the feed and the order poll; with isForceLogout it sends logout and saves the
        /// current account when a web URL, user id and service exist, stops the heartbeat, and
        /// resets session, keys, accounts, pincode and stock data. Errors are shown in a message
        /// box.
        /// </summary>
        public void UnInit(bool isForceLogout)
        {
            try
            {
                _fenmeVanInit = false;
                IsLoadInformation = false;
                loadInfoComplete = false;

                SendOrderBoxNew.Uninit();
                ViewOrderBoxNew.Uninit();
                BcBox.ClearTable();

                if (mainNode)
                {
                    timerFeedState.Stop();

                    if (feedsWebProxy != null)
                        feedsWebProxy.Stop();

                    timerGetOrderInfo.Stop();

                    if (isForceLogout)
                    {
                        if (!string.IsNullOrEmpty(ApplicationInfo.WebUrl) &&
                            !string.IsNullOrEmpty(ApplicationInfo.UserLoginID) &&
                            ApplicationInfo.WebService != null
                            )
                        {
                            int sessionId = 0;
                            int.TryParse(ApplicationInfo.UserSessionID, out sessionId);
                            // logout and saveuserconfig are sent before the keys are reset below;
                            // resetting first would encrypt them with the initial values.
                            ApplicationInfo.WebService.RetrieveInformation("logout", tordanoAES.EncryptAES(ApplicationInfo.PackParameter(ApplicationInfo.UserSessionID, ApplicationInfo.UserLoginMode, ApplicationInfo.UserLoginID, ApplicationInfo.GetSession(), ApplicationInfo.IsCallAPINew.ToString(), ApplicationInfo.EncryptAES(ApplicationInfo.GetDeviceInfo())), ApplicationInfo.AESKEY, AESSALT, 1, 2), ApplicationInfo.KEY_ID);
                            string result = string.Empty;
                            result = ApplicationInfo.WebService.RetrieveInformation("saveuserconfig", tordanoAES.EncryptAES(ApplicationInfo.PackParameter(ApplicationInfo.UserLoginID, "CURRENT_ACCOUNT", ApplicationInfo.AccInfo.CurrentAccount), ApplicationInfo.AESKEY, AESSALT, 1, 2), ApplicationInfo.KEY_ID);
                            // Any reply other than "ok" from saving the current account is logged
                            // through ShowError.
                            if (result != "ok")
                                ShowError("SaveCurrentAccount", new Exception(result));
                        }

                        if (timerHeartBeat != null) timerHeartBeat.Stop();
                        ApplicationInfo.KEY_ID = "YOUR_DEFAULT_KEY_ID";
                        ApplicationInfo.AESKEY = "YOUR_DEFAULT_AES_KEY";
                        ApplicationInfo.IsAreadyLogin = false;
                        ApplicationInfo.SessionLock = true;
                        ApplicationInfo.PhoneNo = string.Empty;
                        ApplicationInfo.RequireOTP = false;
                        ApplicationInfo.IsSupport2FA = false;
                        ApplicationInfo.AccInfo.Items.Clear();
                        
                        ApplicationInfo.CurrAccount = string.Empty;

                        ApplicationInfo.AccInfo.CurrentAccount = string.Empty;
                        ApplicationInfo.UserPincode = string.Empty;
                        ApplicationInfo.UserPincodeLastEntry = string.Empty;
                        ApplicationInfo.UserPincodeTimout = true;
                        ApplicationInfo.IsSupportFreewill = false;
                        ApplicationInfo._urlSyncHandler = string.Empty;
                        ApplicationInfo.UserOTPWrongCount = 0;
                        ApplicationInfo.AutoTradeType = 0;

                        // Clearing StockInfo makes the next login download stock data again,
                        // matching IsLoadInformation being reset above.
                        ApplicationInfo.StockInfo.ResetData();
                    }

                    // For Reset Memory
                    System.GC.Collect();
                }
               
            }
            catch (Exception ex)
            {
                DisplayMessageBox(ex.Message);
            }

        }

        /// <summary>
        /// Builds the encrypted logout payload synchronously from the current session and passes it
        /// to bgwLogout as its argument, so the background send uses those values even after
        /// ApplicationInfo changes. A call while the worker is busy is dropped.
        /// </summary>
        private void Logout()
        {
            if (this.InvokeRequired)
            {
                this.Invoke(new LogoutCallBack(Logout));
            }
            else
            {
                try
                {
                    if (bgwLogout == null)
                    {
                        bgwLogout = new BackgroundWorker();
                        bgwLogout.WorkerReportsProgress = true;
                        bgwLogout.DoWork += new System.ComponentModel.DoWorkEventHandler(bgwLogout_DoWork);
                        bgwLogout.RunWorkerCompleted += new System.ComponentModel.RunWorkerCompletedEventHandler(bgwLogout_RunWorkerCompleted);
                    }

                    if (!bgwLogout.IsBusy) bgwLogout.RunWorkerAsync(new string[] { tordanoAES.EncryptAES(ApplicationInfo.PackParameter(ApplicationInfo.UserSessionID, ApplicationInfo.UserLoginMode, ApplicationInfo.UserLoginID, ApplicationInfo.GetSession(), ApplicationInfo.IsCallAPINew.ToString(), ApplicationInfo.EncryptAES(ApplicationInfo.GetDeviceInfo())), ApplicationInfo.AESKEY, AESSALT, 1, 2), ApplicationInfo.KEY_ID });
                
                }
                catch (Exception ex)
                {
                    ShowError("Logout", ex);
                }
            }
        }

        /// <summary>
        /// Sends the prepared request only while a web URL, user id and service are present;
        /// failures go to ShowError from the worker thread.
        /// </summary>
        private void bgwLogout_DoWork(object sender, DoWorkEventArgs e)
        {
            try
            {
                if (!string.IsNullOrEmpty(ApplicationInfo.WebUrl) &&
                        !string.IsNullOrEmpty(ApplicationInfo.UserLoginID) &&
                            ApplicationInfo.WebService != null
                            )
                {
                    int sessionId = 0;
                    int.TryParse(ApplicationInfo.UserSessionID, out sessionId);
                    string[] request = (string[])e.Argument;
                    ApplicationInfo.WebService.RetrieveInformation("logout", request[0], request[1]);
                }
            }
            catch (Exception ex)
            {
                ShowError("LogOut", ex);
            }

        }

        /// <summary>
        /// Clears the account list once more after the background logout finishes.
        /// </summary>
        private void bgwLogout_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            try
            {
                if (ApplicationInfo.AccInfo != null)
                    ApplicationInfo.AccInfo.Items.Clear();
            }
            catch (Exception ex)
            {
                ShowError("LogOut", ex);
            }
        }

        private void SendOrderBoxNew_OnLogout()
        {
            try
            {
                // The order box's logout always forces a full UnInit and then raises OnLogout, on
                // any node.
                UnInit(true);
                if (OnLogout != null)
                    OnLogout();
                
                
            }
            catch (Exception ex)
            {
                ShowError("SendOrderBoxNew_OnLogout", ex);
            }
        }
        public void SetLogout()
        {
            try
            {
                // Unlike the order-box path, this also shows the lock screen and raises OnLogout
                // only on the main node.
                UnInit(true);
                SetSessionLock(true);
                if(mainNode && OnLogout != null)
                    OnLogout();
            }
            catch (Exception ex)
            {
                ShowError("SetLogout", ex);
            }
        }
        /// <summary>
        /// Shows the phone-number confirmation modally over this control. Yes returns true. No logs
        /// out on the server, enables the login fields, resets the same session fields as the OTP
        /// and disclaimer cancel paths, closes the splash and shows the login panel. Any other
        /// result returns false without resetting anything.
        /// </summary>
        private bool OpenShowPhoneNOForm()
        {
            bool openResult = false;
            if (this.InvokeRequired)
                this.Invoke(new OpenShowPhoneNOFormCallback(OpenShowPhoneNOForm));
            else
            {
                try
                {
                    // An earlier dialog is disposed and replaced, so each login gets a fresh form
                    // built with the current PhoneNo.
                    if (_showPhoneNOForm != null)
                    {
                        if (!_showPhoneNOForm.IsDisposed)
                            _showPhoneNOForm.Dispose();

                        _showPhoneNOForm = null;
                    }

                    _showPhoneNOForm = new frmShowPhoneNO(ApplicationInfo.PhoneNo);
                    _showPhoneNOForm.StartPosition = FormStartPosition.CenterParent;

                    DialogResult res = _showPhoneNOForm.ShowDialog(this);
                    if (res == DialogResult.Yes)
                    {
                        _showPhoneNOForm.Close();
                        openResult = true;
                    }
                    else if (res == DialogResult.No)
                    {
                        // The server logout is packed before the session and keys below are reset.
                        Logout();
                        tbPass.Enabled = true;
                        btnLogin.Enabled = true;
                        ApplicationInfo.PhoneNo = string.Empty;
                        ApplicationInfo.RequireOTP = false;
                        ApplicationInfo.IsSupport2FA = false;
                        ApplicationInfo.IsAreadyLogin = false;
                        ApplicationInfo.SessionLock = true;
                        ApplicationInfo.IsSupportFreewill = false;
                        ApplicationInfo.UserPincodeLastEntry = string.Empty;
                        ApplicationInfo._urlSyncHandler = string.Empty;
                        ApplicationInfo.UserSessionID = string.Empty;
                        ApplicationInfo.UserOTPWrongCount = 0;
                        ApplicationInfo.AutoTradeType = 0;
                        ApplicationInfo.KEY_ID = "YOUR_DEFAULT_KEY_ID";
                        ApplicationInfo.AESKEY = "YOUR_DEFAULT_AES_KEY";
                        ApplicationInfo.AccInfo.Items.Clear();
                        ApplicationInfo.CurrAccount = string.Empty;
                        ApplicationInfo.AccInfo.CurrentAccount = string.Empty;
                        ApplicationInfo.UserPincode = string.Empty;
                        ApplicationInfo.UserPincodeTimout = true;

                        _fenmeVanInit = false;
                        IsLoadInformation = false;

                        if (splashForm != null)
                            splashForm.Close();

                        showMsgBoxLogin(true, "", "");

                        ResetDisableLogin();
                    }
                }
                catch (Exception ex)
                {
                    ShowError("OpenShowPhoneNOForm", ex);
                }
            }

            return openResult;
        }
        /// <summary>
        /// OK returns true; Cancel logs out and resets the session exactly like the phone dialog's
        /// No, and any other result returns false.
        /// </summary>
        private bool OpenVerifyOTPForm()
        {
            bool openResult = false;
            if (this.InvokeRequired)
                this.Invoke(new OpenVerifyOTPFormCallback(OpenVerifyOTPForm));
            else
            {
                try
                {
                    if (_verifyOTPForm != null)
                    {
                        if (!_verifyOTPForm.IsDisposed)
                            _verifyOTPForm.Dispose();

                        _verifyOTPForm = null;
                    }

                    _verifyOTPForm = new frmVerifyOTP(ApplicationInfo.PhoneNo);
                    _verifyOTPForm.StartPosition = FormStartPosition.CenterParent;

                    DialogResult res = _verifyOTPForm.ShowDialog(this);
                    if (res == DialogResult.OK)
                    {
                        _verifyOTPForm.Close();
                        openResult = true;
                    }
                    else if (res == DialogResult.Cancel)
                    {
                        // The server logout is packed before the session and keys below are reset.
                        Logout();
                        tbPass.Enabled = true;
                        btnLogin.Enabled = true;
                        ApplicationInfo.PhoneNo = string.Empty;
                        ApplicationInfo.RequireOTP = false;
                        ApplicationInfo.IsSupport2FA = false;
                        ApplicationInfo.IsAreadyLogin = false;
                        ApplicationInfo.SessionLock = true;
                        ApplicationInfo.IsSupportFreewill = false;
                        ApplicationInfo.UserPincodeLastEntry = string.Empty;
                        ApplicationInfo._urlSyncHandler = string.Empty;
                        ApplicationInfo.UserSessionID = string.Empty;
                        ApplicationInfo.UserOTPWrongCount = 0;
                        ApplicationInfo.AutoTradeType = 0;
                        ApplicationInfo.KEY_ID = "YOUR_DEFAULT_KEY_ID";
                        ApplicationInfo.AESKEY = "YOUR_DEFAULT_AES_KEY";
                        ApplicationInfo.AccInfo.Items.Clear();
                        ApplicationInfo.CurrAccount = string.Empty;
                        ApplicationInfo.AccInfo.CurrentAccount = string.Empty;
                        ApplicationInfo.UserPincode = string.Empty;
                        ApplicationInfo.UserPincodeTimout = true;

                        _fenmeVanInit = false;
                        IsLoadInformation = false;

                        if (splashForm != null)
                            splashForm.Close();

                        showMsgBoxLogin(true, "", "");

                        ResetDisableLogin();
                    }
                }
                catch (Exception ex)
                {
                    ShowError("OpenShowPhoneNOForm", ex);
                }
            }

            return openResult;
        }

        /// <summary>
        /// Checks FeaturesUrl with a header request; any status other than 200 shows "Disclaimer
        /// Page Not Found" and returns false. With 200 the disclaimer is shown modally; Cancel logs
        /// out, resets the session and returns false, and any other result returns true.
        /// </summary>
        private bool OpenETFDisclaimer()
        {
            bool cont = true;
            if (this.InvokeRequired)
                this.Invoke(new OpenETFDisclaimerCallback(OpenETFDisclaimer));
            else
            {
                try
                {
                    WebProxy.Https http = new WebProxy.Https();
                    HttpStatusCode sTat = http.GetHeaders(ApplicationInfo.FeaturesUrl);
                    if (sTat == HttpStatusCode.OK)
                    {
                        if (_frmETFDisclaimer != null)
                        {
                            if (!_frmETFDisclaimer.IsDisposed)
                                _frmETFDisclaimer.Dispose();
                            _frmETFDisclaimer = null;
                        }

                        _frmETFDisclaimer = new fenriVan.BarTrade.NASDAQ.frmETFDisclaimer();
                        _frmETFDisclaimer.StartPosition = FormStartPosition.CenterParent;


                        DialogResult res = _frmETFDisclaimer.ShowDialog(this);
                        // Unlike the phone and OTP dialogs, this cancel path leaves the splash and
                        // the login panel to the completion handler, which shows the panel when
                        // false comes back.
                        if (res == DialogResult.Cancel)
                        {
                            // The server logout is packed before the session and keys below are reset.
                            Logout();
                            tbPass.Enabled = true;
                            btnLogin.Enabled = true;
                            ApplicationInfo.PhoneNo = string.Empty;
                            ApplicationInfo.RequireOTP = false;
                            ApplicationInfo.IsSupport2FA = false;
                            ApplicationInfo.IsAreadyLogin = false;
                            ApplicationInfo.SessionLock = true;
                            ApplicationInfo.IsSupportFreewill = false;
                            ApplicationInfo.UserPincodeLastEntry = string.Empty;
                            ApplicationInfo._urlSyncHandler = string.Empty;
                            ApplicationInfo.UserSessionID = string.Empty;
                            ApplicationInfo.UserOTPWrongCount = 0;
                            ApplicationInfo.AutoTradeType = 0;
                            ApplicationInfo.KEY_ID = "YOUR_DEFAULT_KEY_ID";
                            ApplicationInfo.AESKEY = "YOUR_DEFAULT_AES_KEY";
                            ApplicationInfo.AccInfo.Items.Clear();
                            ApplicationInfo.CurrAccount = string.Empty;
                            ApplicationInfo.AccInfo.CurrentAccount = string.Empty;
                            ApplicationInfo.UserPincode = string.Empty;
                            ApplicationInfo.UserPincodeTimout = true;

                            _fenmeVanInit = false;
                            IsLoadInformation = false;
                            return false;
                        }
                    }
                    else
                    {
                        System.Windows.Forms.MessageBox.Show("Disclaimer Page Not Found");
                        cont = false;
                    }

                }
                catch (Exception ex)
                {
                    ShowError("OpenETFDisclaimer", ex);
                }
            }

            return cont;
        }
        #endregion
        #region Control Event

        private void BarTrade_NewDesign_Resize(object sender, EventArgs e)
        {

           
           
        }
       
        /// <summary>
        /// Entering a credential box turns its text black; the user box selects its text and drops
        /// the "Username..." placeholder, and the password box sets UseSystemPasswordChar to false
        /// and drops "Password...".
        /// </summary>
        private void controlOrder_Enter(object sender, EventArgs e)
        {
            try
            {
                ((Control)sender).ForeColor = Color.Black;
                
                if (sender.GetType() == typeof(TextBox))
                {
                    if (sender == tbUser)
                    {
                        ((TextBox)sender).SelectAll();
                        if (((Control)sender).Text == "Username...")
                            ((Control)sender).Text = "";
                    }
                    else if (sender == tbPass)
                    {
                        tbPass.UseSystemPasswordChar = false;
                        if (((Control)sender).Text == "Password...")
                            ((Control)sender).Text = "";
                    }
                }
            }
            catch (Exception ex)
            {
                ShowError("controlOrder_Enter", ex);
            }
        }

        /// <summary>
        /// Leaving a box restores the grey placeholder text when it is blank and black text
        /// otherwise; check boxes and combo boxes only get their colours reset.
        /// </summary>
        private void controlOrder_Leave(object sender, EventArgs e)
        {
            try
            {
                if (sender.GetType() == typeof(CheckBox))
                {
                    ((Control)sender).BackColor = Color.Transparent;
                    ((Control)sender).ForeColor = Color.White;
                }
                else if (sender.GetType() == typeof(ComboBox))
                {
                    ((Control)sender).BackColor = (System.Drawing.Color.FromArgb(224, 224, 224));
                    ((Control)sender).ForeColor = Color.Black;

                }
                else
                {
                    ((Control)sender).BackColor = System.Drawing.Color.FromArgb(224, 224, 224);
                    if (sender == tbUser)
                    {
                        if (string.IsNullOrWhiteSpace(tbUser.Text))
                        {
                            tbUser.Text = "Username...";
                            tbUser.ForeColor = System.Drawing.Color.FromArgb(120, 120, 120);
                            
                        }
                        else
                            tbUser.ForeColor = System.Drawing.Color.Black;
                    }
                    else if (sender == tbPass)
                    {
                        // A blank password box gets the placeholder back with
                        // UseSystemPasswordChar set to true; a filled one is set to false.
                        if (string.IsNullOrWhiteSpace(tbPass.Text))
                        {
                            tbPass.UseSystemPasswordChar = true;
                            tbPass.Text = "Password...";
                            tbPass.ForeColor = System.Drawing.Color.FromArgb(120, 120, 120);
                        }
                        else
                        {
                            tbPass.UseSystemPasswordChar = false;
                            tbPass.ForeColor = System.Drawing.Color.Black;
                        }
                    }
                    else
                        ((Control)sender).ForeColor = Color.Black;
                }
            }
            catch (Exception ex)
            {
                ShowError("controlOrder_Leave", ex);
            }
        }

        private void btnResignon_Click(object sender, EventArgs e)
        {
            try
            {
                if (OnLogin != null)
                    OnLogin();
            }
            catch (Exception ex)
            {
                ShowError("btnResignon_Click", ex);
            }
        }

        private void tbUser_KeyDown(object sender, KeyEventArgs e)
        {
            switch (e.KeyCode)
            {
                case Keys.Return:
                    tbPass.Focus();
                    tbPass.SelectAll();
                    // Suppressing the key stops the multiline text box from inserting a line break
                    // or moving its caret.
                    e.SuppressKeyPress = true;
                    break;
                case Keys.Up:
                    // Up moves to the broker list only when that row is shown; the key is
                    // suppressed either way.
                    if (cbBroker.Visible)
                        cbBroker.Focus();
                    e.SuppressKeyPress = true;
                    break;
            }
        }

        private void tbPass_KeyDown(object sender, KeyEventArgs e)
        {
            switch (e.KeyCode)
            {
                case Keys.Return:
                    // Enter in the password box submits through the same validation as clicking
                    // Login.
                    btnLogin.PerformClick();
                    e.SuppressKeyPress = true;
                    break;
                case Keys.Up:
                    tbUser.Focus();
                    tbUser.SelectAll();
                    e.SuppressKeyPress = true;
                    break;
            }
        }
        private void btnPassBlind_MouseUp(object sender, MouseEventArgs e)
        {
            // Releasing the reveal button sets UseSystemPasswordChar to false, restores the Blind
            // image and returns focus to the password box.
            tbPass.UseSystemPasswordChar = false;
            btnPassBlind.Image = fenriVan.BarTrade.NASDAQ.Properties.Resources.Blind;
            tbPass.Focus();
        }

        private void btnPassBlind_MouseDown(object sender, MouseEventArgs e)
        {
            // Pressing the reveal button sets UseSystemPasswordChar to true, shows the UnBlind
            // image and relays the mouse-down to the host.
            tbPass.UseSystemPasswordChar = true;
            btnPassBlind.Image = fenriVan.BarTrade.NASDAQ.Properties.Resources.UnBlind;
            if (OnMouseDown != null)
                OnMouseDown();
        }

        private void btnPassCancel_Click(object sender, EventArgs e)
        {
            tbPass.Text = string.Empty;
            tbPass.Focus();
        }

        private void btnUserCancel_Click(object sender, EventArgs e)
        {
            tbUser.Text = string.Empty;
            tbUser.Focus();
        }

        private void cbBroker_KeyDown(object sender, KeyEventArgs e)
        {
            Keys keycode = e.KeyCode;
            switch (keycode)
            {
                case Keys.Return:
                    if (e.KeyCode == Keys.Return)
                    {
                        // Return or Right moves from the broker list to the user box with its text
                        // selected.
                        tbUser.Focus();
                        tbUser.SelectAll();
                        e.SuppressKeyPress = true;
                    }
                    break;
                case Keys.Right:
                    tbUser.Focus();
                    tbUser.SelectAll();
                    e.SuppressKeyPress = true;
                    break;
                default:
                    break;
            }
        }

        /// <summary>
        /// Owner-draws broker entries. A highlighted list item uses the system selection background
        /// and focus rectangle; other items and the edit area are filled with the combo's back
        /// colour, grown by one pixel on each side, and drawn in its fore colour. Text starts 8
        /// pixels from the left edge; index -1 has nothing to draw and returns at once.
        /// </summary>
        private void cbBroker_DrawItem(object sender, DrawItemEventArgs e)
        {
            if (e.Index < 0) return;
            var combo = sender as ComboBox;
            Color color = e.ForeColor;
            if (e.State.HasFlag(DrawItemState.Selected) && !e.State.HasFlag(DrawItemState.ComboBoxEdit))
            {
                e.DrawBackground();
                e.DrawFocusRectangle();
            }
            else
            {
                using (SolidBrush bkbrush = new SolidBrush(combo.BackColor))
                {
                    Rectangle fillrect = e.Bounds;
                    fillrect.Inflate(1, 1);
                    e.Graphics.FillRectangle(bkbrush, fillrect);
                }
                color = combo.ForeColor;
            }

            TextRenderer.DrawText(e.Graphics, combo.GetItemText(combo.Items[e.Index]), e.Font, new Point(8, e.Bounds.Y), color);


        }
        #endregion
        #region Relate Controls

        private void ViewOrderBoxNew_OnStockChanged(string stock)
        {
            try
            {
                // A symbol picked in the order list is passed to the order-entry box.
                SendOrderBoxNew.SetCurrentSymbol(stock);
            }
            catch (Exception ex)
            {
                ShowError("ViewOrderBoxNew_OnStockChanged",ex);
            }

        }
        /// <summary>
        /// On the main node the switch is forwarded as OnAccountChanged. On a non-main node, a
        /// switch this instance did not start is applied to the order box and the list reloaded;
        /// one it did start, marked by SwitchAccountComplete, only clears the flags so the next
        /// incoming switch is applied.
        /// </summary>
        public void SwitchAccount(string account, string accountType)
        {
            try
            {
                if (mainNode)
                {
                    if (OnAccountChanged != null)
                        OnAccountChanged(account, accountType);
                }
                else
                {
                    if (SwitchAccountComplete == false)
                    {
                        isRaiseEventAccountChanged = false;
                        SendOrderBoxNew.IsFocusAccount = false;
                        SendOrderBoxNew.SetSwitchAccount();
                        ViewOrderBoxNew.Reload();
                    }
                    else
                    {
                        isRaiseEventAccountChanged = true;
                        SendOrderBoxNew.IsSwitchAccountComplete = false;
                        this.SwitchAccountComplete = false;
                        SendOrderBoxNew.IsFocusAccount = true;
                    }
                }
            }
            catch (Exception ex) { ShowError("SwitchAccount", ex); }
        }
        private void cbBroker_SelectedIndexChanged(object sender, EventArgs e)
        {
            try
            {
                // Changing broker clears both credential boxes, leaving them empty rather than
                // showing the placeholder texts.
                tbUser.Text = string.Empty;
                tbPass.Text = string.Empty;
            }
            catch (Exception ex)
            {
                ShowError("cbBroker_SelectedIndexChanged", ex);
            }
        }

        #endregion
        #region Service start
        /// <summary>
        /// Creates the feed proxy and subscribes its events once, points it at the URL from
        /// getcometinfo and starts it with the 100 ms state timer, then starts the 20-second
        /// heartbeat and the 2-second order poll. Calling it again restarts the existing proxy and
        /// timers without adding subscriptions.
        /// </summary>
        public void StartMainNode()
        {
            try
            {
                if (feedsWebProxy == null)
                {
                    feedsWebProxy = new FeedsWebProxy();
                    feedsWebProxy.OnDataIN += new FeedsWebProxy.OnDataInHandler(this.feedsWebProxy_OnDataIN);
                    feedsWebProxy.OnError += new FeedsWebProxy.OnErrorHandler(this.feedsWebProxy_OnError);
                    feedsWebProxy.OnGettingHttp += new EventHandler(this.feedsWebProxy_OnGettingHttp);
                    feedsWebProxy.OnGettedHttp += new EventHandler(this.feedsWebProxy_OnGettedHttp);
                    feedsWebProxy.OnStoped += new EventHandler(this.feedsWebProxy_OnStoped);
                    feedsWebProxy.OnStarted += new EventHandler(this.feedsWebProxy_OnStarted);
                }

                // _urlSyncHandler is filled by UpdateInfo during login and cleared by logout and
                // lockout, so this has to run after a successful login.
                feedsWebProxy.UrlForSyncHandler = ApplicationInfo._urlSyncHandler;
                feedsWebProxy.Start();
                timerFeedState.Start();

                
                #region HeartBeat Timer

                if (timerHeartBeat == null)
                {
                    timerHeartBeat = new System.Timers.Timer();
                    timerHeartBeat.Interval = 20000;
                    timerHeartBeat.Elapsed += new System.Timers.ElapsedEventHandler(this.timerHeartBeat_Elapsed);
                }
                #endregion

                timerHeartBeat.Start();
                // Overrides the designer's 1000 ms interval with 2000 ms.
                timerGetOrderInfo.Interval = 2*1000;
                timerGetOrderInfo.Start();

            }
            catch (Exception ex) { ShowError("StartMainNode", ex); }
        }

        private void Control_MouseDown(object sender, MouseEventArgs e)
        {
            if (OnMouseDown != null)
                OnMouseDown();
        }

        private void BarTrade_NewDesign_SizeChanged(object sender, EventArgs e)
        {
            // Both child boxes re-lay themselves out on every size change.
            SendOrderBoxNew.SetResize();
            BcBox.SetResize();

            // While the overlay is visible the login fields are re-centred the same way
            // showMsgBoxLogin places them.
            if (panelResignon.Visible)
            {
                panelResignon.Dock = DockStyle.Fill;
                panelLogin.Dock = DockStyle.Fill;
                lbSignIn.Width = this.ClientSize.Width;

                cbBroker.Location = new System.Drawing.Point((this.ClientSize.Width - cbBroker.Width) / 2, cbBroker.Location.Y);
                lbBroker.Location = new System.Drawing.Point(cbBroker.Location.X, lbBroker.Location.Y);
                lbBrokerRequired.Location = new System.Drawing.Point(lbBroker.Location.X + lbBroker.Width - 2, lbBroker.Location.Y);

                pnPass.Location = new System.Drawing.Point((this.ClientSize.Width - pnPass.Width) / 2, pnPass.Location.Y);
                lbPass.Location = new System.Drawing.Point(pnPass.Location.X, lbPass.Location.Y);
                lbPassRequired.Location = new System.Drawing.Point(lbPass.Location.X + lbPass.Width - 2, lbPass.Location.Y);

                pnUser.Location = new System.Drawing.Point((this.ClientSize.Width - pnUser.Width) / 2, pnUser.Location.Y);
                lbUser.Location = new System.Drawing.Point(pnUser.Location.X, lbUser.Location.Y);
                lbUserRequired.Location = new System.Drawing.Point(lbUser.Location.X + lbUser.Width - 2, lbUser.Location.Y);

            
                btnLogin.Location = new System.Drawing.Point((this.ClientSize.Width - btnLogin.Width) / 2, btnLogin.Location.Y);
            
            }
        }
        #endregion
        #region Public value
        /// <summary>
        /// Logs the request, arms _isSmartClick and, when side, stock and price are all non-empty,
        /// passes them upper-cased, the stock also trimmed, to the order box with the volume as
        /// given.
        /// </summary>
        public void SetSmartOneClick(string side, string stock, string price, long volume)
        {
            try
            {
                string exc = " SetSmartOneClick : param [ Side:" + side + " ,Stock:"+ stock+ ",Price:"+ price + " ,Volume:" + volume + " ]";
                SaveLog(exc);

                // The flag is armed before the empty check, so it stays set for the next stock
                // change even when nothing is sent.
                _isSmartClick = true;
               
                if (!string.IsNullOrEmpty(side) && !string.IsNullOrEmpty(stock) && !string.IsNullOrEmpty(price))
                {
                        SendOrderBoxNew.SetSmartOneClick(side.ToUpper(), stock.ToUpper().Trim(), price, volume, false);
                }
            }
            catch (Exception ex) 
            {
                ShowError("SetSmartOneClick", ex);
            }
        }
        #endregion

        #region Component Designer generated code
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Disposes the designer container, which owns timerGetOrderInfo.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Designer layout: SendOrderBoxNew docked top, BcBox docked bottom, panel1 holding
        /// ViewOrderBoxNew filling the rest, and the hidden panelResignon containing the hidden
        /// panelLogin. The child boxes' stock, account, log, lock, logout and mouse events are
        /// wired to the relay methods.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.panelResignon = new System.Windows.Forms.Panel();
            this.panelLogin = new System.Windows.Forms.Panel();
            this.textBox1 = new System.Windows.Forms.TextBox();
            this.cbBroker = new FlatComboExample.NetFX.FlatComboBox();
            this.pnUser = new System.Windows.Forms.Panel();
            this.btnUserCancel = new System.Windows.Forms.Button();
            this.tbUser = new System.Windows.Forms.TextBox();
            this.pnPass = new System.Windows.Forms.Panel();
            this.btnPassBlind = new System.Windows.Forms.Button();
            this.btnPassCancel = new System.Windows.Forms.Button();
            this.tbPass = new System.Windows.Forms.TextBox();
            this.lbPassRequired = new System.Windows.Forms.Label();
            this.lbUserRequired = new System.Windows.Forms.Label();
            this.lbUser = new System.Windows.Forms.Label();
            this.lbBrokerRequired = new System.Windows.Forms.Label();
            this.lbSignIn = new System.Windows.Forms.Label();
            this.lbBroker = new System.Windows.Forms.Label();
            this.lbWarningMsg = new System.Windows.Forms.Label();
            this.btnLogin = new System.Windows.Forms.Button();
            this.lbPass = new System.Windows.Forms.Label();
            this.btnResignon = new System.Windows.Forms.Button();
            this.lbSessionLock = new System.Windows.Forms.Label();
            this.timerGetOrderInfo = new System.Windows.Forms.Timer(this.components);
            this.panel1 = new System.Windows.Forms.Panel();
            this.ViewOrderBoxNew = new fenriVan.BarTrade.NASDAQ.User_Control.ucViewOrder_NewDesign();
            this.BcBox = new ucBroadcastMessage();
            this.SendOrderBoxNew = new ucSendOrder_NewDesign();
            this.panelResignon.SuspendLayout();
            this.panelLogin.SuspendLayout();
            this.pnUser.SuspendLayout();
            this.pnPass.SuspendLayout();
            this.panel1.SuspendLayout();
            this.SuspendLayout();
            // 
            // panelResignon
            // 
            this.panelResignon.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(15)))), ((int)(((byte)(15)))), ((int)(((byte)(15)))));
            this.panelResignon.Controls.Add(this.panelLogin);
            this.panelResignon.Controls.Add(this.btnResignon);
            this.panelResignon.Controls.Add(this.lbSessionLock);
            this.panelResignon.Location = new System.Drawing.Point(83, 250);
            this.panelResignon.Name = "panelResignon";
            this.panelResignon.Size = new System.Drawing.Size(427, 471);
            this.panelResignon.TabIndex = 86;
            this.panelResignon.Visible = false;
            this.panelResignon.MouseDown += new System.Windows.Forms.MouseEventHandler(this.Control_MouseDown);
            // 
            // panelLogin
            // 
            this.panelLogin.Controls.Add(this.textBox1);
            this.panelLogin.Controls.Add(this.cbBroker);
            this.panelLogin.Controls.Add(this.pnUser);
            this.panelLogin.Controls.Add(this.pnPass);
            this.panelLogin.Controls.Add(this.lbPassRequired);
            this.panelLogin.Controls.Add(this.lbUserRequired);
            this.panelLogin.Controls.Add(this.lbUser);
            this.panelLogin.Controls.Add(this.lbBrokerRequired);
            this.panelLogin.Controls.Add(this.lbSignIn);
            this.panelLogin.Controls.Add(this.lbBroker);
            this.panelLogin.Controls.Add(this.lbWarningMsg);
            this.panelLogin.Controls.Add(this.btnLogin);
            this.panelLogin.Controls.Add(this.lbPass);
            this.panelLogin.Location = new System.Drawing.Point(16, 86);
            this.panelLogin.Name = "panelLogin";
            this.panelLogin.Size = new System.Drawing.Size(396, 373);
            this.panelLogin.TabIndex = 6;
            this.panelLogin.Visible = false;
            this.panelLogin.MouseDown += new System.Windows.Forms.MouseEventHandler(this.Control_MouseDown);
            // 
            // textBox1
            // 
            this.textBox1.Location = new System.Drawing.Point(60, 35);
            this.textBox1.Name = "textBox1";
            this.textBox1.Size = new System.Drawing.Size(227, 20);
            this.textBox1.TabIndex = 97;
            this.textBox1.Visible = false;
            // 
            // cbBroker
            // 
            this.cbBroker.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(15)))), ((int)(((byte)(15)))), ((int)(((byte)(15)))));
            this.cbBroker.BorderColor = System.Drawing.Color.FromArgb(((int)(((byte)(120)))), ((int)(((byte)(120)))), ((int)(((byte)(120)))));
            this.cbBroker.ButtonColor = System.Drawing.Color.FromArgb(((int)(((byte)(120)))), ((int)(((byte)(120)))), ((int)(((byte)(120)))));
            this.cbBroker.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable;
            this.cbBroker.DropDownHeight = 300;
            this.cbBroker.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbBroker.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.cbBroker.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(222)));
            this.cbBroker.ForeColor = System.Drawing.Color.LightGray;
            this.cbBroker.FormattingEnabled = true;
            this.cbBroker.IntegralHeight = false;
            this.cbBroker.Location = new System.Drawing.Point(108, 134);
            this.cbBroker.Name = "cbBroker";
            this.cbBroker.Size = new System.Drawing.Size(214, 27);
            this.cbBroker.TabIndex = 14;
            this.cbBroker.DrawItem += new System.Windows.Forms.DrawItemEventHandler(this.cbBroker_DrawItem);
            this.cbBroker.SelectedIndexChanged += new System.EventHandler(this.cbBroker_SelectedIndexChanged);
            this.cbBroker.KeyDown += new System.Windows.Forms.KeyEventHandler(this.cbBroker_KeyDown);
            this.cbBroker.MouseDown += new System.Windows.Forms.MouseEventHandler(this.Control_MouseDown);
            // 
            // pnUser
            // 
            this.pnUser.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(217)))), ((int)(((byte)(217)))), ((int)(((byte)(217)))));
            this.pnUser.Controls.Add(this.btnUserCancel);
            this.pnUser.Controls.Add(this.tbUser);
            this.pnUser.Location = new System.Drawing.Point(108, 199);
            this.pnUser.Name = "pnUser";
            this.pnUser.Padding = new System.Windows.Forms.Padding(8, 5, 3, 4);
            this.pnUser.Size = new System.Drawing.Size(214, 28);
            this.pnUser.TabIndex = 17;
            this.pnUser.MouseDown += new System.Windows.Forms.MouseEventHandler(this.Control_MouseDown);
            // 
            // btnUserCancel
            // 
            this.btnUserCancel.AutoSize = true;
            this.btnUserCancel.BackColor = System.Drawing.Color.Transparent;
            this.btnUserCancel.Dock = System.Windows.Forms.DockStyle.Right;
            this.btnUserCancel.FlatAppearance.BorderColor = System.Drawing.Color.Gray;
            this.btnUserCancel.FlatAppearance.BorderSize = 0;
            this.btnUserCancel.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent;
            this.btnUserCancel.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent;
            this.btnUserCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnUserCancel.ForeColor = System.Drawing.Color.LightGray;
            this.btnUserCancel.Image = fenriVan.BarTrade.NASDAQ.Properties.Resources.Cancel;
            this.btnUserCancel.Location = new System.Drawing.Point(190, 5);
            this.btnUserCancel.Name = "btnUserCancel";
            this.btnUserCancel.Padding = new System.Windows.Forms.Padding(0, 0, 0, 2);
            this.btnUserCancel.Size = new System.Drawing.Size(21, 19);
            this.btnUserCancel.TabIndex = 120;
            this.btnUserCancel.TabStop = false;
            this.btnUserCancel.Tag = "1";
            this.btnUserCancel.UseVisualStyleBackColor = false;
            this.btnUserCancel.Click += new System.EventHandler(this.btnUserCancel_Click);
            this.btnUserCancel.MouseDown += new System.Windows.Forms.MouseEventHandler(this.Control_MouseDown);
            // 
            // tbUser
            // 
            this.tbUser.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(217)))), ((int)(((byte)(217)))), ((int)(((byte)(217)))));
            this.tbUser.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this.tbUser.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tbUser.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(222)));
            this.tbUser.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(120)))), ((int)(((byte)(120)))), ((int)(((byte)(120)))));
            this.tbUser.Location = new System.Drawing.Point(8, 5);
            this.tbUser.Multiline = true;
            this.tbUser.Name = "tbUser";
            this.tbUser.Size = new System.Drawing.Size(203, 19);
            this.tbUser.TabIndex = 15;
            this.tbUser.Text = "Username...";
            this.tbUser.Visible = false;
            this.tbUser.Enter += new System.EventHandler(this.controlOrder_Enter);
            this.tbUser.KeyDown += new System.Windows.Forms.KeyEventHandler(this.tbUser_KeyDown);
            this.tbUser.Leave += new System.EventHandler(this.controlOrder_Leave);
            this.tbUser.MouseDown += new System.Windows.Forms.MouseEventHandler(this.Control_MouseDown);
            // 
            // pnPass
            // 
            this.pnPass.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(217)))), ((int)(((byte)(217)))), ((int)(((byte)(217)))));
            this.pnPass.Controls.Add(this.btnPassBlind);
            this.pnPass.Controls.Add(this.btnPassCancel);
            this.pnPass.Controls.Add(this.tbPass);
            this.pnPass.Location = new System.Drawing.Point(108, 264);
            this.pnPass.Name = "pnPass";
            this.pnPass.Padding = new System.Windows.Forms.Padding(8, 5, 3, 4);
            this.pnPass.Size = new System.Drawing.Size(214, 28);
            this.pnPass.TabIndex = 18;
            this.pnPass.MouseDown += new System.Windows.Forms.MouseEventHandler(this.Control_MouseDown);
            // 
            // btnPassBlind
            // 
            this.btnPassBlind.AutoSize = true;
            this.btnPassBlind.BackColor = System.Drawing.Color.Transparent;
            this.btnPassBlind.Dock = System.Windows.Forms.DockStyle.Right;
            this.btnPassBlind.FlatAppearance.BorderColor = System.Drawing.Color.Gray;
            this.btnPassBlind.FlatAppearance.BorderSize = 0;
            this.btnPassBlind.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent;
            this.btnPassBlind.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent;
            this.btnPassBlind.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnPassBlind.ForeColor = System.Drawing.Color.LightGray;
            this.btnPassBlind.Image = fenriVan.BarTrade.NASDAQ.Properties.Resources.Blind;
            this.btnPassBlind.Location = new System.Drawing.Point(169, 5);
            this.btnPassBlind.Name = "btnPassBlind";
            this.btnPassBlind.Padding = new System.Windows.Forms.Padding(0, 0, 0, 2);
            this.btnPassBlind.Size = new System.Drawing.Size(21, 19);
            this.btnPassBlind.TabIndex = 119;
            this.btnPassBlind.TabStop = false;
            this.btnPassBlind.Tag = "1";
            this.btnPassBlind.UseVisualStyleBackColor = false;
            this.btnPassBlind.MouseDown += new System.Windows.Forms.MouseEventHandler(this.btnPassBlind_MouseDown);
            this.btnPassBlind.MouseUp += new System.Windows.Forms.MouseEventHandler(this.btnPassBlind_MouseUp);
            // 
            // btnPassCancel
            // 
            this.btnPassCancel.AutoSize = true;
            this.btnPassCancel.BackColor = System.Drawing.Color.Transparent;
            this.btnPassCancel.Dock = System.Windows.Forms.DockStyle.Right;
            this.btnPassCancel.FlatAppearance.BorderColor = System.Drawing.Color.Gray;
            this.btnPassCancel.FlatAppearance.BorderSize = 0;
            this.btnPassCancel.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent;
            this.btnPassCancel.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent;
            this.btnPassCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnPassCancel.ForeColor = System.Drawing.Color.LightGray;
            this.btnPassCancel.Image = fenriVan.BarTrade.NASDAQ.Properties.Resources.Cancel;
            this.btnPassCancel.Location = new System.Drawing.Point(190, 5);
            this.btnPassCancel.Name = "btnPassCancel";
            this.btnPassCancel.Padding = new System.Windows.Forms.Padding(0, 0, 0, 2);
            this.btnPassCancel.Size = new System.Drawing.Size(21, 19);
            this.btnPassCancel.TabIndex = 120;
            this.btnPassCancel.TabStop = false;
            this.btnPassCancel.Tag = "1";
            this.btnPassCancel.UseVisualStyleBackColor = false;
            this.btnPassCancel.Click += new System.EventHandler(this.btnPassCancel_Click);
            this.btnPassCancel.MouseDown += new System.Windows.Forms.MouseEventHandler(this.Control_MouseDown);
            // 
            // tbPass
            // 
            this.tbPass.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(217)))), ((int)(((byte)(217)))), ((int)(((byte)(217)))));
            this.tbPass.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this.tbPass.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tbPass.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(222)));
            this.tbPass.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(120)))), ((int)(((byte)(120)))), ((int)(((byte)(120)))));
            this.tbPass.Location = new System.Drawing.Point(8, 5);
            this.tbPass.Multiline = true;
            this.tbPass.Name = "tbPass";
            this.tbPass.PasswordChar = '●';
            this.tbPass.Size = new System.Drawing.Size(203, 19);
            this.tbPass.TabIndex = 16;
            this.tbPass.Text = "Password...";
            this.tbPass.UseSystemPasswordChar = true;
            this.tbPass.Enter += new System.EventHandler(this.controlOrder_Enter);
            this.tbPass.KeyDown += new System.Windows.Forms.KeyEventHandler(this.tbPass_KeyDown);
            this.tbPass.Leave += new System.EventHandler(this.controlOrder_Leave);
            this.tbPass.MouseDown += new System.Windows.Forms.MouseEventHandler(this.Control_MouseDown);
            // 
            // lbPassRequired
            // 
            this.lbPassRequired.AutoSize = true;
            this.lbPassRequired.Font = new System.Drawing.Font("Microsoft Sans Serif", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(222)));
            this.lbPassRequired.ForeColor = System.Drawing.Color.Red;
            this.lbPassRequired.Location = new System.Drawing.Point(166, 242);
            this.lbPassRequired.Name = "lbPassRequired";
            this.lbPassRequired.Size = new System.Drawing.Size(12, 15);
            this.lbPassRequired.TabIndex = 13;
            this.lbPassRequired.Text = "*";
            this.lbPassRequired.MouseDown += new System.Windows.Forms.MouseEventHandler(this.Control_MouseDown);
            // 
            // lbUserRequired
            // 
            this.lbUserRequired.AutoSize = true;
            this.lbUserRequired.Font = new System.Drawing.Font("Microsoft Sans Serif", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(222)));
            this.lbUserRequired.ForeColor = System.Drawing.Color.Red;
            this.lbUserRequired.Location = new System.Drawing.Point(171, 177);
            this.lbUserRequired.Name = "lbUserRequired";
            this.lbUserRequired.Size = new System.Drawing.Size(12, 15);
            this.lbUserRequired.TabIndex = 12;
            this.lbUserRequired.Text = "*";
            this.lbUserRequired.MouseDown += new System.Windows.Forms.MouseEventHandler(this.Control_MouseDown);
            // 
            // lbUser
            // 
            this.lbUser.AutoSize = true;
            this.lbUser.Font = new System.Drawing.Font("Microsoft Sans Serif", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(222)));
            this.lbUser.ForeColor = System.Drawing.Color.White;
            this.lbUser.Location = new System.Drawing.Point(108, 177);
            this.lbUser.Name = "lbUser";
            this.lbUser.Size = new System.Drawing.Size(65, 15);
            this.lbUser.TabIndex = 11;
            this.lbUser.Text = "Username";
            this.lbUser.MouseDown += new System.Windows.Forms.MouseEventHandler(this.Control_MouseDown);
            // 
            // lbBrokerRequired
            // 
            this.lbBrokerRequired.AutoSize = true;
            this.lbBrokerRequired.Font = new System.Drawing.Font("Microsoft Sans Serif", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(222)));
            this.lbBrokerRequired.ForeColor = System.Drawing.Color.Red;
            this.lbBrokerRequired.Location = new System.Drawing.Point(178, 112);
            this.lbBrokerRequired.Name = "lbBrokerRequired";
            this.lbBrokerRequired.Size = new System.Drawing.Size(12, 15);
            this.lbBrokerRequired.TabIndex = 10;
            this.lbBrokerRequired.Text = "*";
            this.lbBrokerRequired.MouseDown += new System.Windows.Forms.MouseEventHandler(this.Control_MouseDown);
            // 
            // lbSignIn
            // 
            this.lbSignIn.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(222)));
            this.lbSignIn.ForeColor = System.Drawing.Color.White;
            this.lbSignIn.Location = new System.Drawing.Point(0, 58);
            this.lbSignIn.Name = "lbSignIn";
            this.lbSignIn.Size = new System.Drawing.Size(396, 25);
            this.lbSignIn.TabIndex = 9;
            this.lbSignIn.Text = "Sign In";
            this.lbSignIn.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.lbSignIn.MouseDown += new System.Windows.Forms.MouseEventHandler(this.Control_MouseDown);
            // 
            // lbBroker
            // 
            this.lbBroker.AutoSize = true;
            this.lbBroker.Font = new System.Drawing.Font("Microsoft Sans Serif", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(222)));
            this.lbBroker.ForeColor = System.Drawing.Color.White;
            this.lbBroker.Location = new System.Drawing.Point(108, 112);
            this.lbBroker.Name = "lbBroker";
            this.lbBroker.Size = new System.Drawing.Size(71, 15);
            this.lbBroker.TabIndex = 8;
            this.lbBroker.Text = "Your Broker";
            this.lbBroker.MouseDown += new System.Windows.Forms.MouseEventHandler(this.Control_MouseDown);
            // 
            // lbWarningMsg
            // 
            this.lbWarningMsg.AutoSize = true;
            this.lbWarningMsg.ForeColor = System.Drawing.Color.Yellow;
            this.lbWarningMsg.Location = new System.Drawing.Point(10, 9);
            this.lbWarningMsg.Name = "lbWarningMsg";
            this.lbWarningMsg.Size = new System.Drawing.Size(56, 13);
            this.lbWarningMsg.TabIndex = 7;
            this.lbWarningMsg.Text = "Warning...";
            this.lbWarningMsg.Visible = false;
            // 
            // btnLogin
            // 
            this.btnLogin.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(41)))), ((int)(((byte)(101)))), ((int)(((byte)(216)))));
            this.btnLogin.FlatAppearance.BorderColor = System.Drawing.Color.LightGray;
            this.btnLogin.FlatAppearance.BorderSize = 0;
            this.btnLogin.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(((int)(((byte)(70)))), ((int)(((byte)(133)))), ((int)(((byte)(255)))));
            this.btnLogin.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(((int)(((byte)(23)))), ((int)(((byte)(68)))), ((int)(((byte)(157)))));
            this.btnLogin.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnLogin.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(222)));
            this.btnLogin.ForeColor = System.Drawing.Color.WhiteSmoke;
            this.btnLogin.Location = new System.Drawing.Point(108, 338);
            this.btnLogin.Name = "btnLogin";
            this.btnLogin.Size = new System.Drawing.Size(214, 28);
            this.btnLogin.TabIndex = 19;
            this.btnLogin.Text = "Login";
            this.btnLogin.UseVisualStyleBackColor = false;
            this.btnLogin.Click += new System.EventHandler(this.btnLogin_Click);
            this.btnLogin.MouseDown += new System.Windows.Forms.MouseEventHandler(this.Control_MouseDown);
            // 
            // lbPass
            // 
            this.lbPass.AutoSize = true;
            this.lbPass.Font = new System.Drawing.Font("Microsoft Sans Serif", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(222)));
            this.lbPass.ForeColor = System.Drawing.Color.White;
            this.lbPass.Location = new System.Drawing.Point(108, 242);
            this.lbPass.Name = "lbPass";
            this.lbPass.Size = new System.Drawing.Size(61, 15);
            this.lbPass.TabIndex = 4;
            this.lbPass.Text = "Password";
            this.lbPass.MouseDown += new System.Windows.Forms.MouseEventHandler(this.Control_MouseDown);
            // 
            // btnResignon
            // 
            this.btnResignon.BackColor = System.Drawing.Color.Transparent;
            this.btnResignon.FlatAppearance.BorderColor = System.Drawing.Color.Gray;
            this.btnResignon.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(192)))), ((int)(((byte)(0)))));
            this.btnResignon.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(128)))), ((int)(((byte)(0)))));
            this.btnResignon.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnResignon.ForeColor = System.Drawing.Color.Yellow;
            this.btnResignon.Location = new System.Drawing.Point(16, 52);
            this.btnResignon.Name = "btnResignon";
            this.btnResignon.Size = new System.Drawing.Size(75, 28);
            this.btnResignon.TabIndex = 1;
            this.btnResignon.Text = "Sign In";
            this.btnResignon.UseVisualStyleBackColor = false;
            this.btnResignon.Click += new System.EventHandler(this.btnResignon_Click);
            // 
            // lbSessionLock
            // 
            this.lbSessionLock.AutoSize = true;
            this.lbSessionLock.Font = new System.Drawing.Font("Microsoft Sans Serif", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(222)));
            this.lbSessionLock.ForeColor = System.Drawing.Color.Yellow;
            this.lbSessionLock.Location = new System.Drawing.Point(0, 20);
            this.lbSessionLock.Name = "lbSessionLock";
            this.lbSessionLock.Size = new System.Drawing.Size(519, 15);
            this.lbSessionLock.TabIndex = 0;
            this.lbSessionLock.Text = "Session locked!!! (because session timeout or another user signin with same id)";
            // 
            // timerGetOrderInfo
            // 
            this.timerGetOrderInfo.Interval = 1000;
            this.timerGetOrderInfo.Tick += new System.EventHandler(this.timerGetOrderInfo_Tick);
            // 
            // panel1
            // 
            this.panel1.Controls.Add(this.ViewOrderBoxNew);
            this.panel1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.panel1.Location = new System.Drawing.Point(0, 296);
            this.panel1.Name = "panel1";
            this.panel1.Size = new System.Drawing.Size(430, 264);
            this.panel1.TabIndex = 96;
            // 
            // ViewOrderBoxNew
            // 
            this.ViewOrderBoxNew.Dock = System.Windows.Forms.DockStyle.Fill;
            this.ViewOrderBoxNew.IsLoadingData = false;
            this.ViewOrderBoxNew.IsShowLoadingControl = false;
            this.ViewOrderBoxNew.Location = new System.Drawing.Point(0, 0);
            this.ViewOrderBoxNew.Margin = new System.Windows.Forms.Padding(4);
            this.ViewOrderBoxNew.Name = "ViewOrderBoxNew";
            this.ViewOrderBoxNew.Padding = new System.Windows.Forms.Padding(5, 0, 5, 0);
            this.ViewOrderBoxNew.ShowOnMainForm = false;
            this.ViewOrderBoxNew.Size = new System.Drawing.Size(430, 264);
            this.ViewOrderBoxNew.TabIndex = 90;
            this.ViewOrderBoxNew.OnStockChanged += new fenriVan.BarTrade.NASDAQ.User_Control.ucViewOrder_NewDesign.OnStockChangedHandler(this.ViewOrderBoxNew_OnStockChanged);
            this.ViewOrderBoxNew.OnMsgLog += new fenriVan.BarTrade.NASDAQ.User_Control.ucViewOrder_NewDesign.OnMsgLogHandler(this.ViewOrderBoxNew_OnMsgLog);
            this.ViewOrderBoxNew.OnSessionLock += new fenriVan.BarTrade.NASDAQ.User_Control.ucViewOrder_NewDesign.OnSessionLockHandler(this.ViewOrderBoxNew_OnSessionLock);
            this.ViewOrderBoxNew.OnMouseDown += new fenriVan.BarTrade.NASDAQ.User_Control.ucViewOrder_NewDesign.OnMouseDownHandler(this.ViewOrderBoxNew_OnMouseDown);
            // 
            // BcBox
            // 
            this.BcBox.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(50)))), ((int)(((byte)(50)))), ((int)(((byte)(50)))));
            this.BcBox.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.BcBox.IsFirstOpen = true;
            this.BcBox.Location = new System.Drawing.Point(0, 560);
            this.BcBox.Margin = new System.Windows.Forms.Padding(1);
            this.BcBox.Name = "BcBox";
            this.BcBox.Padding = new System.Windows.Forms.Padding(1);
            this.BcBox.Size = new System.Drawing.Size(430, 161);
            this.BcBox.TabIndex = 91;
            this.BcBox.OnMouseDown += new ucBroadcastMessage.OnMouseDownHandler(this.BcBox_OnMouseDown);
            // 
            // SendOrderBoxNew
            // 
            this.SendOrderBoxNew.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(10)))), ((int)(((byte)(10)))), ((int)(((byte)(10)))));
            this.SendOrderBoxNew.Dock = System.Windows.Forms.DockStyle.Top;
            this.SendOrderBoxNew.Location = new System.Drawing.Point(0, 0);
            this.SendOrderBoxNew.Margin = new System.Windows.Forms.Padding(4);
            this.SendOrderBoxNew.Name = "SendOrderBoxNew";
            this.SendOrderBoxNew.Size = new System.Drawing.Size(430, 296);
            this.SendOrderBoxNew.TabIndex = 88;
            this.SendOrderBoxNew.OnStockChanged += new ucSendOrder_NewDesign.OnStockChangedHandler(this.SendOrderBoxNew_StockHandler);
            this.SendOrderBoxNew.OnAccountChanged += new ucSendOrder_NewDesign.OnAccountChangedHandler(this.SendOrderBoxNew_OnAccountChanged);
            this.SendOrderBoxNew.OnMsgLog += new ucSendOrder_NewDesign.OnMsgLogHandler(this.SendOrderBoxNew_OnMsgLog);
            this.SendOrderBoxNew.OnSessionLock += new ucSendOrder_NewDesign.OnSessionLockHandler(this.SendOrderBoxNew_OnSessionLock);
            this.SendOrderBoxNew.OnLogout += new ucSendOrder_NewDesign.OnLogoutHandler(this.SendOrderBoxNew_OnLogout);
            this.SendOrderBoxNew.OnMouseDown += new ucSendOrder_NewDesign.OnMouseDownHandler(this.SendOrderBoxNew_OnMouseDown);
            // 
            // BarTrade_NewDesign
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(50)))), ((int)(((byte)(50)))), ((int)(((byte)(50)))));
            this.Controls.Add(this.panelResignon);
            this.Controls.Add(this.panel1);
            this.Controls.Add(this.BcBox);
            this.Controls.Add(this.SendOrderBoxNew);
            this.Name = "BarTrade_NewDesign";
            this.Size = new System.Drawing.Size(430, 721);
            this.SizeChanged += new System.EventHandler(this.BarTrade_NewDesign_SizeChanged);
            this.Resize += new System.EventHandler(this.BarTrade_NewDesign_Resize);
            this.panelResignon.ResumeLayout(false);
            this.panelResignon.PerformLayout();
            this.panelLogin.ResumeLayout(false);
            this.panelLogin.PerformLayout();
            this.pnUser.ResumeLayout(false);
            this.pnUser.PerformLayout();
            this.pnPass.ResumeLayout(false);
            this.pnPass.PerformLayout();
            this.panel1.ResumeLayout(false);
            this.ResumeLayout(false);

        }

        private System.Windows.Forms.Panel panelResignon;
        private System.Windows.Forms.Panel panelLogin;
        private System.Windows.Forms.Label lbBroker;
        private System.Windows.Forms.Label lbWarningMsg;
        private System.Windows.Forms.Button btnLogin;
        private System.Windows.Forms.Label lbPass;
        private System.Windows.Forms.TextBox tbUser;
        private System.Windows.Forms.Button btnResignon;
        private System.Windows.Forms.Label lbSessionLock;
        /// <summary>
        /// Designer timer that ticks on the UI thread; StartMainNode sets it to 2000 ms before
        /// starting it.
        /// </summary>
        private System.Windows.Forms.Timer timerGetOrderInfo;
        private System.Windows.Forms.Label lbSignIn;
        private System.Windows.Forms.Label lbPassRequired;
        private System.Windows.Forms.Label lbUserRequired;
        private System.Windows.Forms.Label lbUser;
        private System.Windows.Forms.Label lbBrokerRequired;
        /// <summary>
        /// Owner-drawn broker list bound by Geti2InfoURL to broker id keys and name values.
        /// </summary>
        private FlatComboExample.NetFX.FlatComboBox cbBroker;
        private System.Windows.Forms.TextBox tbPass;
        private System.Windows.Forms.Panel pnPass;
        private System.Windows.Forms.Button btnPassBlind;
        private System.Windows.Forms.Button btnPassCancel;
        private System.Windows.Forms.Panel pnUser;
        private System.Windows.Forms.Button btnUserCancel;
        private ucSendOrder_NewDesign SendOrderBoxNew;
        private ucBroadcastMessage BcBox;
        private System.Windows.Forms.Panel panel1;
        private fenriVan.BarTrade.NASDAQ.User_Control.ucViewOrder_NewDesign ViewOrderBoxNew;
        /// <summary>
        /// Hidden text box that keeps the raw argument string from Init.
        /// </summary>
        private System.Windows.Forms.TextBox textBox1;
        #endregion
    }

}
