/*
 * Handles the typing, key and selection events of an order-entry control: it checks price, volume
 * and iceberg input, keeps price condition and validity in step, lays out the validity row, and
 * submits through the Send button. The arrow keys and Enter move focus along a fixed chain: stock,
 * NVDR, volume, iceberg, price, price condition, condition checkbox, validity, date and PIN.
 * Letter keys act as shortcuts for the price condition and validity names. The text handlers drop
 * a bad character by cutting the last one typed. They either unhook themselves or use the shared
 * _isLockPubVol flag, so that their own writes are not handled as user input. Methods that can be
 * called from other threads pass themselves through Invoke onto the UI thread, and
 * SetSmartOneClick fills the whole ticket from outside and can press Send.
 */
namespace fenmeVan
{
    using fenriVan.BarTrade.NASDAQ;
    using fenriVan.Common.BIZ;
    using fenriVan.Common.NASDAQ.BIZ;
    using fenriVan.Control.NASDAQ.IntzaGrid;
    using fenriVan.Information.UserInformation;
    using Newtonsoft.Json;
    using System;
    using System.Drawing;
    using System.Drawing.Drawing2D;
    using System.Runtime.CompilerServices;
    using System.Windows.Forms;
    public partial class ucSendOrder_NewDesign : UserControl, IRealtimeMessage
    {
        /// <summary>
        /// Checks the price after every text change. Both TextChanged and ValueChanged are detached
        /// first because this method writes Text and Value itself; without that, each write would
        /// call this handler and the value handler again. Both are attached again at the end.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void nudPrice_TextChanged(object sender, EventArgs e)
        {
            nudPrice.TextChanged -= new EventHandler(this.nudPrice_TextChanged);
            this.nudPrice.ValueChanged -= new EventHandler(this.nudPrice_ValueChanged);
            // Empty text resets the remembered price and Value to zero. The text is then blanked
            // again, because setting Value can put "0" back into the box.
            if (this.nudPrice.Text == string.Empty)
            {
                this.oldPriceValue = decimal.Zero;
                this.nudPrice.Value = decimal.Zero;
                this.nudPrice.Text = string.Empty;
            }
            else
            {
                decimal num;
                // Any text that parses as a number, such as "12.5", switches the condition to
                // Limit and is remembered in oldPriceValue.
                if ((FormatUtil.Isnumeric(this.nudPrice.Text) && decimal.TryParse(this.nudPrice.Text, out num)))
                {
                    this.cbPriceCondition.Text = "Limit";
                    this.oldPriceValue = num;
                }
                else if (this.nudPrice.Text == "-")
                {
                    // A lone "-" is kept as the start of a number. Only the caret is moved to the
                    // end.
                    this.nudPrice.Focus();
                    this.nudPrice.Select(this.nudPrice.Text.Length, 0);
                }
                else
                {
                    // Any other text loses its last character, for example "12a" becomes "12". The
                    // caret then goes back to the end, because the assignment moves it to the
                    // start.
                    this.nudPrice.Text = this.nudPrice.Text.Substring(0, (this.nudPrice.Text.Length - 1));
                    this.nudPrice.Focus();
                    this.nudPrice.Select(this.nudPrice.Text.Length, 0);
                }
            }
            nudPrice.TextChanged += new EventHandler(this.nudPrice_TextChanged);
            this.nudPrice.ValueChanged += new EventHandler(this.nudPrice_ValueChanged);
        }

        /// <summary>
        /// Rejects a volume of zero or less by putting back the last accepted value; for example,
        /// from 100 down to 0 returns to 100. That restore raises this event once more with 100,
        /// which passes and is stored again, so the calls end.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void nudVolume_ValueChanged(object sender, EventArgs e)
        {
            if (this.nudVolume.Value <= decimal.Zero)
            {
                this.nudVolume.Value = this.oldVolumeValue;
            }
            this.oldVolumeValue = this.nudVolume.Value;
        }

