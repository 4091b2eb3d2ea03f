/*
 * Draws a check box's state as a colored square: after normal painting, a 16-by-16 area at the
 * top-left is filled blue when checked, red otherwise.
 */
using System.Windows.Forms;
using System.Drawing.Imaging;
using System.Data.Common;
using System.Xml.Serialization;
using System.Net.Sockets;
using System.Xml.Xsl;
using System.Drawing;

namespace fenriVan.BarTrade.NASDAQ.Custom
{
    public class CustomCheckBox : CheckBox
    {
        public CustomCheckBox()
            : base()
        {
            // UserPaint routes drawing through the OnPaint override below.
            this.SetStyle(ControlStyles.UserPaint, true);
            this.SetStyle(ControlStyles.AllPaintingInWmPaint, true);
        }

        protected override void OnPaint(PaintEventArgs pevent)
        {
            // Base painting comes first, so the square lands on top.
            base.OnPaint(pevent);

            if (this.Checked)
            {
                pevent.Graphics.FillRectangle(new SolidBrush(Color.Blue),
                    new Rectangle(0, 0, 16, 16));
            }
            else
            {
                pevent.Graphics.FillRectangle(new SolidBrush(Color.Red),
                    new Rectangle(0, 0, 16, 16));
            }
        }
    }
}         
