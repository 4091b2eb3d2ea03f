using System.Drawing;
using System.Windows.Forms;

namespace fenriVan.BarTrade.NASDAQ
{
    /// <summary>
    /// The portfolio window that the horizontal order bar opens (minimal: its portfolio box, ucPortfolio, comes with
    /// its own issue and replaces this body).
    /// </summary>
    public class frmPortfolio : Form
    {
        public delegate void OnStockChangedHandler(string stock);
        public event OnStockChangedHandler OnStockChanged;

        public frmPortfolio()
        {
            Text = "Portfolio";
            ClientSize = new Size(560, 300);
        }

        public void Init()
        {
        }
    }
}
