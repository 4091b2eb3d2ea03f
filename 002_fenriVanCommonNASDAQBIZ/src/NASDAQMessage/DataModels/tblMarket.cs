/*
 * Holds a market's numeric code, name and description, with no logic.
 */
using System.ComponentModel.DataAnnotations;
using fenriVan.Agents;

namespace fenriVan.Common.NASDAQ.BIZ.NASDAQMessage.DataModels
{
    public class tblMarket
    {
        /// <summary>
        /// A long is never null, so a default 0 still passes this check.
        /// </summary>
        [Required]
        public long sMarketCode { get; set; }
        public string sMarketName { get; set; }
        public string sMarketDescription { get; set; }
    }
}
