// "0117": the last prices of 007 prjSpreadPriceAnalysis, the baseline of its tick counts. Param empty. Reply
// "encodedSymbol;last|..." for every security of the market, the last price being the live one of the feed.
using System.Linq;

namespace StandIn.Server.Handlers
{
    internal static class LastPrice0117
    {
        [ReturnValue("0117")]
        private static string LastPrices(ReturnValueRequest r)
        {
            var encoder = new TorneRel.Libraries.EncryptCharacter.EncryptCharacter();
            return string.Join("|", r.Server.Market.Securities.Select(s => encoder.Encode(s.Symbol) + ";" + Market.F2(r.Server.Feed.Last(s))));
        }
    }
}
