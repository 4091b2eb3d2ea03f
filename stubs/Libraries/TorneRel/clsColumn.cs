// Stand-in for the maker's grid column (TorneRel.Libraries.StockGridView.clsColumn): a StockGridList
// column, its header cell (the header text is the column's Name) and its cells, one per item.
using System.Collections.Generic;

namespace TorneRel.Libraries.StockGridView
{
    public class clsColumn
    {
        internal readonly clsItem Head = new clsItem();
        internal StockGridList.TypeColumnSort SortType = StockGridList.TypeColumnSort.OtherColumn;
        internal StockGridList.TextAlign Align;

        public string Name { get { return Head.Text; } set { Head.Text = value ?? ""; } }
        public bool Visible { get; set; } = true;
        public double Width { get; set; }
        public List<clsItem> Items { get; } = new List<clsItem>();

        /// <summary>Bold header text.</summary>
        public bool FontBoldMatrix { get { return Head.FontBold; } set { Head.FontBold = value; } }
    }
}
