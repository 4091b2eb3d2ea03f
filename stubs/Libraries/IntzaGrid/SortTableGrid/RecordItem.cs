// Stand-in for the maker's grid library: one row of a SortGrid, holding a field (text, colour, tag) per column
// name. A field whose text changes blinks when the grid CanBlink.
using System;
using System.Collections.Generic;
using System.Drawing;

namespace fenriVan.Control.NASDAQ.IntzaGrid.SortTableGrid
{
    public class RecordItem
    {
        private readonly Dictionary<string, FieldItem> fields = new Dictionary<string, FieldItem>();
        internal SortGrid Owner;

        public FieldItem Fields(string name)
        {
            if (!fields.TryGetValue(name, out FieldItem field))
            {
                fields[name] = field = new FieldItem { Record = this };
            }
            return field;
        }

        internal void ClearText()
        {
            foreach (FieldItem field in fields.Values)
            {
                field.Text = string.Empty;
            }
        }
    }

    public class FieldItem
    {
        private object text = string.Empty;
        internal RecordItem Record;
        internal DateTime BlinkUntil;

        /// <summary>Color.Empty: the column's FontColor.</summary>
        public Color FontColor { get; set; }
        public object Tag { get; set; }

        /// <summary>A string, or a number that the column's ValueFormat formats.</summary>
        public object Text
        {
            get { return text; }
            set
            {
                value = value ?? string.Empty;
                if (!value.Equals(text))
                {
                    text = value;
                    Record.Owner?.FieldChanged(this);
                }
            }
        }
    }
}
