/*
 * Builds the fixed-width text of a customer portfolio printout, decides which portfolio sub-report
 * grids and selector items are shown, and loads each sub-report's data from
 * ApplicationInfo.WebOrderService on a background worker. ReportClick drives the display path:
 * setVisibleControl records _reportType and _subReportType and prepares the columns, then
 * SetResize and SetReportPage run. bgwLoadReport_DoWork reads those same two fields to choose
 * which request to send and which DataSet to fill (tdsInfo, tdsR1, tdsR8 or tdsR3). For printing,
 * SetDetailHeaderText and the parameterless AddPrintText append header and body lines to the
 * shared _textPrint buffer, taking values from the intzaInfoHeader, intzaCB and intzaReport grids.
 * Most methods catch their own exceptions and report them through ShowError instead of rethrowing.
 */
#undef debug
using System;
using System.Data;
using System.Drawing;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid;
using fenriVan.Control.NASDAQ.IntzaGrid;
using fenriVan.Control.NASDAQ.IntzaGrid.SortTableGrid;

namespace fenmeVan
{
    public partial class ucPortfolio
        : UserControl
    {
        #region " Customer Print Reports "
        /// <summary>
        /// Writes the header block of the printout into _textPrint, one AddPrintText call per
        /// printed line, reading the displayed values from the intzaInfoHeader and intzaCB item
        /// collections. Credit-balance accounts get label widths 14 and 13 and, unless
        /// IsSupportFreewill is set, a previous-versus-current table. Other accounts get label
        /// widths 10 and 12 and three compact rows. The width arguments repeat from row to row
        /// within each layout, so a width changed on one row alone would no longer match its
        /// neighbours.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void SetDetailHeaderText(string columnsHeaderText)
        {
            try
            {
                if (ApplicationInfo.AccInfo.IsCurrAccCreditBalance)
                {
                    AddPrintText(String.Concat("                            ", ApplicationInfo.GetFullNameBroker(ApplicationInfo.BrokerId)));
                    // hh is the 12-hour hour and the format has no AM/PM designator, so 14:05:09
                    // prints as 02:05:09. MMM takes the month abbreviation from the current
                    // culture.
                    AddPrintText(String.Concat(System.DateTime.Now.ToString("MMM dd,yyyy hh:mm:ss")));

                    // The customer number comes from ApplicationInfo.AccInfo, not from a grid
                    // item, while the name is read from the tbCustName item. The last piece of
                    // each line is appended without a width argument.
                    AddPrintText(String.Concat(GetString("Customer", 14, StringAlignment.Near), GetString(":", 2, StringAlignment.Near), GetString(ApplicationInfo.AccInfo.CurrentAccount, 16, StringAlignment.Near), GetString("NAME", 13, StringAlignment.Near), GetString(":", 2, StringAlignment.Near), ((IntzaBaseItem)intzaInfoHeader.Item("tbCustName")).Text));
                    // The tbCustomerFlag value is appended in both modes. Only the "  Flag : "
                    // label is dropped when IsSupportFreewill is true, so in that mode the flag
                    // text follows the credit type directly.
                    AddPrintText(String.Concat(GetString("Cust Type", 14, StringAlignment.Near), GetString(":", 2, StringAlignment.Near),
                                                    GetString(((IntzaBaseItem)intzaInfoHeader.Item("tbCustomerType")).Text, 16, StringAlignment.Near),
                                                    GetString("Acc. Type", 13, StringAlignment.Near), GetString(":", 2, StringAlignment.Near),
                                                    GetString(((IntzaBaseItem)intzaInfoHeader.Item("tbAccountType")).Text, 15, StringAlignment.Near),
                                                    GetString("Credit Type", 12, StringAlignment.Near), GetString(":", 2, StringAlignment.Near),
                                                    ((IntzaBaseItem)intzaInfoHeader.Item("tbCreditType")).Text,
                                                    ApplicationInfo.IsSupportFreewill ? "" : "  Flag : ",
                                                    ((IntzaBaseItem)intzaInfoHeader.Item("tbCustomerFlag")).Text));

                    // In IsSupportFreewill mode both rows come from intzaInfoHeader. Otherwise the
                    // excess equity pair is read from the intzaCB grid, which must hold values
                    // before printing; the same pair appears again in the table below.
                    if (ApplicationInfo.IsSupportFreewill)
                    {
                        AddPrintText(String.Concat(GetString("EE", 14, StringAlignment.Near), GetString(":", 2, StringAlignment.Near), GetString(((IntzaBaseItem)intzaInfoHeader.Item("tbBuyLimit")).Text, 16, StringAlignment.Near), GetString("PP.", 13, StringAlignment.Near), GetString(":", 2, StringAlignment.Near), ((IntzaBaseItem)intzaInfoHeader.Item("tbHighLimit")).Text));
                        AddPrintText(String.Concat(GetString("Credit Line", 14, StringAlignment.Near), GetString(":", 2, StringAlignment.Near), GetString(((IntzaBaseItem)intzaInfoHeader.Item("tbCreditLine")).Text, 16, StringAlignment.Near), GetString("Equity", 13, StringAlignment.Near), GetString(":", 2, StringAlignment.Near), ((IntzaBaseItem)intzaInfoHeader.Item("tbEquity")).Text));
                    }
                    else
                    {
                        AddPrintText(String.Concat(GetString("Excess Equity", 14, StringAlignment.Near), GetString(":", 2, StringAlignment.Near), GetString(((IntzaBaseItem)intzaCB.Item("tbExcessEquityCurrent")).Text, 16, StringAlignment.Near), GetString("Previous EE.", 13, StringAlignment.Near), GetString(":", 2, StringAlignment.Near), ((IntzaBaseItem)intzaCB.Item("tbExcessEquityPrevious")).Text));
                        AddPrintText(String.Concat(GetString("Credit Line", 14, StringAlignment.Near), GetString(":", 2, StringAlignment.Near), GetString(((IntzaBaseItem)intzaInfoHeader.Item("tbCreditLine")).Text, 16, StringAlignment.Near), GetString("Equity", 13, StringAlignment.Near), GetString(":", 2, StringAlignment.Near), ((IntzaBaseItem)intzaInfoHeader.Item("tbEquity")).Text));
                    }

                    // The table is printed only outside IsSupportFreewill mode. On its left side,
                    // the label, colon and value widths 16 + 2 + 32 add up to 50. That is the
                    // width of the blank piece on the Mark EE. and MM rows, so those current-only
                    // values land in the right-hand column.
                    if (!ApplicationInfo.IsSupportFreewill)
                    {
                        AddPrintText("=================================================================================================");
                        // The trailing "\r\n" belongs to this single buffer entry, so the heading
                        // carries an extra line break before the following rule.
                        AddPrintText(String.Concat(GetString("PREVIOUS", 50, StringAlignment.Near), GetString("CURRENT", 50, StringAlignment.Near), "\r\n"));
                        AddPrintText("=================================================================================================");
                        AddPrintText(String.Concat(GetString("Excess Equity", 16, StringAlignment.Near),
                                             GetString(":", 2, StringAlignment.Near),
                                             GetString(((IntzaBaseItem)intzaCB.Item("tbExcessEquityPrevious")).Text, 32, StringAlignment.Near),
                                             GetString("Excess Equity", 16, StringAlignment.Near),
                                             GetString(":", 2, StringAlignment.Near),
                                             GetString(((IntzaBaseItem)intzaCB.Item("tbExcessEquityCurrent")).Text, 30, StringAlignment.Near)));
                        // Mark EE. and MM have no previous-side value, so a 50-wide blank fills
                        // the left column.
                        AddPrintText(String.Concat(GetString(" ", 50, StringAlignment.Near),
                                             GetString("Mark EE.", 16, StringAlignment.Near),
                                             GetString(":", 2, StringAlignment.Near),
                                             GetString(((IntzaBaseItem)intzaCB.Item("tbMarkToEECurrent")).Text, 30, StringAlignment.Near)));
                        AddPrintText(String.Concat(GetString(" ", 50, StringAlignment.Near),
                                             GetString("MM", 16, StringAlignment.Near),
                                             GetString(":", 2, StringAlignment.Near),
                                             GetString(((IntzaBaseItem)intzaCB.Item("tbMMpercentCurrent")).Text, 30, StringAlignment.Near)));
                        AddPrintText(String.Concat(GetString("Equity", 16, StringAlignment.Near),
                                             GetString(":", 2, StringAlignment.Near),
                                             GetString(((IntzaBaseItem)intzaCB.Item("tbEquityPrevious")).Text, 32, StringAlignment.Near),
                                             GetString("Equity", 16, StringAlignment.Near),
                                             GetString(":", 2, StringAlignment.Near),
                                             GetString(((IntzaBaseItem)intzaCB.Item("tbEquityCurrent")).Text, 30, StringAlignment.Near)));
                        AddPrintText(String.Concat(GetString("MR", 16, StringAlignment.Near),
                                             GetString(":", 2, StringAlignment.Near),
                                             GetString(((IntzaBaseItem)intzaCB.Item("tbMRPrevious")).Text, 32, StringAlignment.Near),
                                             GetString("MR", 16, StringAlignment.Near),
                                             GetString(":", 2, StringAlignment.Near),
                                             GetString(((IntzaBaseItem)intzaCB.Item("tbMRCurrent")).Text, 30, StringAlignment.Near)));
                        // The left heading is given width 50, the same as the table's left column,
                        // so the second heading starts where the current column starts.
                        AddPrintText(String.Concat(GetString("Asset ", 50, StringAlignment.Near),
                                                   GetString("Asset ", 34, StringAlignment.Near)));
                        // Indented rows lay out 5 + 11 + 2 + 15 + 22 = 55 characters before the
                        // current-side label. That equals the 50-wide left column plus the same
                        // 5-space indent, so current items sit under the right-hand heading,
                        // indented like the left ones.
                        AddPrintText(String.Concat(GetString(" ", 5, StringAlignment.Near),
                                                   GetString("Cash Bal.", 11, StringAlignment.Near),
                                                   GetString(":", 2, StringAlignment.Near),
                                                   GetString(((IntzaBaseItem)intzaCB.Item("tbCashBalancePrevious")).Text, 15, StringAlignment.Near),
                                                   GetString(" ", 22, StringAlignment.Near),
                                                   GetString("Cash Bal.", 11, StringAlignment.Near),
                                                   GetString(":", 2, StringAlignment.Near),
                                                   GetString(((IntzaBaseItem)intzaCB.Item("tbCashBalanceCurrent")).Text, 15, StringAlignment.Near)));
                        AddPrintText(String.Concat(GetString(" ", 5, StringAlignment.Near),
                                                   GetString("LMV", 11, StringAlignment.Near),
                                                   GetString(":", 2, StringAlignment.Near),
                                                   GetString(((IntzaBaseItem)intzaCB.Item("tbLmvPrevious")).Text, 15, StringAlignment.Near),
                                                   GetString(" ", 22, StringAlignment.Near),
                                                   GetString("LMV", 11, StringAlignment.Near),
                                                   GetString(":", 2, StringAlignment.Near),
                                                   GetString(((IntzaBaseItem)intzaCB.Item("tbLmvCurrent")).Text, 15, StringAlignment.Near)));
                        AddPrintText(String.Concat(GetString(" ", 5, StringAlignment.Near),
                                                   GetString("Collateral", 11, StringAlignment.Near),
                                                   GetString(":", 2, StringAlignment.Near),
                                                   GetString(((IntzaBaseItem)intzaCB.Item("tbColleteralPrevious")).Text, 15, StringAlignment.Near),
                                                   GetString(" ", 22, StringAlignment.Near),
                                                   GetString("Collateral", 11, StringAlignment.Near),
                                                   GetString(":", 2, StringAlignment.Near),
                                                   GetString(((IntzaBaseItem)intzaCB.Item("tbColleteralCurrent")).Text, 15, StringAlignment.Near)));
                        // The Liabilites and Call & Force sections repeat the Asset layout, so a
                        // width change has to be made in all three sections together to keep the
                        // columns aligned.
                        AddPrintText(String.Concat(GetString("Liabilites ", 50, StringAlignment.Near),
                                                   GetString("Liabilites ", 34, StringAlignment.Near)));
                        AddPrintText(String.Concat(GetString(" ", 5, StringAlignment.Near),
                                                   GetString("Loan", 11, StringAlignment.Near),
                                                   GetString(":", 2, StringAlignment.Near),
                                                   GetString(((IntzaBaseItem)intzaCB.Item("tbLoanPrevious")).Text, 15, StringAlignment.Near),
                                                   GetString(" ", 22, StringAlignment.Near),
                                                   GetString("Loan", 11, StringAlignment.Near),
                                                   GetString(":", 2, StringAlignment.Near),
                                                   GetString(((IntzaBaseItem)intzaCB.Item("tbLoanCurrent")).Text, 15, StringAlignment.Near)));
                        AddPrintText(String.Concat(GetString(" ", 5, StringAlignment.Near),
                                                   GetString("SMV", 11, StringAlignment.Near),
                                                   GetString(":", 2, StringAlignment.Near),
                                                   GetString(((IntzaBaseItem)intzaCB.Item("tbSmvPrevious")).Text, 15, StringAlignment.Near),
                                                   GetString(" ", 22, StringAlignment.Near),
                                                   GetString("SMV", 11, StringAlignment.Near),
                                                   GetString(":", 2, StringAlignment.Near),
                                                   GetString(((IntzaBaseItem)intzaCB.Item("tbSmvCurrent")).Text, 15, StringAlignment.Near)));
                        AddPrintText(String.Concat(GetString("Call & Force ", 50, StringAlignment.Near),
                                                   GetString("Call & Force", 34, StringAlignment.Near)));
                        AddPrintText(String.Concat(GetString(" ", 5, StringAlignment.Near),
                                                   GetString("Call", 11, StringAlignment.Near),
                                                   GetString(":", 2, StringAlignment.Near),
                                                   GetString(((IntzaBaseItem)intzaCB.Item("tbCallPrevious")).Text, 15, StringAlignment.Near),
                                                   GetString(" ", 22, StringAlignment.Near),
                                                   GetString("Call", 11, StringAlignment.Near),
                                                   GetString(":", 2, StringAlignment.Near),
                                                   GetString(((IntzaBaseItem)intzaCB.Item("tbCallCurrent")).Text, 15, StringAlignment.Near)));
                        AddPrintText(String.Concat(GetString(" ", 5, StringAlignment.Near),
                                                   GetString("Force", 11, StringAlignment.Near),
                                                   GetString(":", 2, StringAlignment.Near),
                                                   GetString(((IntzaBaseItem)intzaCB.Item("tbForcePrevious")).Text, 15, StringAlignment.Near),
                                                   GetString(" ", 22, StringAlignment.Near),
                                                   GetString("Force", 11, StringAlignment.Near),
                                                   GetString(":", 2, StringAlignment.Near),
                                                   GetString(((IntzaBaseItem)intzaCB.Item("tbForceCurrent")).Text, 15, StringAlignment.Near)));

                    }
                }
                else
                {
                    // Non-credit-balance accounts get only the broker, the timestamp, the identity
                    // rows and one limit row. Nothing is read from intzaCB in this branch.
                    AddPrintText(String.Concat("                            ", ApplicationInfo.GetFullNameBroker(ApplicationInfo.BrokerId)));
                    AddPrintText(String.Concat(System.DateTime.Now.ToString("MMM dd,yyyy hh:mm:ss")));

                    AddPrintText(String.Concat(GetString("Customer", 10, StringAlignment.Near), GetString(":", 2, StringAlignment.Near), GetString(ApplicationInfo.AccInfo.CurrentAccount, 16, StringAlignment.Near), GetString("NAME", 12, StringAlignment.Near), GetString(":", 2, StringAlignment.Near), ((IntzaBaseItem)intzaInfoHeader.Item("tbCustName")).Text));
                    AddPrintText(String.Concat(GetString("Cust Type", 10, StringAlignment.Near), GetString(":", 2, StringAlignment.Near),
                                                    GetString(((IntzaBaseItem)intzaInfoHeader.Item("tbCustomerType")).Text, 16, StringAlignment.Near),
                                                    GetString("Acc. Type ", 12, StringAlignment.Near), GetString(":", 2, StringAlignment.Near),
                                                    GetString(((IntzaBaseItem)intzaInfoHeader.Item("tbAccountType")).Text, 15, StringAlignment.Near),
                                                    GetString("Credit Type", 12, StringAlignment.Near), GetString(":", 2, StringAlignment.Near),
                                                    GetString(((IntzaBaseItem)intzaInfoHeader.Item("tbCreditType")).Text, 14, StringAlignment.Near),
                                                    ApplicationInfo.IsSupportFreewill ? "" : "  Flag : ",
                                                    ((IntzaBaseItem)intzaInfoHeader.Item("tbCustomerFlag")).Text));
                    // Buy limit, credit line and equity share one line here, whereas the
                    // credit-balance layout spreads them over separate rows.
                    AddPrintText(String.Concat(GetString("Buy Limit", 10, StringAlignment.Near), GetString(":", 2, StringAlignment.Near), GetString(((IntzaBaseItem)intzaInfoHeader.Item("tbBuyLimit")).Text, 16, StringAlignment.Near), GetString("Credit Line", 12, StringAlignment.Near), GetString(":", 2, StringAlignment.Near), GetString(((IntzaBaseItem)intzaInfoHeader.Item("tbCreditLine")).Text, 15, StringAlignment.Near), GetString("Equity", 12, StringAlignment.Near), GetString(":", 2, StringAlignment.Near), ((IntzaBaseItem)intzaInfoHeader.Item("tbEquity")).Text));
                }
            }
            catch (Exception excp)
            {
                // An exception part-way leaves the lines already appended in _textPrint, so the
                // buffer can hold a partial header. The error is reported, not rethrown, and the
                // caller carries on.
                ShowError("SetDetailHeaderText", excp);
            }
        }

        /// <summary>
        /// Appends one line to the shared _textPrint buffer. Header and body lines both pass
        /// through here, so the printout keeps call order.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void AddPrintText(string content)
        {
            try
            {
                _textPrint.Add(content);
            }
            catch (Exception excp)
            {
                ShowError("AddPrintText", excp);
            }
        }

        /// <summary>
        /// Copies the printout body: for each intzaReport row from 0 to Rows - 1, the text of its
        /// col1 field becomes one buffer line, so the body follows grid row order and an empty grid
        /// adds nothing. A failure to add a line is caught inside the single-line overload and the
        /// loop goes on. A failure reading a row stops the loop at that row.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void AddPrintText()
        {
            try
            {
                string tempPrint = string.Empty;
                for (int recI = 0; recI < intzaReport.Rows; recI++)
                {
                    tempPrint = intzaReport.Records(recI).Fields("col1").Text.ToString();

                    AddPrintText(tempPrint);

                    tempPrint = string.Empty;
                }
            }
            catch (Exception excp)
            {
                ShowError("AddPrintText", excp);
            }
        }

        /// <summary>
        /// Highlights a toolbar combo box or text box when it gains focus: black text on yellow,
        /// with its text selected. The test compares exact runtime types, so a class derived from
        /// either type is left unchanged, and any other sender is ignored.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void controlOrder_Enter(object sender, EventArgs e)
        {
            if (sender.GetType() == typeof(ToolStripComboBox))
            {
                ((ToolStripComboBox)sender).ForeColor = Color.Black;
                ((ToolStripComboBox)sender).BackColor = Color.Yellow;
                ((ToolStripComboBox)sender).SelectAll();
            }
            else if (sender.GetType() == typeof(ToolStripTextBox))
            {
                ((ToolStripTextBox)sender).ForeColor = Color.Black;
                ((ToolStripTextBox)sender).BackColor = Color.Yellow;
                ((ToolStripTextBox)sender).SelectAll();
            }
        }

        /// <summary>
        /// Restores the unfocused look, yellow text on dark grey RGB(60, 60, 60), undoing
        /// controlOrder_Enter. The two handlers' colours must stay paired.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void controlOrder_Leave(object sender, EventArgs e)
        {
            if (sender.GetType() == typeof(ToolStripComboBox))
            {
                ((ToolStripComboBox)sender).ForeColor = Color.Yellow;
                ((ToolStripComboBox)sender).BackColor = Color.FromArgb(60, 60, 60);
                ((ToolStripComboBox)sender).SelectAll();
            }
            else if (sender.GetType() == typeof(ToolStripTextBox))
            {
                ((ToolStripTextBox)sender).ForeColor = Color.Yellow;
                ((ToolStripTextBox)sender).BackColor = Color.FromArgb(60, 60, 60);
                ((ToolStripTextBox)sender).SelectAll();
            }
        }

        #endregion

        #region " Customer Event & Methods "
        /// <summary>
        /// Rebuilds the sub-report selector, chooses which grids are visible for the requested
        /// sub-report and records the choice in _reportType and _subReportType, which
        /// bgwLoadReport_DoWork later reads. For non-equity accounts it only hides the help button,
        /// and the finally block hides panelSET.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void setVisibleControl(string reportType, string subReportType)
        {
            try
            {
                tsbtnPortManHelp.Visible = false;
                if (ApplicationInfo.IsEquityAccount)
                {
                    _reportType = string.Empty;

                    bool isShowPrintReport = false;

                    // The selection handler is detached while the items are cleared and added and
                    // Text is set, so rebuilding the list does not re-enter
                    // tsCbSubSelect_SelectedIndexChanged. It is reattached at the end of the
                    // block.
                    tsCbSubSelect.SelectedIndexChanged -= new System.EventHandler(tsCbSubSelect_SelectedIndexChanged);
                    tsCbSubSelect.Items.Clear();

                    // reportType only decides whether intzaReport is shown. _reportType is set to
                    // MAIN_PORTFOLIO a few lines below, whatever value was passed.
                    intzaReport.Visible = reportType == MAIN_PORTFOLIO;
                    intzaSumReport.Visible = false;

                    // Both credit-balance grids start hidden, so at most the one picked by the
                    // branch below becomes visible.
                    intzaCB.Visible = false;
                    intzaCB_Freewill.Visible = false;

                    isShowPrintReport = true;
                    _reportType = MAIN_PORTFOLIO;

                    // Selector order: projected P/L, realized, confirm by stock (left out when
                    // IsSupportFreewill is set), confirm summary, then credit balance. Credit
                    // balance is added only when _isSupportCBReport is set and the current account
                    // is a credit-balance account.
                    tsCbSubSelect.Items.Add(SUB_P1_PROJECTED_PL_PAGE);
                    tsCbSubSelect.Items.Add(SUB_P1_REALIZE_PAGE);

                    if (!ApplicationInfo.IsSupportFreewill)
                        tsCbSubSelect.Items.Add(SUB_P1_COMFIRM_BY_STOCK_PAGE);


                    tsCbSubSelect.Items.Add(SUB_P1_COMFIRM_SUMM_PAGE);

                    if (_isSupportCBReport && ApplicationInfo.AccInfo.IsCurrAccCreditBalance)
                        tsCbSubSelect.Items.Add(SUB_P1_CREDIT_BALANCE_PAGE);
                    

                    // The branch depends on subReportType alone, not on which items were added
                    // above. Any value matching none of the four named pages, including an empty
                    // string, falls to the projected P/L page.
                    if (subReportType == SUB_P1_CREDIT_BALANCE_PAGE)
                    {
                        _subReportType = SUB_P1_CREDIT_BALANCE_PAGE;
                        if (ApplicationInfo.IsSupportFreewill)
                        {
                            intzaCB_Freewill.Visible = true;
                            intzaCB_Freewill.BringToFront();
                        }
                        else
                        {
                            intzaCB.Visible = true;
                            intzaCB.BringToFront();
                        }
                    }
                    else if (subReportType == SUB_P1_COMFIRM_BY_STOCK_PAGE)
                    {
                        _subReportType = SUB_P1_COMFIRM_BY_STOCK_PAGE;
                        createColumns(SUB_P1_COMFIRM_BY_STOCK_PAGE);
                    }
                    else if (subReportType == SUB_P1_COMFIRM_SUMM_PAGE)
                    {
                        _subReportType = SUB_P1_COMFIRM_SUMM_PAGE;
                        // The confirm summary page builds its columns with the confirm-by-stock
                        // layout, so the two pages share one column set and a change to that
                        // layout affects both.
                        createColumns(SUB_P1_COMFIRM_BY_STOCK_PAGE);
                    }
                    else if (subReportType == SUB_P1_REALIZE_PAGE)
                    {
                        _subReportType = SUB_P1_REALIZE_PAGE;
                        createColumns(SUB_P1_REALIZE_PAGE);
                    }
                    else
                    {
                        // Only the projected P/L page shows the help button and brings the summary
                        // grid intzaSumReport to the front.
                        _subReportType = SUB_P1_PROJECTED_PL_PAGE;
                        createColumns(SUB_P1_PROJECTED_PL_PAGE);
                        tsbtnPortManHelp.Visible = true;
                        intzaSumReport.Visible = true;
                        intzaSumReport.BringToFront();
                    }

                    // Text is set while the handler is detached, so the selector shows the chosen
                    // page without raising a new selection.
                    tsCbSubSelect.Text = _subReportType;
                    tsCbSubSelect.Visible = tsCbSubSelect.Items.Count > 0;

                    intzaInfoHeader.EndUpdate();
                    tsbtnPrint.Visible = isShowPrintReport;

                    tsCbSubSelect.SelectedIndexChanged += new EventHandler(tsCbSubSelect_SelectedIndexChanged);
                }

            }
            catch (Exception excp)
            {
                // Removing and then adding leaves one handler attached, whether the failure came
                // before or after the detach at the start, because removing a handler that is not
                // attached does nothing.
                tsCbSubSelect.SelectedIndexChanged -= new System.EventHandler(tsCbSubSelect_SelectedIndexChanged);
                tsCbSubSelect.SelectedIndexChanged += new EventHandler(tsCbSubSelect_SelectedIndexChanged);
                ShowError("setVisibleControl", excp);
            }
            finally
            {
                // Runs on success and on failure alike, so panelSET follows the account type even
                // after an error.
                panelSET.Visible = ApplicationInfo.IsEquityAccount;
            }
        }

        /// <summary>
        /// Forwards risk-management log messages to this control's OnMsgLogEvent subscribers. With
        /// no subscriber the message is dropped rather than causing a null reference.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void _ucRiskManage_OnMsgLog(string message)
        {
            if (OnMsgLogEvent != null)
            {
                OnMsgLogEvent(message);
            }
        }
        /// <summary>
        /// Switches the displayed stock only for a non-empty symbol that differs from
        /// ApplicationInfo.CurrSymbol, so repeating the current symbol does nothing.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void _ucRiskManage_OnStockChanged(string stock)
        {
            try
            {
                if (!string.IsNullOrEmpty(stock) && ApplicationInfo.CurrSymbol != stock)
                    SetNewStock_Info(stock, false);
            }
            catch (Exception excp)
            {
                ShowError("_ucRiskManage_OnStockChanged", excp);
            }
        }

        /// <summary>
        /// Order matters here: setVisibleControl sets the report fields and columns first, then
        /// SetResize(true) and SetReportPage run against that new state. While
        /// ApplicationInfo.SessionLock is set nothing changes, and only a re-login message is
        /// shown.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void ReportClick(string reportType, string subReportType)
        {
            if (!ApplicationInfo.SessionLock)
            {
                setVisibleControl(reportType, subReportType);
                SetResize(true);
                SetReportPage();
            }
            else
            {
                ShowMessageInFormConfirm("Session locked please Re-Login!!!", frmOrderFormConfirm.OpenStyle.ShowBox);
            }
        }

        /// <summary>
        /// BeginInvoke queues ShowPrintDailog on the control's UI thread, so the click handler
        /// returns before the print dialog opens.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void tsbtnPrint_Click(object sender, EventArgs e)
        {
            BeginInvoke(new ShowPrintDailogCallBack(ShowPrintDailog));
        }



        #endregion

        #region [ Backgroud Worker ]
        /// <summary>
        /// Runs on the BackgroundWorker's thread and fills DataSets from web-service responses.
        /// tdsInfo gets customer info when _isLoadCustInfo is set, then tdsR1, tdsR8 or tdsR3 is
        /// filled according to _subReportType as left by setVisibleControl. Each request packs its
        /// arguments with PackParameter, encrypts them with EncryptAES and ApplicationInfo.AESKEY,
        /// and passes ApplicationInfo.KEY_ID. Errors go to ShowError, so no exception reaches the
        /// worker's completion.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void bgwLoadReport_DoWork(object sender, System.ComponentModel.DoWorkEventArgs e)
        {
            try
            {
                // Marks a load as in progress before any request is sent.
                IsLoadingData = true;
                // comType is not assigned again in this method, so the confirm and realize
                // requests send it as an empty value.
                string comType = string.Empty;
                string operation = string.Empty;

                if (ApplicationInfo.IsEquityAccount)
                {
                    if (_isLoadCustInfo)
                    {
                        operation = ApplicationInfo.WebOrderService.RetrieveInformation("viewcustomersinfo",
                                                                                       fenriVan.Common.NASDAQ.SHARE.telleRex.EncryptAES(ApplicationInfo.PackParameter(ApplicationInfo.AccInfo.CurrentAccount), ApplicationInfo.AESKEY, "YOUR_KEY_GROUP", 1, 2), ApplicationInfo.KEY_ID);

                        // A null or empty response leaves the DataSet untouched, so it still holds
                        // whatever the previous load put there.
                        if (!string.IsNullOrEmpty(operation))
                        {
                            // The DataSet is created once and then reused. Clear removes the rows
                            // of every table but keeps the tables, so the new response is parsed
                            // into an emptied set.
                            if (tdsInfo == null)
                                tdsInfo = new DataSet();
                            else
                                tdsInfo.Clear();

                            MyDataHelper.StringToDataSet(operation, tdsInfo);
                        }
                    }

                    // Only MAIN_PORTFOLIO leads to a report request. setVisibleControl sets that
                    // value on its normal path for equity accounts, so the sub-report then decides
                    // which request is made.
                    if (_reportType == MAIN_PORTFOLIO)
                    {
                        // Of the paged requests below, the credit balance page sends nothing from
                        // this method. The confirm pages and the realized page each request one
                        // page of rows.
                        if (_subReportType == SUB_P1_PROJECTED_PL_PAGE)
                        {
                            // The totals are zeroed before the request, so they read zero even
                            // when the response is empty.
                            _totUnReal_Pct = 0;
                            _totUnReal = 0;
                            _totRealize = 0;
                            _totCost = 0;
                            _totCurrValue = 0;

                            operation = ApplicationInfo.WebOrderService.RetrieveInformation("viewcustomermainsummaryreport",
                                fenriVan.Common.NASDAQ.SHARE.telleRex.EncryptAES(ApplicationInfo.PackParameter(ApplicationInfo.AccInfo.CurrentAccount, string.Empty), ApplicationInfo.AESKEY, "YOUR_KEY_GROUP", 1, 2), ApplicationInfo.KEY_ID);

                            if (!string.IsNullOrEmpty(operation))
                            {
                                if (tdsR1 == null)
                                    tdsR1 = new DataSet();
                                else
                                    tdsR1.Clear();

                                MyDataHelper.StringToDataSet(operation, tdsR1);
                            }
                        }
                        else if (_subReportType == SUB_P1_CREDIT_BALANCE_PAGE)
                        { }
                        else if (_subReportType == SUB_P1_COMFIRM_BY_STOCK_PAGE ||
                            _subReportType == SUB_P1_COMFIRM_SUMM_PAGE)
                        {
                            // Computes the paging value sent to the server as ((_reportPageNo - 1)
                            // * _currentTop) + 1, with _currentTop as rows per page. Page 1 gives
                            // 1, and page 3 with 20 rows gives 2 * 20 + 1 = 41, the first row of
                            // that page counted from one.
                            int end = ((_reportPageNo - 1) * _currentTop) + 1;

                            // The two confirm pages send the same arguments in the same order and
                            // differ only in the request name. Both results land in tdsR8.
                            if (_subReportType == SUB_P1_COMFIRM_BY_STOCK_PAGE)
                                operation = ApplicationInfo.WebOrderService.RetrieveInformation("viewcustomerconfirmbystock",
                                                                                            fenriVan.Common.NASDAQ.SHARE.telleRex.EncryptAES(ApplicationInfo.PackParameter(ApplicationInfo.AccInfo.CurrentAccount, _iCommType.ToString(), comType, end.ToString(), _currentTop.ToString()), ApplicationInfo.AESKEY, "YOUR_KEY_GROUP", 1, 2), ApplicationInfo.KEY_ID);
                            else
                                operation = ApplicationInfo.WebOrderService.RetrieveInformation("viewcustomerconfirmsummary",
                                                                                          fenriVan.Common.NASDAQ.SHARE.telleRex.EncryptAES(ApplicationInfo.PackParameter(ApplicationInfo.AccInfo.CurrentAccount, _iCommType.ToString(), comType, end.ToString(), _currentTop.ToString()), ApplicationInfo.AESKEY, "YOUR_KEY_GROUP", 1, 2), ApplicationInfo.KEY_ID);

                            if (!string.IsNullOrEmpty(operation))
                            {
                                if (tdsR8 == null)
                                    tdsR8 = new DataSet();
                                else
                                    tdsR8.Clear();

                                MyDataHelper.StringToDataSet(operation, tdsR8);
                            }
                        }
                        else if (_subReportType == SUB_P1_REALIZE_PAGE)
                        {
                            // Uses the same paging arithmetic as the confirm pages. The realized
                            // request leaves out _iCommType and sends the account, comType, the
                            // start value and the page size.
                            int end = ((_reportPageNo - 1) * _currentTop) + 1;
                            operation = ApplicationInfo.WebOrderService.RetrieveInformation("viewcustomerrealizeprofitloss",
                                                                                            fenriVan.Common.NASDAQ.SHARE.telleRex.EncryptAES(ApplicationInfo.PackParameter(ApplicationInfo.AccInfo.CurrentAccount, comType, end.ToString(), _currentTop.ToString()), ApplicationInfo.AESKEY, "YOUR_KEY_GROUP", 1, 2), ApplicationInfo.KEY_ID);

                            if (!string.IsNullOrEmpty(operation))
                            {
                                if (tdsR3 == null)
                                    tdsR3 = new DataSet();
                                else
                                    tdsR3.Clear();

                                MyDataHelper.StringToDataSet(operation, tdsR3);
                            }
                        }
                    }
                }
            }
            catch (Exception excp)
            {
                // An exception leaves any DataSet already filled in place and skips the requests
                // after it.
                ShowError("bgwLoadReport_DoWork", excp);
            }
        }
        #endregion
    }
}
