/*
 * Fills the portfolio control's customer header and credit-balance panels from the first row of
 * the "ITDS_Get_Cust_Info" table and, for credit-balance accounts, the first row of
 * "ITDS_Get_Cust_CrdtBal". ApplicationInfo.IsSupportFreewill picks one of two column layouts. One
 * fills intzaCB_Freewill with single current figures, and the other fills intzaCB with previous
 * and current pairs. Both paths share the header grid and write the _equity field, and the
 * non-Freewill path also sets _iCommType. The grids are cleared first, filled, and redrawn in a
 * finally block, so they are repainted and the control is shown even when reading the data throws.
 */
using System;
using System.Data;
using System.Windows.Forms;
using Microsoft.Web.WebView2.Core;
using fenriVan.Common.NASDAQ;
using fenriVan.Common.NASDAQ.BIZ;

namespace fenmeVan
{
    public partial class ucPortfolio : UserControl
    {
        /// <summary>
        /// NoInlining tells the JIT to keep this method as its own call. The method reads every
        /// value as text and converts it with decimal.TryParse, so a null, DBNull or badly formed
        /// cell shows as 0.00 rather than throwing; a missing column or table still throws and ends
        /// in the catch.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        void UpdateCustomerDataToGrid(DataSet ds)
        {
            // Any exception below, such as a missing column name, goes to ShowError. Fields
            // already filled before the exception keep their new text, and later fields stay
            // blank.
            try
            {
                // BeginUpdate here pairs with Redraw in the finally block, so both grids repaint
                // once after all fields are set.
                this.intzaInfoHeader.BeginUpdate();
                this.intzaCB.BeginUpdate();
                // Clearing first means a field the chosen branch does not fill shows blank rather
                // than the previous customer's value; with a null DataSet every field ends up
                // blank.
                this.intzaInfoHeader.ClearAllText();
                this.intzaCB.ClearAllText();
                this.intzaCB_Freewill.ClearAllText();

                // Stays false on the Freewill path; the other path sets it only when the optional
                // cCanTurnover column exists.
                Boolean blnCanTurnover = false;
                // Holds the buy limit or excess equity last shown in the header, and it feeds the
                // purchasing power fallback further down.
                decimal nmrBuyCredit = 0;

                // The two branches read different column names for the same header fields, for
                // example "custname" here and "sName" in the else branch.
                if (ApplicationInfo.IsSupportFreewill)
                {
                    // With no DataSet, nothing is filled and the method goes straight to the
                    // redraw.
                    if (ds != null)
                    {
                        // The DataTableCollection indexer returns null for an unknown table name,
                        // so a DataSet without this table throws on .Rows and is reported through
                        // the catch.
                        if (ds.Tables["ITDS_Get_Cust_Info"].Rows.Count > 0)
                        {

                            // Only the first row is read; any further rows are ignored.
                            DataRow dr = ds.Tables["ITDS_Get_Cust_Info"].Rows[0];

                            string cAccType = dr["AccType"].ToString().Trim();

                            // The account number comes from ApplicationInfo.AccInfo, not from the
                            // row, and is joined to the trimmed customer name with a space.
                            this.intzaInfoHeader.Item("tbCustName").Text = ApplicationInfo.AccInfo.CurrentAccount + " " + dr["custname"].ToString().Trim();
                            // blnCanTurnover is still false here and no sub-type is passed, so the
                            // name depends on the account type code alone.
                            this.intzaInfoHeader.Item("tbAccountType").Text = Utilities.GetAccountTypeName(cAccType.Trim(), blnCanTurnover, "");
                            this.intzaInfoHeader.Item("tbTrader").Text = dr["traderid"].ToString().Trim() + " " + dr["tradername"].ToString().Trim();
                            this.intzaInfoHeader.Item("tbCustomerType").Text = dr["custtype"].ToString();
                            this.intzaInfoHeader.Item("tbCreditType").Text = Utilities.GetCreditTypeName(dr["credittype"].ToString());
                            // TryParse writes straight into the _equity field, and a failed parse
                            // sets it to 0, so a blank PortEquity resets the stored equity rather
                            // than keeping the old value.
                            decimal.TryParse(dr["PortEquity"].ToString(), out this._equity);
                            this.intzaInfoHeader.Item("tbEquity").Text = FormatUtil.PriceFormat(this._equity, 2, "0.00");
                            // Credit-balance accounts skip this because their buy limit field is
                            // filled with excess equity from the credit-balance row instead.
                            if (!ApplicationInfo.AccInfo.IsCurrAccCreditBalance)
                            {
                                decimal.TryParse(dr["buycredit"].ToString(), out nmrBuyCredit);
                                // "#,##0.00" groups thousands and keeps two decimals with the
                                // current culture's separators, for example 1234567.5 shows as
                                // "1,234,567.50".
                                this.intzaInfoHeader.Item("tbBuyLimit").Text = nmrBuyCredit.ToString("#,##0.00");
                            }

                            // nmpParse is reused as scratch for every credit-balance column below,
                            // and each TryParse overwrites it, or zeroes it on failure.
                            decimal nmpParse = 0;
                            decimal nmrShortCredit = 0;

                            decimal.TryParse(dr["creditlimit"].ToString(), out nmrShortCredit);
                            this.intzaInfoHeader.Item("tbCreditLine").Text = nmrShortCredit.ToString("#,##0.00");
                            // The flag is inverted for display: "Y" shows "N", and any other
                            // value, including blank or lowercase "y", shows "Y".
                            this.intzaInfoHeader.Item("tbCantOverCredit").Text = dr["canovercredit"].ToString() == "Y" ? "N" : "Y";

                            // Credit-balance accounts relabel the two header limits, and the
                            // matching values come from the credit-balance row.
                            if (ApplicationInfo.AccInfo.IsCurrAccCreditBalance)
                            {
                                this.intzaInfoHeader.Item("lbBuyLimit").Text = "Excess Equity";
                                this.intzaInfoHeader.Item("lbHighLimit").Text = "Purchasing Power";
                                // Both the table's presence and its row count are checked. Without
                                // a usable row the labels still change, but the limit values stay
                                // blank from the earlier clear.
                                if (ds.Tables.Contains("ITDS_Get_Cust_CrdtBal"))
                                {
                                    if (ds.Tables["ITDS_Get_Cust_CrdtBal"].Rows.Count > 0)
                                    {
                                        DataRow dr2 = ds.Tables["ITDS_Get_Cust_CrdtBal"].Rows[0];

                                        // PP, shown in the header high-limit field, is read again
                                        // further down for tbPP.
                                        decimal.TryParse(dr2["PP"].ToString(), out nmpParse);
                                        this.intzaInfoHeader.Item("tbHighLimit").Text = nmpParse.ToString("#,##0.00");

                                        // The same EE value fills two Freewill fields and the
                                        // header buy limit, and becomes nmrBuyCredit.
                                        decimal.TryParse(dr2["EE"].ToString(), out nmpParse);
                                        this.intzaCB_Freewill.Item("tbAccEE").Text = nmpParse.ToString("#,##0.00");
                                        this.intzaCB_Freewill.Item("tbEE").Text = nmpParse.ToString("#,##0.00");
                                        this.intzaInfoHeader.Item("tbBuyLimit").Text = nmpParse.ToString("#,##0.00");
                                        nmrBuyCredit = nmpParse;

                                        decimal.TryParse(dr2["EE_50"].ToString(), out nmpParse);
                                        this.intzaCB_Freewill.Item("tbBuyCredit50").Text = nmpParse.ToString("#,##0.00");

                                        decimal.TryParse(dr2["EE_60"].ToString(), out nmpParse);
                                        this.intzaCB_Freewill.Item("tbBuyCredit60").Text = nmpParse.ToString("#,##0.00");

                                        decimal.TryParse(dr2["EE_70"].ToString(), out nmpParse);
                                        this.intzaCB_Freewill.Item("tbBuyCredit70").Text = nmpParse.ToString("#,##0.00");

                                        decimal.TryParse(dr2["ASSET"].ToString(), out nmpParse);
                                        this.intzaCB_Freewill.Item("tbAssets").Text = nmpParse.ToString("#,##0.00");
                                        // Colour comes from comparing the value with zero, so a
                                        // negative asset figure gets a different colour from a
                                        // positive one.
                                        this.intzaCB_Freewill.Item("tbAssets").FontColor = Utilities.ComparePriceColor(nmpParse, 0);

                                        // MR, BuyMR and SellMR are shown without colour, so they
                                        // keep whatever colour the grid already holds.
                                        decimal.TryParse(dr2["MR"].ToString(), out nmpParse);
                                        this.intzaCB_Freewill.Item("tbMR").Text = nmpParse.ToString("#,##0.00");

                                        decimal.TryParse(dr2["call_force"].ToString(), out nmpParse);
                                        this.intzaCB_Freewill.Item("tbCallForce").Text = nmpParse.ToString("#,##0.00");

                                        decimal.TryParse(dr2["call_force"].ToString(), out nmpParse);
                                        this.intzaCB_Freewill.Item("tbCallForce").Text = nmpParse.ToString("#,##0.00");

                                        decimal.TryParse(dr2["Liability"].ToString(), out nmpParse);
                                        this.intzaCB_Freewill.Item("tbLiabilities").Text = nmpParse.ToString("#,##0.00");
                                        this.intzaCB_Freewill.Item("tbLiabilities").FontColor = Utilities.ComparePriceColor(nmpParse, 0);

                                        decimal.TryParse(dr2["Equity"].ToString(), out nmpParse);
                                        this.intzaCB_Freewill.Item("tbEquity").Text = nmpParse.ToString("#,##0.00");
                                        this.intzaCB_Freewill.Item("tbEquity").FontColor = Utilities.ComparePriceColor(nmpParse, 0);

                                        decimal.TryParse(dr2["BuyMR"].ToString(), out nmpParse);
                                        this.intzaCB_Freewill.Item("tbBuyMR").Text = nmpParse.ToString("#,##0.00");

                                        decimal.TryParse(dr2["SellMR"].ToString(), out nmpParse);
                                        this.intzaCB_Freewill.Item("tbSellMR").Text = nmpParse.ToString("#,##0.00");

                                        decimal.TryParse(dr2["Cash_balance"].ToString(), out nmpParse);
                                        this.intzaCB_Freewill.Item("tbCashBal").Text = nmpParse.ToString("#,##0.00");
                                        // Some fields get a fixed colour whatever their sign, for
                                        // example cash balance always uses UpColor and SMV always
                                        // uses DownColor.
                                        this.intzaCB_Freewill.Item("tbCashBal").FontColor = fenmeVan.Information.MyColor.UpColor;

                                        // tbEE is written again here, now with a sign-based colour
                                        // added to the text already set from EE above.
                                        decimal.TryParse(dr2["EE"].ToString(), out nmpParse);
                                        this.intzaCB_Freewill.Item("tbEE").Text = nmpParse.ToString("#,##0.00");
                                        this.intzaCB_Freewill.Item("tbEE").FontColor = Utilities.ComparePriceColor(nmpParse, 0);

                                        decimal.TryParse(dr2["PP"].ToString(), out nmpParse);
                                        this.intzaCB_Freewill.Item("tbPP").Text = nmpParse.ToString("#,##0.00");
                                        this.intzaCB_Freewill.Item("tbPP").FontColor = Utilities.ComparePriceColor(nmpParse, 0);

                                        decimal.TryParse(dr2["brk_call_lmv"].ToString(), out nmpParse);
                                        this.intzaCB_Freewill.Item("tbCallLMV").Text = nmpParse.ToString("#,##0.00");

                                        decimal.TryParse(dr2["LMV"].ToString(), out nmpParse);
                                        this.intzaCB_Freewill.Item("tbLMV").Text = nmpParse.ToString("#,##0.00");
                                        this.intzaCB_Freewill.Item("tbLMV").FontColor = fenmeVan.Information.MyColor.UpColor;

                                        decimal.TryParse(dr2["Collat"].ToString(), out nmpParse);
                                        this.intzaCB_Freewill.Item("tbCollateral").Text = nmpParse.ToString("#,##0.00");
                                        this.intzaCB_Freewill.Item("tbCollateral").FontColor = fenmeVan.Information.MyColor.UpColor;

                                        decimal.TryParse(dr2["call_margin"].ToString(), out nmpParse);
                                        this.intzaCB_Freewill.Item("tbCallMargin").Text = nmpParse.ToString("#,##0.00");
                                        this.intzaCB_Freewill.Item("tbCallMargin").FontColor = fenmeVan.Information.MyColor.UnChgColor;

                                        decimal.TryParse(dr2["brk_call_smv"].ToString(), out nmpParse);
                                        this.intzaCB_Freewill.Item("tbCallSMV").Text = nmpParse.ToString("#,##0.00");
                                        this.intzaCB_Freewill.Item("tbCallSMV").FontColor = fenmeVan.Information.MyColor.UnChgColor;

                                        decimal.TryParse(dr2["SMV"].ToString(), out nmpParse);
                                        this.intzaCB_Freewill.Item("tbSMV").Text = nmpParse.ToString("#,##0.00");
                                        this.intzaCB_Freewill.Item("tbSMV").FontColor = fenmeVan.Information.MyColor.DownColor;

                                        decimal.TryParse(dr2["Debt"].ToString(), out nmpParse);
                                        this.intzaCB_Freewill.Item("tbDEBT").Text = nmpParse.ToString("#,##0.00");
                                        this.intzaCB_Freewill.Item("tbDEBT").FontColor = fenmeVan.Information.MyColor.DownColor;

                                        decimal.TryParse(dr2["brk_sell_lmv"].ToString(), out nmpParse);
                                        this.intzaCB_Freewill.Item("tbForceLMV").Text = nmpParse.ToString("#,##0.00");
                                        this.intzaCB_Freewill.Item("tbForceLMV").FontColor = fenmeVan.Information.MyColor.UnChgColor;

                                        decimal.TryParse(dr2["BMV"].ToString(), out nmpParse);
                                        this.intzaCB_Freewill.Item("tbBMV").Text = nmpParse.ToString("#,##0.00");
                                        this.intzaCB_Freewill.Item("tbBMV").FontColor = fenmeVan.Information.MyColor.UnChgColor;

                                        // The action column is shown as raw text with no parsing
                                        // or colour.
                                        this.intzaCB_Freewill.Item("tbAction").Text = dr2["action"].ToString();

                                        // Parsed into nmpParse and shown right below as the force
                                        // SMV figure.
                                        decimal.TryParse(dr2["brk_sell_smv"].ToString(), out nmpParse);

                                        this.intzaCB_Freewill.Item("tbForceSMV").Text = nmpParse.ToString("#,##0.00");
                                        this.intzaCB_Freewill.Item("tbForceSMV").FontColor = fenmeVan.Information.MyColor.UnChgColor;

                                        decimal.TryParse(dr2["Withdrawal"].ToString(), out nmpParse);
                                        this.intzaCB_Freewill.Item("tbWithdrawal").Text = nmpParse.ToString("#,##0.00");
                                        this.intzaCB_Freewill.Item("tbWithdrawal").FontColor = Utilities.ComparePriceColor(nmpParse, 0);

                                        // The margin rate is read from the customer-info row dr,
                                        // not from the credit-balance row dr2.
                                        decimal.TryParse(dr["Mrgcode"].ToString(), out nmpParse);
                                        this.intzaCB_Freewill.Item("tbMarginRate").Text = nmpParse.ToString("#,##0.00");
                                    }
                                }
                            }
                            else
                            {
                                // Accounts without credit balance get the plain buy-limit label
                                // and an empty high-limit label.
                                this.intzaInfoHeader.Item("lbBuyLimit").Text = "Buy Limit";
                                this.intzaInfoHeader.Item("lbHighLimit").Text = "";
                            }
                        }
                    }
                }
                else
                {
                    // Same null guard as the Freewill branch, and the same missing-table behaviour
                    // through the catch.
                    if (ds != null)
                    {
                        if (ds.Tables["ITDS_Get_Cust_Info"].Rows.Count > 0)
                        {

                            DataRow dr = ds.Tables["ITDS_Get_Cust_Info"].Rows[0];

                            // The flag is trimmed before comparing, so " G " gives 1; any other
                            // value, including blank, gives 0.
                            if (dr["sServiceTypeFlag"].ToString().Trim() == "G")
                            {
                                this._iCommType = 1;
                            }
                            else
                            {
                                this._iCommType = 0;
                            }
                            // This layout also reads a sub-type, which is passed to
                            // GetAccountTypeName together with the turnover flag.
                            string cAccType = dr["sAccType"].ToString().Trim();
                            string cAccSubType = dr["AccSubType"].ToString().Trim();

                            this.intzaInfoHeader.Item("tbCustName").Text = ApplicationInfo.AccInfo.CurrentAccount + " " + dr["sName"].ToString().Trim();
                            // The column is optional; only an exact "Y" sets the flag, so "y" or a
                            // missing column leaves it false.
                            if (ds.Tables["ITDS_Get_Cust_Info"].Columns.Contains("cCanTurnover"))
                                blnCanTurnover = dr["cCanTurnover"].ToString() == "Y" ? true : false;
                            this.intzaInfoHeader.Item("tbAccountType").Text = Utilities.GetAccountTypeName(cAccType.Trim(), blnCanTurnover, cAccSubType);
                            // Trader name comes first here, then " : " and the user number, which
                            // is the reverse of the Freewill layout.
                            this.intzaInfoHeader.Item("tbTrader").Text = dr["sTraderName"].ToString().Trim() + " : " + dr["sTradUserNo"].ToString().Trim();
                            this.intzaInfoHeader.Item("tbCustomerType").Text = dr["sPC"].ToString();
                            this.intzaInfoHeader.Item("tbCreditType").Text = Utilities.GetCreditTypeName(dr["sCrdtType"].ToString());
                            // Shown as stored, without the Y/N inversion applied on the Freewill
                            // path.
                            this.intzaInfoHeader.Item("tbCantOverCredit").Text = dr["sNotOverShort"].ToString();
                            decimal.TryParse(dr["PortEquity"].ToString(), out this._equity);
                            this.intzaInfoHeader.Item("tbEquity").Text = FormatUtil.PriceFormat(this._equity, 2, "0.00");
                            // Only account types "C" and "H" get buy limit, high limit, customer
                            // flag and credit line from this row; other types leave those fields
                            // blank unless the credit-balance block below fills them.
                            if (ApplicationInfo.AccInfo.CurrentAccountType == "C" || ApplicationInfo.AccInfo.CurrentAccountType == "H")
                            {
                                decimal nmrHighCredit = 0;
                                this.intzaInfoHeader.Item("lbBuyLimit").Text = "Buy Limit";
                                decimal.TryParse(dr["nmrBuyLmt"].ToString(), out nmrBuyCredit);
                                this.intzaInfoHeader.Item("tbBuyLimit").Text = nmrBuyCredit.ToString("#,##0.00");
                                this.intzaInfoHeader.Item("lbHighLimit").Text = "High Limit";
                                decimal.TryParse(dr["nmrHighLmt"].ToString(), out nmrHighCredit);
                                this.intzaInfoHeader.Item("tbHighLimit").Text = nmrHighCredit.ToString("#,##0.00");
                                this.intzaInfoHeader.Item("tbCustomerFlag").Text = dr["sCustFlag"].ToString();
                                // Limits use the neutral UnChgColor instead of a sign-based
                                // colour.
                                this.intzaInfoHeader.Item("tbBuyLimit").FontColor = fenmeVan.Information.MyColor.UnChgColor;
                                this.intzaInfoHeader.Item("tbHighLimit").FontColor = fenmeVan.Information.MyColor.UnChgColor;

                                decimal nmrShortCredit = 0;
                                decimal.TryParse(dr["nmrOrigBuy"].ToString(), out nmrShortCredit);
                                this.intzaInfoHeader.Item("tbCreditLine").Text = nmrShortCredit.ToString("#,##0.00");
                            }

                            // Runs after the C/H block, so for an account that matches both, the
                            // labels, customer flag, credit line and limits written here replace
                            // the earlier ones.
                            if (ApplicationInfo.AccInfo.IsCurrAccCreditBalance)
                            {
                                string cTSFCFlag = string.Empty;
                                cTSFCFlag = dr["sTSFCFlag"].ToString();
                                // Blank or "N" shows "Normal" and "Y" shows "TSFC". The upper-case
                                // test accepts "y", but the untrimmed value means " Y" matches
                                // neither and keeps the earlier text.
                                if (cTSFCFlag.Trim() == "" || cTSFCFlag.ToUpper() == "N")
                                    this.intzaInfoHeader.Item("tbCustomerFlag").Text = "Normal";
                                else if (cTSFCFlag.ToUpper() == "Y")
                                    this.intzaInfoHeader.Item("tbCustomerFlag").Text = "TSFC";

                                // Same nmrOrigBuy value as the C/H block, written again so
                                // credit-balance accounts of other types also get a credit line.
                                decimal nmrShortCredit = 0;
                                decimal.TryParse(dr["nmrOrigBuy"].ToString(), out nmrShortCredit);
                                this.intzaInfoHeader.Item("tbCreditLine").Text = nmrShortCredit.ToString("#,##0.00");

                                if (ds.Tables.Contains("ITDS_Get_Cust_CrdtBal") && ds.Tables["ITDS_Get_Cust_CrdtBal"].Rows.Count > 0)
                                {
                                    // Both the table's presence and its row count are checked, so
                                    // an empty credit-balance table falls back to the buy limit
                                    // below, as the other branch guards with Rows.Count as well.
                                    DataRow dr2 = ds.Tables["ITDS_Get_Cust_CrdtBal"].Rows[0];

                                    decimal nmrPrevCrdtLimit = 0;
                                    int intCrdtRate = 0;

                                    decimal.TryParse(dr2["LoanLimit"].ToString(), out nmrPrevCrdtLimit);
                                    // The margin rate is parsed as an int, so a value like "50.5"
                                    // fails and becomes 0.
                                    int.TryParse(dr2["MarginRate"].ToString(), out intCrdtRate);

                                    this.intzaCB.Item("tbLoanLimit").Text = nmrPrevCrdtLimit.ToString("#,##0.00");
                                    // "#,###" has no required digit, so 50 shows as "50%" while 0
                                    // shows as "%" alone.
                                    this.intzaCB.Item("tbMarginRate").Text = intCrdtRate.ToString("#,###") + "%";

                                    // Previous-period figures all start at 0, so any column that
                                    // fails to parse shows 0.00.
                                    decimal nmrPrevEE = 0
                                            , nmrPrevEquity = 0
                                            , nmrPrevMR = 0
                                            , nmrPrevCashBal = 0
                                            , nmrPrevLMV = 0
                                            , nmrPrevColl = 0
                                            , nmrPrevLoan = 0
                                            , nmrPrevSMV = 0
                                            , nmrPrevCall = 0
                                            , nmrPrevForce = 0;

                                    // Each previous-period column is parsed into its own variable
                                    // because the values are needed twice: once for the text and
                                    // again for the sign-based colours below.
                                    decimal.TryParse(dr2["PrevEE"].ToString(), out nmrPrevEE);
                                    decimal.TryParse(dr2["PrevEquity"].ToString(), out nmrPrevEquity);
                                    decimal.TryParse(dr2["PrevMR"].ToString(), out nmrPrevMR);
                                    decimal.TryParse(dr2["PrevCashBal"].ToString(), out nmrPrevCashBal);
                                    decimal.TryParse(dr2["PrevLMV"].ToString(), out nmrPrevLMV);
                                    decimal.TryParse(dr2["PrevColl"].ToString(), out nmrPrevColl);
                                    decimal.TryParse(dr2["PrevLoan"].ToString(), out nmrPrevLoan);
                                    decimal.TryParse(dr2["PrevSMV"].ToString(), out nmrPrevSMV);
                                    decimal.TryParse(dr2["PrevCall"].ToString(), out nmrPrevCall);
                                    decimal.TryParse(dr2["PrevForce"].ToString(), out nmrPrevForce);

                                    this.intzaCB.Item("tbExcessEquityPrevious").Text = nmrPrevEE.ToString("#,##0.00");
                                    this.intzaCB.Item("tbEquityPrevious").Text = nmrPrevEquity.ToString("#,##0.00");
                                    this.intzaCB.Item("tbMRPrevious").Text = nmrPrevMR.ToString("#,##0.00");
                                    this.intzaCB.Item("tbCashBalancePrevious").Text = nmrPrevCashBal.ToString("#,##0.00");
                                    this.intzaCB.Item("tbLmvPrevious").Text = nmrPrevLMV.ToString("#,##0.00");
                                    this.intzaCB.Item("tbColleteralPrevious").Text = nmrPrevColl.ToString("#,##0.00");
                                    this.intzaCB.Item("tbLoanPrevious").Text = nmrPrevLoan.ToString("#,##0.00");
                                    this.intzaCB.Item("tbSmvPrevious").Text = nmrPrevSMV.ToString("#,##0.00");
                                    this.intzaCB.Item("tbCallPrevious").Text = nmrPrevCall.ToString("#,##0.00");
                                    this.intzaCB.Item("tbForcePrevious").Text = nmrPrevForce.ToString("#,##0.00");

                                    // Current-period figures are also kept in variables so the
                                    // header limits and the colours below can reuse them.
                                    decimal nmrCurrEE = 0
                                            , nmrCurrEquity = 0
                                            , nmrCurrCashBal = 0
                                            , nmrCurrLoan = 0
                                            , nmpMMRate = 0
                                            , nmrCurrMarkToEE = 0
                                            , nmrCurrMR = 0
                                            , nmrCurrLMV = 0
                                            , nmrCurrColl = 0
                                            , nmrCurrSMV = 0
                                            , nmrCurrCall = 0
                                            , nmrCurrForce = 0
                                            , nmrPP = 0;

                                    decimal.TryParse(dr2["CurEE"].ToString(), out nmrCurrEE);
                                    decimal.TryParse(dr2["CurEquity"].ToString(), out nmrCurrEquity);
                                    decimal.TryParse(dr2["CurCashBal"].ToString(), out nmrCurrCashBal);
                                    decimal.TryParse(dr2["CurLoan"].ToString(), out nmrCurrLoan);
                                    // The column name contains a percent sign and must match the
                                    // DataSet exactly.
                                    decimal.TryParse(dr2["MM%"].ToString(), out nmpMMRate);
                                    decimal.TryParse(dr2["MarkEE"].ToString(), out nmrCurrMarkToEE);
                                    decimal.TryParse(dr2["CurMR"].ToString(), out nmrCurrMR);
                                    decimal.TryParse(dr2["CurLMV"].ToString(), out nmrCurrLMV);
                                    decimal.TryParse(dr2["CurColl"].ToString(), out nmrCurrColl);
                                    decimal.TryParse(dr2["CurSMV"].ToString(), out nmrCurrSMV);
                                    decimal.TryParse(dr2["CurCall"].ToString(), out nmrCurrCall);
                                    decimal.TryParse(dr2["CurForce"].ToString(), out nmrCurrForce);
                                    decimal.TryParse(dr2["PP"].ToString(), out nmrPP);

                                    this.intzaCB.Item("tbExcessEquityCurrent").Text = nmrCurrEE.ToString("#,##0.00");
                                    this.intzaCB.Item("tbEquityCurrent").Text = nmrCurrEquity.ToString("#,##0.00");
                                    this.intzaCB.Item("tbCashBalanceCurrent").Text = nmrCurrCashBal.ToString("#,##0.00");
                                    this.intzaCB.Item("tbLoanCurrent").Text = nmrCurrLoan.ToString("#,##0.00");
                                    // Shown with plain ToString, with no grouping or fixed
                                    // decimals, so 35.5 displays as "35.5".
                                    this.intzaCB.Item("tbMMpercentCurrent").Text = nmpMMRate.ToString();
                                    this.intzaCB.Item("tbMarkToEECurrent").Text = nmrCurrMarkToEE.ToString("#,##0.00");
                                    this.intzaCB.Item("tbMRCurrent").Text = nmrCurrMR.ToString("#,##0.00");
                                    this.intzaCB.Item("tbLmvCurrent").Text = nmrCurrLMV.ToString("#,##0.00");
                                    this.intzaCB.Item("tbColleteralCurrent").Text = nmrCurrColl.ToString("#,##0.00");
                                    this.intzaCB.Item("tbSmvCurrent").Text = nmrCurrSMV.ToString("#,##0.00");
                                    this.intzaCB.Item("tbCallCurrent").Text = nmrCurrCall.ToString("#,##0.00");
                                    this.intzaCB.Item("tbForceCurrent").Text = nmrCurrForce.ToString("#,##0.00");

                                    // In this layout the header shows current excess equity as the
                                    // buy limit and PP as the high limit, which matches the
                                    // relabelling below.
                                    this.intzaInfoHeader.Item("tbBuyLimit").Text = nmrCurrEE.ToString("#,##0.00");
                                    nmrBuyCredit = nmrCurrEE;
                                    this.intzaInfoHeader.Item("tbHighLimit").Text = nmrPP.ToString("#,##0.00");

                                    // Previous and current values of each pair are coloured by
                                    // their own signs; call and force values keep the grid's
                                    // colour.
                                    this.intzaCB.Item("tbExcessEquityPrevious").FontColor = Utilities.ComparePriceColor(nmrPrevEE, 0);
                                    this.intzaCB.Item("tbExcessEquityCurrent").FontColor = Utilities.ComparePriceColor(nmrCurrEE, 0);
                                    this.intzaCB.Item("tbMarkToEECurrent").FontColor = Utilities.ComparePriceColor(nmrCurrMarkToEE, 0);
                                    this.intzaCB.Item("tbMMpercentCurrent").FontColor = Utilities.ComparePriceColor(nmpMMRate, 0);

                                    this.intzaCB.Item("tbEquityPrevious").FontColor = Utilities.ComparePriceColor(nmrPrevEquity, 0);
                                    this.intzaCB.Item("tbEquityCurrent").FontColor = Utilities.ComparePriceColor(nmrCurrEquity, 0);

                                    this.intzaCB.Item("tbCashBalancePrevious").FontColor = Utilities.ComparePriceColor(nmrPrevCashBal, 0);
                                    this.intzaCB.Item("tbCashBalanceCurrent").FontColor = Utilities.ComparePriceColor(nmrCurrCashBal, 0);

                                    this.intzaCB.Item("tbLmvPrevious").FontColor = Utilities.ComparePriceColor(nmrPrevLMV, 0);
                                    this.intzaCB.Item("tbLmvCurrent").FontColor = Utilities.ComparePriceColor(nmrCurrLMV, 0);

                                    this.intzaCB.Item("tbColleteralPrevious").FontColor = Utilities.ComparePriceColor(nmrPrevColl, 0);
                                    this.intzaCB.Item("tbColleteralCurrent").FontColor = Utilities.ComparePriceColor(nmrCurrColl, 0);

                                    this.intzaCB.Item("tbLoanPrevious").FontColor = Utilities.ComparePriceColor(nmrPrevLoan, 0);
                                    this.intzaCB.Item("tbLoanCurrent").FontColor = Utilities.ComparePriceColor(nmrCurrLoan, 0);

                                    this.intzaCB.Item("tbSmvPrevious").FontColor = Utilities.ComparePriceColor(nmrPrevSMV, 0);
                                    this.intzaCB.Item("tbSmvCurrent").FontColor = Utilities.ComparePriceColor(nmrCurrSMV, 0);

                                    this.intzaCB.Item("tbMRPrevious").FontColor = Utilities.ComparePriceColor(nmrPrevMR, 0);
                                    this.intzaCB.Item("tbMRCurrent").FontColor = Utilities.ComparePriceColor(nmrCurrMR, 0);
                                }
                                else
                                {
                                    // Without a credit-balance row, buy limit comes from
                                    // nmrBuyLmt, and purchasing power is derived as buy limit /
                                    // UserMarginRate × 100. For example, 50,000 at a rate of 50
                                    // shows 100,000.00. A rate of 0 throws DivideByZeroException,
                                    // which the catch reports.
                                    decimal.TryParse(dr["nmrBuyLmt"].ToString(), out nmrBuyCredit);
                                    this.intzaInfoHeader.Item("tbBuyLimit").Text = nmrBuyCredit.ToString("#,##0.00");
                                    this.intzaInfoHeader.Item("tbHighLimit").Text = ((nmrBuyCredit / ApplicationInfo.UserMarginRate) * 100).ToString("#,##0.00");
                                }
                                // Labels are set after both sub-branches so either source of
                                // values is shown under the same captions.
                                this.intzaInfoHeader.Item("lbBuyLimit").Text = "Excess Equity";
                                this.intzaInfoHeader.Item("lbHighLimit").Text = "Purchasing Power";
                            }
                        }
                    }
                }


            }
            catch (Exception ex)
            {
                // Reports the failure with the method name; the finally block still runs, so the
                // grids are repainted with whatever was filled.
                ShowError("UpdateCustomerDataToGrid", ex);
            }
            finally
            {
                // Matches the BeginUpdate calls at the top and runs on success, failure and the
                // null-DataSet path alike.
                this.intzaInfoHeader.Redraw();
                this.intzaCB.Redraw();
                // A hidden control is shown once data has been applied, including after an error.
                if (!this.Visible)
                    this.Show();
            }
        }
    }
}
