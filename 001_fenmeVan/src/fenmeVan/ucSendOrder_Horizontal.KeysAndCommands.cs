/*
 * Handles keyboard navigation and shortcut keys for a horizontal order-entry control, along with
 * logout, the portfolio and view-order popups, session locking and a programmatic one-click order
 * fill. The key handlers move focus between the side, stock, NVDR, volume, price, condition,
 * validity and pincode fields, and letter keys choose price-condition or validity codes. Pressing
 * Enter on the price or pincode box can click Send. State is kept in the selected `_stockInfo`,
 * the `_isShowMoreCondition` flag, the `portfolio` and `viewOrder` form references and the static
 * `ApplicationInfo`. Methods that other threads may call re-enter themselves on the UI thread
 * through `Invoke` before touching controls.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using fenmeVan.Information;
using fenmeVan.Listen;
using fenmeVan.Information.StockList;
using fenmeVan.Common;
using fenmeVan.Information.CarmaInfo;
using fenmeVan.Information.AccountList;
using fenriVan.BarTrade.NASDAQ.Properties;
using fenriVan.Common.NASDAQ.BIZ;

namespace fenmeVan
{
    public partial class ucSendOrder_Horizontal : UserControl
    {
        #region Declaration
        #endregion

        #region Event
        /// <summary>
        /// The keypad plus key toggles NVDR, which also fires `chkNVDR_CheckedChanged`. Enter and
        /// Right move on to volume and Left goes back to the stock box. No key is suppressed here,
        /// so the checkbox still receives the keystroke.
        /// </summary>
        private void chkNVDR_KeyDown(object sender, KeyEventArgs e)
        {
            try
            {
                switch (e.KeyCode)
                {
                    case Keys.Add:
                        {
                            chkNVDR.Checked = !chkNVDR.Checked;
                            break;
                        }
                    case Keys.Enter:
                    case Keys.Right:
                        {
                            nudVolume.Focus(); break;
                        }
                    case Keys.Left:
                        {
                            cbStock.Focus(); break;
                        }
                }
            }
            catch (Exception ex)
            {
                ShowError("chkNVDR_KeyDown", ex);
            }
        }

        /// <summary>
        /// Enter and Right move on to validity, Up goes to volume, and Left jumps straight to the
        /// pincode box. Other keys fall through to the text box unchanged.
        /// </summary>
        private void tbIceberg_KeyDown(object sender, KeyEventArgs e)
        {
            try
            {
                switch (e.KeyCode)
                {
                    case Keys.Enter:
                    case Keys.Right:
                        {
                            cbValidity.Focus(); break;
                        }
                    case Keys.Up:
                        {
                            nudVolume.Focus(); break;
                        }
                    case Keys.Left:
                        {
                            tbPincode.Focus(); break;
                        }
                }
            }
            catch (Exception ex)
            {
                ShowError("tbIceberg_KeyDown", ex);
            }
        }

        /// <summary>
        /// Toggling NVDR, whether by mouse or by the plus key in `chkNVDR_KeyDown`, recomputes the
        /// shown credit value.
        /// </summary>
        private void chkNVDR_CheckedChanged(object sender, EventArgs e)
        {
            this.ShowCreditValueEquity();
        }

        /// <summary>
        /// Enter tries to submit, arrows move between neighbouring fields, and the letters A, C, L
        /// and O switch the price condition without typing a letter into the numeric box.
        /// </summary>
        private void nudPrice_KeyDown(object sender, KeyEventArgs e)
        {
            try
            {
                string price = string.Empty;
                switch (e.KeyCode)
                {
                    case Keys.Enter:
                        // Only a "Limit" condition needs the typed price to pass `IsValidPrice`.
                        // If that check fails, Enter does nothing further and focus stays on the
                        // price. Any other condition skips the price check.
                        if (cbPriceCondition.Text == "Limit")
                        {
                            if (IsValidPrice(nudPrice.Text, true, nudPrice, ref price))
                            {
                                // A blank or whitespace-only pincode sends focus to the pincode
                                // box instead of clicking Send, so Enter from here never submits
                                // without pincode text.
                                if (tbPincode.Text.Trim() == string.Empty) { tbPincode.Focus(); }
                                else { btnSend.PerformClick(); }
                            }
                        }
                        else
                        {
                            if (tbPincode.Text.Trim() == string.Empty) { tbPincode.Focus(); }
                            else { btnSend.PerformClick(); }
                        }
                        // The Enter key is suppressed on every path, so the numeric box never
                        // receives it as a keystroke.
                        e.SuppressKeyPress = true;
                        break;
                    case Keys.Right:
                        {
                            cbPriceCondition.Focus();
                            e.SuppressKeyPress = true;
                            break;
                        }
                    case Keys.Left:
                        {
                            nudVolume.Focus(); e.SuppressKeyPress = true; break;
                        }
                    // Each letter shortcut sets the condition text first and then calls
                    // `SetValidityByPrice`, so validity is derived from the new condition.
                    // `SelectAll` highlights the condition text, while focus stays on the price
                    // box.
                    case Keys.A:
                        {
                            cbPriceCondition.Text = "ATO";
                            this.SetValidityByPrice();
                            e.SuppressKeyPress = true;
                            cbPriceCondition.SelectAll();
                            break;
                        }
                    case Keys.C:
                        {
                            cbPriceCondition.Text = "ATC";
                            this.SetValidityByPrice();
                            e.SuppressKeyPress = true;
                            cbPriceCondition.SelectAll();
                            break;
                        }
                    case Keys.L:
                        {
                            cbPriceCondition.Text = "ML";
                            this.SetValidityByPrice();
                            e.SuppressKeyPress = true;
                            cbPriceCondition.SelectAll();
                            break;
                        }
                    case Keys.O:
                        {
                            cbPriceCondition.Text = "MO";
                            this.SetValidityByPrice();
                            e.SuppressKeyPress = true;
                            cbPriceCondition.SelectAll();
                            break;
                        }
                }
            }
            catch (Exception ex)
            {
                ShowError("nudPrice_KeyDown", ex);
            }
        }

        /// <summary>
        /// Enter and Right skip past iceberg and validity straight to the pincode box. The letter
        /// shortcuts repeat the mapping in `nudPrice_KeyDown`, so A, C, L and O give the same
        /// condition from either field.
        /// </summary>
        private void cbPriceCondition_KeyDown(object sender, KeyEventArgs e)
        {
            try
            {
                switch (e.KeyCode)
                {
                    case Keys.Enter:
                    case Keys.Right:
                        {
                            tbPincode.Focus();
                            e.SuppressKeyPress = true;
                            break;
                        }
                    case Keys.Left:
                        {
                            nudPrice.Focus();
                            e.SuppressKeyPress = true;
                            break;
                        }
                    case Keys.A:
                        {
                            cbPriceCondition.Text = "ATO";
                            this.SetValidityByPrice();
                            e.SuppressKeyPress = true;
                            cbPriceCondition.SelectAll();
                            break;
                        }
                    case Keys.C:
                        {
                            cbPriceCondition.Text = "ATC";
                            this.SetValidityByPrice();
                            e.SuppressKeyPress = true;
                            cbPriceCondition.SelectAll();
                            break;
                        }
                    case Keys.L:
                        {
                            cbPriceCondition.Text = "ML";
                            this.SetValidityByPrice();
                            e.SuppressKeyPress = true;
                            cbPriceCondition.SelectAll();
                            break;
                        }
                    case Keys.O:
                        {
                            cbPriceCondition.Text = "MO";
                            this.SetValidityByPrice();
                            e.SuppressKeyPress = true;
                            cbPriceCondition.SelectAll();
                            break;
                        }
                }
            }
            catch (Exception ex)
            {
                ShowError("cbPriceCondition_KeyDown", ex);
            }
        }

        private void btnMoreCondition_Click(object sender, EventArgs e)
        {
            try
            {
                // The flag flips before `SetVisibleControlEquity` and `SetResize` run, so both of
                // them see the new state. Visibility is applied before the layout is recomputed.
                _isShowMoreCondition = !_isShowMoreCondition;
                this.SetVisibleControlEquity();
                this.SetResize();
                // When the extra conditions are hidden, iceberg is reset to the full volume and
                // the validity to "DAY" so hidden settings do not apply to the order.
                if (!_isShowMoreCondition)
                {
                    tbIceberg.Text = nudVolume.Text;
                    cbValidity.Text = "DAY";
                }
            }
            catch (Exception ex)
            {
                ShowError("btnMoreCondition_Click", ex);
            }
        }

        /// <summary>
        /// Enter and Right go to the date picker only while it is enabled, otherwise to the pincode
        /// box. The letters I, F, A, D and C set IOC, FOK, DAY, DATE and CANCEL. A means DAY here,
        /// but ATO in the price fields.
        /// </summary>
        private void cbValidity_KeyDown(object sender, KeyEventArgs e)
        {
            try
            {
                switch (e.KeyCode)
                {
                    case Keys.Enter:
                    case Keys.Right:
                        {
                            if (dtpValidityDate.Enabled)
                            {
                                dtpValidityDate.Focus();
                            }
                            else
                            {
                                tbPincode.Focus();
                            }
                            e.SuppressKeyPress = true;
                            break;
                        }
                    case Keys.Left:
                        {
                            tbIceberg.Focus(); e.SuppressKeyPress = true; break;
                        }
                    case Keys.I:
                        {
                            cbValidity.Text = "IOC";
                            e.SuppressKeyPress = true;
                            cbValidity.SelectAll();
                            break;
                        }
                    case Keys.F:
                        {
                            cbValidity.Text = "FOK";
                            e.SuppressKeyPress = true;
                            cbValidity.SelectAll();
                            break;
                        }
                    case Keys.A:
                        {
                            cbValidity.Text = "DAY";
                            e.SuppressKeyPress = true;
                            cbValidity.SelectAll();
                            break;
                        }
                    case Keys.D:
                        {
                            cbValidity.Text = "DATE";
                            e.SuppressKeyPress = true;
                            cbValidity.SelectAll();
                            break;
                        }
                    case Keys.C:
                        {
                            cbValidity.Text = "CANCEL";
                            e.SuppressKeyPress = true;
                            cbValidity.SelectAll();
                            break;
                        }
                }
            }
            catch (Exception ex)
            {
                ShowError("cbValidity_KeyDown", ex);
            }
        }

        /// <summary>
        /// The date picker sits between validity and pincode in the focus chain. Arrows and Enter
        /// are suppressed so they don't also change the date.
        /// </summary>
        private void dtpValidityDate_KeyDown(object sender, KeyEventArgs e)
        {
            try
            {
                switch (e.KeyCode)
                {
                    case Keys.Enter:
                    case Keys.Right:
                        {
                            tbPincode.Focus(); e.SuppressKeyPress = true; break;
                        }
                    case Keys.Left:
                        {
                            cbValidity.Focus(); e.SuppressKeyPress = true; break;
                        }
                }
            }
            catch (Exception ex)
            {
                ShowError("dtpValidityDate_KeyDown", ex);
            }
        }

        /// <summary>
        /// Enter clicks Send directly with no pincode check. Right is swallowed, so the pincode box
        /// ends the forward chain. Left returns to the price condition.
        /// </summary>
        private void tbPincode_KeyDown(object sender, KeyEventArgs e)
        {
            try
            {
                switch (e.KeyCode)
                {
                    case Keys.Enter:
                        {
                            btnSend.PerformClick();
                            e.SuppressKeyPress = true;
                            break;
                        }
                    case Keys.Right:
                        {
                            e.SuppressKeyPress = true;
                            break;
                        }
                    case Keys.Left:
                        {
                            cbPriceCondition.Focus();
                            e.SuppressKeyPress = true;
                            break;
                        }
                }
            }
            catch (Exception ex)
            {
                ShowError("tbPincode_KeyDown", ex);
            }
        }

        /// <summary>
        /// Any change to the condition checkbox is routed through `SetValidityVisible`.
        /// </summary>
        private void chkCondition_CheckedChanged(object sender, EventArgs e)
        {
            try
            {
                this.SetValidityVisible();
            }
            catch (Exception ex)
            {
                ShowError("chkCondition_CheckedChanged", ex);
            }
        }

        #endregion

        #region Delegate
        /// <summary>
        /// Limits the validity date to the business date through 29 days later, a 30-day inclusive
        /// window, with times stripped to midnight.
        /// </summary>
        private void SetDateTimeValidity()
        {
            if (this.InvokeRequired)
            {
                SetDateTimeValidityCallBack d = new SetDateTimeValidityCallBack(SetDateTimeValidity);
                this.Invoke(d);
                return;
            }
            try
            {
                DateTime max = ApplicationInfo.BusinessDate.AddDays(29);

                // A `DateTimePicker` throws if `MinDate` would exceed `MaxDate`, so the bound that
                // keeps the range valid is moved first. For example, if the range is days 1 to 30
                // and the new business date is day 40, `MaxDate` moves to day 69 first and
                // `MinDate` to day 40 after. When the business date is still below the current
                // `MaxDate`, `MinDate` can safely go first.
                if (ApplicationInfo.BusinessDate < dtpValidityDate.MaxDate)
                {
                    dtpValidityDate.MinDate = new DateTime(ApplicationInfo.BusinessDate.Year, ApplicationInfo.BusinessDate.Month, ApplicationInfo.BusinessDate.Day, 0, 0, 0, 0);
                    dtpValidityDate.MaxDate = new DateTime(max.Year, max.Month, max.Day, 0, 0, 0, 0);
                }
                else
                {
                    dtpValidityDate.MaxDate = new DateTime(max.Year, max.Month, max.Day, 0, 0, 0, 0);
                    dtpValidityDate.MinDate = new DateTime(ApplicationInfo.BusinessDate.Year, ApplicationInfo.BusinessDate.Month, ApplicationInfo.BusinessDate.Day, 0, 0, 0, 0);
                }

                // The value is set only after the range has been widened to include the business
                // date. Setting it earlier could fall outside the old range.
                dtpValidityDate.Value = ApplicationInfo.BusinessDate;
            }
            catch (Exception ex)
            {
                ShowError("SetDateTimeValidity", ex);
            }
        }

        /// <summary>
        /// Marshals itself onto the UI thread with no arguments when called from another thread.
        /// </summary>
        private void SetValidityVisible()
        {
            if (this.InvokeRequired)
            {
                SetValidityVisibleCallBack d = new SetValidityVisibleCallBack(SetValidityVisible);
                this.Invoke(d);
                return;
            }
        }

        /// <summary>
        /// Looks up the trimmed text in `ApplicationInfo.StockInfo`. A `Number` above zero accepts
        /// the stock and moves on to volume. Otherwise the box reverts to the last accepted symbol,
        /// or is cleared if none was accepted, and is reselected for retyping. Here a `Number` of 0
        /// counts as rejected, while `SetSmartOneClick` accepts it.
        /// </summary>
        private void cbStock_SelectedIndexChanged(object sender, EventArgs e)
        {
            try
            {
                if (cbStock.Text.Trim() != string.Empty)
                {
                    fenmeVan.Information.StockList.StockInformation si = ApplicationInfo.StockInfo[cbStock.Text.Trim()];

                    if (si.Number > 0)
                    {
                        _stockInfo = si;
                        SetCurrentSymbol(_stockInfo.Symbol);
                        nudVolume.Focus();
                    }
                    else
                    {
                        if (_stockInfo != null)
                        {
                            cbStock.Text = _stockInfo.Symbol;
                        }
                        else
                        {
                            cbStock.Text = string.Empty;
                        }
                        cbStock.Focus();
                        cbStock.SelectAll();
                    }
                }
            }
            catch (Exception ex)
            {
                ShowError("cbStock_SelectedIndexChanged", ex);
            }
        }

        /// <summary>
        /// Re-invokes itself with `isLock` on the UI thread when needed. It forwards the state to
        /// `ViewOrderBoxHorizontal`, and on locking it also closes any open confirmation form.
        /// Unlocking leaves `_frmConfirm` untouched.
        /// </summary>
        public void SetSessionLock(bool isLock)
        {
            if (this.InvokeRequired)
            {
                SetSessionLockHandler d = new SetSessionLockHandler(SetSessionLock);
                this.Invoke(d, new object[] { isLock });
                return;
            }
            try
            {
                ViewOrderBoxHorizontal.SetSessionLock(isLock);
                if (isLock)
                {
                    if (_frmConfirm != null) { _frmConfirm.CloseMe(); }
                }
            }
            catch (Exception ex)
            {
                ShowError("SetSessionLock", ex);
            }
        }
        #endregion

        #region Method

        /// <summary>
        /// The override neither calls `base.OnPaint` nor draws anything, so `Paint` handlers
        /// attached to this control are not raised.
        /// </summary>
        protected override void OnPaint(PaintEventArgs e)
        {
        }

        /// <summary>
        /// Relays a mouse press to `OnMouseDownEvent` subscribers with no arguments. The null check
        /// skips the call when nobody has subscribed.
        /// </summary>
        private void Control_MouseDown(object sender, MouseEventArgs e)
        {
            try
            {
                if (OnMouseDownEvent != null)
                {
                    OnMouseDownEvent();
                }
            }
            catch (Exception ex)
            {
                ShowError("Control_MouseDown", ex);
            }
        }

        /// <summary>
        /// While the session is locked, the logout click is ignored with no message.
        /// </summary>
        private void btnLogout_Click(object sender, EventArgs e)
        {
            try
            {
                if (!ApplicationInfo.SessionLock)
                {
                    Logout();
                }
            }
            catch (Exception ex)
            {
                ShowError("btnLogout_Click", ex);
            }
        }

        /// <summary>
        /// The flag is set and `Uninit` runs only after the user answers Yes. `OnLogoutEvent` is
        /// raised only after `Uninit` returns. If `Uninit` throws, the catch reports the error and
        /// the event is not raised.
        /// </summary>
        private void Logout()
        {
            try
            {
                if (MessageBox.Show("Would you like to logout BarTrade?", "Logout", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) == DialogResult.Yes)
                {
                    ApplicationInfo.IsLogout = true;
                    Uninit(); 

                    if (OnLogoutEvent != null)
                    {
                        OnLogoutEvent();
                    }

                }
            }
            catch (Exception ex)
            {
                ShowError("Logout", ex);
            }

        }

        /// <summary>
        /// These four handlers swap the logout image: hover on enter, pressed on mouse down, and
        /// the normal image on leave or mouse up, even while the pointer is still over the button.
        /// </summary>
        private void btnLogout_MouseLeave(object sender, EventArgs e)
        {
            btnLogout.Image = Resources.Logout;
        }

        private void btnLogout_MouseEnter(object sender, EventArgs e)
        {
            btnLogout.Image = Resources.Logout_Hover;
        }

        private void btnLogout_MouseDown(object sender, MouseEventArgs e)
        {
            btnLogout.Image = Resources.Logout_Click;
        }

        private void btnLogout_MouseUp(object sender, MouseEventArgs e)
        {
            btnLogout.Image = Resources.Logout;
        }

        /// <summary>
        /// Recomputes the layout whenever the control is resized.
        /// </summary>
        private void ucSendOrder_Horizontal_NewDesign_Resize(object sender, EventArgs e)
        {
            try
            {
                this.SetResize();
            }
            catch (Exception ex)
            {
                ShowError("ucSendOrder_NewDesign_Resize", ex);
            }
        }

        private void btnPortfolio_Click(object sender, EventArgs e)
        {
            try
            {
                // When the session is locked the window is not opened, and the lock message goes
                // through OnSessionLockEvent instead.
                if (!ApplicationInfo.SessionLock) { PopupPortfolio(); } else { if (OnSessionLockEvent != null) { OnSessionLockEvent(true, "Session locked please Re-Login!!!"); } }
            }
            catch (Exception ex)
            {
                ShowError("btnPortfolio_Click", ex);
            }
        }

        /// <summary>
        /// Opens at most one portfolio window. Nothing happens if `ApplicationInfo.isOpenPortfolio`
        /// is set or `this.portfolio` still refers to a form, so repeated clicks don't stack
        /// windows.
        /// </summary>
        private void PopupPortfolio()
        {
            try
            {
                if (!ApplicationInfo.isOpenPortfolio)
                {
                    if (this.portfolio == null)
                    {
                        this.portfolio = new fenriVan.BarTrade.NASDAQ.frmPortfolio();
                        // Removing the handler before adding it keeps exactly one subscription per
                        // event on the new form.
                        this.portfolio.FormClosed -= new FormClosedEventHandler(portfolio_FormClosed);
                        this.portfolio.FormClosed += new FormClosedEventHandler(portfolio_FormClosed);
                        this.portfolio.OnStockChanged -= new fenriVan.BarTrade.NASDAQ.frmPortfolio.OnStockChangedHandler(portfolio_OnStckChanged);
                        this.portfolio.OnStockChanged += new fenriVan.BarTrade.NASDAQ.frmPortfolio.OnStockChangedHandler(portfolio_OnStckChanged);
                        // `TopLevel` must be false before `Parent` is assigned, because WinForms
                        // refuses to add a top-level form as a child control.
                        this.portfolio.TopLevel = false;
                        this.portfolio.Font = ApplicationInfo.Default_Font;
                        this.portfolio.Parent = ApplicationInfo.Parent;
                        // Centers the form in the parent. For example, a 600x400 form in a
                        // 1000x700 parent lands at (200,150). Integer division rounds odd
                        // differences down.
                        this.portfolio.Location = new Point((this.portfolio.Parent.Width - this.portfolio.Width) / 2, (this.portfolio.Parent.Height - this.portfolio.Height) / 2);
                        this.portfolio.TopMost = true;
                        // `Init` runs before `Show`, so the form is set up by the time it first
                        // appears.
                        this.portfolio.Init();
                        this.portfolio.Show();
                        this.portfolio.BringToFront();
                    }
                }
            }
            catch (Exception ex)
            {
                ShowError("PopupPortfolio", ex);
            }
        }

        /// <summary>
        /// Dropping the reference lets the next portfolio click create a fresh form.
        /// </summary>
        private void portfolio_FormClosed(object sender, FormClosedEventArgs e)
        {
            try
            {
                this.portfolio.FormClosed -= new FormClosedEventHandler(portfolio_FormClosed);
                this.portfolio = null;
            }
            catch (Exception ex)
            {
                ShowError("viewOrderInfo_FormClosed", ex);
            }
        }

        /// <summary>
        /// Passes a stock chosen in the portfolio window on to this control's `OnStockChangedEvent`
        /// subscribers.
        /// </summary>
        private void portfolio_OnStckChanged(string stock)
        {
            try
            {
                if (OnStockChangedEvent != null) { OnStockChangedEvent(stock); }
            }
            catch (Exception ex)
            {
                ShowError("portfolio_OnStckChanged", ex);
            }
        }

        /// <summary>
        /// Left is swallowed because side is the first field. Enter and Right map the current text,
        /// case-insensitively, to the codes B, S, H and C for buy, sell, short and cover.
        /// Unrecognised text keeps the current colour and still moves on to stock.
        /// </summary>
        private void cbSide_KeyDown(object sender, KeyEventArgs e)
        {
            switch (e.KeyCode)
            {
                case Keys.Left:
                    e.SuppressKeyPress = true;
                    break;
                case Keys.Enter:
                case Keys.Right:
                    switch (cbSide.Text.ToLower())
                    {
                        case "buy":
                            SetColorBySide("B"); break;
                        case "sell":
                            SetColorBySide("S"); break;
                        case "short":
                            SetColorBySide("H"); break;
                        case "cover":
                            SetColorBySide("C"); break;
                    }
                    cbStock.Focus();
                    break;

                case Keys.B:
                case Keys.S:
                    {
                        // `Keys.B` and `Keys.S` render as "B" and "S", which are the codes
                        // `SetColorBySide` expects.
                        SetColorBySide(e.KeyCode.ToString());
                        cbStock.Focus();
                        e.SuppressKeyPress = true;
                        break;
                    }

                case Keys.C:
                case Keys.H:
                    // Cover (C) and short (H) are accepted only when `SuuportSBL` is "Y" and the
                    // current account has a credit balance. Otherwise the key is dropped, but
                    // focus still moves to the stock box.
                    if (ApplicationInfo.SuuportSBL == "Y" && ApplicationInfo.AccInfo.IsCurrAccCreditBalance) { SetColorBySide(e.KeyCode.ToString()); }
                    cbStock.Focus();
                    e.SuppressKeyPress = true;
                    break;
            }
        }

        /// <summary>
        /// Upper-cases each typed character before the combo box receives it.
        /// </summary>
        private void cbSide_KeyPress(object sender, KeyPressEventArgs e)
        {
            try
            {
                e.KeyChar = Convert.ToChar(e.KeyChar.ToString().ToUpper());
            }
            catch (Exception ex)
            {
                ShowError("cbSide_KeyPress", ex);
            }
        }

        /// <summary>
        /// Follows the same session-lock gate as the portfolio button, but opens the view-order
        /// window.
        /// </summary>
        private void btnViewOrder_Click(object sender, EventArgs e)
        {
            try
            {
                if (!ApplicationInfo.SessionLock) { PopupViewOrder(); } else { if (OnSessionLockEvent != null) { OnSessionLockEvent(true, "Session locked please Re-Login!!!"); } }
            }
            catch (Exception ex)
            {
                ShowError("btnPortfolio_Click", ex);
            }
        }

        /// <summary>
        /// Follows the same single-instance, hosted and centered pattern as `PopupPortfolio`, gated
        /// by `ApplicationInfo.isOpenViewOrder`. It has no stock-change hookup.
        /// </summary>
        private void PopupViewOrder()
        {
            try
            {
                if (!ApplicationInfo.isOpenViewOrder)
                {
                    if (this.viewOrder == null)
                    {
                        this.viewOrder = new fenriVan.BarTrade.NASDAQ.frmViewOrder();
                        this.viewOrder.FormClosed -= new FormClosedEventHandler(viewOrder_FormClosed);
                        this.viewOrder.FormClosed += new FormClosedEventHandler(viewOrder_FormClosed);
                        this.viewOrder.TopLevel = false;
                        this.viewOrder.Font = ApplicationInfo.Default_Font;
                        this.viewOrder.Parent = ApplicationInfo.Parent;
                        this.viewOrder.Location = new Point((this.viewOrder.Parent.Width - this.viewOrder.Width) / 2, (this.viewOrder.Parent.Height - this.viewOrder.Height) / 2);
                        this.viewOrder.TopMost = true;
                        this.viewOrder.Init();
                        this.viewOrder.Show();
                        this.viewOrder.BringToFront();
                    }
                }
            }
            catch (Exception ex)
            {
                ShowError("PopupViewOrder", ex);
            }
        }

        /// <summary>
        /// Clearing `viewOrder` allows the next click to open a new window.
        /// </summary>
        private void viewOrder_FormClosed(object sender, FormClosedEventArgs e)
        {
            try
            {
                this.viewOrder.FormClosed -= new FormClosedEventHandler(viewOrder_FormClosed);
                this.viewOrder = null;
            }
            catch (Exception ex)
            {
                ShowError("viewOrderInfo_FormClosed", ex);
            }
        }

        /// <summary>
        /// Fills the order from outside the control and may send it at once. When called off the UI
        /// thread it re-invokes itself with all five arguments.
        /// </summary>
        public void SetSmartOneClick(string side, string stock, string price, long volume, bool isDeposit)
        {
            if (this.InvokeRequired)
            {
                SetSmartOneClickCallBack d = new SetSmartOneClickCallBack(SetSmartOneClick);
                this.Invoke(d, new object[] { side, stock, price, volume, isDeposit });
            }
            else
            {
                try
                {
                    fenmeVan.Information.StockList.StockInformation si = ApplicationInfo.StockInfo[stock];
                    // Here any `Number` of 0 or more is accepted. A lower value leaves the form
                    // unchanged without a message.
                    if (si.Number > -1)
                    {
                        // A deposit request is allowed only when `SuuportSBL` is "Y" and the
                        // current account type is "B". Otherwise an error is shown and nothing in
                        // the form changes.
                        if (isDeposit && !(ApplicationInfo.SuuportSBL == "Y" && ApplicationInfo.AccInfo.CurrentAccountType == "B"))
                        {
                            ShowMessageInFormConfirm("Invalid account type!!!", frmOrderFormConfirm.OpenStyle.Error);
                            return;
                        }
                        // The stock is stored before the side colour, the credit timer and the
                        // symbol are set. NVDR is then cleared and the price box re-enabled, so
                        // earlier entries don't carry over.
                        this._stockInfo = si;
                        SetColorBySide(side);
                        StartTimerLoadCredit();
                        this.SetCurrentSymbol(stock);
                        chkNVDR.Checked = false;
                        this.nudPrice.Enabled = true;
                        // A price that passes `FormatUtil.Isnumeric` goes into the price box. Any
                        // other text is treated as a condition name such as "ATO", and validity is
                        // then derived from it.
                        if (FormatUtil.Isnumeric(price))
                        {
                            nudPrice.Text = price;
                        }
                        else
                        {
                            this.cbPriceCondition.Text = price;
                            SetValidityByPrice();
                            cbPriceCondition.SelectAll();
                        }

                        // Any volume of 0 or more is written and Send is clicked at once, so the
                        // whole order is placed in one call. A negative volume, for example -1,
                        // leaves volume untouched and puts focus there for manual entry.
                        if (volume > -1)
                        {
                            this.nudVolume.Text = volume.ToString();
                            btnSend.PerformClick();
                        }
                        else
                        { this.nudVolume.Focus(); }
                    }

                }
                catch (Exception ex)
                {
                    this.ShowError("SetSmartOnClick", ex);
                }
            }
        }

        /// <summary>
        /// Walks the control tree depth-first, adding each parent before its children.
        /// `allControls` is appended to and never cleared here, so a second call over the same tree
        /// adds every control again.
        /// </summary>
        private void GetAllControls(Control.ControlCollection controls)
        {
            foreach (Control c in controls)
            {
                allControls.Add(c);
                if (c.HasChildren) { GetAllControls(c.Controls); }
            }
        }
        #endregion
    }
}
