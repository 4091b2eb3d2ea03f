// Stand-in for the maker's self-drawing grid (TorneRel.Libraries.StockGridView.StockGridList). It draws
// itself on the PictureBox it is given (header, rows, borders, formatted and aligned cell text, bold and
// underline, colours, merged and flashing cells, scroll bars), hit-tests the mouse, raises MouseOver,
// MouseLeave and CustomDraw, resizes columns by their header edge and sorts by a header click.
// Matrix numbering: the header is row StepFirstRow - 1 and item k (0-based) is row StepFirstRow + k;
// column c is Columns(c - StepFirstCol). Rows and Cols are the last row and column numbers.
// The indexed members are called both as grid.TextMatrix(r, c) = v and as grid.set_TextMatrix(r, c, v).
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Globalization;
using System.Linq;
using System.Windows.Forms;

namespace TorneRel.Libraries.StockGridView
{
    public class StockGridList
    {
        public enum TextAlign
        {
            LEFT_ALIGN = 0, tLeft = 0, LeftMiddle = 0,
            CENTER_ALIGN = 1, tCenter = 1, Alignment_MC = 1,
            RIGHT_ALIGN = 2, Right_Align = 2, tRight = 2, Right = 2, RightMiddle = 2, Alignment_MR = 2,
            /// <summary>Values from 3 up are top-aligned: value - 3 is the horizontal alignment.</summary>
            CenterTop = 4
        }

        /// <summary>How a column compares its cells when sorted; a negative value: not sortable.</summary>
        public enum TypeColumnSort { String_Column = 0, OtherColumn = 1, LeftToRigth = 2 }

        public enum TypeSort { TYPE_SORT_ASCENDING = 0, TYPE_SORT_DESCENDING = 1 }

        public delegate void MouseOverEventHandler(long Row, long Col, float x, float y);
        public delegate void MouseLeaveEventHandler(long Row, long Col);
        public delegate void CustomDrawEventHandler(int Row, int Col, Rectangle Rect, ref Graphics G);

        /// <summary>Raised while the mouse moves over a cell (matrix numbers).</summary>
        public event MouseOverEventHandler MouseOver;
        /// <summary>Raised when the mouse leaves a cell (matrix numbers).</summary>
        public event MouseLeaveEventHandler MouseLeave;
        /// <summary>Raised instead of drawing the text of a cell marked in CustomDrawMatrix (item and Columns index).</summary>
        public event CustomDrawEventHandler CustomDraw;

        /// <summary>A cell property indexed by (row, col).</summary>
        public sealed class Matrix<T>
        {
            private readonly Func<int, int, T> get;
            private readonly Action<int, int, T> set;
            internal Matrix(Func<int, int, T> get, Action<int, int, T> set) { this.get = get; this.set = set; }
            public T this[int row, int col] { get { return get(row, col); } set { set(row, col, value); } }
        }

        /// <summary>A column property indexed by col.</summary>
        public sealed class Vector<T>
        {
            private readonly Func<int, T> get;
            private readonly Action<int, T> set;
            internal Vector(Func<int, T> get, Action<int, T> set) { this.get = get; this.set = set; }
            public T this[int col] { get { return get(col); } set { set(col, value); } }
        }

        private PictureBox picture;
        private string fontName = "Microsoft Sans Serif";
        private float fontSize = 8.25f;
        private readonly Dictionary<FontStyle, Font> fonts = new Dictionary<FontStyle, Font>();
        private int leftPos;
        private int overRow = -2, overCol = -1;
        private int resizing = -1, resizeX;
        private double resizeWidth;
        private bool splitCursor;
        private readonly Dictionary<clsItem, DateTime> flashing = new Dictionary<clsItem, DateTime>();
        private readonly Timer flashTimer = new Timer { Interval = 100 };

