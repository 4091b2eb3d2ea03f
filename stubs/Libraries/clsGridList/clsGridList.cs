// Stand-in for the maker's passive grid clsGridList.clsGridList (parts 007, 009, 013): it keeps a cell matrix
// (text, colours, alignment, bold, underline, number format, merged columns), column widths and the row height, and
// draws columns, rows or one cell on the Graphics it is handed; the host hit-tests through OnMouseDown/OnMouseOver.
// Rows and columns count from 1; row 0 is the column-header row (drawn by DrawColumns when ColumnHeaderVisible).
// The arrow codes "&arrowup;" and "&arrowdown;" in a cell's text are drawn as arrows.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Globalization;

namespace clsGridList
{
    /// <summary>
    /// Keeps the cells in a list of row arrays, with row 0 as the header row and index 0 of each
    /// row left unused, plus a parallel list of column widths, and draws them on whatever Graphics
    /// the caller passes in. AddColumn widens every existing row, while AddItem fills text only for
    /// columns added before it. The matrix indexers read and write one cell property through the
    /// shared row list, so an index past the added rows or columns throws. A cell's place comes
    /// from LeftPos and TopPos, the summed widths and RowHeight, which is measured from the font on
    /// each call. A merged span is drawn once, by the nearest cell to its left whose span reaches
    /// it, found by Owner. OnMouseDown and OnMouseOver map a point to a cell through the same
    /// positions, and OnMouseOver remembers the last cell so it can raise MouseLeave when the
    /// pointer moves off it.
    /// </summary>
    public delegate void MouseOverEventHandler(long Row, long Col, float x, float y);
    public delegate void MouseLeaveEventHandler(long Row, long Col);

    public class clsGridList
    {
        internal class Cell
        {
            public string Text = "";
            public Color ForeColor = Color.White;
            public Color BackColor = Color.Empty;
            public TextAlign Align = TextAlign.LeftCenter;
            public bool Bold;
            public bool Underline;
            public string Format = "";
            public int Merge;
        }

        /// <summary>One property of every cell, indexed (row, col).</summary>
        public class Matrix<T>
        {
            private readonly clsGridList grid;
            private readonly Func<Cell, T> get;
            private readonly Action<Cell, T> set;

            internal Matrix(clsGridList grid, Func<Cell, T> get, Action<Cell, T> set)
            {
                this.grid = grid;
                this.get = get;
                this.set = set;
            }

            public T this[int row, int col]
            {
                get { return get(grid.rows[row][col]); }
                set { set(grid.rows[row][col], value); }
            }
        }

        /// <summary>Column widths in pixels, indexed by column.</summary>
        public class Widths
        {
            private readonly List<double> widths;

            internal Widths(List<double> widths)
            {
                this.widths = widths;
            }

            public double this[int col]
            {
                get { return widths[col]; }
                set { widths[col] = value; }
            }
        }

        private readonly List<Cell[]> rows = new List<Cell[]> { new Cell[] { new Cell() } };
        private readonly List<double> widths = new List<double> { 0 };
        private int overRow = -1, overCol = -1;

        public event MouseOverEventHandler MouseOver;
        public event MouseLeaveEventHandler MouseLeave;

        public clsGridList()
        {
            TextMatrix = new Matrix<string>(this, c => c.Text, (c, v) => c.Text = v ?? "");
            ForeColorMatrix = new Matrix<Color>(this, c => c.ForeColor, (c, v) => c.ForeColor = v);
            BackColorMatrix = new Matrix<Color>(this, c => c.BackColor, (c, v) => c.BackColor = v);
            TextAlignMatrix = new Matrix<TextAlign>(this, c => c.Align, (c, v) => c.Align = v);
            FontBoldMatrix = new Matrix<bool>(this, c => c.Bold, (c, v) => c.Bold = v);
            TextUnderlineMatrix = new Matrix<bool>(this, c => c.Underline, (c, v) => c.Underline = v);
            FormatStringMatrix = new Matrix<string>(this, c => c.Format, (c, v) => c.Format = v ?? "");
            MergeColumnMatrix = new Matrix<int>(this, c => c.Merge, (c, v) => c.Merge = v);
            ColumnWidth = new Widths(widths);
        }

