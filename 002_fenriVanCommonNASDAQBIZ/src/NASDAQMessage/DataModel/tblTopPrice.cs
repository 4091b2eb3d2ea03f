/*
 * Holds a ten-level order book snapshot: it inherits the order book number, level count and levels
 * one to five from tblTopPrice5 and adds levels six to ten with the same layout.
 */
namespace fenriVan.Common.NASDAQ.BIZ.NASDAQMessage.DataModel
{
    /// <summary>
    /// Code that needs only five levels can take this type as a tblTopPrice5, since all of the base
    /// properties are inherited unchanged.
    /// </summary>
    public class tblTopPrice: tblTopPrice5
    {
        public decimal nmrBidPrice6 { get; set; }
        public long iBidVolume6 { get; set; }

        public decimal nmrAskPrice6 { get; set; }
        public long iAskVolume6 { get; set; }

        public decimal nmrBidPrice7 { get; set; }
        public long iBidVolume7 { get; set; }

        public decimal nmrAskPrice7 { get; set; }
        public long iAskVolume7 { get; set; }

        public decimal nmrBidPrice8 { get; set; }
        public long iBidVolume8 { get; set; }

        public decimal nmrAskPrice8 { get; set; }
        public long iAskVolume8 { get; set; }

        public decimal nmrBidPrice9 { get; set; }
        public long iBidVolume9 { get; set; }

        public decimal nmrAskPrice9 { get; set; }
        public long iAskVolume9 { get; set; }

        public decimal nmrBidPrice10 { get; set; }
        public long iBidVolume10 { get; set; }

        public decimal nmrAskPrice10 { get; set; }
        public long iAskVolume10 { get; set; }
    }
}
