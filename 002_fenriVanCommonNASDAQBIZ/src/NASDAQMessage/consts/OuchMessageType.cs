namespace fenriVan.Common.NASDAQ.BIZ.NASDAQMessage.consts
{
    /// <summary>
    /// Codes for messages sent on the order entry session; several letters reuse market data codes,
    /// so a code alone does not say which feed it came from.
    /// </summary>
    public class OuchRequestMessageType
    {
        /// <summary>
        /// Enter Order
        /// </summary>
        public const string EnterOrder = "O";

        /// <summary>
        /// Replace Order
        /// </summary>
        public const string ReplaceOrder = "U";

        /// <summary>
        /// Cancel Order
        /// </summary>
        public const string CancelOrder = "X";

        /// <summary>
        /// Cancel Order By OrderID
        /// </summary>
        public const string CancelOrderByID = "Y";

        /// <summary>
        /// Trade Amend
        /// </summary>
        public const string TradeAmend = "Z";

        /// <summary>
        /// Enter Trade Report
        /// </summary>
        public const string EnterTradeReport = "T";

        /// <summary>
        /// Cancel Trade Report
        /// </summary>
        public const string CancelTradeReport = "G";

        /// <summary>
        /// Cancel Trade Report By TradeReportID
        /// </summary>
        public const string CancelTradeReportByTradeReportID = "H";

        /// <summary>
        /// Enter Quote Request
        /// </summary>
        public const string EnterQuoteRequest = "D";

        /// <summary>
        /// Cancel Quote Request
        /// </summary>
        public const string CancelQuoteRequest = "I";

        /// <summary>
        /// EnterMass Quote
        /// </summary>
        public const string EnterMassQuote = "i";
    }

    /// <summary>
    /// Codes received on the order entry session; "U" and "j" also appear among request codes, so
    /// request and response codes must be matched against the right class.
    /// </summary>
    public class OuchResponseMessageType
    {
        /// <summary>
        /// Order Accepted
        /// </summary>
        public const string OrderAccepted = "A";

        /// <summary>
        /// Order Reject
        /// </summary>
        public const string OrderReject = "J";

        /// <summary>
        /// Order Replaced
        /// </summary>
        public const string OrderReplaced = "U";

        /// <summary>
        /// Order Canceled
        /// </summary>
        public const string OrderCanceled = "C";

        /// <summary>
        /// Order Exceuted
        /// </summary>
        public const string OrderExceuted = "E";

        /// <summary>
        /// Trade Amend Accepted
        /// </summary>
        public const string TradeAmendAccepted = "V";

        /// <summary>
        /// Trade Amend Rejected
        /// </summary>
        public const string TradeAmendRejected = "R";

        /// <summary>
        /// Trade Report Accepted
        /// </summary>
        public const string TradeReportAccepted = "B";

        /// <summary>
        /// Trade Report Canceled
        /// </summary>
        public const string TradeReportCanceled = "K";

        /// <summary>
        /// Trade Report Executed
        /// </summary>
        public const string TradeReportExecuted = "F";

        /// <summary>
        /// Trade Canceled
        /// </summary>
        public const string TradeCanceled = "W";

        /// <summary>
        /// Quote Requested
        /// </summary>
        public const string QuoteRequested = "L";

        /// <summary>
        /// Quote Requested Canceled
        /// </summary>
        public const string QuoteRequestedCanceled = "N";

        /// <summary>
        /// Quote Requested Rejected
        /// </summary>
        public const string QuoteRequestedRejected = "M";

        /// <summary>
        /// Mass Quote Response
        /// </summary>
        public const string MassQuoteResponse = "j";
    }
}
