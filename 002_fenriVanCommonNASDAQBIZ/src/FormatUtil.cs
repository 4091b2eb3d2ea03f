using System.Globalization;

namespace fenriVan.Common.NASDAQ.BIZ
{
    /// <summary>
    /// Number checks and the display formats of prices and volumes.
    /// </summary>
    public static class FormatUtil
    {
        /// <summary>
        /// True for a plain or thousands-separated number such as "1,234.50"; false for empty text.
        /// </summary>
        public static bool Isnumeric(string text)
        {
            return decimal.TryParse(text, NumberStyles.Number, CultureInfo.InvariantCulture, out _);
        }

        /// <summary>
        /// The value with the given number of decimals and thousands separators; zero gives zeroText
        /// when that is not empty.
        /// </summary>
        public static string PriceFormat(decimal value, int digits, string zeroText)
        {
            if (value == 0m && !string.IsNullOrEmpty(zeroText))
            {
                return zeroText;
            }
            return value.ToString("N" + digits, CultureInfo.InvariantCulture);
        }

        public static string VolumeFormat(long value, bool separator)
        {
            return value.ToString(separator ? "#,##0" : "0", CultureInfo.InvariantCulture);
        }

        public static string VolumeFormat(decimal value, bool separator)
        {
            return value.ToString(separator ? "#,##0" : "0", CultureInfo.InvariantCulture);
        }
    }
}
