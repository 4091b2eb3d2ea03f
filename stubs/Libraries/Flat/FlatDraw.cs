// Drawing shared by the stand-ins of the maker's flat controls (FlatComboBox, FlatNumericUpDown,
// FlatDateTimePicker): a flat button with a triangle arrow and a one-pixel border.
using System.Drawing;

namespace FlatComboExample.NetFX
{
    internal static class FlatDraw
    {
        public static void Button(Graphics g, Rectangle r, Color back, Color arrow, bool down)
        {
            using (var brush = new SolidBrush(back))
            {
                g.FillRectangle(brush, r);
            }
            int cx = r.Left + r.Width / 2, cy = r.Top + r.Height / 2, s = System.Math.Max(2, System.Math.Min(r.Width, r.Height) / 4);
            Point[] triangle = down
                ? new[] { new Point(cx - s, cy - s / 2), new Point(cx + s, cy - s / 2), new Point(cx, cy + s / 2 + 1) }
                : new[] { new Point(cx - s, cy + s / 2), new Point(cx + s, cy + s / 2), new Point(cx, cy - s / 2 - 1) };
            using (var brush = new SolidBrush(arrow))
            {
                g.FillPolygon(brush, triangle);
            }
        }

        public static void Border(Graphics g, Rectangle r, Color color)
        {
            using (var pen = new Pen(color))
            {
                g.DrawRectangle(pen, r.X, r.Y, r.Width - 1, r.Height - 1);
            }
        }
    }
}
