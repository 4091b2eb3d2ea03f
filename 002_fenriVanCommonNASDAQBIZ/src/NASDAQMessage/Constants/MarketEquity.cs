/*
 * Equity market constants: a three-character ID size, integer session numbers, and three string
 * sets for the SET segment, namely short state codes, display state names and lower-case session
 * names. GetSate and GetSateName convert between display names and short codes in opposite
 * directions. Any value outside the ten paired states comes back unchanged, so only those ten
 * survive a round trip.
 */
namespace fenriVan.Common.NASDAQ.BIZ.NASDAQMessage.Constants
{
    public class MarketEquity
    {
        public const int ID_FIX_SIZE = 3;
        /// <summary>
        /// HALT is 0 here and sessions run 0 to 3, whereas MarketSession uses -1 for halt and 0 for
        /// startup, so the two sets of numbers are not interchangeable.
        /// </summary>
        public const int SESSION_HALT = 0;
        public const int SESSION_MORNING = 1;
        public const int SESSION_AFTERNOON = 2;
        public const int SESSION_NIGHT = 3;

        public class SET
        {
            public const string ID = "SET";
            public const string CLOSED = "C";
            public const string START = "S";
            public const string PRE_OPEN = "P";
            public const string OPEN = "O";
            public const string INTERMISSION = "B";
            public const string CALL_MARKET = "M";
            public const string RUN_OFF = "R";
            /// <summary>
            /// This is the only state code of two characters; the others are one letter.
            /// </summary>
            public const string CIRCUIT_BREAKER = "CB";
            public const string HALT = "H";
            public const string NO_MATCHING = "N";

            public const string STATE_START = "Start";
            public const string STATE_PRE_OPEN = "Pre-Open";
            public const string STATE_OPEN = "Open";
            public const string STATE_INTERMISSION = "Intermission";
            public const string STATE_CALL_MARKET = "Call Market";
            public const string STATE_RUNOFF = "Run-Off";
            public const string STATE_CLOSED = "Close";
            public const string STATE_HALT = "Halt";
            /// <summary>
            /// GetSate matches this text exactly, so incoming names must use this same spelling.
            /// </summary>
            public const string STATE_CIRCUIT_BREAKER = "CIRCIUT-BREAKER";
            public const string STATE_NO_MATCHING = "No-Matching";
            /// <summary>
            /// Neither converter below reads these session names.
            /// </summary>
            public const string SET_STARTUP = "startup";
            public const string SET_PREOPEN1 = "pre-open1";
            public const string SET_OPEN1 = "open1";
            public const string SET_INTERMISSION = "intermission";
            public const string SET_PREOPEN2 = "pre-open2";
            public const string SET_OPEN2 = "open2";
            public const string SET_PREOPENTEMP = "pre-opentemp";
            public const string SET_CLOSED = "closed";
            public const string SET_PRECLOSE = "pre-close";
            public const string SET_OFFHOUR = "offhour";
            public const string SET_CLOSED2 = "closed2";
            public const string SET_AFTERMARKET = "aftermarket";
            public const string SET_HALT = "halt";
            public const string SET_NO_MATCHING = "no-matching";

            /// <summary>
            /// Matches a display name to its code, case-sensitively: "Pre-Open" gives "P", while
            /// "pre-open" or "Closed" falls to the discard and is returned as is. A null input also
            /// falls through and returns null.
            /// </summary>
            public static string GetSate(string marketStateName)
     => marketStateName switch
     {
         STATE_START => START,
         STATE_PRE_OPEN => PRE_OPEN,
         STATE_OPEN => OPEN,
         STATE_INTERMISSION => INTERMISSION,
         STATE_CALL_MARKET => CALL_MARKET,
         STATE_RUNOFF => RUN_OFF,
         STATE_CLOSED => CLOSED,
         STATE_HALT => HALT,
         STATE_CIRCUIT_BREAKER => CIRCUIT_BREAKER,
         STATE_NO_MATCHING => NO_MATCHING,
         _ => marketStateName,
     };

            /// <summary>
            /// Works in the reverse direction of GetSate: "B" gives "Intermission" and "M" gives
            /// "Call Market", while an unknown code such as "X" is returned unchanged.
            /// </summary>
            public static string GetSateName(string marketState)
    => marketState switch
    {
        START => STATE_START,
        PRE_OPEN => STATE_PRE_OPEN,
        OPEN => STATE_OPEN,
        INTERMISSION => STATE_INTERMISSION,
        CALL_MARKET => STATE_CALL_MARKET,
        RUN_OFF => STATE_RUNOFF,
        CLOSED => STATE_CLOSED,
        HALT => STATE_HALT,
        CIRCUIT_BREAKER => STATE_CIRCUIT_BREAKER,
        NO_MATCHING => STATE_NO_MATCHING,
        _ => marketState,
    };
        }
    }
}