        public StockGridList()
        {
            VScorllBar = new VScrollBar { Dock = DockStyle.Right, Visible = false };
            HScorllBar = new HScrollBar { Dock = DockStyle.Bottom, Visible = false };
            VScorllBar.ValueChanged += (s, e) => { if (StartRow != VScorllBar.Value) { StartRow = VScorllBar.Value; Invalidate(); } };
            HScorllBar.ValueChanged += (s, e) => { if (leftPos != HScorllBar.Value) { leftPos = HScorllBar.Value; Invalidate(); } };
            flashTimer.Tick += (s, e) => EndFlashes();
            TextMatrix = new Matrix<string>((r, c) => Get(r, c, i => i.Text, ""), (r, c, v) => Set(r, c, i => i.Text = v ?? ""));
            ForeColorMatrix = new Matrix<Color>((r, c) => Get(r, c, i => i.ForeColor, Color.Empty), (r, c, v) => Set(r, c, i => i.ForeColor = v));
            BackColorMatrix = new Matrix<Color>((r, c) => Get(r, c, i => i.BackColor, Color.Empty), (r, c, v) => Set(r, c, i => i.BackColor = v));
            FontBoldMatrix = new Matrix<bool>((r, c) => Get(r, c, i => i.FontBold, false), (r, c, v) => Set(r, c, i => i.FontBold = v));
            TextAlignMatrix = new Matrix<TextAlign>((r, c) => Get(r, c, i => i.Align, TextAlign.LEFT_ALIGN), (r, c, v) => Set(r, c, i => i.Align = v));
            FormatStringMatrix = new Matrix<string>((r, c) => Get(r, c, i => i.FormatString, ""), (r, c, v) => Set(r, c, i => i.FormatString = v ?? ""));
            TextUnderlineMatrix = new Matrix<bool>((r, c) => Get(r, c, i => i.TextUnderlineMatrix, false), (r, c, v) => Set(r, c, i => i.TextUnderlineMatrix = v));
            CustomDrawMatrix = new Matrix<bool>((r, c) => Get(r, c, i => i.CustomDraw, false), (r, c, v) => Set(r, c, i => i.CustomDraw = v));
            MergeColumnMatrix = new Matrix<int>((r, c) => Get(r, c, i => i.MergeCol, 1), (r, c, v) => Set(r, c, i => i.MergeCol = Math.Max(1, v)));
            ColumnWidth = new Vector<double>(
                c => c - StepFirstCol >= 0 && c - StepFirstCol < Columns.Count ? Columns[c - StepFirstCol].Width : 0,
                (c, v) => { if (c - StepFirstCol >= 0 && c - StepFirstCol < Columns.Count) Columns[c - StepFirstCol].Width = v; });
        }

        public bool ColumnHeaderVisible { get; set; } = true;
        public bool CanSwapColumn { get; set; }
        public bool CanResizeColumn { get; set; }
        public bool CanSortByColumn { get; set; }
        public bool CanSelectionRow { get; set; }
        public bool AutoScrollBar { get; set; } = true;
        public bool Border { get; set; } = true;
        public Border3DStyle ColumnBorder3D { get; set; }
        public int StepFirstRow { get; set; } = 1;
        public int StepFirstCol { get; set; } = 1;
        public Color BackColor { get; set; } = Color.Black;
        public Color BorderColor { get; set; } = Color.DimGray;
        public Color ColumnBorderColor { get; set; } = Color.DimGray;
        public Color FlashColor { get; set; } = Color.Yellow;
        public Color PolygonColor { get; set; } = Color.White;
        public Color SortColor { get; set; } = Color.Empty;
        /// <summary>Pixel row where the grid starts in the picture.</summary>
        public int TopPos { get; set; }
        /// <summary>First item shown (the vertical scroll position).</summary>
        public int StartRow { get; set; }
        /// <summary>First item that a sort moves.</summary>
        public int SortStartRow { get; set; }
        public TypeSort TypeSorting { get; set; }
        public clsColumn CurrentColumnSort { get; set; }
        public List<clsColumn> Columns { get; } = new List<clsColumn>();
        public List<string> ListColumnName { get; } = new List<string>();
        public VScrollBar VScorllBar { get; }
        public HScrollBar HScorllBar { get; }
        public int RowSel { get; private set; }
        public int ColSel { get; private set; }

