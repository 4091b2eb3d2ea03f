/*
 * Handles the order-entry box: sending, confirm boxes, incoming order messages and the credit and
 * on-hand display. The send button checks the inputs and starts bgwSendOrder with _commandType
 * "V". When a ConfirmSendNew box later closes with OK, frmConfirm_FormClosing changes the type to
 * "S" and runs the same worker again. Order messages are passed to the embedded order views, then
 * filtered by type; those for the current account restart a one-second timer that reloads credit
 * into the shared _tdsCredit DataSet, from which the limit label and on-hand quantity are drawn.
 * ReciveSendNewOrder is a path with no screen that checks session, pincode and order in turn and
 * returns a one-row result table holding a numeric code.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Windows.Forms;
using fenriVan.BarTrade.NASDAQ;
using fenriVan.Control.NASDAQ.IntzaGrid;
using fenriVan.Common.NASDAQ.BIZ;
using fenmeVan.Information.StockList;
using fenriVan.Common.NASDAQ.BIZ.RealtimeMessage;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;
using Microsoft.Web.WebView2.WinForms;
using Microsoft.Web.WebView2.Core;
using fenmeVan.Information.SeriesList;

namespace fenmeVan
{
    public partial class ucSendOrder_Horizontal : UserControl
    {
        /// <summary>
        /// Starts a send in the first, "V" stage. VerifyParam reports through the _verifyParam
        /// field, not a return value, so it must run before the check below. The worker only starts
        /// when the inputs passed and bgwSendOrder is idle, so a second click while it runs does
        /// nothing. The button stays disabled until something re-enables it, such as DoClear or a
        /// box that is not a send confirmation closing on an equity account.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void btnSend_Click(object sender, EventArgs e)
        {
            try
            {
                // A locked session blocks sending entirely; the lock notice goes only through
                // OnSessionLockEvent.
                if (!ApplicationInfo.SessionLock)
                {
                    VerifyParam();

                    if (_verifyParam && !bgwSendOrder.IsBusy)
                    {
                        // "V" marks the first pass; frmConfirm_FormClosing turns it into "S" after
                        // the user confirms with OK.
                        _commandType = "V";
                        btnSend.Enabled = false;
                        bgwSendOrder.RunWorkerAsync();
                    }
                }
                else
                {
                    // OnSessionLockEvent is optional. With no handler attached, a locked session does nothing on
                    // screen.
                    if (OnSessionLockEvent != null)
                    {
                        this.OnSessionLockEvent(true, "Session locked please Re-Login!!!");
                    }
                }
            }
            catch (Exception ex)
            {
                ShowError("btnSendOrder_Click", ex);
            }
        }

        /// <summary>
        /// Closes the tracked confirm box, if there is one, before resetting the inputs, then puts
        /// focus back on the stock box. Only the box held in _frmConfirm is closed here; boxes
        /// opened by the stacked overloads are not kept in that field and stay open.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void btnClear_Click(object sender, EventArgs e)
        {
            try
            {
                if (_frmConfirm != null)
                {
                    _frmConfirm.CloseMe();
                }
                DoClear();
                cbStock.Focus();   
            }
            catch (Exception ex)
            {
                ShowError("btnClear_Click", ex);
            }
        }

        /// <summary>
        /// Every message is first passed to ViewOrderBoxHorizontal, and to viewOrder when that has
        /// been created, whatever its type. Only the types in the switch get extra handling here;
        /// any other type is just passed on. A failed cast or service call is caught and shown
        /// through ShowError.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public void ReceiveMessage(IBroadcastMessage message)
        {
            try
            {
                this.ViewOrderBoxHorizontal.ReceiveMessage(message);

                if (viewOrder != null)
                {
                    viewOrder.ReceiveMessage(message);
                }

                switch (message.MessageType)
                {
                    // Reject replies are shown only when they match the order number still waiting
                    // for a reply.
                    case "0G":
                        ReceiveDGWReplyMessage(message);
                        break;

                    case "0B":
                        // Messages of this type are ignored unless IsSupportFreewill is set.
                        if (!ApplicationInfo.IsSupportFreewill)
                        {
                            break;
                        }

                        BroadCastOrderMessageClient bCOrderMessage = (BroadCastOrderMessageClient)message;

                        // CanReceiveMessage on EntryID decides whether this client should act on
                        // the message at all.
                        if (!ApplicationInfo.CanReceiveMessage(bCOrderMessage.EntryID))
                        {
                            break;
                        }

                        // This removal uses Reserve2 as the reference and passes an empty order
                        // number.
                        ApplicationInfo.RemoveOrderNoFromAutoRefreshList("", bCOrderMessage.Reserve2);

                        // Only a box still in WaitingForm style is replaced by an error box
                        // showing the message content; a box in any other style is left as it is.
                        if (_frmConfirm != null && _frmConfirm.OpenFormStyle == frmOrderFormConfirm.OpenStyle.WaitingForm)
                        {
                            ShowMessageInFormConfirm(bCOrderMessage.Content, frmOrderFormConfirm.OpenStyle.Error);
                        }
                        break;

                    case "0I":
                        OrderInfoClient orderInfoA = (OrderInfoClient)message;
                        if (orderInfoA.Account == ApplicationInfo.AccInfo.CurrentAccount)
                        {
                            // Each order update for the current account restarts the one-second
                            // credit timer, so a burst of updates leads to a single reload.
                            StartTimerLoadCredit();
                            ApplicationInfo.RemoveOrderNoFromAutoRefreshList(orderInfoA.OrderNumber.ToString(), orderInfoA.RefId);

                            if (ApplicationInfo.IsSupportFreewill)
                            {
                                // With _returnOrderNumberFromServer at 1234, a RefId of "R1234"
                                // (or "OFFLINE") ends the wait: the pending number goes back to -1
                                // and the tracked box closes.
                                if (orderInfoA.RefId == "R" + _returnOrderNumberFromServer.ToString() || orderInfoA.RefId == "OFFLINE")
                                {
                                    // -1 means no order is waiting for a reply, here and in
                                    // frmConfirm_FormClosing.
                                    _returnOrderNumberFromServer = -1;
                                    if (_frmConfirm != null)
                                    {
                                        _frmConfirm.CloseMe();
                                    }
                                }
                            }
                        }
                        break;
                }
            }
            catch (Exception ex)
            {
                ShowError("SendOrder:ReceiveMessage", ex);
            }
        }

        /// <summary>
        /// Acts only on "#T9I" messages; other types pass through with no effect. For the current
        /// account it restarts the credit timer and removes the order number from the TFEX
        /// auto-refresh list. Unlike ReceiveMessage, nothing is passed to the order views.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public void ReceiveTfexMessage(IBroadcastMessage message, SeriesInformation realtimeSeriesInfo)
        {
            try
            {
                if (message.MessageType == "#T9I")
                {
                    OrderTFEXInfoClient orderInfoA = (OrderTFEXInfoClient)message;
                    if (orderInfoA.Account == ApplicationInfo.AccInfo.CurrentAccount)
                    {
                        StartTimerLoadCredit();
                        ApplicationInfo.RemoveOrderNoFromAutoRefreshList_TFEX(orderInfoA.OrderNumber.ToString());
                    }
                }
            }
            catch (Exception ex)
            {
                ShowError("SendOrder:ReceiveTFEXMessage", ex);
            }
        }

        /// <summary>
        /// Shows a reject box only when the reply's OrderNumber equals
        /// _returnOrderNumberFromServer; replies for other orders are dropped. The box text has
        /// three lines: order number, ReplyCode and ReplyMessage.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void ReceiveDGWReplyMessage(IBroadcastMessage message)
        {
            try
            {
                DGWOrderReplyMessage orderreply = (DGWOrderReplyMessage)message;
                if (orderreply.OrderNumber == _returnOrderNumberFromServer)
                {
                    ShowMessageInFormConfirm(
                        "Reject Order Number " + orderreply.OrderNumber + "\n" +
                        "Reject Code : " + orderreply.ReplyCode + "\n" +
                        "Reject Description : " + orderreply.ReplyMessage
                        , frmOrderFormConfirm.OpenStyle.ShowBox);
                }
            }
            catch (Exception ex)
            {
                ShowError("ReceiveDGWReplyMessage", ex);
            }
        }

        /// <summary>
        /// Runs itself again on the UI thread when called from another thread, because a Windows
        /// Forms timer belongs to the thread that drives it. The timer is created once with a 1000
        /// ms interval, and removing the handler before adding it keeps a single subscription.
        /// Switching Enabled off and on restarts the countdown, so the timer acts as a debounce:
        /// five calls 200 ms apart give one tick, about one second after the last call.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void StartTimerLoadCredit()
        {
            try
            {
                if (this.InvokeRequired)
                    this.Invoke(new MethodInvoker(StartTimerLoadCredit));
                else
                {
                    if (timerReloadCredit == null)
                    {
                        timerReloadCredit = new System.Windows.Forms.Timer();
                        timerReloadCredit.Interval = 1000;
                        timerReloadCredit.Tick -= new EventHandler(timerReloadCredit_Tick);
                        timerReloadCredit.Tick += new EventHandler(timerReloadCredit_Tick);
                    }
                    timerReloadCredit.Enabled = false;
                    timerReloadCredit.Enabled = true;
                }
            }
            catch (Exception ex)
            {
                ShowError("StartTimerLoadCredit", ex);
            }
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void timerReloadCredit_Tick(object sender, EventArgs e)
        {
            try
            {
                // The timer is stopped first, so it fires once per restart. If the reload worker
                // is still busy, this tick is dropped and is not queued.
                timerReloadCredit.Enabled = false;
                if (!bgwReloadCredit.IsBusy)
                    bgwReloadCredit.RunWorkerAsync();
            }
            catch (Exception ex)
            {
                ShowError("timerReloadCredit_Tick", ex);
            }
        }

        /// <summary>
        /// Runs on the worker thread. For equity accounts it asks the web order service for credit
        /// data; the freewill variant also sends the account type. Both send the selected symbol,
        /// or an empty string when no stock is set. The packed parameters go through
        /// telleRex.EncryptAES with ApplicationInfo.AESKEY before the call. For accounts that are
        /// not equity, result stays empty. With no current account, ShowError is called and
        /// _tdsCredit is left as it was.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void bgwReloadCredit_DoWork(object sender, DoWorkEventArgs e)
        {
            try
            {
                if (!string.IsNullOrEmpty(ApplicationInfo.AccInfo.CurrentAccount))
                {
                    string result = string.Empty;

                    if (ApplicationInfo.IsEquityAccount)
                    {
                        if (ApplicationInfo.IsSupportFreewill)
                        {
                            result = ApplicationInfo.WebOrderService.RetrieveInformation("viewcustomercreditonsendboxfreewill", telleRex.EncryptAES(ApplicationInfo.PackParameter(
                                ApplicationInfo.AccInfo.CurrentAccount,
                                ApplicationInfo.AccInfo.CurrentAccountType,
                                _stockInfo == null ? string.Empty : _stockInfo.Symbol), ApplicationInfo.AESKEY, telleRex.INI_VEC_ENCRYPT, 1, 2), ApplicationInfo.KEY_ID);
                        }
                        else
                        {
                            result = ApplicationInfo.WebOrderService.RetrieveInformation("viewcustomercreditonsendbox", telleRex.EncryptAES(ApplicationInfo.PackParameter(
                            ApplicationInfo.AccInfo.CurrentAccount,
                            _stockInfo == null ? string.Empty : _stockInfo.Symbol), ApplicationInfo.AESKEY, telleRex.INI_VEC_ENCRYPT, 1, 2), ApplicationInfo.KEY_ID);
                        }
                    }

                    // The DataSet is replaced on every reload, so tables from an earlier reply
                    // never mix with the new one.
                    if (_tdsCredit != null)
                    {
                        _tdsCredit.Clear();
                        _tdsCredit = null;
                    }
                    _tdsCredit = new DataSet();
                    // An empty reply leaves the new DataSet with no tables, which the completion
                    // handler reads as zero credit.
                    if (!string.IsNullOrEmpty(result))
                        MyDataHelper.StringToDataSet(result, _tdsCredit);
                }
                else
                {
                    ShowError("RequestWebData", new Exception("Current Account is null"));
                }
            }
            catch (Exception ex)
            {
                ShowError("bgwReloadData_DoWork", ex);
            }
        }

        /// <summary>
        /// Equity accounts only. All three values start at 0, and only the first CUSTOMER_CREDIT
        /// row is read. TryParse writes 0 on bad text. buy_credit_limit is optional, and the total
        /// limit copies it. For example, credit_type "3" with buy_credit_limit "150000" gives type
        /// 3 and both limits 150000, shown as "Total Limit 150,000".
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void bgwReloadCredit_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            try
            {
                if (ApplicationInfo.IsEquityAccount)
                {
                    _creditType = 0;
                    _buyCreditLimit = 0;
                    _totalCreditLimit = 0;

                    if (_tdsCredit != null && _tdsCredit.Tables.Contains("CUSTOMER_CREDIT") && _tdsCredit.Tables["CUSTOMER_CREDIT"].Rows.Count > 0)
                    {
                        DataRow dr = _tdsCredit.Tables["CUSTOMER_CREDIT"].Rows[0];

                        int.TryParse(dr["credit_type"].ToString(), out _creditType);

                        if (dr.Table.Columns.Contains("buy_credit_limit"))
                        {
                            decimal.TryParse(dr["buy_credit_limit"].ToString(), out _buyCreditLimit);
                            _totalCreditLimit = _buyCreditLimit;
                        }
                    }
                    else
                    {
                        _creditType = 0;
                        _buyCreditLimit = 0;
                        _totalCreditLimit = 0;
                    }

                    // RunWorkerCompleted is raised on the thread that started the worker; here
                    // that is the timer's UI thread, so the call below draws the screen directly.
                    ShowCreditValueEquity();
                }
            }
            catch (Exception ex)
            {
                ShowError("bgwReloadData_RunWorkerCompleted", ex);
            }
        }

        /// <summary>
        /// Chooses the label and value from _creditType. Types 0–2 and 4–8 show "Buy Limit" for
        /// account types C, H, I, D or an empty type, and "PP" for any other type; both show
        /// _buyCreditLimit. Type 3 shows "Total Limit". Any other credit type leaves the label and
        /// the value blank. The controls are then laid out left to right, each one placed from the
        /// right edge of the one before, because the label text changes from call to call.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void ShowCreditValueEquity()
        {
            if (this.InvokeRequired)
            {
                this.Invoke(new MethodInvoker(ShowCreditValueEquity));
            }
            else
            {
                try
                {
                    string label = string.Empty;
                    string buylimitstr = string.Empty;

                    switch (_creditType)
                    {
                        case 0:
                        case 1:
                        case 2:
                        case 4:
                        case 5:
                        case 6:
                        case 7:
                        case 8:
                            if (ApplicationInfo.AccInfo.CurrentAccountType == "C"
                                || ApplicationInfo.AccInfo.CurrentAccountType == "H"
                                || ApplicationInfo.AccInfo.CurrentAccountType == "I"
                                || ApplicationInfo.AccInfo.CurrentAccountType == string.Empty
                                || ApplicationInfo.AccInfo.CurrentAccountType == "D")
                            {
                                label = "Buy Limit";
                                // "#,##0" adds thousands separators and drops decimals, so 1234567
                                // shows as "1,234,567".
                                buylimitstr = _buyCreditLimit.ToString("#,##0");
                            }
                            else
                            {
                                label = "PP";
                                if (ApplicationInfo.IsSupportFreewill)
                                {
                                    buylimitstr = _buyCreditLimit.ToString("#,##0");
                                }
                                else
                                {
                                    buylimitstr = _buyCreditLimit.ToString("#,##0");
                                }
                            }
                            break;

                        case 3:
                            label = "Total Limit";
                            buylimitstr = _totalCreditLimit.ToString("#,##0");
                            break;
                    }

                    lbBuyLimit.Text = label;
                    // The value box sits 4 px after its label, the on-hand label 20 px after the
                    // value box, and the on-hand value 4 px after its own label.
                    tbBuyLimit.Left = lbBuyLimit.Right + 4;
                    tbBuyLimit.Text = buylimitstr;

                    lbOnHand.Left = tbBuyLimit.Right + 20;
                    tbOnHand.Left = lbOnHand.Right + 4;
                    tbOnHand.Text = GetOnHand().ToString("#,##0");
                }
                catch (Exception ex)
                {
                    ShowError("ShowCreditValue", ex);
                }
            }
        }

        /// <summary>
        /// Finds the held quantity in _tdsCredit and also stores it in _onhand. For equity accounts
        /// it uses STOCK_POSITION_ALL when that table has rows, and STOCK_POSITION otherwise. A row
        /// must match trustee_id and position_type; in the _ALL table it must also match the
        /// selected symbol. The first match wins, and no match gives 0. For other accounts it reads
        /// CurrentQty from the first ITDSD_Get_Cust_Posi row.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private long GetOnHand()
        {
            if (ApplicationInfo.IsEquityAccount)
            {
                string positionListTB = "STOCK_POSITION";

                if (_tdsCredit != null && _tdsCredit.Tables.Contains("STOCK_POSITION_ALL") && _tdsCredit.Tables["STOCK_POSITION_ALL"].Rows.Count > 0)
                    positionListTB = "STOCK_POSITION_ALL";

                if (_tdsCredit != null && _tdsCredit.Tables.Contains(positionListTB) && _tdsCredit.Tables[positionListTB].Rows.Count > 0)
                {
                    bool cknvdr = false;
                    string earntype = string.Empty;
                    // When MainEquityBottomStyle is 5 the NVDR checkbox is not read and trustee
                    // "0" is used.
                    if (ApplicationInfo.MainEquityBottomStyle != 5)
                        cknvdr = chkNVDR.Checked;

                    string chkNVDRval = "0";
                    if (cknvdr) chkNVDRval = "2";
                    string earntypeval = string.Empty;

                    // earntype is set to empty just above, so the default branch always sets the
                    // position type: _showSide "H" gives "B", "C" gives "S", and any other value
                    // leaves it empty. For example, with NVDR ticked and side "C", the search is
                    // for trustee_id "2" and position_type "S".
                    switch (earntype.ToLower())
                    {
                        case "deposit":
                            earntypeval = "D";
                            break;

                        case "collateral":
                            earntypeval = "C";
                            break;

                        default:
                            if (_showSide == "H")
                            {
                                earntypeval = "B";
                            }
                            else if (_showSide == "C")
                            {
                                earntypeval = "S";
                            }
                            break;
                    }

                    _onhand = 0;
                    string symbol = (null != _stockInfo) ? _stockInfo.Symbol : string.Empty;
                    if (positionListTB == "STOCK_POSITION")
                    {
                        foreach (DataRow dr in _tdsCredit.Tables["STOCK_POSITION"].Rows)
                        {
                            if (dr["trustee_id"].ToString().Trim() == chkNVDRval && dr["position_type"].ToString().Trim() == earntypeval)
                            {
                                // A value that cannot be parsed gives 0 and still ends the search.
                                long.TryParse(dr["onhand"].ToString(), out _onhand);
                                break;
                            }
                        }
                    }
                    else
                    {
                        foreach (DataRow dr in _tdsCredit.Tables[positionListTB].Rows)
                        {
                            if (dr["stock"].ToString().Trim() == symbol && dr["trustee_id"].ToString().Trim() == chkNVDRval && dr["position_type"].ToString().Trim() == earntypeval)
                            {
                                long.TryParse(dr["onhand"].ToString(), out _onhand);
                                break;
                            }
                        }
                    }
                }
                else
                    _onhand = 0;
            }
            else
            {
                _onhand = 0;
                if (_tdsCredit != null && _tdsCredit.Tables.Contains("ITDSD_Get_Cust_Posi") && _tdsCredit.Tables["ITDSD_Get_Cust_Posi"].Rows.Count > 0)
                    long.TryParse(_tdsCredit.Tables["ITDSD_Get_Cust_Posi"].Rows[0]["CurrentQty"].ToString(), out _onhand);
            }
            return _onhand;
        }

        /// <summary>
        /// For equity accounts only, asks for getportequity with the account and account type and
        /// parses the reply into _portStockEquity. An empty reply leaves the last value; a reply
        /// that is not a number sets it to 0, because that is what TryParse writes on failure.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void bgwGetEquity_DoWork(object sender, DoWorkEventArgs e)
        {
            try
            {
                if (ApplicationInfo.IsEquityAccount)
                {
                    string result = ApplicationInfo.WebOrderService.RetrieveInformation("getportequity", telleRex.EncryptAES(ApplicationInfo.PackParameter(
                                ApplicationInfo.AccInfo.CurrentAccount,
                                ApplicationInfo.AccInfo.CurrentAccountType
                    ), ApplicationInfo.AESKEY, telleRex.INI_VEC_ENCRYPT, 1, 2), ApplicationInfo.KEY_ID);
                    if(!string.IsNullOrEmpty(result))
                        decimal.TryParse(result, out _portStockEquity);
                }
            }
            catch (Exception ex)
            {
                ShowError("bgwGetEquity_DoWork", ex);
            }
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void bgwGetEquity_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            try
            {
                if (e.Error != null)
                {
                }
            }
            catch (Exception ex)
            {
                ShowError("bgwGetEquity_RunWorkerCompleted", ex);
            }
        }

        /// <summary>
        /// Records the control that SetLastActiveObject should focus once a box that is not a send
        /// confirmation closes, then shows the box.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void ShowMessageInFormConfirm(string message, frmOrderFormConfirm.OpenStyle openStyle, System.Windows.Forms.Control lastObject)
        {
            _objLastActive = lastObject;
            ShowMessageInFormConfirm(message, openStyle);
        }

        /// <summary>
        /// Calls itself again on the UI thread when needed. Replaces the single tracked box: the
        /// old one is unhooked from frmConfirm_FormClosing before it is disposed, so the replaced
        /// box no longer runs through that handler. The new box is a child window of
        /// ApplicationInfo.Parent, centred on it: a 300x200 box in an 800x600 parent lands at (250,
        /// 200).
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void ShowMessageInFormConfirm(string message, frmOrderFormConfirm.OpenStyle openStyle)
        {
            if (this.InvokeRequired)
            {
                this.Invoke(new ShowMessageInFormConfirmCallBack(ShowMessageInFormConfirm), new object[] { message, openStyle });
            }
            else
            {
                try
                {
                    if (_frmConfirm != null)
                    {
                        if (!_frmConfirm.IsDisposed)
                        {
                            _frmConfirm.FormClosing -= new FormClosingEventHandler(frmConfirm_FormClosing);
                            _frmConfirm.Dispose();
                        }
                        _frmConfirm = null;
                    }

                    _frmConfirm = new frmOrderFormConfirm(message, openStyle);
                    // Removing before adding keeps one subscription; on a new form the removal
                    // does nothing.
                    _frmConfirm.FormClosing -= new FormClosingEventHandler(frmConfirm_FormClosing);
                    _frmConfirm.FormClosing += new FormClosingEventHandler(frmConfirm_FormClosing);
                    _frmConfirm.TopLevel = false;
                    _frmConfirm.Parent = ApplicationInfo.Parent;
                    _frmConfirm.Location = new Point((_frmConfirm.Parent.Width - _frmConfirm.Width) / 2, (_frmConfirm.Parent.Height - _frmConfirm.Height) / 2);
                    _frmConfirm.TopMost = true;
                    _frmConfirm.Show();
                    _frmConfirm.BringToFront();
                }
                catch (Exception ex)
                {
                    ShowError("ShowMessageInFormConfirm", ex);
                }
            }
        }

        /// <summary>
        /// Same replacement as the tracked ShowMessageInFormConfirm, but the box is always a
        /// ConfirmSendNew and carries OssMessage and OrderParam. Parameter is not set, so when it
        /// closes frmConfirm_FormClosing takes the equity or the other-account branch.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void ShowOrderFormConfirm(string message, string orderParam, string ossWarning)
        {
            if (this.InvokeRequired)
            {
                this.Invoke(new ShowOrderFormConfirmCallBack(ShowOrderFormConfirm), new object[] { message, orderParam, ossWarning });
            }
            else
            {
                try
                {
                    if (_frmConfirm != null)
                    {
                        if (!_frmConfirm.IsDisposed)
                        {
                            _frmConfirm.FormClosing -= new FormClosingEventHandler(frmConfirm_FormClosing);
                            _frmConfirm.Dispose();
                        }
                        _frmConfirm = null;
                    }

                    _frmConfirm = new frmOrderFormConfirm(message, frmOrderFormConfirm.OpenStyle.ConfirmSendNew);
                    _frmConfirm.FormClosing -= new FormClosingEventHandler(frmConfirm_FormClosing);
                    _frmConfirm.FormClosing += new FormClosingEventHandler(frmConfirm_FormClosing);
                    _frmConfirm.TopLevel = false;
                    _frmConfirm.OssMessage = ossWarning;
                    _frmConfirm.OrderParam = orderParam;
                    
                    _frmConfirm.Parent = ApplicationInfo.Parent;
                    _frmConfirm.Location = new Point((_frmConfirm.Parent.Width - _frmConfirm.Width) / 2, (_frmConfirm.Parent.Height - _frmConfirm.Height) / 2);
                    _frmConfirm.TopMost = true;
                    _frmConfirm.Show();
                    _frmConfirm.BringToFront();
                }
                catch (Exception ex)
                {
                    ShowError("ShowMessageInFormConfirm", ex);
                }
            }
        }

        /// <summary>
        /// Lines up every confirm box among the parent's controls, in the order of the Controls
        /// collection, starting at (x, y) and moving each one _diffHightConfirmBox lower than the
        /// last. With a step of 40, three boxes land at y, y+40 and y+80.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public void setLocationConfirmBox(int x, int y)
        {
            int countBox = 0;
            int nextOset = 0;
            foreach (Control control in ApplicationInfo.Parent.Controls)
            {
                if (control is fenmeVan.frmOrderFormConfirm)
                {
                    ((fenmeVan.frmOrderFormConfirm)control).Location = new Point(x,y+ nextOset);
                    nextOset += _diffHightConfirmBox;
                    countBox++;
                }
            }
        }

        /// <summary>
        /// Opens an extra box that is not stored in _frmConfirm, so later calls neither replace nor
        /// close it; isRecieveSendOrder only selects this overload. Each box opens
        /// _tmpHightConfirmBox below the centre, and the offset then grows by one step. With a step
        /// of 40, three boxes sit at centre+0, +40 and +80, leaving the offset at 120 until
        /// frmConfirm_FormClosing shrinks it.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void ShowMessageInFormConfirm(string message, frmOrderFormConfirm.OpenStyle openStyle, bool isRecieveSendOrder)
        {
                if (this.InvokeRequired)
            {
                this.Invoke(new ShowMessageInFormConfirmRecieveSendOrderCallBack(ShowMessageInFormConfirm), new object[] { message, openStyle, isRecieveSendOrder });
            }
            else
            {
                try
                {
                    frmOrderFormConfirm _frmConfirm_Recieve = null;

                    _frmConfirm_Recieve = new frmOrderFormConfirm(message, openStyle);
                    _frmConfirm_Recieve.FormClosing -= new FormClosingEventHandler(frmConfirm_FormClosing);
                    _frmConfirm_Recieve.FormClosing += new FormClosingEventHandler(frmConfirm_FormClosing);
                    _frmConfirm_Recieve.TopLevel = false;
                    _frmConfirm_Recieve.Parent = ApplicationInfo.Parent;
                    _frmConfirm_Recieve.Location = new Point((_frmConfirm_Recieve.Parent.Width - _frmConfirm_Recieve.Width) / 2, (_frmConfirm_Recieve.Parent.Height - _frmConfirm_Recieve.Height) / 2 + _tmpHightConfirmBox);
                    _tmpHightConfirmBox = _tmpHightConfirmBox + _diffHightConfirmBox;
                    _frmConfirm_Recieve.TopMost = true;
                    _frmConfirm_Recieve.Show();
                    _frmConfirm_Recieve.BringToFront();
                }
                catch (Exception ex)
                {
                    ShowError("ShowMessageInFormConfirm", ex);
                }
            }
        }

        /// <summary>
        /// Stacked like the overload above, but as a ConfirmSendNew box that keeps parameters in
        /// Parameter. An OK close therefore runs bgwSendOrder with these exact parameters, not with
        /// the form fields.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void ShowOrderFormConfirm(string message, string orderParam, string ossWarning,object[] parameters)
        {
            if (this.InvokeRequired)
            {
                this.Invoke(new ShowOrderFormConfirmRecieveCallBack(ShowOrderFormConfirm), new object[] { message, orderParam, ossWarning ,parameters});
            }
            else
            {
                try
                {
                    frmOrderFormConfirm _frmConfirm_Recieve = null;

                    _frmConfirm_Recieve = new frmOrderFormConfirm(message, frmOrderFormConfirm.OpenStyle.ConfirmSendNew);
                    _frmConfirm_Recieve.FormClosing -= new FormClosingEventHandler(frmConfirm_FormClosing);
                    _frmConfirm_Recieve.FormClosing += new FormClosingEventHandler(frmConfirm_FormClosing);
                    _frmConfirm_Recieve.TopLevel = false;
                    _frmConfirm_Recieve.OssMessage = ossWarning;
                    _frmConfirm_Recieve.OrderParam = orderParam;
                    _frmConfirm_Recieve.Parameter = parameters;
                    _frmConfirm_Recieve.Parent = ApplicationInfo.Parent;
                    _frmConfirm_Recieve.Location = new Point((_frmConfirm_Recieve.Parent.Width - _frmConfirm_Recieve.Width) / 2, (_frmConfirm_Recieve.Parent.Height - _frmConfirm_Recieve.Height) / 2 + _tmpHightConfirmBox);
                    _tmpHightConfirmBox = _tmpHightConfirmBox + _diffHightConfirmBox;
                    _frmConfirm_Recieve.TopMost = true;
                    _frmConfirm_Recieve.Show();
                    _frmConfirm_Recieve.BringToFront();
                }
                catch (Exception ex)
                {
                    ShowError("ShowMessageInFormConfirm", ex);
                }
            }
        }

        /// <summary>
        /// Shared closing handler for every confirm box; it reads the style, result and Parameter
        /// from the sender. A box with Parameter, an equity account, and any other account each
        /// have their own branch. Only a ConfirmSendNew box closed with OK sends; on Cancel the
        /// retry count and pending order number are reset.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void frmConfirm_FormClosing(object sender, FormClosingEventArgs e)
        {
            try
            {
                // Takes focus back from the closing box.
                this.Focus();
                fenmeVan.frmOrderFormConfirm.OpenStyle openstyle = ((frmOrderFormConfirm)sender).OpenFormStyle;
                System.Windows.Forms.DialogResult result = ((frmOrderFormConfirm)sender).Result;
                object[] parameter = ((frmOrderFormConfirm)sender).Parameter;
                if (parameter != null)
                {
                    if (openstyle == fenmeVan.frmOrderFormConfirm.OpenStyle.ConfirmSendNew)
                    {
                        if (result == System.Windows.Forms.DialogResult.OK)
                        {
                            // A BackgroundWorker cannot be started twice. The completion that
                            // clears IsBusy is posted to this UI thread, so without DoEvents the
                            // loop would never end; it pumps messages and checks again every 100
                            // ms.
                            while (bgwSendOrder.IsBusy)
                            {
                                System.Windows.Forms.Application.DoEvents();
                                System.Threading.Thread.Sleep(100);
                            }

                            if (!bgwSendOrder.IsBusy)
                            {
                                // Only "V" is changed to "S"; any other command type is kept for
                                // the second run.
                                if (_commandType == "V")
                                    _commandType = "S";
                                bgwSendOrder.RunWorkerAsync(parameter);
                            }
                            else
                                ShowMessageInFormConfirm("The system is not ready yet.", fenmeVan.frmOrderFormConfirm.OpenStyle.Error);
                        }
                        else
                        {
                            _OrdTimes = 0;
                            _returnOrderNumberFromServer = -1;
                        }
                    }
                }
                else if (ApplicationInfo.IsEquityAccount)
                {
                    if (openstyle == fenmeVan.frmOrderFormConfirm.OpenStyle.ConfirmSendNew)
                    {
                        if (result == System.Windows.Forms.DialogResult.OK)
                        {
                            while (bgwSendOrder.IsBusy)
                            {
                                System.Windows.Forms.Application.DoEvents();
                                System.Threading.Thread.Sleep(100);
                            }

                            if (!bgwSendOrder.IsBusy)
                            {
                                if (_commandType == "V")
                                    _commandType = "S";

                                bgwSendOrder.RunWorkerAsync();
                            }
                            else
                            {
                                ShowMessageInFormConfirm("The system is not ready yet.", fenmeVan.frmOrderFormConfirm.OpenStyle.Error);
                            }
                        }
                        else
                        {
                            // For equity accounts a cancelled confirmation also clears the input
                            // fields.
                            _OrdTimes = 0;
                            _returnOrderNumberFromServer = -1;
                            DoClear();
                        }
                    }
                    else
                    {
                        // Boxes that are not send confirmations, such as errors or replies, give
                        // the send button back and restore focus.
                        btnSend.Enabled = true;
                        SetLastActiveObject();
                    }
                }
                else
                {
                    if (openstyle == frmOrderFormConfirm.OpenStyle.ConfirmSendNew)
                    {
                        if (result == System.Windows.Forms.DialogResult.OK)
                        {
                            while (bgwSendOrder.IsBusy)
                            {
                                System.Windows.Forms.Application.DoEvents();
                                System.Threading.Thread.Sleep(100);
                            }

                            if (!bgwSendOrder.IsBusy)
                            {
                                // For accounts that are not equity the second run is always "S",
                                // whatever the command type was.
                                _commandType = "S";
                                bgwSendOrder.RunWorkerAsync();
                            }
                        }
                    }
                    else
                    {
                        SetLastActiveObject();
                    }
                }
                // Every box that closes, the tracked single box included, pulls the stacking
                // offset back by one step while it is above 0. For example, 80 with a step of 40
                // becomes 40.
                if(_tmpHightConfirmBox>0)
                    _tmpHightConfirmBox = _tmpHightConfirmBox - _diffHightConfirmBox;
            }
            catch (Exception ex)
            {
                ShowError("ConfirmForm", ex);
            }
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void SetLastActiveObject()
        {
            // Does nothing when no control was recorded.
            if (_objLastActive != null)
                _objLastActive.Focus();
        }

        /// <summary>
        /// Resets the order inputs for equity accounts only; for other accounts it does nothing.
        /// Validity goes back to DAY with the date picker off, the condition to Limit, and the
        /// pincode to the user's last entry. The send button is enabled again.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void DoClear()
        {
            try
            {
                if (ApplicationInfo.IsEquityAccount)
                {
                    nudPrice.Text = string.Empty;
                    nudPrice.Value = 0;
                    chkNVDR.Checked = false;
                    nudVolume.Text = string.Empty;
                    nudVolume.Value = 0;
                    tbIceberg.Text = "";
                    cbPriceCondition.Text = "Limit";
                    cbValidity.Text = "DAY";
                    dtpValidityDate.Enabled = false;
                    tbPincode.Text = ApplicationInfo.UserPincodeLastEntry;
                    btnSend.Enabled = true;
                }

            }
            catch (Exception ex)
            {
                ShowError("DoClear", ex);
            }
        }

        /// <summary>
        /// Returns ApplicationInfo.VerifyResultPincode, which is reset to false first, so an empty
        /// pin or an exhausted retry count returns false. The pin is checked on the server, with a
        /// splash shown during the call, only while the wrong count is below the maximum. If the
        /// check failed and the count has reached the maximum, the message becomes the timeout or
        /// lock text. The timeout text is picked by comparing the field _verifyResultStr_Pin with
        /// PINCODE_TIMEOUT. For example, with a maximum of 3 and 3 wrong entries, nothing is sent
        /// and the lock text is returned.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public bool VerifyPincode(string pincode, ref string verifyResultStr_Pin)
        {
            try
            {
                verifyResultStr_Pin = string.Empty;
                ApplicationInfo.VerifyResultPincode = false;
                string pin = pincode;

                if (pin == string.Empty)
                {
                    verifyResultStr_Pin = "Pincode is empty!!!";
                }
                else if (ApplicationInfo.UserPincodeWrongCount < ApplicationInfo.UserMaxRetryPincode)
                {
                    ShowSplash(true, "Check Pincode.", false);
                    
                    ApplicationInfo.VerifyResultPincode = ApplicationInfo.VerifyPincode(pin, ref verifyResultStr_Pin);
                    ShowSplash(false, "", false);
                }

                if (!ApplicationInfo.VerifyResultPincode && ApplicationInfo.UserPincodeWrongCount >= ApplicationInfo.UserMaxRetryPincode)
                {
                    if (_verifyResultStr_Pin == ApplicationInfo.PINCODE_TIMEOUT)
                    {
                        verifyResultStr_Pin = "*** Pincode timeout. ***\nPlease entry again!";
                    }
                    else
                    {
                        verifyResultStr_Pin = "*** Pincode Locked. ***\nPlease logout and login again!";
                    }
                }
            }
            catch (Exception ex)
            {
                // Hides the splash, so an exception during the check does not leave it on screen.
                ShowSplash(false, "", false);
                ShowError("VerifyPincode", ex);
            }
            return ApplicationInfo.VerifyResultPincode;
        }

        /// <summary>
        /// Always returns one row in a "results" table with code, message and ordernumber. The
        /// checks run in order and stop at the first failure: 0 sent, -1 session locked, -2 pincode
        /// rejected, -3 VerifyOrder failed, -4 SendOrder failed, -5 exception with its message. The
        /// message comes from the step that ran last, through its ref argument.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public DataSet ReciveSendNewOrder(string account, string symbol, string side, long volume, string price, int ttf, string pincode)
        {
            // The table is built before the try, so the catch block can still add its -5 row.
            DataSet returnds = new DataSet();
            DataTable dtresult = returnds.Tables.Add("results");
            dtresult.Columns.Add(new DataColumn("code", typeof(int)));
            dtresult.Columns.Add(new DataColumn("message", typeof(string)));
            dtresult.Columns.Add(new DataColumn("ordernumber", typeof(string)));

            try
            {
                int code = 0;
                string message = string.Empty;
                string ordernumber = string.Empty;
                // Upper-cases the price and removes thousands separators, so "1,250.50" becomes
                // "1250.50". A null price throws and gives code -5.
                price = price.ToUpper().Replace(",", "");

                if (!ApplicationInfo.SessionLock)
                {
                    // Calls ApplicationInfo.VerifyPincode directly, so there is no splash and no
                    // timeout or lock text here, unlike this control's own VerifyPincode.
                    if (ApplicationInfo.VerifyPincode(pincode, ref message))
                    {
                        if (VerifyOrder(account, symbol, side, volume, price, ttf, ref message))
                        {
                            if (SendOrder(account, symbol, side, volume, price, ttf, ref message, ref ordernumber))
                            {
                                code = 0;
                            }
                            else
                            {
                                code = -4;
                            }
                        }
                        else
                        {
                            code = -3;
                        }
                    }
                    else
                    {
                        code = -2;
                    }
                }
                else
                {
                    code = -1;
                    if (OnSessionLockEvent != null)
                    {
                        this.OnSessionLockEvent(true, "Session locked please Re-Login!!!");
                    }
                }

                DataRow dr = returnds.Tables["results"].NewRow();
                dr["code"] = code;
                dr["message"] = message;
                dr["ordernumber"] = ordernumber;
                returnds.Tables["results"].Rows.Add(dr);

            }
            catch (Exception ex)
            {
                DataRow dr = returnds.Tables["results"].NewRow();
                dr["code"] = -5;
                dr["message"] = ex.Message;
                dr["ordernumber"] = string.Empty;
                returnds.Tables["results"].Rows.Add(dr);
            }
            return returnds;
        }
    }
}
