// Stand-in for the maker's broadcast-line parser (TorneRel.Libraries.BroadcastMsg.Message). A line is
// "TYPE,field0;field1;...": the type before the first comma, the fields after it separated by ";"
// (by "#" in NH lines, whose fields hold ";").
// The nested enums define where each field of a line sits; the parts name some fields differently,
// so a field can have several names. The stand-in feed (stubs/data/tape.txt) and the tests write
// lines in this layout. Further message types are declared in the Message.*.cs files beside this one.
namespace TorneRel.Libraries.BroadcastMsg
{
    public partial class Message
    {
        private string msgType = "";
        private string[] fields = new string[0];

        /// <summary>LE: a trade of a SET stock. The last seven fields are read from the end of the line.</summary>
        public enum SET_LE
        {
            SYMBOL = 0, LE_SYML = 0, e_Symbol = 0, Symbol = 0,
            LAST = 1, PRICE = 1, LE_DEF = 1, e_Last = 1, Last = 1,
            /// <summary>Volume of this trade, in board lots.</summary>
            VOLUME = 2, LE_ACCVOL = 2, Volume = 2,
            /// <summary>Side that started the trade: "B" or "S".</summary>
            SIDE = 3, SPSide = 3,
            CHG = 4, CHANGE = 4,
            PCHG = 5, LE_CHG = 5,
            OPEN = 6,
            HIGH = 7,
            LOW = 8,
            PREV = 9, PREVIOUS = 9, e_Prev = 9, PreviousClosing = 9,
            /// <summary>Volume of the day so far, in shares.</summary>
            ACCVOL = 10,
            /// <summary>Value of the day so far, in thousand baht.</summary>
            ACCVAL = 11,
            TIME = 12,
            // From the end of the line: count-7 IPO price, count-6 industry, count-5 board lot,
            // count-4 security number, count-3 ceiling, count-2 floor, count-1 sector.
            IPO = 13,
            INDUSTRY = 14,
            BOARDLOT = 15,
            SECNUM = 16,
            CEILING = 17,
            FLOOR = 18,
            SECTOR = 19
        }

        /// <summary>SI: the sector indices, one field a sector in sector-number order (sector 1 first).</summary>
        public enum SET_SI
        {
            LAST = 0
        }

        /// <summary>SS: security status of one security, keyed by its security number.</summary>
        public enum SET_SS
        {
            SYMBOL = 0, Symbol = 0,
            /// <summary>Trading halt: "S" suspended, "P" paused, "N" normal.</summary>
            FLAG = 5,
            /// <summary>Comma-separated notice codes (C, CB, CS, CF, CC, R, P, NRC, NPC).</summary>
            DISPLAY_FLAG_1 = 6,
            /// <summary>Excluded right: D, R, A, I, W, N, T, S or B.</summary>
            DISPLAY_FLAG_2 = 7,
            /// <summary>"M" when the security trades on a connected market.</summary>
            CONNECTED_MARKET = 8,
            /// <summary>"S" for a security of the sSET index.</summary>
            AIX = 9,
            CEILING = 10, DRxCiel = 10,
            FLOOR = 11, DRxFloor = 11,
            IPO_PRICE = 14,
            /// <summary>Quote flag: "H" halted, "R" resumed.</summary>
            Q_FLAG = 15,
            /// <summary>"C" when the security is under a market condition.</summary>
            MKT_CONDITION = 17,
            /// <summary>"Z" when the security is in the stock market's special status.</summary>
            MKT_STATUS = 18,
            /// <summary>Settlement: "Z" or "T" are shown as flags. Field 27 "RESET" starts a new session.</summary>
            TRS_SETTLE_Z = 20,
            /// <summary>Order book state code.</summary>
            CMLT_ORDER_QTY_BUY = 25
        }

        public string MsgType
        {
            get { return msgType; }
        }

        /// <summary>Takes in one broadcast line.</summary>
        public void DataInMsg(string text)
        {
            text = text ?? "";
            int comma = text.IndexOf(',');
            if (comma < 0)
            {
                msgType = text.Trim();
                fields = new string[0];
                return;
            }
            msgType = text.Substring(0, comma).Trim();
            fields = text.Substring(comma + 1).Split(msgType == "NH" ? '#' : ';');
        }

        /// <summary>The field at index, or "" when the line has no such field.</summary>
        public string GetValue(int index)
        {
            if (index < 0 || index >= fields.Length)
            {
                return "";
            }
            return fields[index];
        }

        public int GetFieldCount()
        {
            return fields.Length;
        }
    }
}