        /// <summary>
        /// Mirrors the volume into tbIceberg. _isLockPubVol is raised before each write to
        /// tbIceberg so that tbIceberg_TextChanged skips its own reformatting, and it is lowered
        /// again at the end.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void nudVolume_TextChanged(object sender, EventArgs e)
        {
            // Cleared volume: the value goes to zero, the text stays blank, and tbIceberg shows a
            // grey "Iceberg" hint in place of a number.
            if (this.nudVolume.Text == string.Empty)
            {
                this.oldVolumeValue = decimal.Zero;
                this.nudVolume.Value = decimal.Zero;
                this.nudVolume.Text = string.Empty;
                this._isLockPubVol = true;
                this.tbIceberg.Text = "Iceberg";
                this.tbIceberg.ForeColor = Color.FromArgb(0x8d, 0x8d, 0x8d);
            }
            else if (FormatUtil.Isnumeric(this.nudVolume.Text))
            {
                // Commas are removed before conversion, so "1,500" becomes 1500. Only values up to
                // Maximum are pushed into Value; a larger number stays as text only.
                decimal num= Convert.ToDecimal(this.nudVolume.Text.Replace(",", ""));
                if (num <= this.nudVolume.Maximum)
                {
                    this.nudVolume.Value = num;
                }
                this._isLockPubVol = true;
                // The iceberg copies the volume text exactly as typed and is shown in white to
                // mark it as a real value.
                this.tbIceberg.Text = this.nudVolume.Text;
                this.tbIceberg.ForeColor = Color.White;
                this.nudVolume.Focus();
                this.nudVolume.Select(this.nudVolume.Text.Length, 0);
            }
            else
            {
                // Non-numeric text loses its last character. The assignment raises this handler
                // again with the shorter text.
                this.nudVolume.Text = this.nudVolume.Text.Substring(0, (this.nudVolume.Text.Length - 1));
            }
            this._isLockPubVol = false;
        }

        /// <summary>
        /// Adds thousands separators to a hand-typed iceberg volume, so "1500" becomes "1,500". It
        /// does nothing while _isLockPubVol is set or the text is blank. The assignment raises this
        /// handler again, and the second pass turns "1,500" into the same string. With "#,###" a
        /// zero turns into an empty string, and the next pass then stops on the blank text.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void tbIceberg_TextChanged(object sender, EventArgs e)
        {
            try
            {
                // The lock check lets the volume handler write tbIceberg without this handler
                // reformatting or trimming it.
                if ((!this._isLockPubVol && (this.tbIceberg.Text.Trim() != string.Empty)))
                {
                    if (FormatUtil.Isnumeric(this.tbIceberg.Text))
                    {
                        try
                        {
                            decimal num = Convert.ToDecimal(this.tbIceberg.Text.Replace(",", ""));
                            this.tbIceberg.Text = num.ToString("#,###");
                            this.tbIceberg.Select(this.tbIceberg.Text.Length, 0);
                        }
                        catch
                        {
                            // A conversion failure, such as a number too large for decimal, drops
                            // the last character in the same way as non-numeric input.
                            this.tbIceberg.Text = this.tbIceberg.Text.Substring(0, (this.tbIceberg.Text.Length - 1));
                        }
                    }
                    else
                    {
                        this.tbIceberg.Text = this.tbIceberg.Text.Substring(0, (this.tbIceberg.Text.Length - 1));
                    }
                }
            }
            catch (Exception exception)
            {
                this.ShowError("tbIceberg_TextChanged", exception);
            }
        }