        public Matrix<string> TextMatrix { get; }
        public Matrix<Color> ForeColorMatrix { get; }
        public Matrix<Color> BackColorMatrix { get; }
        public Matrix<bool> FontBoldMatrix { get; }
        public Matrix<TextAlign> TextAlignMatrix { get; }
        public Matrix<string> FormatStringMatrix { get; }
        public Matrix<bool> TextUnderlineMatrix { get; }
        public Matrix<bool> CustomDrawMatrix { get; }
        /// <summary>Number of columns the cell spans.</summary>
        public Matrix<int> MergeColumnMatrix { get; }
        public Vector<double> ColumnWidth { get; }

        public string get_TextMatrix(int row, int col) { return TextMatrix[row, col]; }
        public void set_TextMatrix(int row, int col, string value) { TextMatrix[row, col] = value; }
        public void set_ForeColorMatrix(int row, int col, Color value) { ForeColorMatrix[row, col] = value; }
        public void set_BackColorMatrix(int row, int col, Color value) { BackColorMatrix[row, col] = value; }
        public void set_FontBoldMatrix(int row, int col, bool value) { FontBoldMatrix[row, col] = value; }
        public void set_TextAlignMatrix(int row, int col, TextAlign value) { TextAlignMatrix[row, col] = value; }
        /// <summary>Number of rows the cell spans.</summary>
        public void set_MergeRowMatrix(int row, int col, int value) { Set(row, col, i => i.MergeRow = Math.Max(1, value)); }

        public PictureBox PictureBox
        {
            get { return picture; }
            set
            {
                if (picture == value) return;
                if (picture != null)
                {
                    picture.Paint -= OnPaint;
                    picture.MouseDown -= OnPictureMouseDown;
                    picture.MouseMove -= OnPictureMouseMove;
                    picture.MouseUp -= OnPictureMouseUp;
                    picture.MouseLeave -= OnPictureMouseLeave;
                    picture.Resize -= OnPictureResize;
                    picture.Controls.Remove(VScorllBar);
                    picture.Controls.Remove(HScorllBar);
                }
                picture = value;
                if (picture == null) return;
                picture.Paint += OnPaint;
                picture.MouseDown += OnPictureMouseDown;
                picture.MouseMove += OnPictureMouseMove;
                picture.MouseUp += OnPictureMouseUp;
                picture.MouseLeave += OnPictureMouseLeave;
                picture.Resize += OnPictureResize;
                picture.Controls.Add(VScorllBar);
                picture.Controls.Add(HScorllBar);
            }
        }

        public string FontName { get { return fontName; } set { fontName = value; ClearFonts(); } }
        public float FontSize { get { return fontSize; } set { fontSize = value; ClearFonts(); } }

        public int RowHeight { get { return (int)Math.Ceiling(GetFont(FontStyle.Regular).GetHeight()) + 4; } }
        public int Rows { get { return StepFirstRow - 1 + ItemCount; } }
        public int Cols { get { return StepFirstCol - 1 + Columns.Count; } }
        private int ItemCount { get { return Columns.Count == 0 ? 0 : Columns[0].Items.Count; } }
        private int HeaderHeight { get { return ColumnHeaderVisible ? RowHeight : 0; } }

        public void AddColumn(string name, double width)
        {
            AddColumn(name, width, Color.Empty, Color.Empty, TextAlign.LEFT_ALIGN);
        }

        public void AddColumn(string name, double width, Color foreColor, Color backColor, TextAlign align)
        {
            var column = new clsColumn { Name = name, Width = width, Align = align };
            column.Head.ForeColor = foreColor;
            column.Head.BackColor = backColor;
            column.Head.Align = align;
            for (int k = 0; k < ItemCount; k++) column.Items.Add(new clsItem { Align = align });
            Columns.Add(column);
        }

        /// <summary>Lists the column among the editable ones and sets its width and its way of sorting.</summary>
        public void InitialEditColumn(string name, double width, TypeColumnSort type = TypeColumnSort.OtherColumn)
        {
            ListColumnName.Add(name);
            var column = GetColumnByName(name);
            if (column == null) return;
            column.Width = width;
            column.SortType = type;
        }

