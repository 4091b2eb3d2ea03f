using System.Drawing;
using System.Windows.Forms;
using fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid;

namespace fenmeVan
{
    partial class ucPortfolio
    {
        private void InitializeComponentPart3()
        {
            ItemGrid intzaCustName = new ItemGrid();
            ItemGrid intzaCustNameValue = new ItemGrid();
            ItemGrid intzaTrader = new ItemGrid();
            ItemGrid intzaTraderValue = new ItemGrid();
            ItemGrid intzaCustomerFlag = new ItemGrid();
            ItemGrid intzaCustomerFlagValue = new ItemGrid();
            ItemGrid intzaBuyLimit = new ItemGrid();
            ItemGrid intzaBuyLimitValue = new ItemGrid();
            ItemGrid intzaCustomerType = new ItemGrid();
            ItemGrid intzaCustomerTypeValue = new ItemGrid();
            ItemGrid intzaAccountType = new ItemGrid();
            ItemGrid intzaAccountTypeValue = new ItemGrid();
            ItemGrid intzaCreditType = new ItemGrid();
            ItemGrid intzaCreditTypeValue = new ItemGrid();
            ItemGrid intzaCreantOverCredit = new ItemGrid();
            ItemGrid intzaCreantOverCreditValue = new ItemGrid();
            ItemGrid intzaHighLimit = new ItemGrid();
            ItemGrid intzaHighLimitValue = new ItemGrid();
            ItemGrid intzaCreditLine = new ItemGrid();
            ItemGrid intzaCreditLineValue = new ItemGrid();
            ItemGrid intzaEquity = new ItemGrid();
            ItemGrid intzaEquityValue = new ItemGrid();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(ucPortfolio));

            this.intzaCB.LineColor = System.Drawing.Color.Red;
            this.intzaCB.Location = new System.Drawing.Point(13, 111);
            this.intzaCB.Margin = new System.Windows.Forms.Padding(3, 2, 3, 2);
            this.intzaCB.Name = "intzaCB";
            this.intzaCB.Size = new System.Drawing.Size(691, 161);
            this.intzaCB.TabIndex = 19;
            this.intzaCB.TabStop = false;

            #region intzaHeader
            this.intzaInfoHeader.AllowDrop = true;
            this.intzaInfoHeader.BackColor = Color.FromArgb(30, 30, 30);
            this.intzaInfoHeader.CanDrag = false;
            this.intzaInfoHeader.IsAutoRepaint = true;
            this.intzaInfoHeader.IsDroped = false;

            #region row1
            intzaCustName.AdjustFontSize = -1F;
            intzaCustName.Alignment = System.Drawing.StringAlignment.Near;
            intzaCustName.BackColor = System.Drawing.Color.FromArgb(30, 30, 30);
            intzaCustName.Changed = false;
            intzaCustName.FieldType = fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemType.RIC;
            intzaCustName.FontColor = System.Drawing.Color.LightGray;
            intzaCustName.FontStyle = System.Drawing.FontStyle.Regular;
            intzaCustName.Height = 1F;
            intzaCustName.IsBlink = 0;
            intzaCustName.Name = "lbCustName";
            intzaCustName.Text = "Name";
            intzaCustName.ValueFormat = fenriVan.Control.NASDAQ.IntzaGrid.FormatType.Integer;
            intzaCustName.Visible = true;
            intzaCustName.Width = 11;
            intzaCustName.X = 0;
            intzaCustName.Y = 0F;

