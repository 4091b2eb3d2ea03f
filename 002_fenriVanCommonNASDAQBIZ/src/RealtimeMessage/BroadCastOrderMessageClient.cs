namespace fenriVan.Common.NASDAQ.BIZ.RealtimeMessage
{
    /// <summary>
    /// "0B": a text message about an order (for example a Freewill order that failed, code "RF").
    /// </summary>
    public class BroadCastOrderMessageClient : PackedMessage
    {
        public const string Type = "0B";

        public override string MessageType { get { return Type; } }
        /// <summary>The account or user the message is for.</summary>
        public string EntryID { get; private set; } = string.Empty;
        public string Reserve1 { get; private set; } = string.Empty;
        /// <summary>The order's reference ("R" + reference number) when the message is about one.</summary>
        public string Reserve2 { get; private set; } = string.Empty;
        public string Code { get; private set; } = string.Empty;
        public string Reserve3 { get; private set; } = string.Empty;
        public string Content { get; private set; } = string.Empty;

        public BroadCastOrderMessageClient()
        {
        }

        public BroadCastOrderMessageClient(string message)
        {
            string[] f = Split(message, 6);
            EntryID = f[0]; Reserve1 = f[1]; Reserve2 = f[2]; Code = f[3]; Reserve3 = f[4]; Content = f[5];
        }

        public string Pack(string entryId, string reserve1, string reserve2, string code, string reserve3, string content)
        {
            return Join(Type, entryId, reserve1, reserve2, code, reserve3, content);
        }
    }
}
