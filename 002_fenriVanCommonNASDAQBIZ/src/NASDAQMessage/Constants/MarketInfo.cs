/*
 * Name constants for market segments and market types, plus integer session numbers.
 */
namespace fenriVan.Common.NASDAQ.BIZ.NASDAQMessage.Constants
{
    public class MarketSegment
    {
        public const string SET = "SET";
        public const string mai = "mai";
    }

    public class MarketSession
    {
        /// <summary>
        /// Halt is -1 here, unlike MarketEquity, where it is 0.
        /// </summary>
        public const int HALT = -1;
        public const int STARTUP = 0;
        public const int MORNING = 1;
        public const int AFTERNOON = 2;
        public const int NIGHT = 3;
    }
   
    public class MarketType
    {
        public const string Equity = "equity";
        public const string TFEX = "tfex";
    }
}
