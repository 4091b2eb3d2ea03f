/*
 * Holds aggregate trading statistics for one market as plain settable properties, with no
 * validation or logic. Counts use int or long, and money amounts use decimal.
 */
using System.ComponentModel.DataAnnotations;
using fenriVan.Agents;

namespace fenriVan.Common.NASDAQ.BIZ.NASDAQMessage.DataModels
{
    public class tblMarketInfo
    {
        /// <summary>
        /// sPrikey is the only string member and carries no Required attribute, so it can stay
        /// null.
        /// </summary>
        public string sPrikey { get; set; }
        /// <summary>
        /// Each category comes as a pair: volume as long and value as decimal.
        /// </summary>
        public long iMainAccVolume { get; set; }
        public decimal nmrMainAccValue { get; set; }
        public long iForeignAccVolume { get; set; }
        public decimal nmrForeignAccValue { get; set; }
        public long iBiglotAccVolume { get; set; }
        public decimal nmrBiglotAccValue { get; set; }
        public long iOddlotAccVolume { get; set; }
        public decimal nmrOddlotAccValue { get; set; }
        /// <summary>
        /// iTotalTrades is an int, while iTotalSharesTraded and the up and down volume totals are
        /// long.
        /// </summary>
        public int iTotalTrades { get; set; }
        public long iTotalSharesTraded { get; set; }
        public decimal nmrTotalValuesTraded { get; set; }
        public long iUpVolume { get; set; }
        public long iDownVolume { get; set; }
        public int iAdvances { get; set; }
        public int iDeclines { get; set; }
        public int iNoChange { get; set; }
        public long iSecurityUp { get; set; }
        public long iSecurityDown { get; set; }
        public int iTick { get; set; }
        public decimal nmrTrin { get; set; }
        public int iComparePriceUp { get; set; }
        public int iComparePriceDown { get; set; }

    }
}
