using System;
using System.Drawing;
using System.Globalization;
using fenmeVan.Information;
using fenmeVan.Information.StockList;

namespace fenmeVan
{
    /// <summary>
    /// Display formats of prices, volumes, times and codes, price colours and price steps.
    /// </summary>
    public static class Utilities
    {
        private static readonly CultureInfo Invariant = CultureInfo.InvariantCulture;

        /// <summary>A number with two decimals ("1,234.50"); other text (a condition such as "ATO") as it is.</summary>
        public static string PriceFormat(string price)
        {
            return decimal.TryParse(price, NumberStyles.Number, Invariant, out decimal value) ? PriceFormat(value) : price;
        }

        public static string PriceFormat(decimal price)
        {
            return PriceFormat(price, 2);
        }

        public static string PriceFormat(decimal price, int digits)
        {
            return price.ToString("N" + digits, Invariant);
        }

        /// <summary>With two decimals; zero gives zeroText when that is not empty.</summary>
        public static string PriceFormat(decimal price, int digits, string zeroText)
        {
            return price == 0m && !string.IsNullOrEmpty(zeroText) ? zeroText : PriceFormat(price, digits);
        }

        /// <summary>With two decimals and, when sign is set, a '+' before a rise; zero gives zeroText when that is not empty.</summary>
        public static string PriceFormat(decimal price, bool sign, string zeroText)
        {
            if (price == 0m && !string.IsNullOrEmpty(zeroText))
            {
                return zeroText;
            }
            return (sign && price > 0 ? "+" : string.Empty) + PriceFormat(price);
        }

        public static string VolumeFormat(long volume, bool separator)
        {
            return volume.ToString(separator ? "#,##0" : "0", Invariant);
        }

        public static string VolumeFormat(decimal volume, bool separator)
        {
            return volume.ToString(separator ? "#,##0" : "0", Invariant);
        }

        /// <summary>"HH:mm:ss" of a date-time, of "HHmmss" or of "HH:mm:ss.fff"; other text as it is.</summary>
        public static string GetTime(string time)
        {
            time = (time ?? string.Empty).Trim();
            if (time.Length == 6 && long.TryParse(time, out _))
            {
                return time.Substring(0, 2) + ":" + time.Substring(2, 2) + ":" + time.Substring(4, 2);
            }
            if (DateTime.TryParse(time, Invariant, DateTimeStyles.None, out DateTime value))
            {
                return value.ToString("HH:mm:ss", Invariant);
            }
            return time;
        }

        /// <summary>"dd/MM/yyyy" of a "yyyyMMdd" date; other text as it is.</summary>
        public static string GetDateFormat(string date)
        {
            return DateTime.TryParseExact((date ?? string.Empty).Trim(), "yyyyMMdd", Invariant, DateTimeStyles.None, out DateTime value)
                ? value.ToString("dd/MM/yyyy", Invariant) : date;
        }

        /// <summary>The date of "yyyyMMdd" or of another date text; today when it is neither.</summary>
        public static DateTime GetDateValue(string date)
        {
            if (DateTime.TryParseExact(date, "yyyyMMdd", Invariant, DateTimeStyles.None, out DateTime value)
                || DateTime.TryParse(date, Invariant, DateTimeStyles.None, out value))
            {
                return value;
            }
            return DateTime.Today;
        }

        public static string GetOrderSideName(string side)
        {
            switch ((side ?? string.Empty).Trim().ToUpper())
            {
                case "B": return "Buy";
                case "S": return "Sell";
                case "H": return "Short";
                case "C": return "Cover";
                default: return side;
            }
        }

        /// <summary>The price of a Freewill order: a condition letter as its name (A ATO, C ATC, M MP, K MO, L ML), a number formatted.</summary>
        public static string ConvertPrice(string price)
        {
            switch ((price ?? string.Empty).Trim())
            {
                case "A": return "ATO";
                case "C": return "ATC";
                case "M": return "MP";
                case "K": return "MO";
                case "L": return "ML";
                default: return PriceFormat(price);
            }
        }

        /// <summary>
        /// The volume still shown to the market: the unmatched part, at most the published (iceberg)
        /// volume when one is set; none for a cancelled or rejected order.
        /// </summary>
        public static long GetPublishedVolumeDisplay(long volume, long publishedVolume, long matchedVolume, string status)
        {
            switch ((status ?? string.Empty).Trim().ToUpper())
            {
                case "C":
                case "X":
                case "R":
                case "RA":
                    return 0;
            }
            long open = Math.Max(0, volume - matchedVolume);
            return publishedVolume > 0 ? Math.Min(publishedVolume, open) : open;
        }

        public static Color ComparePriceColor(decimal value)
        {
            return ComparePriceColor(value, 0m);
        }

        public static Color ComparePriceColor(decimal value, decimal reference)
        {
            return value > reference ? MyColor.UpColor : value < reference ? MyColor.DownColor : MyColor.UnChgColor;
        }

        /// <summary>The price step above price (what the callers add to it; they keep the ceiling).</summary>
        public static decimal GetNextSpreadUp(StockInformation stock, decimal price)
        {
            return Spread(price);
        }

        /// <summary>The price step below price (what the callers take from it; they keep the floor).</summary>
        public static decimal GetNextSpreadDown(StockInformation stock, decimal price)
        {
            return Spread(price - 0.000001m);
        }

        /// <summary>The price step of the stock exchange at a price.</summary>
        private static decimal Spread(decimal price)
        {
            if (price < 2m) return 0.01m;
            if (price < 5m) return 0.02m;
            if (price < 10m) return 0.05m;
            if (price < 25m) return 0.10m;
            if (price < 100m) return 0.25m;
            if (price < 200m) return 0.50m;
            if (price < 400m) return 1m;
            return 2m;
        }

        /// <summary>The name of an account type, with " (Turnover)" when the account can turn over and its sub-type when it has one.</summary>
        public static string GetAccountTypeName(string accountType, bool canTurnover, string subType)
        {
            string name = GetCreditTypeName(accountType) + (canTurnover ? " (Turnover)" : string.Empty);
            return string.IsNullOrEmpty(subType) ? name : name + " " + subType;
        }

        public static string GetCreditTypeName(string creditType)
        {
            switch ((creditType ?? string.Empty).Trim().ToUpper())
            {
                case "C": return "Cash";
                case "H": return "Cash Balance";
                case "B": return "Credit Balance";
                case "T": return "Derivatives";
                default: return creditType;
            }
        }
    }
}
