/*
 * Handles keyboard, mouse and timer events for an order-entry control. It steps volume by board
 * lot and price by spread, validates price text, picks a stock symbol and switches the active
 * trading account. Account switching is debounced: a combo-box change restarts timerSwitchAccount,
 * and its tick calls SwitchAccount. SwitchAccount reads the account's info, fetching type and fee
 * rates from the web order service while the type is still blank, then lays out the side buttons
 * and reloads credit. Shared state in ApplicationInfo (current account, equity flag, internet
 * user, order-number list) is written here and read by the rest of the control. Calls from other
 * threads are marshaled onto the UI thread before they touch controls.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using static fenmeVan.Information.AccountInfo;
using fenmeVan.Information.StockList;
using fenmeVan.Properties;
using fenriVan.Common.NASDAQ.BIZ;
using fenriVan.Control.NASDAQ.IntzaGrid;
using FlatComboExample.NetFX;
using FlatDateTimePickerExample;
using FlatNumericUpDownExample;

namespace fenmeVan
{
    public partial class ucSendOrder_NewDesign : UserControl, IRealtimeMessage
    {
        #region -- GUI Event --

        /// <summary>
        /// Handles keyboard navigation and stepping for the volume box. Return and Right move to
        /// the price only once a positive volume is parsed with commas removed; otherwise the text
        /// is reselected. Up and Down move by the stock's board lot, and with no stock loaded the
        /// step is 0. With a board lot of 100, Down turns "1,000" into 900, but "100" would reach
        /// 0, so Down leaves it unchanged.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void tbVolume_KeyDown(object sender, System.Windows.Forms.KeyEventArgs e)
        {
            try
            {
                long volume;
                switch (e.KeyCode)
                {
                    case System.Windows.Forms.Keys.Return:
                    case System.Windows.Forms.Keys.Right:
                        // TryParse leaves volume at 0 on blank or non-numeric text, so such input
                        // counts as not positive.
                        long.TryParse(nudVolume.Text.Replace(",", ""), out volume);
                        if (volume > 0)
                            nudPrice.Focus();
                        else
                            nudVolume.Select(0, nudVolume.Text.Length);

                        e.SuppressKeyPress = true;
                        break;
                    case System.Windows.Forms.Keys.Left:
                        if (chkNVDR.Visible)
                            chkNVDR.Focus();
                        else
                            cbStock.Focus();
                        e.SuppressKeyPress = true;
                        break;
                    case System.Windows.Forms.Keys.Up:
                        long.TryParse(nudVolume.Text.Replace(",", ""), out volume);
                        volume += (_stockInfo != null) ? _stockInfo.BoardLot : 0;
                        nudVolume.Text = Utilities.VolumeFormat(volume, true);
                        nudVolume.Select(0, nudVolume.Text.Length);
                        e.SuppressKeyPress = true;
                        break;
                    case System.Windows.Forms.Keys.Down:
                        long.TryParse(nudVolume.Text.Replace(",", ""), out volume);
                        volume -= (_stockInfo != null) ? _stockInfo.BoardLot : 0;
                        // Down never lets the volume drop to 0 or below; the old text stays in
                        // place.
                        if (volume > 0)
                        {
                            nudVolume.Text = Utilities.VolumeFormat(volume, true);
                            nudVolume.Select(0, nudVolume.Text.Length);
                        }
                        e.SuppressKeyPress = true;
                        break;
                }
            }
            catch (Exception ex)
            {
                ShowError("tbVolume_KeyDown", ex);
            }
        }

        /// <summary>
        /// Checks a price string; on failure it fills resultMessage and, if asked, shows the
        /// message in the confirm form anchored to control. The keywords ATO, ATC, MO and ML pass
        /// as they are. A numeric value may have no decimal point or exactly two digits after it,
        /// and one digit is also accepted when BrokerId is 11. So "12" and "12.50" pass, "12.505"
        /// fails, and "12.5" fails except for broker 11.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private bool IsValidPrice(string price, bool IsShowMessage, Control control, ref string resultMessage)
        {
            try
            {
                if (price == "ATO" || price == "ATC" || price == "MO" || price == "ML")
                    return true;

                if (FormatUtil.Isnumeric(price))
                {
                    // found is -1 when there is no decimal point, which skips the digit-count
                    // checks entirely.
                    int found = price.IndexOf('.');
                    string decimalPrice = string.Empty;
                    if (found > -1)
                    {
                        decimalPrice = price.Substring(found + 1);
                        if (decimalPrice.Length < 2)
                        {
                            if (ApplicationInfo.BrokerId != 11)
                            {
                                if (IsShowMessage)
                                    ShowMessageInFormConfirm("Invalid price format [2 digits]!.", frmOrderFormConfirm.OpenStyle.ShowBox, control);
                                resultMessage = "Invalid price format [2 digits]!.";
                                return false;
                            }
                        }
                        if (decimalPrice.Length > 2)
                        {
                            if (IsShowMessage)
                                ShowMessageInFormConfirm("Invalid price format [2 digits]!.", frmOrderFormConfirm.OpenStyle.ShowBox, control);
                            resultMessage = "Invalid price format [2 digits]!.";
                            return false;
                        }
                    }
                }
                else
                {
                    if (IsShowMessage)
                        ShowMessageInFormConfirm("Invalid price.", frmOrderFormConfirm.OpenStyle.ShowBox, control);
                    resultMessage = "Invalid price.";
                    return false;
                }
            }
            catch (Exception ex)
            {
                ShowError("IsValidPrice", ex);
            }

            return true;
        }

        /// <summary>
        /// Shows or hides the centered loading label, and only does so when splash support is "Y".
        /// Calls from a worker thread re-enter through Invoke so that controls are touched on the
        /// UI thread. With isAutoClose the label hides itself after 500 ms through tmCloseSplash,
        /// which is created on first use.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void ShowSplash(bool visible, string message, bool isAutoClose = false)
        {
            if (this.InvokeRequired)
            {
                this.Invoke(new ShowSplashCallBack(ShowSplash), visible, message, isAutoClose);
                return;
            }

            if (ApplicationInfo.SuuportSplash == "Y")
            {
                try
                {
                    if (visible)
                    {
                        lbLoading.Text = message;
                        // Centering uses the label's size after the new text is set; a width of
                        // 400 and a label of 100 put Left at 150.
                        lbLoading.Left = (this.Width - lbLoading.Width) / 2;
                        lbLoading.Top = (this.Height - lbLoading.Height) / 2;
                        lbLoading.Visible = true;
                        lbLoading.BringToFront();

                        if (isAutoClose)
                        {
                            if (tmCloseSplash == null)
                            {
                                tmCloseSplash = new System.Windows.Forms.Timer();
                                tmCloseSplash.Interval = 500;
                                tmCloseSplash.Tick += new EventHandler(tmCloseSplash_Tick);
                            }
                            // Turning the timer off and on restarts the countdown, so a new
                            // message gets the full 500 ms even if an earlier one was pending.
                            tmCloseSplash.Enabled = false;
                            tmCloseSplash.Enabled = true;
                        }
                    }
                    else
                    {
                        lbLoading.Visible = false;
                    }
                }
                catch (Exception ex)
                {
                    ShowError("ShowSplash", ex);
                }
            }
        }

        /// <summary>
        /// Works as a one-shot: the timer disables itself before hiding the label, so it does not
        /// fire again until ShowSplash re-enables it.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void tmCloseSplash_Tick(object sender, EventArgs e)
        {
            tmCloseSplash.Enabled = false;
            ShowSplash(false, "", false);
        }

        /// <summary>
        /// Applies ApplicationInfo's current account to the account combo without treating it as a
        /// user change. IsRaiseEventAccountChanged is cleared so that SwitchAccount does not raise
        /// OnAccountChangedEvent for this switch.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public void SetSwitchAccount()
        {
            if (cbAccount.InvokeRequired)
            {
                cbAccount.Invoke(new MethodInvoker(SetSwitchAccount));
                return;
            }
            IsRaiseEventAccountChanged = false;
            IsSwitchAccountComplete = true;
            if (!string.IsNullOrEmpty(ApplicationInfo.AccInfo.CurrentAccount))
            {
                // The handler is detached while the text is set so that it does not restart
                // timerSwitchAccount; SwitchAccount is then run directly.
                cbAccount.SelectedIndexChanged -= cbAccount_SelectedIndexChanged;
                cbAccount.Text = ApplicationInfo.AccInfo.CurrentAccount;
                cbAccount.SelectedIndexChanged += cbAccount_SelectedIndexChanged;
                SwitchAccount();
            }
            else
            {
                // With no current account the first entry is selected; this may raise
                // SelectedIndexChanged and so start the debounced switch.
                cbAccount.SelectedIndex = 0;
            }
            StartTimerLoadCredit();
        }

        /// <summary>
        /// Fires after the account combo settles. SwitchAccount stops this timer first, so a burst
        /// of selection changes produces one switch.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void timerSwitchAccount_Tick(object sender, EventArgs e)
        {
            SwitchAccount();
        }

        /// <summary>
        /// Makes the account in the combo the current account and reconfigures the control for it.
        /// Market "E" marks an equity account and "T" a non-equity one. Any other market code
        /// returns early, with no layout change and no account-changed event. Both known markets
        /// end by running SwitchMarket, SetResize and the credit-load timer, so the fields shown as
        /// "Loading..." are refilled later.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public void SwitchAccount()
        {
            if (cbAccount.InvokeRequired)
            {
                cbAccount.Invoke(new MethodInvoker(SwitchAccount));
                return;
            }

            try
            {
                timerSwitchAccount.Stop();

                // GetAccount strips the display suffix, so "1234567 (Name)" is stored as
                // "1234567".
                ApplicationInfo.AccInfo.CurrentAccount = GetAccount(cbAccount.Text.Trim());
                if (ApplicationInfo.AccInfo.Items.ContainsKey(ApplicationInfo.AccInfo.CurrentAccount))
                {
                    string accMarket = ApplicationInfo.AccInfo.Items[ApplicationInfo.AccInfo.CurrentAccount].Market;
                    if (accMarket == "E")
                        ApplicationInfo.IsEquityAccount = true;
                    else if (accMarket == "T")
                        ApplicationInfo.IsEquityAccount = false;
                    else
                        return;

                    tbBuyLimit.Text = "Loading...";
                    tbOnHand.Text = "Loading...";
                    if (ApplicationInfo.IsEquityAccount)
                    {
                        ItemInfo aInfo;
                        if (ApplicationInfo.AccInfo.Items.TryGetValue(ApplicationInfo.AccInfo.CurrentAccount, out aInfo))
                        {
                            // The web service is queried only while the account type is blank, so
                            // an account whose type is already filled skips the request.
                            if (aInfo.AccountType == string.Empty)
                            {
                                // The parameter list holding the account number is packed and
                                // AES-encrypted before the call. res is a serialized DataSet, and
                                // an empty reply leaves the type, flag and fees unchanged.
                                string res = ApplicationInfo.WebOrderService.RetrieveInformation("getswitchaccountinfo", telleRex.EncryptAES(ApplicationInfo.PackParameter(new string[] { ApplicationInfo.AccInfo.CurrentAccount }), ApplicationInfo.AESKEY, "ACCESS_KEY_PLACEHOLDER", 1, 2), ApplicationInfo.KEY_ID);

                                if (!string.IsNullOrEmpty(res))
                                {
                                    using (DataSet ds = new DataSet())
                                    {
                                        MyDataHelper.StringToDataSet(res, ds);
                                        // Row 0 of table INFO gives the account type and the PC
                                        // flag, which is later used to choose the internet user.
                                        if (ds != null && ds.Tables.Contains("INFO") && ds.Tables["INFO"].Rows.Count > 0)
                                        {
                                            aInfo.AccountType = ds.Tables["INFO"].Rows[0]["sAccType"].ToString().Trim();
                                            aInfo.PcFlag = ds.Tables["INFO"].Rows[0]["sPC"].ToString();
                                        }

                                        // Fee columns depend on the front system. FIS reads
                                        // trading and clearing fees and zeroes settlement; EFIN
                                        // reads all four; any other system reads trading, clearing
                                        // and settlement and zeroes regulatory. A failed TryParse
                                        // writes 0 to that fee.
                                        if (ApplicationInfo.FrontSystem == ApplicationInfo.SystemType.FIS)
                                        {
                                            if (ds != null && ds.Tables.Contains("COMM_RATE") && ds.Tables["COMM_RATE"].Rows.Count > 0)
                                            {
                                                DataRow drCommInfo = ds.Tables["COMM_RATE"].Rows[0];
                                                decimal.TryParse(drCommInfo["trading_fee"].ToString(), out aInfo.TradingFee);
                                                decimal.TryParse(drCommInfo["clearing_fee"].ToString(), out aInfo.ClearingFee);
                                                aInfo.SetttlementFee = 0;
                                            }
                                        }
                                        else if (ApplicationInfo.FrontSystem == ApplicationInfo.SystemType.EFIN)
                                        {
                                            if (ds != null && ds.Tables.Contains("COMM_RATE") && ds.Tables["COMM_RATE"].Rows.Count > 0)
                                            {
                                                DataRow drCommInfo = ds.Tables["COMM_RATE"].Rows[0];
                                                decimal.TryParse(drCommInfo["trading_fee"].ToString(), out aInfo.TradingFee);
                                                decimal.TryParse(drCommInfo["clearing_fee"].ToString(), out aInfo.ClearingFee);
                                                decimal.TryParse(drCommInfo["reguratory_fee"].ToString(), out aInfo.ReguratoryFee);
                                                decimal.TryParse(drCommInfo["setttlement_fee"].ToString(), out aInfo.SetttlementFee);
                                            }
                                        }
                                        else
                                        {
                                            if (ds != null && ds.Tables.Contains("COMM_RATE") && ds.Tables["COMM_RATE"].Rows.Count > 0)
                                            {
                                                DataRow drCommInfo = ds.Tables["COMM_RATE"].Rows[0];
                                                decimal.TryParse(drCommInfo["trading_fee"].ToString(), out aInfo.TradingFee);
                                                decimal.TryParse(drCommInfo["clearing_fee"].ToString(), out aInfo.ClearingFee);
                                                aInfo.ReguratoryFee = 0;
                                                decimal.TryParse(drCommInfo["setttlement_fee"].ToString(), out aInfo.SetttlementFee);
                                            }
                                        }

                                        // The parameter replaces any one set by an earlier fetch,
                                        // so the URL carries a single txtParam.
                                        if (ds != null && ds.Tables.Contains("eservice") && ds.Tables["eservice"].Rows.Count > 0)
                                            ApplicationInfo.EserviceServer = ApplicationInfo.EserviceServer.Split(new string[] { "?txtParam=" }, StringSplitOptions.None)[0] + "?txtParam=" + ds.Tables["eservice"].Rows[0]["control_value"].ToString().Trim();
                                        ds.Clear();
                                    }
                                }
                            }

                            ApplicationInfo.AccInfo.CurrentAccountType = aInfo.AccountType;

                            // Short and Cover appear only when SBL support is on and the current
                            // account is a credit-balance account; the four side buttons then
                            // share the width.
                            if (ApplicationInfo.SuuportSBL == "Y" && ApplicationInfo.AccInfo.IsCurrAccCreditBalance)
                            {
                                btnShort.Visible = true;
                                btnCover.Visible = true;

                                int actualXPosition = btnBuy.Location.X;
                                // Each button is 23% of the client width less 26, placed 10 pixels
                                // after the previous one; a 426-pixel client gives (426 − 26) ×
                                // 0.23 = 92 pixels per button.
                                btnBuy.SetBounds(actualXPosition, 48, (int)((this.ClientSize.Width - 26) * 0.23), _diffHightConfirmBox);

                                actualXPosition = btnBuy.Right;
                                btnSell.SetBounds(actualXPosition + 10, 47, (int)((this.ClientSize.Width - 26) * 0.23), _diffHightConfirmBox);

                                actualXPosition = btnSell.Right;
                                btnCover.SetBounds(actualXPosition + 10, 47, (int)((this.ClientSize.Width - 26) * 0.23), _diffHightConfirmBox);

                                actualXPosition = btnCover.Right;
                                btnShort.SetBounds(actualXPosition + 10, 47, (int)((this.ClientSize.Width - 26) * 0.23), _diffHightConfirmBox);
                            }
                            else
                            {
                                btnShort.Visible = false;
                                btnCover.Visible = false;

                                int actualXPosition = btnBuy.Location.X;
                                // With two buttons, each takes 48% of the client width, which is
                                // 192 pixels for a 400-pixel client.
                                btnBuy.SetBounds(btnBuy.Location.X, 47, (int)(this.ClientSize.Width * 0.48), _diffHightConfirmBox);

                                actualXPosition = btnBuy.Right;
                                btnSell.SetBounds(actualXPosition + 10, 47, (int)(this.ClientSize.Width * 0.48), _diffHightConfirmBox);

                                // A short or cover side cannot stay selected once its buttons are
                                // hidden, so the side falls back to Buy.
                                if (_showSide == "H" || _showSide == "C")
                                    SetColorBySide("B");
                            }

                            // PC flag M or U selects the mutual internet user for this account;
                            // any other value, including blank, uses the regular one.
                            if (aInfo.PcFlag == "M" || aInfo.PcFlag == "U")
                                ApplicationInfo.AccInfo.CurrInternetUser = ApplicationInfo.AccInfo.InternetMutualUser;
                            else
                                ApplicationInfo.AccInfo.CurrInternetUser = ApplicationInfo.AccInfo.InternetUser;

                            // The order-number list is cleared under its SyncRoot, which drops the
                            // numbers collected for the previous account.
                            lock (((ICollection)ApplicationInfo.AutoGetOrderNoList).SyncRoot)
                            {
                                ApplicationInfo.AutoGetOrderNoList.Clear();
                            }
                            SwitchMarket();
                            SetResize();
                            StartTimerLoadCredit();
                        }
                        else
                        {
                            // When the account details cannot be read, the credit figures are
                            // reset to zero and the empty values are shown.
                            ApplicationInfo.AutoGetOrderNoList.Clear();
                            _creditType = 0;
                            _buyCreditLimit = 0;
                            _totalCreditLimit = 0;
                            if (_tdsCredit != null)
                                _tdsCredit.Clear();
                            ShowCreditValueEquity();
                        }
                    }
                    else
                    {
                        SwitchMarket();
                        SetResize();
                        StartTimerLoadCredit();
                    }

                    // Raised only when the switch came from the user changing the combo, which is
                    // when cbAccount_SelectedIndexChanged sets the flag. It fires for equity and
                    // non-equity accounts alike.
                    if (IsRaiseEventAccountChanged && OnAccountChangedEvent != null)
                        OnAccountChangedEvent(ApplicationInfo.AccInfo.CurrentAccount, ApplicationInfo.AccInfo.CurrentAccountType);
                }
            }
            catch (Exception ex)
            {
                ShowError("SwitchAccount", ex);
            }
        }

        /// <summary>
        /// Returns the text before the first "(", minus the character right before it and any
        /// surrounding spaces, so "1234567 (Name)" gives "1234567". Text without "(" is returned
        /// unchanged. If an exception occurs, it is reported and the original text is returned.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private string GetAccount(string text)
        {
            try
            {
                int i = text.IndexOf("(");
                if (i > -1)
                    return text.Substring(0, i - 1).Trim();
                else
                    return text;
            }
            catch (Exception ex)
            {
                ShowError("GetAccount", ex);
            }

            return text;
        }

        /// <summary>
        /// Resets the input area for the current market. Only equity accounts have work here; for
        /// any other account, layout is merely suspended and resumed. For equity it shows the
        /// buy-limit and on-hand fields, clears inputs through DoClear and reapplies visible
        /// controls and side colors. It also moves focus to the symbol box when IsFocusAccount is
        /// set.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void SwitchMarket()
        {
            if (this.InvokeRequired)
            {
                this.Invoke(new MethodInvoker(SwitchMarket));
                return;
            }

            try
            {
                this.SuspendLayout();
                if (ApplicationInfo.IsEquityAccount)
                {
                    lbBuyLimit.Visible = true;
                    tbBuyLimit.Visible = true;
                    lbOnHand.Visible = true;
                    tbOnHand.Visible = true;
                    DoClear();
                    lbBuyLimit.Text = "Buy Limit";
                    lbOnHand.Text = "OnHand";
                    SetVisibleControlEquity();
                    SetColorBySide(_showSide);
                    if (IsFocusAccount)
                    {
                        cbStock.Focus();
                        cbStock.SelectAll();
                    }
                }
                this.ResumeLayout();
            }
            catch (Exception ex)
            {
                ShowError("SwitchMarket", ex);
            }
            finally
            {
                this.ResumeLayout();
            }
        }

        /// <summary>
        /// Picks a validity that fits the chosen price condition, for equity accounts only. ATO,
        /// ATC and MO set IOC through the combo's normal change handler. ML and Limit set DAY with
        /// that handler detached and disable the validity date directly.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void SetValidityByPrice()
        {
            if (ApplicationInfo.IsEquityAccount)
            {
                if (cbPriceCondition.Text == "ATO" || cbPriceCondition.Text == "ATC" || cbPriceCondition.Text == "MO")
                {
                    cbValidity.Text = "IOC";
                }
                else if (cbPriceCondition.Text == "ML" || cbPriceCondition.Text == "Limit")
                {
                    cbValidity.SelectedIndexChanged -= new EventHandler(cbValidity_SelectedIndexChanged);
                    cbValidity.Text = "DAY";
                    dtpValidityDate.Enabled = false;
                    cbValidity.SelectedIndexChanged += new EventHandler(cbValidity_SelectedIndexChanged);
                }
            }
        }

        /// <summary>
        /// Keeps the validity date and price condition consistent with the chosen validity, on the
        /// UI thread. Only DATE enables the date picker; any other validity resets it to the
        /// business date and disables it.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void SetControlByValidity()
        {
            if (this.InvokeRequired)
            {
                this.Invoke(new SetControlByValidityCallBack(SetControlByValidity));
                return;
            }

            try
            {
                string validity;
                validity = cbValidity.Text.Trim();

                if (validity == "DATE")
                {
                    dtpValidityDate.Enabled = true;
                }
                else
                {
                    dtpValidityDate.Value = ApplicationInfo.BusinessDate;
                    dtpValidityDate.Enabled = false;
                }

                string condition = cbPriceCondition.Text.Trim();
                // The condition handler is detached so that resetting the condition to Limit does
                // not trigger its own adjustments; it is reattached afterwards.
                cbPriceCondition.SelectedIndexChanged -= new EventHandler(cbPriceCondition_SelectedIndexChanged);
                // ATO and ATC require IOC, and MO accepts IOC or FOK; any other pairing turns the
                // condition back into Limit, so ATO with DAY becomes Limit.
                if (condition == "ATO" || condition == "ATC")
                {
                    if (validity != "IOC")
                        cbPriceCondition.Text = "Limit";
                }
                else if (condition == "MO")
                {
                    if (validity != "IOC" && validity != "FOK")
                        cbPriceCondition.Text = "Limit";
                }

                cbPriceCondition.SelectedIndexChanged += new EventHandler(cbPriceCondition_SelectedIndexChanged);
            }
            catch (Exception ex)
            {
                ShowError("SetControlByValidity", ex);
            }
        }

        /// <summary>
        /// Short and cover sides are kept only when SBL is supported and the account type is "B";
        /// otherwise the remembered side is cleared. After initialization it also unchecks NVDR,
        /// shows the pincode, send and clear controls, and refills the pincode with the last one
        /// entered.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public void SetVisibleControlEquity()
        {
            try
            {
                if (!(ApplicationInfo.SuuportSBL == "Y" && ApplicationInfo.AccInfo.CurrentAccountType == "B"))
                {
                    if (_showSide == "C" || _showSide == "H")
                        _showSide = string.Empty;
                }

                if (_isInit)
                {
                    chkNVDR.Checked = false;
                    
                    tbPincode.Visible = true;

                    btnSend.Visible = true;
                    btnClear.Visible = true;
                    tbPincode.Text = ApplicationInfo.UserPincodeLastEntry;
                }
            }
            catch (Exception ex)
            {
                ShowError("SetVisibleControlEquity", ex);
            }
        }

        /// <summary>
        /// Reads the drop payload as a DragItemData stored under its type's full name, and its text
        /// becomes the symbol. A payload of another type throws, and the exception is reported
        /// through ShowError.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void cbStock_DragDrop(object sender, DragEventArgs e)
        {
            try
            {
                DragItemData itemd = (DragItemData)e.Data.GetData(typeof(DragItemData).ToString());
                cbStock.Text = itemd.DragText;
                cbStock.Focus();
            }
            catch (Exception ex)
            {
                ShowError("cbStock_DragDrop", ex);
            }
        }

        /// <summary>
        /// Every drag over the symbol box is offered as a move, whatever the data.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void cbStock_DragEnter(object sender, DragEventArgs e)
        {
            e.Effect = DragDropEffects.Move;
        }

        /// <summary>
        /// Right accepts the symbol only if the stock list knows it (Number above 0), sets it as
        /// current and moves to the NVDR box. An unknown symbol reverts to the previous stock, or
        /// to blank, and stays selected for retyping. Return and Down pass the typed symbol to
        /// SetCurrentSymbol without this check. End, Home and Left are swallowed, and Up keeps its
        /// default behavior.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void cbStock_KeyDown(object sender, System.Windows.Forms.KeyEventArgs e)
        {
            try
            {
                switch (e.KeyCode)
                {
                    case Keys.Right:
                        if (cbStock.Text.Trim() != string.Empty)
                        {
                            StockInformation si = ApplicationInfo.StockInfo[cbStock.Text.Trim()];
                            if (si.Number > 0)
                            {
                                _stockInfo = si;
                                SetCurrentSymbol(_stockInfo.Symbol);
                                chkNVDR.Focus();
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
                           
                        }
                        e.SuppressKeyPress = true;
                        break;
                    case Keys.Return:
                    case Keys.Down:
                        if (cbStock.Text.Trim() != string.Empty)
                            SetCurrentSymbol(cbStock.Text.Trim());
                        e.SuppressKeyPress = true;
                        break;
                    case Keys.End:
                    case Keys.Home:
                    case Keys.Left:
                        e.SuppressKeyPress = true;
                        break;
                    case Keys.Up:
                        break;
                }
            }
            catch (Exception ex)
            {
                ShowError("cbStock_KeyDown", ex);
            }
        }

        /// <summary>
        /// Upper-cases each typed character so that symbols are entered in upper case.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void cbStock_KeyPress(object sender, KeyPressEventArgs e)
        {
            try
            {
                e.KeyChar = Convert.ToChar(e.KeyChar.ToString().ToUpper());
            }
            catch (Exception ex)
            {
                ShowError("cbStock_KeyPress", ex);
            }
        }

        /// <summary>
        /// May be raised off the UI thread. BeginInvoke queues the update without waiting, and the
        /// queued call then shows the last entered pincode.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void ApplicationInfo_OnPincodeChanged()
        {
            try
            {
                if (this.InvokeRequired)
                    this.BeginInvoke(new MethodInvoker(ApplicationInfo_OnPincodeChanged));
                else
                    tbPincode.Text = ApplicationInfo.UserPincodeLastEntry;
            }
            catch (Exception ex)
            {
                ShowError("OnPincodeChanged", ex);
            }
        }

        /// <summary>
        /// Reports an exception to ExceptionManager with the current time, this control's name and
        /// the label of the failing function.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void ShowError(string functionName, Exception ex)
        {
            ExceptionManager.Show(new ErrorItem(DateTime.Now, this.Name, functionName, ex.Message, ex.ToString()));

            // This also goes to the optional OnMsgLogEvent callback as "name:function:message".
            if (OnMsgLogEvent != null)
                OnMsgLogEvent(this.Name + ":" + functionName + ":" + ex.Message);
        }

        /// <summary>
        /// Sets the indicator color: lime when connected and active, gray when connected but
        /// inactive, and red when disconnected regardless of isActive.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public void UpdateRealtimeStatus(bool connected, bool isActive)
        {
            if (connected)
                if (isActive)
                    lbRealtime.BackColor = System.Drawing.Color.Lime;
                else
                    lbRealtime.BackColor = System.Drawing.Color.Gray;
            else
                lbRealtime.BackColor = System.Drawing.Color.Red;
        }

        /// <summary>
        /// Computes the next valid price after the price spinner has moved one Increment. It undoes
        /// the spinner's own step, then adds GetNextSpreadUp or subtracts GetNextSpreadDown for the
        /// stock, and clamps the result to Ceiling or Floor. Moving up to 10.01 from 10.00 with
        /// Increment 0.01 gives v = 10.00; if the spread step there is 0.10, the result is 10.10,
        /// or Ceiling if that is lower. An unknown stock, another control or any exception returns
        /// 0.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private decimal GetPrice(object objPrice, bool isIncrease)
        {
            decimal i = 0;
            try
            {
                string symbol = string.Empty, v = string.Empty;
                if (objPrice == nudPrice)
                {
                    symbol = cbStock.Text.Trim().ToUpper();
                    // For an increase the increment is subtracted, and for a decrease it is added
                    // back; either way this restores the value from before the spin.
                    v = (nudPrice.Value - (isIncrease ? nudPrice.Increment : -nudPrice.Increment)).ToString();
                }

                StockInformation s = ApplicationInfo.StockInfo[symbol];
                if (s != null && s.Number > 0)
                {
                    if (Decimal.TryParse(v, out i))
                    {
                        if (isIncrease)
                        {
                            i += Utilities.GetNextSpreadUp(s, i);
                            if (i > s.Ceiling)
                                i = s.Ceiling;
                        }
                        else
                        {
                            i -= Utilities.GetNextSpreadDown(s, i);
                            if (i < s.Floor)
                                i = s.Floor;
                        }
                    }
                    else
                    {
                        // When the value cannot be parsed, the price falls back to the stock's
                        // prior price.
                        if (i == decimal.Zero)
                        {
                            if(s != null)
                                i = s.PriorPrice;
                        }
                    }
                    s = null;
                }

            }
            catch { }
            return i;
        }
        /// <summary>
        /// Maps the clicked side button to side code B, S, H or C and refreshes the credit display
        /// for that side. After initialization it returns focus to the symbol box.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void btnSide_Click(object sender, EventArgs e)
        {
            try
            {
                if (sender == btnBuy)
                    SetColorBySide("B");
                else if (sender == btnSell)
                    SetColorBySide("S");
                else if (sender == btnShort)
                    SetColorBySide("H");
                else if (sender == btnCover)
                    SetColorBySide("C");
                
                ShowCreditValueEquity();

                if (_isInit)
                    cbStock.Focus();
            }
            catch (Exception ex)
            {
                ShowError("cbSide_SelectedIndexChanged", ex);
            }
        }

        /// <summary>
        /// Return moves to the price and Right to the iceberg box, each only when a positive volume
        /// is parsed; otherwise the volume text is reselected. Left goes to NVDR when it is
        /// visible, else to the symbol. Other keys keep the spinner's default handling.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void nudVolume_KeyDown(object sender, System.Windows.Forms.KeyEventArgs e)
        {
            try
            {
                long volume;
                switch (e.KeyCode)
                {
                    case System.Windows.Forms.Keys.Return:
                        long.TryParse(nudVolume.Text.Replace(",", ""), out volume);
                        if (volume > 0)
                            nudPrice.Focus();
                        else
                            nudVolume.Select(0, nudVolume.Text.Length);

                        e.SuppressKeyPress = true;
                        break;
                    case System.Windows.Forms.Keys.Right:
                        long.TryParse(nudVolume.Text.Replace(",", ""), out volume);
                        if (volume > 0)
                            tbIceberg.Focus();
                        else
                            nudVolume.Select(0, nudVolume.Text.Length);
                        e.SuppressKeyPress = true;
                        break;
                    case System.Windows.Forms.Keys.Left:
                        if (chkNVDR.Visible)
                            chkNVDR.Focus();
                        else
                            cbStock.Focus();
                        e.SuppressKeyPress = true;
                        break;
                }
            }
            catch (Exception ex)
            {
                ShowError("cbStock_KeyDown", ex);
            }
        }
        #endregion

        /// <summary>
        /// After initialization, a user change of account restarts timerSwitchAccount so that the
        /// switch runs once the selection settles, and marks the switch as user-driven. While the
        /// session is locked, no switch starts and OnSessionLockEvent asks for a new login.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void cbAccount_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (_isInit)
            {
                if (!ApplicationInfo.SessionLock)
                {
                    IsRaiseEventAccountChanged = true;
                    timerSwitchAccount.Stop();
                    timerSwitchAccount.Start();
                }
                else
                {
                    if (OnSessionLockEvent != null)
                        OnSessionLockEvent(true, "Session locked please Re-Login!!!");
                }
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public void RemoveText(object sender, EventArgs e)
        {

        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public void AddText(object sender, EventArgs e)
        {
            
        }

        /// <summary>
        /// Turns spinner clicks into spread-aware steps. Both handlers are detached while Text and
        /// Value are rewritten so the writes do not re-enter, and they are reattached at the end.
        /// With no previous value, typed numeric text becomes the value, or an empty box is filled
        /// with the last sale price, or the prior price if there has been no sale. Otherwise the
        /// direction of change against oldPriceValue picks GetPrice up or down and sets the
        /// condition to Limit.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void nudPrice_ValueChanged(object sender, EventArgs e)
        {
            nudPrice.TextChanged -= new EventHandler(nudPrice_TextChanged);
            nudPrice.ValueChanged -= new EventHandler(nudPrice_ValueChanged);
            if (oldPriceValue == decimal.Zero)
            {
                if (nudPrice.Text != string.Empty)
                {
                    if (FormatUtil.Isnumeric(nudPrice.Text))
                        nudPrice.Value = Convert.ToDecimal(nudPrice.Text);
                    
                }
                else
                {
                    if (_stockInfo != null)
                    {
                        cbPriceCondition.Text = "Limit";
                        decimal price = ((_stockInfo.LastSalePrice != decimal.Zero) ? _stockInfo.LastSalePrice : _stockInfo.PriorPrice);
                        nudPrice.Text = Utilities.PriceFormat(price);
                        nudPrice.Value = price;
                    }
                }
            }
            else
            {
                if (nudPrice.Value > oldPriceValue)
                {
                    cbPriceCondition.Text = "Limit";
                    decimal price = GetPrice(nudPrice, true);

                    nudPrice.Text = Utilities.PriceFormat(price);
                    nudPrice.Value = price;
                }
                else if (nudPrice.Value < oldPriceValue)
                {
                    cbPriceCondition.Text = "Limit";
                    decimal price = GetPrice(nudPrice, false);

                    nudPrice.Text = Utilities.PriceFormat(price);
                    nudPrice.Value = price;
                }
            }

            nudPrice.Focus();
            nudPrice.Select(nudPrice.Text.Length, 0);
            // oldPriceValue records the settled value that the next change is compared against; a
            // change to an equal value leaves the price as it is.
            oldPriceValue = nudPrice.Value;
            nudPrice.TextChanged += new EventHandler(nudPrice_TextChanged);
            nudPrice.ValueChanged += new EventHandler(nudPrice_ValueChanged);
        }
    }
}
