// Stand-in for the maker's grid library (fenriVan.Control.NASDAQ.IntzaGrid.SortTableGrid.SortGrid): a table of
// records under a header of columns, scrolled by a scroll bar or the wheel, sorted by a header click (unless
// SortType is None), with a selected row (FocusItemIndex) and mouse click / double-click events that tell the
// row (-1: the header), the column and the mouse button.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Drawing;
using System.Globalization;
using System.Linq;
using System.Windows.Forms;

namespace fenriVan.Control.NASDAQ.IntzaGrid.SortTableGrid
{
    public class TableMouseEventArgs : EventArgs
    {
        public TableMouseEventArgs(int rowIndex, ColumnItem column, MouseEventArgs mouse)
        {
            RowIndex = rowIndex;
            Column = column;
            Mouse = mouse;
        }

        public int RowIndex { get; }
        public ColumnItem Column { get; }
        public MouseEventArgs Mouse { get; }
    }

    public class SortGrid : System.Windows.Forms.Control
    {
        public delegate void TableMouseClickEventHandler(object sender, TableMouseEventArgs e);
        public delegate void TableMouseDoubleClickEventHandler(object sender, TableMouseEventArgs e);

        private readonly List<RecordItem> records = new List<RecordItem>();
        private readonly VScrollBar scrollBar = new VScrollBar { Dock = DockStyle.Right, Visible = false };
        private readonly Timer blinkTimer = new Timer { Interval = 150 };
        private bool updating;
        private bool sortDescending;
        private int currentScroll;

        public SortGrid()
        {
            SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.UserPaint | ControlStyles.ResizeRedraw, true);
            Controls.Add(scrollBar);
            scrollBar.ValueChanged += (s, e) => { currentScroll = scrollBar.Value; Invalidate(); };
            blinkTimer.Tick += (s, e) =>
            {
                Invalidate();
                blinkTimer.Enabled = false;
            };
        }

        public event TableMouseClickEventHandler TableMouseClick;
        public event TableMouseDoubleClickEventHandler TableMouseDoubleClick;

        public Collection<ColumnItem> Columns { get; } = new Collection<ColumnItem>();
        public bool CanBlink { get; set; }
        public bool CanDrag { get; set; }
        public bool CanGetMouseMove { get; set; }
        public int FocusItemIndex { get; set; } = -1;
        public Color GridColor { get; set; } = Color.DimGray;
        /// <summary>Height of the header in percent of a row's height.</summary>
        public float HeaderPctHeight { get; set; } = 100f;
        public bool IsAutoRepaint { get; set; } = true;
        /// <summary>Draws the grid lines of empty rows down to the bottom.</summary>
        public bool IsDrawFullRow { get; set; }
        public bool IsDrawGrid { get; set; } = true;
        public bool IsDrawHeader { get; set; } = true;
        public bool IsScrollable { get; set; } = true;
        public string MainColumn { get; set; } = string.Empty;
        public Color RowSelectColor { get; set; } = Color.CadetBlue;
        /// <summary>0: the selected row is not shown; above 0: it is drawn in RowSelectColor.</summary>
        public int RowSelectType { get; set; }
        /// <summary>0: rows of one line of text; above 0: that many rows fill the height.</summary>
        public int RowsVisible { get; set; }
        public string SortColumnName { get; set; } = string.Empty;
        public SortType SortType { get; set; }

        public int CurrentScroll
        {
            get { return currentScroll; }
            set { currentScroll = Math.Max(0, Math.Min(value, Math.Max(0, Rows - FittingRows))); Invalidate(); }
        }

        public int Rows
        {
            get { return records.Count; }
            set
            {
                while (records.Count > value)
                {
                    records.RemoveAt(records.Count - 1);
                }
                while (records.Count < value)
                {
                    records.Add(new RecordItem { Owner = this });
                }
                Changed();
            }
        }

        public RecordItem Records(int index)
        {
            return records[index];
        }