        public Graphics gDC { get; set; }
        public int LeftPos { get; set; }
        public int TopPos { get; set; }
        public bool ColumnHeaderVisible { get; set; } = true;
        public string FontName { get; set; } = "Microsoft Sans Serif";
        public float FontSize { get; set; } = 8.25f;
        public bool Border { get; set; }
        public Color BorderColor { get; set; } = Color.Gray;
        public Color BackColor { get; set; } = Color.Black;
        public int RowSel { get; private set; }
        public int ColSel { get; private set; }

        public Matrix<string> TextMatrix { get; }
        public Matrix<Color> ForeColorMatrix { get; }
        public Matrix<Color> BackColorMatrix { get; }
        public Matrix<TextAlign> TextAlignMatrix { get; }
        public Matrix<bool> FontBoldMatrix { get; }
        public Matrix<bool> TextUnderlineMatrix { get; }
        public Matrix<string> FormatStringMatrix { get; }
        /// <summary>How many columns to its right a cell spans.</summary>
        public Matrix<int> MergeColumnMatrix { get; }
        public Widths ColumnWidth { get; }

        public int Rows => rows.Count - 1;
        private int Cols => widths.Count - 1;

        public int RowHeight
        {
            get
            {
                using (var font = new Font(FontName, FontSize))
                {
                    return (int)Math.Ceiling(font.GetHeight()) + 4;
                }
            }
        }

        /// <summary>Height of the grid: the header row when shown plus every row.</summary>
        public int Height => ((ColumnHeaderVisible ? 1 : 0) + Rows) * RowHeight;

        public void AddColumn(string name, double width)
        {
            widths.Add(width);
            for (int r = 0; r < rows.Count; r++)
            {
                var cells = rows[r];
                Array.Resize(ref cells, widths.Count);
                cells[Cols] = new Cell();
                rows[r] = cells;
            }
            rows[0][Cols].Text = name ?? "";
        }

        /// <summary>Adds a row; the text fills its cells from column 1, tab-separated.</summary>
        public void AddItem(string text)
        {
            var cells = new Cell[widths.Count];
            for (int c = 0; c < cells.Length; c++)
            {
                cells[c] = new Cell();
            }
            var parts = (text ?? "").Split('\t');
            for (int c = 1; c <= Cols && c <= parts.Length; c++)
            {
                cells[c].Text = parts[c - 1];
            }
            rows.Add(cells);
        }

        public int GetCellLeft(int row, int col)
        {
            double x = 0;
            for (int c = 1; c < col && c <= Cols; c++)
            {
                x += widths[c];
            }
            return LeftPos + (int)Math.Round(x);
        }

        public int GetCellTop(int row, int col)
        {
            int first = ColumnHeaderVisible ? 0 : 1;
            return TopPos + (row - first) * RowHeight;
        }

        public void DrawColumns(Graphics g)
        {
            if (!ColumnHeaderVisible) return;
            for (int c = 1; c <= Cols; c++)
            {
                if (Owner(0, c) == c) DrawCell(0, c, g);
            }
        }

        public void DrawRows(Graphics g)
        {
            for (int r = 1; r <= Rows; r++)
            {
                for (int c = 1; c <= Cols; c++)
                {
                    if (Owner(r, c) == c) DrawCell(r, c, g);
                }
            }
        }

