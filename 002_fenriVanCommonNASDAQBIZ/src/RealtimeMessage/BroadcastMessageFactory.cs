namespace fenriVan.Common.NASDAQ.BIZ.RealtimeMessage
{
    /// <summary>
    /// Makes the message object of a realtime line (the part after the market letter).
    /// </summary>
    public class BroadcastMessageFactory
    {
        /// <summary>Null for an empty line or an unknown type code.</summary>
        public IBroadcastMessage CreateSETMessage(string message)
        {
            if (string.IsNullOrEmpty(message))
            {
                return null;
            }
            int bar = message.IndexOf('|');
            switch (bar < 0 ? message : message.Substring(0, bar))
            {
                case OrderInfoClient.Type: return new OrderInfoClient(message);
                case BroadCastOrderMessageClient.Type: return new BroadCastOrderMessageClient(message);
                case DGWOrderReplyMessage.Type: return new DGWOrderReplyMessage(message);
                case OrderTFEXInfoClient.Type: return new OrderTFEXInfoClient(message);
                default: return null;
            }
        }
    }
}