        /// <summary>Inserts an empty record at index (-1: at the end).</summary>
        public RecordItem AddRecord(int index, bool redraw)
        {
            var record = new RecordItem { Owner = this };
            records.Insert(index < 0 || index > records.Count ? records.Count : index, record);
            if (redraw)
            {
                Changed();
            }
            return record;
        }

        public ColumnItem GetColumn(string name)
        {
            return Columns.FirstOrDefault(c => c.Name == name);
        }

        public void BeginUpdate() { updating = true; }

        public void Redraw()
        {
            updating = false;
            Changed();
        }

        public void ClearAllText()
        {
            foreach (RecordItem record in records)
            {
                record.ClearText();
            }
        }

        private int HeaderHeight { get { return IsDrawHeader ? (int)(Font.Height * HeaderPctHeight / 100f) + 4 : 0; } }

        private int RowHeight
        {
            get { return RowsVisible > 0 ? Math.Max(1, (ClientSize.Height - HeaderHeight) / RowsVisible) : Font.Height + 4; }
        }

        private int FittingRows { get { return Math.Max(1, (ClientSize.Height - HeaderHeight) / RowHeight); } }

        internal void FieldChanged(FieldItem field)
        {
            if (CanBlink)
            {
                field.BlinkUntil = DateTime.Now.AddMilliseconds(600);
            }
            if (!updating)
            {
                Changed();
            }
        }

        private void Changed()
        {
            if (!IsHandleCreated || updating)
            {
                return;
            }
            if (InvokeRequired)
            {
                BeginInvoke(new Action(Changed));
                return;
            }
            int extra = Rows - FittingRows;
            scrollBar.Visible = IsScrollable && extra > 0;
            scrollBar.LargeChange = 1;
            scrollBar.Maximum = Math.Max(0, extra);
            CurrentScroll = currentScroll;
            scrollBar.Value = Math.Min(currentScroll, scrollBar.Maximum);
            if (CanBlink)
            {
                blinkTimer.Stop();
                blinkTimer.Interval = 600;
                blinkTimer.Start();
            }
            if (IsAutoRepaint)
            {
                Invalidate();
            }
        }

        /// <summary>The visible columns with their left edge and width in pixels.</summary>
        private List<Tuple<ColumnItem, float, float>> Layout()
        {
            var visible = Columns.Where(c => c.Visible).ToList();
            float total = Math.Max(1, visible.Sum(c => c.Width));
            float width = ClientSize.Width - (scrollBar.Visible ? scrollBar.Width : 0);
            float x = 0;
            var result = new List<Tuple<ColumnItem, float, float>>();
            foreach (ColumnItem column in visible)
            {
                float w = column.Width * width / total;
                result.Add(Tuple.Create(column, x, w));
                x += w;
            }
            return result;
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            Graphics g = e.Graphics;
            g.Clear(BackColor);
            var columns = Layout();
            int header = HeaderHeight, row = RowHeight;
            using (var format = new StringFormat { LineAlignment = StringAlignment.Center, Trimming = StringTrimming.EllipsisCharacter, FormatFlags = StringFormatFlags.NoWrap })
            using (var gridPen = new Pen(GridColor))
            {
                foreach (var c in columns)
                {
                    var rect = new RectangleF(c.Item2, 0, c.Item3, header);
                    using (var back = new SolidBrush(c.Item1.BackColor))
                    using (var fore = new SolidBrush(c.Item1.FontColor))
                    using (var font = new Font(Font, c.Item1.MyStyle))
                    {
                        format.Alignment = c.Item1.ColumnAlignment;
                        g.FillRectangle(back, rect);
                        g.DrawString(c.Item1.Text, font, fore, rect, format);
                    }
                }
                int lastRow = IsDrawFullRow ? currentScroll + FittingRows : Math.Min(Rows, currentScroll + FittingRows + 1);
                for (int i = currentScroll; i < lastRow; i++)
                {
                    int y = header + (i - currentScroll) * row;
                    if (i < Rows)
                    {
                        if (RowSelectType > 0 && i == FocusItemIndex)
                        {
                            using (var select = new SolidBrush(RowSelectColor))
                            {
                                g.FillRectangle(select, 0, y, ClientSize.Width, row);
                            }
                        }
                        foreach (var c in columns)
                        {
                            FieldItem field = records[i].Fields(c.Item1.Name);
                            var rect = new RectangleF(c.Item2, y, c.Item3, row);
                            if (field.BlinkUntil > DateTime.Now)
                            {
                                using (var blink = new SolidBrush(ControlPaint.Light(BackColor, 1f)))
                                {
                                    g.FillRectangle(blink, rect);
                                }
                            }
                            using (var fore = new SolidBrush(field.FontColor.IsEmpty ? c.Item1.FontColor : field.FontColor))
                            using (var font = new Font(Font, c.Item1.MyStyle))
                            {
                                format.Alignment = c.Item1.Alignment;
                                g.DrawString(GridFormat.Apply(field.Text, c.Item1.ValueFormat), font, fore, rect, format);
                            }
                        }
                    }
                    if (IsDrawGrid)
                    {
                        g.DrawLine(gridPen, 0, y + row - 1, ClientSize.Width, y + row - 1);
                    }
                }
                if (IsDrawGrid)
                {
                    int bottom = IsDrawFullRow ? ClientSize.Height : header + (Math.Min(Rows, lastRow) - currentScroll) * row;
                    foreach (var c in columns.Skip(1))
                    {
                        g.DrawLine(gridPen, c.Item2, header, c.Item2, bottom);
                    }
                }
            }
        }

