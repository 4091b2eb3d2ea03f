/*
 * Extends the base security table with read-only figures derived from its fields: average price,
 * open volume, change, swing, a foreign-stock check, a price scale factor and a short-sell display
 * flag. Each getter recomputes its value from the current base values on every read, so no state
 * is cached.
 */
using System;

namespace fenriVan.Common.NASDAQ.BIZ.NASDAQMessage.DataModel
{
	public class tblSecurityInfo : fenriVan.Common.NASDAQ.BIZ.NASDAQMessage.DataModels.tblSecurityInfoTable
	{
		#region Average Price (ราคาเฉลี่ย)
		public decimal nmrAveragePrice
		{
			get
			{
				decimal nmrAveragePrice = decimal.Zero;
				if (this.iAccvolume > 0)
				{
					// Divides the accumulated value by the accumulated volume and rounds to 2
					// places. For example, 1000.50 / 300 = 3.335, which rounds to 3.34. A volume
					// of zero or less returns 0.
					nmrAveragePrice = Math.Round(this.nmrAccvalue / this.iAccvolume, 2);
				}
				return nmrAveragePrice;
			}
		}
		#endregion
		#region Open Volume (ปริมาณการเปิดการซื้อขาย)
		public long iOpenVolume
		{
			get
			{
				// Adds the close volume to the two open volumes.
				return this.iOpenVolume1 + this.iOpenVolume2 + this.iCloseVolume;
			}
		}
		#endregion

		#region Change Price (ราคาเปรียบเทียบ)
		public decimal nmrChangePrice
		{
			get
			{
				// For example, a last sale of 10.50 and a closing price of 10.00 give 0.50.
				return (this.nmrLastSalePrice - this.nmrClosingPrice);
			}
		}
		#endregion
		#region Change Price % (%ราคาเปรียบเทียบ)
		public decimal nmrChangePricePct
		{
			get
			{
				decimal nmrChangePricePct = decimal.Zero;
				if (this.nmrClosingPrice > decimal.Zero)
				{
					// For example, (10.50 − 10.00) / 10.00 × 100 = 5. A closing price of zero or
					// less returns 0.
					nmrChangePricePct = ((this.nmrLastSalePrice - this.nmrClosingPrice) / this.nmrClosingPrice) * 100;
				}
				return nmrChangePricePct;
			}
		}
		#endregion

		#region Swing (ส่วนต่างราคา)
		public decimal nmrSwing
		{
			get
			{
				return (this.nmrHighPrice - this.nmrLowPrice);
			}
		}
		#endregion
		#region Swing % (%ส่วนต่างราคา)
		public decimal nmrSwingPct
		{
			get
			{
				decimal nmrSwingPct = decimal.Zero;
				if (this.nmrClosingPrice > decimal.Zero)
				{
					// The range is measured against the closing price. For example, a high of 11,
					// a low of 9 and a closing price of 10 give 20.
					nmrSwingPct = ((this.nmrHighPrice - this.nmrLowPrice) / this.nmrClosingPrice) * 100;
				}
				return nmrSwingPct;
			}
		}

		#endregion
		#region IsForeignStock (หลักทรัพย์จดทะเบียนต่างประเทศ)
		public bool IsForeignStock()
		{
			// Only "CSF" and "PSF" return true. Any other value, including null, falls to the
			// default case and returns false.
			switch (this.sFinancialProduct)
			{
				case "CSF":
				case "PSF":
					return true;
				default:
					return false;
			}
		}
		#endregion

		#region DecimalInPrice (จำนวนทศนิยม)
		public double DecimalInPrice
		{
			get
			{
				// Returns 10 raised to iDecimalInPrice. For example, 2 gives 100.0.
				return System.Math.Pow(10, this.iDecimalInPrice);
			}
		}
		#endregion

		#region ShortSellDisplayFlag (ปัจจัยการขายชอร์ต)
		public string ShortSellDisplayFlag
		{
			get
			{
				if (this.bAllowShortSell == true)
				{
					// A tick sign of "T" gives "Y+", "Z" gives "Y" and "" gives "". Any other
					// value, null included, gives "Y".
					switch (this.sShortSellTickSign)
					{
						case ShortSellTickSign.UP_TICK:
							return "Y+";
						case ShortSellTickSign.ZERO_PLUS_TICK:
							return "Y";
						case "":
							return "";
						default:
							return "Y";
					}
				}
				else
				{
					return "";
				}
			}
		}
		public class ShortSellTickSign
		{
			public const string ZERO_PLUS_TICK = "Z";
			public const string UP_TICK = "T";
		}
		#endregion
	}
}
