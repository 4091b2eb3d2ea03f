/*
 * Fills the portfolio control's report grids from DataSet tables that are already loaded. The
 * projected profit/loss pass (UpdateToReport3) and its score-grading variant
 * (UpdateToReport_FScore) each write one intzaReport row per "view_projected_pl" row. Both then
 * call setSummaryTab, which reads the shared _tot* fields to fill the single total row in
 * intzaSumReport. The confirmation path (UpdateToConfirmByStock) turns tdsR8 rows into records and
 * splits them into four side lists. It hands those lists to UpdateToReport9, which appends detail,
 * subtotal and total rows through UpdateR9toGrid, or to UpdateToReport6.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;


using fenriVan.Control.NASDAQ.IntzaGrid.SortTableGrid;
using fenriVan.Common.NASDAQ.BIZ;
using fenmeVan.Information;

namespace fenmeVan
{
    public partial class ucPortfolio : UserControl
    {
        /// <summary>
        /// Writes one grid row per projected P/L row and adds non-"B" rows into the running totals
        /// that setSummaryTab later shows. Each field is read with TryParse, so a missing or
        /// unparsable value becomes 0 rather than an exception. Any exception inside the loop stops
        /// the pass and is reported through ShowError, and setSummaryTab is then not called.
        /// </summary>
        private void UpdateToReport3()
        {
            try
            {
                // Value
                decimal onHand = 0, sellAble = 0, avg = 0, last = 0, unReal = 0, unReal_pct = 0, cost = 0, curr_value = 0, realize = 0;
                // Sizing the grid to the table's row count lets Records(indx) address each row by
                // its position in the loop.
                intzaReport.Rows = tdsR1.Tables["view_projected_pl"].Rows.Count;

                int indx = 0;
                // Only the net-settlement total is zeroed here; the other _tot* fields are added
                // to below without being set to zero in this method.
                _totNetSettle = 0;
                // The loop variables keep their last parsed value only until the next TryParse,
                // because TryParse writes 0 on failure. A bad cell therefore shows as 0, not as
                // the previous row's value.
                foreach (DataRow dr in tdsR1.Tables["view_projected_pl"].Rows)
                {
                    RecordItem r = intzaReport.Records(indx);
                    decimal.TryParse(dr["onhand"].ToString(), out onHand);
                    decimal.TryParse(dr["average"].ToString(), out avg);
                    decimal.TryParse(dr["last_price"].ToString(), out last);
                    decimal.TryParse(dr["sellable"].ToString(), out sellAble);
                    decimal.TryParse(dr["Cost"].ToString(), out cost);
                    decimal.TryParse(dr["Curr_val"].ToString(), out curr_value);
                    decimal.TryParse(dr["realize_pl"].ToString(), out realize);
                    decimal.TryParse(dr["Unrl_pl"].ToString(), out unReal);
                    decimal.TryParse(dr["Unrl_pl_pct"].ToString(), out unReal_pct);

                    // Rows whose position_type is exactly "B" get no price, cost or P/L text and
                    // are left out of every total. Stock, volume, trustee and net settlement are
                    // still written for them further down.
                    if (dr["position_type"].ToString() != "B")
                    {
                        _totUnReal += unReal;
                        _totRealize += realize;
                        _totCurrValue += curr_value;
                        _totCost += cost;

                        // Average price is shown with 2 decimals when BrokerId is 11 and with 4
                        // decimals for any other broker.
                        r.Fields("avg").Text = Utilities.PriceFormat(avg,
                            ApplicationInfo.BrokerId == 11 ? 2 : 4);
                        r.Fields("last").Text = Utilities.PriceFormat(last);
                        r.Fields("unreal_pct").Text = Utilities.PriceFormat(unReal_pct, true, "");
                        // The cast to long drops the fractional part toward zero before formatting
                        // as a volume, so an unrealised P/L of -1234.56 is shown from -1234.
                        r.Fields("unreal").Text = Utilities.VolumeFormat((long)unReal, true);
                        r.Fields("cost").Text = Utilities.VolumeFormat((long)cost, true);
                        r.Fields("curr_value").Text = Utilities.VolumeFormat((long)curr_value, true);
                        r.Fields("realize").Text = Utilities.PriceFormat(realize, 2);
                    }
                    r.Fields("stock").Text = dr["stock"].ToString();
                    // The cell Tag holds the short position code from GetPositionType. The text
                    // shows only the stock name.
                    r.Fields("stock").Tag = GetPositionType(dr["position_type"].ToString().Trim());

                    r.Fields("onhand").Text = FormatUtil.VolumeFormat(onHand, true);
                    r.Fields("sellable").Text = Utilities.VolumeFormat(sellAble, true);
                    r.Fields("ttf").Text = Utilities.PriceFormat(dr["trustee_id"].ToString());

                    // The net settlement column is filled and added to _totNetSettle only when the
                    // front system is not FIS. Under FIS that cell is left untouched and
                    // _totNetSettle stays 0.
                    if (ApplicationInfo.FrontSystem != ApplicationInfo.SystemType.FIS)
                    {   // Net Settlement
                        decimal paramGetVal = 0;
                        decimal.TryParse(dr["nmrNetSettlementVal"].ToString(), out paramGetVal);
                        r.Fields("netsettle").Text = Utilities.PriceFormat(paramGetVal);
                        r.Fields("netsettle").FontColor = Color.Orange;
                        _totNetSettle += paramGetVal;
                    }

                    // One colour taken from the sign of unrealised P/L is used on every value cell
                    // in the row. Zero gets UnChgColor, positive gets UpColor and negative gets
                    // DownColor.
                    Color col = MyColor.UnChgColor;
                    if (unReal > 0) col = MyColor.UpColor;
                    else if (unReal < 0) col = MyColor.DownColor;

                    r.Fields("stock").FontColor = col;
                    r.Fields("onhand").FontColor = col;
                    r.Fields("avg").FontColor = col;
                    r.Fields("last").FontColor = col;
                    r.Fields("unreal_pct").FontColor = col;
                    r.Fields("sellable").FontColor = col;
                    r.Fields("cost").FontColor = col;
                    r.Fields("curr_value").FontColor = col;
                    r.Fields("ttf").FontColor = col;
                    r.Fields("unreal").FontColor = col;

                    // Realised P/L has its own colour rule with no neutral case: exactly 0 is
                    // coloured the same as a loss.
                    if (realize > 0) col = MyColor.UpColor;
                    else col = MyColor.DownColor;
                    r.Fields("realize").FontColor = col;

                    indx++;
                }

                // The total percentage is worked out from the summed amounts, not by averaging the
                // row percentages. For example, unrealised -500 on cost 10000 gives -5. A cost of
                // zero or less gives 0, which avoids a division by zero.
                if (_totCost > 0) _totUnReal_Pct = (_totUnReal / _totCost) * 100;
                else _totUnReal_Pct = 0;
                setSummaryTab();
            }
            catch (Exception ex)
            {
                ShowError("UpdateToReport3", ex);
            }
        }

        /// <summary>
        /// Maps the trimmed position_type text to a short tag, but only when Freewill support is
        /// on. With it off, or for any code outside the listed cases, the input string is returned
        /// as it came in.
        /// </summary>
        private string GetPositionType(string positionType)
        {
            string returnVal = string.Empty;
            if (ApplicationInfo.IsSupportFreewill)
            {
                switch (positionType)
                {
                    case "2": returnVal = ""; break;
                    case "4": returnVal = "P"; break;
                    case "8": returnVal = "N"; break;
                    case "9": returnVal = "E"; break;
                    case "12": returnVal = "R"; break;
                    case "20": returnVal = "S"; break;
                    case "21": returnVal = "p"; break;
                    case "22": returnVal = "B"; break;
                    case "23": returnVal = "r"; break;
                    // Unlisted codes, including the empty string, fall through unchanged, so the
                    // Tag is never null when the input is not null.
                    default: returnVal = positionType; break;
                }
            }
            else returnVal = positionType;

            return returnVal;
        }
        /// <summary>
        /// Rebuilds the single total row from the _tot* fields, so it must run after those fields
        /// have been summed. Cost and current value are always shown. The P/L percentage, P/L
        /// amount and realised cells are filled only on the projected-P/L sub-page.
        /// </summary>
        private void setSummaryTab()
        {
            try
            {
                RecordItem r = intzaSumReport.Records(0);
                // ClearAllText runs after the record is fetched but before any field is written.
                // This way cells that are not set on this call, such as realised on other
                // sub-pages, do not keep old totals.
                intzaSumReport.ClearAllText();
                r.Fields("text").Text = "Total";
                r.Fields("cost").Text = Utilities.VolumeFormat(_totCost, true);

                r.Fields("cost").FontColor = MyColor.UnChgColor;
                r.Fields("curr_value").Text = Utilities.VolumeFormat(_totCurrValue, true);
                r.Fields("curr_value").FontColor = MyColor.UnChgColor;

                // The realised column alignment is set to Far on every refresh, whether or not the
                // cell gets a value.
                intzaSumReport.GetColumn("realize").Alignment = StringAlignment.Far;
                if (this._subReportType == SUB_P1_PROJECTED_PL_PAGE)
                {
                    r.Fields("unreal_pct").Text = Utilities.PriceFormat(_totUnReal_Pct, true, "");
                    r.Fields("unreal_pct").FontColor = Utilities.ComparePriceColor(this._totUnReal_Pct);

                    r.Fields("unreal").Text = Utilities.VolumeFormat(_totUnReal, true);
                    r.Fields("unreal").FontColor = Utilities.ComparePriceColor(_totUnReal);

                    // The realised cell shares its space between two meanings. It shows realised
                    // P/L when the report's realize column is visible. Otherwise, without Freewill
                    // support and with the netsettle column visible, it shows the net settlement
                    // total in orange. If neither holds, it stays blank.
                    if (intzaReport.GetColumn("realize").Visible)
                    {
                        r.Fields("realize").Text = Utilities.PriceFormat(_totRealize, 2);
                        r.Fields("realize").FontColor = Utilities.ComparePriceColor(_totRealize);
                    }
                    else if (!ApplicationInfo.IsSupportFreewill && intzaReport.GetColumn("netsettle").Visible)
                    {
                        r.Fields("realize").Text = Utilities.PriceFormat(_totNetSettle, 2);
                        r.Fields("realize").FontColor = Color.Orange;
                    }
                }
                intzaSumReport.Redraw();
            }
            catch (Exception ex)
            {
                ShowError("setSummaryTab", ex);
            }
        }

        /// <summary>
        /// Writes the score-grading view of the portfolio in two passes over the same table. The
        /// first pass only sums cost to get the base that each row's share of investment is worked
        /// out from. The second pass writes the rows. Volumes are parsed as long here, so values
        /// with decimals parse to 0.
        /// </summary>
        private void UpdateToReport_FScore(DataSet ds)
        {
            try
            {
                // Value
                long onHand = 0, sellAble = 0;
                decimal avg = 0, last = 0;
                decimal cost = 0, curr_value = 0;
                decimal unReal = 0, unReal_pct = 0;
                decimal cost_base = 0, cost_baseF = 0;
                // cost_base sums cost over every non-"B" row. cost_baseF sums it only over rows
                // with a real f_score, meaning neither empty nor "N/A". A grade is drawn only when
                // cost_baseF is above zero.
                foreach (DataRow dr in ds.Tables["view_projected_pl"].Rows)
                    if (dr["position_type"].ToString() != "B")
                    {
                        decimal.TryParse(dr["Cost"].ToString(), out cost);

                        if (!string.IsNullOrEmpty(dr["f_score"].ToString()) && dr["f_score"].ToString() != "N/A")
                            cost_baseF += cost;
                        cost_base += cost;
                    }

                int indx = 0;
                // The grid is sized after the first pass. Rows of type "B" still take a grid slot,
                // but their score, weight and price cells are left empty.
                intzaReport.Rows = ds.Tables["view_projected_pl"].Rows.Count;
                foreach (DataRow dr in ds.Tables["view_projected_pl"].Rows)
                {
                    RecordItem r = intzaReport.Records(indx);
                    long.TryParse(dr["onhand"].ToString(), out onHand);
                    decimal.TryParse(dr["average"].ToString(), out avg);
                    decimal.TryParse(dr["last_price"].ToString(), out last);
                    long.TryParse(dr["sellable"].ToString(), out sellAble);
                    decimal.TryParse(dr["Cost"].ToString(), out cost);
                    decimal.TryParse(dr["Curr_val"].ToString(), out curr_value);
                    decimal.TryParse(dr["Unrl_pl"].ToString(), out unReal);
                    decimal.TryParse(dr["Unrl_pl_pct"].ToString(), out unReal_pct);

                    if (dr["position_type"].ToString() != "B")
                    {

                        r.Fields("avg").Text = Utilities.PriceFormat(avg, 2); // 2 precision digit
                        r.Fields("last").Text = Utilities.PriceFormat(last);
                        r.Fields("cost").Text = Utilities.VolumeFormat((long)cost, true);
                        r.Fields("curr_value").Text = Utilities.VolumeFormat((long)curr_value, true);
                        r.Fields("pl").Text = Utilities.PriceFormat(unReal_pct);

                        // A grade needs three things: an f_score that is not empty, not "N/A", and
                        // some graded cost in the portfolio. A score that is not numeric parses to
                        // 0 and is still graded. An empty f_score gets no grade text at all.
                        if (!string.IsNullOrEmpty(dr["f_score"].ToString()) && dr["f_score"].ToString() != "N/A" && cost_baseF > 0)
                        {
                            int fScore = 0;
                            int.TryParse(dr["f_score"].ToString(), out fScore);
                            Color clr = Color.Yellow;
                            // CalculateFScoreGrade returns the grade text and sets clr through
                            // ref. Yellow is passed in as the starting colour.
                            string grade = ApplicationInfo.CalculateFScoreGrade(fScore, ref clr);
                            r.Fields("f_grade").Text = grade;
                            r.Fields("f_grade").FontColor = clr;
                        }
                        else
                            if (dr["f_score"].ToString() == "N/A")
                        {
                            r.Fields("f_grade").Text = dr["f_score"].ToString();
                            r.Fields("f_grade").FontColor = Color.LightGray;
                        }

                        // Each row's share of total cost is shown as a percentage with two
                        // decimals. For example, cost 25000 against a base of 100000 gives 25.00.
                        // A base of zero or less gives 0 rather than dividing by zero.
                        decimal invested_pctToPort = cost_base > 0 ? (cost / cost_base) * 100 : 0;
                        r.Fields("invest_pct").Text = Utilities.PriceFormat(invested_pctToPort, 2, "0.00");
                    }
                    r.Fields("stock").Text = dr["stock"].ToString();
                    r.Fields("stock").Tag = GetPositionType(dr["position_type"].ToString().Trim());

                    r.Fields("onhand").Text = FormatUtil.VolumeFormat(onHand, true);
                    r.Fields("sellable").Text = Utilities.VolumeFormat(sellAble, true);
                    r.Fields("ttf").Text = Utilities.PriceFormat(dr["trustee_id"].ToString());

                    // Row colour compares current value against cost only when both are positive.
                    // Otherwise, for example when cost failed to parse, the row stays yellow.
                    Color col = Color.Yellow;
                    if (curr_value > 0 && cost > 0)
                        col = Utilities.ComparePriceColor(curr_value, cost);

                    r.Fields("stock").FontColor = col;
                    r.Fields("onhand").FontColor = col;
                    r.Fields("avg").FontColor = col;
                    r.Fields("last").FontColor = col;
                    r.Fields("sellable").FontColor = col;
                    r.Fields("cost").FontColor = col;
                    r.Fields("curr_value").FontColor = col;
                    r.Fields("ttf").FontColor = col;
                    r.Fields("pl").FontColor = col;

                    indx++;
                }
                setSummaryTab();
            }
            catch (Exception ex)
            {
                ShowError("UpdateToReport3", ex);
            }
        }

        #region Confirm by Stock
        /// <summary>
        /// Reads confirmation rows from tdsR8, builds one record per row and sorts them by side
        /// into buy, sell, "c" and "h" lists. The sub-report type chooses both the source table and
        /// the renderer. tdsR8 is cleared afterwards, and IsLoadingData is reset whatever happens.
        /// </summary>
        private void UpdateToConfirmByStock()
        {
            try
            {
                // The summary sub-page reads view_customer_confirm. Every other sub-page reads
                // view_confirm_bystock.
                string TableName = "view_confirm_bystock";
                if (this._subReportType == SUB_P1_COMFIRM_SUMM_PAGE)
                    TableName = "view_customer_confirm";
                // A missing or empty table skips all grid work, but tdsR8 is still cleared below.
                if (tdsR8.Tables.Contains(TableName) && tdsR8.Tables[TableName].Rows.Count > 0)
                {
                    List<RecViewCustomerConfirmSummary> recB = new List<RecViewCustomerConfirmSummary>();
                    List<RecViewCustomerConfirmSummary> recS = new List<RecViewCustomerConfirmSummary>();
                    List<RecViewCustomerConfirmSummary> recC = new List<RecViewCustomerConfirmSummary>();
                    List<RecViewCustomerConfirmSummary> recH = new List<RecViewCustomerConfirmSummary>();

                    foreach (DataRow dr in tdsR8.Tables[TableName].Rows)
                    {
                        RecViewCustomerConfirmSummary rec = new RecViewCustomerConfirmSummary();
                        rec.Side = dr["side"].ToString();
                        // Under FIS the trustee marker travels inside the stock code and is
                        // removed from it. For example, "ABC:" becomes stock "ABC" with TTF "2",
                        // and "ABC+" becomes "ABC" with TTF "1". A ":" anywhere wins over "+".
                        // Other systems take TTF from the trustee_id column.
                        if (ApplicationInfo.FrontSystem == ApplicationInfo.SystemType.FIS)
                            if (dr["stock"].ToString().IndexOf(":") > -1)
                            {
                                rec.Stock = dr["stock"].ToString().Replace(":", "");
                                rec.TTF = "2";
                            }
                            else if (dr["stock"].ToString().IndexOf("+") > -1)
                            {
                                rec.Stock = dr["stock"].ToString().Replace("+", "");
                                rec.TTF = "1";
                            }
                            else
                            {
                                rec.Stock = dr["stock"].ToString();
                                rec.TTF = "";
                            }
                        else
                        {
                            rec.Stock = dr["stock"].ToString();
                            rec.TTF = dr["trustee_id"].ToString();
                        }
                        // Volume, price, amount and commission are parsed straight into the
                        // record's fields. Text that cannot be parsed leaves 0.
                        long.TryParse(dr["volume"].ToString(), out rec.Volume);
                        decimal.TryParse(dr["price"].ToString(), out rec.Price);
                        decimal.TryParse(dr["amount"].ToString(), out rec.Amount);

                        decimal.TryParse(dr["Comm_Vat"].ToString(), out rec.CommVat);

                        // Side is matched without regard to case. For b and c the commission is
                        // added to the amount, and for s and h it is taken off. For example,
                        // amount 10000 with commission 15.75 nets to 10015.75 on b and 9984.25 on
                        // s. Rows with any other side are dropped.
                        if (dr["side"].ToString().ToLower() == "b")
                        {
                            rec.NetAmnt = rec.Amount + rec.CommVat;
                            recB.Add(rec);
                        }
                        else if (dr["side"].ToString().ToLower() == "s")
                        {
                            rec.NetAmnt = rec.Amount - rec.CommVat;
                            recS.Add(rec);
                        }
                        else if (dr["side"].ToString().ToLower() == "c")
                        {
                            rec.NetAmnt = rec.Amount + rec.CommVat;
                            recC.Add(rec);
                        }
                        else if (dr["side"].ToString().ToLower() == "h")
                        {
                            rec.NetAmnt = rec.Amount - rec.CommVat;
                            recH.Add(rec);
                        }
                    }

                    // Only the by-stock sub-page uses UpdateToReport9. Every other sub-page,
                    // including the summary one, goes to UpdateToReport6.
                    if (this._subReportType == SUB_P1_COMFIRM_BY_STOCK_PAGE)
                        UpdateToReport9(recB, recS, recC, recH);
                    else UpdateToReport6(recB, recS, recC, recH);
                    // ShowCommSlide is given the whole tdsR8 DataSet, so it must run before the
                    // tdsR8.Clear call below.
                    ShowCommSlide(tdsR8);
                    recB.Clear();
                    recS.Clear();
                    recC.Clear();
                    recH.Clear();

                    recB = null;
                    recS = null;
                    recC = null;
                    recH = null;
                }
                // Clearing tdsR8 empties every table in the DataSet, so another pass over it needs
                // a fresh load.
                tdsR8.Clear();
                return;
            }
            catch (Exception ex)
            {
                ShowError("bgwLoadReport_RunWorkerCompleted", ex);
                return;
            }
            finally
            {
                // The finally block resets IsLoadingData whether the method returns normally or
                // through the catch.
                this.IsLoadingData = false;
            }
        }

        /// <summary>
        /// Appends grouped rows to intzaReport for each non-empty side list, in the order buy,
        /// sell, "c", "h". After those it adds one combined net row. Within a list, a subtotal is
        /// closed each time Stock differs from the previous record. Rows of the same stock should
        /// therefore sit next to each other, or one stock will get several subtotals.
        /// </summary>
        private void UpdateToReport9(List<RecViewCustomerConfirmSummary> recB, List<RecViewCustomerConfirmSummary> recS,
            List<RecViewCustomerConfirmSummary> recC, List<RecViewCustomerConfirmSummary> recH)
        {
            try
            {
                decimal grBAmount = 0, grBCommVat = 0, grBNetAmount = 0;

                decimal grSAmount = 0, grSCommVat = 0, grSNetAmount = 0;

                decimal grCAmount = 0, grCCommVat = 0, grCNetAmount = 0;

                decimal grHAmount = 0, grHCommVat = 0, grHNetAmount = 0;

                decimal srAmount = 0, srCommVat = 0, srNetAmount = 0;

                string tmpStock = string.Empty;
                long srVolume = 0;
                decimal srAvgPrice = 0;

                // Each side block follows the same steps. It shows each record in the side colour
                // and adds it into the sr* subtotal. When the stock changes or the list ends, it
                // writes a light-gray subtotal row and adds it into that side's gr* totals. It
                // ends with a total row.
                if (recB.Count > 0)
                {
                    for (int x = 0; x < recB.Count; x++)
                    {
                        if (string.IsNullOrEmpty(tmpStock))
                            tmpStock = recB[x].Stock;

                        // A change of stock closes the group before the current record is counted.
                        // This way the record opens the next subtotal instead of being added to
                        // the old one.
                        if (tmpStock != recB[x].Stock)
                        {
                            // The subtotal price is the volume-weighted average. For example, 100
                            // shares at amount 1000 plus 200 at 2100 gives 3100 / 300 = 10.333....
                            // With zero total volume it is left at 0.
                            if (srVolume > 0)
                                srAvgPrice = srAmount / srVolume;
                            UpdateR9toGrid("", "*** Sub Total ***", "", srVolume, srAvgPrice, srAmount, srCommVat, srNetAmount, Color.LightGray);
                            grBAmount += srAmount;
                            grBCommVat += srCommVat;
                            grBNetAmount += srNetAmount;

                            // Clear old value
                            srAmount = 0; srCommVat = 0; srNetAmount = 0; srVolume = 0; srAvgPrice = 0;

                            tmpStock = recB[x].Stock;
                        }

                        // Amount is added unrounded, while each commission and net amount is
                        // rounded to 2 decimals, half away from zero, before it is added.
                        srAmount += recB[x].Amount;
                        srCommVat += Math.Round(recB[x].CommVat, 2, MidpointRounding.AwayFromZero);
                        srNetAmount += Math.Round(recB[x].NetAmnt, 2, MidpointRounding.AwayFromZero);
                        srVolume += recB[x].Volume;

                        UpdateR9toGrid(recB[x].Side, recB[x].Stock, recB[x].TTF, recB[x].Volume, recB[x].Price,
                            recB[x].Amount, recB[x].CommVat, recB[x].NetAmnt, MyColor.UpColor);
                    }

                    // The last group is never closed inside the loop, so its subtotal is written
                    // here once the loop is done.
                    if (srVolume > 0)
                        srAvgPrice = srAmount / srVolume;
                    UpdateR9toGrid("", "*** Sub Total ***", "", srVolume, srAvgPrice, srAmount, srCommVat, srNetAmount, Color.LightGray);
                    grBAmount += srAmount;
                    grBCommVat += Math.Round(srCommVat, 2, MidpointRounding.AwayFromZero);
                    grBNetAmount += Math.Round(srNetAmount, 2, MidpointRounding.AwayFromZero);

                    // Total rows pass 0 for volume and price, and only the money columns carry
                    // values.
                    UpdateR9toGrid("", "*** TOTAL BOUGHT **", "", 0, 0, grBAmount, grBCommVat, grBNetAmount, MyColor.UpColor);
                }

                // The subtotal state and tmpStock are reset between sides, so the next side's
                // first record starts a fresh group.
                tmpStock = string.Empty;
                srAmount = 0; srCommVat = 0; srNetAmount = 0; srVolume = 0; srAvgPrice = 0;

                // The sell block is the same as the buy block but uses DownColor.
                if (recS.Count > 0)
                {
                    for (int x = 0; x < recS.Count; x++)
                    {
                        if (string.IsNullOrEmpty(tmpStock))
                            tmpStock = recS[x].Stock;

                        if (tmpStock != recS[x].Stock)
                        {
                            if (srVolume > 0)
                                srAvgPrice = srAmount / srVolume;
                            UpdateR9toGrid("", "*** Sub Total ***", "", srVolume, srAvgPrice, srAmount, srCommVat, srNetAmount, Color.LightGray);
                            grSAmount += srAmount;
                            grSCommVat += Math.Round(srCommVat, 2, MidpointRounding.AwayFromZero);
                            grSNetAmount += Math.Round(srNetAmount, 2, MidpointRounding.AwayFromZero);

                            // Clear old value
                            srAmount = 0; srCommVat = 0; srNetAmount = 0; srVolume = 0; srAvgPrice = 0;

                            tmpStock = recS[x].Stock;
                        }

                        srAmount += recS[x].Amount;
                        srCommVat += Math.Round(recS[x].CommVat, 2, MidpointRounding.AwayFromZero);
                        srNetAmount += Math.Round(recS[x].NetAmnt, 2, MidpointRounding.AwayFromZero);
                        srVolume += recS[x].Volume;

                        UpdateR9toGrid(recS[x].Side, recS[x].Stock, recS[x].TTF, recS[x].Volume, recS[x].Price,
                            recS[x].Amount, recS[x].CommVat, recS[x].NetAmnt, MyColor.DownColor);
                    }
                    if (srVolume > 0)
                        srAvgPrice = srAmount / srVolume;
                    UpdateR9toGrid("", "*** Sub Total ***", "", srVolume, srAvgPrice, srAmount, srCommVat, srNetAmount, Color.LightGray);
                    grSAmount += srAmount;
                    grSCommVat += Math.Round(srCommVat, 2, MidpointRounding.AwayFromZero);
                    grSNetAmount += Math.Round(srNetAmount, 2, MidpointRounding.AwayFromZero);
                    UpdateR9toGrid("", "*** TOTAL SOLD ***", "", 0, 0, grSAmount, grSCommVat, grSNetAmount, MyColor.DownColor);
                }

                tmpStock = string.Empty;
                srAmount = 0; srCommVat = 0; srNetAmount = 0; srVolume = 0; srAvgPrice = 0;

                // The "c" block is the same as the others, coloured cyan.
                if (recC.Count > 0)
                {
                    for (int x = 0; x < recC.Count; x++)
                    {
                        if (string.IsNullOrEmpty(tmpStock))
                            tmpStock = recC[x].Stock;

                        if (tmpStock != recC[x].Stock)
                        {
                            if (srVolume > 0)
                                srAvgPrice = srAmount / srVolume;
                            UpdateR9toGrid("", "*** Sub Total ***", "", srVolume, srAvgPrice, srAmount, srCommVat, srNetAmount, Color.LightGray);
                            grCAmount += srAmount;
                            grCCommVat += Math.Round(srCommVat, 2, MidpointRounding.AwayFromZero);
                            grCNetAmount += Math.Round(srNetAmount, 2, MidpointRounding.AwayFromZero);

                            // Clear old value
                            srAmount = 0; srCommVat = 0; srNetAmount = 0; srVolume = 0; srAvgPrice = 0;

                            tmpStock = recC[x].Stock;
                        }

                        srAmount += recC[x].Amount;
                        srCommVat += Math.Round(recC[x].CommVat, 2, MidpointRounding.AwayFromZero);
                        srNetAmount += Math.Round(recC[x].NetAmnt, 2, MidpointRounding.AwayFromZero);
                        srVolume += recC[x].Volume;

                        UpdateR9toGrid(recC[x].Side, recC[x].Stock, recC[x].TTF, recC[x].Volume, recC[x].Price,
                            recC[x].Amount, recC[x].CommVat, recC[x].NetAmnt, Color.Cyan);
                    }

                    if (srVolume > 0)
                        srAvgPrice = srAmount / srVolume;
                    UpdateR9toGrid("", "*** Sub Total ***", "", srVolume, srAvgPrice, srAmount, srCommVat, srNetAmount, Color.LightGray);
                    grCAmount += srAmount;
                    grCCommVat += Math.Round(srCommVat, 2, MidpointRounding.AwayFromZero);
                    grCNetAmount += Math.Round(srNetAmount, 2, MidpointRounding.AwayFromZero);
                    UpdateR9toGrid("", "*** TOTAL COVER ***", "", 0, 0, grCAmount, grCCommVat, grCNetAmount, Color.Cyan);
                }

                tmpStock = string.Empty;
                srAmount = 0; srCommVat = 0; srNetAmount = 0; srVolume = 0; srAvgPrice = 0;

                // The "h" block is the same as the others, coloured magenta.
                if (recH.Count > 0)
                {
                    for (int x = 0; x < recH.Count; x++)
                    {
                        if (string.IsNullOrEmpty(tmpStock))
                            tmpStock = recH[x].Stock;

                        if (tmpStock != recH[x].Stock)
                        {
                            if (srVolume > 0)
                                srAvgPrice = srAmount / srVolume;
                            UpdateR9toGrid("", "*** Sub Total ***", "", srVolume, srAvgPrice, srAmount, srCommVat, srNetAmount, Color.LightGray);
                            grHAmount += srAmount;
                            grHCommVat += Math.Round(srCommVat, 2, MidpointRounding.AwayFromZero);
                            grHNetAmount += Math.Round(srNetAmount, 2, MidpointRounding.AwayFromZero);

                            // Clear old value
                            srAmount = 0; srCommVat = 0; srNetAmount = 0; srVolume = 0; srAvgPrice = 0;

                            tmpStock = recH[x].Stock;
                        }

                        srAmount += recH[x].Amount;
                        srCommVat += Math.Round(recH[x].CommVat, 2, MidpointRounding.AwayFromZero);
                        srNetAmount += Math.Round(recH[x].NetAmnt, 2, MidpointRounding.AwayFromZero);
                        srVolume += recH[x].Volume;

                        UpdateR9toGrid(recH[x].Side, recH[x].Stock, recH[x].TTF, recH[x].Volume, recH[x].Price,
                            recH[x].Amount, recH[x].CommVat, recH[x].NetAmnt, Color.Magenta);
                    }

                    if (srVolume > 0)
                        srAvgPrice = srAmount / srVolume;
                    UpdateR9toGrid("", "*** Sub Total ***", "", srVolume, srAvgPrice, srAmount, srCommVat, srNetAmount, Color.LightGray);
                    grHAmount += srAmount;
                    grHCommVat += Math.Round(srCommVat, 2, MidpointRounding.AwayFromZero);
                    grHNetAmount += Math.Round(srNetAmount, 2, MidpointRounding.AwayFromZero);
                    UpdateR9toGrid("", "*** TOTAL SHORT ***", "", 0, 0, grHAmount, grHCommVat, grHNetAmount, Color.Magenta);
                }

                // Net amount is money in (sell and "h" totals) minus money out (buy and "c"
                // totals). For example, sold 50000 and bought 30000 give a net of 20000.
                decimal totalNet = (grSAmount + grHAmount) - (grBAmount + grCAmount);
                // A commission total from GetSpTotolCommVAT over tdsR8 takes priority. Only when
                // it returns exactly 0 are the four side commission totals summed instead.
                decimal totalCommVAT = GetSpTotolCommVAT(tdsR8);
                if (totalCommVAT == 0)
                    totalCommVAT = (grBCommVat + grSCommVat + grCCommVat + grHCommVat);

                decimal totalCommVAT2 = totalCommVAT;
                // Commission is always taken off the net. For example, net 20000 with commission
                // 75 shows 19925.
                decimal totalNetAmount = (totalNet) - totalCommVAT;
                UpdateR9toGrid("", "*** TOTAL NET ***", "", 0, 0, totalNet, totalCommVAT2, totalNetAmount, Color.Orange);
            }
            catch (Exception ex)
            {
                ShowError("UpdateToReport9", ex);
            }
        }

        /// <summary>
        /// Appends one display row to intzaReport and gives all eight cells the same colour. Only
        /// volume goes through a formatter here; price, amount, commission and net are assigned as
        /// decimals to Text.
        /// </summary>
        private void UpdateR9toGrid(string side, string stock, string ttf, long volume, decimal price, decimal amount, decimal commVAT, decimal netAmount, Color color)
        {
            try
            {
                // Each call adds a new record instead of reusing one by index. Repeated calls
                // therefore keep adding rows until the grid is cleared somewhere else.
                RecordItem r = intzaReport.AddRecord(-1, false);
                r.Fields("side").Text = side;
                r.Fields("stock").Text = stock;
                r.Fields("ttf").Text = ttf;
                r.Fields("volume").Text = Utilities.VolumeFormat(volume, true);
                r.Fields("price").Text = price;
                r.Fields("amount").Text = amount;
                r.Fields("commvat").Text = commVAT;
                r.Fields("netamount").Text = netAmount;

                r.Fields("side").FontColor = color;
                r.Fields("stock").FontColor = color;
                r.Fields("ttf").FontColor = color;
                r.Fields("volume").FontColor = color;
                r.Fields("price").FontColor = color;
                r.Fields("amount").FontColor = color;
                r.Fields("commvat").FontColor = color;
                r.Fields("netamount").FontColor = color;
            }
            catch (Exception ex)
            {
                ShowError("UpdateR9toGrid", ex);
            }
        }

        /// <summary>
        /// Appends a message row to intzaReport that holds a label, a second label in the volume
        /// column and a decimal in the price column, all in UnChgColor.
        /// </summary>
        private void UpdateR9_2toGrid(string message, string subMessage, decimal value)
        {
            try
            {
                RecordItem r = intzaReport.AddRecord(-1, false);
                r.Fields("stock").Text = message;
                r.Fields("volume").Text = subMessage;
                r.Fields("price").Text = value;

                r.Fields("stock").FontColor = MyColor.UnChgColor;
                r.Fields("volume").FontColor = MyColor.UnChgColor;
                r.Fields("price").FontColor = MyColor.UnChgColor;
            }
            catch (Exception ex)
            {
                ShowError("UpdateR9_2toGrid", ex);
            }
        }
        #endregion
    }
}
