using System;

namespace fenriVan.Common.NASDAQ.BIZ.NASDAQMessage.Constants
{
    /// <summary>
    /// Applies only to fields; Display holds a label and Splitter the separator placed between a
    /// code and its label.
    /// </summary>
    [AttributeUsage(AttributeTargets.Field)]
    public class DisplayMember : Attribute

    {
        public string Display;
        /// <summary>
        /// Shared separator for joining a code with its display text, for example "F" and "Trade"
        /// as "F : Trade".
        /// </summary>
        public const string Splitter = " : ";
    }

    /// <summary>
    /// Execution type codes are single characters, digits and letters mixed, compared as strings
    /// rather than numbers.
    /// </summary>
    public class ExecType
    {
        /// <summary>
        /// New
        /// </summary>
        public const string New = "0";

        /// <summary>
        /// Canceled
        /// </summary>
        public const string Canceled = "4";

        /// <summary>
        /// Replaced
        /// </summary>
        public const string Replaced = "5";

        /// <summary>
        /// Rejected
        /// </summary>
        public const string Rejected = "8";

        /// <summary>
        /// Suspended
        /// </summary>
        public const string Suspended = "9";

        /// <summary>
        /// Expired
        /// </summary>
        public const string Expired = "C";

        /// <summary>
        /// Restated
        /// </summary>
        public const string Restated = "D";

        /// <summary>
        /// Trade Execution
        /// </summary>
        public const string Trade = "F";

        /// <summary>
        /// Order Status
        /// </summary>
        public const string OrderStatus = "I";

        /// <summary>
        /// Triggered or activated by system
        /// </summary>
        public const string TriggeredOrActivatedBySystem = "L";
    }

    /// <summary>
    /// 금융상품구분코드
    /// </summary>
    public class FinancialProduct
    {
        /// <summary>
        /// 보통주
        /// </summary>
        public const string CS = "Common Stock";

        /// <summary>
        /// 외국보통주
        /// </summary>
        public const string CSF = "Foreign Stock";

        /// <summary>
        /// 우선주
        /// </summary>
        public const string PS = "Preferred Stock";

        /// <summary>
        /// 외국우선주
        /// </summary>
        public const string PSF = "Preferred Foreign Stock";

        /// <summary>
        /// 신주인수권
        /// </summary>
        public const string W = "Warrant";

        /// <summary>
        /// 신주인수증서(납입증서)
        /// </summary>
        public const string TSR = "Transferable Subscription Rights";

        /// <summary>
        /// 파생결합증권(콜)
        /// </summary>
        public const string DWC = "Derivative Call Warrants";

        /// <summary>
        /// 파생결합증권(풋)
        /// </summary>
        public const string DWP = "Derivative Put Warrants";

        /// <summary>
        /// ETF
        /// </summary>
        public const string ETF = "Exchange Traded Fund";

        /// <summary>
        /// 수익증권
        /// </summary>
        public const string UT = "Unit Trust";

        /// <summary>
        /// 해외증권예탁증서
        /// </summary>
        public const string DR = "Depository Receipts";

        /// <summary>
        /// 대용 증권 기초자산
        /// </summary>
        public const string UL = " Underlying";

    }

    /// <summary>
    /// 거래구분코드
    /// </summary>
    public class MarketsCodeName
    {
        /// <summary>
        /// 본시장
        /// </summary>
        public const string EQSM = "Equity Main Market";

        /// <summary>
        /// 소액주주시장
        /// </summary>
        public const string EQSO = "Equity Odd Lot Market";

        /// <summary>
        /// 대량매매시장(본)
        /// </summary>
        public const string EQIM = "Equity Inter Main Market";

        /// <summary>
        /// 대량매매시장(소)
        /// </summary>
        public const string EQIO = "Equity Inter Odd Lot Market";

        /// <summary>
        /// 야간본시장
        /// </summary>
        public const string EQNM = "Equity Night Main Market";

        /// <summary>
        /// Live Market
        /// </summary>
        public const string LIV = "Live Market";
    }
}