        public void AddItem(string text)
        {
            foreach (var column in Columns) column.Items.Add(new clsItem { Align = column.Align });
            if (Columns.Count > 0) Columns[0].Items[ItemCount - 1].Text = text ?? "";
        }

        public void RemoveAllItem()
        {
            foreach (var column in Columns) column.Items.Clear();
            flashing.Clear();
            StartRow = 0;
        }

        public clsColumn GetColumnByName(string name)
        {
            return Columns.FirstOrDefault(c => c.Name == name);
        }

        public clsItem GetItemMatrix(int row, int col)
        {
            return Cell(row, col);
        }

        public int GetCellLeft(int row, int col)
        {
            return ColumnLeft(col - StepFirstCol);
        }

        public int GetCellTop(int row, int col)
        {
            return row == StepFirstRow - 1 ? TopPos : RowTop(row - StepFirstRow);
        }

        /// <summary>Hit test: sets RowSel and ColSel to the cell at (x, y); False when no cell is there.</summary>
        public bool OnMouseDown(int x, int y)
        {
            int k, i;
            if (!HitTest(x, y, out k, out i)) return false;
            RowSel = k + StepFirstRow;
            ColSel = i + StepFirstCol;
            return true;
        }

        public void OnMouseWheel(object sender, MouseEventArgs e)
        {
            if (picture == null || e.Delta == 0) return;
            StartRow = Math.Max(0, StartRow - Math.Sign(e.Delta) * 3);
            Invalidate();
        }

        /// <summary>Shows the cell in FlashColor for half a second.</summary>
        public void FlashActive(int row, int col)
        {
            var item = Cell(row, col);
            if (item == null) return;
            flashing[item] = DateTime.Now.AddMilliseconds(500);
            flashTimer.Start();
            Invalidate();
        }

        /// <summary>Draws one cell now, with the given Graphics.</summary>
        public void DrawCell(int row, int col, Graphics g)
        {
            int k = row - StepFirstRow, i = col - StepFirstCol;
            if (g == null || i < 0 || i >= Columns.Count || !Columns[i].Visible || k < -1 || k >= ItemCount) return;
            if (k == -1 ? !ColumnHeaderVisible : k < StartRow) return;
            DrawCellAt(g, k, i);
        }

        public void SetDefaultScrollBar()
        {
            StartRow = 0;
            leftPos = 0;
            UpdateScrollBars();
            Invalidate();
        }

        public void RefreshPicture()
        {
            if (picture != null) picture.Refresh();
        }

        // Cell k is an item (0-based), -1 the header; column i indexes Columns.
        private clsItem Cell(int row, int col)
        {
            int i = col - StepFirstCol, k = row - StepFirstRow;
            if (i < 0 || i >= Columns.Count) return null;
            if (k == -1) return Columns[i].Head;
            return k >= 0 && k < Columns[i].Items.Count ? Columns[i].Items[k] : null;
        }

        private T Get<T>(int row, int col, Func<clsItem, T> read, T none)
        {
            var item = Cell(row, col);
            return item == null ? none : read(item);
        }

        private void Set(int row, int col, Action<clsItem> write)
        {
            var item = Cell(row, col);
            if (item != null) write(item);
        }

        private void EndFlashes()
        {
            var ended = flashing.Where(f => f.Value <= DateTime.Now).Select(f => f.Key).ToList();
            foreach (var item in ended) flashing.Remove(item);
            if (flashing.Count == 0) flashTimer.Stop();
            if (ended.Count > 0) Invalidate();
        }

        private void Invalidate()
        {
            if (picture != null) picture.Invalidate();
        }

        private void ClearFonts()
        {
            foreach (var f in fonts.Values) f.Dispose();
            fonts.Clear();
        }

        private Font GetFont(FontStyle style)
        {
            Font font;
            if (!fonts.TryGetValue(style, out font))
            {
                font = new Font(fontName, fontSize, style);
                fonts[style] = font;
            }
            return font;
        }

        private int ColumnLeft(int i)
        {
            int x = -leftPos;
            for (int j = 0; j < i && j < Columns.Count; j++)
                if (Columns[j].Visible) x += (int)Math.Round(Columns[j].Width);
            return x;
        }

