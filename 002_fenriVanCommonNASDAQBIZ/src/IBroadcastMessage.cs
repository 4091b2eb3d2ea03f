namespace fenriVan.Common.NASDAQ.BIZ
{
    /// <summary>
    /// A realtime message; MessageType is its code ("0I" order info, "0B" order broadcast, "0G" order
    /// reply, "#T9I" TFEX order info).
    /// </summary>
    public interface IBroadcastMessage
    {
        string MessageType { get; }
    }
}
