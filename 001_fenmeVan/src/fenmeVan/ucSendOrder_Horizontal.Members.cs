/*
 * Holds the horizontal order bar's state and drives its start and end. The constructor wires the
 * three background workers, the account-switch timer, the logout button's mouse events and the
 * volume box once for the control's life. Init and InitAccount run after sign-in and Uninit at
 * sign-out or session lock; each first moves itself onto the UI thread when called from another
 * thread. Init sets `_isInit` and subscribes to PIN changes, and Uninit clears both. The public
 * events are kept in private delegate fields so code in the other parts of the class can raise
 * them.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Windows.Forms;
using fenmeVan.Information.StockList;

namespace fenmeVan
{
    /// <summary>
    /// The horizontal order bar's events, workers, state and its start and end: constructor, Init (after sign-in),
    /// InitAccount (the user's accounts), SetResize and Uninit (sign-out, session lock).
    /// </summary>
    public partial class ucSendOrder_Horizontal
    {
        /// <summary>
        /// These fields back the public events below through their add and remove accessors; each
        /// is null until something subscribes, so code raising one must check for null first.
        /// </summary>
        private OnStockChangedHandler OnStockChangedEvent;
        private OnAccountChangedHandler OnAccountChangedEvent;
        private OnMsgLogHandler OnMsgLogEvent;
        private OnSessionLockHandler OnSessionLockEvent;
        private OnLogoutHandler OnLogoutEvent;
        private OnMouseDownHandler OnMouseDownEvent;

        public event OnStockChangedHandler OnStockChanged { add { OnStockChangedEvent += value; } remove { OnStockChangedEvent -= value; } }
        public event OnAccountChangedHandler OnAccountChanged { add { OnAccountChangedEvent += value; } remove { OnAccountChangedEvent -= value; } }
        public event OnMsgLogHandler OnMsgLog { add { OnMsgLogEvent += value; } remove { OnMsgLogEvent -= value; } }
        public event OnSessionLockHandler OnSessionLock { add { OnSessionLockEvent += value; } remove { OnSessionLockEvent -= value; } }
        public event OnLogoutHandler OnLogout { add { OnLogoutEvent += value; } remove { OnLogoutEvent -= value; } }
        /// <summary>
        /// `new` hides the OnMouseDown member inherited from Control, so subscribers reach this
        /// event and not the base member.
        /// </summary>
        public new event OnMouseDownHandler OnMouseDown { add { OnMouseDownEvent += value; } remove { OnMouseDownEvent -= value; } }

        /// <summary>
        /// Set true at the start of Init and false at the start of Uninit.
        /// </summary>
        public bool _isInit = false;
        public bool IsFocusAccount = true;
        public bool IsSwitchAccountComplete = false;
        public bool IsRaiseEventAccountChanged = false;

        private readonly BackgroundWorker bgwSendOrder = new BackgroundWorker();
        private readonly BackgroundWorker bgwReloadCredit = new BackgroundWorker();
        private readonly BackgroundWorker bgwGetEquity = new BackgroundWorker();
        private readonly Timer timerSwitchAccount = new Timer();
        private Timer timerReloadCredit;
        private Timer tmCloseSplash;
        private fenriVan.BarTrade.NASDAQ.frmPortfolio portfolio;
        private fenriVan.BarTrade.NASDAQ.frmViewOrder viewOrder;

        private StockInformation _stockInfo;
        private DataSet _tdsCredit;
        private DataSet _dsSendOrder;
        private frmOrderFormConfirm _frmConfirm;
        private Control _objLastActive;
        private ApplicationInfo.NewOrderResult _newOrderResult;
        private Font barTradeFont;
        private readonly List<Control> allControls = new List<Control>();

        private bool _isShowMoreCondition;
        private int _diffHightConfirmBox = 30;
        private int _tmpHightConfirmBox = 0;
        private string _showSide = "B";
        private string _showSideTFEX = string.Empty;
        private string _commandType = "V";
        private long _returnOrderNumberFromServer = -1;
        private string _retOrderMessage = string.Empty;
        private bool _verifyParam;
        private bool _verifyResult;
        private string _verifyResultStr_Pin = string.Empty;
        private decimal oldPriceValue;
        private decimal oldVolumeValue;
        private bool _isLockPubVol;

        private string _OrdSymbol = string.Empty;
        private string _OrdSide = string.Empty;
        private long _OrdVolume;
        private string _OrdPrice = string.Empty;
        private long _OrdPubVol;
        private int _OrdTtf;
        private string _OrdCondition = string.Empty;
        private string _OrdExpireDate = string.Empty;
        private string _OrdIsDeposit = string.Empty;
        private bool _OrdAutoStopLoss;
        private int _OrdTimes;
        private int _currTimes;

        private int _creditType;
        private decimal _buyCreditLimit;
        private decimal _totalCreditLimit;
        private long _onhand;
        private decimal _portStockEquity;

        /// <summary>
        /// Wires each worker's DoWork and RunWorkerCompleted handlers and gives the switch timer a
        /// 500 ms interval; the timer is not started here.
        /// </summary>
        public ucSendOrder_Horizontal()
        {
            InitializeComponent();
            bgwSendOrder.DoWork += bgwSendOrder_DoWork;
            bgwSendOrder.RunWorkerCompleted += bgwSendOrder_RunWorkerCompleted;
            bgwReloadCredit.DoWork += bgwReloadCredit_DoWork;
            bgwReloadCredit.RunWorkerCompleted += bgwReloadCredit_RunWorkerCompleted;
            bgwGetEquity.DoWork += bgwGetEquity_DoWork;
            bgwGetEquity.RunWorkerCompleted += bgwGetEquity_RunWorkerCompleted;
            timerSwitchAccount.Interval = 500;
            timerSwitchAccount.Tick += timerSwitchAccount_Tick;
            btnLogout.MouseEnter += btnLogout_MouseEnter;
            btnLogout.MouseLeave += btnLogout_MouseLeave;
            btnLogout.MouseDown += btnLogout_MouseDown;
            btnLogout.MouseUp += btnLogout_MouseUp;
            nudVolume.TextChanged += nudVolume_TextChanged;
        }

        /// <summary>Fills the user's accounts into the account box, the current one selected.</summary>
        public void InitAccount()
        {
            // When called off the UI thread, the method re-runs itself on the UI thread through
            // Invoke and returns, so the body only ever touches the controls from the UI thread.
            if (InvokeRequired)
            {
                Invoke(new InitCallBack(InitAccount));
                return;
            }
            // The selection handler is detached while the list is rebuilt, so clearing the list
            // and setting the text do not run cbAccount_SelectedIndexChanged as if the user had
            // picked an account.
            cbAccount.SelectedIndexChanged -= cbAccount_SelectedIndexChanged;
            cbAccount.Items.Clear();
            // Accounts appear in the order the keys of AccInfo.Items enumerate.
            foreach (string account in ApplicationInfo.AccInfo.Items.Keys)
                cbAccount.Items.Add(account);
            // Setting the text selects the current account when it is in the list.
            cbAccount.Text = ApplicationInfo.AccInfo.CurrentAccount;
            cbAccount.SelectedIndexChanged += cbAccount_SelectedIndexChanged;
        }

        /// <summary>Makes the bar ready for orders after sign-in: symbols, choices, PIN, side, then the current account.</summary>
        public void Init()
        {
            if (InvokeRequired)
            {
                Invoke(new InitCallBack(Init));
                return;
            }
            try
            {
                // `_isInit` is set before the other steps, so it stays true even if a later step
                // throws into the catch.
                _isInit = true;
                // Removing the handler before adding it keeps it to a single subscription when
                // Init runs again; removal matches a delegate for the same method on the same
                // instance.
                ApplicationInfo.OnPincodeChanged -= new ApplicationInfo.OnPincodeChangedCompleteHandler(ApplicationInfo_OnPincodeChanged);
                ApplicationInfo.OnPincodeChanged += new ApplicationInfo.OnPincodeChangedCompleteHandler(ApplicationInfo_OnPincodeChanged);
                cbStock.AutoCompleteCustomSource = ApplicationInfo.StockAutoComp;
                SetDateTimeValidity();
                DoClear();
                SetValidityVisible();
                SetVisibleControlEquity();
                // An empty or null `_showSide` falls back to "B", the field's starting value.
                SetColorBySide(string.IsNullOrEmpty(_showSide) ? "B" : _showSide);
                SetSwitchAccount();
                // A symbol is loaded only when one is already current; otherwise the stock box
                // stays as DoClear left it.
                if (!string.IsNullOrEmpty(ApplicationInfo.CurrSymbol))
                    SetCurrentSymbol(ApplicationInfo.CurrSymbol);
            }
            catch (Exception ex)
            {
                ShowError("Init", ex);
            }
        }

        /// <summary>Lays the top row out again after a change of account or font (the view box fills the rest).</summary>
        public void SetResize()
        {
            // Forces the top panel to lay out its controls again at once.
            panelTop.PerformLayout();
        }

        /// <summary>Ends the bar's session: timers stopped, windows closed, order, account and view box cleared.</summary>
        public void Uninit()
        {
            // Like Init, re-runs itself on the UI thread when called from another thread.
            if (InvokeRequired)
            {
                Invoke(new InitCallBack(Uninit));
                return;
            }
            try
            {
                _isInit = false;
                // Stops PIN-change notifications reaching a signed-out bar; Init subscribes again.
                ApplicationInfo.OnPincodeChanged -= new ApplicationInfo.OnPincodeChangedCompleteHandler(ApplicationInfo_OnPincodeChanged);
                timerSwitchAccount.Stop();
                // The reload timer, the confirm form and both windows are created elsewhere, so
                // each may be null here and is checked first.
                if (timerReloadCredit != null)
                    timerReloadCredit.Stop();
                if (_frmConfirm != null)
                    _frmConfirm.CloseMe();
                if (viewOrder != null)
                    viewOrder.Close();
                if (portfolio != null)
                    portfolio.Close();
                ViewOrderBoxHorizontal.Uninit();
                DoClear();
                _stockInfo = null;
                cbStock.Text = string.Empty;
                // The handler is detached only while the list is cleared and then attached again,
                // so clearing does not run the selection logic and a later InitAccount finds the
                // handler in place.
                cbAccount.SelectedIndexChanged -= cbAccount_SelectedIndexChanged;
                cbAccount.Items.Clear();
                cbAccount.SelectedIndexChanged += cbAccount_SelectedIndexChanged;
                // Buy limit and on-hand boxes are reset to "0" instead of left empty.
                tbBuyLimit.Text = "0";
                tbOnHand.Text = "0";
            }
            catch (Exception ex)
            {
                ShowError("Uninit", ex);
            }
        }
    }
}