        private int RowTop(int k)
        {
            return TopPos + HeaderHeight + (k - StartRow) * RowHeight;
        }

        private int RowCapacity(bool hbar)
        {
            int h = picture.ClientSize.Height - TopPos - HeaderHeight - (hbar ? HScorllBar.Height : 0);
            return Math.Max(1, h / RowHeight);
        }

        private bool HitTest(int x, int y, out int k, out int i)
        {
            k = -2;
            i = -1;
            if (picture == null) return false;
            if (VScorllBar.Visible && x >= picture.ClientSize.Width - VScorllBar.Width) return false;
            if (HScorllBar.Visible && y >= picture.ClientSize.Height - HScorllBar.Height) return false;
            int left = -leftPos;
            for (int j = 0; j < Columns.Count; j++)
            {
                if (!Columns[j].Visible) continue;
                int w = (int)Math.Round(Columns[j].Width);
                if (x >= left && x < left + w) { i = j; break; }
                left += w;
            }
            if (i < 0 || y < TopPos) return false;
            if (ColumnHeaderVisible && y < TopPos + RowHeight) { k = -1; return true; }
            int row = StartRow + (y - TopPos - HeaderHeight) / RowHeight;
            if (row >= ItemCount) return false;
            k = row;
            return true;
        }

        // The column whose right header edge is within 3 pixels of x, or -1.
        private int HeaderEdge(int x, int y)
        {
            if (!ColumnHeaderVisible || y < TopPos || y >= TopPos + RowHeight) return -1;
            int right = -leftPos;
            for (int j = 0; j < Columns.Count; j++)
            {
                if (!Columns[j].Visible) continue;
                right += (int)Math.Round(Columns[j].Width);
                if (Math.Abs(x - right) <= 3) return j;
            }
            return -1;
        }

        private void UpdateScrollBars()
        {
            if (picture == null) return;
            int total = Columns.Where(c => c.Visible).Sum(c => (int)Math.Round(c.Width));
            int width = picture.ClientSize.Width;
            bool hbar = AutoScrollBar && total > width;
            bool vbar = AutoScrollBar && ItemCount > RowCapacity(hbar);
            if (vbar && !hbar && AutoScrollBar && total > width - VScorllBar.Width)
            {
                hbar = true;
                vbar = ItemCount > RowCapacity(true);
            }
            int capacity = RowCapacity(hbar);
            StartRow = vbar ? Math.Max(0, Math.Min(StartRow, ItemCount - capacity)) : 0;
            int view = Math.Max(1, width - (vbar ? VScorllBar.Width : 0));
            leftPos = hbar ? Math.Max(0, Math.Min(leftPos, total - view)) : 0;
            if (vbar)
            {
                VScorllBar.Maximum = ItemCount - 1;
                VScorllBar.LargeChange = capacity;
                VScorllBar.Value = StartRow;
            }
            if (hbar)
            {
                HScorllBar.Maximum = total - 1;
                HScorllBar.LargeChange = view;
                HScorllBar.SmallChange = 20;
                HScorllBar.Value = leftPos;
            }
            if (VScorllBar.Visible != vbar) VScorllBar.Visible = vbar;
            if (HScorllBar.Visible != hbar) HScorllBar.Visible = hbar;
        }

        private void OnPaint(object sender, PaintEventArgs e)
        {
            UpdateScrollBars();
            var g = e.Graphics;
            g.Clear(BackColor);
            int bottom = picture.ClientSize.Height;
            // Rows just above StartRow are drawn too, for cells merged down into the view; the header covers them.
            for (int k = Math.Max(0, StartRow - 4); k < ItemCount && RowTop(k) < bottom; k++)
                for (int i = 0; i < Columns.Count; i++)
                    if (Columns[i].Visible && !Covered(k, i)) DrawCellAt(g, k, i);
            if (ColumnHeaderVisible)
            {
                using (var brush = new SolidBrush(BackColor)) g.FillRectangle(brush, 0, 0, picture.ClientSize.Width, TopPos + RowHeight);
                for (int i = 0; i < Columns.Count; i++)
                    if (Columns[i].Visible) DrawCellAt(g, -1, i);
            }
        }

