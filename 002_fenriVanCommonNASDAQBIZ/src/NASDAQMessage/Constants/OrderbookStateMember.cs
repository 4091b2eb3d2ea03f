using System;

namespace fenriVan.Common.NASDAQ.BIZ.NASDAQMessage.Constants
{
    /// <summary>
    /// Describes one orderbook state constant of EquityOrderBookState: its label and whether orders
    /// may be edited or traded in it (the first flag is read by IsEditable, the second by IsTradable).
    /// </summary>
    [AttributeUsage(AttributeTargets.Field, AllowMultiple = false)]
    public class OrderbookStateMember : Attribute
    {
        public OrderbookStateMember(string display, string code, int marketId, int sessionId, string group, string remark, bool editable, bool tradable)
        {
            Display = display;
            Editable = editable;
            Tradable = tradable;
        }

        public string Display { get; private set; }
        public bool Editable { get; private set; }
        public bool Tradable { get; private set; }
    }
}
