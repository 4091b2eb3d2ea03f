/*
 * Holds one row of sector or index market statistics as plain settable properties. There is no
 * logic or validation, so callers fill and read the values directly and nothing keeps them
 * consistent with each other.
 */
using System;
using System.Text.Json;
using System.Text.Json.Serialization;

namespace fenriVan.Common.NASDAQ.BIZ.NASDAQMessage.DataModels
{
    public class tblSectorStat
    {
        #region Properties

        /// <summary>
        /// Both backing fields start as empty strings, so sSectorCode and sIndustryCode read as
        /// empty until assigned, while auto-properties such as sSymbol, sFullName, sSymbolType and
        /// sTick start as null.
        /// </summary>
        string _sSectorCode = string.Empty,
               _sIndustryCode = string.Empty;


        public int iOrderBookNO { get; set; }
        public string sSymbol { get; set; }

        /// <summary>
        /// The setter stores the value as given, so assigning null replaces the empty default.
        /// </summary>
        public string sSectorCode
        {
            get { return _sSectorCode; }

            set { _sSectorCode = value; }
        }

        public string sIndustryCode
        {
            get { return _sIndustryCode; }

            set { _sIndustryCode = value; }
        }
        public string sFullName { get; set; }
        public string sSymbolType { get; set; }
        public decimal nmrPrior { get; set; }
        public decimal nmrValue { get; set; }
        public decimal nmrChange { get; set; }
        public decimal nmrChangePct { get; set; }
        public decimal nmrHigh { get; set; }
        public decimal nmrLow { get; set; }
        public long iAccVolume { get; set; }
        public decimal nmrAccValue { get; set; }
        public long iDeal { get; set; }
        public long iUpVolume { get; set; }
        public long iDownVolume { get; set; }
        public long iUnChangeVolume { get; set; }
        public long iAdvances { get; set; }
        public long iDeclines { get; set; }
        public long iNoChg { get; set; }
        public string sTick { get; set; }
        public decimal dcmOpenValue { get; set; }
        public decimal dcmCloseValue { get; set; }
        
        #endregion

        /// <summary>
        /// Sits outside the Properties region but is still a plain auto-property, reading
        /// DateTime.MinValue until set.
        /// </summary>
        public DateTime dtLastUpdate { get; set; }
    }
}
