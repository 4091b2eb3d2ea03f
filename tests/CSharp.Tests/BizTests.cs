/*
 * Checks the NASDAQ message layer without a server: report requests packed and parsed back, the
 * register line's text and fields, order-book state lookups, the market and TFEX state tables, and
 * the prices tblSecurityInfo derives.
 */
using fenriVan.Common.NASDAQ.BIZ.DataCenter;
using fenriVan.Common.NASDAQ.BIZ.InternetGateway;
using fenriVan.Common.NASDAQ.BIZ.NASDAQMessage.Constants;
using fenriVan.Common.NASDAQ.BIZ.NASDAQMessage.DataModel;
using Xunit;

namespace CSharp.Tests
{
    public class BizTests
    {
        /// <summary>
        /// Each Pack builds a request string and the matching constructor parses it, so
        /// IsTordanoUser reading true shows the flag survives the round trip; LoadGroupCase also
        /// keeps Traderlogin and EndDate in place, and false stays false.
        /// </summary>
        [Fact]
        public void LhReportRequestsCarryTheUserFlagThroughPackAndUnpack()
        {
            Assert.True(new GetAccInfo_LHReport_GW(GetAccInfo_LHReport_GW.Pack("t", "e", "2026-01-01", "2026-02-01", "1", "2", "3", true)).IsTordanoUser);
            Assert.True(new LoadAvgHold_LHReport_GW(LoadAvgHold_LHReport_GW.Pack("t", "e", "2026-01-01", "2026-02-01", true)).IsTordanoUser);
            Assert.True(new LoadExpec_LHReport_GW(LoadExpec_LHReport_GW.Pack("t", "e", "2026-01-01", "2026-02-01", "1", true)).IsTordanoUser);
            var group = new LoadGroupCase_LHReport_GW(LoadGroupCase_LHReport_GW.Pack("trader", "entry", "2026-01-01", "2026-02-01", "1", "2", true));
            Assert.True(group.IsTordanoUser);
            Assert.Equal("trader", group.Traderlogin);
            Assert.Equal("2026-02-01", group.EndDate);
            Assert.False(new LoadGroupCase_LHReport_GW(LoadGroupCase_LHReport_GW.Pack("t", "e", "s", "d", "1", "2", false)).IsTordanoUser);
        }

        [Fact]
        public void RegisterMessageRoundTrips()
        {
            // Pack joins the fields with ';' behind the RGNCT prefix, and Unpack on that same text
            // fills the four properties back in order.
            var register = new Register();
            string message = register.Pack("13", "demo", "pw", "N9");
            Assert.Equal("RGNCT13;demo;pw;N9", message);
            register.Unpack(message);
            Assert.Equal("13", register.BrokerId);
            Assert.Equal("demo", register.Username);
            Assert.Equal("pw", register.Password);
            Assert.Equal("N9", register.LastNewsKey);
        }

        /// <summary>
        /// The extension methods look states up by the constants' values: the constant PRE_OPEN_E
        /// gives "Pre-Open", but the literal text "PRE_OPEN_E" is not such a value and gets an
        /// empty display; unknown text is not tradable and maps to null.
        /// </summary>
        [Fact]
        public void OrderBookStatesAreLookedUpByTheirWireValue()
        {
            Assert.Equal("Pre-Open", EquityOrderBookState.PRE_OPEN_E.DisplayText());
            Assert.True(EquityOrderBookState.OPEN_E.IsEditable());
            Assert.False(EquityOrderBookState.CLOSE_E.IsEditable());
            Assert.True(EquityOrderBookState.CLOSE_E.IsTradable());
            Assert.Equal("Intermission", EquityOrderBookState.INTERMISSION_E.ToOrderbookStateEquity().Display);
            Assert.Equal("", "PRE_OPEN_E".DisplayText());
            Assert.False("unknown".IsTradable());
            Assert.Null("unknown".ToOrderbookStateEquity());
        }

        /// <summary>
        /// GetSate turns a state code into its name and returns text that is not a code, such as
        /// "open", unchanged; AllCombo is keyed by TFEX code, and "TXZ" is not one.
        /// </summary>
        [Fact]
        public void MarketStateNamesMapBothWays()
        {
            Assert.Equal(MarketEquity.SET.CIRCUIT_BREAKER, MarketEquity.SET.GetSate(MarketEquity.SET.STATE_CIRCUIT_BREAKER));
            Assert.Equal("Run-Off", MarketEquity.SET.GetSateName("R"));
            Assert.Equal("open", MarketEquity.SET.GetSate("open"));
            Assert.Equal("TXS : TFEX Thailand Single Stock", MarketsTFEX.AllCombo[MarketsTFEX.TXS]);
            Assert.Null("TXZ".ToMarketsTFEX());
        }

        [Fact]
        public void SecurityInfoComputesChangeSwingAndAverage()
        {
            // Worked: change 110 - 100 = 10, which is 10% of the close; swing (112 - 98) / 100 =
            // 14%; average 1000.1 / 8 = 125.0125, expected as 125.01. With zero close and zero
            // volume the default instance is expected to give 0.
            var info = new tblSecurityInfo { nmrLastSalePrice = 110m, nmrClosingPrice = 100m, nmrHighPrice = 112m, nmrLowPrice = 98m, iAccvolume = 8, nmrAccvalue = 1000.1m, sFinancialProduct = "CSF" };
            Assert.Equal(10m, info.nmrChangePrice);
            Assert.Equal(10m, info.nmrChangePricePct);
            Assert.Equal(14m, info.nmrSwingPct);
            Assert.Equal(125.01m, info.nmrAveragePrice);
            Assert.True(info.IsForeignStock());
            var empty = new tblSecurityInfo();
            Assert.Equal(0m, empty.nmrChangePricePct);
            Assert.Equal(0m, empty.nmrAveragePrice);
        }
    }
}
