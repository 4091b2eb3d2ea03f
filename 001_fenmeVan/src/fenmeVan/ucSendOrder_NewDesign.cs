/*
 * Lays out an order-entry panel, checks and sends orders, and keeps a credit and on-hand display
 * current from realtime broadcasts. Send sets _commandType to "V" and starts bgwSendOrder. A
 * confirmation box hosted in ApplicationInfo.Parent then either stops the flow or, in
 * frmConfirm_FormClosing, turns the command into "S" and runs the worker again. Order-info
 * broadcasts for the current account restart a one-second timer that runs bgwReloadCredit. That
 * worker fills the shared DataSet _tdsCredit, from which the completion handler and GetOnHand
 * derive the limit and on-hand text. _returnOrderNumberFromServer links server replies to the
 * order last sent and is reset to -1 once handled.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Linq;
using System.Threading;
using System.Windows.Forms;
using System.Reflection;
using fenriVan.Common.NASDAQ.BIZ;
using fenmeVan.Information.StockList;
using fenriVan.Control.NASDAQ.IntzaGrid;
using System.Windows.Forms.Layout;
using System.Runtime.CompilerServices;
using fenmeVan.Information.SeriesList;
using FlatComboExample.NetFX;
using RealtimeMessage = fenriVan.Common.NASDAQ.BIZ.RealtimeMessage;

namespace fenmeVan
{
    public partial class ucSendOrder_NewDesign : UserControl, IRealtimeMessage
    {
        #region Delegate Events...
        #endregion
        #region UI...
        /// <summary>
        /// Resizes and places the buttons and input fields from ClientSize.Width. With SBL support
        /// and a credit-balance account, four trade buttons each get 23% of (width − 26) and sit 10
        /// px apart. For width 426 that is (400 × 0.23) = 92 px each. Otherwise only Buy and Sell
        /// are placed, each at 46% of width. _diffHightConfirmBox, the stacking step for confirm
        /// boxes, is also used as the button height.
        /// </summary>
        public void SetResize()
        {
            try
            {
                int nextX = 0;
                if (ApplicationInfo.SuuportSBL == "Y" && ApplicationInfo.AccInfo.IsCurrAccCreditBalance)
                {
                    nextX = btnBuy.Location.X;
                    btnBuy.SetBounds(nextX, 48, (int)((ClientSize.Width - 26) * 0.23), _diffHightConfirmBox);

                    nextX = btnBuy.Right;
                    btnSell.SetBounds(nextX + 10, 47, (int)((ClientSize.Width - 26) * 0.23), _diffHightConfirmBox);

                    nextX = btnSell.Right;
                    btnCover.SetBounds(nextX + 10, 47, (int)((ClientSize.Width - 26) * 0.23), _diffHightConfirmBox);

                    nextX = btnCover.Right;
                    btnShort.SetBounds(nextX + 10, 47, (int)((ClientSize.Width - 26) * 0.23), _diffHightConfirmBox);
                }
                else
                {
                    nextX = btnBuy.Location.X;
                    btnBuy.SetBounds(btnBuy.Location.X, 47, (int)(ClientSize.Width * 0.46), _diffHightConfirmBox);
                    nextX = btnBuy.Right;
                    btnSell.SetBounds(nextX + 10, 47, (int)(ClientSize.Width * 0.46), _diffHightConfirmBox);
                }

                // All five input fields take 35% of the width, so a 400 px control gives 140 px
                // fields; the second column is sized from these widths.
                cbStock.Width = (int)(ClientSize.Width * 0.35);
                nudVolume.Width = (int)(ClientSize.Width * 0.35);
                nudPrice.Width = (int)(ClientSize.Width * 0.35);
                cbValidity.Width = (int)(ClientSize.Width * 0.35);
                tbPincode.Width = (int)(ClientSize.Width * 0.35);

                // The second column starts 15 px right of cbStock, so it tracks the new cbStock
                // width set just above; the order of these assignments matters.
                nextX = cbStock.Right;
                chkNVDR.SetBounds(nextX + 15, chkNVDR.Location.Y, (int)(ClientSize.Width * 0.35), chkNVDR.Height);

                tbIceberg.SetBounds(nextX + 15, tbIceberg.Location.Y, (int)(ClientSize.Width * 0.35), tbIceberg.Height);
                cbPriceCondition.SetBounds(nextX + 15, cbPriceCondition.Location.Y, (int)(ClientSize.Width * 0.35), cbPriceCondition.Height);
                dtpValidityDate.SetBounds(nextX + 15, dtpValidityDate.Location.Y, (int)(ClientSize.Width * 0.35), dtpValidityDate.Height);

                // Send and Clear share the iceberg box's width. With tbIceberg 140 px, each button
                // is 67 px and Clear starts 6 px after Send, so the pair ends exactly at the
                // iceberg box's right edge.
                btnSend.SetBounds(nextX + 15, btnSend.Location.Y, tbIceberg.Width / 2 - 3, btnSend.Height);
                nextX = btnSend.Right;
                btnClear.SetBounds(nextX + 6, btnClear.Location.Y, tbIceberg.Width / 2 - 3, btnClear.Height);
            }
            catch (Exception ex)
            {
                // Layout errors are reported through ShowError instead of propagating to the
                // resize caller.
                ShowError("SetResize", ex);
            }
        }
        /// <summary>
        /// Starts the first, "V" pass of sending. VerifyParam sets _verifyParam, and only a valid,
        /// unlocked session with an idle worker goes on. The Send button stays disabled until
        /// DoClear or a non-confirm box closing in the equity branch re-enables it.
        /// </summary>
        private void btnSend_Click(object sender, EventArgs e)
        {
            try
            {
                if (!ApplicationInfo.SessionLock)
                {
                    VerifyParam();

                    if (_verifyParam)
                    {
                        // BackgroundWorker throws if RunWorkerAsync is called while it is running,
                        // so a second click during a send is silently ignored.
                        if (!bgwSendOrder.IsBusy)
                        {
                            // "V" marks the first pass; frmConfirm_FormClosing switches it to "S"
                            // after the user confirms.
                            _commandType = "V";
                            btnSend.Enabled = false;
                            bgwSendOrder.RunWorkerAsync();
                        }
                    }
                }
                else
                {
                    // With the session locked nothing is verified or sent; listeners of
                    // OnSessionLockEvent get true and the re-login text instead.
                    if (OnSessionLockEvent != null) OnSessionLockEvent(true, "Session locked please Re-Login!!!");
                }
            }
            catch (Exception err)
            {
                ShowError("btnSendOrder_Click", err);
            }
        }
        /// <summary>
        /// Closes any open confirmation box before resetting the fields, so a pending confirm
        /// cannot act on cleared input.
        /// </summary>
        private void btnClear_Click(object sender, EventArgs e)
        {
            try
            {
                if (_frmConfirm != null) _frmConfirm.CloseMe();
                DoClear();
                cbStock.Focus();
            }
            catch (Exception err)
            {
                ShowError("btnClear_Click", err);
            }
        }
        private void tbPincodeForNewOrder_KeyDown(object sender, KeyEventArgs e)
        {
            // Enter or the Right arrow only moves focus to Send; the order is not sent until the
            // button is pressed.
            if (e.KeyCode == Keys.Enter || e.KeyCode == Keys.Right) btnSend.Focus();
        }
        #endregion
        #region Implements IRealtimeMessage (ReceiveMessage)
        /// <summary>
        /// Dispatches broadcasts by MessageType; any type other than "0G", "0B" and "0I" is
        /// ignored, and any failure is reported through ShowError.
        /// </summary>
        public void ReceiveMessage(IBroadcastMessage message)
        {
            try
            {
                switch (message.MessageType)
                {
                    case "0G"://DGW service.
                        // Handled only when the reply's order number equals the one last returned
                        // by the server.
                        ReceiveDGWReplyMessage(message);
                        break;
                    case "0B"://Freewill AA Order
                        // Freewill messages pass only when ApplicationInfo.CanReceiveMessage
                        // accepts their EntryID. The order is then dropped from the auto-refresh
                        // list by Reserve2, with an empty order number.
                        if (!ApplicationInfo.IsSupportFreewill) break;
                        RealtimeMessage.BroadCastOrderMessageClient broadCastOrderMessage = (RealtimeMessage.BroadCastOrderMessageClient)message;
                        if (ApplicationInfo.CanReceiveMessage(broadCastOrderMessage.EntryID))
                        {
                            ApplicationInfo.RemoveOrderNoFromAutoRefreshList("", broadCastOrderMessage.Reserve2);
                            // A waiting-style confirm box is replaced by an Error-style box
                            // showing the broadcast content, because ShowMessageInFormConfirm
                            // disposes the current _frmConfirm.
                            if (_frmConfirm != null && _frmConfirm.OpenFormStyle == frmOrderFormConfirm.OpenStyle.WaitingForm)
                                ShowMessageInFormConfirm(broadCastOrderMessage.Content, frmOrderFormConfirm.OpenStyle.Error);
                        }
                        break;
                    case "0I"://Order On Off
                        RealtimeMessage.OrderInfoClient orderInfo = (RealtimeMessage.OrderInfoClient)message;
                        // Only the current account's orders trigger a credit reload. Each one
                        // restarts the timer, so a burst of updates leads to a single reload.
                        if (orderInfo.Account == ApplicationInfo.AccInfo.CurrentAccount)
                        {
                            StartTimerLoadCredit();
                            ApplicationInfo.RemoveOrderNoFromAutoRefreshList(orderInfo.OrderNumber.ToString(), orderInfo.RefId);
                            if (ApplicationInfo.IsSupportFreewill)
                            {
                                // Matches the RefId built as "R" plus the stored order number,
                                // such as order 1234 giving "R1234", or the literal "OFFLINE". The
                                // number is reset to -1 so later messages no longer match, and the
                                // box is closed.
                                if (orderInfo.RefId == "R" + _returnOrderNumberFromServer.ToString()
                                  || orderInfo.RefId == "OFFLINE")
                                {
                                    _returnOrderNumberFromServer = -1;
                                    if (_frmConfirm != null) _frmConfirm.CloseMe();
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
        /// Derivatives counterpart of the "0I" case: only "#T9I" order info for the current account
        /// restarts the credit timer. The order is removed from the TFEX auto-refresh list by order
        /// number alone.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public void ReceiveTfexMessage(IBroadcastMessage message, SeriesInformation realtimeSeriesInfo)
        {
            try
            {
                if (message.MessageType == "#T9I") //Order Info
                {
                    RealtimeMessage.OrderTFEXInfoClient orderInfo = (RealtimeMessage.OrderTFEXInfoClient)message;
                    if (orderInfo.Account == ApplicationInfo.AccInfo.CurrentAccount)
                    {
                        StartTimerLoadCredit();
                        ApplicationInfo.RemoveOrderNoFromAutoRefreshList_TFEX(orderInfo.OrderNumber.ToString());
                    }
                }
            }
            catch (Exception ex)
            {
                ShowError("SendOrder:ReceiveTFEXMessage", ex);
            }
        }
        #region Receive message from DGW OrderService...
        /// <summary>
        /// Shows a ShowBox-style reject notice with the order number, reply code and reply text,
        /// but only for the order this control last sent.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void ReceiveDGWReplyMessage(IBroadcastMessage message)
        {
            try
            {
                RealtimeMessage.DGWOrderReplyMessage orderReplyMessage = (RealtimeMessage.DGWOrderReplyMessage)message;
                if (orderReplyMessage.OrderNumber == _returnOrderNumberFromServer)
                {
                    ShowMessageInFormConfirm("Reject Order Number " + orderReplyMessage.OrderNumber.ToString() + "\nReject Code : " + orderReplyMessage.ReplyCode + "\nReject Description : " + orderReplyMessage.ReplyMessage,
                            frmOrderFormConfirm.OpenStyle.ShowBox);
                }
            }
            catch (Exception ex)
            {
                ShowError("ReceiveDGWReplyMessage", ex);
            }
        }
        #endregion
        #endregion
        #region Wait for credit...
        /// <summary>
        /// Debounces credit reloads on the UI thread. Calls from other threads are marshalled
        /// through Invoke first, because a WinForms Timer must be created and toggled on its owning
        /// thread.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void StartTimerLoadCredit()
        {
            try
            {
                if (InvokeRequired) Invoke(new MethodInvoker(StartTimerLoadCredit));
                else
                {
                    // The timer is created lazily once. Removing the handler before adding it
                    // keeps exactly one subscription.
                    if (timerReloadCredit == null)
                    {
                        timerReloadCredit = new System.Windows.Forms.Timer();
                        timerReloadCredit.Interval = 1000;
                        timerReloadCredit.Tick -= new EventHandler(timerReloadCredit_Tick);
                        timerReloadCredit.Tick += new EventHandler(timerReloadCredit_Tick);
                    }
                    // Turning Enabled off and on restarts the one-second countdown. Calls at 0.0
                    // s, 0.5 s and 0.9 s therefore produce a single tick at about 1.9 s.
                    timerReloadCredit.Enabled = false;
                    timerReloadCredit.Enabled = true;
                }
            }
            catch (Exception ex)
            {
                ShowError("StartTimerLoadCredit", ex);
            }
        }
        /// <summary>
        /// Acts as a one-shot: it stops the timer, then starts the reload. If a reload is already
        /// running, this tick's reload is skipped rather than queued.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void timerReloadCredit_Tick(object sender, EventArgs e)
        {
            try
            {
                timerReloadCredit.Enabled = false;
                if (!bgwReloadCredit.IsBusy) bgwReloadCredit.RunWorkerAsync();
            }
            catch (Exception ex)
            {
                ShowError("timerReloadCredit_Tick", ex);
            }
        }
        #endregion
        #region Reload Credit...
        /// <summary>
        /// Runs on the worker thread and fetches credit and position data for the current account.
        /// The packed parameters are encrypted with efinAES before the web call. The symbol is
        /// empty when no stock is selected; the Freewill query also sends the account type.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void bgwReloadCredit_DoWork(object sender, DoWorkEventArgs e)
        {
            try
            {
                // With no current account, the error is reported and _tdsCredit keeps its previous
                // contents.
                if (!string.IsNullOrEmpty(ApplicationInfo.AccInfo.CurrentAccount))
                {
                    string messageFromServ = string.Empty;
                    // The nested ifs have no braces: a non-equity account makes no call, so
                    // messageFromServ stays empty.
                    if (ApplicationInfo.IsEquityAccount)
                        if (ApplicationInfo.IsSupportFreewill)
                            messageFromServ = ApplicationInfo.WebOrderService.RetrieveInformation("viewcustomercreditonsendboxfreewill", efinAES.EncryptAES(ApplicationInfo.PackParameter(new string[] { ApplicationInfo.AccInfo.CurrentAccount, ApplicationInfo.AccInfo.CurrentAccountType, _stockInfo != null ? _stockInfo.Symbol : string.Empty }), ApplicationInfo.AESKEY, "AES_IV_PLACEHOLDER", 1, 2), ApplicationInfo.KEY_ID);
                        else
                            messageFromServ = ApplicationInfo.WebOrderService.RetrieveInformation("viewcustomercreditonsendbox", efinAES.EncryptAES(ApplicationInfo.PackParameter(new string[] { ApplicationInfo.AccInfo.CurrentAccount, _stockInfo != null ? _stockInfo.Symbol : string.Empty }), ApplicationInfo.AESKEY, "AES_IV_PLACEHOLDER", 1, 2), ApplicationInfo.KEY_ID);
                    // The previous DataSet is discarded each time. Because a new empty one is
                    // always created, an empty or missing reply leaves no tables, and the readers
                    // fall back to zero.
                    if (_tdsCredit != null)
                    {
                        _tdsCredit.Clear();
                        _tdsCredit = null;
                    }
                    _tdsCredit = new DataSet();
                    if (!string.IsNullOrEmpty(messageFromServ))
                    {
                        MyDataHelper.StringToDataSet(messageFromServ, _tdsCredit);
                    }
                }
                else
                    ShowError("RequestWebData", new Exception("Current Account is null"));
            }
            catch (Exception ex)
            {
                ShowError("bgwReloadData_DoWork", ex);
            }
        }
        /// <summary>
        /// Raised after the worker finishes, so _tdsCredit is complete when it is read. It resets
        /// the limits to zero before parsing, so a missing CUSTOMER_CREDIT table or row shows zeros
        /// rather than stale values. Only equity accounts update the display.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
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
                        DataRow currRow = _tdsCredit.Tables["CUSTOMER_CREDIT"].Rows[0];
                        // Only the first CUSTOMER_CREDIT row is used. TryParse writes 0 on
                        // unparsable text, so a bad value quietly becomes credit type 0.
                        int.TryParse(currRow["credit_type"].ToString(), out _creditType);
                        if (currRow.Table.Columns.Contains("buy_credit_limit"))
                        {
                            decimal.TryParse(currRow["buy_credit_limit"].ToString(), out _buyCreditLimit);
                            // The total limit mirrors the buy limit; it is shown only for credit
                            // type 3.
                            _totalCreditLimit = _buyCreditLimit;
                        }
                    }
                    else
                    {
                        _creditType = 0;
                        _buyCreditLimit = 0;
                        _totalCreditLimit = 0;
                    }
                    ShowCreditValueEquity();
                }
            }
            catch (Exception ex)
            {
                ShowError("bgwReloadData_RunWorkerCompleted", ex);
            }
        }
        /// <summary>
        /// Chooses the caption and amount for the limit box from _creditType and the account type,
        /// on the UI thread. Credit type 3 shows "Total Limit". Types 0–2 and 4–8 show "Buy Limit"
        /// for account types C, H, I, D or empty, and "PP" otherwise, both with the buy limit. Any
        /// other type leaves both texts empty.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void ShowCreditValueEquity()
        {
            if (InvokeRequired)
            {
                Invoke(new MethodInvoker(ShowCreditValueEquity));
                return;
            }
            try
            {
                string lbText = string.Empty;
                string tbText = string.Empty;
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
                        if (ApplicationInfo.AccInfo.CurrentAccountType == "C" ||
                        ApplicationInfo.AccInfo.CurrentAccountType == "H"
                        || ApplicationInfo.AccInfo.CurrentAccountType == "I"
                        || ApplicationInfo.AccInfo.CurrentAccountType == ""
                        || ApplicationInfo.AccInfo.CurrentAccountType == "D")
                        {
                            lbText = "Buy Limit";
                            // "#,##0" adds thousands separators and no decimals, so 1234567.4
                            // shows as "1,234,567".
                            tbText = _buyCreditLimit.ToString("#,##0");
                        }
                        else
                        {
                            lbText = "PP";
                            if (ApplicationInfo.IsSupportFreewill)
                                tbText = _buyCreditLimit.ToString("#,##0");
                            else
                                tbText = _buyCreditLimit.ToString("#,##0");

                        }
                        break;
                    case 3:
                        lbText = "Total Limit";
                        tbText = _totalCreditLimit.ToString("#,##0");
                        break;
                }

                this.lbBuyLimit.Text = lbText;
                this.tbBuyLimit.Text = tbText;

                // On-hand is recomputed on every credit refresh, so it follows the selected stock
                // and NVDR state as of this moment.
                this.tbOnHand.Text = GetOnHand().ToString("#,##0");
            }
            catch (Exception ex)
            {
                ShowError("ShowCreditValue", ex);
            }
        }
        /// <summary>
        /// Finds the on-hand quantity in _tdsCredit, stores it in _onhand and returns it. Equity
        /// accounts search a position table for the first row with matching trustee_id and
        /// position_type. Other accounts take CurrentQty from the first ITDSD_Get_Cust_Posi row.
        /// Zero is returned when no table, row or parsable value exists.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private long GetOnHand()
        {
            if (ApplicationInfo.IsEquityAccount)
            {
                string stockPositionTable = "STOCK_POSITION";
                // STOCK_POSITION_ALL is preferred whenever it has rows; otherwise STOCK_POSITION
                // is used.
                if (_tdsCredit != null && _tdsCredit.Tables.Contains("STOCK_POSITION_ALL") && _tdsCredit.Tables["STOCK_POSITION_ALL"].Rows.Count > 0)
                    stockPositionTable = "STOCK_POSITION_ALL";

                if (_tdsCredit != null && _tdsCredit.Tables.Contains(stockPositionTable) && _tdsCredit.Tables[stockPositionTable].Rows.Count > 0)
                {
                    bool chkNVDR_Checked = false;
                    string radDB_CC_Checked = "";
                    // The NVDR checkbox is ignored when MainEquityBottomStyle is 5, and trustee_id
                    // stays "0".
                    if (ApplicationInfo.MainEquityBottomStyle != 5) chkNVDR_Checked = this.chkNVDR.Checked;

                    _onhand = 0;
                    string stockSymbol = _stockInfo != null ? _stockInfo.Symbol : string.Empty;
                    string trustee_id = "0";
                    if (chkNVDR_Checked) trustee_id = "2";
                    string position_type = "";
                    // radDB_CC_Checked is always empty here, so position_type always comes from
                    // _showSide. "H" gives "B", "C" gives "S", and any other side gives "". For
                    // example, NVDR checked with side "H" looks for trustee_id "2" and
                    // position_type "B".
                    if (radDB_CC_Checked.ToLower() == "deposit") position_type = "D";
                    else if (radDB_CC_Checked.ToLower() == "collateral") position_type = "C";
                    else
                    {
                        if (_showSide == "H") position_type = "B"; else if (_showSide == "C") position_type = "S";
                    }
                    // STOCK_POSITION rows are matched without the stock column; only
                    // STOCK_POSITION_ALL rows are also filtered by the selected symbol.
                    if (stockPositionTable == "STOCK_POSITION")
                    {
                        foreach (DataRow row in _tdsCredit.Tables["STOCK_POSITION"].Rows)
                        {
                            if (row["trustee_id"].ToString().Trim() == trustee_id && row["position_type"].ToString().Trim() == position_type)
                            {
                                // The first matching row wins; if its onhand text does not parse,
                                // TryParse leaves _onhand at 0.
                                long.TryParse(row["onhand"].ToString(), out _onhand);
                                break;
                            }
                        }
                    }
                    else
                    {
                        foreach (DataRow row in _tdsCredit.Tables[stockPositionTable].Rows)
                        {
                            if (row["stock"].ToString().Trim() == stockSymbol && row["trustee_id"].ToString().Trim() == trustee_id && row["position_type"].ToString().Trim() == position_type)
                            {
                                long.TryParse(row["onhand"].ToString(), out _onhand);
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
        #endregion
        #region Event GetEquity...
        /// <summary>
        /// Fetches the portfolio equity for equity accounts into _portStockEquity. A reply that
        /// does not parse sets it to 0 via TryParse, and an empty reply leaves it unchanged.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void bgwGetEquity_DoWork(object sender, DoWorkEventArgs e)
        {
            try
            {
                if (ApplicationInfo.IsEquityAccount)
                {
                    string messageFromServ = ApplicationInfo.WebOrderService.RetrieveInformation("getportequity", efinAES.EncryptAES(ApplicationInfo.PackParameter(new string[] { ApplicationInfo.AccInfo.CurrentAccount, ApplicationInfo.AccInfo.CurrentAccountType }), ApplicationInfo.AESKEY, "AES_IV_PLACEHOLDER", 1, 2), ApplicationInfo.KEY_ID);
                    if (!string.IsNullOrEmpty(messageFromServ)) decimal.TryParse(messageFromServ, out _portStockEquity);
                }
            }
            catch (Exception ex)
            {
                ShowError("bgwGetEquity_DoWork", ex);
            }
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void bgwGetEquity_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            try
            {
                // DoWork catches its own exceptions, so this handler returns early only on errors
                // that escape it and otherwise takes no action.
                if (e.Error != null) return;
            }
            catch (Exception ex)
            {
                ShowError("bgwGetEquity_RunWorkerCompleted", ex);
            }
        }
        #endregion
        #region Continue Form Confirm Action...
        /// <summary>
        /// Records the control to refocus when this box closes, through SetLastActiveObject in the
        /// non-confirm branches.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void ShowMessageInFormConfirm(string message, frmOrderFormConfirm.OpenStyle openStyle, Control lastObject)
        {
            _objLastActive = lastObject;
            ShowMessageInFormConfirm(message, openStyle);
        }
        /// <summary>
        /// Replaces the single tracked box _frmConfirm with a new message box, marshalled to the UI
        /// thread. The old box has its closing handler detached before disposal, so it no longer
        /// reports to frmConfirm_FormClosing.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void ShowMessageInFormConfirm(string message, frmOrderFormConfirm.OpenStyle openStyle)
        {
            if (InvokeRequired)
            {
                Invoke(new ShowMessageInFormConfirmCallBack(ShowMessageInFormConfirm), new object[] { message, openStyle });
                return;
            }
            try
            {
                if (_frmConfirm != null)
                {
                    if (!_frmConfirm.IsDisposed)
                    {
                        _frmConfirm.FormClosing -= frmConfirm_FormClosing;
                        _frmConfirm.Dispose();
                    }
                    _frmConfirm = null;
                }
                _frmConfirm = new frmOrderFormConfirm(message, openStyle);
                // Removing and re-adding the handler keeps one subscription per box.
                _frmConfirm.FormClosing -= frmConfirm_FormClosing;
                _frmConfirm.FormClosing += frmConfirm_FormClosing;
                // A form must stop being top-level before it can be parented to a control; setting
                // Parent first would throw.
                _frmConfirm.TopLevel = false;
                _frmConfirm.Parent = ApplicationInfo.Parent;
                // The box is centred in the host: an 800×600 parent with a 300×200 box places it
                // at (250, 200).
                _frmConfirm.Location = new Point((_frmConfirm.Parent.Width - _frmConfirm.Width) / 2,
                            (_frmConfirm.Parent.Height - _frmConfirm.Height) / 2);
                _frmConfirm.TopMost = true;
                _frmConfirm.Show();
                _frmConfirm.BringToFront();
            }
            catch (Exception ex)
            {
                ShowError("ShowMessageInFormConfirm", ex);
            }
        }
        /// <summary>
        /// Opens the tracked ConfirmSendNew box carrying the OSS warning and order text. Parameter
        /// is not set, so closing it goes through the equity or other-account branches of
        /// frmConfirm_FormClosing, not the parameters branch.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void ShowOrderFormConfirm(string message, string orderParam, string ossWarning)
        {
            if (InvokeRequired)
            {
                Invoke(new ShowOrderFormConfirmCallBack(ShowOrderFormConfirm), new object[] { message, orderParam, ossWarning });
                return;
            }
            try
            {
                if (_frmConfirm != null)
                {
                    if (!_frmConfirm.IsDisposed)
                    {
                        _frmConfirm.FormClosing -= frmConfirm_FormClosing;
                        _frmConfirm.Dispose();
                    }
                    _frmConfirm = null;
                }
                _frmConfirm = new frmOrderFormConfirm(message, frmOrderFormConfirm.OpenStyle.ConfirmSendNew);
                _frmConfirm.FormClosing -= frmConfirm_FormClosing;
                _frmConfirm.FormClosing += frmConfirm_FormClosing;
                _frmConfirm.TopLevel = false;
                _frmConfirm.OssMessage = ossWarning;
                _frmConfirm.OrderParam = orderParam;
                _frmConfirm.Parent = ApplicationInfo.Parent;
                _frmConfirm.Location = new Point((_frmConfirm.Parent.Width - _frmConfirm.Width) / 2,
                            (_frmConfirm.Parent.Height - _frmConfirm.Height) / 2);
                _frmConfirm.TopMost = true;
                _frmConfirm.Show();
                _frmConfirm.BringToFront();
            }
            catch (Exception ex)
            {
                ShowError("ShowMessageInFormConfirm", ex);
            }
        }
        /// <summary>
        /// Stacks every confirmation box in the host vertically at x, starting at y and stepping by
        /// _diffHightConfirmBox. With a step of 30, three boxes land at y, y+30 and y+60, in the
        /// order of the host's Controls collection.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public void setLocationConfirmBox(int x, int y)
        {
            int count = 0;
            int temp = 0;
            foreach (Control cs in ApplicationInfo.Parent.Controls)
            {
                if (cs is frmOrderFormConfirm)
                {
                    ((frmOrderFormConfirm)cs).Location = new Point(x, y + temp);
                    temp += _diffHightConfirmBox;
                    count++;
                }
            }
        }
        /// <summary>
        /// Freewill variant that creates a fresh box on every call without storing it in
        /// _frmConfirm, so several can be open at once. Each new box is offset below centre by
        /// _tmpHightConfirmBox. That offset then grows by _diffHightConfirmBox: with a step of 40,
        /// the first box is centred and the second is 40 px lower.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void ShowMessageInFormConfirm(string message, frmOrderFormConfirm.OpenStyle openStyle, bool isRecieveSendOrder)//Freewill Confirm AA Order Message Box
        {
            if (InvokeRequired)
            {
                Invoke(new ShowMessageInFormConfirmRecieveSendOrderCallBack(ShowMessageInFormConfirm), new object[] { message, openStyle, isRecieveSendOrder });
                return;
            }
            try
            {
                frmOrderFormConfirm frmOrderConfirm = null;
                if (frmOrderConfirm != null)
                {
                    if (!frmOrderConfirm.IsDisposed)
                    {
                        frmOrderConfirm.FormClosing -= frmConfirm_FormClosing;
                        frmOrderConfirm.Dispose();
                    }
                    frmOrderConfirm = null;
                }
                frmOrderConfirm = new frmOrderFormConfirm(message, openStyle);
                frmOrderConfirm.FormClosing -= frmConfirm_FormClosing;
                frmOrderConfirm.FormClosing += frmConfirm_FormClosing;
                frmOrderConfirm.TopLevel = false;
                frmOrderConfirm.Parent = ApplicationInfo.Parent;
                frmOrderConfirm.Location = new Point((frmOrderConfirm.Parent.Width - frmOrderConfirm.Width) / 2,
                            ((frmOrderConfirm.Parent.Height - frmOrderConfirm.Height) / 2) + _tmpHightConfirmBox);
                _tmpHightConfirmBox = _tmpHightConfirmBox + _diffHightConfirmBox;
                frmOrderConfirm.TopMost = true;
                frmOrderConfirm.Show();
                frmOrderConfirm.BringToFront();
            }
            catch (Exception ex)
            {
                ShowError("ShowMessageInFormConfirm", ex);
            }
        }
        /// <summary>
        /// Stacked ConfirmSendNew box like the one above, but it also carries parameters.
        /// Confirming it therefore sends those parameters through the first branch of
        /// frmConfirm_FormClosing.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void ShowOrderFormConfirm(string message, string orderParam, string ossWarning, object[] parameters)
        {
            if (InvokeRequired)
            {
                Invoke(new ShowOrderFormConfirmRecieveCallBack(ShowOrderFormConfirm), new object[] { message, orderParam, ossWarning, parameters });
                return;
            }
            try
            {
                frmOrderFormConfirm frmOrderConfirm = null;
                if (frmOrderConfirm != null)
                {
                    if (!frmOrderConfirm.IsDisposed)
                    {
                        frmOrderConfirm.FormClosing -= frmConfirm_FormClosing;
                        frmOrderConfirm.Dispose();
                    }
                    frmOrderConfirm = null;
                }
                frmOrderConfirm = new frmOrderFormConfirm(message, frmOrderFormConfirm.OpenStyle.ConfirmSendNew);
                frmOrderConfirm.FormClosing -= frmConfirm_FormClosing;
                frmOrderConfirm.FormClosing += frmConfirm_FormClosing;
                frmOrderConfirm.TopLevel = false;
                frmOrderConfirm.OssMessage = ossWarning;
                frmOrderConfirm.OrderParam = orderParam;
                frmOrderConfirm.Parameter = parameters;
                frmOrderConfirm.Parent = ApplicationInfo.Parent;
                frmOrderConfirm.Location = new Point((frmOrderConfirm.Parent.Width - frmOrderConfirm.Width) / 2,
                                                        ((frmOrderConfirm.Parent.Height - frmOrderConfirm.Height) / 2) + _tmpHightConfirmBox);
                _tmpHightConfirmBox = _tmpHightConfirmBox + _diffHightConfirmBox;
                frmOrderConfirm.TopMost = true;
                frmOrderConfirm.Show();
                frmOrderConfirm.BringToFront();
            }
            catch (Exception ex)
            {
                ShowError("ShowMessageInFormConfirm", ex);
            }
        }
        /// <summary>
        /// Decides what a closing box leads to. Boxes with parameters send them on OK. In the
        /// equity branch, OK on a ConfirmSendNew box sends, cancel clears the form, and other
        /// styles re-enable Send and refocus. In the remaining case, OK sends and non-confirm
        /// styles refocus. Cancelling resets _OrdTimes and _returnOrderNumberFromServer so late
        /// server replies no longer match.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void frmConfirm_FormClosing(object sender, FormClosingEventArgs e)
        {
            try
            {
                this.Focus();
                frmOrderFormConfirm.OpenStyle currOpenStyle = ((frmOrderFormConfirm)sender).OpenFormStyle;
                DialogResult resultValue = ((frmOrderFormConfirm)sender).Result;
                object[] parameters = ((frmOrderFormConfirm)sender).Parameter;
                if (parameters != null)
                {
                    if (currOpenStyle == frmOrderFormConfirm.OpenStyle.ConfirmSendNew)
                        if (resultValue == DialogResult.OK)
                        {
                            // Waits for a running send to finish, polling every 100 ms. DoEvents
                            // keeps the UI responsive during the wait, so other handlers can run
                            // re-entrantly meanwhile.
                            for (; bgwSendOrder.IsBusy; Thread.Sleep(100))
                                System.Windows.Forms.Application.DoEvents();
                            if (!bgwSendOrder.IsBusy)
                            {
                                // Confirmation turns the "V" pass into the "S" pass; a command
                                // already at "S" is left as it is.
                                if (_commandType=="V") _commandType="S";
                                bgwSendOrder.RunWorkerAsync(parameters);
                            }
                            else ShowMessageInFormConfirm("The system is not ready yet.", frmOrderFormConfirm.OpenStyle.Error);
                        }
                        else
                        {
                            _OrdTimes = 0;
                            _returnOrderNumberFromServer = -1;
                        }
                }
                else if (ApplicationInfo.IsEquityAccount)
                {
                    if (currOpenStyle == frmOrderFormConfirm.OpenStyle.ConfirmSendNew)
                        if (resultValue == DialogResult.OK)
                        {
                            for (; bgwSendOrder.IsBusy; Thread.Sleep(100))
                                System.Windows.Forms.Application.DoEvents();
                            if (!bgwSendOrder.IsBusy)
                            {
                                if (_commandType == "V") _commandType = "S";
                                bgwSendOrder.RunWorkerAsync();
                            }
                            else ShowMessageInFormConfirm("The system is not ready yet.", frmOrderFormConfirm.OpenStyle.Error);
                        }
                        else
                        {
                            _OrdTimes = 0;
                            _returnOrderNumberFromServer = -1;
                            DoClear();
                        }
                    else
                    {
                        btnSend.Enabled = true;
                        SetLastActiveObject();
                    }
                }
                else
                {
                    if (currOpenStyle == frmOrderFormConfirm.OpenStyle.ConfirmSendNew)
                    {
                        if (resultValue == DialogResult.OK)
                        {
                            for (; bgwSendOrder.IsBusy; Thread.Sleep(100))
                                System.Windows.Forms.Application.DoEvents();
                            if (!bgwSendOrder.IsBusy)
                            {
                                // In this branch the command is forced to "S" regardless of its
                                // previous value.
                                _commandType = "S";
                                bgwSendOrder.RunWorkerAsync();
                            }
                        }
                    }
                    else
                        SetLastActiveObject();
                }

                // Undoes one stacking step for every box that closes, stacked or tracked, while
                // the offset is positive.
                if (_tmpHightConfirmBox > 0) _tmpHightConfirmBox = _tmpHightConfirmBox - _diffHightConfirmBox;
            }
            catch (Exception ex)
            {
                ShowError("ConfirmForm", ex);
            }
        }
        /// <summary>
        /// Returns focus to the control recorded by the three-argument ShowMessageInFormConfirm
        /// overload; nothing happens if none was recorded.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void SetLastActiveObject()
        {
            if (_objLastActive != null)
                _objLastActive.Focus();
        }
        #endregion
        #region Function Support Events...
        /// <summary>
        /// Resets the entry fields to defaults for equity accounts only; other accounts keep their
        /// values. It also re-enables Send, undoing the disable done in btnSend_Click.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void DoClear()
        {
            try
            {
                if (ApplicationInfo.IsEquityAccount)
                {
                    nudPrice.Text = string.Empty;
                    // Both Text and Value are reset so the numeric box shows blank while its value
                    // is zero.
                    nudPrice.Value = decimal.Zero;
                    chkNVDR.Checked = false;
                    nudVolume.Text = string.Empty;
                    nudVolume.Value = decimal.Zero;
                    
                    // The iceberg box shows the text "Iceberg", while the price condition and
                    // validity go back to "Limit" and "DAY".
                    tbIceberg.Text = "Iceberg";
                    cbPriceCondition.Text = "Limit";
                    cbValidity.Text = "DAY";
                    dtpValidityDate.Enabled = false;
                    // The last entered pincode is put back, so the user need not retype it after
                    // clearing.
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
        /// Returns ApplicationInfo.VerifyResultPincode, which is reset to false first so an earlier
        /// success is never returned. An empty pin fails without any server check. Once
        /// UserPincodeWrongCount reaches UserMaxRetryPincode, the server is no longer asked. For
        /// example, with a maximum of 3 and a count of 3, the call returns false with a timeout or
        /// locked message.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public bool VerifyPincode(string pincode, ref string verifyResultStr_Pin)
        {
            try
            {
                verifyResultStr_Pin = string.Empty;
                ApplicationInfo.VerifyResultPincode = false;
                string _pincode = pincode;
                if (_pincode == string.Empty)
                    verifyResultStr_Pin = "Pincode is empty!!!";
                else
                {
                    if (ApplicationInfo.UserPincodeWrongCount < ApplicationInfo.UserMaxRetryPincode)
                    {
                        // The splash is shown only around the server check; the catch below also
                        // hides it, so an exception does not leave it on screen.
                        ShowSplash(true, "Check Pincode.", false);
                        ApplicationInfo.VerifyResultPincode = ApplicationInfo.VerifyPincode(_pincode, ref verifyResultStr_Pin);
                        ShowSplash(false, "", false);
                    }
                }
                if (!ApplicationInfo.VerifyResultPincode && ApplicationInfo.UserPincodeWrongCount >= ApplicationInfo.UserMaxRetryPincode)
                {
                    // This compares the field this._verifyResultStr_Pin, not the ref parameter
                    // just filled, with PINCODE_TIMEOUT. It chooses between the timeout and locked
                    // texts.
                    if (this._verifyResultStr_Pin == ApplicationInfo.PINCODE_TIMEOUT)
                        verifyResultStr_Pin = "*** Pincode timeout. ***\nPlease entry again!";
                    else
                        verifyResultStr_Pin = "*** Pincode Locked. ***\nPlease logout and login again!";
                }
            }
            catch (Exception ex)
            {
                ShowSplash(false, "", false);
                ShowError("VerifyPincode", ex);
            }
            return ApplicationInfo.VerifyResultPincode;
        }
        #endregion
    }
}
