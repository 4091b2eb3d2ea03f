using System;
using System.Windows.Forms;
using System.Data;
using System.ComponentModel;
using Common.Models.Enums;
using tordaNo.Common.Utilities;
using tordaNo.Common.TPlusDashboard.Enums;
using tordaNo.Common.TPlusDashboard.Utilities;
using Common.Models.Res;
using Common.Utilities;
using FlatNumericUpDownExample;
namespace fenmeVan
{
    public partial class ucPortfolio : UserControl
    {
        /// <summary>
        /// Runs on the UI thread once the background report load finishes. Results are applied only
        /// when the worker reported no error and the account is an equity account, and the current
        /// sub-page decides which update path runs.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void bgwLoadReport_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            try
            {
                #region Update Result...
                if (e.Error == null && ApplicationInfo.IsEquityAccount)
                {
                    // The customer info is pushed to the grid only for a load that set this flag.
                    // Clearing it means later completions skip this step until the flag is set
                    // again.
                    if (_isLoadCustInfo)
                    {
                        UpdateCustomerDataToGrid(tdsInfo);
                        _isLoadCustInfo = false;
                    }

                    if (_subReportType == SUB_P1_PROJECTED_PL_PAGE)
                    {
                        // Fills the projected P/L page first, then empties tdsR1 so the next load
                        // starts from an empty set. The grid is repainted last so it shows the new
                        // rows.
                        UpdateToReport3();

                        #region Clear r1
                        tdsR1.Clear();
                        #endregion

                        intzaReport.Redraw();
                    }
                    else if (_subReportType == SUB_P1_CREDIT_BALANCE_PAGE)
                    {

                    }
                    else if (_subReportType == SUB_P1_COMFIRM_BY_STOCK_PAGE || _subReportType == SUB_P1_COMFIRM_SUMM_PAGE)
                    {
                        // Rows are reset to zero before filling, so rows from an earlier load do
                        // not remain under the new ones. Confirm-by-stock and the confirm summary
                        // share this one update path.
                        intzaReport.Rows = 0;
                        UpdateToConfirmByStock();
                        intzaReport.Redraw();
                    }
                    else if (_subReportType == SUB_P1_REALIZE_PAGE)
                    {
                        // The realize page is built from the loaded data, and tdsR3 is then
                        // emptied before the grid is repainted.
                        UpdateToReport4();

                        #region Clear r3
                        tdsR3.Clear();
                        #endregion

                        intzaReport.Redraw();
                    }
                }
                #endregion
            }
            catch (Exception ex)
            {
                // On an exception the error is shown with the method name, and the grid is still
                // repainted so it does not stay half-updated.
                ShowError("bgwLoadReport_RunWorkerCompleted", ex);
                intzaReport.Redraw();
            }
            // Placed after the try/catch, so the loading flag is cleared both after a normal
            // update and after a handled exception.
            IsLoadingData = false;
        }

        /// <summary>
        /// Reads TotalCommVAT from the first row of the RETURN table. The result is 0 when the data
        /// set is null, the table is missing or the table has no rows, and TryParse also gives 0
        /// for text such as "abc".
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private decimal GetSpTotolCommVAT(DataSet ds)
        {
            decimal retVal = 0;
            try
            {
                if (ds != null && ds.Tables.Contains("RETURN")
                    && ds.Tables["RETURN"].Rows.Count > 0)
                    decimal.TryParse(ds.Tables["RETURN"].Rows[0]["TotalCommVAT"].ToString(), out retVal);
            }
            catch (Exception ex)
            {
                throw ex;
            }
            return retVal;
        }

        #region intzaListView1_KeyPress
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void intzaListView1_KeyPress(object sender, KeyPressEventArgs e)
        {
            try
            {
                switch (e.KeyChar.ToString())
                {
                    case "0":
                    case "1":
                    case "2":
                    case "3":
                    case "4":
                    case "5":
                    case "6":
                    case "7":
                    case "8":
                    case "9":
                        {

                        }
                        break;

                    default:
                        {
                            bool isCharachter = char.IsLetter(e.KeyChar);
                        }
                        break;
                }
            }
            catch (Exception ex)
            {
                // Any exception from the key handling is reported through ShowError with this
                // handler's name.
                ShowError("intzaListView1_KeyPress", ex);
            }
        }
        #endregion

        /// <summary>
        /// For equity accounts, every page is valid except the credit-balance page when the current
        /// account is not credit-balance. For other accounts, only the projected P/L page under
        /// MAIN_PORTFOLIO is valid.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private bool IsPageValidForAccount()
        {
            if (ApplicationInfo.IsEquityAccount)
            {
                if (_subReportType == SUB_P1_CREDIT_BALANCE_PAGE)
                {
                    if (!ApplicationInfo.AccInfo.IsCurrAccCreditBalance)
                        return false;
                }
                return true;
            }

            if (_reportType == MAIN_PORTFOLIO)
            {
                if (_subReportType == SUB_P1_PROJECTED_PL_PAGE)
                    return true;
            }
            return false;
        }
    }
}