            intzaCustNameValue.AdjustFontSize = 0F;
            intzaCustNameValue.Alignment = System.Drawing.StringAlignment.Near;
            intzaCustNameValue.BackColor = System.Drawing.Color.FromArgb(30, 30, 30);
            intzaCustNameValue.Changed = false;
            intzaCustNameValue.FieldType = fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemType.String;
            intzaCustNameValue.FontColor = System.Drawing.Color.Yellow;
            intzaCustNameValue.FontStyle = System.Drawing.FontStyle.Regular;
            intzaCustNameValue.Height = 1F;
            intzaCustNameValue.IsBlink = 0;
            intzaCustNameValue.Name = "tbCustName";
            intzaCustNameValue.Text = "";
            intzaCustNameValue.ValueFormat = fenriVan.Control.NASDAQ.IntzaGrid.FormatType.Integer;
            intzaCustNameValue.Visible = true;
            intzaCustNameValue.Width = 35;
            intzaCustNameValue.X = 11;
            intzaCustNameValue.Y = 0F;

            intzaTrader.AdjustFontSize = -1F;
            intzaTrader.Alignment = System.Drawing.StringAlignment.Near;
            intzaTrader.BackColor = System.Drawing.Color.FromArgb(30, 30, 30);
            intzaTrader.Changed = false;
            intzaTrader.FieldType = fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemType.RIC;
            intzaTrader.FontColor = System.Drawing.Color.LightGray;
            intzaTrader.FontStyle = System.Drawing.FontStyle.Regular;
            intzaTrader.Height = 1F;
            intzaTrader.IsBlink = 0;
            intzaTrader.Name = "lbTrader";
            intzaTrader.Text = "Trader";
            intzaTrader.ValueFormat = fenriVan.Control.NASDAQ.IntzaGrid.FormatType.Integer;
            intzaTrader.Visible = true;
            intzaTrader.Width = 8;
            intzaTrader.X = 46;
            intzaTrader.Y = 0F;

            intzaTraderValue.AdjustFontSize = 0F;
            intzaTraderValue.Alignment = System.Drawing.StringAlignment.Near;
            intzaTraderValue.BackColor = System.Drawing.Color.FromArgb(30, 30, 30);
            intzaTraderValue.Changed = false;
            intzaTraderValue.FieldType = fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemType.String;
            intzaTraderValue.FontColor = System.Drawing.Color.Yellow;
            intzaTraderValue.FontStyle = System.Drawing.FontStyle.Regular;
            intzaTraderValue.Height = 1F;
            intzaTraderValue.IsBlink = 0;
            intzaTraderValue.Name = "tbTrader";
            intzaTraderValue.Text = "";
            intzaTraderValue.ValueFormat = fenriVan.Control.NASDAQ.IntzaGrid.FormatType.Integer;
            intzaTraderValue.Visible = true;
            intzaTraderValue.Width = 21;
            intzaTraderValue.X = 54;
            intzaTraderValue.Y = 0F;

            intzaCustomerFlag.AdjustFontSize = -1F;
            intzaCustomerFlag.Alignment = System.Drawing.StringAlignment.Near;
            intzaCustomerFlag.BackColor = System.Drawing.Color.FromArgb(30, 30, 30);
            intzaCustomerFlag.Changed = false;
            intzaCustomerFlag.FieldType = fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemType.RIC;
            intzaCustomerFlag.FontColor = System.Drawing.Color.LightGray;
            intzaCustomerFlag.FontStyle = System.Drawing.FontStyle.Regular;
            intzaCustomerFlag.Height = 1F;
            intzaCustomerFlag.IsBlink = 0;
            intzaCustomerFlag.Name = "lbCustomerFlag";
            intzaCustomerFlag.Text = "Cust Flag";
            intzaCustomerFlag.ValueFormat = fenriVan.Control.NASDAQ.IntzaGrid.FormatType.Integer;
            intzaCustomerFlag.Visible = true;
            intzaCustomerFlag.Width = 13;
            intzaCustomerFlag.X = 75;
            intzaCustomerFlag.Y = 0F;

