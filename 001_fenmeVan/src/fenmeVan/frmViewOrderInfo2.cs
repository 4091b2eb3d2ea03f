/*
 * A pop-up form that shows the details and deal confirmations of one order. The caller sets the
 * order and query options with Initial, and then shows the form. When the form is shown, it lays
 * out its four panels and starts a BackgroundWorker. The worker sends an encrypted request through
 * ApplicationInfo.WebOrderService and parses the reply into the shared tdsOrderTrans DataSet. The
 * completion handler, which runs on the UI thread, copies the ORDER_INFO row into three
 * label/value grids and the DEAL_CONFIRM rows into the deal grid, or shows a reject message in its
 * place, and then empties the DataSet. Enter or Escape closes the form.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Windows.Forms;

namespace fenmeVan
{
    public class frmViewOrderInfo2 : Form
    {
        /// <summary>
        /// Three label/value grids: order basics, account/status/time data, and entry/cancel/source
        /// data. Their value cells are looked up by name in ShowInfo.
        /// </summary>
        private fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.IntzaCustomGrid intzaInfo1;
        private fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.IntzaCustomGrid intzaInfo2;
        private fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.IntzaCustomGrid intzaInfo3;
        private Label lbError;
        /// <summary>
        /// One row per DEAL_CONFIRM record. lbError takes its exact bounds and replaces it when a
        /// reject is shown.
        /// </summary>
        private fenriVan.Control.NASDAQ.IntzaGrid.SortTableGrid.SortGrid intzaDeal;
        /// <summary>
        /// Order to look up. A value of 0 or below makes the worker skip the request.
        /// </summary>
        private long orderNumber;
        /// <summary>
        /// Page size sent to the server. With pageNo it gives the first row number, so rNum =
        /// (pageNo - 1) * currentTop + 1.
        /// </summary>
        private int currentTop = 50;
        private string sendDate = String.Empty;
        private int pageNo = 1;
        /// <summary>
        /// Runs the web request off the UI thread. IsBusy is checked before each start, so a reload
        /// asked for during a running load is dropped.
        /// </summary>
        private BackgroundWorker bgwReloadData = new BackgroundWorker();
        /// <summary>
        /// Written by DoWork and read by ShowInfo on completion. It is cleared after each display,
        /// so data never carries over between loads.
        /// </summary>
        private DataSet tdsOrderTrans;
        private bool isHistory;
        /// <summary>
        /// Screen Y of the row that opened the form. A value above 0 puts the form's bottom edge
        /// there; 0 or below centers the form vertically.
        /// </summary>
        private int yPosition;
        /// <summary>
        /// "Y" picks the after-close request and the after-close display rules in ShowInfo. Any
        /// other value follows the normal path.
        /// </summary>
        private string _isFwAfterClose = "N";

        /// <summary> 
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components;

        /// <summary>
        /// Builds the controls and hooks the worker's handlers. It does not start a load; the Shown
        /// event does that.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public frmViewOrderInfo2()
        {
            try
            {
                InitializeComponent();

                bgwReloadData.WorkerReportsProgress = true;
                bgwReloadData.DoWork += bgwReloadData_DoWork;
                bgwReloadData.RunWorkerCompleted += bgwReloadData_RunWorkerCompleted;
            }
            catch (Exception ex)
            {
                ShowError("frmViewOrderInfo", ex);
            }
        }

        /// <summary>
        /// Only stores the query parameters. It must be called before the form is shown, because
        /// the Shown handler starts the first load from these fields at once.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public void Initial(bool isHistory, string sendDate, long orderNumber, int yPosition, string isFwAfterClose)
        {
            this.isHistory   = isHistory;
            this.yPosition   = yPosition;
            this.sendDate    = sendDate;
            this.orderNumber = orderNumber;
            _isFwAfterClose  = isFwAfterClose;
        }

        /// <summary>
        /// Sizes the panels from the current form width, then starts the first load. For Width
        /// 1000: info1 is 240 wide (Right 242), info2 starts at 247 and is 230 wide (Right 477),
        /// info3 starts at 482 and is 220 wide (Right 702), and the deal grid takes the rest from
        /// 707.
        /// </summary>
        private void frmViewOrderInfo_Shown(object sender, EventArgs e)
        {
            int width = (int)(Width * 0.24);
            intzaInfo1.SetBounds(2, 2, width, ClientSize.Height - 4);
            intzaInfo2.SetBounds(intzaInfo1.Right + 5, 2, (int)(Width * 0.23), intzaInfo1.Height);
            intzaInfo3.SetBounds(intzaInfo2.Right + 5, 2, (int)(Width * 0.22), intzaInfo1.Height);
            intzaDeal.SetBounds(intzaInfo3.Right + 5, 2, ClientSize.Width - intzaInfo3.Right - 5, ClientSize.Height - 4);
            if (!bgwReloadData.IsBusy) bgwReloadData.RunWorkerAsync();
        }//frmViewOrderInfo_Shown

        /// <summary>
        /// Runs on a worker thread. It touches no controls and only fills tdsOrderTrans for the
        /// completion handler.
        /// </summary>
        private void bgwReloadData_DoWork(object sender, DoWorkEventArgs e)
        {
            if (IsDisposed) return;

            try
            {
                // With no valid order number, nothing is fetched and ShowInfo finds no ORDER_INFO
                // table.
                if (orderNumber > 0)
                {
                    if( tdsOrderTrans == null )
                        tdsOrderTrans = new DataSet();

                    // First row number for the page. For example, page 3 with 50 rows per page
                    // gives 101.
                    int rNum = (pageNo -1) * currentTop + 1;
                    string resStr =  string.Empty;

                    // The request name depends on the front system, then on history mode, then on
                    // the after-close flag. Every branch except the after-close one sends the same
                    // four packed parameters: send date, order number, first row and page size.
                    if (ApplicationInfo.FrontSystem == ApplicationInfo.SystemType.TORDANO)
                    {
                        resStr = ApplicationInfo.WebOrderService.RetrieveInformation("vieworderdealdata",
                            tordanoAES.EncryptAES(ApplicationInfo.PackParameter(new string[] { this.sendDate, orderNumber.ToString(), rNum.ToString(), currentTop.ToString() }),
                            ApplicationInfo.AESKEY, "AES_SALT_PLACEHOLDER", 1, 2),
                            ApplicationInfo.KEY_ID);
                    }
                    else
                    {
                        if (isHistory)
                        {
                            resStr = ApplicationInfo.WebOrderService.RetrieveInformation("vieworderdealdatahistory",
                                tordanoAES.EncryptAES(ApplicationInfo.PackParameter(new string[] { this.sendDate, orderNumber.ToString(), rNum.ToString(), currentTop.ToString() }),
                                ApplicationInfo.AESKEY, "AES_SALT_PLACEHOLDER", 1, 2),
                                ApplicationInfo.KEY_ID);
                        }
                        else
                        {
                            if (_isFwAfterClose == "Y")
                            {
                                // The after-close request packs only the order number, so paging
                                // and send date have no effect on this path.
                                resStr = ApplicationInfo.WebOrderService.RetrieveInformation("vieworderinfoafterclosefw",
                                     tordanoAES.EncryptAES(ApplicationInfo.PackParameter(new string[] { orderNumber.ToString() }),
                                     ApplicationInfo.AESKEY, "AES_SALT_PLACEHOLDER", 1, 2),
                                     ApplicationInfo.KEY_ID);
                            }
                            else
                            {
                                resStr = ApplicationInfo.WebOrderService.RetrieveInformation("vieworderdealdata",
                                    tordanoAES.EncryptAES(ApplicationInfo.PackParameter(new string[] { this.sendDate, orderNumber.ToString(), rNum.ToString(), currentTop.ToString() }),
                                    ApplicationInfo.AESKEY, "AES_SALT_PLACEHOLDER", 1, 2),
                                    ApplicationInfo.KEY_ID);
                            }
                        }
                    }

                    // Emptied before parsing so that tables from an earlier page are not mixed in.
                    // An empty reply leaves the DataSet with no rows, and ShowInfo then shows
                    // blank grids.
                    tdsOrderTrans.Clear();
                    if( !String.IsNullOrEmpty(resStr) )
                        MyDataHelper.StringToDataSet(resStr, tdsOrderTrans);
                }
            }
            catch (Exception ex)
            {
                ShowError("bgwReloadData_DoWork", ex);
            }
        }//bgwReloadData_DoWork

        private void bgwReloadData_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            try
            {
                // The form may have been closed while the request was running.
                if (IsDisposed) return;
                ShowInfo();
                // Data is dropped once shown, so each page change needs a fresh fetch.
                if (tdsOrderTrans != null)
                    tdsOrderTrans.Clear();
            }
            catch (Exception ex)
            {
                ShowError("bgwReloadData_RunWorkerCompleted", ex);
            }
        }//bgwReloadData_RunWorkerCompleted

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void ShowInfo()
        {
            try
            {
                // Each info grid is put into update mode and emptied before any field is written.
                // The finally block redraws all three, even if the filling below throws.
                intzaInfo1.BeginUpdate();
                intzaInfo1.ClearAllText();
                intzaInfo2.BeginUpdate();
                intzaInfo2.ClearAllText();
                intzaInfo3.BeginUpdate();
                intzaInfo3.ClearAllText();

                long order_number = 0;
                long matchedValue = 0;
                long matchedVolume = 0;
                long pub_vol = 0;
                long volume = 0;

                // Only the first ORDER_INFO row is used. If there is no row, the grids stay
                // cleared and the deal grid is not touched.
                if (tdsOrderTrans != null && tdsOrderTrans.Tables.Contains("ORDER_INFO")
                    && tdsOrderTrans.Tables["ORDER_INFO"].Rows.Count > 0)
                {
                    DataRow dr = tdsOrderTrans.Tables["ORDER_INFO"].Rows[0];

                    // TryParse leaves 0 for text that is not a number, so a bad value shows as "0"
                    // and does not throw.
                    long.TryParse(dr["order_number"].ToString(), out order_number);
                    this.intzaInfo1.Item("tbOrderNumber").Text = order_number.ToString();
                    this.intzaInfo1.Item("tbSide").Text        = dr["side"].ToString();
                    this.intzaInfo1.Item("tbStock").Text       = dr["stock"].ToString();
                    this.intzaInfo1.Item("tbVolume").Text      = dr["volume"].ToString();

                    long.TryParse(dr["matched_value"].ToString(), out matchedValue);
                    long.TryParse(dr["matched_volume"].ToString(), out matchedVolume);

                    this.intzaInfo1.Item("tbMatched").Text = matchedVolume.ToString();

                    string sPrice = Utilities.PriceFormat(dr["price_to_set"].ToString().Trim());
                    string sOPrice = Utilities.PriceFormat(dr["sOPrice"].ToString().Trim());

                    // The price conversions apply only when Freewill is supported. Otherwise both
                    // prices keep the PriceFormat result.
                    if (ApplicationInfo.IsSupportFreewill)
                    {
                        if (_isFwAfterClose == "Y")
                        {
                            // For after-close orders, a single-letter price code is mapped to its
                            // session or order-type label, and any other value is formatted as a
                            // number. The shown price is then set to this original price.
                            switch (sOPrice)
                            {
                                case "A":
                                    sOPrice = "ATO";
                                    break;
                                case "C":
                                    sOPrice = "ATC";
                                    break;
                                case "K":
                                    sOPrice = "MO";
                                    break;
                                case "L":
                                    sOPrice = "ML";
                                    break;
                                default:
                                    sOPrice = Utilities.PriceFormat(sOPrice.Trim());
                                    break;
                            }
                            sPrice = sOPrice;
                        }
                        else
                        {
                            // For normal orders, both prices go through Utilities.ConvertPrice.
                            sPrice = Utilities.ConvertPrice(sPrice);
                            sOPrice = Utilities.ConvertPrice(sOPrice);
                        }
                    }

                    long.TryParse(dr["pub_vol"].ToString(), out pub_vol);
                    long.TryParse(dr["volume"].ToString(), out volume);

                    this.intzaInfo1.Item("tbPrice").Text = sPrice;
                    // The published-volume cell gets a value chosen by
                    // Utilities.GetPublishedVolumeDisplay from total, published and matched volume
                    // and the status, then formatted as a volume.
                    this.intzaInfo1.Item("tbPublished").Text = fenriVan.Common.NASDAQ.BIZ.FormatUtil.VolumeFormat(Utilities.GetPublishedVolumeDisplay(volume, pub_vol, matchedVolume, dr["status"].ToString()), true);
                    this.intzaInfo1.Item("tbCondition").Text = dr["condition"].ToString().Trim();

                    // A validity date is shown only if it parses to a positive integer. A blank
                    // value, 0, or text that is not a number leaves the cell for the fallback
                    // below.
                    if (!string.IsNullOrEmpty(dr["validityData"].ToString()))
                    {
                        Int32 iVal = 0;
                        Int32.TryParse(dr["validityData"].ToString(), out iVal);

                        if(iVal > 0)
                            this.intzaInfo2.Item("tbValidityData").Text = Utilities.GetDateFormat(dr["validityData"].ToString());
                    }

                    // Fallback when the server gave no usable expiry. A DAY order shows the
                    // business date, and a CANCEL order shows the business date plus 29 days. Any
                    // other condition leaves the cell empty.
                    if (string.IsNullOrEmpty(this.intzaInfo2.Item("tbValidityData").Text))
                    {
                        if (dr["condition"].ToString().Trim() == "DAY")
                            this.intzaInfo2.Item("tbValidityData").Text
                               = Utilities.GetDateFormat(ApplicationInfo.BusinessDate.ToString("yyyyMMdd", new System.Globalization.CultureInfo("en-US")));
                        else if (dr["condition"].ToString().Trim() == "CANCEL")
                            this.intzaInfo2.Item("tbValidityData").Text
                                = Utilities.GetDateFormat(ApplicationInfo.BusinessDate.AddDays(29).ToString("yyyyMMdd", new System.Globalization.CultureInfo("en-US")));
                    }

                    this.intzaInfo2.Item("tbAccount").Text = dr["cust_acc_id"].ToString();
                    this.intzaInfo2.Item("tbPC").Text      = dr["acc_type"].ToString();

                    string sStatus = string.Empty;

                    // A non-empty approver field adds "A" to the status, so status "R" is shown as
                    // "RA". The reject checks below test these combined values.
                    if (dr["approve_trader_credit_entry"].ToString().Trim() != string.Empty)
                        sStatus = dr["status"].ToString().Trim() + "A";
                    else
                        sStatus = dr["status"].ToString().Trim();

                    this.intzaInfo2.Item("tbStatus").Text = sStatus;
                    this.intzaInfo2.Item("tbEntryTime").Text = Utilities.GetTime(dr["order_time"].ToString().Trim());

                    this.intzaInfo2.Item("tbQuote").Text = dr["quote"].ToString().Trim();
                    // In Freewill mode, quote time and approver are shown as "-" and the row
                    // values are not used.
                    this.intzaInfo2.Item("tbQuoteTime").Text = ApplicationInfo.IsSupportFreewill ? "-" : Utilities.GetTime(dr["quote_time"].ToString().Trim());
                    this.intzaInfo2.Item("tbOrigPrice").Text = sOPrice;

                    this.intzaInfo3.Item("tbEntryId").Text   = dr["entry_id"].ToString();
                    this.intzaInfo3.Item("tbApprover").Text  = ApplicationInfo.IsSupportFreewill ? "-" : dr["approve_trader_credit_entry"].ToString();
                    this.intzaInfo3.Item("tbCanceller").Text = dr["cancel_entry"].ToString();
                    this.intzaInfo3.Item("tbCancelTime").Text = Utilities.GetTime(dr["cancel_time"].ToString().Trim());

                    string sDevice = dr["sDevice"].ToString().ToUpper();

                    // Single-letter terminal codes are matched after upper-casing. An unmatched
                    // code is shown as it was received, in upper case.
                    switch (sDevice)
                    {
                        case "A":
                            sDevice = "Auto";
                            break;
                        case "C":
                            sDevice = "Classic";
                            break;
                        case "M":
                            sDevice = "Mobile";
                            break;
                        case "T":
                            sDevice = "Tablet";
                            break;
                        case "X":
                            sDevice = "iPhone";
                            break;
                        case "S":
                            sDevice = "Plus";
                            break;
                        case "P":
                            sDevice = "iPad";
                            break;
                        default:
                            break;
                    }

                    this.intzaInfo3.Item("tbTerminal").Text = sDevice;

                    string sServiceType = dr["sServiceType"].ToString().ToUpper();

                    // Service codes work the same way: I, D and V get names, and anything else
                    // passes through upper-cased.
                    switch (sServiceType)
                    {
                        case "I":
                            sServiceType = "Internet";
                            break;
                        case "D":
                            sServiceType = "Dealer";
                            break;
                        case "V":
                            sServiceType = "VIP";
                            break;
                        default:
                            break;
                    }

                    this.intzaInfo3.Item("tbService").Text = sServiceType;

                    // How the Type cell is filled depends on the front system. FIS uses the
                    // after-close flag and ignores command_type. TORDANO maps three codes. Other
                    // systems map six codes. In both mapped cases an unknown code is shown raw.
                    if (ApplicationInfo.FrontSystem == ApplicationInfo.SystemType.FIS)
                    {
                        if (_isFwAfterClose == "Y")
                            this.intzaInfo3.Item("tbSource").Text = "After close";
                        else
                            this.intzaInfo3.Item("tbSource").Text = "Normal";
                    }
                    else if (ApplicationInfo.FrontSystem == ApplicationInfo.SystemType.TORDANO)
                    {
                        string sSource = dr["command_type"].ToString();

                        if (sSource == "L")
                            this.intzaInfo3.Item("tbSource").Text = "Normal";
                        else if (sSource == "F")
                            this.intzaInfo3.Item("tbSource").Text = "AfterClose";
                        else if (sSource == "Z")
                            this.intzaInfo3.Item("tbSource").Text = "STABILIZED";
                        else
                            this.intzaInfo3.Item("tbSource").Text = dr["command_type"].ToString();
                    }
                    else
                    {
                        string sSource = dr["command_type"].ToString();

                        if (sSource == "L")
                            this.intzaInfo3.Item("tbSource").Text = "Normal";
                        else if (sSource == "F")
                            this.intzaInfo3.Item("tbSource").Text = "After close";
                        else if (sSource == "M")
                            this.intzaInfo3.Item("tbSource").Text = "Market Price";
                        else if (sSource == "A")
                            this.intzaInfo3.Item("tbSource").Text = "ATO/ATC";
                        else if (sSource == "P")
                            this.intzaInfo3.Item("tbSource").Text = "Put-Through";
                        else if (sSource == "D")
                            this.intzaInfo3.Item("tbSource").Text = "DMA";
                        else
                            this.intzaInfo3.Item("tbSource").Text = dr["command_type"].ToString();
                    }

                    this.intzaInfo3.Item("tbTradingChannel").Text = dr["sTradingChannel"].ToString();

                    // Side colour: B is Lime, S is Red, and any other value stays Yellow.
                    Color clResult = Color.Yellow;
                    if (dr["side"].ToString() == "B")
                        clResult = Color.Lime;
                    else if (dr["side"].ToString() == "S")
                        clResult = Color.Red;

                    this.intzaInfo1.Item("tbSide").FontColor = clResult;

                    // For rejected statuses, the error label is placed over the deal grid and the
                    // grid is hidden. In Freewill mode this also covers "XA" and needs a reject
                    // code above 0. Otherwise any REJECT row is shown. Every other case shows the
                    // deal grid and hides the label.
                    if (ApplicationInfo.IsSupportFreewill)
                    {
                        if (sStatus == "R" || sStatus == "RA" || sStatus == "XA")
                        {
                            if (tdsOrderTrans.Tables.Contains("REJECT") && tdsOrderTrans.Tables["REJECT"].Rows.Count > 0)
                            {
                                int iRejCode = 0;
                                Int32.TryParse(tdsOrderTrans.Tables["REJECT"].Rows[0]["iRejCode"].ToString(), out iRejCode);
                                if (iRejCode > 0)
                                {
                                    lbError.Bounds = intzaDeal.Bounds;
                                    lbError.Text = "Reject Code : " + iRejCode + "\nReject Desc :\n  " + tdsOrderTrans.Tables["REJECT"].Rows[0]["sDesc"].ToString().Trim();
                                    lbError.Show();
                                    intzaDeal.Hide();
                                }
                                else
                                {
                                    intzaDeal.Show();
                                    lbError.Hide();
                                }
                            }
                            else
                            {
                                intzaDeal.Show();
                                lbError.Hide();
                            }
                        }
                        else
                        {
                            intzaDeal.Show();
                            lbError.Hide();
                        }
                    }
                    else
                    {
                        if (sStatus == "R" || sStatus == "RA")
                        {
                            if (tdsOrderTrans.Tables.Contains("REJECT") && tdsOrderTrans.Tables["REJECT"].Rows.Count > 0)
                            {
                                lbError.Bounds = intzaDeal.Bounds;
                                lbError.Text = "Reject Code : " + tdsOrderTrans.Tables["REJECT"].Rows[0]["iRejCode"].ToString() + "\nReject Desc :\n  " + tdsOrderTrans.Tables["REJECT"].Rows[0]["sDesc"].ToString();
                                lbError.Show();
                                intzaDeal.Hide();
                            }
                            else
                            {
                                intzaDeal.Show();
                                lbError.Hide();
                            }
                        }
                        else
                        {
                            intzaDeal.Show();
                            lbError.Hide();
                        }
                    }

                    // A separate try block, so a failure while filling deals is reported under its
                    // own name and the info grids are still redrawn.
                    try
                    {
                        intzaDeal.BeginUpdate();
                        if (tdsOrderTrans.Tables.Contains("DEAL_CONFIRM"))
                        {
                            // The row count is set first, so that Records(i) exists for each index
                            // the loop fills.
                            intzaDeal.Rows = tdsOrderTrans.Tables["DEAL_CONFIRM"].Rows.Count;

                            for (int i = 0; i < tdsOrderTrans.Tables["DEAL_CONFIRM"].Rows.Count; i++)
                            {
                                DataRow drDealData = tdsOrderTrans.Tables["DEAL_CONFIRM"].Rows[i];

                                fenriVan.Control.NASDAQ.IntzaGrid.SortTableGrid.RecordItem ri = intzaDeal.Records(i);

                                ri.Fields("confirm").Text = drDealData["confirm_number"].ToString();
                                ri.Fields("volume").Text  = drDealData["volume"].ToString();
                                ri.Fields("price").Text   = drDealData["price"].ToString();
                                ri.Fields("time").Text    = Utilities.GetTime(drDealData["match_time"].ToString().Trim());
                            }//for MatchedTrader
                        }
                        else
                            intzaDeal.Rows = 0;

                        intzaDeal.Redraw();
                    }
                    catch (Exception ex) { ShowError("LoadDealConfirmData", ex); }
                }
            }
            catch (Exception ex)
            {
                ShowError("ShowInfo", ex);
            }
            finally
            {
                intzaInfo1.Redraw();
                intzaInfo2.Redraw();
                intzaInfo3.Redraw();
            }
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void btnCloseOrderInfo_Click(object sender, EventArgs e)
        {
            Close();
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void ShowError(string methodName, Exception ex)
        {
            // Records the time, form name, method name, message and full exception text, then
            // passes the record to ExceptionManager for display.
            ErrorItem errItem = new ErrorItem(DateTime.Now, this.Name, methodName, ex.Message, ex.ToString());
            ExceptionManager.Show(errItem);
        }//ShowError

        private void btnPreviousPage_Click(object sender, EventArgs e)
        {
            // Stays on page 1 or above. For example, on page 2 a click goes to page 1 and reloads;
            // on page 1 it does nothing.
            if (pageNo - 1 > 0)
            {
                pageNo--;
                if (!bgwReloadData.IsBusy) bgwReloadData.RunWorkerAsync();
            }
        }

        private void btmFirstPage_Click(object sender, EventArgs e)
        {
            // Reloads only when not already on the first page.
            if (pageNo > 1)
            {
                pageNo = 1;
                if (!bgwReloadData.IsBusy) bgwReloadData.RunWorkerAsync();
            }
        }

        /// <summary>
        /// Runs before Shown and needs a non-null Parent. The width is capped at the parent's
        /// client width. The height fits intzaInfo1 plus the caption, frame and 15 px.
        /// </summary>
        private void frmViewOrderInfo_Load(object sender, EventArgs e)
        {
            if (Width > Parent.ClientSize.Width) Width = Parent.ClientSize.Width;
            Height = intzaInfo1.MyBottom + SystemInformation.CaptionHeight + SystemInformation.FixedFrameBorderSize.Height + 15;
            // With a row position, the form sits 15 px from the parent's right edge with its
            // bottom at that Y. Without one, it sits at x = 1, centered vertically.
            if (yPosition > 0)
                Location = new Point(Parent.Width - Width - 15, yPosition - Height);
            else
                Location = new Point(1, (Parent.Height - Height) / 2);
        }

        private void frmViewOrderInfo_Enter(object sender, EventArgs e)
        {
            try
            {
                // The caption shows the close hint only while the form has focus. Leave restores
                // the plain caption.
                Text = "Deal Data [Press Enter for Close]";
            }
            catch (Exception ex)
            {
                ShowError("frmViewOrderInfo_Enter", ex);
            }
        }

        private void frmViewOrderInfo_Leave(object sender, EventArgs e)
        {
            try
            {
                Text = "Deal Data";
            }
            catch (Exception ex)
            {
                ShowError("frmViewOrderInfo_Leave", ex);
            }
        }

        private void frmViewOrderInfo_KeyDown(object sender, KeyEventArgs e)
        {
            Keys keyCode = e.KeyCode;
            // KeyPreview is set in InitializeComponent, so these keys reach the form even when a
            // child grid has focus.
            if (keyCode == Keys.Enter || keyCode == Keys.Escape)
                Close();
        }

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        protected override void Dispose(bool disposing)
        {
            // Disposes designer components only on an explicit dispose, then lets the base Form
            // release its controls.
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void InitializeComponent()
        {
            fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemGrid itemGrid1 = new fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemGrid();
            fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemGrid itemGrid2 = new fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemGrid();
            fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemGrid itemGrid3 = new fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemGrid();
            fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemGrid itemGrid4 = new fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemGrid();
            fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemGrid itemGrid5 = new fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemGrid();
            fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemGrid itemGrid6 = new fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemGrid();
            fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemGrid itemGrid7 = new fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemGrid();
            fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemGrid itemGrid8 = new fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemGrid();
            fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemGrid itemGrid9 = new fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemGrid();
            fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemGrid itemGrid10 = new fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemGrid();
            fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemGrid itemGrid11 = new fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemGrid();
            fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemGrid itemGrid12 = new fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemGrid();
            fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemGrid itemGrid13 = new fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemGrid();
            fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemGrid itemGrid14 = new fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemGrid();
            fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemGrid itemGrid15 = new fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemGrid();
            fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemGrid itemGrid16 = new fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemGrid();
            fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemGrid itemGrid17 = new fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemGrid();
            fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemGrid itemGrid18 = new fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemGrid();
            fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemGrid itemGrid19 = new fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemGrid();
            fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemGrid itemGrid20 = new fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemGrid();
            fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemGrid itemGrid21 = new fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemGrid();
            fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemGrid itemGrid22 = new fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemGrid();
            fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemGrid itemGrid23 = new fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemGrid();
            fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemGrid itemGrid24 = new fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemGrid();
            fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemGrid itemGrid25 = new fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemGrid();
            fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemGrid itemGrid26 = new fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemGrid();
            fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemGrid itemGrid27 = new fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemGrid();
            fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemGrid itemGrid28 = new fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemGrid();
            fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemGrid itemGrid29 = new fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemGrid();
            fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemGrid itemGrid30 = new fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemGrid();
            fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemGrid itemGrid31 = new fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemGrid();
            fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemGrid itemGrid32 = new fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemGrid();
            fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemGrid itemGrid33 = new fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemGrid();
            fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemGrid itemGrid34 = new fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemGrid();
            fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemGrid itemGrid35 = new fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemGrid();
            fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemGrid itemGrid36 = new fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemGrid();
            fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemGrid itemGrid37 = new fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemGrid();
            fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemGrid itemGrid38 = new fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemGrid();
            fenriVan.Control.NASDAQ.IntzaGrid.SortTableGrid.ColumnItem columnItem1 = new fenriVan.Control.NASDAQ.IntzaGrid.SortTableGrid.ColumnItem();
            fenriVan.Control.NASDAQ.IntzaGrid.SortTableGrid.ColumnItem columnItem2 = new fenriVan.Control.NASDAQ.IntzaGrid.SortTableGrid.ColumnItem();
            fenriVan.Control.NASDAQ.IntzaGrid.SortTableGrid.ColumnItem columnItem3 = new fenriVan.Control.NASDAQ.IntzaGrid.SortTableGrid.ColumnItem();
            fenriVan.Control.NASDAQ.IntzaGrid.SortTableGrid.ColumnItem columnItem4 = new fenriVan.Control.NASDAQ.IntzaGrid.SortTableGrid.ColumnItem();
            this.intzaInfo1 = new fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.IntzaCustomGrid();
            this.intzaInfo2 = new fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.IntzaCustomGrid();
            this.intzaInfo3 = new fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.IntzaCustomGrid();
            this.lbError = new System.Windows.Forms.Label();
            this.intzaDeal = new fenriVan.Control.NASDAQ.IntzaGrid.SortTableGrid.SortGrid();
            this.SuspendLayout();
            // 
            // intzaInfo1
            // 
            this.intzaInfo1.AllowDrop = true;
            this.intzaInfo1.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(30)))), ((int)(((byte)(30)))), ((int)(((byte)(30)))));
            this.intzaInfo1.CanDrag = false;
            this.intzaInfo1.IsAutoRepaint = true;
            this.intzaInfo1.IsDroped = false;
            itemGrid1.AdjustFontSize = 0F;
            itemGrid1.Alignment = System.Drawing.StringAlignment.Near;
            itemGrid1.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(30)))), ((int)(((byte)(30)))), ((int)(((byte)(30)))));
            itemGrid1.Changed = false;
            itemGrid1.FieldType = fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemType.Label;
            itemGrid1.FontColor = System.Drawing.Color.White;
            itemGrid1.FontStyle = System.Drawing.FontStyle.Regular;
            itemGrid1.Height = 1F;
            itemGrid1.IsBlink = 0;
            itemGrid1.Name = "lbOrderNumber";
            itemGrid1.Text = "Order No.";
            itemGrid1.ValueFormat = fenriVan.Control.NASDAQ.IntzaGrid.FormatType.String;
            itemGrid1.Visible = true;
            itemGrid1.Width = 35;
            itemGrid1.X = 0;
            itemGrid1.Y = 0F;
            itemGrid2.AdjustFontSize = 0F;
            itemGrid2.Alignment = System.Drawing.StringAlignment.Near;
            itemGrid2.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(30)))), ((int)(((byte)(30)))), ((int)(((byte)(30)))));
            itemGrid2.Changed = false;
            itemGrid2.FieldType = fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemType.TextBox;
            itemGrid2.FontColor = System.Drawing.Color.Cyan;
            itemGrid2.FontStyle = System.Drawing.FontStyle.Regular;
            itemGrid2.Height = 1F;
            itemGrid2.IsBlink = 0;
            itemGrid2.Name = "tbOrderNumber";
            itemGrid2.Text = "10000001";
            itemGrid2.ValueFormat = fenriVan.Control.NASDAQ.IntzaGrid.FormatType.String;
            itemGrid2.Visible = true;
            itemGrid2.Width = 60;
            itemGrid2.X = 40;
            itemGrid2.Y = 0F;
            itemGrid3.AdjustFontSize = 0F;
            itemGrid3.Alignment = System.Drawing.StringAlignment.Near;
            itemGrid3.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(30)))), ((int)(((byte)(30)))), ((int)(((byte)(30)))));
            itemGrid3.Changed = false;
            itemGrid3.FieldType = fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemType.Label;
            itemGrid3.FontColor = System.Drawing.Color.White;
            itemGrid3.FontStyle = System.Drawing.FontStyle.Regular;
            itemGrid3.Height = 1F;
            itemGrid3.IsBlink = 0;
            itemGrid3.Name = "lbSide";
            itemGrid3.Text = "Side";
            itemGrid3.ValueFormat = fenriVan.Control.NASDAQ.IntzaGrid.FormatType.String;
            itemGrid3.Visible = true;
            itemGrid3.Width = 35;
            itemGrid3.X = 0;
            itemGrid3.Y = 1F;
            itemGrid4.AdjustFontSize = 0F;
            itemGrid4.Alignment = System.Drawing.StringAlignment.Near;
            itemGrid4.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(30)))), ((int)(((byte)(30)))), ((int)(((byte)(30)))));
            itemGrid4.Changed = false;
            itemGrid4.FieldType = fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemType.TextBox;
            itemGrid4.FontColor = System.Drawing.Color.White;
            itemGrid4.FontStyle = System.Drawing.FontStyle.Regular;
            itemGrid4.Height = 1F;
            itemGrid4.IsBlink = 0;
            itemGrid4.Name = "tbSide";
            itemGrid4.Text = "";
            itemGrid4.ValueFormat = fenriVan.Control.NASDAQ.IntzaGrid.FormatType.String;
            itemGrid4.Visible = true;
            itemGrid4.Width = 60;
            itemGrid4.X = 40;
            itemGrid4.Y = 1F;
            itemGrid5.AdjustFontSize = 0F;
            itemGrid5.Alignment = System.Drawing.StringAlignment.Near;
            itemGrid5.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(30)))), ((int)(((byte)(30)))), ((int)(((byte)(30)))));
            itemGrid5.Changed = false;
            itemGrid5.FieldType = fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemType.Label;
            itemGrid5.FontColor = System.Drawing.Color.White;
            itemGrid5.FontStyle = System.Drawing.FontStyle.Regular;
            itemGrid5.Height = 1F;
            itemGrid5.IsBlink = 0;
            itemGrid5.Name = "lbStock";
            itemGrid5.Text = "Symbol";
            itemGrid5.ValueFormat = fenriVan.Control.NASDAQ.IntzaGrid.FormatType.String;
            itemGrid5.Visible = true;
            itemGrid5.Width = 35;
            itemGrid5.X = 0;
            itemGrid5.Y = 2F;
            itemGrid6.AdjustFontSize = 0F;
            itemGrid6.Alignment = System.Drawing.StringAlignment.Near;
            itemGrid6.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(30)))), ((int)(((byte)(30)))), ((int)(((byte)(30)))));
            itemGrid6.Changed = false;
            itemGrid6.FieldType = fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemType.TextBox;
            itemGrid6.FontColor = System.Drawing.Color.Yellow;
            itemGrid6.FontStyle = System.Drawing.FontStyle.Regular;
            itemGrid6.Height = 1F;
            itemGrid6.IsBlink = 0;
            itemGrid6.Name = "tbStock";
            itemGrid6.Text = "";
            itemGrid6.ValueFormat = fenriVan.Control.NASDAQ.IntzaGrid.FormatType.String;
            itemGrid6.Visible = true;
            itemGrid6.Width = 60;
            itemGrid6.X = 40;
            itemGrid6.Y = 2F;
            itemGrid7.AdjustFontSize = 0F;
            itemGrid7.Alignment = System.Drawing.StringAlignment.Near;
            itemGrid7.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(30)))), ((int)(((byte)(30)))), ((int)(((byte)(30)))));
            itemGrid7.Changed = false;
            itemGrid7.FieldType = fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemType.Label;
            itemGrid7.FontColor = System.Drawing.Color.White;
            itemGrid7.FontStyle = System.Drawing.FontStyle.Regular;
            itemGrid7.Height = 1F;
            itemGrid7.IsBlink = 0;
            itemGrid7.Name = "lbVolume";
            itemGrid7.Text = "Volume";
            itemGrid7.ValueFormat = fenriVan.Control.NASDAQ.IntzaGrid.FormatType.String;
            itemGrid7.Visible = true;
            itemGrid7.Width = 35;
            itemGrid7.X = 0;
            itemGrid7.Y = 3F;
            itemGrid8.AdjustFontSize = 0F;
            itemGrid8.Alignment = System.Drawing.StringAlignment.Near;
            itemGrid8.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(30)))), ((int)(((byte)(30)))), ((int)(((byte)(30)))));
            itemGrid8.Changed = false;
            itemGrid8.FieldType = fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemType.TextBox;
            itemGrid8.FontColor = System.Drawing.Color.Yellow;
            itemGrid8.FontStyle = System.Drawing.FontStyle.Regular;
            itemGrid8.Height = 1F;
            itemGrid8.IsBlink = 0;
            itemGrid8.Name = "tbVolume";
            itemGrid8.Text = "";
            itemGrid8.ValueFormat = fenriVan.Control.NASDAQ.IntzaGrid.FormatType.Volume;
            itemGrid8.Visible = true;
            itemGrid8.Width = 60;
            itemGrid8.X = 40;
            itemGrid8.Y = 3F;
            itemGrid9.AdjustFontSize = 0F;
            itemGrid9.Alignment = System.Drawing.StringAlignment.Near;
            itemGrid9.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(30)))), ((int)(((byte)(30)))), ((int)(((byte)(30)))));
            itemGrid9.Changed = false;
            itemGrid9.FieldType = fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemType.Label;
            itemGrid9.FontColor = System.Drawing.Color.White;
            itemGrid9.FontStyle = System.Drawing.FontStyle.Regular;
            itemGrid9.Height = 1F;
            itemGrid9.IsBlink = 0;
            itemGrid9.Name = "lbPrice";
            itemGrid9.Text = "Price";
            itemGrid9.ValueFormat = fenriVan.Control.NASDAQ.IntzaGrid.FormatType.String;
            itemGrid9.Visible = true;
            itemGrid9.Width = 35;
            itemGrid9.X = 0;
            itemGrid9.Y = 4F;
            itemGrid10.AdjustFontSize = 0F;
            itemGrid10.Alignment = System.Drawing.StringAlignment.Near;
            itemGrid10.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(30)))), ((int)(((byte)(30)))), ((int)(((byte)(30)))));
            itemGrid10.Changed = false;
            itemGrid10.FieldType = fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemType.TextBox;
            itemGrid10.FontColor = System.Drawing.Color.Yellow;
            itemGrid10.FontStyle = System.Drawing.FontStyle.Regular;
            itemGrid10.Height = 1F;
            itemGrid10.IsBlink = 0;
            itemGrid10.Name = "tbPrice";
            itemGrid10.Text = "";
            itemGrid10.ValueFormat = fenriVan.Control.NASDAQ.IntzaGrid.FormatType.String;
            itemGrid10.Visible = true;
            itemGrid10.Width = 60;
            itemGrid10.X = 40;
            itemGrid10.Y = 4F;
            itemGrid11.AdjustFontSize = 0F;
            itemGrid11.Alignment = System.Drawing.StringAlignment.Near;
            itemGrid11.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(30)))), ((int)(((byte)(30)))), ((int)(((byte)(30)))));
            itemGrid11.Changed = false;
            itemGrid11.FieldType = fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemType.Label;
            itemGrid11.FontColor = System.Drawing.Color.White;
            itemGrid11.FontStyle = System.Drawing.FontStyle.Regular;
            itemGrid11.Height = 1F;
            itemGrid11.IsBlink = 0;
            itemGrid11.Name = "lbMatched";
            itemGrid11.Text = "Matched";
            itemGrid11.ValueFormat = fenriVan.Control.NASDAQ.IntzaGrid.FormatType.String;
            itemGrid11.Visible = true;
            itemGrid11.Width = 35;
            itemGrid11.X = 0;
            itemGrid11.Y = 5F;
            itemGrid12.AdjustFontSize = 0F;
            itemGrid12.Alignment = System.Drawing.StringAlignment.Near;
            itemGrid12.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(30)))), ((int)(((byte)(30)))), ((int)(((byte)(30)))));
            itemGrid12.Changed = false;
            itemGrid12.FieldType = fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemType.TextBox;
            itemGrid12.FontColor = System.Drawing.Color.Cyan;
            itemGrid12.FontStyle = System.Drawing.FontStyle.Regular;
            itemGrid12.Height = 1F;
            itemGrid12.IsBlink = 0;
            itemGrid12.Name = "tbMatched";
            itemGrid12.Text = "";
            itemGrid12.ValueFormat = fenriVan.Control.NASDAQ.IntzaGrid.FormatType.Volume;
            itemGrid12.Visible = true;
            itemGrid12.Width = 60;
            itemGrid12.X = 40;
            itemGrid12.Y = 5F;
            itemGrid13.AdjustFontSize = 0F;
            itemGrid13.Alignment = System.Drawing.StringAlignment.Near;
            itemGrid13.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(30)))), ((int)(((byte)(30)))), ((int)(((byte)(30)))));
            itemGrid13.Changed = false;
            itemGrid13.FieldType = fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemType.Label;
            itemGrid13.FontColor = System.Drawing.Color.White;
            itemGrid13.FontStyle = System.Drawing.FontStyle.Regular;
            itemGrid13.Height = 1F;
            itemGrid13.IsBlink = 0;
            itemGrid13.Name = "lbPublished";
            itemGrid13.Text = "Iceberg";
            itemGrid13.ValueFormat = fenriVan.Control.NASDAQ.IntzaGrid.FormatType.String;
            itemGrid13.Visible = true;
            itemGrid13.Width = 35;
            itemGrid13.X = 0;
            itemGrid13.Y = 6F;
            itemGrid14.AdjustFontSize = 0F;
            itemGrid14.Alignment = System.Drawing.StringAlignment.Near;
            itemGrid14.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(30)))), ((int)(((byte)(30)))), ((int)(((byte)(30)))));
            itemGrid14.Changed = false;
            itemGrid14.FieldType = fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemType.TextBox;
            itemGrid14.FontColor = System.Drawing.Color.Cyan;
            itemGrid14.FontStyle = System.Drawing.FontStyle.Regular;
            itemGrid14.Height = 1F;
            itemGrid14.IsBlink = 0;
            itemGrid14.Name = "tbPublished";
            itemGrid14.Text = "";
            itemGrid14.ValueFormat = fenriVan.Control.NASDAQ.IntzaGrid.FormatType.Volume;
            itemGrid14.Visible = true;
            itemGrid14.Width = 60;
            itemGrid14.X = 40;
            itemGrid14.Y = 6F;
            itemGrid15.AdjustFontSize = 0F;
            itemGrid15.Alignment = System.Drawing.StringAlignment.Near;
            itemGrid15.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(30)))), ((int)(((byte)(30)))), ((int)(((byte)(30)))));
            itemGrid15.Changed = false;
            itemGrid15.FieldType = fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemType.Label;
            itemGrid15.FontColor = System.Drawing.Color.White;
            itemGrid15.FontStyle = System.Drawing.FontStyle.Regular;
            itemGrid15.Height = 1F;
            itemGrid15.IsBlink = 0;
            itemGrid15.Name = "lbCondition";
            itemGrid15.Text = "Condition";
            itemGrid15.ValueFormat = fenriVan.Control.NASDAQ.IntzaGrid.FormatType.String;
            itemGrid15.Visible = true;
            itemGrid15.Width = 35;
            itemGrid15.X = 0;
            itemGrid15.Y = 7F;
            itemGrid16.AdjustFontSize = 0F;
            itemGrid16.Alignment = System.Drawing.StringAlignment.Near;
            itemGrid16.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(30)))), ((int)(((byte)(30)))), ((int)(((byte)(30)))));
            itemGrid16.Changed = false;
            itemGrid16.FieldType = fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemType.TextBox;
            itemGrid16.FontColor = System.Drawing.Color.Yellow;
            itemGrid16.FontStyle = System.Drawing.FontStyle.Regular;
            itemGrid16.Height = 1F;
            itemGrid16.IsBlink = 0;
            itemGrid16.Name = "tbCondition";
            itemGrid16.Text = "";
            itemGrid16.ValueFormat = fenriVan.Control.NASDAQ.IntzaGrid.FormatType.String;
            itemGrid16.Visible = true;
            itemGrid16.Width = 60;
            itemGrid16.X = 40;
            itemGrid16.Y = 7F;
            this.intzaInfo1.Items.Add(itemGrid1);
            this.intzaInfo1.Items.Add(itemGrid2);
            this.intzaInfo1.Items.Add(itemGrid3);
            this.intzaInfo1.Items.Add(itemGrid4);
            this.intzaInfo1.Items.Add(itemGrid5);
            this.intzaInfo1.Items.Add(itemGrid6);
            this.intzaInfo1.Items.Add(itemGrid7);
            this.intzaInfo1.Items.Add(itemGrid8);
            this.intzaInfo1.Items.Add(itemGrid9);
            this.intzaInfo1.Items.Add(itemGrid10);
            this.intzaInfo1.Items.Add(itemGrid11);
            this.intzaInfo1.Items.Add(itemGrid12);
            this.intzaInfo1.Items.Add(itemGrid13);
            this.intzaInfo1.Items.Add(itemGrid14);
            this.intzaInfo1.Items.Add(itemGrid15);
            this.intzaInfo1.Items.Add(itemGrid16);
            this.intzaInfo1.LineColor = System.Drawing.Color.Red;
            this.intzaInfo1.Location = new System.Drawing.Point(2, 2);
            this.intzaInfo1.Name = "intzaInfo1";
            this.intzaInfo1.Size = new System.Drawing.Size(187, 175);
            this.intzaInfo1.TabIndex = 150;
            // 
            // intzaInfo2
            // 
            this.intzaInfo2.AllowDrop = true;
            this.intzaInfo2.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(30)))), ((int)(((byte)(30)))), ((int)(((byte)(30)))));
            this.intzaInfo2.CanDrag = false;
            this.intzaInfo2.IsAutoRepaint = true;
            this.intzaInfo2.IsDroped = false;
            itemGrid17.AdjustFontSize = 0F;
            itemGrid17.Alignment = System.Drawing.StringAlignment.Near;
            itemGrid17.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(30)))), ((int)(((byte)(30)))), ((int)(((byte)(30)))));
            itemGrid17.Changed = false;
            itemGrid17.FieldType = fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemType.Label;
            itemGrid17.FontColor = System.Drawing.Color.White;
            itemGrid17.FontStyle = System.Drawing.FontStyle.Regular;
            itemGrid17.Height = 1F;
            itemGrid17.IsBlink = 0;
            itemGrid17.Name = "lbAccount";
            itemGrid17.Text = "Account";
            itemGrid17.ValueFormat = fenriVan.Control.NASDAQ.IntzaGrid.FormatType.String;
            itemGrid17.Visible = true;
            itemGrid17.Width = 60;
            itemGrid17.X = 0;
            itemGrid17.Y = 0F;
            itemGrid18.AdjustFontSize = 0F;
            itemGrid18.Alignment = System.Drawing.StringAlignment.Near;
            itemGrid18.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(30)))), ((int)(((byte)(30)))), ((int)(((byte)(30)))));
            itemGrid18.Changed = false;
            itemGrid18.FieldType = fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemType.TextBox;
            itemGrid18.FontColor = System.Drawing.Color.Cyan;
            itemGrid18.FontStyle = System.Drawing.FontStyle.Regular;
            itemGrid18.Height = 1F;
            itemGrid18.IsBlink = 0;
            itemGrid18.Name = "tbAccount";
            itemGrid18.Text = "";
            itemGrid18.ValueFormat = fenriVan.Control.NASDAQ.IntzaGrid.FormatType.String;
            itemGrid18.Visible = true;
            itemGrid18.Width = 35;
            itemGrid18.X = 65;
            itemGrid18.Y = 0F;
            itemGrid19.AdjustFontSize = 0F;
            itemGrid19.Alignment = System.Drawing.StringAlignment.Near;
            itemGrid19.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(30)))), ((int)(((byte)(30)))), ((int)(((byte)(30)))));
            itemGrid19.Changed = false;
            itemGrid19.FieldType = fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemType.Label;
            itemGrid19.FontColor = System.Drawing.Color.White;
            itemGrid19.FontStyle = System.Drawing.FontStyle.Regular;
            itemGrid19.Height = 1F;
            itemGrid19.IsBlink = 0;
            itemGrid19.Name = "lbPC";
            itemGrid19.Text = "PC";
            itemGrid19.ValueFormat = fenriVan.Control.NASDAQ.IntzaGrid.FormatType.String;
            itemGrid19.Visible = true;
            itemGrid19.Width = 60;
            itemGrid19.X = 0;
            itemGrid19.Y = 1F;
            itemGrid20.AdjustFontSize = 0F;
            itemGrid20.Alignment = System.Drawing.StringAlignment.Near;
            itemGrid20.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(30)))), ((int)(((byte)(30)))), ((int)(((byte)(30)))));
            itemGrid20.Changed = false;
            itemGrid20.FieldType = fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemType.TextBox;
            itemGrid20.FontColor = System.Drawing.Color.Yellow;
            itemGrid20.FontStyle = System.Drawing.FontStyle.Regular;
            itemGrid20.Height = 1F;
            itemGrid20.IsBlink = 0;
            itemGrid20.Name = "tbPC";
            itemGrid20.Text = "";
            itemGrid20.ValueFormat = fenriVan.Control.NASDAQ.IntzaGrid.FormatType.String;
            itemGrid20.Visible = true;
            itemGrid20.Width = 35;
            itemGrid20.X = 65;
            itemGrid20.Y = 1F;
            itemGrid21.AdjustFontSize = 0F;
            itemGrid21.Alignment = System.Drawing.StringAlignment.Near;
            itemGrid21.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(30)))), ((int)(((byte)(30)))), ((int)(((byte)(30)))));
            itemGrid21.Changed = false;
            itemGrid21.FieldType = fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemType.Label;
            itemGrid21.FontColor = System.Drawing.Color.White;
            itemGrid21.FontStyle = System.Drawing.FontStyle.Regular;
            itemGrid21.Height = 1F;
            itemGrid21.IsBlink = 0;
            itemGrid21.Name = "lbStatus";
            itemGrid21.Text = "Status";
            itemGrid21.ValueFormat = fenriVan.Control.NASDAQ.IntzaGrid.FormatType.String;
            itemGrid21.Visible = true;
            itemGrid21.Width = 60;
            itemGrid21.X = 0;
            itemGrid21.Y = 2F;
            itemGrid22.AdjustFontSize = 0F;
            itemGrid22.Alignment = System.Drawing.StringAlignment.Near;
            itemGrid22.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(30)))), ((int)(((byte)(30)))), ((int)(((byte)(30)))));
            itemGrid22.Changed = false;
            itemGrid22.FieldType = fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemType.TextBox;
            itemGrid22.FontColor = System.Drawing.Color.Cyan;
            itemGrid22.FontStyle = System.Drawing.FontStyle.Regular;
            itemGrid22.Height = 1F;
            itemGrid22.IsBlink = 0;
            itemGrid22.Name = "tbStatus";
            itemGrid22.Text = "";
            itemGrid22.ValueFormat = fenriVan.Control.NASDAQ.IntzaGrid.FormatType.String;
            itemGrid22.Visible = true;
            itemGrid22.Width = 35;
            itemGrid22.X = 65;
            itemGrid22.Y = 2F;
            itemGrid23.AdjustFontSize = 0F;
            itemGrid23.Alignment = System.Drawing.StringAlignment.Near;
            itemGrid23.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(30)))), ((int)(((byte)(30)))), ((int)(((byte)(30)))));
            itemGrid23.Changed = false;
            itemGrid23.FieldType = fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemType.Label;
            itemGrid23.FontColor = System.Drawing.Color.White;
            itemGrid23.FontStyle = System.Drawing.FontStyle.Regular;
            itemGrid23.Height = 1F;
            itemGrid23.IsBlink = 0;
            itemGrid23.Name = "lbEntryTime";
            itemGrid23.Text = "Entry Time";
            itemGrid23.ValueFormat = fenriVan.Control.NASDAQ.IntzaGrid.FormatType.String;
            itemGrid23.Visible = true;
            itemGrid23.Width = 60;
            itemGrid23.X = 0;
            itemGrid23.Y = 3F;
            itemGrid24.AdjustFontSize = 0F;
            itemGrid24.Alignment = System.Drawing.StringAlignment.Near;
            itemGrid24.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(30)))), ((int)(((byte)(30)))), ((int)(((byte)(30)))));
            itemGrid24.Changed = false;
            itemGrid24.FieldType = fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemType.TextBox;
            itemGrid24.FontColor = System.Drawing.Color.Yellow;
            itemGrid24.FontStyle = System.Drawing.FontStyle.Regular;
            itemGrid24.Height = 1F;
            itemGrid24.IsBlink = 0;
            itemGrid24.Name = "tbEntryTime";
            itemGrid24.Text = "";
            itemGrid24.ValueFormat = fenriVan.Control.NASDAQ.IntzaGrid.FormatType.String;
            itemGrid24.Visible = true;
            itemGrid24.Width = 35;
            itemGrid24.X = 65;
            itemGrid24.Y = 3F;
            itemGrid25.AdjustFontSize = 0F;
            itemGrid25.Alignment = System.Drawing.StringAlignment.Near;
            itemGrid25.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(30)))), ((int)(((byte)(30)))), ((int)(((byte)(30)))));
            itemGrid25.Changed = false;
            itemGrid25.FieldType = fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemType.Label;
            itemGrid25.FontColor = System.Drawing.Color.White;
            itemGrid25.FontStyle = System.Drawing.FontStyle.Regular;
            itemGrid25.Height = 1F;
            itemGrid25.IsBlink = 0;
            itemGrid25.Name = "lbQuote";
            itemGrid25.Text = "Quote";
            itemGrid25.ValueFormat = fenriVan.Control.NASDAQ.IntzaGrid.FormatType.String;
            itemGrid25.Visible = true;
            itemGrid25.Width = 60;
            itemGrid25.X = 0;
            itemGrid25.Y = 4F;
            itemGrid26.AdjustFontSize = 0F;
            itemGrid26.Alignment = System.Drawing.StringAlignment.Near;
            itemGrid26.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(30)))), ((int)(((byte)(30)))), ((int)(((byte)(30)))));
            itemGrid26.Changed = false;
            itemGrid26.FieldType = fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemType.TextBox;
            itemGrid26.FontColor = System.Drawing.Color.Yellow;
            itemGrid26.FontStyle = System.Drawing.FontStyle.Regular;
            itemGrid26.Height = 1F;
            itemGrid26.IsBlink = 0;
            itemGrid26.Name = "tbQuote";
            itemGrid26.Text = "";
            itemGrid26.ValueFormat = fenriVan.Control.NASDAQ.IntzaGrid.FormatType.String;
            itemGrid26.Visible = true;
            itemGrid26.Width = 35;
            itemGrid26.X = 65;
            itemGrid26.Y = 4F;
            itemGrid27.AdjustFontSize = 0F;
            itemGrid27.Alignment = System.Drawing.StringAlignment.Near;
            itemGrid27.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(30)))), ((int)(((byte)(30)))), ((int)(((byte)(30)))));
            itemGrid27.Changed = false;
            itemGrid27.FieldType = fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemType.Label;
            itemGrid27.FontColor = System.Drawing.Color.White;
            itemGrid27.FontStyle = System.Drawing.FontStyle.Regular;
            itemGrid27.Height = 1F;
            itemGrid27.IsBlink = 0;
            itemGrid27.Name = "lbQuoteTime";
            itemGrid27.Text = "Quote Time";
            itemGrid27.ValueFormat = fenriVan.Control.NASDAQ.IntzaGrid.FormatType.String;
            itemGrid27.Visible = true;
            itemGrid27.Width = 60;
            itemGrid27.X = 0;
            itemGrid27.Y = 5F;
            itemGrid28.AdjustFontSize = 0F;
            itemGrid28.Alignment = System.Drawing.StringAlignment.Near;
            itemGrid28.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(30)))), ((int)(((byte)(30)))), ((int)(((byte)(30)))));
            itemGrid28.Changed = false;
            itemGrid28.FieldType = fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemType.TextBox;
            itemGrid28.FontColor = System.Drawing.Color.Yellow;
            itemGrid28.FontStyle = System.Drawing.FontStyle.Regular;
            itemGrid28.Height = 1F;
            itemGrid28.IsBlink = 0;
            itemGrid28.Name = "tbQuoteTime";
            itemGrid28.Text = "";
            itemGrid28.ValueFormat = fenriVan.Control.NASDAQ.IntzaGrid.FormatType.String;
            itemGrid28.Visible = true;
            itemGrid28.Width = 35;
            itemGrid28.X = 65;
            itemGrid28.Y = 5F;
            itemGrid29.AdjustFontSize = 0F;
            itemGrid29.Alignment = System.Drawing.StringAlignment.Near;
            itemGrid29.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(30)))), ((int)(((byte)(30)))), ((int)(((byte)(30)))));
            itemGrid29.Changed = false;
            itemGrid29.FieldType = fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemType.Label;
            itemGrid29.FontColor = System.Drawing.Color.White;
            itemGrid29.FontStyle = System.Drawing.FontStyle.Regular;
            itemGrid29.Height = 1F;
            itemGrid29.IsBlink = 0;
            itemGrid29.Name = "lbOrigPrice";
            itemGrid29.Text = "Original Price";
            itemGrid29.ValueFormat = fenriVan.Control.NASDAQ.IntzaGrid.FormatType.String;
            itemGrid29.Visible = true;
            itemGrid29.Width = 60;
            itemGrid29.X = 0;
            itemGrid29.Y = 6F;
            itemGrid30.AdjustFontSize = 0F;
            itemGrid30.Alignment = System.Drawing.StringAlignment.Near;
            itemGrid30.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(30)))), ((int)(((byte)(30)))), ((int)(((byte)(30)))));
            itemGrid30.Changed = false;
            itemGrid30.FieldType = fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemType.TextBox;
            itemGrid30.FontColor = System.Drawing.Color.Yellow;
            itemGrid30.FontStyle = System.Drawing.FontStyle.Regular;
            itemGrid30.Height = 1F;
            itemGrid30.IsBlink = 0;
            itemGrid30.Name = "tbOrigPrice";
            itemGrid30.Text = "";
            itemGrid30.ValueFormat = fenriVan.Control.NASDAQ.IntzaGrid.FormatType.String;
            itemGrid30.Visible = true;
            itemGrid30.Width = 35;
            itemGrid30.X = 65;
            itemGrid30.Y = 6F;
            itemGrid31.AdjustFontSize = 0F;
            itemGrid31.Alignment = System.Drawing.StringAlignment.Near;
            itemGrid31.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(30)))), ((int)(((byte)(30)))), ((int)(((byte)(30)))));
            itemGrid31.Changed = false;
            itemGrid31.FieldType = fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemType.Label;
            itemGrid31.FontColor = System.Drawing.Color.White;
            itemGrid31.FontStyle = System.Drawing.FontStyle.Regular;
            itemGrid31.Height = 1F;
            itemGrid31.IsBlink = 0;
            itemGrid31.Name = "lbValidityData";
            itemGrid31.Text = "Expire Date";
            itemGrid31.ValueFormat = fenriVan.Control.NASDAQ.IntzaGrid.FormatType.String;
            itemGrid31.Visible = true;
            itemGrid31.Width = 60;
            itemGrid31.X = 0;
            itemGrid31.Y = 7F;
            itemGrid32.AdjustFontSize = 0F;
            itemGrid32.Alignment = System.Drawing.StringAlignment.Near;
            itemGrid32.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(30)))), ((int)(((byte)(30)))), ((int)(((byte)(30)))));
            itemGrid32.Changed = false;
            itemGrid32.FieldType = fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemType.TextBox;
            itemGrid32.FontColor = System.Drawing.Color.Yellow;
            itemGrid32.FontStyle = System.Drawing.FontStyle.Regular;
            itemGrid32.Height = 1F;
            itemGrid32.IsBlink = 0;
            itemGrid32.Name = "tbValidityData";
            itemGrid32.Text = "";
            itemGrid32.ValueFormat = fenriVan.Control.NASDAQ.IntzaGrid.FormatType.String;
            itemGrid32.Visible = true;
            itemGrid32.Width = 35;
            itemGrid32.X = 65;
            itemGrid32.Y = 7F;
            this.intzaInfo2.Items.Add(itemGrid17);
            this.intzaInfo2.Items.Add(itemGrid18);
            this.intzaInfo2.Items.Add(itemGrid19);
            this.intzaInfo2.Items.Add(itemGrid20);
            this.intzaInfo2.Items.Add(itemGrid21);
            this.intzaInfo2.Items.Add(itemGrid22);
            this.intzaInfo2.Items.Add(itemGrid23);
            this.intzaInfo2.Items.Add(itemGrid24);
            this.intzaInfo2.Items.Add(itemGrid25);
            this.intzaInfo2.Items.Add(itemGrid26);
            this.intzaInfo2.Items.Add(itemGrid27);
            this.intzaInfo2.Items.Add(itemGrid28);
            this.intzaInfo2.Items.Add(itemGrid29);
            this.intzaInfo2.Items.Add(itemGrid30);
            this.intzaInfo2.Items.Add(itemGrid31);
            this.intzaInfo2.Items.Add(itemGrid32);
            this.intzaInfo2.LineColor = System.Drawing.Color.Red;
            this.intzaInfo2.Location = new System.Drawing.Point(190, 2);
            this.intzaInfo2.Name = "intzaInfo2";
            this.intzaInfo2.Size = new System.Drawing.Size(149, 175);
            this.intzaInfo2.TabIndex = 151;
            // 
            // intzaInfo3
            // 
            this.intzaInfo3.AllowDrop = true;
            this.intzaInfo3.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(30)))), ((int)(((byte)(30)))), ((int)(((byte)(30)))));
            this.intzaInfo3.CanDrag = false;
            this.intzaInfo3.IsAutoRepaint = true;
            this.intzaInfo3.IsDroped = false;
            itemGrid33.AdjustFontSize = 0F;
            itemGrid33.Alignment = System.Drawing.StringAlignment.Near;
            itemGrid33.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(30)))), ((int)(((byte)(30)))), ((int)(((byte)(30)))));
            itemGrid33.Changed = false;
            itemGrid33.FieldType = fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemType.Label;
            itemGrid33.FontColor = System.Drawing.Color.White;
            itemGrid33.FontStyle = System.Drawing.FontStyle.Regular;
            itemGrid33.Height = 1F;
            itemGrid33.IsBlink = 0;
            itemGrid33.Name = "lbEntryId";
            itemGrid33.Text = "Entry Id";
            itemGrid33.ValueFormat = fenriVan.Control.NASDAQ.IntzaGrid.FormatType.String;
            itemGrid33.Visible = true;
            itemGrid33.Width = 52;
            itemGrid33.X = 0;
            itemGrid33.Y = 0F;
            itemGrid34.AdjustFontSize = 0F;
            itemGrid34.Alignment = System.Drawing.StringAlignment.Near;
            itemGrid34.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(30)))), ((int)(((byte)(30)))), ((int)(((byte)(30)))));
            itemGrid34.Changed = false;
            itemGrid34.FieldType = fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemType.TextBox;
            itemGrid34.FontColor = System.Drawing.Color.Yellow;
            itemGrid34.FontStyle = System.Drawing.FontStyle.Regular;
            itemGrid34.Height = 1F;
            itemGrid34.IsBlink = 0;
            itemGrid34.Name = "tbEntryId";
            itemGrid34.Text = "";
            itemGrid34.ValueFormat = fenriVan.Control.NASDAQ.IntzaGrid.FormatType.String;
            itemGrid34.Visible = true;
            itemGrid34.Width = 43;
            itemGrid34.X = 57;
            itemGrid34.Y = 0F;
            itemGrid35.AdjustFontSize = 0F;
            itemGrid35.Alignment = System.Drawing.StringAlignment.Near;
            itemGrid35.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(30)))), ((int)(((byte)(30)))), ((int)(((byte)(30)))));
            itemGrid35.Changed = false;
            itemGrid35.FieldType = fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemType.Label;
            itemGrid35.FontColor = System.Drawing.Color.White;
            itemGrid35.FontStyle = System.Drawing.FontStyle.Regular;
            itemGrid35.Height = 1F;
            itemGrid35.IsBlink = 0;
            itemGrid35.Name = "lbApprover";
            itemGrid35.Text = "Approver";
            itemGrid35.ValueFormat = fenriVan.Control.NASDAQ.IntzaGrid.FormatType.String;
            itemGrid35.Visible = true;
            itemGrid35.Width = 52;
            itemGrid35.X = 0;
            itemGrid35.Y = 1F;
            itemGrid36.AdjustFontSize = 0F;
            itemGrid36.Alignment = System.Drawing.StringAlignment.Near;
            itemGrid36.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(30)))), ((int)(((byte)(30)))), ((int)(((byte)(30)))));
            itemGrid36.Changed = false;
            itemGrid36.FieldType = fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemType.TextBox;
            itemGrid36.FontColor = System.Drawing.Color.Yellow;
            itemGrid36.FontStyle = System.Drawing.FontStyle.Regular;
            itemGrid36.Height = 1F;
            itemGrid36.IsBlink = 0;
            itemGrid36.Name = "tbApprover";
            itemGrid36.Text = "";
            itemGrid36.ValueFormat = fenriVan.Control.NASDAQ.IntzaGrid.FormatType.String;
            itemGrid36.Visible = true;
            itemGrid36.Width = 43;
            itemGrid36.X = 57;
            itemGrid36.Y = 1F;
            itemGrid37.AdjustFontSize = 0F;
            itemGrid37.Alignment = System.Drawing.StringAlignment.Near;
            itemGrid37.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(30)))), ((int)(((byte)(30)))), ((int)(((byte)(30)))));
            itemGrid37.Changed = false;
            itemGrid37.FieldType = fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemType.Label;
            itemGrid37.FontColor = System.Drawing.Color.White;
            itemGrid37.FontStyle = System.Drawing.FontStyle.Regular;
            itemGrid37.Height = 1F;
            itemGrid37.IsBlink = 0;
            itemGrid37.Name = "lbCanceller";
            itemGrid37.Text = "Canceller";
            itemGrid37.ValueFormat = fenriVan.Control.NASDAQ.IntzaGrid.FormatType.String;
            itemGrid37.Visible = true;
            itemGrid37.Width = 52;
            itemGrid37.X = 0;
            itemGrid37.Y = 2F;
            itemGrid38.AdjustFontSize = 0F;
            itemGrid38.Alignment = System.Drawing.StringAlignment.Near;
            itemGrid38.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(30)))), ((int)(((byte)(30)))), ((int)(((byte)(30)))));
            itemGrid38.Changed = false;
            itemGrid38.FieldType = fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemType.TextBox;
            itemGrid38.FontColor = System.Drawing.Color.Yellow;
            itemGrid38.FontStyle = System.Drawing.FontStyle.Regular;
            itemGrid38.Height = 1F;
            itemGrid38.IsBlink = 0;
            itemGrid38.Name = "tbCanceller";
            itemGrid38.Text = "";
            itemGrid38.ValueFormat = fenriVan.Control.NASDAQ.IntzaGrid.FormatType.String;
            itemGrid38.Visible = true;
            itemGrid38.Width = 43;
            itemGrid38.X = 57;
            itemGrid38.Y = 2F;
            fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemGrid itemGrid39 = new fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemGrid();
            itemGrid39.AdjustFontSize = 0F;
            itemGrid39.Alignment = System.Drawing.StringAlignment.Near;
            itemGrid39.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(30)))), ((int)(((byte)(30)))), ((int)(((byte)(30)))));
            itemGrid39.Changed = false;
            itemGrid39.FieldType = fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemType.Label;
            itemGrid39.FontColor = System.Drawing.Color.White;
            itemGrid39.FontStyle = System.Drawing.FontStyle.Regular;
            itemGrid39.Height = 1F;
            itemGrid39.IsBlink = 0;
            itemGrid39.Name = "lbCancelTime";
            itemGrid39.Text = "Cancel Time";
            itemGrid39.ValueFormat = fenriVan.Control.NASDAQ.IntzaGrid.FormatType.String;
            itemGrid39.Visible = true;
            itemGrid39.Width = 52;
            itemGrid39.X = 0;
            itemGrid39.Y = 3F;
            fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemGrid itemGrid40 = new fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemGrid();
            itemGrid40.AdjustFontSize = 0F;
            itemGrid40.Alignment = System.Drawing.StringAlignment.Near;
            itemGrid40.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(30)))), ((int)(((byte)(30)))), ((int)(((byte)(30)))));
            itemGrid40.Changed = false;
            itemGrid40.FieldType = fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemType.TextBox;
            itemGrid40.FontColor = System.Drawing.Color.Yellow;
            itemGrid40.FontStyle = System.Drawing.FontStyle.Regular;
            itemGrid40.Height = 1F;
            itemGrid40.IsBlink = 0;
            itemGrid40.Name = "tbCancelTime";
            itemGrid40.Text = "";
            itemGrid40.ValueFormat = fenriVan.Control.NASDAQ.IntzaGrid.FormatType.String;
            itemGrid40.Visible = true;
            itemGrid40.Width = 43;
            itemGrid40.X = 57;
            itemGrid40.Y = 3F;
            fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemGrid itemGrid41 = new fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemGrid();
            itemGrid41.AdjustFontSize = 0F;
            itemGrid41.Alignment = System.Drawing.StringAlignment.Near;
            itemGrid41.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(30)))), ((int)(((byte)(30)))), ((int)(((byte)(30)))));
            itemGrid41.Changed = false;
            itemGrid41.FieldType = fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemType.Label;
            itemGrid41.FontColor = System.Drawing.Color.White;
            itemGrid41.FontStyle = System.Drawing.FontStyle.Regular;
            itemGrid41.Height = 1F;
            itemGrid41.IsBlink = 0;
            itemGrid41.Name = "lbSource";
            itemGrid41.Text = "Type";
            itemGrid41.ValueFormat = fenriVan.Control.NASDAQ.IntzaGrid.FormatType.String;
            itemGrid41.Visible = true;
            itemGrid41.Width = 52;
            itemGrid41.X = 0;
            itemGrid41.Y = 4F;
            fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemGrid itemGrid42 = new fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemGrid();
            itemGrid42.AdjustFontSize = 0F;
            itemGrid42.Alignment = System.Drawing.StringAlignment.Near;
            itemGrid42.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(30)))), ((int)(((byte)(30)))), ((int)(((byte)(30)))));
            itemGrid42.Changed = false;
            itemGrid42.FieldType = fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemType.TextBox;
            itemGrid42.FontColor = System.Drawing.Color.Yellow;
            itemGrid42.FontStyle = System.Drawing.FontStyle.Regular;
            itemGrid42.Height = 1F;
            itemGrid42.IsBlink = 0;
            itemGrid42.Name = "tbSource";
            itemGrid42.Text = "";
            itemGrid42.ValueFormat = fenriVan.Control.NASDAQ.IntzaGrid.FormatType.String;
            itemGrid42.Visible = true;
            itemGrid42.Width = 43;
            itemGrid42.X = 57;
            itemGrid42.Y = 4F;
            fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemGrid itemGrid43 = new fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemGrid();
            itemGrid43.AdjustFontSize = 0F;
            itemGrid43.Alignment = System.Drawing.StringAlignment.Near;
            itemGrid43.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(30)))), ((int)(((byte)(30)))), ((int)(((byte)(30)))));
            itemGrid43.Changed = false;
            itemGrid43.FieldType = fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemType.Label;
            itemGrid43.FontColor = System.Drawing.Color.White;
            itemGrid43.FontStyle = System.Drawing.FontStyle.Regular;
            itemGrid43.Height = 1F;
            itemGrid43.IsBlink = 0;
            itemGrid43.Name = "lbTerminal";
            itemGrid43.Text = "Terminal";
            itemGrid43.ValueFormat = fenriVan.Control.NASDAQ.IntzaGrid.FormatType.String;
            itemGrid43.Visible = true;
            itemGrid43.Width = 52;
            itemGrid43.X = 0;
            itemGrid43.Y = 5F;
            fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemGrid itemGrid44 = new fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemGrid();
            itemGrid44.AdjustFontSize = 0F;
            itemGrid44.Alignment = System.Drawing.StringAlignment.Near;
            itemGrid44.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(30)))), ((int)(((byte)(30)))), ((int)(((byte)(30)))));
            itemGrid44.Changed = false;
            itemGrid44.FieldType = fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemType.TextBox;
            itemGrid44.FontColor = System.Drawing.Color.Cyan;
            itemGrid44.FontStyle = System.Drawing.FontStyle.Regular;
            itemGrid44.Height = 1F;
            itemGrid44.IsBlink = 0;
            itemGrid44.Name = "tbTerminal";
            itemGrid44.Text = "";
            itemGrid44.ValueFormat = fenriVan.Control.NASDAQ.IntzaGrid.FormatType.String;
            itemGrid44.Visible = true;
            itemGrid44.Width = 43;
            itemGrid44.X = 57;
            itemGrid44.Y = 5F;
            fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemGrid itemGrid45 = new fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemGrid();
            itemGrid45.AdjustFontSize = 0F;
            itemGrid45.Alignment = System.Drawing.StringAlignment.Near;
            itemGrid45.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(30)))), ((int)(((byte)(30)))), ((int)(((byte)(30)))));
            itemGrid45.Changed = false;
            itemGrid45.FieldType = fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemType.Label;
            itemGrid45.FontColor = System.Drawing.Color.White;
            itemGrid45.FontStyle = System.Drawing.FontStyle.Regular;
            itemGrid45.Height = 1F;
            itemGrid45.IsBlink = 0;
            itemGrid45.Name = "lbService";
            itemGrid45.Text = "Service";
            itemGrid45.ValueFormat = fenriVan.Control.NASDAQ.IntzaGrid.FormatType.String;
            itemGrid45.Visible = true;
            itemGrid45.Width = 52;
            itemGrid45.X = 0;
            itemGrid45.Y = 6F;
            fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemGrid itemGrid46 = new fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemGrid();
            itemGrid46.AdjustFontSize = 0F;
            itemGrid46.Alignment = System.Drawing.StringAlignment.Near;
            itemGrid46.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(30)))), ((int)(((byte)(30)))), ((int)(((byte)(30)))));
            itemGrid46.Changed = false;
            itemGrid46.FieldType = fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemType.TextBox;
            itemGrid46.FontColor = System.Drawing.Color.Yellow;
            itemGrid46.FontStyle = System.Drawing.FontStyle.Regular;
            itemGrid46.Height = 1F;
            itemGrid46.IsBlink = 0;
            itemGrid46.Name = "tbService";
            itemGrid46.Text = "";
            itemGrid46.ValueFormat = fenriVan.Control.NASDAQ.IntzaGrid.FormatType.String;
            itemGrid46.Visible = true;
            itemGrid46.Width = 43;
            itemGrid46.X = 57;
            itemGrid46.Y = 6F;
            fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemGrid itemGrid47 = new fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemGrid();
            itemGrid47.AdjustFontSize = 0F;
            itemGrid47.Alignment = System.Drawing.StringAlignment.Near;
            itemGrid47.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(30)))), ((int)(((byte)(30)))), ((int)(((byte)(30)))));
            itemGrid47.Changed = false;
            itemGrid47.FieldType = fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemType.Label;
            itemGrid47.FontColor = System.Drawing.Color.White;
            itemGrid47.FontStyle = System.Drawing.FontStyle.Regular;
            itemGrid47.Height = 1F;
            itemGrid47.IsBlink = 0;
            itemGrid47.Name = "lbTradingChannel";
            itemGrid47.Text = "Channel";
            itemGrid47.ValueFormat = fenriVan.Control.NASDAQ.IntzaGrid.FormatType.String;
            itemGrid47.Visible = true;
            itemGrid47.Width = 52;
            itemGrid47.X = 0;
            itemGrid47.Y = 7F;
            fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemGrid itemGrid48 = new fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemGrid();
            itemGrid48.AdjustFontSize = 0F;
            itemGrid48.Alignment = System.Drawing.StringAlignment.Near;
            itemGrid48.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(30)))), ((int)(((byte)(30)))), ((int)(((byte)(30)))));
            itemGrid48.Changed = false;
            itemGrid48.FieldType = fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemType.TextBox;
            itemGrid48.FontColor = System.Drawing.Color.Yellow;
            itemGrid48.FontStyle = System.Drawing.FontStyle.Regular;
            itemGrid48.Height = 1F;
            itemGrid48.IsBlink = 0;
            itemGrid48.Name = "tbTradingChannel";
            itemGrid48.Text = "";
            itemGrid48.ValueFormat = fenriVan.Control.NASDAQ.IntzaGrid.FormatType.String;
            itemGrid48.Visible = true;
            itemGrid48.Width = 25;
            itemGrid48.X = 57;
            itemGrid48.Y = 7F;
            this.intzaInfo3.Items.Add(itemGrid33);
            this.intzaInfo3.Items.Add(itemGrid34);
            this.intzaInfo3.Items.Add(itemGrid35);
            this.intzaInfo3.Items.Add(itemGrid36);
            this.intzaInfo3.Items.Add(itemGrid37);
            this.intzaInfo3.Items.Add(itemGrid38);
            this.intzaInfo3.Items.Add(itemGrid39);
            this.intzaInfo3.Items.Add(itemGrid40);
            this.intzaInfo3.Items.Add(itemGrid41);
            this.intzaInfo3.Items.Add(itemGrid42);
            this.intzaInfo3.Items.Add(itemGrid43);
            this.intzaInfo3.Items.Add(itemGrid44);
            this.intzaInfo3.Items.Add(itemGrid45);
            this.intzaInfo3.Items.Add(itemGrid46);
            this.intzaInfo3.Items.Add(itemGrid47);
            this.intzaInfo3.Items.Add(itemGrid48);
            this.intzaInfo3.LineColor = System.Drawing.Color.Red;
            this.intzaInfo3.Location = new System.Drawing.Point(342, 2);
            this.intzaInfo3.Name = "intzaInfo3";
            this.intzaInfo3.Size = new System.Drawing.Size(215, 175);
            this.intzaInfo3.TabIndex = 152;
            // 
            // lbError
            // 
            this.lbError.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(30)))), ((int)(((byte)(30)))), ((int)(((byte)(30)))));
            this.lbError.ForeColor = System.Drawing.Color.Yellow;
            this.lbError.Location = new System.Drawing.Point(528, 106);
            this.lbError.Name = "lbError";
            this.lbError.Size = new System.Drawing.Size(88, 31);
            this.lbError.TabIndex = 154;
            // 
            // intzaDeal
            // 
            this.intzaDeal.AllowDrop = true;
            this.intzaDeal.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(25)))), ((int)(((byte)(25)))), ((int)(((byte)(25)))));
            this.intzaDeal.CanBlink = true;
            this.intzaDeal.CanDrag = false;
            this.intzaDeal.CanGetMouseMove = false;
            columnItem1.Alignment = System.Drawing.StringAlignment.Center;
            columnItem1.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(64)))), ((int)(((byte)(64)))), ((int)(((byte)(64)))));
            columnItem1.ColumnAlignment = System.Drawing.StringAlignment.Center;
            columnItem1.FontColor = System.Drawing.Color.LightGray;
            columnItem1.MyStyle = System.Drawing.FontStyle.Regular;
            columnItem1.Name = "confirm";
            columnItem1.Text = "Confirm";
            columnItem1.ValueFormat = fenriVan.Control.NASDAQ.IntzaGrid.FormatType.String;
            columnItem1.Visible = true;
            columnItem1.Width = 23;
            columnItem2.Alignment = System.Drawing.StringAlignment.Far;
            columnItem2.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(64)))), ((int)(((byte)(64)))), ((int)(((byte)(64)))));
            columnItem2.ColumnAlignment = System.Drawing.StringAlignment.Center;
            columnItem2.FontColor = System.Drawing.Color.LightGray;
            columnItem2.MyStyle = System.Drawing.FontStyle.Regular;
            columnItem2.Name = "volume";
            columnItem2.Text = "Volume";
            columnItem2.ValueFormat = fenriVan.Control.NASDAQ.IntzaGrid.FormatType.Volume;
            columnItem2.Visible = true;
            columnItem2.Width = 30;
            columnItem3.Alignment = System.Drawing.StringAlignment.Far;
            columnItem3.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(64)))), ((int)(((byte)(64)))), ((int)(((byte)(64)))));
            columnItem3.ColumnAlignment = System.Drawing.StringAlignment.Center;
            columnItem3.FontColor = System.Drawing.Color.LightGray;
            columnItem3.MyStyle = System.Drawing.FontStyle.Regular;
            columnItem3.Name = "price";
            columnItem3.Text = "Price";
            columnItem3.ValueFormat = fenriVan.Control.NASDAQ.IntzaGrid.FormatType.Price;
            columnItem3.Visible = true;
            columnItem3.Width = 21;
            columnItem4.Alignment = System.Drawing.StringAlignment.Far;
            columnItem4.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(64)))), ((int)(((byte)(64)))), ((int)(((byte)(64)))));
            columnItem4.ColumnAlignment = System.Drawing.StringAlignment.Center;
            columnItem4.FontColor = System.Drawing.Color.LightGray;
            columnItem4.MyStyle = System.Drawing.FontStyle.Regular;
            columnItem4.Name = "time";
            columnItem4.Text = "Time";
            columnItem4.ValueFormat = fenriVan.Control.NASDAQ.IntzaGrid.FormatType.String;
            columnItem4.Visible = true;
            columnItem4.Width = 26;
            this.intzaDeal.Columns.Add(columnItem1);
            this.intzaDeal.Columns.Add(columnItem2);
            this.intzaDeal.Columns.Add(columnItem3);
            this.intzaDeal.Columns.Add(columnItem4);
            this.intzaDeal.CurrentScroll = 0;
            this.intzaDeal.FocusItemIndex = -1;
            this.intzaDeal.ForeColor = System.Drawing.Color.Black;
            this.intzaDeal.GridColor = System.Drawing.Color.FromArgb(((int)(((byte)(45)))), ((int)(((byte)(45)))), ((int)(((byte)(45)))));
            this.intzaDeal.HeaderPctHeight = 80F;
            this.intzaDeal.IsAutoRepaint = true;
            this.intzaDeal.IsDrawFullRow = false;
            this.intzaDeal.IsDrawGrid = true;
            this.intzaDeal.IsDrawHeader = true;
            this.intzaDeal.IsScrollable = true;
            this.intzaDeal.Location = new System.Drawing.Point(563, 2);
            this.intzaDeal.MainColumn = "";
            this.intzaDeal.Name = "intzaDeal";
            this.intzaDeal.Rows = 0;
            this.intzaDeal.RowSelectColor = System.Drawing.Color.FromArgb(((int)(((byte)(95)))), ((int)(((byte)(158)))), ((int)(((byte)(160)))));
            this.intzaDeal.RowSelectType = 0;
            this.intzaDeal.RowsVisible = 0;
            this.intzaDeal.Size = new System.Drawing.Size(261, 175);
            this.intzaDeal.SortColumnName = "";
            this.intzaDeal.SortType = fenriVan.Control.NASDAQ.IntzaGrid.SortType.SingleClick;
            this.intzaDeal.TabIndex = 155;
            // 
            // frmViewOrderInfo2
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(7F, 15F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(30)))), ((int)(((byte)(30)))), ((int)(((byte)(30)))));
            this.ClientSize = new System.Drawing.Size(836, 189);
            this.Controls.Add(this.intzaDeal);
            this.Controls.Add(this.lbError);
            this.Controls.Add(this.intzaInfo3);
            this.Controls.Add(this.intzaInfo2);
            this.Controls.Add(this.intzaInfo1);
            this.Font = new System.Drawing.Font("Microsoft Sans Serif", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(222)));
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow;
            this.KeyPreview = true;
            this.MaximizeBox = false;
            this.Name = "frmViewOrderInfo2";
            this.StartPosition = System.Windows.Forms.FormStartPosition.Manual;
            this.Text = "Deal Data";
            this.Load += new System.EventHandler(this.frmViewOrderInfo_Load);
            this.Shown += new System.EventHandler(this.frmViewOrderInfo_Shown);
            this.Enter += new System.EventHandler(this.frmViewOrderInfo_Enter);
            this.KeyDown += new System.Windows.Forms.KeyEventHandler(this.frmViewOrderInfo_KeyDown);
            this.Leave += new System.EventHandler(this.frmViewOrderInfo_Leave);
            this.ResumeLayout(false);

        }
        #endregion
    }
}
