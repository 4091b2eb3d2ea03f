/*
 * Carries the eight-field derivatives order line
 * "#T9I|account|order|series|side|volume|price|matched|status". The string constructor reads the
 * whole line by position and Pack writes the same order, so the two must change together.
 */
namespace fenriVan.Common.NASDAQ.BIZ.RealtimeMessage
{
    /// <summary>
    /// "#T9I": the state of one derivatives (TFEX) order of an account.
    /// </summary>
    public class OrderTFEXInfoClient : PackedMessage
    {
        public const string Type = "#T9I";

        public override string MessageType { get { return Type; } }
        public string Account { get; private set; } = string.Empty;
        public long OrderNumber { get; private set; }
        public string Series { get; private set; } = string.Empty;
        public string Side { get; private set; } = string.Empty;
        public long Volume { get; private set; }
        public decimal Price { get; private set; }
        public long MatchedVolume { get; private set; }
        public string Status { get; private set; } = string.Empty;

        public OrderTFEXInfoClient()
        {
        }

        public OrderTFEXInfoClient(string message)
        {
            // f[0] is the first field after the four-character type code. BroadcastMessageFactory
            // picks this class by the text before the first '|', so the code's length does not
            // matter. Status, the last field, keeps any '|' it holds, and a volume or price that
            // does not parse becomes 0.
            string[] f = Split(message, 8);
            Account = f[0]; OrderNumber = Long(f[1]); Series = f[2]; Side = f[3]; Volume = Long(f[4]); Price = Dec(f[5]);
            MatchedVolume = Long(f[6]); Status = f[7];
        }

        public string Pack(string account, long orderNumber, string series, string side, long volume, decimal price,
            long matchedVolume, string status)
        {
            return Join(Type, account, orderNumber, series, side, volume, price, matchedVolume, status);
        }
    }
}