        // True when the cell lies under a merged cell to its left or above it.
        private bool Covered(int k, int i)
        {
            for (int j = 0; j < i; j++)
                if (Columns[j].Visible && Columns[j].Items[k].MergeCol > VisibleBetween(j, i)) return true;
            for (int r = Math.Max(0, k - 4); r < k; r++)
                if (Columns[i].Items[r].MergeRow > k - r) return true;
            return false;
        }

        private int VisibleBetween(int from, int to)
        {
            int n = 0;
            for (int j = from; j < to; j++) if (Columns[j].Visible) n++;
            return n;
        }

        private Rectangle CellRect(int k, int i)
        {
            var item = k < 0 ? Columns[i].Head : Columns[i].Items[k];
            int width = 0;
            for (int j = i, n = 0; j < Columns.Count && n < item.MergeCol; j++)
            {
                if (!Columns[j].Visible) continue;
                width += (int)Math.Round(Columns[j].Width);
                n++;
            }
            int rows = k < 0 ? 1 : Math.Min(item.MergeRow, ItemCount - k);
            return new Rectangle(ColumnLeft(i), k < 0 ? TopPos : RowTop(k), width, RowHeight * rows);
        }

        private void DrawCellAt(Graphics g, int k, int i)
        {
            var column = Columns[i];
            var item = k < 0 ? column.Head : column.Items[k];
            var rect = CellRect(k, i);
            if (rect.Width <= 0) return;
            bool sorted = k < 0 && column == CurrentColumnSort;
            Color back = flashing.ContainsKey(item) ? FlashColor
                : sorted && !SortColor.IsEmpty ? SortColor
                : item.BackColor.IsEmpty ? BackColor : item.BackColor;
            using (var brush = new SolidBrush(back)) g.FillRectangle(brush, rect);

            if (k >= 0 && item.CustomDraw && CustomDraw != null)
            {
                var gg = g;
                CustomDraw(k, i, rect, ref gg);
            }
            else if (item.Text != "")
            {
                Color fore = !item.ForeColor.IsEmpty ? item.ForeColor
                    : back.GetBrightness() > 0.5f ? Color.Black : Color.White;
                var style = (item.FontBold ? FontStyle.Bold : FontStyle.Regular) | (item.TextUnderlineMatrix ? FontStyle.Underline : FontStyle.Regular);
                int align = (int)item.Align;
                using (var format = new StringFormat())
                using (var brush = new SolidBrush(fore))
                {
                    format.Alignment = align % 3 == 0 ? StringAlignment.Near : align % 3 == 1 ? StringAlignment.Center : StringAlignment.Far;
                    format.LineAlignment = align >= 3 ? StringAlignment.Near : StringAlignment.Center;
                    format.Trimming = StringTrimming.None;
                    format.FormatFlags = StringFormatFlags.NoWrap | StringFormatFlags.NoClip;
                    var textRect = new RectangleF(rect.X + 2, rect.Y + 1, rect.Width - 5, rect.Height - 2);
                    g.DrawString(FormatText(item), GetFont(style), brush, textRect, format);
                }
            }

            if (sorted)
            {
                int cx = rect.Right - 10, cy = rect.Y + rect.Height / 2;
                var points = TypeSorting == TypeSort.TYPE_SORT_ASCENDING
                    ? new[] { new Point(cx - 4, cy + 2), new Point(cx + 4, cy + 2), new Point(cx, cy - 3) }
                    : new[] { new Point(cx - 4, cy - 2), new Point(cx + 4, cy - 2), new Point(cx, cy + 3) };
                using (var brush = new SolidBrush(PolygonColor)) g.FillPolygon(brush, points);
            }

            if (k < 0 && ColumnBorder3D != 0 && ColumnBorder3D != Border3DStyle.Adjust)
                ControlPaint.DrawBorder3D(g, rect, ColumnBorder3D);
            if (Border)
            {
                using (var pen = new Pen(BorderColor)) g.DrawLine(pen, rect.Left, rect.Bottom - 1, rect.Right - 1, rect.Bottom - 1);
                using (var pen = new Pen(ColumnBorderColor)) g.DrawLine(pen, rect.Right - 1, rect.Top, rect.Right - 1, rect.Bottom - 1);
            }
        }

