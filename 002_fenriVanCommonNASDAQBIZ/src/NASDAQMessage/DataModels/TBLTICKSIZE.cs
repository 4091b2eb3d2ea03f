/*
 * Holds one tick size row, giving the tick that applies to an order book for prices from
 * nmrPriceFrom to nmrPriceTo.
 */
using System.Collections.Generic;

using System.Xml.Serialization;
using System.ComponentModel.DataAnnotations;

namespace fenriVan.Common.NASDAQ.BIZ.NASDAQMessage.DataModels
{
    /// <summary>
    /// Tick Size List.
    /// </summary>
    public class tblTickSize
    {
        [Required]
        public int iOrderBookNO { get; set; }
        public decimal nmrTick { get; set; }
        public decimal nmrPriceFrom { get; set; }
        public decimal nmrPriceTo { get; set; }
        public string sUid { get; set; } 
    }
}