        protected override void OnHandleCreated(EventArgs e)
        {
            base.OnHandleCreated(e);
            Changed();
        }

        protected override void OnSizeChanged(EventArgs e)
        {
            base.OnSizeChanged(e);
            Changed();
        }

        protected override void OnMouseWheel(MouseEventArgs e)
        {
            base.OnMouseWheel(e);
            CurrentScroll -= Math.Sign(e.Delta) * 3;
            Changed();
        }

        protected override void OnMouseClick(MouseEventArgs e)
        {
            base.OnMouseClick(e);
            TableMouseEventArgs args = HitTest(e);
            if (args == null)
            {
                return;
            }
            if (args.RowIndex == -1 && SortType != SortType.None && args.Column != null)
            {
                Sort(args.Column.Name);
            }
            else if (args.RowIndex >= 0)
            {
                FocusItemIndex = args.RowIndex;
                Invalidate();
            }
            TableMouseClick?.Invoke(this, args);
        }

        protected override void OnMouseDoubleClick(MouseEventArgs e)
        {
            base.OnMouseDoubleClick(e);
            TableMouseEventArgs args = HitTest(e);
            if (args != null)
            {
                TableMouseDoubleClick?.Invoke(this, args);
            }
        }

        private TableMouseEventArgs HitTest(MouseEventArgs e)
        {
            ColumnItem column = Layout().Where(c => e.X >= c.Item2 && e.X < c.Item2 + c.Item3).Select(c => c.Item1).FirstOrDefault();
            if (e.Y < HeaderHeight)
            {
                return new TableMouseEventArgs(-1, column, e);
            }
            int index = currentScroll + (e.Y - HeaderHeight) / RowHeight;
            return index < Rows ? new TableMouseEventArgs(index, column, e) : null;
        }

        /// <summary>Sorts the records by the column; a second click on the same column reverses the order.</summary>
        private void Sort(string columnName)
        {
            sortDescending = SortColumnName == columnName && !sortDescending;
            SortColumnName = columnName;
            bool numeric = SortType == SortType.Numeric;
            var sorted = records.OrderBy(r => Convert.ToString(r.Fields(columnName).Text, CultureInfo.InvariantCulture), Comparer<string>.Create((a, b) => GridFormat.Compare(a, b, numeric))).ToList();
            if (sortDescending)
            {
                sorted.Reverse();
            }
            records.Clear();
            records.AddRange(sorted);
            FocusItemIndex = -1;
            Changed();
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                blinkTimer.Dispose();
            }
            base.Dispose(disposing);
        }
    }
}
