/*
 * Carries the 25-field order-state line "0I|...". The string constructor cuts the whole line, type
 * code included, into fields by position and converts the numeric ones. Pack writes the same 25
 * values in the same order after the type code, so a packed line read back gives the same
 * properties. The field positions live twice, in the constructor's indices and in Pack's argument
 * order, so a change to one needs the same change to the other.
 */
namespace fenriVan.Common.NASDAQ.BIZ.RealtimeMessage
{
    /// <summary>
    /// "0I": the state of one order of an account (sent when an order changes, or built from a poll).
    /// </summary>
    public class OrderInfoClient : PackedMessage
    {
        public const string Type = "0I";

        public override string MessageType { get { return Type; } }
        public string Reserve1 { get; private set; } = string.Empty;
        public string EntryId { get; private set; } = string.Empty;
        /// <summary>"R" + the reference number of a Freewill order, or "OFFLINE".</summary>
        public string RefId { get; private set; } = string.Empty;
        public long OrderNumber { get; private set; }
        public string Side { get; private set; } = string.Empty;
        public string Symbol { get; private set; } = string.Empty;
        public long Volume { get; private set; }
        /// <summary>The price as entered: a number or a condition such as "ATO".</summary>
        public string PriceToSet { get; private set; } = string.Empty;
        /// <summary>
        /// Read from field 8 separately from PriceToSet. When field 8 holds text that is not a
        /// number, this is 0.
        /// </summary>
        public decimal Price { get; private set; }
        public long MatchedVolume { get; private set; }
        public decimal MatchedValue { get; private set; }
        public long PublishedVolume { get; private set; }
        public string Account { get; private set; } = string.Empty;
        public string Ttf { get; private set; } = string.Empty;
        public string Condition { get; private set; } = string.Empty;
        public string Status { get; private set; } = string.Empty;
        public string Quote { get; private set; } = string.Empty;
        public string Time { get; private set; } = string.Empty;
        public string Validity { get; private set; } = string.Empty;
        public decimal AvgPrice { get; private set; }
        public string Source { get; private set; } = string.Empty;
        public long Reserve2 { get; private set; }
        public string Reserve3 { get; private set; } = string.Empty;
        /// <summary>"APP" when the order waits for approval.</summary>
        public string Approval { get; private set; } = string.Empty;
        public string SendDate { get; private set; } = string.Empty;

        public OrderInfoClient()
        {
        }

        public OrderInfoClient(string message)
        {
            // Missing trailing fields come back empty, so a short line still fills every property:
            // "0I|A|B" sets Reserve1 to "A" and EntryId to "B", and leaves the other text
            // properties empty and the numbers 0.
            string[] f = Split(message, 25);
            Reserve1 = f[0]; EntryId = f[1]; RefId = f[2]; OrderNumber = Long(f[3]); Side = f[4]; Symbol = f[5];
            // Dec accepts thousands separators and a '.' decimal point of the invariant culture,
            // so "1,234.50" reads as 1234.50. Text that does not parse, such as "ATO", gives 0.
            Volume = Long(f[6]); PriceToSet = f[7]; Price = Dec(f[8]); MatchedVolume = Long(f[9]); MatchedValue = Dec(f[10]);
            PublishedVolume = Long(f[11]); Account = f[12]; Ttf = f[13]; Condition = f[14]; Status = f[15]; Quote = f[16];
            Time = f[17]; Validity = f[18]; AvgPrice = Dec(f[19]); Source = f[20]; Reserve2 = Long(f[21]); Reserve3 = f[22];
            Approval = f[23]; SendDate = f[24];
        }

        public string Pack(string reserve1, string entryId, string refId, long orderNumber, string side, string symbol, long volume,
            string priceToSet, decimal price, long matchedVolume, decimal matchedValue, long publishedVolume, string account,
            string ttf, string condition, string status, string quote, string time, string validity, decimal avgPrice,
            string source, long reserve2, string reserve3, string approval, string sendDate)
        {
            // Numbers are written with the invariant culture, so 12.5m appears as "12.5" on any
            // machine and reads back through Dec unchanged.
            return Join(Type, reserve1, entryId, refId, orderNumber, side, symbol, volume, priceToSet, price, matchedVolume,
                matchedValue, publishedVolume, account, ttf, condition, status, quote, time, validity, avgPrice, source,
                reserve2, reserve3, approval, sendDate);
        }
    }
}
