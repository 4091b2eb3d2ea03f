// Stand-in for the maker's grid library: one named text item of an IntzaCustomGrid. X and Width are percent of
// the grid's width, Y and Height are rows. Setting Text marks the item Changed, lets it blink IsBlink times when
// that is above 0, and repaints the grid when it repaints by itself.
using System;
using System.Drawing;

namespace fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid
{
    /// <summary>Label, RIC, Result and Blank items are captions; TextBox, String and Input items hold values.</summary>
    public enum ItemType
    {
        Label, LABEL = Label, RIC, Result, Blank,
        TextBox, TEXTBOX = TextBox, String, Input
    }

    public class IntzaBaseItem
    {
        private string text = string.Empty;
        internal IntzaCustomGrid Owner;
        internal DateTime BlinkUntil;

        public string Name { get; set; } = string.Empty;
        public Color FontColor { get; set; } = Color.White;
        public Color BackColor { get; set; } = Color.Black;
        public bool Changed { get; set; }
        public int IsBlink { get; set; }

        public string Text
        {
            get { return text; }
            set
            {
                value = value ?? string.Empty;
                if (value == text)
                {
                    return;
                }
                text = value;
                Changed = true;
                if (IsBlink > 0)
                {
                    BlinkUntil = DateTime.Now.AddMilliseconds(300 * IsBlink);
                }
                Owner?.ItemChanged(this);
            }
        }
    }

    public class ItemGrid : IntzaBaseItem
    {
        public int X { get; set; }
        public float Y { get; set; }
        public int Width { get; set; }
        public float Height { get; set; } = 1f;
        public ItemType FieldType { get; set; }
        public FormatType ValueFormat { get; set; }
        public FontStyle FontStyle { get; set; }
        public StringAlignment Alignment { get; set; }
        public float AdjustFontSize { get; set; }
        public bool Visible { get; set; } = true;
    }
}
