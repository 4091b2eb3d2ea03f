// Stand-in broker service: the portfolio reports of 001's ucPortfolio (viewcustomersinfo, viewcustomermainsummaryreport,
// viewcustomerrealizeprofitloss, viewcustomerconfirmbystock, viewcustomerconfirmsummary), computed from the broker
// state: the account, its positions at the start of the day, the deals of its orders of today (at the live price of
// the feed) and the account's fees (commission 0.15 %, trading fee 0.005 %, clearing fee 0.001 %, VAT 7 %).
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;

namespace StandIn.Server.Broker
{
    internal static class Reports
    {
        private const decimal Commission = 0.0015m, TradingFee = 0.00005m, ClearingFee = 0.00001m, Vat = 0.07m, MarginRate = 50m;

        private sealed class Fill
        {
            public string Side, Symbol;
            public long Volume;
            public decimal Price;
            public decimal Amount { get { return Volume * Price; } }
            public decimal Comm { get { return Math.Round(Amount * Commission, 2); } }
            public decimal Fees { get { return Math.Round(Amount * TradingFee, 2) + Math.Round(Amount * ClearingFee, 2); } }
            public decimal CommVat { get { return Comm + Fees + Math.Round((Comm + Fees) * Vat, 2); } }
        }

        /// <summary>A holding of the day: start volume and cost, today's buys and sells.</summary>
        private sealed class Holding
        {
            public string Symbol;
            public long Start, Bought, Sold;
            public decimal StartCost, BuyAmount, BuyCommVat, SellAmount, SellCommVat;
            public long OnHand { get { return Start + Bought - Sold; } }
            public decimal Average { get { return Start + Bought == 0 ? 0 : (StartCost + BuyAmount + BuyCommVat) / (Start + Bought); } }
        }

        private static BrokerState.Account Find(BrokerRequest r)
        {
            return r.Session == null ? null : r.State.AccountsOf(r.Session.User).FirstOrDefault(a => a.Number == r.Arg(0));
        }

        private static List<Fill> Fills(BrokerRequest r, string account)
        {
            return r.State.Orders.Where(o => o.Account == account).SelectMany(o => o.Deals.Select(d => new Fill { Side = o.Side, Symbol = o.Symbol, Volume = d.Volume, Price = d.Price })).ToList();
        }

        private static List<Holding> Holdings(BrokerRequest r, string account, List<Fill> fills)
        {
            var map = new SortedDictionary<string, Holding>(StringComparer.OrdinalIgnoreCase);
            Func<string, Holding> get = symbol => map.TryGetValue(symbol, out Holding h) ? h : (map[symbol] = new Holding { Symbol = symbol });
            foreach (BrokerState.Position p in r.State.Positions.Where(p => p.Account == account))
            {
                Holding h = get(p.Symbol);
                h.Start += p.Volume;
                h.StartCost += p.Volume * p.AverageCost;
            }
            foreach (Fill f in fills)
            {
                Holding h = get(f.Symbol);
                if (f.Side == "B" || f.Side == "C") { h.Bought += f.Volume; h.BuyAmount += f.Amount; h.BuyCommVat += f.CommVat; }
                else { h.Sold += f.Volume; h.SellAmount += f.Amount; h.SellCommVat += f.CommVat; }
            }
            return map.Values.ToList();
        }

        private static decimal Last(BrokerRequest r, string symbol)
        {
            Security s = r.Server.Market.Find(symbol);
            return s == null ? 0 : Math.Round((decimal)r.Server.Feed.Last(s), 2);
        }

        private static decimal PreviousClose(BrokerRequest r, string symbol)
        {
            Security s = r.Server.Market.Find(symbol);
            return s == null ? 0 : Math.Round((decimal)s.PreviousClose, 2);
        }

        private static string N(decimal value) { return value.ToString(Market.Invariant); }

        /// <summary>The account's cash after today's deals: the buys paid and the sells received, with their commission, fees and VAT.</summary>
        private static decimal Cash(BrokerState.Account account, List<Fill> fills)
        {
            return account.Cash - fills.Sum(f => f.Side == "B" || f.Side == "C" ? f.Amount + f.CommVat : -(f.Amount - f.CommVat));
        }

        /// <summary>The market value of the account's holdings (the start of the day and today's deals) at the live prices.</summary>
        internal static decimal MarketValue(BrokerRequest r, string account)
        {
            return Holdings(r, account, Fills(r, account)).Sum(h => h.OnHand * Last(r, h.Symbol));
        }

        /// <summary>
        /// What the account can still buy for, one figure for the order box (buy limit, PP), the order check and the reports:
        /// its cash after today's deals, or for a credit-balance account ("B") its purchasing power (excess equity at the
        /// margin rate), less the open rest of its buy orders at their limit price.
        /// </summary>
        internal static decimal BuyLimit(BrokerRequest r, BrokerState.Account account)
        {
            decimal cash = Cash(account, Fills(r, account.Number));
            decimal open = r.State.Orders.Where(o => o.Account == account.Number && (o.Side == "B" || o.Side == "C") && (o.Status == "O" || o.Status == "PM"))
                .Sum(o => (o.Volume - o.MatchedVolume) * SendOrder.LimitPrice(r.Server.Market.Find(o.Symbol), o.Side, o.Price));
            if (account.Type != "B")
            {
                return cash - open;
            }
            decimal lmv = MarketValue(r, account.Number), ee = cash + lmv - lmv * MarginRate / 100;
            return Math.Round(Math.Max(0, ee * 100 / MarginRate - open), 2);
        }

