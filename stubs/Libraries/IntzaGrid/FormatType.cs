// Stand-in for the maker's grid library (fenriVan.Control.NASDAQ.IntzaGrid): how a cell shows its text
// (FormatType), how a table sorts (SortType), and the formatting the grids apply when they draw a value.
using System;
using System.Globalization;

namespace fenriVan.Control.NASDAQ.IntzaGrid
{
    public enum FormatType
    {
        Text, TEXT = Text, String, Natural, Eng,
        Integer, N0, Volume,
        Price, N2, Amount,
        Percent, Percent2
    }

    /// <summary>None: no sorting; the others sort by a column whose header is clicked (Numeric compares numbers).</summary>
    public enum SortType
    {
        None, SingleClick, Numeric
    }

    internal static class GridFormat
    {
        /// <summary>A number, or text that is a plain number, is shown in the format; any other text as it is.</summary>
        public static string Apply(object content, FormatType format)
        {
            string text = Convert.ToString(content, CultureInfo.InvariantCulture) ?? string.Empty;
            if (text.Length == 0 || text[0] == '+' ||
                !double.TryParse(text, NumberStyles.Float, CultureInfo.InvariantCulture, out double value))
            {
                return text;
            }
            switch (format)
            {
                case FormatType.Integer:
                case FormatType.N0:
                case FormatType.Volume:
                    return value.ToString("#,##0", CultureInfo.InvariantCulture);
                case FormatType.Price:
                case FormatType.N2:
                case FormatType.Amount:
                case FormatType.Percent:
                case FormatType.Percent2:
                    return value.ToString("#,##0.00", CultureInfo.InvariantCulture);
                default:
                    return text;
            }
        }

        public static int Compare(string a, string b, bool numeric)
        {
            bool na = double.TryParse((a ?? "").Replace(",", ""), NumberStyles.Float, CultureInfo.InvariantCulture, out double x);
            bool nb = double.TryParse((b ?? "").Replace(",", ""), NumberStyles.Float, CultureInfo.InvariantCulture, out double y);
            if (na && nb)
            {
                return x.CompareTo(y);
            }
            return numeric ? na.CompareTo(nb) : string.CompareOrdinal(a, b);
        }
    }
}
