/*
 * Holds one order book's bid and ask ladder as flat properties, ten price levels per side, with
 * each level's price stored as long and its quantity as int. The class only holds data: nothing
 * here fills, orders or checks the levels. iOrderBookID is the only member with a DataAnnotations
 * attribute.
 */
using System.ComponentModel.DataAnnotations;

namespace fenriVan.Common.NASDAQ.BIZ.NASDAQMessage.DataModel
{
	public class MarketByPriceData
	{
		[Required]
		public int iOrderBookID { get; set; }
		public int iMaximumPrice { get; set; }

		/// <summary>
		/// Level 1 starts the ladder, and levels 2 to 10 repeat the same four fields. There is no
		/// array or indexer, so code that walks the levels must name each numbered property.
		/// </summary>
		public long iBidPrice1 { get; set; }
		public int iBidQty1 { get; set; }
		public long iAskPrice1 { get; set; }
		public int iAskQty1 { get; set; }

		public long iBidPrice2 { get; set; }
		public int iBidQty2 { get; set; }
		public long iAskPrice2 { get; set; }
		public int iAskQty2 { get; set; }

		public long iBidPrice3 { get; set; }
		public int iBidQty3 { get; set; }
		public long iAskPrice3 { get; set; }
		public int iAskQty3 { get; set; }

		public long iBidPrice4 { get; set; }
		public int iBidQty4 { get; set; }
		public long iAskPrice4 { get; set; }
		public int iAskQty4 { get; set; }

		public long iBidPrice5 { get; set; }
		public int iBidQty5 { get; set; }
		public long iAskPrice5 { get; set; }
		public int iAskQty5 { get; set; }

		public long iBidPrice6 { get; set; }
		public int iBidQty6 { get; set; }
		public long iAskPrice6 { get; set; }
		public int iAskQty6 { get; set; }

		public long iBidPrice7 { get; set; }
		public int iBidQty7 { get; set; }
		public long iAskPrice7 { get; set; }
		public int iAskQty7 { get; set; }

		public long iBidPrice8 { get; set; }
		public int iBidQty8 { get; set; }
		public long iAskPrice8 { get; set; }
		public int iAskQty8 { get; set; }

		public long iBidPrice9 { get; set; }
		public int iBidQty9 { get; set; }
		public long iAskPrice9 { get; set; }
		public int iAskQty9 { get; set; }

		public long iBidPrice10 { get; set; }
		public int iBidQty10 { get; set; }
		public long iAskPrice10 { get; set; }
		public int iAskQty10 { get; set; }
	}
}