        /// <summary>
        /// The shares of a symbol that the account can still sell, one figure for the order box (on hand), the order check
        /// and the projected page (sellable): its holding at the start of the day less its sell orders of today, what they
        /// matched and the open rest.
        /// </summary>
        internal static long Sellable(BrokerRequest r, string account, string symbol)
        {
            return r.State.Positions.Where(p => p.Account == account && p.Symbol == symbol).Sum(p => p.Volume)
                - r.State.Orders.Where(o => o.Account == account && o.Symbol == symbol && o.Side == "S").Sum(o => o.Status == "O" || o.Status == "PM" ? o.Volume : o.MatchedVolume);
        }

        /// <summary>Rows from start (1 = first), at most top of them.</summary>
        private static IEnumerable<T> Page<T>(BrokerRequest r, IEnumerable<T> rows, int startArg)
        {
            int.TryParse(r.Arg(startArg), out int start);
            if (!int.TryParse(r.Arg(startArg + 1), out int top) || top <= 0) top = int.MaxValue;
            return rows.Skip(Math.Max(start, 1) - 1).Take(top);
        }

        /// <summary>
        /// Args: account. ITDS_Get_Cust_Info (name, type, trader, limits, equity of the portfolio at the live price);
        /// a credit-balance account ("B") also gets ITDS_Get_Cust_CrdtBal: yesterday's and today's cash balance, long
        /// market value, equity, margin requirement (50 %), excess equity and purchasing power (the buy limit).
        /// </summary>
        [BrokerMethod("viewcustomersinfo")]
        private static string CustomerInfo(BrokerRequest r)
        {
            BrokerState.Account account = Find(r);
            if (account == null)
            {
                return string.Empty;
            }
            List<Fill> fills = Fills(r, account.Number);
            List<Holding> holdings = Holdings(r, account.Number, fills);
            decimal lmv = holdings.Sum(h => h.OnHand * Last(r, h.Symbol));
            decimal prevLmv = holdings.Sum(h => h.Start * PreviousClose(r, h.Symbol));
            decimal cash = Cash(account, fills);
            decimal buyLimit = BuyLimit(r, account);

            DataTable info = BrokerRequest.Table("ITDS_Get_Cust_Info", "sServiceTypeFlag", "sAccType", "AccSubType", "sName", "sTraderName",
                "sTradUserNo", "sPC", "sCrdtType", "sNotOverShort", "PortEquity", "nmrBuyLmt", "nmrHighLmt", "sCustFlag", "nmrOrigBuy", "sTSFCFlag");
            info.Rows.Add("", account.Type, "", r.Session.User.Name, "Stand-in Desk", "T01", account.PcFlag, account.Type == "B" ? "M" : "C", "Y",
                N(cash + lmv), N(buyLimit), N(buyLimit * 2), "Normal", N(account.CreditLimit), "N");
            if (account.Type != "B")
            {
                return BrokerRequest.DataSetXml(info);
            }
            DataTable bal = BrokerRequest.Table("ITDS_Get_Cust_CrdtBal", "LoanLimit", "MarginRate", "PrevEE", "PrevEquity", "PrevMR", "PrevCashBal",
                "PrevLMV", "PrevColl", "PrevLoan", "PrevSMV", "PrevCall", "PrevForce", "CurEE", "CurEquity", "CurCashBal", "CurLoan", "MM%",
                "MarkEE", "CurMR", "CurLMV", "CurColl", "CurSMV", "CurCall", "CurForce", "PP");
            decimal prevEquity = account.Cash + prevLmv, prevMr = prevLmv * MarginRate / 100, prevEe = prevEquity - prevMr;
            decimal equity = cash + lmv, mr = lmv * MarginRate / 100, ee = equity - mr;
            decimal loan = Math.Max(0, -cash), prevLoan = Math.Max(0, -account.Cash);
            bal.Rows.Add(N(account.CreditLimit), N(MarginRate), N(prevEe), N(prevEquity), N(prevMr), N(account.Cash), N(prevLmv), "0", N(prevLoan),
                "0", N(Math.Max(0, -prevEe)), "0", N(ee), N(equity), N(cash), N(loan), N(lmv > 0 ? Math.Round(equity / lmv * 100, 2) : 0),
                N(ee), N(mr), N(lmv), "0", "0", N(Math.Max(0, -ee)), "0", N(buyLimit));
            return BrokerRequest.DataSetXml(info, bal);
        }

