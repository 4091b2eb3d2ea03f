/*
 * Keeps a grid of one account's orders of the day. ViewOrderTransaction records the current
 * account and starts a background "vieworder" call, and the completion handler rebuilds the grid
 * only when the answer belongs to the account still held in _account. ReceiveMessage then keeps
 * the rows current, updating the row with the same order number or adding one. _account is the
 * shared state: Uninit empties it so a late answer is dropped, and a changed account makes the
 * completion start a new load. Reload, Uninit, ViewOrderTransaction and ReceiveMessage move
 * themselves to the UI thread with Invoke or BeginInvoke before touching controls.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Globalization;
using System.Windows.Forms;
using fenmeVan;
using fenriVan.Common.NASDAQ.BIZ;
using fenriVan.Common.NASDAQ.BIZ.RealtimeMessage;
using fenriVan.Control.NASDAQ.IntzaGrid.SortTableGrid;

namespace fenriVan.BarTrade.NASDAQ.User_Control
{
    /// <summary>
    /// The panel's view box: the current account's orders of the day in a grid (order number, time, side, symbol,
    /// volume, price, matched, status), loaded from the broker ("vieworder") in the background. Order broadcasts
    /// ("0I") of the account add or update their row; a click on a row raises OnStockChanged with its symbol, a
    /// double-click opens the order's deal data (frmViewOrderInfo2) over the host's form.
    /// </summary>
    public partial class ucViewOrder_NewDesign : UserControl
    {
        public delegate void OnStockChangedHandler(string stock);
        public delegate void OnMsgLogHandler(string message);
        public delegate void OnSessionLockHandler(bool isLock, string message);
        public delegate void OnMouseDownHandler();
        public event OnStockChangedHandler OnStockChanged;
        public event OnMsgLogHandler OnMsgLog;
        public event OnSessionLockHandler OnSessionLock;
        /// <summary>
        /// Declared with new because the name hides Control's protected OnMouseDown method;
        /// Control_MouseDown raises it for a mouse-down on the account label or the grid.
        /// </summary>
        public new event OnMouseDownHandler OnMouseDown;

        /// <summary>
        /// The account the grid shows or is loading. ViewOrderTransaction sets it and Uninit
        /// empties it. The completion handler compares it with the account the worker returns to
        /// detect a switch.
        /// </summary>
        private string _account = string.Empty;
        private readonly BackgroundWorker bgwLoad = new BackgroundWorker();
        /// <summary>
        /// The last deal-data form opened by a double-click, kept so the next double-click can
        /// close it first.
        /// </summary>
        private frmViewOrderInfo2 _frmInfo;

        /// <summary>
        /// True from the start of a load until its completion handler runs.
        /// </summary>
        public bool IsLoadingData { get; set; }
        public bool ShowOnMainForm { get; set; }

        public bool IsShowLoadingControl
        {
            get { return lbLoading.Visible; }
            set { lbLoading.Visible = value; }
        }

        public ucViewOrder_NewDesign()
        {
            InitializeComponent();
            // RunWorkerCompleted fires on the context that started the worker, which
            // ViewOrderTransaction makes the UI thread.
            bgwLoad.DoWork += bgwLoad_DoWork;
            bgwLoad.RunWorkerCompleted += bgwLoad_RunWorkerCompleted;
        }

        public void Init()
        {
            Reload();
        }

        /// <summary>Shows the current account's orders of the day.</summary>
        public void ViewOrderTransaction()
        {
            if (InvokeRequired)
            {
                Invoke(new MethodInvoker(ViewOrderTransaction));
                return;
            }
            _account = ApplicationInfo.AccInfo.CurrentAccount;
            lbAccount.Text = "Orders of " + _account;
            // A running load is not restarted; because _account was already updated above, its
            // completion sees the mismatch and loads again for the new account.
            if (bgwLoad.IsBusy)
                return;
            IsLoadingData = true;
            IsShowLoadingControl = true;
            // The account goes in as the argument so the answer can be matched to it later,
            // whatever _account becomes meanwhile.
            bgwLoad.RunWorkerAsync(_account);
        }

        private void bgwLoad_DoWork(object sender, DoWorkEventArgs e)
        {
            // Runs on the worker thread and touches no control; the result pairs the requested
            // account with the raw answer text of the call.
            e.Result = new string[] { (string)e.Argument, ApplicationInfo.WebOrderService.RetrieveInformation("vieworder",
                ApplicationInfo.EncryptAES(ApplicationInfo.PackParameter((string)e.Argument)), ApplicationInfo.KEY_ID) };
        }

        private void bgwLoad_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            IsLoadingData = false;
            IsShowLoadingControl = false;
            try
            {
                // Rethrowing sends a failed call to the catch below, so it only reaches OnMsgLog.
                if (e.Error != null)
                    throw e.Error;
                string[] result = (string[])e.Result;
                // The account was switched (or the box emptied) while loading.
                if (result[0] != _account)
                {
                    // Example: a load for account A ends after the user switched to B, so a new
                    // load for B starts; after Uninit _account is empty and the answer is dropped
                    // with no new load.
                    if (_account.Length > 0)
                        ViewOrderTransaction();
                    return;
                }
                // On this answer the grid is left as it was and the host is asked to lock the
                // session.
                if (result[1] == "INVALID_SESSION_KEY")
                {
                    if (OnSessionLock != null)
                        OnSessionLock(true, "Session locked please Re-Login!!!");
                    return;
                }
                DataSet ds = new DataSet();
                MyDataHelper.StringToDataSet(result[1], ds);
                intzaOrder.BeginUpdate();
                // The rows are cleared and rebuilt in full from the ORDERS table; an answer
                // without that table leaves the grid empty.
                intzaOrder.Rows = 0;
                if (ds.Tables.Contains("ORDERS"))
                    foreach (DataRow dr in ds.Tables["ORDERS"].Rows)
                        SetRow(intzaOrder.AddRecord(0, false), long.Parse(dr["order_number"].ToString()), Utilities.GetTime(dr["order_time"].ToString()),
                            dr["side"].ToString(), dr["stock"].ToString(), long.Parse(dr["volume"].ToString()), Utilities.PriceFormat(dr["price_to_set"].ToString()),
                            long.Parse(dr["matched_volume"].ToString()), dr["status"].ToString(), string.Empty);
                intzaOrder.Redraw();
            }
            catch (Exception ex)
            {
                if (OnMsgLog != null)
                    OnMsgLog(Name + ":ViewOrderTransaction:" + ex.Message);
            }
        }

        public void Reload()
        {
            if (InvokeRequired)
            {
                Invoke(new MethodInvoker(Reload));
                return;
            }
            // Clearing first makes the previous account's orders disappear while the new list
            // loads.
            intzaOrder.Rows = 0;
            intzaOrder.Redraw();
            ViewOrderTransaction();
        }

        public void ReceiveMessage(IBroadcastMessage message)
        {
            if (InvokeRequired)
            {
                // BeginInvoke does not wait, so the thread delivering broadcasts is not held up by
                // the grid update.
                BeginInvoke(new Action<IBroadcastMessage>(ReceiveMessage), message);
                return;
            }
            try
            {
                OrderInfoClient order = message as OrderInfoClient;
                // Only order-info messages for the current account are applied; any other message
                // is dropped.
                if (order == null || order.Account != ApplicationInfo.AccInfo.CurrentAccount)
                    return;
                RecordItem record = null;
                // Linear search on the order number's text: order 12345 matches the row whose
                // order_no reads "12345", and the loop stops at the first match.
                for (int i = 0; i < intzaOrder.Rows && record == null; i++)
                {
                    if (Convert.ToString(intzaOrder.Records(i).Fields("order_no").Text) == order.OrderNumber.ToString())
                        record = intzaOrder.Records(i);
                }
                // An order not yet listed, such as one placed after the load, gets a new row.
                if (record == null)
                    record = intzaOrder.AddRecord(0, false);
                SetRow(record, order.OrderNumber, order.Time, order.Side, order.Symbol, order.Volume, order.PriceToSet, order.MatchedVolume, order.Status, order.RefId);
                intzaOrder.Redraw();
            }
            catch (Exception ex)
            {
                if (OnMsgLog != null)
                    OnMsgLog(Name + ":ReceiveMessage:" + ex.Message);
            }
        }

        /// <summary>Fills an order's row; refId ("OFFLINE" for a Freewill order kept until the market opens) is kept as the order number's tag.</summary>
        private static void SetRow(RecordItem record, long orderNo, string time, string side, string stock, long volume, string price, long matched, string status, string refId)
        {
            record.Fields("order_no").Text = orderNo.ToString();
            record.Fields("order_no").Tag = refId;
            record.Fields("time").Text = time;
            record.Fields("side").Text = Utilities.GetOrderSideName(side);
            // Sides "S" and "H" are drawn red; every other side is drawn green.
            record.Fields("side").FontColor = side == "S" || side == "H" ? Color.FromArgb(255, 80, 80) : Color.FromArgb(80, 220, 80);
            record.Fields("stock").Text = stock;
            record.Fields("volume").Text = volume;
            record.Fields("price").Text = price;
            record.Fields("matched").Text = matched;
            record.Fields("status").Text = status;
        }

        public void SetSessionLock(bool isLock)
        {
            // Only a lock clears the box. An unlock does nothing, so the grid stays empty until
            // Reload or ViewOrderTransaction runs again.
            if (isLock)
                Uninit();
        }

        public void Uninit()
        {
            if (InvokeRequired)
            {
                Invoke(new MethodInvoker(Uninit));
                return;
            }
            // Emptying _account also makes a load that is still running discard its answer.
            _account = string.Empty;
            lbAccount.Text = string.Empty;
            intzaOrder.Rows = 0;
            intzaOrder.Redraw();
        }

        private void intzaOrder_TableMouseClick(object sender, TableMouseEventArgs e)
        {
            // A row index outside 0 to Rows-1 raises nothing.
            if (e.RowIndex > -1 && e.RowIndex < intzaOrder.Rows && OnStockChanged != null)
                OnStockChanged(Convert.ToString(intzaOrder.Records(e.RowIndex).Fields("stock").Text));
        }

        /// <summary>Opens the order's deal data inside the host's form, its bottom edge at the clicked row.</summary>
        private void intzaOrder_TableMouseDoubleClick(object sender, TableMouseEventArgs e)
        {
            if (e.RowIndex < 0 || e.RowIndex >= intzaOrder.Rows)
                return;
            FieldItem orderNo = intzaOrder.Records(e.RowIndex).Fields("order_no");
            // Only one deal-data form from this box is open at a time, because the previous one is
            // closed before a new one is made.
            if (_frmInfo != null && !_frmInfo.IsDisposed)
                _frmInfo.Close();
            _frmInfo = new frmViewOrderInfo2();
            // Y is the click converted from grid coordinates to screen coordinates, then to the
            // host form's client area. For example, a click at y 20 in a grid whose top is at
            // screen y 500, with the host's client top at screen y 300, gives 220. The last
            // argument is "Y" when the order number's tag holds "OFFLINE", else "N".
            _frmInfo.Initial(false, ApplicationInfo.BusinessDate.ToString("yyyyMMdd", CultureInfo.InvariantCulture), long.Parse(orderNo.Text.ToString()),
                ApplicationInfo.Parent.PointToClient(intzaOrder.PointToScreen(e.Mouse.Location)).Y, Convert.ToString(orderNo.Tag) == "OFFLINE" ? "Y" : "N");
            // A form that is not top-level can be added to the host form as a child control, so it
            // shows over the host's content instead of as a separate window.
            _frmInfo.TopLevel = false;
            _frmInfo.Parent = ApplicationInfo.Parent;
            _frmInfo.Show();
            _frmInfo.BringToFront();
            _frmInfo.Focus();
        }

        private void Control_MouseDown(object sender, MouseEventArgs e)
        {
            if (OnMouseDown != null)
                OnMouseDown();
        }

        /// <summary>
        /// Builds one grid column; the eight widths passed below add up to 100.
        /// </summary>
        private static ColumnItem Column(string name, string text, int width, StringAlignment alignment, fenriVan.Control.NASDAQ.IntzaGrid.FormatType format)
        {
            ColumnItem column = new ColumnItem();
            column.Name = name;
            column.Text = text;
            column.Width = width;
            column.Alignment = alignment;
            column.ValueFormat = format;
            return column;
        }

        /// <summary>
        /// Controls added later sit lower in the z-order and are docked first. So lbAccount takes
        /// the top strip, the grid fills the rest, and lbLoading, added first, is drawn over the
        /// grid.
        /// </summary>
        private void InitializeComponent()
        {
            this.lbAccount = new System.Windows.Forms.Label();
            this.lbLoading = new System.Windows.Forms.Label();
            this.intzaOrder = new fenriVan.Control.NASDAQ.IntzaGrid.SortTableGrid.SortGrid();
            this.SuspendLayout();
            // 
            // lbAccount
            // 
            this.lbAccount.Dock = System.Windows.Forms.DockStyle.Top;
            this.lbAccount.ForeColor = System.Drawing.Color.WhiteSmoke;
            this.lbAccount.Name = "lbAccount";
            this.lbAccount.Size = new System.Drawing.Size(420, 20);
            this.lbAccount.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.lbAccount.MouseDown += new System.Windows.Forms.MouseEventHandler(this.Control_MouseDown);
            // 
            // lbLoading
            // 
            this.lbLoading.AutoSize = true;
            this.lbLoading.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(44)))), ((int)(((byte)(43)))), ((int)(((byte)(43)))));
            this.lbLoading.ForeColor = System.Drawing.Color.WhiteSmoke;
            this.lbLoading.Location = new System.Drawing.Point(170, 110);
            this.lbLoading.Name = "lbLoading";
            this.lbLoading.Text = "Loading...";
            this.lbLoading.Visible = false;
            // 
            // intzaOrder
            // 
            this.intzaOrder.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(25)))), ((int)(((byte)(25)))), ((int)(((byte)(25)))));
            this.intzaOrder.CanBlink = true;
            this.intzaOrder.CanDrag = false;
            this.intzaOrder.Columns.Add(Column("order_no", "Order No", 14, StringAlignment.Near, fenriVan.Control.NASDAQ.IntzaGrid.FormatType.String));
            this.intzaOrder.Columns.Add(Column("time", "Time", 13, StringAlignment.Center, fenriVan.Control.NASDAQ.IntzaGrid.FormatType.String));
            this.intzaOrder.Columns.Add(Column("side", "Side", 9, StringAlignment.Center, fenriVan.Control.NASDAQ.IntzaGrid.FormatType.String));
            this.intzaOrder.Columns.Add(Column("stock", "Symbol", 13, StringAlignment.Near, fenriVan.Control.NASDAQ.IntzaGrid.FormatType.String));
            this.intzaOrder.Columns.Add(Column("volume", "Volume", 14, StringAlignment.Far, fenriVan.Control.NASDAQ.IntzaGrid.FormatType.Volume));
            this.intzaOrder.Columns.Add(Column("price", "Price", 11, StringAlignment.Far, fenriVan.Control.NASDAQ.IntzaGrid.FormatType.String));
            this.intzaOrder.Columns.Add(Column("matched", "Matched", 14, StringAlignment.Far, fenriVan.Control.NASDAQ.IntzaGrid.FormatType.Volume));
            this.intzaOrder.Columns.Add(Column("status", "Status", 12, StringAlignment.Center, fenriVan.Control.NASDAQ.IntzaGrid.FormatType.String));
            this.intzaOrder.Dock = System.Windows.Forms.DockStyle.Fill;
            this.intzaOrder.GridColor = System.Drawing.Color.FromArgb(((int)(((byte)(45)))), ((int)(((byte)(45)))), ((int)(((byte)(45)))));
            this.intzaOrder.HeaderPctHeight = 80F;
            this.intzaOrder.MainColumn = "order_no";
            this.intzaOrder.Name = "intzaOrder";
            this.intzaOrder.TableMouseClick += new fenriVan.Control.NASDAQ.IntzaGrid.SortTableGrid.SortGrid.TableMouseClickEventHandler(this.intzaOrder_TableMouseClick);
            this.intzaOrder.TableMouseDoubleClick += new fenriVan.Control.NASDAQ.IntzaGrid.SortTableGrid.SortGrid.TableMouseDoubleClickEventHandler(this.intzaOrder_TableMouseDoubleClick);
            this.intzaOrder.MouseDown += new System.Windows.Forms.MouseEventHandler(this.Control_MouseDown);
            // 
            // ucViewOrder_NewDesign
            // 
            this.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(10)))), ((int)(((byte)(10)))), ((int)(((byte)(10)))));
            this.Controls.Add(this.lbLoading);
            this.Controls.Add(this.intzaOrder);
            this.Controls.Add(this.lbAccount);
            this.Name = "ucViewOrder_NewDesign";
            this.Size = new System.Drawing.Size(430, 264);
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        private System.Windows.Forms.Label lbAccount;
        private System.Windows.Forms.Label lbLoading;
        private fenriVan.Control.NASDAQ.IntzaGrid.SortTableGrid.SortGrid intzaOrder;
    }
}