        /// <summary>Draws one cell (the whole merged span it belongs to) on g, or on gDC when g is Nothing.</summary>
        public void DrawCell(int row, int col, Graphics g)
        {
            g = g ?? gDC;
            if (g == null || row < 0 || row > Rows || col < 1 || col > Cols) return;
            col = Owner(row, col);
            var cell = rows[row][col];
            int last = Math.Min(Cols, col + Math.Max(0, cell.Merge));
            int x = GetCellLeft(row, col), y = GetCellTop(row, col), h = RowHeight;
            int w = GetCellLeft(row, last + 1) - x;
            if (w <= 0) return;
            var rect = new Rectangle(x, y, w, h);
            using (var back = new SolidBrush(cell.BackColor.IsEmpty ? BackColor : cell.BackColor))
            {
                g.FillRectangle(back, rect);
            }
            using (var font = new Font(FontName, FontSize, cell.Bold ? FontStyle.Bold : FontStyle.Regular))
            using (var fore = new SolidBrush(cell.ForeColor))
            using (var format = new StringFormat(StringFormatFlags.NoWrap | StringFormatFlags.NoClip))
            {
                int align = (int)cell.Align;
                format.Alignment = (align & 6) == 6 ? StringAlignment.Center : (align & 2) == 2 ? StringAlignment.Far : StringAlignment.Near;
                format.LineAlignment = (align & 64) != 0 ? StringAlignment.Center : (align & 8) != 0 ? StringAlignment.Far : StringAlignment.Near;
                format.Trimming = StringTrimming.None;
                var textRect = new RectangleF(x + 2, y + 2, w - 4, h - 3);
                string text = FormatText(cell);
                g.DrawString(text, font, fore, textRect, format);
                if (cell.Underline && text != "")
                {
                    // drawn as a line: the Mono drawing library leaves out a font's underline
                    var size = g.MeasureString(text, font);
                    float left = textRect.X + (textRect.Width - size.Width) * (int)format.Alignment / 2;
                    float bottom = textRect.Y + (textRect.Height - size.Height) * (int)format.LineAlignment / 2 + size.Height - 2;
                    using (var pen = new Pen(cell.ForeColor))
                    {
                        g.DrawLine(pen, left + 2, bottom, left + size.Width - 2, bottom);
                    }
                }
            }
            if (Border)
            {
                using (var pen = new Pen(BorderColor))
                {
                    g.DrawLine(pen, x + w - 1, y, x + w - 1, y + h - 1);
                    g.DrawLine(pen, x, y + h - 1, x + w - 1, y + h - 1);
                    if (col == 1) g.DrawLine(pen, x, y, x, y + h - 1);
                    if (row == (ColumnHeaderVisible ? 0 : 1)) g.DrawLine(pen, x, y, x + w - 1, y);
                }
            }
        }

        /// <summary>Hit-tests (x, y); on a cell sets RowSel/ColSel and returns True.</summary>
        public bool OnMouseDown(float x, float y)
        {
            if (!HitTest(x, y, out int row, out int col)) return false;
            RowSel = row;
            ColSel = col;
            return true;
        }

        /// <summary>Raises MouseOver for the cell under (x, y), and MouseLeave for the cell the pointer left.</summary>
        public void OnMouseOver(float x, float y)
        {
            bool hit = HitTest(x, y, out int row, out int col);
            if (overRow >= 0 && (!hit || row != overRow || col != overCol))
            {
                MouseLeave?.Invoke(overRow, overCol);
                overRow = overCol = -1;
            }
            if (!hit) return;
            overRow = row;
            overCol = col;
            MouseOver?.Invoke(row, col, x, y);
        }

        private bool HitTest(float x, float y, out int row, out int col)
        {
            row = col = -1;
            if (Cols == 0 || x < LeftPos || y < TopPos) return false;
            int r = (ColumnHeaderVisible ? 0 : 1) + (int)((y - TopPos) / RowHeight);
            if (r > Rows) return false;
            for (int c = 1; c <= Cols; c++)
            {
                if (x < GetCellLeft(r, c + 1))
                {
                    row = r;
                    col = c;
                    return true;
                }
            }
            return false;
        }

        /// <summary>The column whose merged span covers (row, col).</summary>
        private int Owner(int row, int col)
        {
            for (int c = col - 1; c >= 1; c--)
            {
                if (rows[row][c].Merge >= col - c) return c;
            }
            return col;
        }

        private static string FormatText(Cell cell)
        {
            if (cell.Format != "" && double.TryParse(cell.Text, NumberStyles.Any, CultureInfo.CurrentCulture, out double value))
            {
                return value.ToString(cell.Format, CultureInfo.CurrentCulture);
            }
            return cell.Text.Replace("&arrowup;", "\u25B2").Replace("&arrowdown;", "\u25BC");
        }
    }
}