        /// <summary>Args: account. view_projected_pl: each holding at the live price (cost, value, unrealized and today's
        /// realized profit, today's net settlement).</summary>
        [BrokerMethod("viewcustomermainsummaryreport")]
        private static string ProjectedPl(BrokerRequest r)
        {
            BrokerState.Account account = Find(r);
            if (account == null)
            {
                return string.Empty;
            }
            DataTable t = BrokerRequest.Table("view_projected_pl", "stock", "trustee_id", "position_type", "onhand", "sellable", "average",
                "last_price", "Cost", "Curr_val", "realize_pl", "Unrl_pl", "Unrl_pl_pct", "nmrNetSettlementVal");
            foreach (Holding h in Holdings(r, account.Number, Fills(r, account.Number)).Where(h => h.OnHand > 0 || h.Sold > 0))
            {
                decimal avg = Math.Round(h.Average, 4), last = Last(r, h.Symbol), cost = Math.Round(h.OnHand * avg, 2), value = h.OnHand * last;
                decimal realize = h.SellAmount - h.SellCommVat - h.Sold * avg;
                decimal net = h.SellAmount - h.SellCommVat - h.BuyAmount - h.BuyCommVat;
                t.Rows.Add(h.Symbol, "0", "", h.OnHand.ToString(), Sellable(r, account.Number, h.Symbol).ToString(), N(avg), N(last), N(cost), N(value), N(Math.Round(realize, 2)),
                    N(value - cost), N(cost > 0 ? Math.Round((value - cost) / cost * 100, 2) : 0), N(net));
            }
            return BrokerRequest.DataSetXml(t);
        }

        /// <summary>Args: account, comType, start, top. view_realize_pl: the symbols sold today, a page of them.</summary>
        [BrokerMethod("viewcustomerrealizeprofitloss")]
        private static string RealizedPl(BrokerRequest r)
        {
            BrokerState.Account account = Find(r);
            if (account == null)
            {
                return string.Empty;
            }
            DataTable t = BrokerRequest.Table("view_realize_pl", "stock", "trustee_id", "position_type", "start_share", "buy_volume", "sell_volume",
                "sell_avg", "cost_avg", "sell_total_amount", "cost_total_amount", "realize_pl", "costCommVat", "sellComVat");
            foreach (Holding h in Page(r, Holdings(r, account.Number, Fills(r, account.Number)).Where(h => h.Sold > 0), 2))
            {
                decimal avg = Math.Round(h.Average, 4), cost = Math.Round(h.Sold * avg, 2);
                t.Rows.Add(h.Symbol, "0", "", h.Start.ToString(), h.Bought.ToString(), h.Sold.ToString(), N(Math.Round(h.SellAmount / h.Sold, 4)), N(avg),
                    N(h.SellAmount), N(cost), N(Math.Round(h.SellAmount - h.SellCommVat - cost, 2)), "0", N(h.SellCommVat));
            }
            return BrokerRequest.DataSetXml(t);
        }

        /// <summary>Args: account, commType, comType, start, top. view_confirm_bystock: a page of today's deals by side and
        /// stock; RETURN: the day's commission, fees and VAT.</summary>
        [BrokerMethod("viewcustomerconfirmbystock")]
        private static string ConfirmByStock(BrokerRequest r)
        {
            return Confirms(r, "view_confirm_bystock", false);
        }

        /// <summary>As viewcustomerconfirmbystock, the deals of one side, stock and price joined (view_customer_confirm).</summary>
        [BrokerMethod("viewcustomerconfirmsummary")]
        private static string ConfirmSummary(BrokerRequest r)
        {
            return Confirms(r, "view_customer_confirm", true);
        }

        private static string Confirms(BrokerRequest r, string name, bool joined)
        {
            BrokerState.Account account = Find(r);
            if (account == null)
            {
                return string.Empty;
            }
            List<Fill> fills = Fills(r, account.Number).OrderBy(f => "BSCH".IndexOf(f.Side)).ThenBy(f => f.Symbol).ToList();
            IEnumerable<Fill> rows = joined
                ? fills.GroupBy(f => f.Side + "|" + f.Symbol + "|" + f.Price).Select(g => new Fill { Side = g.First().Side, Symbol = g.First().Symbol, Price = g.First().Price, Volume = g.Sum(f => f.Volume) })
                : fills;
            DataTable t = BrokerRequest.Table(name, "side", "stock", "trustee_id", "volume", "price", "amount", "Comm_Vat");
            foreach (Fill f in Page(r, rows, 3))
            {
                t.Rows.Add(f.Side, f.Symbol, "0", f.Volume.ToString(), N(f.Price), N(f.Amount), N(f.CommVat));
            }
            DataTable sum = BrokerRequest.Table("RETURN", "TotalCommission", "TotalTradingFee", "TotalClearingFee", "TotalSettlementFee", "TotalVAT", "TotalCommVAT");
            decimal comm = fills.Sum(f => f.Comm), trading = fills.Sum(f => Math.Round(f.Amount * TradingFee, 2)), clearing = fills.Sum(f => Math.Round(f.Amount * ClearingFee, 2));
            decimal commVat = fills.Sum(f => f.CommVat);
            sum.Rows.Add(N(comm), N(trading), N(clearing), "0", N(commVat - comm - trading - clearing), N(commVat));
            return BrokerRequest.DataSetXml(t, sum);
        }
    }
}
