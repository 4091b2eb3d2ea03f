// Stand-in for the maker's broadcast-line parser (TorneRel.Libraries.BroadcastMsg.Message): the TFEX
// lines that 015 prjVolumeAtPrice reads. Layout as in Message.cs ("TYPE,field0;field1;...").
namespace TorneRel.Libraries.BroadcastMsg
{
    public partial class Message
    {
        /// <summary>
        /// 3S: a trade of a TFEX series. Fields: series; last; volume (contracts); side that started the
        /// trade ("B"/"S", empty in an auction); change against the previous settlement; high; low;
        /// volume of the day; time; ceiling; floor (ceiling and floor are the last two fields).
        /// </summary>
        public enum TFEX_3S
        {
            Symbol = 0,
            Last = 1,
            Volume = 2,
            SPSide = 3,
            ChangeValue = 4
        }

        /// <summary>
        /// 3N: the daily information of a TFEX series, 16 fields: series (at TFEX_3S.Symbol); underlying;
        /// contract month; last trading day; multiplier; tick size; previous settlement; open interest;
        /// open; high; low; settlement; volume; value; ceiling; floor.
        /// </summary>
        public enum TFEX_3N
        {
            Ceiling = 14,
            Floor = 15
        }
    }
}
