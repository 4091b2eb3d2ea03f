/*
 * Handles the portfolio control's user-facing feedback: confirmation popups, a loading label and
 * reporting of caught exceptions. Popups are built as child forms centred over a host. The loading
 * label is centred on the control and can be hidden by a one-second timer. Choosing a new symbol
 * raises OnStockChangedEvent. The popup and splash methods re-invoke themselves on the UI thread
 * before touching controls, and the IsLoadingData setter drives the splash.
 */
using fenmeVan.Common;
using fenmeVan.Information;
using fenmeVan.Trading;
using fenriVanItem;
using fenriVanItem.BarTrade;
using fenriVanItem.Purchase;
using FlatComboExample;
using FlatNumericUpDownExample;
using fenriVan.Control.NASDAQ.IntzaGrid;
using System;
using System.Drawing;
using System.Windows.Forms;

namespace fenmeVan
{
    public partial class ucPortfolio : System.Windows.Forms.UserControl
    {
        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            // Designer components are released only on an explicit dispose, while the base class
            // is always given the call.
            if (disposing && components != null) components.Dispose();
            base.Dispose(disposing);
        }

        private void tsbtnNavAdj_Click(object sender, System.EventArgs e)
        {
        }

        private void ShowMessageForm(string message)
        {
            // Called from a worker thread, the method re-enters itself synchronously on the
            // control's own thread, because WinForms controls may only be changed from the thread
            // that created them.
            if (this.InvokeRequired)
            {
                ShowMessageFormCallBack objDelegate = new ShowMessageFormCallBack(ShowMessageForm);
                this.Invoke(objDelegate, new object[] { message });
            }
            else
            {
                try
                {
                    // Any earlier popup is disposed and cleared first, so this method keeps at
                    // most one _frmConfirm alive at a time.
                    if (_frmConfirm != null)
                    {
                        if (!_frmConfirm.IsDisposed) _frmConfirm.Dispose();
                        _frmConfirm = null;
                    }

                    _frmConfirm = new frmOrderFormConfirm(message, frmOrderFormConfirm.OpenStyle.ShowBox);
                    // Turning off TopLevel lets the form be hosted as a child inside this control
                    // rather than as a separate window.
                    _frmConfirm.TopLevel = false;
                    _frmConfirm.Parent = this;
                    // Centring uses integer division: a 800x600 parent and a 300x200 form give a
                    // location of (250, 200).
                    _frmConfirm.Location = new Point((_frmConfirm.Parent.Width - _frmConfirm.Width) / 2, (_frmConfirm.Parent.Height - _frmConfirm.Height) / 2);
                    _frmConfirm.TopMost = true;
                    _frmConfirm.Show();
                    _frmConfirm.BringToFront();
                }
                catch (System.Exception ex)
                {
                    this.ShowError("ShowMessageInFormConfirm", ex);
                }
            }
        }

        private void SetNewStock_Info(string stockSymbol, bool isFocus)
        {
            try
            {
                Information.StockList.StockInformation si;
                Information.SeriesList.SeriesInformation se;
                // An empty symbol, or the one already current, is ignored, so choosing the same
                // stock again raises no event.
                if (stockSymbol != string.Empty && stockSymbol != ApplicationInfo.CurrSymbol)
                {
                    si = ApplicationInfo.StockInfo[stockSymbol];
                    // A positive Number marks an entry in the stock list. Otherwise the symbol is
                    // looked up in the series list, and the event fires only if a series with a
                    // non-empty symbol is found.
                    if (si.Number > 0)//Share
                    {
                        if (OnStockChangedEvent != null) OnStockChangedEvent.Invoke(si.Symbol);
                    }
                    else
                    {
                        se = ApplicationInfo.SeriesInfo[stockSymbol];
                        if (se != null && se.Symbol != string.Empty)
                        {
                            if (OnStockChangedEvent != null) OnStockChangedEvent.Invoke(se.Symbol);
                        }
                    }
                    si = null;
                }
            }
            catch (System.Exception ex)
            {
                this.ShowError("SetNewStockInfo", ex);
            }
        }

