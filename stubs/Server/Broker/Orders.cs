// Stand-in broker service: the orders of the day (seeded from stubs/data/broker/orders.csv) as 001's order
// poll (vieworderbyorderno), its view box (vieworder) and its deal-data window (vieworderdealdata, ...) read them;
// the matching of open orders against the market's live prices, with an order message ("0I") on the
// user's feed for each match.
using System;
using System.Data;
using System.Linq;
using fenriVan.Common.NASDAQ.BIZ.RealtimeMessage;

namespace StandIn.Server.Broker
{
    public static class Orders
    {
        /// <summary>Args: account, order numbers joined by ",". Table ORDERS: those orders of the session user's account.</summary>
        [BrokerMethod("vieworderbyorderno")]
        private static string ViewOrderByOrderNo(BrokerRequest r)
        {
            if (r.Session == null)
            {
                return RetrieveInformation.InvalidSessionKey;
            }
            string[] numbers = r.Arg(1).Split(',');
            return BrokerRequest.DataSetXml(OrdersTable(r, r.Arg(0), o => numbers.Contains(o.Number.ToString())));
        }

        /// <summary>Args: account. Table ORDERS: all orders of the day of the session user's account, oldest first.</summary>
        [BrokerMethod("vieworder")]
        private static string ViewOrder(BrokerRequest r)
        {
            if (r.Session == null || r.Session.Ended.Length > 0)
            {
                return RetrieveInformation.InvalidSessionKey;
            }
            return BrokerRequest.DataSetXml(OrdersTable(r, r.Arg(0), o => true));
        }

        private static DataTable OrdersTable(BrokerRequest r, string account, Func<BrokerState.Order, bool> which)
        {
            DataTable orders = BrokerRequest.Table("ORDERS", "order_number", "side", "stock", "volume", "price_to_set", "price", "matched_volume",
                "matched_value", "pub_vol", "trustee_id", "status", "quote", "order_time");
            if (r.State.AccountsOf(r.Session.User).Any(a => a.Number == account))
            {
                foreach (BrokerState.Order o in r.State.Orders.Where(o => o.Account == account && which(o)))
                {
                    orders.Rows.Add(o.Number.ToString(), o.Side, o.Symbol, o.Volume.ToString(), o.Price, o.Price, o.MatchedVolume.ToString(),
                        o.MatchedValue.ToString(Market.Invariant), "0", "0", o.Status, string.Empty, o.Time);
                }
            }
            return orders;
        }

        /// <summary>
        /// Args: send date (yyyyMMdd), order number, first deal row (from 1), rows; the after-close method only the order
        /// number. Tables ORDER_INFO (the order), DEAL_CONFIRM (that page of its deals) and, for a rejected order, REJECT.
        /// The stand-in keeps only the day's orders: another date finds none.
        /// </summary>
        [BrokerMethod("vieworderdealdata"), BrokerMethod("vieworderdealdatahistory"), BrokerMethod("vieworderinfoafterclosefw")]
        private static string DealData(BrokerRequest r)
        {
            if (r.Session == null)
            {
                return RetrieveInformation.InvalidSessionKey;
            }
            bool afterClose = r.Method.Equals("vieworderinfoafterclosefw", StringComparison.OrdinalIgnoreCase);
            string number = afterClose ? r.Arg(0) : r.Arg(1);
            var accounts = r.State.AccountsOf(r.Session.User).ToDictionary(a => a.Number);
            BrokerState.Order o = r.State.Orders.FirstOrDefault(x => x.Number.ToString() == number && accounts.ContainsKey(x.Account)
                && (afterClose || r.Arg(0) == Market.Today.ToString("yyyyMMdd")));
            DataTable info = BrokerRequest.Table("ORDER_INFO", "order_number", "side", "stock", "volume", "matched_value", "matched_volume",
                "price_to_set", "sOPrice", "pub_vol", "status", "condition", "validityData", "cust_acc_id", "acc_type",
                "approve_trader_credit_entry", "order_time", "quote", "quote_time", "entry_id", "cancel_entry", "cancel_time", "sDevice",
                "sServiceType", "command_type", "sTradingChannel");
            DataTable deals = BrokerRequest.Table("DEAL_CONFIRM", "confirm_number", "volume", "price", "match_time");
            DataTable reject = BrokerRequest.Table("REJECT", "iRejCode", "sDesc");
            if (o != null)
            {
                info.Rows.Add(o.Number.ToString(), o.Side, o.Symbol, o.Volume.ToString(), o.MatchedValue.ToString(Market.Invariant),
                    o.MatchedVolume.ToString(), o.Price, o.Price, "0", o.Status, o.Condition, o.ExpireDate, o.Account, accounts[o.Account].PcFlag,
                    string.Empty, o.Time, string.Empty, string.Empty, r.Session.User.Id, string.Empty, string.Empty, "C", "I", "L", "Internet");
                int first = afterClose ? 1 : int.Parse(r.Arg(2));
                int rows = afterClose ? o.Deals.Count : int.Parse(r.Arg(3));
                foreach (BrokerState.Deal d in o.Deals.Skip(first - 1).Take(rows))
                {
                    deals.Rows.Add(d.Confirm.ToString(), d.Volume.ToString(), d.Price.ToString(Market.Invariant), d.Time);
                }
                if (o.RejectCode.Length > 0)
                {
                    reject.Rows.Add(o.RejectCode, o.RejectReason);
                }
            }
            return BrokerRequest.DataSetXml(info, deals, reject);
        }

