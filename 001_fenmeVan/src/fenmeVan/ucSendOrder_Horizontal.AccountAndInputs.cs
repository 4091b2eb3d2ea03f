#define DEBUG

using System;
using System.Windows.Forms;
using System.Configuration;
using System.Data;
using fenriVan.Common.NASDAQ.BIZ;
using StockList = fenmeVan.Information.StockList;
using fenriVan.Control.NASDAQ.IntzaGrid;
using fenmeVan.Information;
using System.IO.Compression;
using System.Drawing;

namespace fenmeVan
{
    public partial class ucSendOrder_Horizontal : UserControl
    {
        #region splash
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void tmCloseSplash_Tick(object sender, EventArgs e)
        {
            tmCloseSplash.Enabled = false;
            ShowSplash(false, "", false);
        }
        #endregion
        #region switch account
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public void SetSwitchAccount()
        {
            if (cbAccount.InvokeRequired)
            {
                cbAccount.Invoke(new MethodInvoker(SetSwitchAccount));
            }
            else
            {
                this.IsRaiseEventAccountChanged = false;
                this.IsSwitchAccountComplete = true;
                if (!string.IsNullOrEmpty(ApplicationInfo.AccInfo.CurrentAccount))
                {
                    cbAccount.SelectedIndexChanged -= new EventHandler(this.cbAccount_SelectedIndexChanged);
                    cbAccount.Text = ApplicationInfo.AccInfo.CurrentAccount;
                    cbAccount.SelectedIndexChanged += new EventHandler(this.cbAccount_SelectedIndexChanged);
                    SwitchAccount();
                }
                else
                {
                    cbAccount.SelectedIndex = 0;
                }

                StartTimerLoadCredit();
            }
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void timerSwitchAccount_Tick(System.Object sender, System.EventArgs e)
        {
            SwitchAccount();
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public void SwitchAccount()
        {
            if (cbAccount.InvokeRequired)
            {
                cbAccount.Invoke(new MethodInvoker(SwitchAccount));
            }
            else
            {
                try
                {
                    timerSwitchAccount.Stop();
                    ApplicationInfo.AccInfo.CurrentAccount = GetAccount(cbAccount.Text.Trim());
                    if (ApplicationInfo.AccInfo.Items.ContainsKey(ApplicationInfo.AccInfo.CurrentAccount))
                    {
                        string market = ApplicationInfo.AccInfo.Items[ApplicationInfo.AccInfo.CurrentAccount].Market;
                        if (market == "E")
                        {
                            ApplicationInfo.IsEquityAccount = true;
                        }
                        else if (market == "T")
                        {
                            ApplicationInfo.IsEquityAccount = false;
                        }
                        else
                        {
                            return;
                        }

                        tbBuyLimit.Text = "Loading...";
                        tbOnHand.Text = "Loading...";
                        if (ApplicationInfo.IsEquityAccount)
                        {
                            if (ApplicationInfo.AccInfo.Items.TryGetValue(ApplicationInfo.AccInfo.CurrentAccount, out AccountInfo.ItemInfo _item))
                            {
                                if (_item.AccountType == string.Empty)
                                {
                                    string resultXMLString = ApplicationInfo.WebOrderService.RetrieveInformation("getswitchaccountinfo", ApplicationInfo.PackParameter(new string[] { ApplicationInfo.AccInfo.CurrentAccount }).EncryptAES(ApplicationInfo.AESKEY, "AES_IV_PLACEHOLD"), ApplicationInfo.KEY_ID);
                                    if (!string.IsNullOrEmpty(resultXMLString))
                                    {
                                        using (DataSet ds = new DataSet())
                                        {
                                            MyDataHelper.StringToDataSet(resultXMLString, ds);
                                            if (ds != null && ds.Tables.Contains("INFO") && ds.Tables["INFO"].Rows.Count > 0)
                                            {
                                                _item.AccountType = ds.Tables["INFO"].Rows[0]["sAccType"].ToString().Trim();
                                                _item.PcFlag = ds.Tables["INFO"].Rows[0]["sPC"].ToString();
                                            }

                                            if (ApplicationInfo.FrontSystem == ApplicationInfo.SystemType.FIS)
                                            {
                                                if (ds != null && ds.Tables.Contains("COMM_RATE") && ds.Tables["COMM_RATE"].Rows.Count > 0)
                                                {
                                                    DataRow dr = ds.Tables["COMM_RATE"].Rows[0];
                                                    decimal.TryParse(dr["trading_fee"].ToString(), out _item.TradingFee);
                                                    decimal.TryParse(dr["clearing_fee"].ToString(), out _item.ClearingFee);
                                                    _item.SetttlementFee = decimal.Zero;
                                                }
                                            }
                                            else if (ApplicationInfo.FrontSystem == ApplicationInfo.SystemType.EFIN)
                                            {
                                                if (ds != null && ds.Tables.Contains("COMM_RATE") && ds.Tables["COMM_RATE"].Rows.Count > 0)
                                                {
                                                    DataRow dr = ds.Tables["COMM_RATE"].Rows[0];
                                                    decimal.TryParse(dr["trading_fee"].ToString(), out _item.TradingFee);
                                                    decimal.TryParse(dr["clearing_fee"].ToString(), out _item.ClearingFee);
                                                    decimal.TryParse(dr["reguratory_fee"].ToString(), out _item.ReguratoryFee);
                                                    decimal.TryParse(dr["setttlement_fee"].ToString(), out _item.SetttlementFee);
                                                }
                                            }
                                            else
                                            {
                                                if (ds != null && ds.Tables.Contains("COMM_RATE") && ds.Tables["COMM_RATE"].Rows.Count > 0)
                                                {
                                                    DataRow dr = ds.Tables["COMM_RATE"].Rows[0];
                                                    decimal.TryParse(dr["trading_fee"].ToString(), out _item.TradingFee);
                                                    decimal.TryParse(dr["clearing_fee"].ToString(), out _item.ClearingFee);
                                                    _item.ReguratoryFee = decimal.Zero;
                                                    decimal.TryParse(dr["setttlement_fee"].ToString(), out _item.SetttlementFee);
                                                }
                                            }
                                            if (ds != null && ds.Tables.Contains("eservice") && ds.Tables["eservice"].Rows.Count > 0)
                                            {
                                                ApplicationInfo.EserviceServer = ApplicationInfo.EserviceServer.Split(new string[] { "?txtParam=" }, StringSplitOptions.None)[0] + "?txtParam=" + ds.Tables["eservice"].Rows[0]["control_value"].ToString().Trim();
                                            }
                                            ds.Clear();
                                        }
                                    }
                                }
                                ApplicationInfo.AccInfo.CurrentAccountType = _item.AccountType;

                                if (ApplicationInfo.SuuportSBL == "Y" && ApplicationInfo.AccInfo.IsCurrAccCreditBalance)
                                {
                                    if (!cbSide.Items.Contains("Cover"))
                                        cbSide.Items.Add("Cover");

                                    if (!cbSide.Items.Contains("Short"))
                                        cbSide.Items.Add("Short");
                                }
                                else
                                {
                                    if (cbSide.Items.Contains("Cover"))
                                        cbSide.Items.Remove("Cover");
                                    if (cbSide.Items.Contains("Short"))
                                        cbSide.Items.Remove("Short");
                                    if (_showSide == "H" || _showSide == "C")
                                    {
                                        SetColorBySide("B");
                                    }
                                }

                                if (_item.PcFlag == "M" || _item.PcFlag == "U")
                                    ApplicationInfo.AccInfo.CurrInternetUser = ApplicationInfo.AccInfo.InternetMutualUser;
                                else
                                    ApplicationInfo.AccInfo.CurrInternetUser = ApplicationInfo.AccInfo.InternetUser;

                                lock (((System.Collections.ICollection)ApplicationInfo.AutoGetOrderNoList).SyncRoot)
                                {
                                    ApplicationInfo.AutoGetOrderNoList.Clear();
                                }

                                SwitchMarket();
                                SetResize();

                                StartTimerLoadCredit();
                            }
                            else
                            {
                                ApplicationInfo.AutoGetOrderNoList.Clear();
                                _creditType = 0;
                                _buyCreditLimit = decimal.Zero;
                                _totalCreditLimit = decimal.Zero;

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

                        ViewOrderBoxHorizontal.Reload();
                        if (portfolio != null)
                            portfolio.Init();
                        if (viewOrder != null)
                            viewOrder.Init();
                        if (IsRaiseEventAccountChanged && OnAccountChangedEvent != null)
                        { OnAccountChangedEvent(ApplicationInfo.AccInfo.CurrentAccount, ApplicationInfo.AccInfo.CurrentAccountType); }
                    }
                }
                catch (Exception ex)
                {
                    ShowError("SwitchAccount", ex);
                }
            }
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private string GetAccount(string text)
        {
            try
            {
                int indexOf = text.IndexOf("(");
                if (indexOf > -1)
                {
                    return text.Substring(0, indexOf - 1).Trim();
                }
                else
                {
                    return text;
                }
            }
            catch (Exception ex)
            {
                ShowError("GetAccount", ex);
            }
            return text;
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void SwitchMarket()
        {
            if (InvokeRequired)
            {
                Invoke(new MethodInvoker(SwitchMarket));
            }
            else
            {
                try
                {
                    SuspendLayout();

                    if (ApplicationInfo.IsEquityAccount)
                    {
                        lbBuyLimit.Visible = true;
                        tbBuyLimit.Visible = true;
                        lbOnHand.Visible = true;
                        tbOnHand.Visible = true;
                        DoClear();
                        SetVisibleControlEquity();
                        SetColorBySide(_showSide);
                        if (IsFocusAccount)
                        {
                            cbStock.Focus();
                            this.cbStock.SelectAll();
                        }
                    }
                    ResumeLayout();
                }
                catch (Exception ex)
                {
                    ShowError("SwitchMarket", ex);
                }
                finally
                {
                    ResumeLayout();
                }
            }
        }
        #endregion

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void SetValidityByPrice()
        {
            if (ApplicationInfo.IsEquityAccount)
            {
                if (this.cbPriceCondition.Text == "ATO" || this.cbPriceCondition.Text == "ATC" || this.cbPriceCondition.Text == "MO")
                {
                    this.cbValidity.Text = "IOC";
                }
                else if (this.cbPriceCondition.Text == "ML" || this.cbPriceCondition.Text == "Limit")
                {
                    this.cbValidity.SelectedIndexChanged -= new EventHandler(this.cbValidity_SelectedIndexChanged);
                    this.cbValidity.Text = "DAY";
                    this.dtpValidityDate.Enabled = false;
                    this.cbValidity.SelectedIndexChanged += new EventHandler(this.cbValidity_SelectedIndexChanged);
                }
            }
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void SetControlByValidity()
        {
#if DEBUG
            if (this.InvokeRequired)
                this.Invoke(new SetControlByValidityCallBack(SetControlByValidity));
            else
            {
#endif
                try
                {
                    string _validity = this.cbValidity.Text.Trim();

                    if (_validity == "DATE")
                    { this.dtpValidityDate.Enabled = true; }
                    else
                    { this.dtpValidityDate.Value = ApplicationInfo.BusinessDate; this.dtpValidityDate.Enabled = false; }

                    string _priceCondition = this.cbPriceCondition.Text.Trim();
                    this.cbPriceCondition.SelectedIndexChanged -= new EventHandler(this.cbPriceCondition_SelectedIndexChanged);
                    if ((_priceCondition == "ATO") || (_priceCondition == "ATC"))
                    {
                        if (_validity != "IOC")
                            this.cbPriceCondition.Text = "Limit";
                    }
                    else if ((_priceCondition == "MO"))
                    {
                        if (_validity != "IOC" && _validity != "FOK")
                            this.cbPriceCondition.Text = "Limit";
                    }
                    this.cbPriceCondition.SelectedIndexChanged += new EventHandler(this.cbPriceCondition_SelectedIndexChanged);
                }
                catch (Exception ex)
                {
                    ShowError("SetControlByValidity", ex);
                }
#if DEBUG
            }
#endif
        }
        #region Setting Visible Control

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public void SetVisibleControlEquity()
        {
            try
            {
                if (!(ApplicationInfo.SuuportSBL == "Y" && ApplicationInfo.AccInfo.CurrentAccountType == "B"))
                    if (_showSide == "C" || _showSide == "H")
                        _showSide = string.Empty;
                if (_isInit)
                {
                    this.chkNVDR.Checked = false;
                    this.tbPincode.Visible = true;
                    this.btnSend.Visible = true;
                    this.btnClear.Visible = true;
                    this.tbPincode.Text = ApplicationInfo.UserPincodeLastEntry;
                }
            }
            catch (Exception ex)
            {
                ShowError("SetVisibleControlEquity", ex);
            }
        }

        #endregion

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void cbStock_DragDrop(object sender, DragEventArgs e)
        {
            try
            {
                DragItemData _item = (DragItemData)e.Data.GetData(typeof(DragItemData).ToString());
                cbStock.Text = _item.DragText;
                cbStock.Focus();
            }
            catch (Exception ex)
            {
                ShowError("cbStock_DragDrop", ex);
            }
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void cbStock_DragEnter(object sender, DragEventArgs e)
        {
            e.Effect = DragDropEffects.Move;
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void cbStock_KeyDown(object sender, KeyEventArgs e)
        {
            try
            {
                switch (e.KeyCode)
                {
                    case Keys.Enter:
                    case Keys.Right:
                        {

                            if (this.cbStock.Text.Trim() != string.Empty)
                            {
                                StockList.StockInformation _stockInfo = ApplicationInfo.StockInfo[this.cbStock.Text.Trim()];
                                if (_stockInfo.Number > 0)
                                {
                                    this._stockInfo = _stockInfo;
                                    this.SetCurrentSymbol(this._stockInfo.Symbol);
                                    this.nudVolume.Focus();
                                }
                                else
                                {
                                    if (this._stockInfo != null)
                                        this.cbStock.Text = this._stockInfo.Symbol;
                                    else
                                        this.cbStock.Text = string.Empty;
                                    this.cbStock.Focus();
                                    this.cbStock.SelectAll();
                                }
                            }
                            e.SuppressKeyPress = true;
                        }
                        break;
                    case Keys.Home:
                    case Keys.End:
                    case Keys.Left:
                        {
                            e.SuppressKeyPress = true;
                        }
                        break;
                }
            }
            catch (Exception ex)
            {
                ShowError("cbStock_KeyDown", ex);
            }
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void cbStock_KeyPress(object sender, KeyPressEventArgs e)
        {
#if DEBUG
            try
            {
#endif
                e.KeyChar = System.Convert.ToChar(e.KeyChar.ToString().ToUpper());
#if DEBUG
            }
            catch (Exception ex)
            {
                ShowError("cbStock_KeyPress", ex);
            }
#endif
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void ApplicationInfo_OnPincodeChanged()
        {
            try
            {
                if (this.InvokeRequired)
                    this.BeginInvoke(new MethodInvoker(ApplicationInfo_OnPincodeChanged));
                else
                    this.tbPincode.Text = ApplicationInfo.UserPincodeLastEntry;
            }
            catch (Exception ex)
            {
                ShowError("OnPincodeChanged", ex);
            }
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public void UpdateRealtimeStatus(bool connected, bool isActive)
        {
            if (connected)
            {
                if (isActive)
                {
                    lbRealtime.BackColor = Color.Lime;
                }
                else
                {
                    lbRealtime.BackColor = Color.Gray;
                }
            }
            else
            {
                lbRealtime.BackColor = Color.Red;
            }
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private decimal GetPrice(object objPrice, bool isIncrease)
        {
            decimal newPrice = decimal.Zero;
            try
            {
                string symbol = string.Empty;
                string oldPrice = string.Empty;
                if (objPrice == this.nudPrice)
                {
                    symbol = this.cbStock.Text.Trim().ToUpper();
                    oldPrice = (this.nudPrice.Value - (isIncrease ? this.nudPrice.Increment : -this.nudPrice.Increment)).ToString();
                }

                StockList.StockInformation _stockInfo = ApplicationInfo.StockInfo[symbol];
                if (_stockInfo != null && _stockInfo.Number > 0)
                {
                    if (decimal.TryParse(oldPrice, out newPrice))
                        if (isIncrease)
                        {
                            newPrice += Utilities.GetNextSpreadUp(_stockInfo, newPrice);

                            if (newPrice > _stockInfo.Ceiling) newPrice = _stockInfo.Ceiling;
                        }
                        else
                        {
                            newPrice -= Utilities.GetNextSpreadDown(_stockInfo, newPrice);
                            if (newPrice < _stockInfo.Floor) newPrice = _stockInfo.Floor;
                        }
                        else if (newPrice == decimal.Zero)
                        {
                            if (_stockInfo != null)
                                newPrice = _stockInfo.PriorPrice;
                        }
                    _stockInfo = null;
                }
            }
            catch { }
            return newPrice;
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void cbSide_SelectedIndexChanged(object sender, EventArgs e)
        {
#if DEBUG
            try
            {
#endif
                switch (this.cbSide.Text.ToLower())
                {
                    case "buy":
                        this.SetColorBySide("B");
                        break;
                    case "sell":
                        this.SetColorBySide("S");
                        break;
                    case "short":
                        this.SetColorBySide("H");
                        break;
                    case "cover":
                        this.SetColorBySide("C");
                        break;
                }
                ShowCreditValueEquity();
                if (_isInit)
                    this.cbStock.Focus();
#if DEBUG
            }
            catch (Exception ex)
            {
                ShowError("cbSide_SelectedIndexChanged", ex);
            }
#endif
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void nudVolume_KeyDown(object sender, KeyEventArgs e)
        {
            try
            {
                switch (e.KeyCode)
                {
                    case Keys.Enter:
                    case Keys.Right:
                        {
                            long _stockVolume;
                            long.TryParse(this.nudVolume.Text.Replace(",", ""), out _stockVolume);

                            if (_stockVolume > 0)
                                this.nudPrice.Focus();
                            else
                                this.nudVolume.Select(0, this.nudVolume.Text.Length);

                            e.SuppressKeyPress = true;
                        }
                        break;
                    case Keys.Left:
                        {
                            if (this.chkNVDR.Visible)
                                chkNVDR.Focus();
                            else
                                this.cbStock.Focus();
                            e.SuppressKeyPress = true;
                        }
                        break;
                }
            }
            catch (Exception ex)
            {
                ShowError("cbStock_KeyDown", ex);
            }
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void cbAccount_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (_isInit)
            {
                if (!ApplicationInfo.SessionLock)
                {
                    this.IsRaiseEventAccountChanged = true;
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
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public void RemoveText(object sender, EventArgs e)
        {
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public void AddText(object sender, EventArgs e)
        {
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void nudPrice_ValueChanged(object sender, EventArgs e)
        {
            nudPrice.TextChanged -= new EventHandler(this.nudPrice_TextChanged);
            nudPrice.ValueChanged -= new EventHandler(this.nudPrice_ValueChanged);
            if (oldPriceValue == decimal.Zero)
            {
                if (this.nudPrice.Text != string.Empty)
                {
                    if (FormatUtil.Isnumeric(this.nudPrice.Text))
                        this.nudPrice.Value = System.Convert.ToDecimal(this.nudPrice.Text);
                }
                else
                {
                    if (_stockInfo != null)
                    {
                        this.cbPriceCondition.Text = "Limit";
                        decimal _avgPrice = _stockInfo.LastSalePrice != decimal.Zero ? _stockInfo.LastSalePrice : _stockInfo.PriorPrice;
                        this.nudPrice.Text = Utilities.PriceFormat(_avgPrice);
                        this.nudPrice.Value = _avgPrice;
                    }
                }
            }
            else if (this.nudPrice.Value > oldPriceValue)
            {
                this.cbPriceCondition.Text = "Limit";
                Decimal _Price = GetPrice(this.nudPrice, true);
                this.nudPrice.Text = Utilities.PriceFormat(_Price);
                this.nudPrice.Value = _Price;
            }
            else if (this.nudPrice.Value < oldPriceValue)
            {
                this.cbPriceCondition.Text = "Limit";
                Decimal _Price = GetPrice(this.nudPrice, false);
                this.nudPrice.Text = Utilities.PriceFormat(_Price);
                this.nudPrice.Value = _Price;
            }
            nudPrice.Focus();
            this.nudPrice.Select(this.nudPrice.Text.Length, 0);
            oldPriceValue = nudPrice.Value;
            nudPrice.TextChanged += new EventHandler(this.nudPrice_TextChanged);
            nudPrice.ValueChanged += new EventHandler(this.nudPrice_ValueChanged);
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void nudPrice_TextChanged(object sender, EventArgs e)
        {
            nudPrice.TextChanged -= new EventHandler(this.nudPrice_TextChanged);
            nudPrice.ValueChanged -= new EventHandler(this.nudPrice_ValueChanged);
            if (this.nudPrice.Text == string.Empty)
            {
                oldPriceValue = decimal.Zero;
                this.nudPrice.Value = decimal.Zero;
                this.nudPrice.Text = string.Empty;
            }
            else
            {
                decimal result;
                if (FormatUtil.Isnumeric(this.nudPrice.Text) && decimal.TryParse(this.nudPrice.Text, out result))
                {
                    this.cbPriceCondition.Text = "Limit";
                    oldPriceValue = result;
                }
                else if (this.nudPrice.Text == "-")
                {
                    nudPrice.Focus();
                    this.nudPrice.Select(this.nudPrice.Text.Length, 0);
                }
                else
                {
                    this.nudPrice.Text = this.nudPrice.Text.Substring(0, this.nudPrice.Text.Length - 1);
                    nudPrice.Focus();
                    this.nudPrice.Select(this.nudPrice.Text.Length, 0);
                }
            }
            nudPrice.TextChanged += new EventHandler(this.nudPrice_TextChanged);
            nudPrice.ValueChanged += new EventHandler(this.nudPrice_ValueChanged);
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void nudVolume_ValueChanged(object sender, EventArgs e)
        {
            if (this.nudVolume.Value <= decimal.Zero)
                this.nudVolume.Value = oldVolumeValue;
            oldVolumeValue = nudVolume.Value;
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void nudVolume_TextChanged(object sender, EventArgs e)
        {
            if (this.nudVolume.Text == string.Empty)
            {
                oldVolumeValue = decimal.Zero;
                this.nudVolume.Value = decimal.Zero;
                this.nudVolume.Text = string.Empty;
                this._isLockPubVol = true;
            }
            else if (FormatUtil.Isnumeric(this.nudVolume.Text))
            {
                decimal PNudTemp = System.Convert.ToDecimal(this.nudVolume.Text.Replace(",", ""));

                if (PNudTemp <= this.nudVolume.Maximum)
                    this.nudVolume.Value = PNudTemp;

                _isLockPubVol = true;
                tbIceberg.Text = this.nudVolume.Text;
                tbIceberg.ForeColor = Color.White;

                this.nudVolume.Focus();
                this.nudVolume.Select(this.nudVolume.Text.Length, 0);
            }
            else
            {
                this.nudVolume.Text = this.nudVolume.Text.Substring(0, this.nudVolume.Text.Length - 1);
            }
            _isLockPubVol = false;
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void tbIceberg_TextChanged(object sender, EventArgs e)
        {
            try
            {
                if ((!_isLockPubVol) && (tbIceberg.Text.Trim() != string.Empty))
                {
                    if (FormatUtil.Isnumeric(tbIceberg.Text))
                    {
                        try
                        {
                            decimal result = System.Convert.ToDecimal(tbIceberg.Text.Replace(",", ""));
                            tbIceberg.Text = result.ToString("#,###");

                            tbIceberg.Select(tbIceberg.Text.Length, 0);

                        }
                        catch
                        {
                            tbIceberg.Text = tbIceberg.Text.Substring(0, tbIceberg.Text.Length - 1);
                        }
                    }
                    else
                    {
                        tbIceberg.Text = tbIceberg.Text.Substring(0, tbIceberg.Text.Length - 1);
                    }
                }
            }
            catch (Exception ex)
            {
                ShowError("tbIceberg_TextChanged", ex);
            }
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void cbPriceCondition_SelectedIndexChanged(object sender, EventArgs e)
        {
#if DEBUG
            try
            {
#endif
                if ((this.cbPriceCondition.Text == "ATO") || (this.cbPriceCondition.Text == "ATC") || (this.cbPriceCondition.Text == "MO") || (this.cbPriceCondition.Text == "ML"))
                {
                    this.nudPrice.Text = string.Empty;
                    SetValidityByPrice();
                    tbIceberg.Text = this.nudVolume.Text;
                    this.cbPriceCondition.Focus();

                }
                else
                {
                    SetValidityByPrice();
                }
#if DEBUG
            }
            catch (Exception ex)
            {
                ShowError("cbPriceCondition_SelectedIndexChanged", ex);
            }
#endif
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void cbValidity_SelectedIndexChanged(object sender, EventArgs e)
        {
#if DEBUG
            try
            {
#endif
                SetControlByValidity();
#if DEBUG
            }
            catch (Exception ex)
            {
                ShowError("cbValidity_SelectedIndexChanged", ex);
            }
#endif
        }
    }
}
