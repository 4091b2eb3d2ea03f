// Stand-in for the maker's flat numeric box (FlatNumericUpDownExample.FlatNumericUpDown): a NumericUpDown whose
// up/down buttons are drawn flat with ArrowColor arrows (ButtonHighlightColor under the mouse) and whose border
// is drawn in BorderColor.
using System.Drawing;
using System.Windows.Forms;
using FlatComboExample.NetFX;

namespace FlatNumericUpDownExample
{
    public class FlatNumericUpDown : NumericUpDown
    {
        public FlatNumericUpDown()
        {
            foreach (System.Windows.Forms.Control child in Controls)
            {
                if (!(child is TextBox))
                {
                    child.Paint += PaintButtons;
                    child.MouseEnter += (s, e) => ((System.Windows.Forms.Control)s).Invalidate();
                    child.MouseLeave += (s, e) => ((System.Windows.Forms.Control)s).Invalidate();
                }
            }
        }

        public Color BorderColor { get; set; } = Color.Gray;
        public Color ArrowColor { get; set; } = Color.Black;
        public Color ButtonHighlightColor { get; set; } = Color.LightGray;

        private void PaintButtons(object sender, PaintEventArgs e)
        {
            var buttons = (System.Windows.Forms.Control)sender;
            bool hover = buttons.ClientRectangle.Contains(buttons.PointToClient(Cursor.Position));
            Color back = hover ? ButtonHighlightColor : BackColor;
            int half = buttons.Height / 2;
            FlatDraw.Button(e.Graphics, new Rectangle(0, 0, buttons.Width, half), back, ArrowColor, false);
            FlatDraw.Button(e.Graphics, new Rectangle(0, half, buttons.Width, buttons.Height - half), back, ArrowColor, true);
        }

        /// <summary>
        /// Mono takes typed text as the value inside the focus change that leaves the box, and there a Focus() call of a
        /// ValueChanged handler takes the focus back (Enter in the price box kept the focus from the PIN box). Windows
        /// ignores that call, the box still holding the focus, and the focus goes on: so it does here, to the control
        /// that the box's container was handing the focus to.
        /// </summary>
        protected override void OnLostFocus(System.EventArgs e)
        {
            Control target = Parent?.GetContainerControl()?.ActiveControl;
            base.OnLostFocus(e);
            if (target != null && target != this && ContainsFocus)
            {
                BeginInvoke(new System.Action(() => target.Focus()));
            }
        }

        /// <summary>
        /// As .NET's box does, a focus that comes without a mouse click (Tab, a Focus() call) selects the whole text,
        /// so typing replaces the value; Mono's box leaves the caret inside the old text.
        /// </summary>
        protected override void OnGotFocus(System.EventArgs e)
        {
            base.OnGotFocus(e);
            if (MouseButtons == MouseButtons.None)
            {
                Select(0, Text.Length);
            }
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            FlatDraw.Border(e.Graphics, ClientRectangle, BorderColor);
        }
    }
}
