using System.Drawing;

namespace fenriVan.BarTrade.NASDAQ.User_Control
{
    /// <summary>The view box of the horizontal order bar: the NewDesign box's orders list, drawn in the bar's font.</summary>
    public class ucViewOrder_Horizontal : ucViewOrder_NewDesign
    {
        private Font _barTradeFont;

        public Font BarTradeFont
        {
            get { return _barTradeFont; }
            set
            {
                _barTradeFont = value;
                if (value != null)
                    Font = value;
            }
        }
    }
}
