/*
 * Shows order broadcasts as one text line each in a two-column grid, and re-raises mouse presses
 * on the grid through OnMouseDown. ReceiveMessage and ClearTable both move to the UI thread first:
 * ReceiveMessage does not wait, while ClearTable blocks the caller. Messages that are not
 * OrderInfoClient are dropped.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using fenriVan.Common.NASDAQ.BIZ;
using fenriVan.Common.NASDAQ.BIZ.RealtimeMessage;
using fenriVan.Control.NASDAQ.IntzaGrid.SortTableGrid;

namespace fenmeVan
{
    /// <summary>
    /// The panel's broadcast box: the order broadcasts ("0I") of the current account, newest on top, one line each
    /// (time, order number, side, symbol, volume @ price, matched volume, status).
    /// </summary>
    public partial class ucBroadcastMessage : UserControl
    {
        public delegate void OnMouseDownHandler();
        public new event OnMouseDownHandler OnMouseDown;

        /// <summary>True until the box has shown its first message.</summary>
        public bool IsFirstOpen { get; set; } = true;

        public ucBroadcastMessage()
        {
            InitializeComponent();
        }

        public void ClearTable()
        {
            if (InvokeRequired)
            {
                Invoke(new MethodInvoker(ClearTable));
                return;
            }
            intzaBC.Rows = 0;
            intzaBC.Redraw();
        }

        public void ReceiveMessage(IBroadcastMessage message)
        {
            if (InvokeRequired)
            {
                // BeginInvoke queues the call on the UI thread and returns at once, so the thread
                // delivering messages is not held up.
                BeginInvoke(new Action<IBroadcastMessage>(ReceiveMessage), message);
                return;
            }
            OrderInfoClient order = message as OrderInfoClient;
            if (order == null)
                return;
            // Only an order message clears IsFirstOpen; dropped messages leave it true.
            IsFirstOpen = false;
            RecordItem record = intzaBC.AddRecord(0, false);
            record.Fields("time").Text = order.Time;
            // The matched part appears only when MatchedVolume is above 0, so an unmatched order
            // ends with just its status.
            record.Fields("message").Text = "#" + order.OrderNumber + " " + Utilities.GetOrderSideName(order.Side) + " " + order.Symbol + " "
                + Utilities.VolumeFormat(order.Volume, true) + " @ " + order.PriceToSet
                + (order.MatchedVolume > 0 ? " Matched " + Utilities.VolumeFormat(order.MatchedVolume, true) : string.Empty) + " " + order.Status;
            // Sides S and H are red, and every other side is green.
            record.Fields("message").FontColor = order.Side == "S" || order.Side == "H" ? Color.FromArgb(255, 80, 80) : Color.FromArgb(80, 220, 80);
            intzaBC.Redraw();
        }

        public void SetResize()
        {
            // Leaves a 1-pixel border on each side of the grid.
            intzaBC.SetBounds(1, 1, ClientSize.Width - 2, ClientSize.Height - 2);
        }

        private void intzaBC_MouseDown(object sender, MouseEventArgs e)
        {
            if (OnMouseDown != null)
                OnMouseDown();
        }

        private void InitializeComponent()
        {
            ColumnItem columnItem1 = new ColumnItem();
            ColumnItem columnItem2 = new ColumnItem();
            this.intzaBC = new SortGrid();
            this.SuspendLayout();
            // 
            // intzaBC
            // 
            this.intzaBC.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(25)))), ((int)(((byte)(25)))), ((int)(((byte)(25)))));
            this.intzaBC.CanBlink = false;
            this.intzaBC.CanDrag = false;
            columnItem1.Alignment = System.Drawing.StringAlignment.Center;
            columnItem1.Name = "time";
            columnItem1.Text = "Time";
            columnItem1.ValueFormat = fenriVan.Control.NASDAQ.IntzaGrid.FormatType.String;
            columnItem1.Width = 18;
            columnItem2.Alignment = System.Drawing.StringAlignment.Near;
            columnItem2.Name = "message";
            columnItem2.Text = "Order broadcast";
            columnItem2.ValueFormat = fenriVan.Control.NASDAQ.IntzaGrid.FormatType.String;
            columnItem2.Width = 82;
            this.intzaBC.Columns.Add(columnItem1);
            this.intzaBC.Columns.Add(columnItem2);
            this.intzaBC.Dock = System.Windows.Forms.DockStyle.Fill;
            this.intzaBC.GridColor = System.Drawing.Color.FromArgb(((int)(((byte)(45)))), ((int)(((byte)(45)))), ((int)(((byte)(45)))));
            this.intzaBC.HeaderPctHeight = 80F;
            this.intzaBC.Name = "intzaBC";
            this.intzaBC.SortType = fenriVan.Control.NASDAQ.IntzaGrid.SortType.None;
            this.intzaBC.MouseDown += new System.Windows.Forms.MouseEventHandler(this.intzaBC_MouseDown);
            // 
            // ucBroadcastMessage
            // 
            this.Controls.Add(this.intzaBC);
            this.Name = "ucBroadcastMessage";
            this.Size = new System.Drawing.Size(430, 161);
            this.ResumeLayout(false);
        }

        private SortGrid intzaBC;
    }
}