            intzaCustomerFlagValue.AdjustFontSize = 0F;
            intzaCustomerFlagValue.Alignment = System.Drawing.StringAlignment.Near;
            intzaCustomerFlagValue.BackColor = System.Drawing.Color.FromArgb(30, 30, 30);
            intzaCustomerFlagValue.Changed = false;
            intzaCustomerFlagValue.FieldType = fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemType.String;
            intzaCustomerFlagValue.FontColor = System.Drawing.Color.Yellow;
            intzaCustomerFlagValue.FontStyle = System.Drawing.FontStyle.Regular;
            intzaCustomerFlagValue.Height = 1F;
            intzaCustomerFlagValue.IsBlink = 0;
            intzaCustomerFlagValue.Name = "tbCustomerFlag";
            intzaCustomerFlagValue.Text = "";
            intzaCustomerFlagValue.ValueFormat = fenriVan.Control.NASDAQ.IntzaGrid.FormatType.Integer;
            intzaCustomerFlagValue.Visible = true;
            intzaCustomerFlagValue.Width = 12;
            intzaCustomerFlagValue.X = 88;
            intzaCustomerFlagValue.Y = 0F;
            #endregion row1

            intzaBuyLimit.AdjustFontSize = -1F;
            intzaBuyLimit.Alignment = System.Drawing.StringAlignment.Near;
            intzaBuyLimit.BackColor = System.Drawing.Color.FromArgb(30, 30, 30);
            intzaBuyLimit.Changed = false;
            intzaBuyLimit.FieldType = fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemType.RIC;
            intzaBuyLimit.FontColor = System.Drawing.Color.LightGray;
            intzaBuyLimit.FontStyle = System.Drawing.FontStyle.Regular;
            intzaBuyLimit.Height = 1F;
            intzaBuyLimit.IsBlink = 0;
            intzaBuyLimit.Name = "lbBuyLimit";
            intzaBuyLimit.Text = "Buy Limit";
            intzaBuyLimit.ValueFormat = fenriVan.Control.NASDAQ.IntzaGrid.FormatType.Integer;
            intzaBuyLimit.Visible = true;
            intzaBuyLimit.Width = 11;
            intzaBuyLimit.X = 0;
            intzaBuyLimit.Y = 2F;

            intzaBuyLimitValue.AdjustFontSize = 0F;
            intzaBuyLimitValue.Alignment = System.Drawing.StringAlignment.Near;
            intzaBuyLimitValue.BackColor = System.Drawing.Color.FromArgb(30, 30, 30);
            intzaBuyLimitValue.Changed = false;
            intzaBuyLimitValue.FieldType = fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemType.String;
            intzaBuyLimitValue.FontColor = System.Drawing.Color.Yellow;
            intzaBuyLimitValue.FontStyle = System.Drawing.FontStyle.Regular;
            intzaBuyLimitValue.Height = 1F;
            intzaBuyLimitValue.IsBlink = 0;
            intzaBuyLimitValue.Name = "tbBuyLimit";
            intzaBuyLimitValue.Text = "";
            intzaBuyLimitValue.ValueFormat = fenriVan.Control.NASDAQ.IntzaGrid.FormatType.Integer;
            intzaBuyLimitValue.Visible = true;
            intzaBuyLimitValue.Width = 14;
            intzaBuyLimitValue.X = 11;
            intzaBuyLimitValue.Y = 2F;

            #region row2
            intzaCustomerType.AdjustFontSize = -1F;
            intzaCustomerType.Alignment = System.Drawing.StringAlignment.Near;
            intzaCustomerType.BackColor = System.Drawing.Color.FromArgb(30, 30, 30);
            intzaCustomerType.Changed = false;
            intzaCustomerType.FieldType = fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemType.RIC;
            intzaCustomerType.FontColor = System.Drawing.Color.LightGray;
            intzaCustomerType.FontStyle = System.Drawing.FontStyle.Regular;
            intzaCustomerType.Height = 1F;
            intzaCustomerType.IsBlink = 0;
            intzaCustomerType.Name = "lbCustomerType";
            intzaCustomerType.Text = "Cust Type";
            intzaCustomerType.ValueFormat = fenriVan.Control.NASDAQ.IntzaGrid.FormatType.Integer;
            intzaCustomerType.Visible = true;
            intzaCustomerType.Width = 11;
            intzaCustomerType.X = 0;
            intzaCustomerType.Y = 1F;