        /// <summary>
        /// Errors go to the exception manager and, if a listener is attached, also to OnMsgLogEvent as
        /// "name:function:message".
        /// </summary>
        private void ShowError(string functionName, System.Exception ex)
        {
            ExceptionManager.Show(new ErrorItem(System.DateTime.Now, this.Name, functionName, ex.Message, ex.ToString()));
            if (OnMsgLogEvent != null) OnMsgLogEvent.Invoke(this.Name + ":" + functionName + ":" + ex.Message);
        }

        public bool IsLoadingData
        {
            get
            {
                return isLoadingData;
            }
            set
            {
                isLoadingData = value;
                // In the designer the setter only stores the flag. At run time, starting a load
                // also refreshes the pincode last-access time before the splash is shown or
                // hidden.
                if (!this.DesignMode)
                {
                    if (isLoadingData) ApplicationInfo.UserPincodeLastAccess = DateTime.Now;
                    ShowSplash(isLoadingData, "Loading...", false);
                }
            }
        }

        private void ShowSplash(bool visible, string message, bool isAutoClose)
        {
            if (this.InvokeRequired)
            {
                ShowSplashCallBack _callback = new ShowSplashCallBack(ShowSplash);
                this.Invoke(_callback, new object[] { visible, message, isAutoClose });
            }
            else
            {
                try
                {
                    // The splash is shown or hidden only when the SuuportSplash setting is "Y".
                    // With any other value this method changes nothing.
                    if (ApplicationInfo.SuuportSplash == "Y")
                    {
                        // The timer is created and its Tick handler attached only once, so later
                        // calls do not stack up handlers.
                        if (tmCloseSplash == null)
                        {
                            tmCloseSplash = new Timer();
                            tmCloseSplash.Interval = 1000;
                            tmCloseSplash.Tick += new EventHandler(tmCloseSplash_Tick);
                        }

                        if (visible)
                        {
                            lbLoading.Text = message;
                            lbLoading.Left = (this.Width - lbLoading.Width) / 2;
                            lbLoading.Top = (this.Height - lbLoading.Height) / 2;
                            lbLoading.Visible = true;
                            lbLoading.BringToFront();
                            // The timer is disabled before it may be re-enabled, which restarts
                            // the 1000 ms countdown. An auto-close splash therefore hides one
                            // second after the most recent show.
                            tmCloseSplash.Enabled = false;
                            if (isAutoClose) tmCloseSplash.Enabled = true;
                        }
                        else
                            lbLoading.Visible = false;
                    }
                }
                catch (System.Exception ex) { ShowError("ShowSplash", ex); }
            }
        }

        private void tmCloseSplash_Tick(object sender, System.EventArgs e)
        {
            // The timer is stopped before hiding so the label is hidden once rather than on every
            // later tick.
            tmCloseSplash.Enabled = false;
            ShowSplash(false, "", false);
        }

        private void ShowMessageInFormConfirm(string message, frmOrderFormConfirm.OpenStyle openStyle)
        {
            if (this.InvokeRequired)
            {
                ShowMessageInFormConfirmCallBack objDelegate = new ShowMessageInFormConfirmCallBack(ShowMessageInFormConfirm);
                this.Invoke(objDelegate, new object[] { message, openStyle });
            }
            else
            {
                try
                {
                    // This works like ShowMessageForm but uses the frmConfirm field, lets the
                    // caller choose the open style, and centres the popup over
                    // ApplicationInfo.Parent instead of this control.
                    if (frmConfirm != null)
                    {
                        if (!frmConfirm.IsDisposed) frmConfirm.Dispose();
                        frmConfirm = null;
                    }

                    frmConfirm = new frmOrderFormConfirm(message, openStyle);
                    frmConfirm.TopLevel = false;
                    frmConfirm.Parent = ApplicationInfo.Parent;
                    frmConfirm.Location = new Point((frmConfirm.Parent.Width - frmConfirm.Width) / 2, (frmConfirm.Parent.Height - frmConfirm.Height) / 2);
                    frmConfirm.TopMost = true;
                    frmConfirm.Show();
                    frmConfirm.BringToFront();
                }
                catch (System.Exception ex)
                {
                    this.ShowError("ShowMessageInFormConfirm", ex);
                }
            }
        }
    }
}
