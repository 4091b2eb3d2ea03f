/*
 * Holds one order book's top five price levels as flat properties keyed by order book number, with
 * each level a decimal bid price, a long bid volume, a decimal ask price and a long ask volume.
 */
using System.ComponentModel.DataAnnotations;

namespace fenriVan.Common.NASDAQ.BIZ.NASDAQMessage.DataModel
{
    public class tblTopPrice5
    {
        /// <summary>
        /// Because an int can never be null, the DataAnnotations Required check accepts any value
        /// here, including an unset 0.
        /// </summary>
        [Required]
        public int iOrderBookNO { get; set; }
        public int iMaximumLevel { get; set; }

        /// <summary>
        /// A level that is never assigned reads as price 0 and volume 0, the default values.
        /// </summary>
        public decimal nmrBidPrice1 { get; set; }
        public long iBidVolume1 { get; set; }

        public decimal nmrAskPrice1 { get; set; }
        public long iAskVolume1 { get; set; }

        public decimal nmrBidPrice2 { get; set; }
        public long iBidVolume2 { get; set; }

        public decimal nmrAskPrice2 { get; set; }
        public long iAskVolume2 { get; set; }

        public decimal nmrBidPrice3 { get; set; }
        public long iBidVolume3 { get; set; }

        public decimal nmrAskPrice3 { get; set; }
        public long iAskVolume3 { get; set; }

        public decimal nmrBidPrice4 { get; set; }
        public long iBidVolume4 { get; set; }

        public decimal nmrAskPrice4 { get; set; }
        public long iAskVolume4 { get; set; }

        public decimal nmrBidPrice5 { get; set; }
        public long iBidVolume5 { get; set; }

        public decimal nmrAskPrice5 { get; set; }
        public long iAskVolume5 { get; set; }
    }
}
