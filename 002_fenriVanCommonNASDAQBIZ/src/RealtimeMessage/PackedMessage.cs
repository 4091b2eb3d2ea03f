using System;
using System.Globalization;
using System.Linq;

namespace fenriVan.Common.NASDAQ.BIZ.RealtimeMessage
{
    /// <summary>
    /// The line format of the realtime messages: the type code, then the fields, joined by '|'
    /// ("0I|f1|f2|..."). Numbers are written with the invariant culture. The last field may hold '|'.
    /// </summary>
    public abstract class PackedMessage : IBroadcastMessage
    {
        public abstract string MessageType { get; }

        protected static string Join(string type, params object[] fields)
        {
            return type + "|" + string.Join("|", fields.Select(f => Convert.ToString(f, CultureInfo.InvariantCulture)));
        }

        /// <summary>The fields after the type code; missing ones are empty.</summary>
        protected static string[] Split(string message, int count)
        {
            string[] parts = message.Split(new[] { '|' }, count + 1);
            return Enumerable.Range(1, count).Select(i => i < parts.Length ? parts[i] : string.Empty).ToArray();
        }

        protected static long Long(string text)
        {
            long.TryParse(text, NumberStyles.Integer, CultureInfo.InvariantCulture, out long value);
            return value;
        }

        protected static decimal Dec(string text)
        {
            decimal.TryParse(text, NumberStyles.Number, CultureInfo.InvariantCulture, out decimal value);
            return value;
        }
    }
}
