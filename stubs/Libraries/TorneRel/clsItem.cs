// Stand-in for the maker's grid cell (TorneRel.Libraries.StockGridView.clsItem): one cell of a
// StockGridList column, with the text and the look the grid draws it with.
using System.Drawing;

namespace TorneRel.Libraries.StockGridView
{
    public class clsItem
    {
        public string Text = "";
        public bool TextUnderlineMatrix;
        internal Color ForeColor = Color.Empty;
        internal Color BackColor = Color.Empty;
        internal bool FontBold;
        internal StockGridList.TextAlign Align;
        internal string FormatString = "";
        internal bool CustomDraw;
        internal int MergeCol = 1;
        internal int MergeRow = 1;
    }
}
