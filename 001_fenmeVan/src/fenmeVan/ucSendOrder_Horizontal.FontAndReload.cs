/*
 * Rescales every control in this order-entry strip to a newly assigned font and then lays the
 * strip out again. Assigning BarTradeFont rebuilds the allControls list and calls AdjustFontSize,
 * which works out how far the font size changed, applies that change to each collected control and
 * grows panels and inputs by whole pixels. It then repositions controls left to right from their
 * labels, or right to left from fixed anchors. Sizes must change before positions, because each
 * placement reads the Right or Left of a control it has just resized. The font change and reload
 * requests are also passed to ViewOrderBoxHorizontal.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.Xml.Linq;
using System.Web.Services.Description;
using System.Runtime.CompilerServices;
using System.Web;
using FlatComboExample.NetFX;
using FlatNumericUpDownExample;
using FlatDateTimePickerExample;

using Common.NASDAQ.BIZ;
using Message.NASDAQ.BIZ;
using Configuration.NASDAQ.BIZ;
using fenriVan.Control.NASDAQ.IntzaGrid;
using fenriVan.BarTrade.NASDAQ.User_Control;

using Microsoft.Web.WebView2.Core;
using Microsoft.Web.WebView2.WinForms;
using Newtonsoft.Json;

namespace fenmeVan
{
    public partial class ucSendOrder_Horizontal : UserControl
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void AdjustFontSize(Font font)
        {
            try
            {
                // The change is measured against cbAccount's current font, so choosing 12pt while
                // cbAccount is at 9pt gives deltaSize 3.
                float deltaSize = font.Size - cbAccount.Font.Size;
                foreach (var item in allControls)
                {
                    // Every branch adds deltaSize to the control's own current size, so controls
                    // keep their size differences from each other. The two-argument Font
                    // constructor also gives a regular style.
                    if(item.GetType() == typeof(FlatNumericUpDown))
                    {
                        if (item.Name == nudVolume.Name)
                            ((FlatNumericUpDown)item).Font = new Font(font.Name, item.Font.Size + (deltaSize), FontStyle.Regular);
                        else
                            ((FlatNumericUpDown)item).Font = new Font(font.Name, item.Font.Size + (deltaSize), FontStyle.Regular);
                    }
                    else if (item.Name == tbIceberg.Name)
                        item.Font = new Font(font.Name, item.Font.Size + (deltaSize));
                    else
                        item.Font = new Font(font.Name, item.Font.Size + (deltaSize));
                }
                // Repaints these controls so they draw with the new font.
                nudPrice.Invalidate();
                nudVolume.Invalidate();
                panelEquity.Invalidate();

                // The cast truncates toward zero, so a delta of 2.5 becomes 2 and -1.5 becomes -1.
                // The width factors of 4 and 8 are applied to this whole-pixel value.
                var increment = (int)deltaSize;
                panelTop.Height = panelTop.Height + increment;
                cbAccount.Width = cbAccount.Width + (increment * 4);

                picBrokerLogo.Size = new Size(picBrokerLogo.Width + increment, picBrokerLogo.Height + increment);

                btnLogout.Size = new Size(btnLogout.Width + increment, btnLogout.Height + increment);

                // p holds the right edge of the control just placed. The next control starts 4 px
                // after it when it follows its own label, or 20 px after it when a new group
                // starts. Each control is centred vertically in panelTop: a panel 30 high and a
                // control 20 high give Y = 5.
                var p = this.lbAccount.Right;
                this.lbAccount.Location = new Point(lbAccount.Location.X, (panelTop.Height - lbAccount.Height) / 2);
                this.cbAccount.Location = new Point(p + 4, (panelTop.Height - cbAccount.Height) / 2);

                p = cbAccount.Right;
                this.lbBuyLimit.Location = new System.Drawing.Point(p + 20, (panelTop.Height - lbBuyLimit.Height) / 2);
                p = this.lbBuyLimit.Right;
                this.tbBuyLimit.Location = new System.Drawing.Point(p + 4, (panelTop.Height - tbBuyLimit.Height) / 2);

                p = this.tbBuyLimit.Right;
                this.lbOnHand.Location = new System.Drawing.Point(p + 20, (panelTop.Height - lbOnHand.Height) / 2);
                p = this.lbOnHand.Right;
                this.tbOnHand.Location = new System.Drawing.Point(p + 4, (panelTop.Height - tbOnHand.Height) / 2);

                //Calculate Alignment
                p = this.tbOnHand.Right;

                // The header buttons are chained leftward from lbRealtime with 5 px gaps. If
                // lbRealtime.Left is 800 and btnLogout is 30 wide, btnLogout.Left becomes 765, and
                // the next button is placed from that value.
                int lastLeft = 0;
                lastLeft = lbRealtime.Left;
                btnLogout.Left = lastLeft - btnLogout.Width - 5;
                lastLeft = this.btnLogout.Left;
                picBrokerLogo.Left = lastLeft - picBrokerLogo.Width - 5;
                lastLeft = this.picBrokerLogo.Left;
                btnPortfolio.Left = lastLeft - btnPortfolio.Width - 5;
                lastLeft = btnPortfolio.Left;
                btnViewOrder.Left = lastLeft - btnViewOrder.Width - 5;
                lastLeft = btnViewOrder.Left;
                btnReload.Left = lastLeft - btnReload.Width - 5;
                lastLeft = btnReload.Left;

                // With increment 2, cbStock, nudVolume and the other inputs become 16 px wider,
                // and cbSide becomes 8 px wider.
                this.panelEquity.Height = panelEquity.Height + increment;
                cbSide.Width = cbSide.Width + (increment * 4);
                cbStock.Width = cbStock.Width + (increment * 8);
                nudVolume.Width = nudVolume.Width + (increment * 8);
                nudPrice.Width = nudPrice.Width + (increment * 8);
                cbPriceCondition.Width = cbPriceCondition.Width + (increment * 8);
                numericUpDown1.Width = numericUpDown1.Width + (increment * 8);
                textBox1.Width = textBox1.Width + (increment * 8);

                // In the equity row only X changes and each control keeps its Y. Inputs start
                // exactly at their label's right edge.
                p = this.lbSide.Right;
                cbSide.Location = new System.Drawing.Point(p, cbSide.Location.Y);
                p = this.cbSide.Right;
                lbStock.Location = new Point(p + 20, lbStock.Location.Y);
                p = this.lbStock.Right;
                cbStock.Location = new Point(p, cbStock.Location.Y);
                p = cbStock.Right;
                chkNVDR.Location = new Point(p+20, chkNVDR.Location.Y);
                p = chkNVDR.Right;
                this.lbVolume.Location = new Point(p + 20, lbVolume.Location.Y);
                p = this.lbVolume.Right;
                nudVolume.Location = new System.Drawing.Point(p, nudVolume.Location.Y);
                p = this.nudVolume.Right;
                this.lbPrice.Location = new Point(p + 20, lbPrice.Location.Y);
                p = this.lbPrice.Right;
                nudPrice.Location = new System.Drawing.Point(p, nudPrice.Location.Y);
                p = nudPrice.Right;
                cbPriceCondition.Location = new Point(p + 5, cbPriceCondition.Location.Y);
                p = cbPriceCondition.Right;
                // Centres the taller button on cbPriceCondition: a button 26 high beside a combo
                // 20 high gives r3 = 3, which lifts the button 3 px.
                var r3 = (btnMoreCondition.Height - cbPriceCondition.Height)/2;
                btnMoreCondition.Location = new Point(p + 5, cbPriceCondition.Location.Y - r3);
                p = this.btnMoreCondition.Right;
                tbPincode.Width = tbPincode.Width + (increment * 8);

                // The right-hand group is chained leftward from the panel's width with 5 px gaps.
                // lbPin touches tbPincode with no gap and takes its Y from lbSide.
                lastLeft = panelEquity.Width;
                var r5 = (btnClear.Height - cbPriceCondition.Height)/2;
                this.btnClear.Location = new Point(lastLeft - btnClear.Width - 5, cbPriceCondition.Location.Y - r5);
                lastLeft = btnClear.Left;
                var r6 = (btnSend.Height - cbPriceCondition.Height) / 2;
                this.btnSend.Location = new Point(lastLeft - btnSend.Width - 5, cbPriceCondition.Location.Y -r6);
                lastLeft = btnSend.Left;
                var r7 = (tbPincode.Height - cbPriceCondition.Height) / 2;
                this.tbPincode.Location = new Point(lastLeft - tbPincode.Width - 5, cbPriceCondition.Location.Y - r7);
                lastLeft = tbPincode.Left;
                this.lbPin.Location = new Point(lastLeft - lbPin.Width, lbSide.Location.Y);

                tbIceberg.Width = tbIceberg.Width + (increment * 8);
                cbValidity.Width = cbValidity.Width + (increment * 8);
                dtpValidityDate.Width = dtpValidityDate.Width + (increment * 8);

                // The second-row gap comes from lbAccount's font size minus one, truncated: a 10pt
                // font gives 9 px. The second row sits under nudVolume, nudPrice and
                // cbPriceCondition.
                var hSpacing = (int)lbAccount.Font.Size - 1;
                tbIceberg.Location = new Point(nudVolume.Location.X, nudVolume.Bottom + hSpacing);

                // The label's right edge lines up with lbVolume's, and its bottom sits 2 px above
                // tbIceberg's bottom.
                lbPublic.Left = lbVolume.Right - lbPublic.Width;
                lbPublic.Top = tbIceberg.Bottom - lbPublic.Height - 2;

                cbValidity.Location = new Point(nudPrice.Location.X, nudPrice.Bottom + hSpacing);

                lbCondition.Left = lbPrice.Right- lbCondition.Width;
                lbCondition.Top = cbValidity.Bottom - lbCondition.Height - 2;

                dtpValidityDate.Location = new Point(cbPriceCondition.Location.X, cbPriceCondition.Bottom + hSpacing);

                // Runs only after every size and position above has been set.
                SetResize();
            }
            catch (Exception ex)
            {
                // Changes made before the exception stay in place. Only the error is reported.
                ShowError("AdjustFontSize", ex);
            }
        }
        public Font BarTradeFont
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return barTradeFont; }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                // The list is cleared before it is rebuilt, so no control is collected twice and
                // controls added since the last assignment are included.
                barTradeFont = value;
                allControls.Clear();
                GetAllControls(this.Controls);
                AdjustFontSize(barTradeFont);

                this.ViewOrderBoxHorizontal.BarTradeFont = barTradeFont;
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void btnReload_Click(object sender, EventArgs e)
        {
            try
            {
                // A failed reload is shown through ShowError and is not passed to the caller.
                ViewOrderBoxHorizontal.Reload();
            }
            catch (Exception ex)
            {
                ShowError("btnReload_Click", ex);
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        protected override void Dispose(bool disposing)
        {
            // Disposes the designer components only on an explicit dispose. The base class is
            // always disposed.
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }
    }
}
