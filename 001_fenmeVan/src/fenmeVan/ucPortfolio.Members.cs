/*
 * Holds the portfolio panel's controls, page names and report state, and the steps that drive it.
 * Init resets to the first page and asks ReportClick to load it. SetReportPage starts the
 * background worker wired in the constructor, and SetResize lays the grids out again whenever the
 * control resizes. ShowPrintDailog turns the report grid into fixed-width text lines and prints
 * them. The page in _subReportType decides which extra grid SetResize places, and the same text
 * names the printed document.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Drawing.Printing;
using System.Windows.Forms;
using fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid;
using fenriVan.Control.NASDAQ.IntzaGrid.SortTableGrid;

namespace fenmeVan
{
    /// <summary>
    /// The portfolio reports' controls, pages, state and events; its start (Init), layout (SetResize), loading
    /// (SetReportPage) and printing (ShowPrintDailog).
    /// </summary>
    public partial class ucPortfolio
    {
        public delegate void OnStockChangedHandler(string stock);
        public delegate void OnMsgLogHandler(string message);
        private delegate void ShowMessageFormCallBack(string message);
        private delegate void ShowSplashCallBack(bool visible, string message, bool isAutoClose);
        private delegate void ShowMessageInFormConfirmCallBack(string message, frmOrderFormConfirm.OpenStyle openStyle);
        private delegate void ShowPrintDailogCallBack();

        /// <summary>
        /// The events forward to these private delegate fields, so code in the class checks and
        /// invokes the fields directly, as ShowError does with OnMsgLogEvent.
        /// </summary>
        private OnStockChangedHandler OnStockChangedEvent;
        private OnMsgLogHandler OnMsgLogEvent;
        public event OnStockChangedHandler OnStockChanged { add { OnStockChangedEvent += value; } remove { OnStockChangedEvent -= value; } }
        public event OnMsgLogHandler OnMsgLog { add { OnMsgLogEvent += value; } remove { OnMsgLogEvent -= value; } }

        /// <summary>
        /// SetResize compares _subReportType with these page names, so the text must match exactly
        /// for the credit-balance and projected P/L layouts.
        /// </summary>
        private const string MAIN_PORTFOLIO = "Portfolio";
        private const string SUB_P1_PROJECTED_PL_PAGE = "Projected P/L";
        private const string SUB_P1_REALIZE_PAGE = "Realized P/L";
        private const string SUB_P1_COMFIRM_BY_STOCK_PAGE = "Confirm by Stock";
        private const string SUB_P1_COMFIRM_SUMM_PAGE = "Confirm Summary";
        private const string SUB_P1_CREDIT_BALANCE_PAGE = "Credit Balance";

        private IContainer components = null;
        private Panel panelSET;
        private Label lbLoading;
        private IntzaCustomGrid intzaCB_Freewill;
        private IntzaCustomGrid intzaCB;
        private IntzaCustomGrid intzaInfoHeader;
        private ToolStrip tStripMain;
        private ToolStripButton tsbtnPrint;
        private ToolStripButton tsbtnPortManHelp;
        private ToolStripComboBox tsCbSubSelect;
        private SortGrid intzaSumReport;
        private Timer tmCloseSplash;
        private BackgroundWorker bgwLoadReport;

        /// <summary>
        /// ShowMessageForm keeps its box in _frmConfirm and ShowMessageInFormConfirm keeps its box
        /// in frmConfirm, so each disposes only its own earlier box.
        /// </summary>
        private frmOrderFormConfirm _frmConfirm;
        private frmOrderFormConfirm frmConfirm;
        private DataSet tdsInfo;
        private DataSet tdsR1;
        /// <summary>
        /// These are the lines drawn by ShowPrintDailog's PrintPage handler, in order; the list is
        /// cleared at the start of each print.
        /// </summary>
        private List<string> _textPrint = new List<string>();
        private string _reportType = string.Empty;
        private string _subReportType = string.Empty;
        private string _colCurrSwName = "realize";
        private bool _isLoadCustInfo;
        private bool _isSupportCBReport = true;
        private bool isLoadingData;
        private int _iCommType;
        private int _reportPageNo = 1;
        private int _currentTop = 20;
        private decimal _equity;
        private decimal _totUnReal_Pct, _totUnReal, _totRealize, _totCost, _totCurrValue, _totNetSettle;

        public ucPortfolio()
        {
            InitializeComponent();
            bgwLoadReport = new BackgroundWorker();
            bgwLoadReport.DoWork += new DoWorkEventHandler(bgwLoadReport_DoWork);
            bgwLoadReport.RunWorkerCompleted += new RunWorkerCompletedEventHandler(bgwLoadReport_RunWorkerCompleted);
            // Resizes pass false, so the report keeps its scroll position; only a caller passing
            // true resets it to the top.
            this.Resize += delegate { SetResize(false); };
        }

        /// <summary>Loads the customer header and the current page (the projected P/L first).</summary>
        public void Init()
        {
            // Sets the customer header to load again and goes back to page 1 before asking for the
            // page already selected in _subReportType.
            _isLoadCustInfo = true;
            _reportPageNo = 1;
            ReportClick(MAIN_PORTFOLIO, _subReportType);
        }

        /// <summary>Fills the control: tool strip and header on top, the total row at the bottom on the projected
        /// P/L page, the credit-balance grid (as tall as its rows) on its page, the report in between.</summary>
        public void SetResize(bool isNewPage)
        {
            try
            {
                panelSET.SetBounds(0, 0, this.Width, this.Height);
                int left = intzaInfoHeader.Left, width = panelSET.Width - 2 * left;
                tStripMain.Width = panelSET.Width;
                intzaInfoHeader.Width = width;
                // For example, a 400-high panel with the header ending at 60 gives top 62 and
                // bottom 396.
                int top = intzaInfoHeader.Bottom + 2, bottom = panelSET.Height - 4;
                if (_subReportType == SUB_P1_CREDIT_BALANCE_PAGE)
                {
                    IntzaCustomGrid cb = ApplicationInfo.IsSupportFreewill ? intzaCB_Freewill : intzaCB;
                    // The credit-balance grid's height comes from MyBottom minus Top, so it is
                    // sized to its content, and the report starts 2 pixels below it.
                    cb.SetBounds(left, top, width, cb.MyBottom - cb.Top);
                    top = cb.Bottom + 2;
                }
                if (_subReportType == SUB_P1_PROJECTED_PL_PAGE)
                {
                    // The total row is pinned to the bottom: with a 30-high total row and bottom
                    // 396 it sits at 366, and the report ends at 364.
                    intzaSumReport.SetBounds(left, bottom - intzaSumReport.Height, width, intzaSumReport.Height);
                    bottom = intzaSumReport.Top - 2;
                }
                // Math.Max stops a negative height when the panel is too short; in the example the
                // report is 302 high.
                intzaReport.SetBounds(left, top, width, Math.Max(bottom - top, 0));
                lbLoading.Left = (panelSET.Width - lbLoading.Width) / 2;
                if (isNewPage) intzaReport.CurrentScroll = 0;
            }
            catch (Exception ex) { ShowError("SetResize", ex); }
        }

        /// <summary>Loads the current page in the background, unless a load is running.</summary>
        private void SetReportPage()
        {
            // A request made while the worker is busy is dropped, not queued.
            if (IsPageValidForAccount() && !bgwLoadReport.IsBusy)
                bgwLoadReport.RunWorkerAsync();
        }

        private string GetString(string text, int length, StringAlignment alignment)
        {
            // A null text is aligned as an empty string.
            return textAligment(text ?? string.Empty, alignment, length);
        }

        /// <summary>The customer header, the column line and one line per report row, in the print dialog;
        /// the document shows in a preview.</summary>
        private void ShowPrintDailog()
        {
            try
            {
                _textPrint.Clear();
                string header = string.Empty;
                foreach (ColumnItem col in intzaReport.Columns)
                    if (col.Visible) header += textAligment(col.Text, col.Alignment, getColWidth(col.Name, col.Width));
                // Each row's visible fields are joined into one fixed-width line, which overwrites
                // that row's col1 field.
                for (int i = 0; i < intzaReport.Rows; i++)
                {
                    string line = string.Empty;
                    foreach (ColumnItem col in intzaReport.Columns)
                        if (col.Visible) line += textAligment(intzaReport.Records(i).Fields(col.Name).Text.ToString(), col.Alignment, getColWidth(col.Name, col.Width));
                    intzaReport.Records(i).Fields("col1").Text = line;
                }
                SetDetailHeaderText(header);
                AddPrintText(header);
                AddPrintText();

                // The page handler shares next across pages, so each page continues where the last
                // one stopped; BeginPrint sets it back to 0 so a second print starts from the
                // first line.
                int next = 0;
                PrintDocument doc = new PrintDocument();
                doc.DocumentName = _subReportType;
                doc.BeginPrint += delegate { next = 0; };
                doc.PrintPage += delegate (object s, PrintPageEventArgs e)
                {
                    using (Font font = new Font(FontFamily.GenericMonospace, 8f))
                    {
                        float y = e.MarginBounds.Top;
                        // A line is drawn only if it fits inside the bottom margin: with margins
                        // 100 to 1000 and a 12-high font, 75 lines fit on a page.
                        for (; next < _textPrint.Count && y + font.Height <= e.MarginBounds.Bottom; next++, y += font.Height)
                            e.Graphics.DrawString(_textPrint[next], font, Brushes.Black, e.MarginBounds.Left, y);
                        // More pages are asked for while undrawn lines remain.
                        e.HasMorePages = next < _textPrint.Count;
                    }
                };
                using (PrintDialog dialog = new PrintDialog())
                {
                    dialog.Document = doc;
                    // Nothing is printed when the dialog is cancelled.
                    if (dialog.ShowDialog(this) == DialogResult.OK)
                        doc.Print();
                }
            }
            catch (Exception ex) { ShowError("ShowPrintDailog", ex); }
        }
    }
}
