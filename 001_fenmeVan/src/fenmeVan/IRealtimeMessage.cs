/*
 * Internal contract for objects that take one broadcast message per call.
 */
using fenriVan.Common.NASDAQ.BIZ;

namespace fenmeVan
{
    internal interface IRealtimeMessage
    {
        void ReceiveMessage(IBroadcastMessage message);
    }
}
