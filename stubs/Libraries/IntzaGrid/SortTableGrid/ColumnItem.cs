// Stand-in for the maker's grid library: one column of a SortGrid. Width is a share of the grid's width (the
// visible columns' widths are scaled to fill it); Alignment places the cells, ColumnAlignment the header text;
// BackColor and FontColor are the header's colours and FontColor is also the cells' default text colour.
using System.Drawing;

namespace fenriVan.Control.NASDAQ.IntzaGrid.SortTableGrid
{
    public class ColumnItem
    {
        public string Name { get; set; } = string.Empty;
        public string Text { get; set; } = string.Empty;
        public int Width { get; set; } = 10;
        public bool Visible { get; set; } = true;
        public StringAlignment Alignment { get; set; }
        public StringAlignment ColumnAlignment { get; set; } = StringAlignment.Center;
        public Color FontColor { get; set; } = Color.LightGray;
        public Color BackColor { get; set; } = Color.FromArgb(64, 64, 64);
        public FontStyle MyStyle { get; set; }
        public FormatType ValueFormat { get; set; }
    }
}