            intzaCustomerTypeValue.AdjustFontSize = 0F;
            intzaCustomerTypeValue.Alignment = System.Drawing.StringAlignment.Near;
            intzaCustomerTypeValue.BackColor = System.Drawing.Color.FromArgb(30, 30, 30);
            intzaCustomerTypeValue.Changed = false;
            intzaCustomerTypeValue.FieldType = fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemType.String;
            intzaCustomerTypeValue.FontColor = System.Drawing.Color.Yellow;
            intzaCustomerTypeValue.FontStyle = System.Drawing.FontStyle.Regular;
            intzaCustomerTypeValue.Height = 1F;
            intzaCustomerTypeValue.IsBlink = 0;
            intzaCustomerTypeValue.Name = "tbCustomerType";
            intzaCustomerTypeValue.Text = "";
            intzaCustomerTypeValue.ValueFormat = fenriVan.Control.NASDAQ.IntzaGrid.FormatType.Integer;
            intzaCustomerTypeValue.Visible = true;
            intzaCustomerTypeValue.Width = 14;
            intzaCustomerTypeValue.X = 11;
            intzaCustomerTypeValue.Y = 1F;

            intzaAccountType.AdjustFontSize = -1F;
            intzaAccountType.Alignment = System.Drawing.StringAlignment.Near;
            intzaAccountType.BackColor = System.Drawing.Color.FromArgb(30, 30, 30);
            intzaAccountType.Changed = false;
            intzaAccountType.FieldType = fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemType.RIC;
            intzaAccountType.FontColor = System.Drawing.Color.LightGray;
            intzaAccountType.FontStyle = System.Drawing.FontStyle.Regular;
            intzaAccountType.Height = 1F;
            intzaAccountType.IsBlink = 0;
            intzaAccountType.Name = "lbAccountType";
            intzaAccountType.Text = "Acc Type";
            intzaAccountType.ValueFormat = fenriVan.Control.NASDAQ.IntzaGrid.FormatType.Integer;
            intzaAccountType.Visible = true;
            intzaAccountType.Width = 14;
            intzaAccountType.X = 25;
            intzaAccountType.Y = 1F;

            intzaAccountTypeValue.AdjustFontSize = -1F;
            intzaAccountTypeValue.Alignment = System.Drawing.StringAlignment.Near;
            intzaAccountTypeValue.BackColor = System.Drawing.Color.FromArgb(30, 30, 30);
            intzaAccountTypeValue.Changed = false;
            intzaAccountTypeValue.FieldType = fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemType.String;
            intzaAccountTypeValue.FontColor = System.Drawing.Color.Yellow;
            intzaAccountTypeValue.FontStyle = System.Drawing.FontStyle.Regular;
            intzaAccountTypeValue.Height = 1F;
            intzaAccountTypeValue.IsBlink = 0;
            intzaAccountTypeValue.Name = "tbAccountType";
            intzaAccountTypeValue.Text = "";
            intzaAccountTypeValue.ValueFormat = fenriVan.Control.NASDAQ.IntzaGrid.FormatType.Integer;
            intzaAccountTypeValue.Visible = true;
            intzaAccountTypeValue.Width = 14;
            intzaAccountTypeValue.X = 39;
            intzaAccountTypeValue.Y = 1F;

