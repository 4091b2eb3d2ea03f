/*
 * Sends new orders by two routes that share the pending-order fields, _dsSendOrder and
 * _newOrderResult. ReciveSendNewOrder serves external callers: it checks the session lock and the
 * PIN, runs VerifyOrder (local checks, then a server verify) and SendOrder, and returns a one-row
 * result table. The interactive route runs VerifyParam on the UI thread to copy the controls into
 * the _Ord* fields. bgwSendOrder_DoWork then checks the PIN and either verifies or sends according
 * to _commandType, and bgwSendOrder_RunWorkerCompleted shows the confirmation with a
 * CalculateValue total or the new order number. Side colours, focus highlighting and symbol
 * selection complete the box.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Windows.Forms;
using FlatComboExample.NetFX;
using FlatNumericUpDownExample;
using System.Globalization;
using fenriVan.Common.NASDAQ.BIZ;
using FlatDateTimePickerExample;
using System.Linq;
using System.Reflection;
using fenmeVan.Information.StockList;
using fenriVan.Common.NASDAQ.WebServices;
using Newtonsoft.Json.Linq;

namespace fenmeVan
{
    public partial class ucSendOrder_NewDesign : UserControl, IRealtimeMessage
    {
        #region Function For Support External

        /// <summary>
        /// Result codes in the "results" row: 0 sent, -1 session locked (also raises
        /// OnSessionLock), -2 PIN rejected, -3 verification failed, -4 send failed, -5 exception.
        /// On both the normal path and the exception path one row is added, with message and order
        /// number filled where known.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public DataSet ReciveSendNewOrder(string account, string symbol, string side, long volume, string price, int ttf, string pincode)
        {
            DataSet ds = new DataSet();
            string T_RESULT = "results";

            ds.Tables.Add(T_RESULT);
            ds.Tables[T_RESULT].Columns.Add(new DataColumn("code", typeof(int)));
            ds.Tables[T_RESULT].Columns.Add(new DataColumn("message", typeof(string)));
            ds.Tables[T_RESULT].Columns.Add(new DataColumn("ordernumber", typeof(string)));

            try
            {
                int resultCode = 0;
                string resultMessage = string.Empty;
                string orderNumber = string.Empty;

                // Normalises the price, so "1,250.50" becomes "1250.50" and "ato" becomes "ATO"; a
                // null price throws here and ends as code -5.
                price = price.ToUpper().Replace(",", "");

                // The checks are nested, so the first failing step sets the code, and
                // resultMessage holds that step's text.
                if (!ApplicationInfo.SessionLock)
                {
                    if (ApplicationInfo.VerifyPincode(pincode, ref resultMessage))
                    {
                        if (VerifyOrder(account, symbol, side, volume, price, ttf, ref resultMessage))
                        {
                            if (SendOrder(account, symbol, side, volume, price, ttf, ref resultMessage, ref orderNumber))
                                resultCode = 0;
                            else
                                resultCode = -4;
                        }
                        else
                            resultCode = -3;
                    }
                    else
                        resultCode = -2;
                }
                else
                {
                    resultCode = -1;
                    if (OnSessionLockEvent != null)
                        OnSessionLockEvent(true, "Session locked please Re-Login!!!");
                }

                DataRow dr = ds.Tables[T_RESULT].NewRow();
                dr["code"] = resultCode;
                dr["message"] = resultMessage;
                dr["ordernumber"] = orderNumber;

                ds.Tables[T_RESULT].Rows.Add(dr);
            }
            catch (Exception ex)
            {
                DataRow dr = ds.Tables[T_RESULT].NewRow();
                dr["code"] = -5;
                dr["message"] = ex.Message;
                dr["ordernumber"] = string.Empty;

                ds.Tables[T_RESULT].Rows.Add(dr);
            }

            return ds;
        }
        /// <summary>
        /// Runs the local checks in a fixed order (account, tradability, login mode, side, symbol,
        /// volume, price, trustee id), stopping at the first failure with its message. It then asks
        /// the server to verify and returns true only when the first verify_result row has
        /// result_code 1.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private bool VerifyOrder(string account, string symbol, string side, long volume, string price, int ttf, ref string resultMessage)
        {
                bool result = false;

            try
            {
                // The account must be non-empty and be one of the signed-in user's accounts.
                if (string.IsNullOrEmpty(account) || !ApplicationInfo.AccInfo.Items.ContainsKey(account))
                {
                    resultMessage = "Invalid Account!";
                    return result;
                }

                if (ApplicationInfo.AccInfo.IsAccCanTrade(account))
                {
                    // Login mode "I" may not place orders.
                    if (ApplicationInfo.UserLoginMode == "I")
                    {
                        resultMessage = "Invalid Login Type";
                        return result;
                    }

                    // Only the four sides B, S, H and C are accepted; these are the same four that
                    // SetColorBySide and CalculateValue handle.
                    if (string.IsNullOrEmpty(side) || (side != "B" && side != "S" && side != "H" && side != "C"))
                    {
                        resultMessage = "Invalid Side!.";
                        return result;
                    }

                    StockInformation sData = ApplicationInfo.StockInfo[symbol];
                    // The symbol must resolve to stock information whose Number is above zero.
                    if (sData == null || sData.Number <= 0)
                    {
                        resultMessage = "Invalid Stock Symbol!.";
                        return result;
                    }

                    if (volume <= 0)
                    {
                        resultMessage = "Invalid Volume [More than Zero]!";

                        return result;
                    }

                    // The price is checked without a control to focus, and any error text is
                    // written straight into resultMessage.
                    if (!IsValidPrice(price, false, null, ref resultMessage))
                    {
                        return result;
                    }

                    // The trustee id must be between 0 and 2 inclusive.
                    if (ttf < 0 || ttf > 2)
                    {
                        resultMessage = "Invalid Trustee Id.";
                        return result;
                    }
                    string resultOrder = string.Empty;

                    // The parameters are packed, encrypted with telleRex.EncryptAES and sent with
                    // KEY_ID. In IsSupportFreewill mode the volume is sent twice, in the slot the
                    // interactive route uses for published volume. Otherwise the account and
                    // IsRiskActive are included. Validity is fixed to DAY with an empty expiry.
                    if (ApplicationInfo.IsSupportFreewill)
                        resultOrder = ApplicationInfo.WebOrderService.RetrieveInformation("verifyorderfw",
                                      telleRex.EncryptAES(ApplicationInfo.PackParameter(new string[] { symbol, side, volume.ToString(), price, 
                                                                        volume.ToString(), "DAY", "" }), 
                                                                                ApplicationInfo.AESKEY, "YOUR_AES_IV_HERE", 1, 2), ApplicationInfo.KEY_ID);
                    else
                        resultOrder = ApplicationInfo.WebOrderService.RetrieveInformation("verifyorder",
                                      telleRex.EncryptAES(ApplicationInfo.PackParameter(new string[] { symbol, side, volume.ToString(), price, 
                                                                        account, ApplicationInfo.IsRiskActive.ToString(), "DAY", "" }), 
                                                                                ApplicationInfo.AESKEY, "YOUR_AES_IV_HERE", 1, 2), ApplicationInfo.KEY_ID);

                    // The same DataSet is reused by the background worker route; Clear empties its
                    // rows before the new response is loaded.
                    if (_dsSendOrder == null)
                        _dsSendOrder = new DataSet();
                    else
                        _dsSendOrder.Clear();

                    MyDataHelper.StringToDataSet(resultOrder, _dsSendOrder);

                    // A missing verify_result table, or one with no rows, is treated as a generic
                    // error, and the method returns false.
                    if (_dsSendOrder == null || !_dsSendOrder.Tables.Contains("verify_result") || _dsSendOrder.Tables["verify_result"].Rows.Count <= 0)
                    {
                        resultMessage = "An error is detected.";
                    }
                    else
                    {
                        // The server's message is passed back whether or not it accepted the
                        // order; only result_code 1 counts as accepted.
                        int iResultCode = Convert.ToInt32(_dsSendOrder.Tables["verify_result"].Rows[0]["result_code"]);
                        resultMessage = _dsSendOrder.Tables["verify_result"].Rows[0]["result_message"].ToString();

                        int verifyCode = 0;
                        int.TryParse(_dsSendOrder.Tables["verify_result"].Rows[0]["verify_code"].ToString(), out verifyCode);
                        if (iResultCode == 1)
                        {
                            result = true;
                        }
                        // Clear removes every row but keeps the tables, so the next response
                        // starts empty.
                        _dsSendOrder.Clear();
                    }

                    return result;
                }
                else
                {
                    resultMessage = account + " is not allowed to Buy / Sell.";
                    return result;
                }
            }
            catch (Exception ex)
            {
                resultMessage = ex.Message;
                return false;
            }
        }
        /// <summary>
        /// Sends with the volume also used as published volume, DAY validity and no expiry. It
        /// succeeds only when the server returns an OrderNo greater than zero, which is then
        /// written to orderNumber and _returnOrderNumberFromServer.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private bool SendOrder(string account, string symbol, string side, long volume, string price, int ttf, ref string resultMessage, ref string orderNumber)
        {
            try
            {
                // In IsSupportFreewill mode a waiting form is shown while the send is pending.
                if (ApplicationInfo.IsSupportFreewill) ShowMessageInFormConfirm("Please wait for confirmation.", frmOrderFormConfirm.OpenStyle.WaitingForm);

                _newOrderResult = ApplicationInfo.SendNewOrder(account, symbol, side, volume, price, volume, "DAY", ttf, "", false, string.Empty);


                if (_newOrderResult.OrderNo > 0)
                {
                    _returnOrderNumberFromServer = _newOrderResult.OrderNo;
                    orderNumber = _newOrderResult.OrderNo.ToString();

                    // Only orders for the account currently shown are added to the auto-refresh
                    // list, with 3 for offline orders and 1 otherwise.
                    if (account == ApplicationInfo.AccInfo.CurrentAccount)
                        ApplicationInfo.AddOrderNoToAutoRefreshList(_newOrderResult.OrderNo.ToString(), _newOrderResult.IsFwOfflineOrder ? 3 : 1);
                }
                else
                {
                    // A failed send returns the server's text with a "Fail >> " prefix.
                    resultMessage = "Fail >> " + _newOrderResult.ResultMessage;
                    return false;
                }

                return true;
            }
            catch (Exception ex)
            {
                resultMessage = ex.Message;
                return false;
            }
        }

        /// <summary>
        /// Runs on the UI thread and copies the controls into the _Ord* fields. _verifyParam ends
        /// up true only if every check passes; each failure shows a message, optionally focusing
        /// the offending control, and returns.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void VerifyParam()
        {
            if (InvokeRequired)
            {
                Invoke(new MethodInvoker(VerifyParam));
                return;
            }

            // Cleared first, so any early return leaves the flag false.
            _verifyParam = false;

            if (ApplicationInfo.AccInfo.IsAccCanTrade(ApplicationInfo.AccInfo.CurrentAccount))
            {
                _OrdAutoStopLoss = false;

                _OrdSymbol = cbStock.Text.ToUpper().Trim();

                // A checked NVDR box gives trustee id 2; otherwise it is 0.
                if (chkNVDR.Checked)
                    _OrdTtf = 2;
                else
                    _OrdTtf = 0;

                // The side is the one most recently stored by SetColorBySide.
                _OrdSide = _showSide;

                if (ApplicationInfo.UserLoginMode == "I")
                {
                    ShowMessageInFormConfirm("Invalid Login Type", frmOrderFormConfirm.OpenStyle.ShowBox);
                    return;
                }

                _OrdIsDeposit = "";

                if (string.IsNullOrEmpty(_OrdSide))
                {
                    ShowMessageInFormConfirm("Invalid Side!.", frmOrderFormConfirm.OpenStyle.ShowBox, cbStock);
                    return;
                }

                if (string.IsNullOrEmpty(_OrdSymbol))
                {
                    ShowMessageInFormConfirm("Invalid Stock Symbol!.", frmOrderFormConfirm.OpenStyle.ShowBox, cbStock);
                    cbStock.Focus();
                    return;
                }

                _OrdVolume = 0;

                try
                {
                    // Thousands separators are stripped, so "1,000" becomes 1000. Text that is not
                    // a whole number throws and lands in the catch below.
                    _OrdVolume = Convert.ToInt64(nudVolume.Text.Replace(",", ""));
                    if (_OrdVolume <= 0)
                    {
                        ShowMessageInFormConfirm("Invalid Volume [More than Zero]!", frmOrderFormConfirm.OpenStyle.ShowBox, nudVolume);
                        return;
                    }
                }
                catch
                {
                    ShowMessageInFormConfirm("Invalid volume.", frmOrderFormConfirm.OpenStyle.ShowBox, nudVolume);
                    return;
                }


                string pricetmp = string.Empty;

                // For "Limit" the typed price is validated and used. For any other choice the
                // condition text itself becomes the price, which CalculateValue maps to ceiling or
                // floor when it is ATO, ATC, MP, MO or ML.
                if (cbPriceCondition.Text == "Limit")
                {
                    if (!IsValidPrice(nudPrice.Text, true, nudPrice, ref pricetmp))
                        return;

                    _OrdPrice = nudPrice.Text.ToUpper().Trim();
                }
                else
                {
                    _OrdPrice = cbPriceCondition.Text;
                }


                int ttf = _OrdTtf;

                if (ttf > 2)
                {
                    ShowMessageInFormConfirm("Invalid Trustee Id.", frmOrderFormConfirm.OpenStyle.ShowBox);
                    return;
                }

                _OrdPubVol = 0;

                try
                {
                    // The iceberg (published) volume must parse as a whole number no larger than
                    // the order volume; for example, volume 1000 with iceberg 1500 is rejected.
                    _OrdPubVol = Convert.ToInt64(tbIceberg.Text.Replace(",", ""));
                    if (_OrdPubVol > _OrdVolume)
                    {
                        ShowMessageInFormConfirm("Iceberg Volume is Greater than Volume", frmOrderFormConfirm.OpenStyle.ShowBox, nudVolume);
                        return;
                    }
                }
                catch
                {
                    ShowMessageInFormConfirm("Invalid Iceberg volume", frmOrderFormConfirm.OpenStyle.ShowBox, tbIceberg);
                    return;
                }


                _OrdCondition = cbValidity.Text.Trim();

                _OrdExpireDate = string.Empty;
                // DATE builds an eight-digit year-month-day expiry from the picker using en-US
                // formatting, then jumps to the DAY case so it also gets the account check. The
                // other accepted conditions leave the expiry empty, and unknown text is rejected.
                switch (_OrdCondition)
                {
                    case "DATE":

                        DateTime vdate = new DateTime(dtpValidityDate.Value.Year, dtpValidityDate.Value.Month, dtpValidityDate.Value.Day);

                        if (vdate != DateTime.MinValue)
                            _OrdExpireDate = vdate.ToString("yyyyMMdd", (IFormatProvider)new CultureInfo("en-US"));

                        goto case "DAY";

                    case "FOK":
                    case "DAY":
                    case "CANCEL":
                    case "IOC":
                        // Every accepted condition requires a current account.
                        if (string.IsNullOrEmpty(ApplicationInfo.AccInfo.CurrentAccount))
                        {
                            ShowMessageInFormConfirm("Invalid Account!", frmOrderFormConfirm.OpenStyle.ShowBox);
                            return;
                        }
                        break;

                    default:
                        ShowMessageInFormConfirm("Invalid Condition!", frmOrderFormConfirm.OpenStyle.ShowBox, cbValidity);
                        return;
                }

                // The repeat count is reset to zero. The confirmation title adds a "Times" counter
                // only when _currTimes + 1 is no more than _OrdTimes.
                _OrdTimes = 0;

                _verifyParam = true;

            }
            else
            {
                ShowMessageInFormConfirm(ApplicationInfo.AccInfo.CurrentAccount + " is not allowed to Buy / Sell.", frmOrderFormConfirm.OpenStyle.ShowBox);
            }
        }

        /// <summary>
        /// Runs on the worker thread and acts only for equity accounts. It verifies the PIN, then
        /// verifies ("V") or sends ("S") the pending order. Results go back through _dsSendOrder,
        /// _newOrderResult and the flags, not e.Result. _verifyResult becomes true only when the
        /// server call returned without an exception, not when the order was accepted.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void bgwSendOrder_DoWork(object sender, DoWorkEventArgs e)
        {
            e.Result = null;

            string tmpPin = string.Empty;

            if (ApplicationInfo.IsEquityAccount)
            {
                // The PIN outcome is reset, so the completion handler never sees the result of a
                // previous run.
                _verifyResultStr_Pin = string.Empty;
                ApplicationInfo.VerifyResultPincode = false;

                try
                {
                    tmpPin = tbPincode.Text.Trim();

                    // An empty PIN returns with VerifyResultPincode still false, so the completion
                    // handler shows this text.
                    if (tmpPin == string.Empty)
                    {
                        _verifyResultStr_Pin = "Pincode is empty!!!";
                        return;
                    }

                    // Verification is attempted only while the wrong-PIN count is below the
                    // maximum. Otherwise VerifyResultPincode stays false, and the completion
                    // handler chooses the timeout or locked message.
                    if (ApplicationInfo.UserPincodeWrongCount < ApplicationInfo.UserMaxRetryPincode)
                    {
                        ShowSplash(true, "Check Pincode.");
                        ApplicationInfo.VerifyResultPincode = ApplicationInfo.VerifyPincode(tmpPin, ref _verifyResultStr_Pin);
                        ShowSplash(false, "");
                    }
                }
                catch (Exception bgEx)
                {
                    ShowSplash(false, "");
                    ShowError("CheckPin", bgEx);
                    _verifyResultStr_Pin = bgEx.Message;
                }

                _verifyResult = false;

                if (ApplicationInfo.VerifyResultPincode)
                {
                    if (_commandType == "V")
                    {
                        try
                        {

                            ShowSplash(true, "Verify New Order...");
                            
                            string resultOrder = string.Empty;

                            // These are the same two request forms as in VerifyOrder, but they
                            // carry the user's published volume, condition and expiry instead of
                            // fixed values.
                            if (ApplicationInfo.IsSupportFreewill)
                                resultOrder = ApplicationInfo.WebOrderService.RetrieveInformation("verifyorderfw",
                                        telleRex.EncryptAES(ApplicationInfo.PackParameter(new string[] { _OrdSymbol, _OrdSide, _OrdVolume.ToString(), _OrdPrice,
                                                                            _OrdPubVol.ToString(), _OrdCondition, _OrdExpireDate }), ApplicationInfo.AESKEY, "YOUR_AES_IV_HERE", 1, 2), ApplicationInfo.KEY_ID);
                            else
                                resultOrder = ApplicationInfo.WebOrderService.RetrieveInformation("verifyorder",
                                         telleRex.EncryptAES(ApplicationInfo.PackParameter(new string[] { _OrdSymbol, _OrdSide, _OrdVolume.ToString(), _OrdPrice, 
                                                                            ApplicationInfo.AccInfo.CurrentAccount, ApplicationInfo.IsRiskActive.ToString(), _OrdCondition, _OrdExpireDate }), 
                                                                                    ApplicationInfo.AESKEY, "YOUR_AES_IV_HERE", 1, 2), ApplicationInfo.KEY_ID);
                            
                            if (_dsSendOrder == null)
                                _dsSendOrder = new DataSet();
                            else
                                _dsSendOrder.Clear();

                            // Only the response is loaded here; its result_code is read later in
                            // the completion handler.
                            MyDataHelper.StringToDataSet(resultOrder, _dsSendOrder);

                            _verifyResult = true;
                        }
                        catch (Exception bgEx)
                        {
                            ShowMessageInFormConfirm(bgEx.Message, frmOrderFormConfirm.OpenStyle.ShowBox);
                        }
                        ShowSplash(false, "");
                    }
                    else if (_commandType == "S")
                    {
                        try
                        {
                            ShowSplash(true, "Sending New Order...");

                            if (ApplicationInfo.IsSupportFreewill) ShowMessageInFormConfirm("Please wait for confirmation.", frmOrderFormConfirm.OpenStyle.WaitingForm);

                            // Sends the full pending order: published volume, condition, trustee
                            // id, deposit flag, auto stop-loss and expiry date.
                            _newOrderResult = ApplicationInfo.SendNewOrder(ApplicationInfo.AccInfo.CurrentAccount, _OrdSymbol, _OrdSide, _OrdVolume, _OrdPrice, _OrdPubVol, _OrdCondition,
                                                                     _OrdTtf, _OrdIsDeposit, _OrdAutoStopLoss, string.Empty, _OrdExpireDate);

                            _verifyResult = true;
                        }
                        catch (Exception bgEx)
                        {
                            ShowMessageInFormConfirm("SendNewOrder:" + bgEx.Message, frmOrderFormConfirm.OpenStyle.ShowBox);
                        }

                        ShowSplash(false, "");
                    }
                }
            }
        }

        /// <summary>
        /// Mirrors the branches of DoWork. Nothing is shown if the worker raised an error or the
        /// account is not equity, and nothing is shown when _verifyResult is false because DoWork
        /// already reported the exception.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void bgwSendOrder_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            if (e.Error == null)
            {
                if (ApplicationInfo.IsEquityAccount)
                {
                    if (ApplicationInfo.VerifyResultPincode)
                    {
                        if (_verifyResult)
                        {
                            if (_commandType == "V")
                            {
                                try
                                {
                                    if (_dsSendOrder != null && _dsSendOrder.Tables.Contains("verify_result") && _dsSendOrder.Tables["verify_result"].Rows.Count > 0)
                                    {
                                        int iResultCode = Convert.ToInt32(_dsSendOrder.Tables["verify_result"].Rows[0]["result_code"]);
                                        string iResultMsg = _dsSendOrder.Tables["verify_result"].Rows[0]["result_message"].ToString();

                                        int verifyCode = 0;
                                        int.TryParse(_dsSendOrder.Tables["verify_result"].Rows[0]["verify_code"].ToString(), out verifyCode);
                                        // When the server accepts, a summary is built and the
                                        // confirmation box is opened, passing the row's oss column
                                        // along with it.
                                        if (iResultCode == 1)
                                        {
                                            { 
                                                StockInformation sData = ApplicationInfo.StockInfo[_OrdSymbol];

                                                // The summary lists the account, the side name with
                                                // the quoted symbol, the volume, and the price with
                                                // a trustee id when it is not 0. Its total comes
                                                // from CalculateValue and excludes commission and
                                                // VAT.
                                                _retOrderMessage = "Account : " + ApplicationInfo.AccInfo.CurrentAccount +
                                                            "\n" + Utilities.GetOrderSideName(_OrdSide) + " : " + "‘" + _OrdSymbol + "’" + (_OrdIsDeposit == "D" ? "  (Deposit)" : "") +
                                                            "\nVolume : " + FormatUtil.VolumeFormat(_OrdVolume, true) +
                                                            "\nPrice : " + _OrdPrice + (_OrdTtf != 0 ? " ,Trustee Id " + _OrdTtf : "") +
                                                            "\nTotal Amount :  " + CalculateValue(_OrdVolume, _OrdPrice, _OrdSide, sData) + "   (Commission and VAT not included)";
                                            }
                                            ShowOrderFormConfirm("Confirm to send?" + (_currTimes + 1 <= _OrdTimes ? " *** Times : " + _currTimes + "/" + _OrdTimes : ""), _retOrderMessage, _dsSendOrder.Tables["verify_result"].Rows[0]["oss"].ToString());
                                        }
                                        else
                                        {
                                            // On rejection the price box is recorded as the last
                                            // active control before the server's message is shown.
                                            _objLastActive = nudPrice;
                                            ShowMessageInFormConfirm(iResultMsg, frmOrderFormConfirm.OpenStyle.ShowBox);
                                        }

                                        // The rows are cleared after reading, so a later
                                        // completion cannot reuse this response.
                                        _dsSendOrder.Clear();
                                    }
                                    else
                                    {
                                        ShowMessageInFormConfirm("An error is detected.", frmOrderFormConfirm.OpenStyle.ShowBox);
                                        DoClear();
                                    }
                                }
                                catch (Exception bgEx)
                                {
                                    ShowMessageInFormConfirm(bgEx.Message, frmOrderFormConfirm.OpenStyle.ShowBox);
                                }
                            }
                            else if (_commandType == "S")
                            {
                                try
                                {
                                    // An OrderNo above zero means the order was placed. The splash
                                    // wording depends on IsSupportFreewill, and the order joins
                                    // the auto-refresh list (3 for offline orders, 1 otherwise)
                                    // without the current-account check that SendOrder makes,
                                    // because this route always uses the current account.
                                    if (_newOrderResult.OrderNo > 0)
                                    {
                                        _returnOrderNumberFromServer = _newOrderResult.OrderNo;

                                        if (ApplicationInfo.IsSupportFreewill)
                                            ShowSplash(true, "New Order Reference no. " + _newOrderResult.OrderNo.ToString(), true);
                                        else
                                        ShowSplash(true, "New Order Number " + _newOrderResult.OrderNo.ToString(), true);

                                        ApplicationInfo.AddOrderNoToAutoRefreshList(_newOrderResult.OrderNo.ToString(), _newOrderResult.IsFwOfflineOrder? 3 : 1);
                                    }
                                    else
                                    {
                                        ShowMessageInFormConfirm("Fail >> " + _newOrderResult.ResultMessage, frmOrderFormConfirm.OpenStyle.ShowBox);
                                    }

                                    // Whether or not the send succeeded, the inputs are cleared
                                    // and focus returns to the symbol box for the next order.
                                    DoClear();
                                    cbStock.Focus();
                                    cbStock.SelectAll();

                                }
                                catch (Exception bgEx)
                                {
                                    ShowMessageInFormConfirm("SendNewOrder:" + bgEx.Message, frmOrderFormConfirm.OpenStyle.ShowBox);
                                }
                            }
                        }
                    }
                    else
                    {
                        // The PIN failed. Below the retry limit the reason is shown and focus
                        // moves to the PIN box. At or above the limit, a result equal to
                        // PINCODE_TIMEOUT asks the user to enter the PIN again, and any other
                        // result reports a lock.
                        if (ApplicationInfo.UserPincodeWrongCount < ApplicationInfo.UserMaxRetryPincode)
                        {
                            ShowMessageInFormConfirm(_verifyResultStr_Pin, frmOrderFormConfirm.OpenStyle.ShowBox, tbPincode);
                            tbPincode.Focus();
                        }
                        else
                        {
                            if (_verifyResultStr_Pin == ApplicationInfo.PINCODE_TIMEOUT)
                            {
                                ShowMessageInFormConfirm("*** Pincode timeout. ***\nPlease entry again!", frmOrderFormConfirm.OpenStyle.ShowBox, tbPincode);
                            }
                            else
                            {
                                ShowMessageInFormConfirm("*** Pincode Locked. ***\nPlease logout and login again!", frmOrderFormConfirm.OpenStyle.ShowBox);
                            }
                        }
                    }
                }
            }
        }


        /// <summary>
        /// Returns volume × price formatted to 2 decimals, or an empty string for unknown stock.
        /// For ATO, ATC, MP, MO and ML the ceiling is used for sides B and C and the floor for S
        /// and H; for example, buying 100 at ATO with a ceiling of 15 gives 1500. Text that does
        /// not parse counts as price 0, as does a keyword with any other side.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private string CalculateValue(long volume, string price, string side, StockInformation stockInfo)
        {
            string result = string.Empty;
            decimal priceValue = default(decimal);
            try
            {
                if (stockInfo != null && stockInfo.Number > 0)
                {

                    if (price == "ATO" || price == "ATC" || price == "MP" || price == "MO" || price == "ML")
                    {
                        if (side == "B" || side == "C")
                        {
                            priceValue = stockInfo.Ceiling;
                        }
                        else if (side == "S" || side == "H")
                        {
                            priceValue = stockInfo.Floor;
                        }
                    }
                    else
                    {
                        decimal.TryParse(price, out priceValue);
                    }

                    result = FormatUtil.PriceFormat(volume * priceValue, 2, "");
                }
            }
            catch (Exception ex)
            {
                ShowError("CalculateValue", ex);
            }

            return result;
        }

        /// <summary>
        /// Stores the side in _showSide for equity accounts or _showSideTFEX otherwise, and
        /// recolours only for equity. The chosen side's button gets its colour and the others turn
        /// dark; the send button copies that button's colours, including its hover and pressed
        /// colours. An unknown side leaves every button dark. Every path returns true, including
        /// through Invoke.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private bool SetColorBySide(string side)
        {
            if (InvokeRequired)
                return (Boolean)Invoke(new SetColorBySideCallBack(SetColorBySide), new object[] { side });

            try
            {
                if (ApplicationInfo.IsEquityAccount) _showSide = side;
                else _showSideTFEX = side;

                if (ApplicationInfo.IsEquityAccount)
                {
                    if (_showSide == "B")
                    {
                        btnBuy.BackColor = Color.FromArgb(46, 156, 37);
                        btnSell.BackColor = Color.FromArgb(44, 43, 43);
                        btnShort.BackColor = Color.FromArgb(44, 43, 43);
                        btnCover.BackColor = Color.FromArgb(44, 43, 43);

                        btnSend.BackColor = btnBuy.BackColor;
                        btnSend.FlatAppearance.MouseOverBackColor = btnBuy.FlatAppearance.MouseOverBackColor;
                        btnSend.FlatAppearance.MouseDownBackColor = btnBuy.FlatAppearance.MouseDownBackColor;
                    }
                    else if (_showSide == "S")
                    {
                        btnBuy.BackColor = Color.FromArgb(44, 43, 43);
                        btnSell.BackColor = Color.FromArgb(203, 33, 33);
                        btnShort.BackColor = Color.FromArgb(44, 43, 43);
                        btnCover.BackColor = Color.FromArgb(44, 43, 43);

                        btnSend.BackColor = btnSell.BackColor;
                        btnSend.FlatAppearance.MouseOverBackColor = btnSell.FlatAppearance.MouseOverBackColor;
                        btnSend.FlatAppearance.MouseDownBackColor = btnSell.FlatAppearance.MouseDownBackColor;
                    }
                    else if (_showSide == "H")
                    {
                        btnBuy.BackColor = Color.FromArgb(44, 43, 43);
                        btnSell.BackColor = Color.FromArgb(44, 43, 43);
                        btnShort.BackColor = Color.FromArgb(200, 72, 203);
                        btnCover.BackColor = Color.FromArgb(44, 43, 43);

                        btnSend.BackColor = btnShort.BackColor;
                        btnSend.FlatAppearance.MouseOverBackColor = btnShort.FlatAppearance.MouseOverBackColor;
                        btnSend.FlatAppearance.MouseDownBackColor = btnShort.FlatAppearance.MouseDownBackColor;
                    }
                    else if (_showSide == "C")
                    {
                        btnBuy.BackColor = Color.FromArgb(44, 43, 43);
                        btnSell.BackColor = Color.FromArgb(44, 43, 43);
                        btnShort.BackColor = Color.FromArgb(44, 43, 43);
                        btnCover.BackColor = Color.FromArgb(39, 155, 171);

                        btnSend.BackColor = btnCover.BackColor;
                        btnSend.FlatAppearance.MouseOverBackColor = btnCover.FlatAppearance.MouseOverBackColor;
                        btnSend.FlatAppearance.MouseDownBackColor = btnCover.FlatAppearance.MouseDownBackColor;
                    }
                    else
                    {
                        btnBuy.BackColor = Color.FromArgb(44, 43, 43);
                        btnSell.BackColor = Color.FromArgb(44, 43, 43);
                        btnShort.BackColor = Color.FromArgb(44, 43, 43);
                        btnCover.BackColor = Color.FromArgb(44, 43, 43);

                        btnSend.BackColor = btnCover.BackColor;
                        btnSend.FlatAppearance.MouseOverBackColor = btnCover.FlatAppearance.MouseOverBackColor;
                        btnSend.FlatAppearance.MouseDownBackColor = btnCover.FlatAppearance.MouseDownBackColor;
                    }
                }

                return true;
            }
            catch (Exception ex)
            {
                ShowError("SetColorBySide", ex);
            }

            return true;
        }

        /// <summary>
        /// Highlights the focused control in yellow and black. Text boxes select all and the
        /// iceberg box drops its "Iceberg" placeholder. Numeric boxes darken their arrows, and a
        /// zero price resets oldPriceValue.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void controlOrder_Enter(object sender, EventArgs e)
        {
            try
            {
                ((Control)sender).BackColor = Color.Yellow;
                ((Control)sender).ForeColor = Color.Black;

                // The exact-type comparisons do not match subclasses, so each control type needs
                // its own branch.
                if (sender.GetType() == typeof(TextBox))
                {
                    ((TextBox)sender).SelectAll();

                    if (sender == tbIceberg && ((Control)sender).Text == "Iceberg")
                    {
                        ((Control)sender).Text = "";
                    }
                }
                else if (sender.GetType() == typeof(FlatNumericUpDown))
                {
                    ((FlatNumericUpDown)sender).ArrowColor = Color.Black;

                    if (sender == nudPrice && ((NumericUpDown)sender).Value == decimal.Zero)
                        oldPriceValue = 0;
                }
                else if (sender.GetType() == typeof(FlatDateTimePicker))
                {
                    ((FlatDateTimePicker)sender).BackgroundColor = Color.Yellow;
                    ((FlatDateTimePicker)sender).FontColor = Color.Black;
                }
            }
            catch (Exception ex)
            {
                ShowError("controlOrder_Enter", ex);
            }
        }

        /// <summary>
        /// Restores the dark colours by exact type. The iceberg box gets its grey "Iceberg"
        /// placeholder back when left blank, and typed values are shown in white.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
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
                    ((Control)sender).BackColor = Color.DimGray ;
                    ((Control)sender).ForeColor = Color.White;
                }
                else if (sender.GetType() == typeof(FlatComboBox))
                {
                    ((Control)sender).BackColor = Color.DimGray;
                    ((Control)sender).ForeColor = Color.White;
                }
                else if (sender.GetType() == typeof(FlatNumericUpDown))
                {
                    ((FlatNumericUpDown)sender).BackColor = Color.DimGray;
                    ((FlatNumericUpDown)sender).ForeColor = Color.White;
                    ((FlatNumericUpDown)sender).ArrowColor = Color.LightGray;
                }
                else if (sender.GetType() == typeof(FlatDateTimePicker))
                {
                    ((FlatDateTimePicker)sender).BackgroundColor = Color.DimGray;
                    ((FlatDateTimePicker)sender).FontColor = Color.White;
                }
                else
                {
                    ((Control)sender).BackColor = Color.DimGray;

                    if (sender == tbIceberg)
                    {
                        if (string.IsNullOrWhiteSpace(tbIceberg.Text))
                        {
                            // The TextChanged handler is detached so that writing the placeholder
                            // is not treated as user input, and it is reattached afterwards.
                            tbIceberg.TextChanged -= tbIceberg_TextChanged;

                            tbIceberg.Text = "Iceberg";
                            tbIceberg.ForeColor = Color.FromArgb(141, 141, 141);

                            tbIceberg.TextChanged += tbIceberg_TextChanged;
                        }
                        else
                            tbIceberg.ForeColor = Color.White;
                    }
                    else
                        ((Control)sender).ForeColor = Color.White;
                }
            }
            catch (Exception ex)
            {
                ShowError("controlOrder_Leave", ex);
            }
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public void SetActiveControl()
        {
            ActiveControl = nudVolume;
        }

        /// <summary>
        /// Selects a symbol on the UI thread. A valid symbol fills the box, clears NVDR and the
        /// price, sets validity to DAY, steps the volume by the board lot and focuses the volume.
        /// An invalid one shows the symbol's text if known, or empty text otherwise, and focuses
        /// the symbol box.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public void SetCurrentSymbol(string symbol)
        {
            if (InvokeRequired)
            {
                Invoke(new SetCurrentSymbolCallBack(SetCurrentSymbol), new object[] { symbol });
                return;
            }

            _stockInfo = ApplicationInfo.StockInfo[symbol];

            if (_stockInfo != null && _stockInfo.Number > 0)
            {
                cbStock.Text = _stockInfo.Symbol;
                chkNVDR.Checked = false;

                cbValidity.Text = "DAY";
                nudPrice.Text = string.Empty;
                // The arrows step the volume by one board lot; for example, a board lot of 100
                // moves 0 to 100 to 200.
                nudVolume.Increment = _stockInfo.BoardLot;
                nudVolume.Focus();
            }
            else
            {
                if (_stockInfo != null)
                    cbStock.Text = _stockInfo.Symbol;
                else
                    cbStock.Text = string.Empty;

                cbStock.Focus();
                cbStock.SelectAll();
            }

            // The credit reload timer starts only between Init and Uninit.
            if (_isInit)
               StartTimerLoadCredit();

            // The event is raised on both branches, so subscribers may receive an empty or
            // unrecognised symbol.
            if (OnStockChangedEvent != null)
                OnStockChangedEvent(cbStock.Text.Trim());

        }
        #endregion Function For Support External
    }
}
