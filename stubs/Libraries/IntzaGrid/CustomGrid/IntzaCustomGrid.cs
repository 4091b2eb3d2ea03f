// Stand-in for the maker's grid library (fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid.IntzaCustomGrid): a panel
// that draws its named items (ItemGrid) at their positions, each in its colours, font style and format. Between
// BeginUpdate and EndUpdate/Redraw it does not repaint; items that blink are drawn highlighted for a moment.
using System;
using System.Collections.ObjectModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace fenriVan.Control.NASDAQ.IntzaGrid.CustomGrid
{
    public class IntzaCustomGrid : System.Windows.Forms.Control
    {
        public sealed class ItemCollection : Collection<ItemGrid>
        {
            private readonly IntzaCustomGrid owner;

            internal ItemCollection(IntzaCustomGrid owner) { this.owner = owner; }

            protected override void InsertItem(int index, ItemGrid item)
            {
                item.Owner = owner;
                base.InsertItem(index, item);
                owner.Invalidate();
            }
        }

        private readonly Timer blinkTimer = new Timer { Interval = 150 };
        private bool updating;

        public IntzaCustomGrid()
        {
            Items = new ItemCollection(this);
            SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.UserPaint | ControlStyles.ResizeRedraw, true);
            blinkTimer.Tick += (s, e) =>
            {
                Invalidate();
                blinkTimer.Enabled = Items.Any(i => i.BlinkUntil > DateTime.Now);
            };
        }

        public ItemCollection Items { get; }
        public bool CanDrag { get; set; }
        public bool IsAutoRepaint { get; set; } = true;
        public bool IsDroped { get; set; }
        public Color LineColor { get; set; }

        /// <summary>Height of one row in pixels.</summary>
        public int RowHeight { get { return Font.Height + 6; } }

        /// <summary>Bottom of the lowest visible item, in the parent's coordinates.</summary>
        public int MyBottom
        {
            get { return Top + (int)Math.Ceiling(Items.Where(i => i.Visible).Select(i => i.Y + i.Height).DefaultIfEmpty(0f).Max() * RowHeight); }
        }

        public ItemGrid Item(string name)
        {
            return Items.FirstOrDefault(i => i.Name == name);
        }

        public void BeginUpdate() { updating = true; }

        public void EndUpdate() { Redraw(); }

        public void Redraw()
        {
            updating = false;
            Invalidate();
        }

        /// <summary>Empties the value items; captions (labels) keep their text.</summary>
        public void ClearAllText()
        {
            foreach (ItemGrid item in Items.Where(i => i.FieldType >= ItemType.TextBox))
            {
                item.Text = string.Empty;
            }
        }

        internal void ItemChanged(IntzaBaseItem item)
        {
            if (updating || !IsHandleCreated)
            {
                return;
            }
            if (InvokeRequired)
            {
                BeginInvoke(new Action<IntzaBaseItem>(ItemChanged), item);
                return;
            }
            if (item.BlinkUntil > DateTime.Now)
            {
                blinkTimer.Enabled = true;
            }
            if (IsAutoRepaint)
            {
                Invalidate();
            }
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            e.Graphics.Clear(BackColor);
            int row = RowHeight;
            foreach (ItemGrid item in Items.Where(i => i.Visible))
            {
                var rect = new RectangleF(item.X * Width / 100f, item.Y * row, item.Width * Width / 100f, item.Height * row);
                bool blinking = item.BlinkUntil > DateTime.Now;
                using (var back = new SolidBrush(blinking ? ControlPaint.Light(item.BackColor, 1f) : item.BackColor))
                using (var fore = new SolidBrush(item.FontColor))
                using (var font = new Font(Font.FontFamily, Math.Max(1f, Font.Size + item.AdjustFontSize), item.FontStyle))
                using (var format = new StringFormat { Alignment = item.Alignment, LineAlignment = StringAlignment.Center, Trimming = StringTrimming.EllipsisCharacter, FormatFlags = StringFormatFlags.NoWrap })
                {
                    e.Graphics.FillRectangle(back, rect);
                    e.Graphics.DrawString(GridFormat.Apply(item.Text, item.ValueFormat), font, fore, rect, format);
                }
            }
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
