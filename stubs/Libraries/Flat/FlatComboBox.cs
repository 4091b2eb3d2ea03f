// Stand-in for the maker's flat combo box (FlatComboExample.NetFX.FlatComboBox): a ComboBox whose border and
// drop-down button are drawn flat, in BorderColor, ButtonColor and ArrowColor, after the box paints itself.
using System.Drawing;
using System.Windows.Forms;

namespace FlatComboExample.NetFX
{
    public class FlatComboBox : ComboBox
    {
        private const int WM_PAINT = 0x000F;

        public Color BorderColor { get; set; } = Color.Gray;
        public Color ButtonColor { get; set; } = Color.LightGray;
        public Color ArrowColor { get; set; } = Color.Black;

        protected override void WndProc(ref Message m)
        {
            base.WndProc(ref m);
            if (m.Msg == WM_PAINT && DropDownStyle != ComboBoxStyle.Simple && IsHandleCreated)
            {
                using (Graphics g = Graphics.FromHwnd(Handle))
                {
                    FlatDraw.Button(g, new Rectangle(Width - SystemInformation.VerticalScrollBarWidth - 1, 1, SystemInformation.VerticalScrollBarWidth, Height - 2), ButtonColor, ArrowColor, true);
                    FlatDraw.Border(g, ClientRectangle, BorderColor);
                }
            }
        }
    }
}