            intzaCreditType.AdjustFontSize = -1F;
            intzaCreditType.Alignment = System.Drawing.StringAlignment.Near;
            intzaCreditType.BackColor = System.Drawing.Color.FromArgb(30, 30, 30);
            intzaCreditType.Changed = false;
            intzaCreditType.FieldType = fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemType.RIC;
            intzaCreditType.FontColor = System.Drawing.Color.LightGray;
            intzaCreditType.FontStyle = System.Drawing.FontStyle.Regular;
            intzaCreditType.Height = 1F;
            intzaCreditType.IsBlink = 0;
            intzaCreditType.Name = "lbCreditType";
            intzaCreditType.Text = "Credit Type";
            intzaCreditType.ValueFormat = fenriVan.Control.NASDAQ.IntzaGrid.FormatType.Integer;
            intzaCreditType.Visible = true;
            intzaCreditType.Width = 10;
            intzaCreditType.X = 53;
            intzaCreditType.Y = 1F;

            intzaCreditTypeValue.AdjustFontSize = -1F;
            intzaCreditTypeValue.Alignment = System.Drawing.StringAlignment.Near;
            intzaCreditTypeValue.BackColor = System.Drawing.Color.FromArgb(30, 30, 30);
            intzaCreditTypeValue.Changed = false;
            intzaCreditTypeValue.FieldType = fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemType.String;
            intzaCreditTypeValue.FontColor = System.Drawing.Color.Yellow;
            intzaCreditTypeValue.FontStyle = System.Drawing.FontStyle.Regular;
            intzaCreditTypeValue.Height = 1F;
            intzaCreditTypeValue.IsBlink = 0;
            intzaCreditTypeValue.Name = "tbCreditType";
            intzaCreditTypeValue.Text = "";
            intzaCreditTypeValue.ValueFormat = fenriVan.Control.NASDAQ.IntzaGrid.FormatType.Integer;
            intzaCreditTypeValue.Visible = true;
            intzaCreditTypeValue.Width = 12;
            intzaCreditTypeValue.X = 63;
            intzaCreditTypeValue.Y = 1F;

            intzaCreantOverCredit.AdjustFontSize = -1F;
            intzaCreantOverCredit.Alignment = System.Drawing.StringAlignment.Near;
            intzaCreantOverCredit.BackColor = System.Drawing.Color.FromArgb(30, 30, 30);
            intzaCreantOverCredit.Changed = false;
            intzaCreantOverCredit.FieldType = fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemType.RIC;
            intzaCreantOverCredit.FontColor = System.Drawing.Color.LightGray;
            intzaCreantOverCredit.FontStyle = System.Drawing.FontStyle.Regular;
            intzaCreantOverCredit.Height = 1F;
            intzaCreantOverCredit.IsBlink = 0;
            intzaCreantOverCredit.Name = "lbCantOverCredit";
            intzaCreantOverCredit.Text = "Can't Over Credit";
            intzaCreantOverCredit.ValueFormat = fenriVan.Control.NASDAQ.IntzaGrid.FormatType.Integer;
            intzaCreantOverCredit.Visible = true;
            intzaCreantOverCredit.Width = 13;
            intzaCreantOverCredit.X = 75;
            intzaCreantOverCredit.Y = 1F;

            intzaCreantOverCreditValue.AdjustFontSize = 0F;
            intzaCreantOverCreditValue.Alignment = System.Drawing.StringAlignment.Near;
            intzaCreantOverCreditValue.BackColor = System.Drawing.Color.FromArgb(30, 30, 30);
            intzaCreantOverCreditValue.Changed = false;
            intzaCreantOverCreditValue.FieldType = fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemType.String;
            intzaCreantOverCreditValue.FontColor = System.Drawing.Color.Yellow;
            intzaCreantOverCreditValue.FontStyle = System.Drawing.FontStyle.Regular;
            intzaCreantOverCreditValue.Height = 1F;
            intzaCreantOverCreditValue.IsBlink = 0;
            intzaCreantOverCreditValue.Name = "tbCantOverCredit";
            intzaCreantOverCreditValue.Text = "";
            intzaCreantOverCreditValue.ValueFormat = fenriVan.Control.NASDAQ.IntzaGrid.FormatType.Integer;
            intzaCreantOverCreditValue.Visible = true;
            intzaCreantOverCreditValue.Width = 12;
            intzaCreantOverCreditValue.X = 88;
            intzaCreantOverCreditValue.Y = 1F;
            #endregion row2
            #region row3...
            intzaHighLimit.AdjustFontSize = -1F;
            intzaHighLimit.Alignment = System.Drawing.StringAlignment.Near;
            intzaHighLimit.BackColor = System.Drawing.Color.FromArgb(30, 30, 30);
            intzaHighLimit.Changed = false;
            intzaHighLimit.FieldType = fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemType.RIC;
            intzaHighLimit.FontColor = System.Drawing.Color.LightGray;
            intzaHighLimit.FontStyle = System.Drawing.FontStyle.Regular;
            intzaHighLimit.Height = 1F;
            intzaHighLimit.IsBlink = 0;
            intzaHighLimit.Name = "lbHighLimit";
            intzaHighLimit.Text = "High Limit";
            intzaHighLimit.ValueFormat = fenriVan.Control.NASDAQ.IntzaGrid.FormatType.Integer;
            intzaHighLimit.Visible = true;
            intzaHighLimit.Width = 14;
            intzaHighLimit.X = 25;
            intzaHighLimit.Y = 2F;