        /// <summary>
        /// ATO, ATC, MO and ML take no price, so the price box is cleared; that runs
        /// nudPrice_TextChanged's empty branch, which zeroes the value. For these conditions the
        /// iceberg is also reset to the full volume. Every condition refreshes validity through
        /// SetValidityByPrice.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void cbPriceCondition_SelectedIndexChanged(object sender, EventArgs e)
        {
            try
            {
                if (((((this.cbPriceCondition.Text == "ATO") || (this.cbPriceCondition.Text == "ATC")) || (this.cbPriceCondition.Text == "MO")) || (this.cbPriceCondition.Text == "ML")))
                {
                    this.nudPrice.Text = string.Empty;
                    this.SetValidityByPrice();
                    this.tbIceberg.Text = this.nudVolume.Text;
                    this.cbPriceCondition.Focus();
                }
                else
                {
                    this.SetValidityByPrice();
                }
            }
            catch (Exception exception)
            {
                this.ShowError("cbPriceCondition_SelectedIndexChanged", exception);
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void cbValidity_SelectedIndexChanged(object sender, EventArgs e)
        {
            try
            {
                // All validity-dependent enabling lives in SetControlByValidity; this handler only
                // guards it with ShowError.
                this.SetControlByValidity();
            }
            catch (Exception exception)
            {
                this.ShowError("cbValidity_SelectedIndexChanged", exception);
            }
        }

        /// <summary>
        /// Enter or Right moves forward to the volume, Left goes back to the stock box, and the
        /// numeric keypad plus toggles the checkbox.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void chkNVDR_KeyDown(object sender, KeyEventArgs e)
        {
            try
            {
                switch (e.KeyCode)
                {
                    case Keys.Return:
                    case Keys.Right:
                        this.nudVolume.Focus();
                        return;

                    case Keys.Add:
                        this.chkNVDR.Checked = !this.chkNVDR.Checked;
                        return;

                    case Keys.Left:
                        this.cbStock.Focus();
                        return;
                }
            }
            catch (Exception exception)
            {
                this.ShowError("chkNVDR_KeyDown", exception);
            }
        }

        /// <summary>
        /// Enter or Right moves forward to the price and Left goes back to the volume. Other keys
        /// pass through and reach the text filter.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void tbIceberg_KeyDown(object sender, KeyEventArgs e)
        {
            try
            {
                switch (e.KeyCode)
                {
                    case Keys.Return:
                    case Keys.Right:
                        this.nudPrice.Focus();
                        return;

                    case Keys.Left:
                        this.nudVolume.Focus();
                        return;
                }
            }
            catch (Exception exception)
            {
                this.ShowError("tbIceberg_KeyDown", exception);
            }
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void chkNVDR_CheckedChanged(object sender, EventArgs e)
        {
            // Toggling NVDR refreshes the credit figures through ShowCreditValueEquity.
            this.ShowCreditValueEquity();
        }

        /// <summary>
        /// Enter is the main way to submit. For a Limit order the price must first pass
        /// IsValidPrice; if it fails, nothing happens except suppressing the key. Once the price is
        /// accepted, or for any other condition, Send is clicked if a PIN is filled in, and
        /// otherwise focus moves to the PIN box. Each handled key is suppressed, so letters are
        /// never typed into the price box, where the text filter would cut them.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void nudPrice_KeyDown(object sender, KeyEventArgs e)
        {
            try
            {
                string str = string.Empty;
                switch (e.KeyCode)
                {
                    case Keys.Return:
                        if ((this.cbPriceCondition.Text == "Limit"))
                        {
                            if (this.IsValidPrice(this.nudPrice.Text, true, this.nudPrice, ref str))
                            {
                                if ((this.tbPincode.Text.Trim() != string.Empty))
                                {
                                    this.btnSend.PerformClick();
                                }
                                else
                                {
                                    this.tbPincode.Focus();
                                }
                            }
                        }
                        else if ((this.tbPincode.Text.Trim() != string.Empty))
                        {
                            this.btnSend.PerformClick();
                        }
                        else
                        {
                            this.tbPincode.Focus();
                        }
                        e.SuppressKeyPress = true;
                        return;

                    case Keys.Right:
                        this.cbPriceCondition.Focus();
                        e.SuppressKeyPress = true;
                        return;

                    case Keys.Left:
                        this.tbIceberg.Focus();
                        e.SuppressKeyPress = true;
                        return;

                    // The letter shortcuts are A for ATO, C for ATC, L for ML and O for MO. Each
                    // one writes the condition text, refreshes validity and selects the text so
                    // the next letter replaces it.
                    case Keys.A:
                        this.cbPriceCondition.Text = "ATO";
                        this.SetValidityByPrice();
                        this.cbPriceCondition.SelectAll();
                        e.SuppressKeyPress = true;
                        return;

                    case Keys.C:
                        this.cbPriceCondition.Text = "ATC";
                        this.SetValidityByPrice();
                        this.cbPriceCondition.SelectAll();
                        e.SuppressKeyPress = true;
                        return;

                    case Keys.L:
                        this.cbPriceCondition.Text = "ML";
                        this.SetValidityByPrice();
                        this.cbPriceCondition.SelectAll();
                        e.SuppressKeyPress = true;
                        return;

                    case Keys.O:
                        this.cbPriceCondition.Text = "MO";
                        this.SetValidityByPrice();
                        this.cbPriceCondition.SelectAll();
                        e.SuppressKeyPress = true;
                        return;
                }
            }
            catch (Exception exception)
            {
                this.ShowError("nudPrice_KeyDown", exception);
            }
        }

        /// <summary>
        /// Has the same letter shortcuts as the price box. Enter or Right moves forward to the
        /// condition checkbox and Left goes back to the price.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void cbPriceCondition_KeyDown(object sender, KeyEventArgs e)
        {
            try
            {
                switch (e.KeyCode)
                {
                    case Keys.Return:
                    case Keys.Right:
                        this.chkCondition.Focus();
                        e.SuppressKeyPress = true;
                        return;

                    case Keys.Left:
                        this.nudPrice.Focus();
                        e.SuppressKeyPress = true;
                        return;

                    case Keys.A:
                        this.cbPriceCondition.Text = "ATO";
                        this.SetValidityByPrice();
                        this.cbPriceCondition.SelectAll();
                        e.SuppressKeyPress = true;
                        return;

                    case Keys.C:
                        this.cbPriceCondition.Text = "ATC";
                        this.SetValidityByPrice();
                        this.cbPriceCondition.SelectAll();
                        e.SuppressKeyPress = true;
                        return;

                    case Keys.L:
                        this.cbPriceCondition.Text = "ML";
                        this.SetValidityByPrice();
                        this.cbPriceCondition.SelectAll();
                        e.SuppressKeyPress = true;
                        return;

                    case Keys.O:
                        this.cbPriceCondition.Text = "MO";
                        this.SetValidityByPrice();
                        this.cbPriceCondition.SelectAll();
                        e.SuppressKeyPress = true;
                        return;
                }
            }
            catch (Exception exception)
            {
                this.ShowError("cbPriceCondition_KeyDown", exception);
            }
        }

        /// <summary>
        /// Forward goes to the validity combo only while the checkbox is ticked, because
        /// SetValidityVisible hides that row otherwise; when unticked it jumps to the PIN. The
        /// numeric keypad plus toggles the box.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void chkCondition_KeyDown(object sender, KeyEventArgs e)
        {
            try
            {
                switch (e.KeyCode)
                {
                    case Keys.Return:
                    case Keys.Right:
                        if (this.chkCondition.Checked)
                        {
                            this.cbValidity.Focus();
                        }
                        else
                        {
                            this.tbPincode.Focus();
                        }
                        return;

                    case Keys.Add:
                        this.chkCondition.Checked = !this.chkCondition.Checked;
                        return;

                    case Keys.Left:
                        this.cbPriceCondition.Focus();
                        return;
                }
                // Reached only by keys not listed above, since every listed case returns first.
                // Those keys are marked handled.
                e.Handled = true;
            }
            catch (Exception exception)
            {
                this.ShowError("chkCondition_KeyDown", exception);
            }
        }

        /// <summary>
        /// Forward goes to the date picker only when it is enabled, and otherwise to the PIN.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void cbValidity_KeyDown(object sender, KeyEventArgs e)
        {
            try
            {
                switch (e.KeyCode)
                {
                    case Keys.Return:
                    case Keys.Right:
                        if (this.dtpValidityDate.Enabled)
                        {
                            this.dtpValidityDate.Focus();
                        }
                        else
                        {
                            this.tbPincode.Focus();
                        }
                        e.SuppressKeyPress = true;
                        return;

                    case Keys.Left:
                        this.chkCondition.Focus();
                        e.SuppressKeyPress = true;
                        return;

                    case Keys.A:
                        this.cbValidity.Text = "DAY";
                        this.cbValidity.SelectAll();
                        e.SuppressKeyPress = true;
                        return;

                    case Keys.C:
                        this.cbValidity.Text = "CANCEL";
                        this.cbValidity.SelectAll();
                        e.SuppressKeyPress = true;
                        return;

                    case Keys.D:
                        this.cbValidity.Text = "DATE";
                        this.cbValidity.SelectAll();
                        e.SuppressKeyPress = true;
                        return;

                    case Keys.F:
                        this.cbValidity.Text = "FOK";
                        this.cbValidity.SelectAll();
                        e.SuppressKeyPress = true;
                        return;

                    case Keys.I:
                        this.cbValidity.Text = "IOC";
                        this.cbValidity.SelectAll();
                        e.SuppressKeyPress = true;
                        return;
                }
            }
            catch (Exception exception)
            {
                this.ShowError("cbValidity_KeyDown", exception);
            }
        }

        /// <summary>
        /// The date picker is the last field before the PIN. Left goes back to the validity combo.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void dtpValidityDate_KeyDown(object sender, KeyEventArgs e)
        {
            try
            {
                switch (e.KeyCode)
                {
                    case Keys.Return:
                    case Keys.Right:
                        this.tbPincode.Focus();
                        e.SuppressKeyPress = true;
                        return;

                    case Keys.Left:
                        this.cbValidity.Focus();
                        e.SuppressKeyPress = true;
                        return;
                }
            }
            catch (Exception exception)
            {
                this.ShowError("dtpValidityDate_KeyDown", exception);
            }
        }

        /// <summary>
        /// Enter on the PIN submits directly. Right is swallowed because this is the end of the
        /// chain.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void tbPincode_KeyDown(object sender, KeyEventArgs e)
        {
            try
            {
                switch (e.KeyCode)
                {
                    case Keys.Return:
                        this.btnSend.PerformClick();
                        e.SuppressKeyPress = true;
                        return;

                    case Keys.Right:
                        e.SuppressKeyPress = true;
                        return;

                    // Going back follows the forward path in reverse: the date picker if the
                    // condition is ticked and the date is enabled, else the validity combo, and
                    // with the condition unticked the checkbox itself.
                    case Keys.Left:
                        if (this.chkCondition.Checked)
                        {
                            if (this.dtpValidityDate.Enabled)
                            {
                                this.dtpValidityDate.Focus();
                            }
                            else
                            {
                                this.cbValidity.Focus();
                            }
                        }
                        else
                        {
                            this.chkCondition.Focus();
                        }
                        e.SuppressKeyPress = true;
                        return;
                }
            }
            catch (Exception exception)
            {
                this.ShowError("tbPincode_KeyDown", exception);
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void chkCondition_CheckedChanged(object sender, EventArgs e)
        {
            try
            {
                // Showing or hiding the validity row also moves the PIN and the buttons; see
                // SetValidityVisible.
                this.SetValidityVisible();
            }
            catch (Exception exception)
            {
                this.ShowError("chkCondition_CheckedChanged", exception);
            }
        }
        /// <summary>
        /// Limits the date picker to midnight of the business date through 29 days later, then
        /// selects the business date. For a business date D, the choices run from D through D+29.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void SetDateTimeValidity()
        {
            if (this.InvokeRequired)
            {
                this.Invoke(new SetDateTimeValidityCallBack(this.SetDateTimeValidity));
            }
            else
            {
                try
                {
                    DateTime dateTime = ApplicationInfo.BusinessDate.AddDays(29.0);
                    // The order of the two writes matters because DateTimePicker throws if MinDate
                    // would pass MaxDate. If the business date is still below the current MaxDate,
                    // raising MinDate first stays valid; if not, MaxDate is raised first so the
                    // new MinDate does not pass it.
                    if ((ApplicationInfo.BusinessDate < this.dtpValidityDate.MaxDate))
                    {
                        this.dtpValidityDate.MinDate = new DateTime(ApplicationInfo.BusinessDate.Year, ApplicationInfo.BusinessDate.Month, ApplicationInfo.BusinessDate.Day, 0, 0, 0, 0);
                        this.dtpValidityDate.MaxDate = new DateTime(dateTime.Year, dateTime.Month, dateTime.Day, 0, 0, 0, 0);
                    }
                    else
                    {
                        this.dtpValidityDate.MaxDate = new DateTime(dateTime.Year, dateTime.Month, dateTime.Day, 0, 0, 0, 0);
                        this.dtpValidityDate.MinDate = new DateTime(ApplicationInfo.BusinessDate.Year, ApplicationInfo.BusinessDate.Month, ApplicationInfo.BusinessDate.Day, 0, 0, 0, 0);
                    }
                    this.dtpValidityDate.Value = ApplicationInfo.BusinessDate;
                }
                catch (Exception exception)
                {
                    this.ShowError("SetDateTimeValidity", exception);
                }
            }
        }
        /// <summary>
        /// Rebuilds the lower rows for the condition checkbox. When it is ticked, the validity
        /// label, combo and date are shown, and the PIN and buttons sit at fixed points on the row
        /// below. When it is unticked, the PIN label and box take the places of the hidden validity
        /// label and combo, and the buttons line up with the hidden date picker's row. Send starts
        /// 15 px right of cbStock and Clear 6 px right of Send, each half the iceberg box width
        /// less 3.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void SetValidityVisible()
        {
            if (this.InvokeRequired)
            {
                this.Invoke(new SetValidityVisibleCallBack(this.SetValidityVisible));
            }
            else
            {
                try
                {
                    int num;
                    if (this.chkCondition.Checked)
                    {
                        this.lbValidity.Visible = true;
                        this.cbValidity.Visible = true;
                        this.dtpValidityDate.Visible = true;
                        num = this.cbStock.Right;
                        this.lbPin.Location = new Point(7, 0xf6);
                        this.tbPincode.Location = new Point(0x47, 0xf4);
                        this.btnSend.SetBounds((num + 15), 0xf3, ((this.tbIceberg.Width / 2) - 3), this.btnSend.Height);
                        num = this.btnSend.Right;
                        this.btnClear.SetBounds((num + 6), 0xf3, ((this.tbIceberg.Width / 2) - 3), this.btnClear.Height);
                    }
                    else
                    {
                        this.lbValidity.Visible = false;
                        this.cbValidity.Visible = false;
                        this.dtpValidityDate.Visible = false;
                        num = this.cbStock.Right;
                        // This depends on the hidden validity controls keeping their Location
                        // while invisible.
                        this.lbPin.Location = this.lbValidity.Location;
                        this.tbPincode.Location = this.cbValidity.Location;
                        this.btnSend.SetBounds((num + 15), (this.dtpValidityDate.Location.Y - 2), ((this.tbIceberg.Width / 2) - 3), this.btnSend.Height);
                        num = this.btnSend.Right;
                        this.btnClear.SetBounds((num + 6), (this.dtpValidityDate.Location.Y - 2), ((this.tbIceberg.Width / 2) - 3), this.btnClear.Height);
                    }
                }
                catch (Exception exception)
                {
                    this.ShowError("SetValidityVisible", exception);
                }
            }
        }

        /// <summary>
        /// Accepts a typed or chosen symbol only if its StockInfo entry has a Number above zero. It
        /// then stores it, makes it current and moves to the volume. Blank text is ignored.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void cbStock_SelectedIndexChanged(object sender, EventArgs e)
        {
            try
            {
                if ((this.cbStock.Text.Trim() != string.Empty))
                {
                    fenmeVan.Information.StockList.StockInformation information = ApplicationInfo.StockInfo[this.cbStock.Text.Trim()];
                    if (information.Number > 0)
                    {
                        this._stockInfo = information;
                        this.SetCurrentSymbol(this._stockInfo.Symbol);
                        this.nudVolume.Focus();
                    }
                    else
                    {
                        // An unknown symbol brings back the last accepted symbol, or a blank box
                        // if there is none, and selects the text for retyping.
                        if (this._stockInfo != null)
                        {
                            this.cbStock.Text = this._stockInfo.Symbol;
                        }
                        else
                        {
                            this.cbStock.Text = string.Empty;
                        }
                        this.cbStock.Focus();
                        this.cbStock.SelectAll();
                    }
                }
            }
            catch (Exception exception)
            {
                this.ShowError("cbStock_SelectedIndexChanged", exception);
            }
        }

        /// <summary>
        /// Only a lock acts here: it closes an open confirmation form. Unlocking does nothing in
        /// this method.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public void SetSessionLock(bool isLock)
        {
            if (this.InvokeRequired)
            {
                this.Invoke(new SetSessionLockHandler(this.SetSessionLock), new object[] { isLock });
            }
            else
            {
                try
                {
                    if (((isLock && (this._frmConfirm != null))))
                    {
                        this._frmConfirm.CloseMe();
                    }
                }
                catch (Exception exception)
                {
                    this.ShowError("SetSessionLock", exception);
                }
            }
        }

        /// <summary>
        /// Draws a two-pixel-high divider under the side buttons from two one-pixel lines on
        /// adjacent rows.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        protected override void OnPaint(PaintEventArgs e)
        {
            try
            {
                base.OnPaint(e);
                Graphics graphics = e.Graphics;
                Pen pen = new Pen(Color.FromArgb(0x2c, 0x2b, 0x2b));
                // With SuuportSBL "Y" and an account for which IsCurrAccCreditBalance is true, the
                // divider reaches btnShort; otherwise it stops at btnSell.
                if (((ApplicationInfo.SuuportSBL == "Y") && ApplicationInfo.AccInfo.IsCurrAccCreditBalance))
                {
                    graphics.DrawLine(pen, this.btnBuy.Location.X, 40, (this.btnShort.Right - 1), 40);
                    graphics.DrawLine(pen, this.btnBuy.Location.X, 0x29, (this.btnShort.Right - 1), 0x29);
                }
                else
                {
                    graphics.DrawLine(pen, this.btnBuy.Location.X, 40, (this.btnSell.Right - 1), 40);
                    graphics.DrawLine(pen, this.btnBuy.Location.X, 0x29, (this.btnSell.Right - 1), 0x29);
                }
            }
            catch (Exception exception)
            {
                this.ShowError("OnPaint", exception);
            }
        }
        /// <summary>
        /// Passes a mouse press on to subscribers of OnMouseDownEvent. It does nothing when there
        /// are none.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void Control_MouseDown(object sender, MouseEventArgs e)
        {
            try
            {
                if ((this.OnMouseDownEvent != null))
                {
                    this.OnMouseDownEvent();
                }
            }
            catch (Exception exception)
            {
                this.ShowError("Control_MouseDown", exception);
            }
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void btnLogout_Click(object sender, EventArgs e)
        {
            // Logout is ignored while the session is locked.
            try
            {
                if (!ApplicationInfo.SessionLock)
                {
                    this.Logout();
                }
            }
            catch (Exception exception)
            {
                this.ShowError("btnLogout_Click", exception);
            }
        }
        /// <summary>
        /// Logs out only when the user answers Yes. IsLogout is set before Uninit, and
        /// OnLogoutEvent is raised after it, so listeners run once this control is torn down.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void Logout()
        {
            try
            {
                if ((MessageBox.Show("Would you like to logout BarTrade?", "Logout", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) == DialogResult.Yes))
                {
                    ApplicationInfo.IsLogout = true;
                    this.Uninit();
                    if ((this.OnLogoutEvent != null))
                    {
                        this.OnLogoutEvent();
                    }
                }
            }
            catch (Exception exception)
            {
                this.ShowError("Logout", exception);
            }
        }
        /// <summary>
        /// The four logout-button handlers swap images: normal on leave and release, hover on
        /// enter, pressed on mouse down.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void btnLogout_MouseLeave(object sender, EventArgs e)
        {
            this.btnLogout.Image = fenriVan.BarTrade.NASDAQ.Properties.Resources.Logout;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void btnLogout_MouseEnter(object sender, EventArgs e)
        {
            this.btnLogout.Image = fenriVan.BarTrade.NASDAQ.Properties.Resources.Logout_Hover;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void btnLogout_MouseDown(object sender, MouseEventArgs e)
        {
            this.btnLogout.Image = fenriVan.BarTrade.NASDAQ.Properties.Resources.Logout_Click;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void btnLogout_MouseUp(object sender, MouseEventArgs e)
        {
            this.btnLogout.Image = fenriVan.BarTrade.NASDAQ.Properties.Resources.Logout;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void ucSendOrder_NewDesign_Resize(object sender, EventArgs e)
        {
            try
            {
                // All layout work on resize is done in SetResize.
                this.SetResize();
            }
            catch (Exception exception)
            {
                this.ShowError("ucSendOrder_NewDesign_Resize", exception);
            }
        }
        /// <summary>
        /// Fills the ticket from outside and can send it. It may be called from any thread, since
        /// it passes itself through Invoke. Nothing changes when the stock's Number is negative.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public void SetSmartOneClick(string side, string stock, string price, long volume, bool isDeposit)
        {
            if (this.InvokeRequired)
            {
                this.Invoke(new SetSmartOneClickCallBack(this.SetSmartOneClick), new object[] { side, stock, price, volume, isDeposit });
            }
            else
            {
                try
                {
                    fenmeVan.Information.StockList.StockInformation si = ApplicationInfo.StockInfo[stock];
                    if (si.Number > -1)
                    {
                        // A deposit order needs SuuportSBL "Y" and account type "B"; otherwise an
                        // error is shown and the ticket is left alone.
                        if ((isDeposit && ((ApplicationInfo.SuuportSBL != "Y") || (ApplicationInfo.AccInfo.CurrentAccountType != "B"))))
                        {
                            this.ShowMessageInFormConfirm("Invalid account type!!!", frmOrderFormConfirm.OpenStyle.Error);
                        }
                        else
                        {
                            this._stockInfo = si;
                            this.SetColorBySide(side);
                            this.StartTimerLoadCredit();
                            this.SetCurrentSymbol(stock);
                            this.chkNVDR.Checked = false;
                            this.nudPrice.Enabled = true;
                            decimal num;
                            // A numeric price goes into the price box, and nudPrice_TextChanged
                            // then switches the condition to Limit. Any other price string is used
                            // as the condition name, such as "ATO".
                            if ((FormatUtil.Isnumeric(price) && decimal.TryParse(price, out num)))
                            {
                                this.nudPrice.Text = price;
                            }
                            else
                            {
                                this.cbPriceCondition.Text = price;
                                this.SetValidityByPrice();
                                this.cbPriceCondition.SelectAll();
                            }
                            // A volume of zero or more is written and Send is clicked at once. A
                            // negative volume only moves focus to the volume box for manual entry.
                            if (volume > -1L)
                            {
                                this.nudVolume.Text = volume.ToString();
                                this.btnSend.PerformClick();
                            }
                            else
                            {
                                this.nudVolume.Focus();
                            }
                        }
                    }
                }
                catch (Exception exception)
                {
                    this.ShowError("SetSmartOnClick", exception);
                }
            }
        }


        [MethodImpl(MethodImplOptions.NoInlining)]
        protected override void Dispose(bool disposing)
        {
            // Disposes the designer components container only on an explicit dispose, then lets
            // the base class release the control.
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }
    }
}