        private static string FormatText(clsItem item)
        {
            double value;
            if (item.FormatString != "" && double.TryParse(item.Text, NumberStyles.Any, CultureInfo.CurrentCulture, out value))
                return value.ToString(item.FormatString, CultureInfo.CurrentCulture);
            return item.Text;
        }

        private void OnPictureMouseDown(object sender, MouseEventArgs e)
        {
            if (e.Button != MouseButtons.Left) return;
            int edge = CanResizeColumn ? HeaderEdge(e.X, e.Y) : -1;
            if (edge >= 0)
            {
                resizing = edge;
                resizeX = e.X;
                resizeWidth = Columns[edge].Width;
                return;
            }
            int k, i;
            if (CanSortByColumn && HitTest(e.X, e.Y, out k, out i) && k == -1) Sort(Columns[i]);
        }

        private void OnPictureMouseMove(object sender, MouseEventArgs e)
        {
            if (resizing >= 0)
            {
                Columns[resizing].Width = Math.Max(8, resizeWidth + e.X - resizeX);
                Invalidate();
                return;
            }
            bool edge = CanResizeColumn && HeaderEdge(e.X, e.Y) >= 0;
            if (edge != splitCursor)
            {
                picture.Cursor = edge ? Cursors.VSplit : Cursors.Default;
                splitCursor = edge;
            }
            int k, i;
            bool hit = HitTest(e.X, e.Y, out k, out i);
            if (overCol >= 0 && (!hit || k != overRow || i != overCol)) LeaveCell();
            if (!hit) return;
            overRow = k;
            overCol = i;
            if (MouseOver != null) MouseOver(k + StepFirstRow, i + StepFirstCol, e.X, e.Y);
        }

        private void OnPictureMouseUp(object sender, MouseEventArgs e)
        {
            resizing = -1;
        }

        private void OnPictureMouseLeave(object sender, EventArgs e)
        {
            if (overCol >= 0) LeaveCell();
        }

        private void LeaveCell()
        {
            long row = overRow + StepFirstRow, col = overCol + StepFirstCol;
            overRow = -2;
            overCol = -1;
            if (MouseLeave != null) MouseLeave(row, col);
        }

        private void OnPictureResize(object sender, EventArgs e)
        {
            Invalidate();
        }

        // A header click: sorts the items from SortStartRow by the column, ascending first, then toggling.
        private void Sort(clsColumn column)
        {
            if ((int)column.SortType < 0) return;
            TypeSorting = column == CurrentColumnSort && TypeSorting == TypeSort.TYPE_SORT_ASCENDING
                ? TypeSort.TYPE_SORT_DESCENDING : TypeSort.TYPE_SORT_ASCENDING;
            CurrentColumnSort = column;
            int start = Math.Max(0, SortStartRow);
            if (start >= ItemCount) { Invalidate(); return; }
            Comparison<int> compare = (a, b) =>
            {
                string x = column.Items[a].Text, y = column.Items[b].Text;
                double dx, dy;
                if (column.SortType != TypeColumnSort.String_Column && double.TryParse(x, out dx) && double.TryParse(y, out dy))
                    return dx.CompareTo(dy);
                return string.Compare(x, y, StringComparison.CurrentCulture);
            };
            var keys = Enumerable.Range(start, ItemCount - start);
            var comparer = Comparer<int>.Create(compare);
            var order = (TypeSorting == TypeSort.TYPE_SORT_ASCENDING ? keys.OrderBy(n => n, comparer) : keys.OrderByDescending(n => n, comparer)).ToList();
            foreach (var c in Columns)
            {
                var moved = order.Select(n => c.Items[n]).ToList();
                c.Items.RemoveRange(start, moved.Count);
                c.Items.AddRange(moved);
            }
            Invalidate();
        }
    }
}