            intzaHighLimitValue.AdjustFontSize = 0F;
            intzaHighLimitValue.Alignment = System.Drawing.StringAlignment.Near;
            intzaHighLimitValue.BackColor = System.Drawing.Color.FromArgb(30, 30, 30);
            intzaHighLimitValue.Changed = false;
            intzaHighLimitValue.FieldType = fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemType.String;
            intzaHighLimitValue.FontColor = System.Drawing.Color.Yellow;
            intzaHighLimitValue.FontStyle = System.Drawing.FontStyle.Regular;
            intzaHighLimitValue.Height = 1F;
            intzaHighLimitValue.IsBlink = 0;
            intzaHighLimitValue.Name = "tbHighLimit";
            intzaHighLimitValue.Text = "";
            intzaHighLimitValue.ValueFormat = fenriVan.Control.NASDAQ.IntzaGrid.FormatType.Integer;
            intzaHighLimitValue.Visible = true;
            intzaHighLimitValue.Width = 14;
            intzaHighLimitValue.X = 39;
            intzaHighLimitValue.Y = 2F;

            intzaCreditLine.AdjustFontSize = -1F;
            intzaCreditLine.Alignment = System.Drawing.StringAlignment.Near;
            intzaCreditLine.BackColor = System.Drawing.Color.FromArgb(30, 30, 30);
            intzaCreditLine.Changed = false;
            intzaCreditLine.FieldType = fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemType.RIC;
            intzaCreditLine.FontColor = System.Drawing.Color.LightGray;
            intzaCreditLine.FontStyle = System.Drawing.FontStyle.Regular;
            intzaCreditLine.Height = 1F;
            intzaCreditLine.IsBlink = 0;
            intzaCreditLine.Name = "lbCreditLine";
            intzaCreditLine.Text = "Credit Line";
            intzaCreditLine.ValueFormat = fenriVan.Control.NASDAQ.IntzaGrid.FormatType.Integer;
            intzaCreditLine.Visible = true;
            intzaCreditLine.Width = 10;
            intzaCreditLine.X = 53;
            intzaCreditLine.Y = 2F;

            intzaCreditLineValue.AdjustFontSize = 0F;
            intzaCreditLineValue.Alignment = System.Drawing.StringAlignment.Near;
            intzaCreditLineValue.BackColor = System.Drawing.Color.FromArgb(30, 30, 30);
            intzaCreditLineValue.Changed = false;
            intzaCreditLineValue.FieldType = fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemType.String;
            intzaCreditLineValue.FontColor = System.Drawing.Color.Yellow;
            intzaCreditLineValue.FontStyle = System.Drawing.FontStyle.Regular;
            intzaCreditLineValue.Height = 1F;
            intzaCreditLineValue.IsBlink = 0;
            intzaCreditLineValue.Name = "tbCreditLine";
            intzaCreditLineValue.Text = "";
            intzaCreditLineValue.ValueFormat = fenriVan.Control.NASDAQ.IntzaGrid.FormatType.Integer;
            intzaCreditLineValue.Visible = true;
            intzaCreditLineValue.Width = 12;
            intzaCreditLineValue.X = 63;
            intzaCreditLineValue.Y = 2F;

