// A few calls of part 002's public classes, the way a caller of the library makes them.
using System;
using fenriVan.Common.NASDAQ.BIZ.DataCenter;
using fenriVan.Common.NASDAQ.BIZ.InternetGateway;
using fenriVan.Common.NASDAQ.BIZ.NASDAQMessage.Constants;
using fenriVan.Common.NASDAQ.BIZ.NASDAQMessage.DataModel;

namespace BizExample
{
    /// <summary>
    /// Runs each call once with fixed values and prints what it gives back to the console; it reads
    /// no arguments and no input.
    /// </summary>
    internal static class Program
    {
        private static void Main()
        {
            // The packed string is printed and is also handed to the gateway's constructor, so the
            // output shows the request next to the fields the gateway reads back from it, such as
            // the trader, the two dates and the flag.
            string request = LoadGroupCase_LHReport_GW.Pack("trader01", "entry01", "2026-01-01", "2026-12-15", "1", "2", true);
            var gateway = new LoadGroupCase_LHReport_GW(request);
            Console.WriteLine("Gateway request: " + request);
            Console.WriteLine("  unpacked: trader=" + gateway.Traderlogin + " start=" + gateway.StartDate + " end=" + gateway.EndDate + " tordanoUser=" + gateway.IsTordanoUser);

            var register = new Register();
            // The printed BrokerId, Username and LastNewsKey are read after Unpack of the message
            // that Pack built, so they come from the message and not straight from the Pack
            // arguments.
            string registerMessage = register.Pack("13", "demo", "secret", "N0001");
            register.Unpack(registerMessage);
            Console.WriteLine("Register message: " + registerMessage + " -> broker " + register.BrokerId + ", user " + register.Username + ", last news " + register.LastNewsKey);

            // "UNKNOWN" is a literal that is not one of the three constants listed, so the loop
            // also shows how DisplayText, IsTradable and IsEditable answer for such a code.
            foreach (string state in new[] { EquityOrderBookState.OPEN1_E, EquityOrderBookState.PRE_OPEN_E, EquityOrderBookState.CLOSE_E, "UNKNOWN" })
            {
                Console.WriteLine("Order book state " + state + ": \"" + state.DisplayText() + "\" tradable=" + state.IsTradable() + " editable=" + state.IsEditable());
            }
            // Looks up SET states in both directions: by a state's name and by a one-letter code.
            Console.WriteLine("SET state \"Pre-Open\" -> " + MarketEquity.SET.GetSate("Pre-Open") + ", code \"B\" -> " + MarketEquity.SET.GetSateName("B"));

            Console.WriteLine("TFEX markets:");
            foreach (var market in MarketsTFEX.AllCombo)
            {
                // Each entry's key is turned into its market with ToMarketsTFEX so that the
                // market's Number is printed beside the entry's value.
                Console.WriteLine("  " + market.Value + " (" + market.Key.ToMarketsTFEX().Number + ")");
            }

            // Only raw figures are set here. The change, swing, average and their percentages
            // printed below come from tblSecurityInfo's own members.
            var security = new tblSecurityInfo
            {
                sSymbol = "PTT",
                nmrLastSalePrice = 34.75m,
                nmrClosingPrice = 34.00m,
                nmrHighPrice = 35.00m,
                nmrLowPrice = 33.75m,
                iAccvolume = 1200,
                nmrAccvalue = 41400m,
                sFinancialProduct = "CS"
            };
            // The two percentages are rounded to two decimals only for printing.
            Console.WriteLine("Security " + security.sSymbol + ": change " + security.nmrChangePrice + " (" + Math.Round(security.nmrChangePricePct, 2) + "%), swing " + security.nmrSwing + " (" + Math.Round(security.nmrSwingPct, 2) + "%), average " + security.nmrAveragePrice + ", foreign " + security.IsForeignStock());
        }
    }
}
