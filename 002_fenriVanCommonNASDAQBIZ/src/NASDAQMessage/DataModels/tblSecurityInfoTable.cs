/*
 * Holds one record of per-security fields as public auto-properties with no logic of its own, so
 * it only carries values between the code that fills it and the code that reads it. Nothing here
 * checks ranges or how fields relate, such as whether a price lies between the two limit
 * properties, so readers get whatever was last assigned. A new instance starts with null strings,
 * zero numbers and false flags, except for dtLastUpdate, which is set when the object is
 * constructed.
 */
using System;

namespace fenriVan.Common.NASDAQ.BIZ.NASDAQMessage.DataModels
{
    public class tblSecurityInfoTable
    {
        public int iOrderBookNO { get; set; }
        public string sSymbol { get; set; }
        public string sFullName { get; set; }
        public string sFinancialProduct { get; set; }
        public string sMarketId { get; set; }
        public string sSectorCode { get; set; }
        public string sIndustryCode { get; set; }
        public bool bIsEnabled { get; set; }
        /// <summary>
        /// The date-like values here and below are plain strings with no parsing or format
        /// enforced, so any comparison or ordering of them works on text unless a caller parses
        /// them first.
        /// </summary>
        public string sValidFromDate { get; set; }
        public string sValidToDate { get; set; }
        /// <summary>
        /// Prices are decimals, so they keep exact base-10 values; iDecimalInPrice is a separate
        /// int, and nothing in this class rounds prices to it.
        /// </summary>
        public decimal nmrClosingPrice { get; set; }
        public decimal nmrUpperPriceLimit { get; set; }
        public decimal nmrLowerPriceLimit { get; set; }
        public int iRoundLot { get; set; }
        public bool bIsOddLot { get; set; }
        public bool bStabilizeFlag { get; set; }
        public bool bAllowShortSell { get; set; }
        public bool bAllowShortSellOnNvdr { get; set; }
        /// <summary>
        /// Unlike the bool permission properties around it, this is an int, so it can hold values
        /// other than on or off, and nothing here limits its range.
        /// </summary>
        public int iAllowNvdr { get; set; }
        public string sSuspendDate { get; set; }
        public string sClosingDate { get; set; }
        public bool bIsValidForTrading { get; set; }
        public decimal nmrLastTradePrice { get; set; }
        public string sBenefitSign { get; set; }
        public bool bDelistFlag { get; set; }
        public bool bNewListStockFlag { get; set; }
        public string sDesignated { get; set; }
        public int iVisibilityType { get; set; }
        public string sNotificationType { get; set; }
        public bool bNpgFlag { get; set; }

        public decimal nmrIpoPrice { get; set; }
        public decimal nmrParValue { get; set; }
        public string sNonCompliance { get; set; }
        public bool bSplitFlag { get; set; }

        public string sTurnOverFlag { get; set; }
        public string sTurnOverStart { get; set; }
        public string sTurnOverEnd { get; set; }
        public bool bNewsFlag { get; set; }

        public string sDisplayFlag { get; set; }
        public string sCheckSpread { get; set; }
        public int iMarginRate { get; set; }
        /// <summary>
        /// Accumulated volumes and this value use long, while deal counts use int, so a deal count
        /// above int.MaxValue would overflow where a volume would not.
        /// </summary>
        public long iMktCapital { get; set; }
        public decimal nmrLastSalePrice { get; set; }
        public string sLastSaleSide { get; set; }
        public decimal nmrHighPrice { get; set; }
        public decimal nmrLowPrice { get; set; }
        public decimal nmrProjectedOpen { get; set; }
        public long iProjectedOpenVolume { get; set; }
        public decimal nmrProjectedClose { get; set; }
        public long iProjectedCloseVolume { get; set; }
        public decimal nmrOpenPrice1 { get; set; }
        public decimal nmrOpenPrice2 { get; set; }
        public string sComparePrice { get; set; }
        public int iDeal { get; set; }
        public long iAccvolume { get; set; }
        public decimal nmrAccvalue { get; set; }
        public int iDealInBiglot { get; set; }
        public long iBiglotAccVolume { get; set; }
        public decimal nmrBiglotAccValue { get; set; }
        public int iDealInOddlot { get; set; }
        public long iOddlotAccVolume { get; set; }
        public decimal nmrOddlotAccvalue { get; set; }
        public int iBuyDeals { get; set; }
        public long iBuyVolume { get; set; }
        public int iSellDeals { get; set; }
        public long iSellVolume { get; set; }
        public long iOpenVolume1 { get; set; }
        public long iOpenVolume2 { get; set; }
        public long iCloseVolume { get; set; }
        public long iTotalSharesTraded { get; set; }
        public decimal nmrTotalValuesTraded { get; set; }
        public long iCrdtBalVolume { get; set; }
        public decimal nmrBrkcls { get; set; }
        public string sUpDownFlag { get; set; }
        public string sHaltFlag { get; set; }
        public string sSuspend { get; set; }
        public string sOrderbookState { get; set; }
        /// <summary>
        /// The initializer runs once per construction and uses local time, so the value records
        /// when the object was created and does not change when other properties are set later
        /// unless a caller assigns it.
        /// </summary>
        public DateTime dtLastUpdate { get; set; } = DateTime.Now;
        /// <summary>
        /// Despite the prefix shared with the decimal properties, this is a long and takes whole
        /// numbers only.
        /// </summary>
        public long nmrVolumeCeiling { get; set; }
        public bool bCanOverPosition { get; set; }
        public string sNotSettlement { get; set; }
        public decimal nmr5DaysHighPrice { get; set; }
        public decimal nmr5DaysLowPrice { get; set; }
        public long i5DaysAvgVol { get; set; }
        public decimal nmr5DaysAvgVal { get; set; }
        public int iDecimalInPrice { get; set; }
        public string sOriginatesFrom { get; set; }
        public string sStatus { get; set; }
        public int iOptionType { get; set; }
        public bool bLongOrderFlag { get; set; }
        public int iMarketCode { get; set; }
        /// <summary>
        /// Without an initializer this starts at DateTime.MinValue, which is the only way to tell
        /// that it was never assigned.
        /// </summary>
        public DateTime dtNotationDate { get; set; }
        public string sShortSellTickSign { get; set; }
        public bool bUndisclosedFlag { get; set; }
    }
}