            intzaEquity.AdjustFontSize = -1F;
            intzaEquity.Alignment = System.Drawing.StringAlignment.Near;
            intzaEquity.BackColor = System.Drawing.Color.FromArgb(30, 30, 30);
            intzaEquity.Changed = false;
            intzaEquity.FieldType = fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemType.RIC;
            intzaEquity.FontColor = System.Drawing.Color.LightGray;
            intzaEquity.FontStyle = System.Drawing.FontStyle.Regular;
            intzaEquity.Height = 1F;
            intzaEquity.IsBlink = 0;
            intzaEquity.Name = "lbEquity";
            intzaEquity.Text = "Equity";
            intzaEquity.ValueFormat = fenriVan.Control.NASDAQ.IntzaGrid.FormatType.Integer;
            intzaEquity.Visible = true;
            intzaEquity.Width = 13;
            intzaEquity.X = 75;
            intzaEquity.Y = 2F;

            intzaEquityValue.AdjustFontSize = 0F;
            intzaEquityValue.Alignment = System.Drawing.StringAlignment.Near;
            intzaEquityValue.BackColor = System.Drawing.Color.FromArgb(30, 30, 30);
            intzaEquityValue.Changed = false;
            intzaEquityValue.FieldType = fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.ItemType.String;
            intzaEquityValue.FontColor = System.Drawing.Color.Yellow;
            intzaEquityValue.FontStyle = System.Drawing.FontStyle.Regular;
            intzaEquityValue.Height = 1F;
            intzaEquityValue.IsBlink = 0;
            intzaEquityValue.Name = "tbEquity";
            intzaEquityValue.Text = "";
            intzaEquityValue.ValueFormat = fenriVan.Control.NASDAQ.IntzaGrid.FormatType.Integer;
            intzaEquityValue.Visible = true;
            intzaEquityValue.Width = 12;
            intzaEquityValue.X = 88;
            intzaEquityValue.Y = 2F;
            #endregion row3...

            this.intzaInfoHeader.Items.Add(intzaCustName);
            this.intzaInfoHeader.Items.Add(intzaCustNameValue);
            this.intzaInfoHeader.Items.Add(intzaTrader);
            this.intzaInfoHeader.Items.Add(intzaTraderValue);
            this.intzaInfoHeader.Items.Add(intzaCustomerFlag);
            this.intzaInfoHeader.Items.Add(intzaCustomerFlagValue);
            this.intzaInfoHeader.Items.Add(intzaBuyLimit);
            this.intzaInfoHeader.Items.Add(intzaBuyLimitValue);
            this.intzaInfoHeader.Items.Add(intzaCustomerType);
            this.intzaInfoHeader.Items.Add(intzaCustomerTypeValue);
            this.intzaInfoHeader.Items.Add(intzaAccountType);
            this.intzaInfoHeader.Items.Add(intzaAccountTypeValue);
            this.intzaInfoHeader.Items.Add(intzaCreditType);
            this.intzaInfoHeader.Items.Add(intzaCreditTypeValue);
            this.intzaInfoHeader.Items.Add(intzaCreantOverCredit);
            this.intzaInfoHeader.Items.Add(intzaCreantOverCreditValue);
            this.intzaInfoHeader.Items.Add(intzaHighLimit);
            this.intzaInfoHeader.Items.Add(intzaHighLimitValue);
            this.intzaInfoHeader.Items.Add(intzaCreditLine);
            this.intzaInfoHeader.Items.Add(intzaCreditLineValue);
            this.intzaInfoHeader.Items.Add(intzaEquity);
            this.intzaInfoHeader.Items.Add(intzaEquityValue);
            this.intzaInfoHeader.LineColor = System.Drawing.Color.Red;
            this.intzaInfoHeader.Location = new System.Drawing.Point(13, 38);
            this.intzaInfoHeader.Margin = new System.Windows.Forms.Padding(1);
            this.intzaInfoHeader.Name = "intzaInfoHeader";
            this.intzaInfoHeader.Size = new System.Drawing.Size(691, 71);
            this.intzaInfoHeader.TabIndex = 70;
            this.intzaInfoHeader.TabStop = false;
            #endregion intzaHeader