        /// <summary>
        /// One round of matching: each open order whose limit the symbol's live price has reached (a buy at or above it,
        /// a sell at or below it) is matched in part at that price (a third of its volume in board lots, at least one lot),
        /// and its new state is put on its user's feed.
        /// </summary>
        public static void Match(StandInServer s)
        {
            BrokerState state = s.Broker;
            lock (state.Gate)
            {
                foreach (BrokerState.Order o in state.Orders.Where(o => o.Status == "O" || o.Status == "PM"))
                {
                    Security security = s.Market.Find(o.Symbol);
                    if (security == null || !decimal.TryParse(o.Price, System.Globalization.NumberStyles.Number, Market.Invariant, out decimal limit))
                    {
                        continue;
                    }
                    decimal last = (decimal)s.Feed.Last(security);
                    if (o.Side == "B" || o.Side == "C" ? last > limit : last < limit)
                    {
                        continue;
                    }
                    long lot = Math.Max(1, security.BoardLot);
                    long volume = Math.Min(o.Volume - o.MatchedVolume, Math.Max(lot, o.Volume / 3 / lot * lot));
                    o.Deals.Add(new BrokerState.Deal { Confirm = o.Number * 100 + o.Deals.Count + 1, Volume = volume, Price = last, Time = DateTime.Now.ToString("HHmmss") });
                    o.MatchedVolume += volume;
                    o.MatchedValue += volume * last;
                    o.Status = o.MatchedVolume == o.Volume ? "M" : "PM";
                    Publish(state, o);
                }
            }
        }

        /// <summary>Puts the order's state as an order message ("0I") on the feed of its account's user (call under Gate).</summary>
        public static void Publish(BrokerState state, BrokerState.Order o)
        {
            BrokerState.Account account = state.Accounts.First(a => a.Number == o.Account);
            decimal.TryParse(o.Price, System.Globalization.NumberStyles.Number, Market.Invariant, out decimal price);
            state.Publish(account.User, "E" + new OrderInfoClient().Pack("", account.User, string.Empty, o.Number, o.Side, o.Symbol, o.Volume, o.Price, price,
                o.MatchedVolume, o.MatchedValue, 0, o.Account, "0", o.Condition, o.Status, string.Empty, o.Time.Substring(0, 2) + ":" + o.Time.Substring(2, 2) + ":" + o.Time.Substring(4, 2),
                o.ExpireDate, o.MatchedVolume == 0 ? 0 : Math.Round(o.MatchedValue / o.MatchedVolume, 4), "1I", 0, string.Empty, string.Empty, Market.Today.ToString("yyyyMMdd")));
        }
    }
}
