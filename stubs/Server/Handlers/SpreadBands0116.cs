// "0116": the price bands of 007 prjSpreadPriceAnalysis (the code is the stand-in's choice; the widget's GetSpread
// sends it with an empty param). Reply "Min;Max;Spread|...": the SET price steps of Market.Tick, one band a step, each
// from Min up to but not including Max; the last band ends at 10,000.
using System.Collections.Generic;

namespace StandIn.Server.Handlers
{
    internal static class SpreadBands0116
    {
        private const double Top = 10000;

        [ReturnValue("0116")]
        private static string Bands(ReturnValueRequest r)
        {
            var bands = new List<string>();
            double min = 0, price = 0;
            while (price < Top)
            {
                double step = Market.Tick(price);
                price = System.Math.Round(price + step, 2);
                if (price >= Top || Market.Tick(price) != step)
                {
                    bands.Add(Market.F2(min) + ";" + Market.F2(System.Math.Min(price, Top)) + ";" + Market.F2(step));
                    min = price;
                }
            }
            return string.Join("|", bands);
        }
    }
}
