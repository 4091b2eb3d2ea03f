// Stand-in broker service: what 001's order box sends (verifypin, verifyorder / verifyorderfw, sendneworder) and the
// value of an account's holdings (getportequity), all from the broker state. An order is checked against the day's
// ceiling and floor (as loadallinformation gives them), the board lot, the account's buy limit and its shares on
// hand (Reports.BuyLimit and Reports.Sellable, which count the orders of the day); a sent order is stored with the
// orders of the day (so vieworder lists it, the matcher matches it and the figures count it), and is put on its
// user's feed as an order message. Accounts and positions stay as they were at the start of the day.
using System;
using System.Data;
using System.Linq;

namespace StandIn.Server.Broker
{
    internal static class SendOrder
    {
        /// <summary>Args: PIN. "OK" for the session user's PIN, else why it is refused.</summary>
        [BrokerMethod("verifypin")]
        private static string VerifyPin(BrokerRequest r)
        {
            if (r.Session == null || r.Session.Ended.Length > 0)
            {
                return RetrieveInformation.InvalidSessionKey;
            }
            return r.Arg(0) == r.Session.User.Pin ? "OK" : "Invalid pincode.";
        }

        /// <summary>
        /// verifyorder args: symbol, side, volume, price, account, risk flag, condition, expiry date; verifyorderfw args:
        /// symbol, side, volume, price, published volume, condition, expiry date (no account: no buy limit or holding
        /// check). Table verify_result: result_code (1 accepted, 0 refused), result_message, verify_code, oss.
        /// </summary>
        [BrokerMethod("verifyorder"), BrokerMethod("verifyorderfw")]
        private static string VerifyOrder(BrokerRequest r)
        {
            if (r.Session == null || r.Session.Ended.Length > 0)
            {
                return RetrieveInformation.InvalidSessionKey;
            }
            bool freewill = r.Method.Equals("verifyorderfw", StringComparison.OrdinalIgnoreCase);
            long.TryParse(r.Arg(2), out long volume);
            string message = Check(r, freewill ? null : r.Arg(4), r.Arg(0), r.Arg(1), volume, r.Arg(3));
            DataTable result = BrokerRequest.Table("verify_result", "result_code", "result_message", "verify_code", "oss");
            result.Rows.Add(message == null ? "1" : "0", message ?? "OK", "0", string.Empty);
            return BrokerRequest.DataSetXml(result);
        }

        /// <summary>
        /// Args: account, symbol, side, volume, price, published volume, condition, trustee id, deposit, auto stop loss,
        /// reserve, expiry date. Table ORDER_RESULT: order_no (0 when refused), fw_offline, message.
        /// </summary>
        [BrokerMethod("sendneworder")]
        private static string SendNewOrder(BrokerRequest r)
        {
            if (r.Session == null || r.Session.Ended.Length > 0)
            {
                return RetrieveInformation.InvalidSessionKey;
            }
            long.TryParse(r.Arg(3), out long volume);
            string message = Check(r, r.Arg(0), r.Arg(1), r.Arg(2), volume, r.Arg(4));
            DataTable result = BrokerRequest.Table("ORDER_RESULT", "order_no", "fw_offline", "message");
            if (message != null)
            {
                result.Rows.Add("0", "N", message);
                return BrokerRequest.DataSetXml(result);
            }
            BrokerState state = r.State;
            var order = new BrokerState.Order
            {
                Number = state.Orders.Count == 0 ? 500101 : state.Orders.Max(o => o.Number) + 1, Account = r.Arg(0), Side = r.Arg(2),
                Symbol = r.Arg(1).ToUpperInvariant(), Volume = volume, Price = r.Arg(4), Status = "O", Time = DateTime.Now.ToString("HHmmss"),
                Condition = r.Arg(6).Length == 0 ? "DAY" : r.Arg(6), ExpireDate = r.Arg(11)
            };
            state.Orders.Add(order);
            Orders.Publish(state, order);
            Console.WriteLine("broker: order " + order.Number + " " + order.Side + " " + order.Symbol + " " + volume + " @ " + order.Price + " for " + order.Account);
            result.Rows.Add(order.Number.ToString(), "N", string.Empty);
            return BrokerRequest.DataSetXml(result);
        }

        /// <summary>Args: account, account type. The market value of the account's holdings at the live prices (Reports.MarketValue).</summary>
        [BrokerMethod("getportequity")]
        private static string PortEquity(BrokerRequest r)
        {
            if (r.Session == null || !r.State.AccountsOf(r.Session.User).Any(a => a.Number == r.Arg(0)))
            {
                return string.Empty;
            }
            return Reports.MarketValue(r, r.Arg(0)).ToString(Market.Invariant);
        }

        /// <summary>Why an order is refused, or null: stock, side, ceiling and floor, board lot, buy limit, shares on hand.</summary>
        private static string Check(BrokerRequest r, string accountNo, string symbol, string side, long volume, string price)
        {
            Security security = r.Server.Market.Find(symbol);
            if (security == null)
            {
                return "Invalid stock symbol " + symbol + ".";
            }
            if (side != "B" && side != "S" && side != "H" && side != "C")
            {
                return "Invalid side.";
            }
            double prior = security.PreviousClose;
            decimal ceiling = (decimal)SignIn.OnTick(prior * 1.3, false), floor = (decimal)SignIn.OnTick(prior * 0.7, true);
            bool isLimit = decimal.TryParse(price, System.Globalization.NumberStyles.Number, Market.Invariant, out decimal limit);
            if (!isLimit && !new[] { "MP", "ATO", "ATC", "MO", "ML" }.Contains(price))
            {
                return "Invalid price " + price + ".";
            }
            if (isLimit && limit > ceiling)
            {
                return "Price " + price + " is over the ceiling " + Market.F2((double)ceiling) + ".";
            }
            if (isLimit && limit < floor)
            {
                return "Price " + price + " is under the floor " + Market.F2((double)floor) + ".";
            }
            if (volume <= 0 || volume % Math.Max(1, security.BoardLot) != 0)
            {
                return "Volume " + volume + " is not a multiple of the board lot " + security.BoardLot + ".";
            }
            if (accountNo == null)
            {
                return null;
            }
            BrokerState.Account account = r.State.AccountsOf(r.Session.User).FirstOrDefault(a => a.Number == accountNo);
            if (account == null)
            {
                return "Invalid account " + accountNo + ".";
            }
            decimal buyLimit = Reports.BuyLimit(r, account);
            decimal amount = volume * LimitPrice(security, side, price);
            if ((side == "B" || side == "C") && amount > buyLimit)
            {
                return "Insufficient buy limit: the order is " + amount.ToString("#,##0.00", Market.Invariant) + ", the limit " + buyLimit.ToString("#,##0.00", Market.Invariant) + ".";
            }
            long onHand = Reports.Sellable(r, accountNo, security.Symbol);
            if (side == "S" && volume > onHand)
            {
                return "Insufficient shares on hand: " + onHand + " " + security.Symbol + ".";
            }
            return null;
        }

        /// <summary>The price an order's amount is counted at: its limit, or the ceiling (buy) / floor (sell) of a market order.</summary>
        internal static decimal LimitPrice(Security security, string side, string price)
        {
            if (decimal.TryParse(price, System.Globalization.NumberStyles.Number, Market.Invariant, out decimal limit))
            {
                return limit;
            }
            double prior = security.PreviousClose;
            return (decimal)(side == "B" || side == "C" ? SignIn.OnTick(prior * 1.3, false) : SignIn.OnTick(prior * 0.7, true));
        }
    }
}