            #region tool strip
            this.tStripMain.BackColor = Color.FromArgb(30, 30, 30);
            this.tStripMain.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden;
            this.tStripMain.ImageScalingSize = new System.Drawing.Size(20, 20);
            this.tStripMain.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
                this.tsbtnPrint, this.tsbtnPortManHelp, this.tsCbSubSelect});
            this.tStripMain.Location = new System.Drawing.Point(0, 0);
            this.tStripMain.Name = "tStripMain";
            this.tStripMain.Padding = new System.Windows.Forms.Padding(1, 2, 1, 4);
            this.tStripMain.RenderMode = System.Windows.Forms.ToolStripRenderMode.System;
            this.tStripMain.Size = new System.Drawing.Size(1151, 34);
            this.tStripMain.TabIndex = 20;

            #region Controls Right
            this.tsbtnPrint.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right;
            this.tsbtnPrint.BackColor = Color.FromArgb(30, 30, 30);
            this.tsbtnPrint.ForeColor = System.Drawing.Color.LightGray;
            this.tsbtnPrint.Image = ((System.Drawing.Image)(resources.GetObject("tsbtnPrint.Image")));
            this.tsbtnPrint.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.tsbtnPrint.Name = "tsbtnPrint";
            this.tsbtnPrint.Size = new System.Drawing.Size(63, 25);
            this.tsbtnPrint.Text = "Print";
            this.tsbtnPrint.Click += new System.EventHandler(this.tsbtnPrint_Click);

            this.tsbtnPortManHelp.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right;
            this.tsbtnPortManHelp.ForeColor = System.Drawing.Color.LightGray;
            this.tsbtnPortManHelp.Image = ((System.Drawing.Image)(resources.GetObject("tsbtnPortManHelp.Image")));
            this.tsbtnPortManHelp.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.tsbtnPortManHelp.Name = "tsbtnPortManHelp";
            this.tsbtnPortManHelp.Padding = new System.Windows.Forms.Padding(0, 0, 5, 0);
            this.tsbtnPortManHelp.Size = new System.Drawing.Size(70, 25);
            this.tsbtnPortManHelp.Text = "Help";
            this.tsbtnPortManHelp.ToolTipText = "Portfolio Management Help Online";
            this.tsbtnPortManHelp.Click += new System.EventHandler(this.tsbtnPortManHelp_Click);
            #endregion Controls Right

            #region Controls Left
            this.tsCbSubSelect.AutoSize = false;
            this.tsCbSubSelect.BackColor = Color.FromArgb(30, 30, 30);
            this.tsCbSubSelect.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.tsCbSubSelect.ForeColor = System.Drawing.Color.LightGray;
            this.tsCbSubSelect.Margin = new System.Windows.Forms.Padding(5, 0, 1, 0);
            this.tsCbSubSelect.Name = "tsCbSubSelect";
            this.tsCbSubSelect.Size = new System.Drawing.Size(239, 28);
            #endregion Controls Left
            #endregion tool strip

            this.intzaSumReport.AllowDrop = true;
            this.intzaSumReport.BackColor = Color.FromArgb(40, 40, 40);
            this.intzaSumReport.CanBlink = true;
            this.intzaSumReport.CanDrag = false;
            this.intzaSumReport.CanGetMouseMove = false;
        }
    }
}
