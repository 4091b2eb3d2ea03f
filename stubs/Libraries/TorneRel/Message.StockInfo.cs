// Stand-in for the maker's broadcast-line parser (TorneRel.Libraries.BroadcastMsg.Message): the message types
// that 013 prjStockInfo reads. Layouts (fields after "TYPE," separated by ";"):
//   AP   security number; average price of the day.
//   IVV, SIV, IVM  one field "no#accvol#accval:no#accvol#accval:..." for the industries, sectors, mai industry groups.
//   IV   time; then the industry indices, industry number N at field N.
//   IM   time; mai index; change; %change; volume; then the mai industry-group indices, the N-th group (by group
//        number) at field 4 + N.
//   MIU, IU  the mai and SET index: last; change; %change; volume; value; fields 5-14 unread; high; low.
//   IS   a sub-index: market type ("A"); structure type (95 SET50, 90 SET100, 88 SETHD, 89 sSET, 87 SETCLMV,
//        86 SETTHSI, 85 SETWB, 81 SET50FF, 80 SET100FF); last; change; %change; volume; value; fields 7-16 unread;
//        high; low.
namespace TorneRel.Libraries.BroadcastMsg
{
    public partial class Message
    {
        public enum SET_AP
        {
            /// <summary>The security number (013 names it so).</summary>
            TRADING_DATETIME = 0,
            /// <summary>Average price of the day (013 names it so).</summary>
            VOLUME = 1
        }

        public enum SET_IVV
        {
            GROUP_INDEX_ACC_VOLUME_VALUE = 0
        }

        public enum SET_SIV
        {
            GROUP_INDEX_ACC_VOLUME_VALUE = 0
        }

        public enum SET_IV
        {
            LAST = 0
        }

        public enum SET_MIU
        {
            LAST = 0, CHG = 1, PCHG = 2, ACCVOL = 3, ACCVAL = 4,
            HIGH = 15, LOW = 16
        }

        public enum SET_IU
        {
            LAST = 0, CHG = 1, PCHG = 2, ACCVOL = 3, ACCVAL = 4,
            HIGH = 16, LOW = 17
        }

        public enum SET_IS
        {
            MARKET_TYPE = 0, STRUCTURE_TYPE = 1,
            LAST = 2, CHG = 3, PCHG = 4, ACCVOL = 5, ACCVAL = 6,
            HIGH = 17, LOW = 18
        }
    }
}
