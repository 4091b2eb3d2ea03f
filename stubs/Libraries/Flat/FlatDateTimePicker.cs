// Stand-in for the maker's flat date picker (FlatDateTimePickerExample.FlatDateTimePicker): a DateTimePicker
// drawn flat after it paints itself: its text in FontColor on BackgroundColor, a drop-down arrow in ArrowColor
// and a border in BorderColor.
using System.Drawing;
using System.Windows.Forms;
using FlatComboExample.NetFX;

namespace FlatDateTimePickerExample
{
    public class FlatDateTimePicker : DateTimePicker
    {
        private const int WM_PAINT = 0x000F;

        public Color BorderColor { get; set; } = Color.Gray;
        public Color ArrowColor { get; set; } = Color.Black;
        public Color BackgroundColor { get; set; } = Color.White;
        public Color FontColor { get; set; } = Color.Black;

        protected override void WndProc(ref Message m)
        {
            base.WndProc(ref m);
            if (m.Msg == WM_PAINT && IsHandleCreated)
            {
                using (Graphics g = Graphics.FromHwnd(Handle))
                using (var back = new SolidBrush(BackgroundColor))
                using (var fore = new SolidBrush(FontColor))
                using (var format = new StringFormat { LineAlignment = StringAlignment.Center })
                {
                    int button = SystemInformation.VerticalScrollBarWidth;
                    var text = new Rectangle(0, 0, Width - button, Height);
                    g.FillRectangle(back, text);
                    g.DrawString(Text, Font, fore, new RectangleF(2, 0, text.Width - 2, Height), format);
                    FlatDraw.Button(g, new Rectangle(Width - button, 0, button, Height), BackgroundColor, ArrowColor, true);
                    FlatDraw.Border(g, ClientRectangle, BorderColor);
                }
            }
        }
    }
}
