// Stand-in broker service: what 001's order box reads of an account (getswitchaccountinfo: its type and fee
// rates; viewcustomercreditonsendbox[freewill]: its buy limit and the holding of a symbol), from the broker state.
using System.Data;
using System.Linq;

namespace StandIn.Server.Broker
{
    internal static class Accounts
    {
        /// <summary>The session user's account of that number, or null.</summary>
        private static BrokerState.Account Find(BrokerRequest r, string account)
        {
            return r.Session == null ? null : r.State.AccountsOf(r.Session.User).FirstOrDefault(a => a.Number == account);
        }

        /// <summary>Args: account. Tables INFO (sAccType, sPC) and COMM_RATE (the fee rates in percent).</summary>
        [BrokerMethod("getswitchaccountinfo")]
        private static string SwitchAccountInfo(BrokerRequest r)
        {
            BrokerState.Account account = Find(r, r.Arg(0));
            if (account == null)
            {
                return string.Empty;
            }
            DataTable info = BrokerRequest.Table("INFO", "sAccType", "sPC");
            info.Rows.Add(account.Type, account.PcFlag);
            DataTable rate = BrokerRequest.Table("COMM_RATE", "trading_fee", "clearing_fee", "reguratory_fee", "setttlement_fee");
            rate.Rows.Add("0.005", "0.001", "0", "0");
            return BrokerRequest.DataSetXml(info, rate);
        }

        /// <summary>
        /// Args: account, symbol. CUSTOMER_CREDIT: the buy limit (Reports.BuyLimit: the purchasing power of a
        /// credit-balance account "B", the cash of the others); STOCK_POSITION: the shares of the symbol the account can
        /// sell (Reports.Sellable; local shares, trustee 0). The freewill method takes account, account type, symbol.
        /// </summary>
        [BrokerMethod("viewcustomercreditonsendbox"), BrokerMethod("viewcustomercreditonsendboxfreewill")]
        private static string CreditOnSendBox(BrokerRequest r)
        {
            BrokerState.Account account = Find(r, r.Arg(0));
            if (account == null)
            {
                return string.Empty;
            }
            DataTable credit = BrokerRequest.Table("CUSTOMER_CREDIT", "credit_type", "buy_credit_limit");
            credit.Rows.Add("0", Reports.BuyLimit(r, account).ToString(Market.Invariant));
            DataTable position = BrokerRequest.Table("STOCK_POSITION", "stock", "trustee_id", "position_type", "onhand");
            foreach (BrokerState.Position p in r.State.Positions.Where(p => p.Account == account.Number && p.Symbol == r.Arg(r.Method.EndsWith("freewill") ? 2 : 1)))
            {
                position.Rows.Add(p.Symbol, "0", string.Empty, Reports.Sellable(r, account.Number, p.Symbol).ToString());
            }
            return BrokerRequest.DataSetXml(credit, position);
        }
    }
}
