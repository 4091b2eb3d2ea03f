using System.Drawing;
using System.Windows.Forms;
using fenmeVan;
using fenriVan.BarTrade.NASDAQ.User_Control;
using fenriVan.Common.NASDAQ.BIZ;

namespace fenriVan.BarTrade.NASDAQ
{
    /// <summary>The view-order window of the horizontal order bar: the current account's orders of the day in a view box.</summary>
    public class frmViewOrder : Form
    {
        private readonly ucViewOrder_NewDesign viewOrderBox = new ucViewOrder_NewDesign();

        public frmViewOrder()
        {
            Text = "View Order";
            ClientSize = new Size(560, 300);
            viewOrderBox.Dock = DockStyle.Fill;
            Controls.Add(viewOrderBox);
            Load += delegate { ApplicationInfo.isOpenViewOrder = true; };
            FormClosed += delegate { ApplicationInfo.isOpenViewOrder = false; };
        }

        public void Init()
        {
            viewOrderBox.Init();
        }

        public void ReceiveMessage(IBroadcastMessage message)
        {
            viewOrderBox.ReceiveMessage(message);
        }
    }
}
