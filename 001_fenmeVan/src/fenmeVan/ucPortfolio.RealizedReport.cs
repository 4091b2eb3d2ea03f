/*
 * Fills the portfolio control's report grids from trade data held in DataSets and record lists.
 * UpdateToReport6 writes confirmation rows grouped by side, with a subtotal per group and a
 * closing net line, all through UpdateR9toGrid. ShowCommSlide appends a fee breakdown through
 * UpdateR9_2toGrid. UpdateToReport4 turns each row of tdsR3's "view_realize_pl" table into a
 * realized profit-and-loss record of intzaReport, and CustomerSummarySideGroup adds traded volume
 * per deal price into summaryMaper. Every method catches its own exceptions and hands them to
 * ShowError, so a failure stops that method's remaining rows without reaching the caller.
 */
using fenmeVan.Information;
using fenriVan.Common.NASDAQ.BIZ;
using fenriVan.Control.NASDAQ.IntzaGrid.SortTableGrid;
using Microsoft.Web.WebView2.Core;
using Newtonsoft.Json;
using System;
using System.Collections.Generic;
using System.Data;
using Microsoft.Web.WebView2.WinForms;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace fenmeVan
{
    public partial class ucPortfolio : UserControl
    {
        /// <summary>
        /// tdsR3 supplies the "view_realize_pl" table for UpdateToReport4; tdsR8 is passed to
        /// GetSpTotolCommVAT for the net commission figure.
        /// </summary>
        private DataSet tdsR3, tdsR8;
        /// <summary>
        /// Deal price mapped to total traded volume at that price; dictionary keys keep each price
        /// to a single entry.
        /// </summary>
        private Dictionary<decimal, long> summaryMaper;

        /// <summary>
        /// Grid filled by UpdateToReport4, which sets its row count before addressing records by
        /// index.
        /// </summary>
        private fenriVan.Control.NASDAQ.IntzaGrid.SortTableGrid.SortGrid intzaReport;

        /// <summary>
        /// Writes four groups in a fixed order: bought, sold, cover, short. A non-empty group emits
        /// one row per record, then a TOTAL row in the group's colour; an empty group emits nothing
        /// but still counts as zero in the net line. Row amounts are summed as given, while VAT and
        /// net are rounded to 2 places per row before summing, so a group total equals the sum of
        /// the rounded row values. Each row itself is passed to the grid unrounded.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void UpdateToReport6(List<RecViewCustomerConfirmSummary> recB, List<RecViewCustomerConfirmSummary> recS, List<RecViewCustomerConfirmSummary> recC, List<RecViewCustomerConfirmSummary> recH)
        {
            try
            {
                decimal totalAmtB = 0, totalVatB = 0, totalNetB = 0;
                decimal totalAmtS = 0, totalVatS = 0, totalNetS = 0;
                decimal totalAmtC = 0, totalVatC = 0, totalNetC = 0;
                decimal totalAmtH = 0, totalVatH = 0, totalNetH = 0;
                if (recB.Count > 0)
                {
                    for (int i = 0; i < recB.Count; i++)
                    {
                        totalAmtB += recB[i].Amount;
                        // Away-from-zero rounding sends 10.125 to 10.13, where default banker's
                        // rounding would give 10.12.
                        totalVatB += Math.Round(recB[i].CommVat, 2, MidpointRounding.AwayFromZero);
                        totalNetB += Math.Round(recB[i].NetAmnt, 2, MidpointRounding.AwayFromZero);

                        UpdateR9toGrid(recB[i].Side, recB[i].Stock, recB[i].TTF, recB[i].Volume, recB[i].Price, recB[i].Amount, recB[i].CommVat, recB[i].NetAmnt, MyColor.UpColor);
                    }
                    // Subtotal rows pass 0 for volume and price and fill only the amount, VAT and
                    // net columns.
                    UpdateR9toGrid("", "*** TOTAL BOUGHT **", "", 0, 0, totalAmtB, totalVatB, totalNetB, MyColor.UpColor);
                }
                if (recS.Count > 0)
                {
                    for (int i = 0; i < recS.Count; i++)
                    {
                        totalAmtS += recS[i].Amount;
                        totalVatS += Math.Round(recS[i].CommVat, 2, MidpointRounding.AwayFromZero);
                        totalNetS += Math.Round(recS[i].NetAmnt, 2, MidpointRounding.AwayFromZero);

                        UpdateR9toGrid(recS[i].Side, recS[i].Stock, recS[i].TTF, recS[i].Volume, recS[i].Price, recS[i].Amount, recS[i].CommVat, recS[i].NetAmnt, MyColor.DownColor);
                    }
                    UpdateR9toGrid("", "*** TOTAL SOLD ***", "", 0, 0, totalAmtS, totalVatS, totalNetS, MyColor.DownColor);
                }
                if (recC.Count > 0)
                {
                    for (int i = 0; i < recC.Count; i++)
                    {
                        totalAmtC += recC[i].Amount;
                        totalVatC += Math.Round(recC[i].CommVat, 2, MidpointRounding.AwayFromZero);
                        totalNetC += Math.Round(recC[i].NetAmnt, 2, MidpointRounding.AwayFromZero);

                        UpdateR9toGrid(recC[i].Side, recC[i].Stock, recC[i].TTF, recC[i].Volume, recC[i].Price, recC[i].Amount, recC[i].CommVat, recC[i].NetAmnt, Color.Cyan);
                    }
                    UpdateR9toGrid("", "*** TOTAL COVER ***", "", 0, 0, totalAmtC, totalVatC, totalNetC, Color.Cyan);
                }
                if (recH.Count > 0)
                {
                    for (int i = 0; i < recH.Count; i++)
                    {
                        totalAmtH += recH[i].Amount;
                        totalVatH += Math.Round(recH[i].CommVat, 2, MidpointRounding.AwayFromZero);
                        totalNetH += Math.Round(recH[i].NetAmnt, 2, MidpointRounding.AwayFromZero);

                        UpdateR9toGrid(recH[i].Side, recH[i].Stock, recH[i].TTF, recH[i].Volume, recH[i].Price, recH[i].Amount, recH[i].CommVat, recH[i].NetAmnt, Color.Magenta);
                    }
                    UpdateR9toGrid("", "*** TOTAL SHORT ***", "", 0, 0, totalAmtH, totalVatH, totalNetH, Color.Magenta);
                }
                // Sales side minus buy side: with sold 1000, short 200, bought 700 and cover 100
                // the result is (1000 + 200) - (700 + 100) = 400.
                decimal summaryCalc = (totalAmtS + totalAmtH) - (totalAmtB + totalAmtC);
                // The figure from tdsR8 is preferred; a result of exactly 0 falls back to the sum
                // of the four groups' rounded VAT totals, so a true zero from tdsR8 is also
                // replaced.
                decimal summaryCommVat = GetSpTotolCommVAT(tdsR8);
                if (summaryCommVat == 0)
                    summaryCommVat = totalVatB + totalVatS + totalVatC + totalVatH;

                // Net after commission, e.g. 400 - 12.50 = 387.50, shown in the net column of the
                // final orange row.
                decimal sumText = summaryCalc - summaryCommVat;
                UpdateR9toGrid("", "*** TOTAL NET ***", "", 0, 0, summaryCalc, summaryCommVat, sumText, Color.Orange);
            }
            catch (Exception ex)
            {
                ShowError("UpdateToReport9", ex);
            }
        }

        /// <summary>
        /// Adds the row's deal_volume to the entry for its deal_price. Example: with {10.50: 300},
        /// a row at 10.50 for 200 gives {10.50: 500}, and a row at 11 for 100 adds {11: 100}. A
        /// volume that fails to parse counts as 0, and a price that fails to parse becomes 0, which
        /// is never stored.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void CustomerSummarySideGroup(DataRow item)
        {
            try
            {
                bool item_exist = false;
                // Linear scan only to learn whether the price is already a key; decimal equality
                // compares values, so 10.5 and 10.50 match.
                foreach (KeyValuePair<decimal, long> kx in summaryMaper)
                {
                    decimal dealPrice = 0;
                    decimal.TryParse(item["deal_price"].ToString(), out dealPrice);
                    if (kx.Key == dealPrice)
                    {
                        item_exist = true;
                        break;
                    }
                }

                if (item_exist)
                {
                    foreach (KeyValuePair<decimal, long> ky in summaryMaper)
                    {
                        decimal dealPrice = 0;
                        decimal.TryParse(item["deal_price"].ToString(), out dealPrice);
                        if (ky.Key == dealPrice)
                        {
                            long dealVolume = 0;
                            long.TryParse(item["deal_volume"].ToString(), out dealVolume);

                            long totalVolume = ky.Value + dealVolume;
                            // Remove then Add replaces the stored total, because Add alone would
                            // throw on an existing key.
                            if (summaryMaper.Count > 0)
                                summaryMaper.Remove(dealPrice);
                            summaryMaper.Add(dealPrice, totalVolume);
                            // Breaking straight after changing the dictionary is required, since
                            // advancing the foreach after Remove or Add would throw
                            // InvalidOperationException.
                            break;
                        }
                    }
                }
                else
                {
                    if (item["deal_price"] != null)
                    {
                        long dealVolume = 0;
                        long.TryParse(item["deal_volume"].ToString(), out dealVolume);

                        decimal dealPrice = 0;
                        decimal.TryParse(item["deal_price"].ToString(), out dealPrice);

                        // Only positive prices create entries, so zero and unparsable prices are
                        // dropped.
                        if (dealPrice > 0) summaryMaper.Add(dealPrice, dealVolume);
                    }
                }
            }
            catch (Exception ex)
            {
                ShowError("SummarySideGroup", ex);
            }
        }

        /// <summary>
        /// Does nothing when the table is absent. Otherwise each table row maps to the record at
        /// the same index, and a P/L value decides the colour of all ten fields.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void UpdateToReport4()
        {
            try
            {
                if (tdsR3.Tables.Contains("view_realize_pl"))
                {
                    // Sizing the grid first makes Records(index) valid for every row of the table.
                    intzaReport.Rows = tdsR3.Tables["view_realize_pl"].Rows.Count;

                    int index = 0;
                    foreach (DataRow item in tdsR3.Tables["view_realize_pl"].Rows)
                    {
                        long start_share = 0;
                        decimal sell_avg = 0, cost_avg = 0, sell_total_amount = 0, cost_total_amount = 0, realize_pl = 0;
                        decimal costCommVat = 0, sellCommVat = 0, sellVolume = 0,  buyVolume = 0;

                        // A failed parse leaves the value at 0, so missing columns read as zero
                        // rather than stopping the row.
                        long.TryParse(item["start_share"].ToString(), out start_share);
                        decimal.TryParse(item["buy_volume"].ToString(), out buyVolume);
                        decimal.TryParse(item["sell_volume"].ToString(), out sellVolume);
                        decimal.TryParse(item["sell_avg"].ToString(), out sell_avg);
                        decimal.TryParse(item["cost_avg"].ToString(), out cost_avg);
                        decimal.TryParse(item["sell_total_amount"].ToString(), out sell_total_amount);
                        decimal.TryParse(item["cost_total_amount"].ToString(), out cost_total_amount);

                        // In these modes realized P/L is read from the row; otherwise it is
                        // computed from the amounts below.
                        if (ApplicationInfo.IsSupportFreewill || ApplicationInfo.FrontSystem == ApplicationInfo.SystemType.TORDANO)
                            decimal.TryParse(item["realize_pl"].ToString(), out realize_pl);
                        else
                        {
                            decimal.TryParse(item["costCommVat"].ToString(), out costCommVat);
                            decimal.TryParse(item["sellComVat"].ToString(), out sellCommVat);

                            // Brokers 2 and 88 get the gross difference rounded to 2 places with
                            // no fees taken off. Positions typed "S" reverse the sign, giving cost
                            // minus sell.
                            if (ApplicationInfo.BrokerId == 2 || ApplicationInfo.BrokerId == 88)
                            {
                                if (item["position_type"].ToString() == "S")
                                    realize_pl = Math.Round(cost_total_amount - sell_total_amount, 2, MidpointRounding.AwayFromZero);
                                else
                                    realize_pl = Math.Round(sell_total_amount - cost_total_amount, 2, MidpointRounding.AwayFromZero);
                            }
                            else
                            {
                                // Other brokers subtract both fee amounts and round to whole
                                // units: sell 10,000, cost 9,500 and fees 30 + 28 give 442, and
                                // 442.5 would round to 443.
                                if (item["position_type"].ToString() == "S")
                                    realize_pl = Math.Round(cost_total_amount - sell_total_amount - (costCommVat + sellCommVat), 0, MidpointRounding.AwayFromZero);
                                else
                                    realize_pl = Math.Round(sell_total_amount - cost_total_amount - (costCommVat + sellCommVat), 0, MidpointRounding.AwayFromZero);
                            }
                        }                        

                        // Positive P/L takes the up colour, negative the down colour, and exactly
                        // 0 stays unchanged.
                        Color fcolor = MyColor.UnChgColor;
                        if (realize_pl > 0) fcolor = MyColor.UpColor;
                        else if (realize_pl < 0) fcolor = MyColor.DownColor;

                        RecordItem recItem = intzaReport.Records(index);
                        recItem.Fields("stock").Text = item["stock"].ToString().Trim();
                        // Tag holds the GetPositionType result for the raw position type, kept
                        // beside the stock text.
                        recItem.Fields("stock").Tag = GetPositionType(item["position_type"].ToString().Trim());
                        // A trustee id of "0" is shown blank.
                        recItem.Fields("ttf").Text = (item["trustee_id"].ToString() == "0" ? string.Empty : item["trustee_id"].ToString());
                        // For position type "B" only stock and ttf text are written, and the
                        // numeric fields get no text from this row.
                        if (item["position_type"].ToString() != "B")
                        {
                            // Volumes go through VolumeFormat, and averages use 4 decimals in
                            // PriceFormat while amounts use its default.
                            recItem.Fields("start").Text = Utilities.VolumeFormat(start_share, true);
                            recItem.Fields("today_bh").Text = Utilities.VolumeFormat(buyVolume, true);
                            recItem.Fields("today_sc").Text = Utilities.VolumeFormat(sellVolume, true);
                            recItem.Fields("sc_avg").Text = Utilities.PriceFormat(sell_avg, 4);
                            recItem.Fields("cost_avg").Text = Utilities.PriceFormat(cost_avg, 4);
                            recItem.Fields("sc_amount").Text = Utilities.PriceFormat(sell_total_amount);
                            recItem.Fields("cost_amount").Text = Utilities.PriceFormat(cost_total_amount);
                            recItem.Fields("realize").Text = Utilities.PriceFormat(realize_pl);
                        }

                        // Colours are applied to all ten fields whatever the position type, so "B"
                        // rows are still coloured by their P/L.
                        recItem.Fields("stock").FontColor = fcolor;
                        recItem.Fields("ttf").FontColor = fcolor;
                        recItem.Fields("start").FontColor = fcolor;
                        recItem.Fields("today_bh").FontColor = fcolor;
                        recItem.Fields("today_sc").FontColor = fcolor;
                        recItem.Fields("sc_avg").FontColor = fcolor;
                        recItem.Fields("cost_avg").FontColor = fcolor;
                        recItem.Fields("sc_amount").FontColor = fcolor;
                        recItem.Fields("cost_amount").FontColor = fcolor;
                        recItem.Fields("realize").FontColor = fcolor;
                        index++;
                    }
                }
            }
            catch (Exception ex)
            {
                ShowError("UpdateToReport4", ex);
            }
        }

        /// <summary>
        /// Reads only the first row of the "RETURN" table and, when it exists, appends a blank
        /// separator and then six labelled lines in a fixed order. Rate labels come from the
        /// current account's settings, or read "N/A" when that account is not in AccInfo.Items.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void ShowCommSlide(DataSet tds)
        {
            try
            {
                if (tds.Tables.Contains("RETURN") && tds.Tables["RETURN"].Rows.Count > 0)
                {
                    DataRow dr = tds.Tables["RETURN"].Rows[0];

                    // The all-empty, zero row separates the fee lines from the trade rows above.
                    UpdateR9toGrid("", "", "", 0, 0, 0, 0, 0, MyColor.UnChgColor);

                    AccountInfo.ItemInfo item;
                    string _TradingFee = string.Empty, _ClearingFee = string.Empty, _SettlementFee = string.Empty;
                    if (ApplicationInfo.AccInfo.Items.TryGetValue(ApplicationInfo.AccInfo.CurrentAccount, out item))
                    {
                        // Rates print with four decimals plus a percent sign, e.g. 0.157 becomes
                        // "0.1570%".
                        _TradingFee = item.TradingFee.ToString("0.0000") + "%";
                        _ClearingFee = item.ClearingFee.ToString("0.0000") + "%";
                        _SettlementFee = item.SetttlementFee.ToString("0.0000") + " BAHT";
                    }
                    else
                    {
                        _TradingFee = "N/A";
                        _ClearingFee = "N/A";
                        _SettlementFee = "N/A";
                    }

                    // amt is reused for every line; TryParse resets it to 0 on failure, so a bad
                    // value shows 0 instead of the previous line's amount.
                    decimal amt = 0;
                    decimal.TryParse(dr["TotalCommission"].ToString(), out amt);
                    UpdateR9_2toGrid("COMMISSION", "", amt);

                    decimal.TryParse(dr["TotalTradingFee"].ToString(), out amt);
                    UpdateR9_2toGrid("TRADING FEE", "(" + _TradingFee + ")", amt);

                    decimal.TryParse(dr["TotalClearingFee"].ToString(), out amt);
                    UpdateR9_2toGrid("CLEARING FEE", "(" + _ClearingFee + ")", amt);

                    decimal.TryParse(dr["TotalSettlementFee"].ToString(), out amt);
                    UpdateR9_2toGrid("SETTLEMENT FEE", "(" + _SettlementFee + ")", amt);

                    decimal.TryParse(dr["TotalVAT"].ToString(), out amt);
                    // The VAT label shows UserVAT to two decimals, e.g. 7 gives "(7.00%)".
                    UpdateR9_2toGrid("VAT", "(" + ApplicationInfo.UserVAT.ToString("0.00") + "%)", amt);

                    decimal.TryParse(dr["TotalCommVAT"].ToString(), out amt);
                    UpdateR9_2toGrid("COMMISSION & VAT", "", amt);
                }
            }
            catch (Exception ex)
            {
                ShowError("ShowCommSlide", ex);
            }
        }

    }
}
