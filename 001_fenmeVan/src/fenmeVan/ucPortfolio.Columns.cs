/*
 * Builds the column layout of the portfolio report grid (intzaReport) for one of three sub-report
 * pages, and handles clicks on that grid. createColumns empties the grid, shows four summary-grid
 * columns, adds the page's column set in display order and redraws. Two fields tie the methods
 * together. _subReportType tells the click handler and getColWidth which page is showing.
 * _colCurrSwName records whether the realize or netsettle column is the one shown, so a header
 * click flips it and a later rebuild keeps the same choice. textAligment and PadBoth pad text to a
 * fixed width for any caller.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.Diagnostics;

using fenriVan.CommonLibrary;
using fenriVan.Control.NASDAQ.IntzaGrid.SortTableGrid;
using fenriVan.Control.NASDAQ.IntzaGrid;
using fenriVan.Control.NASDAQ.IntzaGrid.SuperTab;
using fenriVan.Common.NASDAQ.BIZ;
using fenriVan.Common.NASDAQ.BIZ.ClientApp;
using fenriVan.Common.NASDAQ.BIZ.HEAD;
using fenriVan.Common.NASDAQ.BIZ.PropertyFile;
using Microsoft.Web.WebView2.Core;
using tordaNo;

namespace fenmeVan
{
  public partial class ucPortfolio : UserControl
  {
    #region "private void createColumns(string type)"
    /// <summary>
    /// NoInlining stops the JIT from inlining this method, so it keeps its own stack frame.
    /// </summary>
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
    private void createColumns(string type)
    {
      // Every failure, including a GetColumn lookup on the summary grid, is caught and passed to
      // ShowError with the method name, leaving the grid in whatever partial state it had reached.
      try
      {
        // Rows are dropped before the columns are cleared, so no record outlives the column set it
        // was filled for.
        this.intzaReport.Rows = 0;
        this.intzaReport.Columns.Clear();

        // These four summary columns are switched on for every page type, including a type that
        // matches none of the branches below.
        this.intzaSumReport.GetColumn("cost").Visible = true;
        this.intzaSumReport.GetColumn("curr_value").Visible = true;
        this.intzaSumReport.GetColumn("unreal_pct").Visible = true;
        this.intzaSumReport.GetColumn("unreal").Visible = true;
        // type is compared with the page constants one by one. An unknown type adds no columns, so
        // the grid is redrawn empty with zero rows.
        if (type == SUB_P1_PROJECTED_PL_PAGE)
        {
          #region "Projected P/L V2"
          // Twelve items are declared here, and the netsettle item is built separately further
          // down, giving thirteen columns in all.
          ColumnItem RowHeader = new ColumnItem();
          ColumnItem ttf = new ColumnItem();
          ColumnItem hand = new ColumnItem();
          ColumnItem sell = new ColumnItem();
          ColumnItem avg = new ColumnItem();
          ColumnItem last = new ColumnItem();
          ColumnItem cost = new ColumnItem();
          ColumnItem currValue = new ColumnItem();
          ColumnItem upct = new ColumnItem();
          ColumnItem unreal = new ColumnItem();
          ColumnItem realize = new ColumnItem();
          ColumnItem fGradeCol = new ColumnItem();

          // The symbol column holds raw text (FormatType.String) with near alignment, while the
          // numeric columns below align far.
          RowHeader.Alignment = StringAlignment.Near;
          RowHeader.BackColor = System.Drawing.Color.FromArgb(64, 64, 64);
          RowHeader.ColumnAlignment = StringAlignment.Center;
          RowHeader.FontColor = Color.LightGray;
          RowHeader.MyStyle = FontStyle.Regular;
          RowHeader.Name = "stock";
          RowHeader.Text = "Symbol";
          RowHeader.ValueFormat = FormatType.String;
          RowHeader.Visible = true;
          // The six leading widths (13 + 4 + 10 + 10 + 9 + 7) add up to 53, which is the width
          // given to the summary grid's "text" column below.
          RowHeader.Width = 13;

          ttf.Alignment = StringAlignment.Center;
          ttf.BackColor = System.Drawing.Color.FromArgb(64, 64, 64);
          ttf.ColumnAlignment = StringAlignment.Center;
          ttf.FontColor = Color.LightGray;
          ttf.MyStyle = FontStyle.Regular;
          ttf.Name = "ttf";
          ttf.Text = "TTF";
          ttf.ValueFormat = FormatType.Natural;
          ttf.Visible = true;
          ttf.Width = 4;

          hand.Alignment = StringAlignment.Far;
          hand.BackColor = System.Drawing.Color.FromArgb(64, 64, 64);
          hand.ColumnAlignment = StringAlignment.Center;
          hand.FontColor = Color.LightGray;
          hand.MyStyle = FontStyle.Regular;
          hand.Name = "onhand";
          hand.Text = "OnHand";
          hand.ValueFormat = FormatType.Natural;
          hand.Visible = true;
          hand.Width = 10;

          sell.Alignment = StringAlignment.Far;
          sell.BackColor = System.Drawing.Color.FromArgb(64, 64, 64);
          sell.ColumnAlignment = StringAlignment.Center;
          sell.FontColor = Color.LightGray;
          sell.MyStyle = FontStyle.Regular;
          sell.Name = "sellable";
          sell.Text = "Sellable";
          sell.ValueFormat = FormatType.Natural;
          sell.Visible = true;
          sell.Width = 10;

          avg.Alignment = StringAlignment.Far;
          avg.BackColor = System.Drawing.Color.FromArgb(64, 64, 64);
          avg.ColumnAlignment = StringAlignment.Center;
          avg.FontColor = Color.LightGray;
          avg.MyStyle = FontStyle.Regular;
          avg.Name = "avg";
          avg.Text = "Avg";
          avg.ValueFormat = FormatType.Natural;
          avg.Visible = true;
          avg.Width = 9;

          last.Alignment = StringAlignment.Far;
          last.BackColor = System.Drawing.Color.FromArgb(64, 64, 64);
          last.ColumnAlignment = StringAlignment.Center;
          last.FontColor = Color.LightGray;
          last.MyStyle = FontStyle.Regular;
          last.Name = "last";
          last.Text = "Last";
          last.ValueFormat = FormatType.Natural;
          last.Visible = true;
          last.Width = 7;

          cost.Alignment = StringAlignment.Far;
          cost.BackColor = System.Drawing.Color.FromArgb(64, 64, 64);
          cost.ColumnAlignment = StringAlignment.Center;
          cost.FontColor = Color.LightGray;
          cost.MyStyle = FontStyle.Regular;
          cost.Name = "cost";
          cost.Text = "Cost";
          cost.ValueFormat = FormatType.Natural;
          cost.Visible = true;
          cost.Width = 10;

          currValue.Alignment = StringAlignment.Far;
          currValue.BackColor = System.Drawing.Color.FromArgb(64, 64, 64);
          currValue.ColumnAlignment = StringAlignment.Center;
          currValue.FontColor = Color.LightGray;
          currValue.MyStyle = FontStyle.Regular;
          currValue.Name = "curr_value";
          currValue.Text = "Curr Val";
          currValue.ValueFormat = FormatType.Natural;
          currValue.Visible = true;
          currValue.Width = 10;

          upct.Alignment = StringAlignment.Far;
          upct.BackColor = System.Drawing.Color.FromArgb(64, 64, 64);
          upct.ColumnAlignment = StringAlignment.Center;
          upct.FontColor = Color.LightGray;
          upct.MyStyle = FontStyle.Regular;
          upct.Name = "unreal_pct";
          upct.Text = "%Unrl";
          upct.ValueFormat = FormatType.Natural;
          upct.Visible = true;
          upct.Width = 7;

          unreal.Alignment = StringAlignment.Far;
          unreal.BackColor = System.Drawing.Color.FromArgb(64, 64, 64);
          unreal.ColumnAlignment = StringAlignment.Center;
          unreal.FontColor = Color.LightGray;
          unreal.MyStyle = FontStyle.Regular;
          unreal.Name = "unreal";
          unreal.Text = "Unrl P/L";
          unreal.ValueFormat = FormatType.Natural;
          unreal.Visible = true;
          unreal.Width = 10;

          realize.Alignment = StringAlignment.Far;
          realize.BackColor = System.Drawing.Color.FromArgb(64, 64, 64);
          realize.ColumnAlignment = StringAlignment.Center;
          realize.FontColor = Color.LightGray;
          realize.MyStyle = FontStyle.Regular;
          realize.Name = "realize";
          realize.Text = "Real P/L";
          realize.ValueFormat = FormatType.Natural;
          realize.Visible = true;
          realize.Width = 10;

          // The netsettle item is built here but added last, after f_grade. It starts hidden
          // because only one of realize and netsettle is meant to be visible at a time.
          ColumnItem col = null;
          col = new ColumnItem();
          col.Alignment = StringAlignment.Far;
          col.BackColor = System.Drawing.Color.FromArgb(64, 64, 64);
          col.ColumnAlignment = StringAlignment.Center;
          col.FontColor = Color.LightGray;
          col.MyStyle = FontStyle.Regular;
          col.Name = "netsettle";
          col.Text = "Net Settle";
          col.ValueFormat = FormatType.Natural;
          col.Visible = false;
          col.Width = 10;

          // f_grade is added hidden, and neither branch of the system check below shows it.
          fGradeCol.Alignment = StringAlignment.Center;
          fGradeCol.BackColor = System.Drawing.Color.FromArgb(64, 64, 64);
          fGradeCol.ColumnAlignment = StringAlignment.Center;
          fGradeCol.FontColor = Color.LightGray;
          fGradeCol.MyStyle = FontStyle.Regular;
          fGradeCol.Name = "f_grade";
          fGradeCol.Text = "F-Score";
          fGradeCol.ValueFormat = FormatType.Natural;
          fGradeCol.Visible = false;
          fGradeCol.Width = 10;

          // Add order sets left-to-right column order. Within the first eleven columns, the order
          // matches the summary widths set below.
          this.intzaReport.Columns.Add(RowHeader);
          this.intzaReport.Columns.Add(ttf);
          this.intzaReport.Columns.Add(hand);
          this.intzaReport.Columns.Add(sell);
          this.intzaReport.Columns.Add(avg);
          this.intzaReport.Columns.Add(last);
          this.intzaReport.Columns.Add(cost);
          this.intzaReport.Columns.Add(currValue);
          this.intzaReport.Columns.Add(upct);
          this.intzaReport.Columns.Add(unreal);
          this.intzaReport.Columns.Add(realize);
          this.intzaReport.Columns.Add(fGradeCol);
          this.intzaReport.Columns.Add(col);

          // Summary widths line up with the report. The text column of 53 covers symbol through
          // last, and cost 10, curr_value 10, unreal_pct 7, unreal 10 and realize 10 sit under the
          // same-named report columns.
          this.intzaSumReport.GetColumn("text").Width = 53;
          this.intzaSumReport.GetColumn("cost").Width = 10;
          this.intzaSumReport.GetColumn("curr_value").Width = 10;
          this.intzaSumReport.GetColumn("unreal_pct").Width = 7;
          this.intzaSumReport.GetColumn("unreal").Width = 10;
          this.intzaSumReport.GetColumn("realize").Width = 10;

          // All three optional columns are hidden first, so exactly one of realize and netsettle
          // is switched back on by the branch that follows.
          this.intzaReport.GetColumn("realize").Visible = false;
          this.intzaReport.GetColumn("netsettle").Visible = false;
          this.intzaReport.GetColumn("f_grade").Visible = false;
          // On an FIS front system the realize column is always shown and no switching style is
          // applied.
          if (ApplicationInfo.FrontSystem == ApplicationInfo.SystemType.FIS)
          {
            this.intzaReport.GetColumn("realize").Visible = true;
          }
          else
          {
            // On other systems the switchable items get an underline style, and the column named
            // by _colCurrSwName is made visible. After a header click has set _colCurrSwName to
            // "netsettle", a rebuild therefore shows netsettle, not realize.
            realize.MyStyle = FontStyle.Underline;
            col.MyStyle = FontStyle.Underline;
            fGradeCol.MyStyle = FontStyle.Underline;
            this.intzaReport.GetColumn(_colCurrSwName).Visible = true;
          }

          // Only this page changes summary widths, so only this branch redraws the summary grid.
          this.intzaSumReport.Redraw();
          #endregion
        }
        else if (type == SUB_P1_COMFIRM_BY_STOCK_PAGE)
        {
          #region "Confirm by Stock"
          // Eight items are created here. Note that charge (commvat) is added before net
          // (netamount), so Comm+VAT appears left of Net Amt.
          ColumnItem side = new ColumnItem();
          ColumnItem stock = new ColumnItem();
          ColumnItem ttf = new ColumnItem();
          ColumnItem volume = new ColumnItem();
          ColumnItem price = new ColumnItem();
          ColumnItem amount = new ColumnItem();
          ColumnItem net = new ColumnItem();
          ColumnItem charge = new ColumnItem();

          side.Alignment = StringAlignment.Center;
          side.BackColor = System.Drawing.Color.FromArgb(64, 64, 64);
          side.ColumnAlignment = StringAlignment.Center;
          side.FontColor = Color.LightGray;
          side.MyStyle = FontStyle.Regular;
          side.Name = "side";
          side.Text = "Side";
          side.ValueFormat = FormatType.Natural;
          side.Visible = true;
          side.Width = 6;

          stock.Alignment = StringAlignment.Near;
          stock.BackColor = System.Drawing.Color.FromArgb(64, 64, 64);
          stock.ColumnAlignment = StringAlignment.Center;
          stock.FontColor = Color.LightGray;
          stock.MyStyle = FontStyle.Regular;
          stock.Name = "stock";
          stock.Text = "Symbol";
          stock.ValueFormat = FormatType.Natural;
          stock.Visible = true;
          stock.Width = 19;

          ttf.Alignment = StringAlignment.Center;
          ttf.BackColor = System.Drawing.Color.FromArgb(64, 64, 64);
          ttf.ColumnAlignment = StringAlignment.Center;
          ttf.FontColor = Color.LightGray;
          ttf.MyStyle = FontStyle.Regular;
          ttf.Name = "ttf";
          ttf.Text = "TTF";
          // Unlike the other pages, TTF here uses N0 and the money columns use N2, while the other
          // two pages use FormatType.Natural throughout.
          ttf.ValueFormat = FormatType.N0;
          ttf.Visible = true;
          ttf.Width = 6;

          volume.Alignment = StringAlignment.Far;
          volume.BackColor = System.Drawing.Color.FromArgb(64, 64, 64);
          volume.ColumnAlignment = StringAlignment.Center;
          volume.FontColor = Color.LightGray;
          volume.MyStyle = FontStyle.Regular;
          volume.Name = "volume";
          volume.Text = "Volume";
          volume.ValueFormat = FormatType.Natural;
          volume.Visible = true;
          volume.Width = 15;

          price.Alignment = StringAlignment.Far;
          price.BackColor = System.Drawing.Color.FromArgb(64, 64, 64);
          price.ColumnAlignment = StringAlignment.Center;
          price.FontColor = Color.LightGray;
          price.MyStyle = FontStyle.Regular;
          price.Name = "price";
          price.Text = "Price";
          price.ValueFormat = FormatType.N2;
          price.Visible = true;
          price.Width = 10;

          amount.Alignment = StringAlignment.Far;
          amount.BackColor = System.Drawing.Color.FromArgb(64, 64, 64);
          amount.ColumnAlignment = StringAlignment.Center;
          amount.FontColor = Color.LightGray;
          amount.MyStyle = FontStyle.Regular;
          amount.Name = "amount";
          amount.Text = "Amount";
          amount.ValueFormat = FormatType.N2;
          amount.Visible = true;
          amount.Width = 16;

          charge.Alignment = StringAlignment.Far;
          charge.BackColor = System.Drawing.Color.FromArgb(64, 64, 64);
          charge.ColumnAlignment = StringAlignment.Center;
          charge.FontColor = Color.LightGray;
          charge.MyStyle = FontStyle.Regular;
          charge.Name = "commvat";
          charge.Text = "Comm+VAT";
          charge.ValueFormat = FormatType.N2;
          charge.Visible = true;
          charge.Width = 12;

          net.Alignment = StringAlignment.Far;
          net.BackColor = System.Drawing.Color.FromArgb(64, 64, 64);
          net.ColumnAlignment = StringAlignment.Center;
          net.FontColor = Color.LightGray;
          net.MyStyle = FontStyle.Regular;
          net.Name = "netamount";
          net.Text = "Net Amt";
          net.ValueFormat = FormatType.N2;
          net.Visible = true;
          net.Width = 16;

          this.intzaReport.Columns.Add(side);
          this.intzaReport.Columns.Add(stock);
          this.intzaReport.Columns.Add(ttf);
          this.intzaReport.Columns.Add(volume);
          this.intzaReport.Columns.Add(price);
          this.intzaReport.Columns.Add(amount);
          this.intzaReport.Columns.Add(charge);
          this.intzaReport.Columns.Add(net);
          #endregion
        }
        else if (type == SUB_P1_REALIZE_PAGE)
        {
          #region "Realize"
          // This page has no netsettle or f_grade column, so the header-switch branch in the click
          // handler never applies here. It is also limited to the projected P/L page by its
          // condition.
          ColumnItem stock = new ColumnItem();
          ColumnItem ttf = new ColumnItem();
          ColumnItem start = new ColumnItem();
          ColumnItem today_bh = new ColumnItem();
          ColumnItem today_sc = new ColumnItem();
          ColumnItem sc_avg = new ColumnItem();
          ColumnItem cost_avg = new ColumnItem();
          ColumnItem sc_amount = new ColumnItem();
          ColumnItem cost_amount = new ColumnItem();
          ColumnItem realize = new ColumnItem();

          stock.Alignment = StringAlignment.Near;
          stock.BackColor = System.Drawing.Color.FromArgb(64, 64, 64);
          stock.ColumnAlignment = StringAlignment.Center;
          stock.FontColor = Color.LightGray;
          stock.MyStyle = FontStyle.Regular;
          stock.Name = "stock";
          stock.Text = "Symbol";
          stock.ValueFormat = FormatType.String;
          stock.Visible = true;
          stock.Width = 13;

          ttf.Alignment = StringAlignment.Center;
          ttf.BackColor = System.Drawing.Color.FromArgb(64, 64, 64);
          ttf.ColumnAlignment = StringAlignment.Center;
          ttf.FontColor = Color.LightGray;
          ttf.MyStyle = FontStyle.Regular;
          ttf.Name = "ttf";
          ttf.Text = "TTF";
          ttf.ValueFormat = FormatType.Natural;
          ttf.Visible = true;
          ttf.Width = 4;

          start.Alignment = StringAlignment.Far;
          start.BackColor = System.Drawing.Color.FromArgb(64, 64, 64);
          start.ColumnAlignment = StringAlignment.Center;
          start.FontColor = Color.LightGray;
          start.MyStyle = FontStyle.Regular;
          start.Name = "start";
          start.Text = "Start";
          start.ValueFormat = FormatType.Natural;
          start.Visible = true;
          start.Width = 10;

          today_bh.Alignment = StringAlignment.Far;
          today_bh.BackColor = System.Drawing.Color.FromArgb(64, 64, 64);
          today_bh.ColumnAlignment = StringAlignment.Center;
          today_bh.FontColor = Color.LightGray;
          today_bh.MyStyle = FontStyle.Regular;
          today_bh.Name = "today_bh";
          today_bh.Text = "B/H Today";
          today_bh.ValueFormat = FormatType.Natural;
          today_bh.Visible = true;
          today_bh.Width = 10;

          today_sc.Alignment = StringAlignment.Far;
          today_sc.BackColor = System.Drawing.Color.FromArgb(64, 64, 64);
          today_sc.ColumnAlignment = StringAlignment.Center;
          today_sc.FontColor = Color.LightGray;
          today_sc.MyStyle = FontStyle.Regular;
          today_sc.Name = "today_sc";
          today_sc.Text = "S/C Today";
          today_sc.ValueFormat = FormatType.Natural;
          today_sc.Visible = true;
          today_sc.Width = 10;

          sc_avg.Alignment = StringAlignment.Far;
          sc_avg.BackColor = System.Drawing.Color.FromArgb(64, 64, 64);
          sc_avg.ColumnAlignment = StringAlignment.Center;
          sc_avg.FontColor = Color.LightGray;
          sc_avg.MyStyle = FontStyle.Regular;
          sc_avg.Name = "sc_avg";
          sc_avg.Text = "S/C Avg";
          sc_avg.ValueFormat = FormatType.Natural;
          sc_avg.Visible = true;
          sc_avg.Width = 9;

          cost_avg.Alignment = StringAlignment.Far;
          cost_avg.BackColor = System.Drawing.Color.FromArgb(64, 64, 64);
          cost_avg.ColumnAlignment = StringAlignment.Center;
          cost_avg.FontColor = Color.LightGray;
          cost_avg.MyStyle = FontStyle.Regular;
          cost_avg.Name = "cost_avg";
          cost_avg.Text = "Cost Avg";
          cost_avg.ValueFormat = FormatType.Natural;
          cost_avg.Visible = true;
          cost_avg.Width = 9;

          sc_amount.Alignment = StringAlignment.Far;
          sc_amount.BackColor = System.Drawing.Color.FromArgb(64, 64, 64);
          sc_amount.ColumnAlignment = StringAlignment.Center;
          sc_amount.FontColor = Color.LightGray;
          sc_amount.MyStyle = FontStyle.Regular;
          sc_amount.Name = "sc_amount";
          sc_amount.Text = "S/C Amount";
          sc_amount.ValueFormat = FormatType.Natural;
          sc_amount.Visible = true;
          sc_amount.Width = 11;

          cost_amount.Alignment = StringAlignment.Far;
          cost_amount.BackColor = System.Drawing.Color.FromArgb(64, 64, 64);
          cost_amount.ColumnAlignment = StringAlignment.Center;
          cost_amount.FontColor = Color.LightGray;
          cost_amount.MyStyle = FontStyle.Regular;
          cost_amount.Name = "cost_amount";
          cost_amount.Text = "Cost Amount";
          cost_amount.ValueFormat = FormatType.Natural;
          cost_amount.Visible = true;
          cost_amount.Width = 12;

          realize.Alignment = StringAlignment.Far;
          realize.BackColor = System.Drawing.Color.FromArgb(64, 64, 64);
          realize.ColumnAlignment = StringAlignment.Center;
          realize.FontColor = Color.LightGray;
          realize.MyStyle = FontStyle.Regular;
          realize.Name = "realize";
          realize.Text = "Realized P/L";
          realize.ValueFormat = FormatType.Natural;
          realize.Visible = true;
          realize.Width = 12;

          this.intzaReport.Columns.Add(stock);
          this.intzaReport.Columns.Add(ttf);
          this.intzaReport.Columns.Add(start);
          this.intzaReport.Columns.Add(today_bh);
          this.intzaReport.Columns.Add(today_sc);
          this.intzaReport.Columns.Add(sc_avg);
          this.intzaReport.Columns.Add(cost_avg);
          this.intzaReport.Columns.Add(sc_amount);
          this.intzaReport.Columns.Add(cost_amount);
          this.intzaReport.Columns.Add(realize);

          // The realize page sets the same four summary columns visible again, and it leaves their
          // widths as the previous page left them.
          this.intzaSumReport.GetColumn("cost").Visible = true;
          this.intzaSumReport.GetColumn("curr_value").Visible = true;
          this.intzaSumReport.GetColumn("unreal_pct").Visible = true;
          this.intzaSumReport.GetColumn("unreal").Visible = true;
          #endregion
        }
        // This redraw runs after whichever branch ran, or after none matched.
        this.intzaReport.Redraw();
      }
      catch (Exception ex) { ShowError("createColumns", ex); }
    }
    #endregion
    #region "public int getColWidth(string colName, int width)"
    /// <summary>
    /// Gives a column's width for the page named by _subReportType, not by any type argument. For
    /// non-equity accounts it returns the width as passed.
    /// </summary>
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
    public int getColWidth(string colName, int width)
    {
      // For an equity account on the projected page, getColWidth("netsettle", 10) returns 12. On
      // the realize page, getColWidth("realize", 12) returns 13. Every other column and page
      // returns the input width.
      if (ApplicationInfo.IsEquityAccount)
      {
        if (_subReportType == SUB_P1_PROJECTED_PL_PAGE)
        {
          if (colName == "netsettle") width = 12;
        }
        else if (_subReportType == SUB_P1_REALIZE_PAGE)
        {
          if (colName == "realize") width = 13;
        }
      }
      return width;
    }
    #endregion
    #region "public string textAligment(string text, StringAlignment Alignment, int length)"
    /// <summary>
    /// Pads text to length according to the alignment. Near pads on the right, Center splits the
    /// padding through PadBoth, and Far or any other value pads on the left. For example, "AB" with
    /// Near and 5 gives "AB   ". Text already longer than length comes back unchanged, and null
    /// text throws.
    /// </summary>
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
    public string textAligment(string text, StringAlignment Alignment, int length)
    {
      string data = string.Empty; ;
      if (Alignment == StringAlignment.Near)
        data = text.PadRight(length, ' ');
      else if (Alignment == StringAlignment.Center)
        data = PadBoth(text, length);
      else
        data = text.PadLeft(length, ' ');

      return data;
    }
    #endregion
    #region "public string PadBoth(string source, int length)"
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
    public string PadBoth(string source, int length)
    {
      // The free space is split with integer division, so the odd extra space goes on the right.
      // For example, "ABC" with length 8 gives spaces 5 and padLeft 2 + 3 = 5, so the result is "
      // ABC   ".
      int spaces = length - source.Length;
      // When source is longer than a non-negative length, padLeft is below source.Length, so both
      // pads leave the string as it is. For "ABCDE" with length 3, padLeft = -1 + 5 = 4 and the
      // result stays "ABCDE".
      int padLeft = spaces / 2 + source.Length;
      return source.PadLeft(padLeft).PadRight(length);
    }
    #endregion
    #region "private void intzaReport_TableMouseClick(object sender, TableMouseEventArgs e)"
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
    private void intzaReport_TableMouseClick(object sender, TableMouseEventArgs e)
    {
      try
      {
        // While the session is locked, every click only raises the re-login message and the grid
        // is left untouched.
        if (ApplicationInfo.SessionLock == false)
        {
          // A RowIndex of -1 is a header click. Switching between realized P/L and net settle is
          // offered only on the projected P/L page, and not on FIS or SIMM front systems.
          if (e.RowIndex == -1 && _subReportType == SUB_P1_PROJECTED_PL_PAGE && ApplicationInfo.FrontSystem != ApplicationInfo.SystemType.FIS && ApplicationInfo.FrontSystem != ApplicationInfo.SystemType.SIMM)
          {
            if (e.Column.Name == "realize")
            {
              // The new choice is stored in _colCurrSwName before the columns are swapped, so a
              // later createColumns call shows the same column again. setSummaryTab runs after the
              // redraw.
              _colCurrSwName = "netsettle";

              this.intzaReport.GetColumn("realize").Visible = false;
              this.intzaReport.GetColumn("netsettle").Visible = true;
              this.intzaReport.Redraw();
              setSummaryTab();
            }
            else if (e.Column.Name == "netsettle")
            {
              // This is the mirror case: a click on the net settle header brings realize back and
              // records it as the current choice.
              _colCurrSwName = "realize";

              this.intzaReport.GetColumn("realize").Visible = true;
              this.intzaReport.GetColumn("netsettle").Visible = false;
              this.intzaReport.Redraw();
              setSummaryTab();
            }
          }

          // The bounds check keeps header clicks (-1) and clicks below the last record away from
          // Records. A header click on the projected page can therefore run the switch above but
          // never this lookup.
          if (e.RowIndex > -1 && e.RowIndex < this.intzaReport.Rows)
          {
            // Each of the three layouts has a "stock" column, so this lookup works on any page.
            // The text is trimmed so a blank cell counts as empty.
            string stock = (this.intzaReport.Records(e.RowIndex).Fields("stock").Text).ToString().Trim();
            // Only a left-button click on a row with a symbol passes that symbol to
            // SetNewStock_Info with false. Other buttons and blank rows do nothing.
            if (!string.IsNullOrEmpty(stock.Trim()) && e.Mouse.Button == MouseButtons.Left)
            {
              SetNewStock_Info(stock, false);
            }
          }
        }
        else
        {
          ShowMessageInFormConfirm("Session locked please Re-Login!!!", frmOrderFormConfirm.OpenStyle.ShowBox);
        }
      }
      catch (Exception ex) { ShowError("intzaReport_TableMouseClick", ex); }
    }
    #endregion
    #region "private void tsCbSubSelect_SelectedIndexChanged(object sender, EventArgs e)"
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
    private void tsCbSubSelect_SelectedIndexChanged(object sender, EventArgs e)
    {
      // Changing the sub-report selection passes the current main report type together with the
      // chosen sub-report text to ReportClick.
      ReportClick(_reportType, tsCbSubSelect.Text);
    }
    #endregion
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
    private void tsbtnPortManHelp_Click(object sender, EventArgs e)
    {
      try
      {
        // The help page is opened through Process.Start, and any exception from the launch goes to
        // ShowError.
        Process.Start("http://help.example/index.php?option=com_content&view=article&id=1392:portfolio-management-f-score-analysis-beta-analysis&catid=144&Itemid=1193");
      }
      catch (Exception ex) { ShowError("btnFacebook_Click", ex); }
    }
  }
}
