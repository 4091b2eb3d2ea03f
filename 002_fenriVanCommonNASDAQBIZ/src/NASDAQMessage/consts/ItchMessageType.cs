using System;

namespace fenriVan.Common.NASDAQ.BIZ.NASDAQMessage.consts
{
    /// <summary>
    /// Message type codes are single characters and case sensitive: "R" and "r", "L" and "l", "I"
    /// and "i" are different codes, so compare with ordinal, case sensitive matching.
    /// </summary>
    public class ItchMessageType
    {
        /// <summary>
        /// Seconds
        /// </summary>
        public const string Seconds = "T";

        /// <summary>
        /// Order Book Directory
        /// </summary>
        public const string OrderBookDirectory = "R";

        /// <summary>
        /// Market Statistics
        /// </summary>
        public const string MarketStatistics = "g";

        /// <summary>
        /// Exchange Directory
        /// </summary>
        public const string ExchangeDirectory = "e";

        /// <summary>
        /// Price Limit
        /// </summary>
        public const string PriceLimit = "k";

        /// <summary>
        /// Tick Size Table
        /// </summary>
        public const string TickSizeTable = "L";

        /// <summary>
        /// Halt Information
        /// </summary>
        public const string HaltInformation = "l";

        /// <summary>
        /// Market Directory
        /// </summary>
        public const string MarketDirectory= "m";

        /// <summary>
        /// Combination Order Book Leg
        /// </summary>
        public const string CombinationOrderBookLeg = "M";

        /// <summary>
        /// Order Book State
        /// </summary>
        public const string OrderBookState = "O";

        /// <summary>
        /// System Event
        /// </summary>
        public const string SystemEvent = "S";

        /// <summary>
        /// Market By Price
        /// </summary>
        public const string MarketByPrice = "b";

        /// <summary>
        /// Equilibrium Price (단일가)
        /// </summary>
        public const string EquilibriumPrice = "Z";

        /// <summary>
        /// Trade Ticker
        /// </summary>
        public const string TradeTicker = "i";

        /// <summary>
        /// Trade Statistics
        /// </summary>
        public const string TradeStatistics = "I";

        /// <summary>
        /// iNAV
        /// </summary>
        public const string iNAV = "f";

        /// <summary>
        /// Index Price
        /// </summary>
        public const string IndexPrice = "J";

        /// <summary>
        /// Reference Price
        /// </summary>
        public const string ReferencePrice = "Q";

        /// <summary>
        /// Open Interest
        /// </summary>
        public const string OpenInterest = "h";

        /// <summary>
        /// Market Announcement
        /// </summary>
        public const string MarketAnnouncement = "N";

        /// <summary>
        /// News
        /// </summary>
        public const string News = "j";

    }
}
