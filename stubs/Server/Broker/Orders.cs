// Stand-in broker service: the orders of the day (seeded from stubs/data/broker/orders.csv) as 001's order
// poll reads them (vieworderbyorderno).
using System.Data;
using System.Linq;

namespace StandIn.Server.Broker
{
    internal static class Orders
    {
        /// <summary>Args: account, order numbers joined by ",". Table ORDERS: those orders of the session user's account.</summary>
        [BrokerMethod("vieworderbyorderno")]
        private static string ViewOrderByOrderNo(BrokerRequest r)
        {
            if (r.Session == null)
            {
                return RetrieveInformation.InvalidSessionKey;
            }
            string account = r.Arg(0);
            string[] numbers = r.Arg(1).Split(',');
            DataTable orders = BrokerRequest.Table("ORDERS", "order_number", "side", "stock", "volume", "price_to_set", "price", "matched_volume",
                "matched_value", "pub_vol", "trustee_id", "status", "quote", "order_time");
            if (r.State.AccountsOf(r.Session.User).Any(a => a.Number == account))
            {
                foreach (BrokerState.Order o in r.State.Orders.Where(o => o.Account == account && numbers.Contains(o.Number.ToString())))
                {
                    orders.Rows.Add(o.Number.ToString(), o.Side, o.Symbol, o.Volume.ToString(), o.Price, o.Price, o.MatchedVolume.ToString(),
                        o.MatchedValue.ToString(Market.Invariant), "0", "0", o.Status, string.Empty, o.Time);
                }
            }
            return BrokerRequest.DataSetXml(orders);
        }
    }
}
