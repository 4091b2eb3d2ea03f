using System;
using System.Windows.Forms;
using fenmeVan;

namespace fenriVan.BarTrade.NASDAQ
{
    /// <summary>
    /// The portfolio window of the horizontal order bar: ucPortfolio filling it. Init loads (or reloads, after an
    /// account switch) the reports; a clicked stock goes on as OnStockChanged. One window at a time
    /// (ApplicationInfo.isOpenPortfolio).
    /// </summary>
    public class frmPortfolio : Form
    {
        public delegate void OnStockChangedHandler(string stock);
        public event OnStockChangedHandler OnStockChanged;

        private ucPortfolio ucPortfolio1;

        public frmPortfolio()
        {
            this.ucPortfolio1 = new ucPortfolio();
            this.ucPortfolio1.Dock = DockStyle.Fill;
            this.ucPortfolio1.OnStockChanged += delegate (string stock) { if (OnStockChanged != null) OnStockChanged(stock); };
            this.Controls.Add(this.ucPortfolio1);
            this.ClientSize = new System.Drawing.Size(900, 480);
            this.Text = "Portfolio";
            this.Load += delegate { ApplicationInfo.isOpenPortfolio = true; };
            this.FormClosed += delegate { ApplicationInfo.isOpenPortfolio = false; };
        }

        public void Init()
        {
            ucPortfolio1.Init();
        }
    }
}
