/*
 * Reads and writes the gateway reply line "0G|order|code|text". The string constructor takes the
 * whole line, type code included, and Pack builds a line from its three arguments alone, using
 * none of the instance's properties.
 */
namespace fenriVan.Common.NASDAQ.BIZ.RealtimeMessage
{
    /// <summary>
    /// "0G": the order gateway's reply to an order (a rejection with its code and text).
    /// </summary>
    public class DGWOrderReplyMessage : PackedMessage
    {
        public const string Type = "0G";

        public override string MessageType { get { return Type; } }
        public long OrderNumber { get; private set; }
        public string ReplyCode { get; private set; } = string.Empty;
        public string ReplyMessage { get; private set; } = string.Empty;

        public DGWOrderReplyMessage()
        {
        }

        public DGWOrderReplyMessage(string message)
        {
            string[] f = Split(message, 3);
            // A reply text holding '|' stays whole, since it is the last of the three fields; an
            // order number that does not parse becomes 0.
            OrderNumber = Long(f[0]); ReplyCode = f[1]; ReplyMessage = f[2];
        }

        public string Pack(long orderNumber, string replyCode, string replyMessage)
        {
            return Join(Type, orderNumber, replyCode, replyMessage);
        }
    }
}
