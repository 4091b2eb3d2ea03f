/*
 * Side code constants.
 */
namespace fenriVan.Common.NASDAQ.BIZ.NASDAQMessage.Constants
{
    public class NasdaqConstant
    {
        public class Side
        {
            public const string SIDE_ASK = "A";
            public const string SIDE_BID = "B";
            public const string SIDE_NONE = "N";
            /// <summary>
            /// BUY_SIDE and SIDE_BID are both "B", so a "B" cannot show which of the two sets it
            /// came from.
            /// </summary>
            public const string BUY_SIDE = "B";
            public const string SELL_SIDE = "S";
        }
    }
}
