/*
 * One box serves four uses, picked by the OpenStyle given to the constructor, which shows or hides
 * the buttons and order labels and sizes the form to match. The caller reads Result after the box
 * closes, and it stays Cancel unless OK or Confirm was pressed. CloseMe may be called from any
 * thread.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace fenmeVan
{
    /// <summary>
    /// The order box's message and confirmation box, shown inside the host's form (TopLevel false). ShowBox and
    /// Error: a message with OK; WaitingForm: a message without buttons until CloseMe; ConfirmSendNew: the order
    /// (OrderParam) and a warning (OssMessage) with Confirm and Cancel. Result tells which button closed it, and
    /// Parameter carries the caller's order arguments through to its FormClosing handler.
    /// </summary>
    public class frmOrderFormConfirm : Form
    {
        public enum OpenStyle
        {
            ShowBox,
            Error,
            WaitingForm,
            ConfirmSendNew
        }

        public OpenStyle OpenFormStyle { get; private set; }
        /// <summary>
        /// Starts as Cancel, so closing by the title bar or by CloseMe counts as not confirmed.
        /// </summary>
        public DialogResult Result { get; private set; } = DialogResult.Cancel;
        public object[] Parameter { get; set; }

        public string OrderParam
        {
            get { return lbOrder.Text; }
            set { lbOrder.Text = value; }
        }

        public string OssMessage
        {
            get { return lbOss.Text; }
            set { lbOss.Text = value; }
        }

        public frmOrderFormConfirm(string message, OpenStyle openStyle)
        {
            InitializeComponent();
            OpenFormStyle = openStyle;
            lbMessage.Text = message;
            lbMessage.ForeColor = openStyle == OpenStyle.Error ? Color.FromArgb(255, 80, 80) : Color.WhiteSmoke;
            btnCancel.Visible = openStyle == OpenStyle.ConfirmSendNew;
            btnOK.Visible = openStyle != OpenStyle.WaitingForm;
            btnOK.Text = openStyle == OpenStyle.ConfirmSendNew ? "Confirm" : "OK";
            lbOrder.Visible = lbOss.Visible = openStyle == OpenStyle.ConfirmSendNew;
            // Without the order labels the form shrinks to 110 pixels, and the bottom-anchored
            // buttons move up with it.
            if (openStyle != OpenStyle.ConfirmSendNew)
                Height = 110;
        }

        /// <summary>Closes the box as cancelled (session lock, an answer that makes it needless).</summary>
        public void CloseMe()
        {
            // Called off the UI thread, it runs itself again there through Invoke and returns.
            if (InvokeRequired)
            {
                Invoke(new MethodInvoker(CloseMe));
                return;
            }
            // A box that is already closed and disposed is left alone, so a second call does
            // nothing.
            if (!IsDisposed)
            {
                Result = DialogResult.Cancel;
                Close();
            }
        }

        private void btnOK_Click(object sender, EventArgs e)
        {
            Result = DialogResult.OK;
            Close();
        }

        private void btnCancel_Click(object sender, EventArgs e)
        {
            Result = DialogResult.Cancel;
            Close();
        }

        private void frmOrderFormConfirm_Shown(object sender, EventArgs e)
        {
            // Focusing OK lets Enter press it. WaitingForm hides the button, so focus is not moved
            // there.
            if (btnOK.Visible)
                btnOK.Focus();
        }

        private void frmOrderFormConfirm_KeyDown(object sender, KeyEventArgs e)
        {
            // KeyPreview lets the form see Escape before the focused button. Escape acts as Cancel
            // even in ShowBox and Error, where the Cancel button is hidden, but never in
            // WaitingForm.
            if (e.KeyCode == Keys.Escape && OpenFormStyle != OpenStyle.WaitingForm)
                btnCancel_Click(sender, e);
        }

        private void InitializeComponent()
        {
            this.lbMessage = new System.Windows.Forms.Label();
            this.lbOrder = new System.Windows.Forms.Label();
            this.lbOss = new System.Windows.Forms.Label();
            this.btnOK = new System.Windows.Forms.Button();
            this.btnCancel = new System.Windows.Forms.Button();
            this.SuspendLayout();
            // 
            // lbMessage
            // 
            this.lbMessage.Dock = System.Windows.Forms.DockStyle.Top;
            this.lbMessage.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold);
            this.lbMessage.Name = "lbMessage";
            this.lbMessage.Padding = new System.Windows.Forms.Padding(6, 6, 6, 0);
            this.lbMessage.Size = new System.Drawing.Size(320, 60);
            this.lbMessage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // lbOrder
            // 
            this.lbOrder.ForeColor = System.Drawing.Color.WhiteSmoke;
            this.lbOrder.Location = new System.Drawing.Point(10, 62);
            this.lbOrder.Name = "lbOrder";
            this.lbOrder.Size = new System.Drawing.Size(300, 70);
            // 
            // lbOss
            // 
            this.lbOss.ForeColor = System.Drawing.Color.Orange;
            this.lbOss.Location = new System.Drawing.Point(10, 134);
            this.lbOss.Name = "lbOss";
            this.lbOss.Size = new System.Drawing.Size(300, 30);
            // 
            // btnOK
            // 
            this.btnOK.Anchor = System.Windows.Forms.AnchorStyles.Bottom;
            this.btnOK.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(46)))), ((int)(((byte)(156)))), ((int)(((byte)(37)))));
            this.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnOK.ForeColor = System.Drawing.Color.White;
            this.btnOK.Location = new System.Drawing.Point(70, 170);
            this.btnOK.Name = "btnOK";
            this.btnOK.Size = new System.Drawing.Size(85, 28);
            this.btnOK.UseVisualStyleBackColor = false;
            this.btnOK.Click += new System.EventHandler(this.btnOK_Click);
            // 
            // btnCancel
            // 
            this.btnCancel.Anchor = System.Windows.Forms.AnchorStyles.Bottom;
            this.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnCancel.ForeColor = System.Drawing.Color.WhiteSmoke;
            this.btnCancel.Location = new System.Drawing.Point(165, 170);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new System.Drawing.Size(85, 28);
            this.btnCancel.Text = "Cancel";
            this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
            // 
            // frmOrderFormConfirm
            // 
            this.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(44)))), ((int)(((byte)(43)))), ((int)(((byte)(43)))));
            this.ClientSize = new System.Drawing.Size(320, 206);
            this.Controls.Add(this.lbOrder);
            this.Controls.Add(this.lbOss);
            this.Controls.Add(this.btnOK);
            this.Controls.Add(this.btnCancel);
            this.Controls.Add(this.lbMessage);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.KeyPreview = true;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "frmOrderFormConfirm";
            this.ShowInTaskbar = false;
            this.Text = "Order";
            this.Shown += new System.EventHandler(this.frmOrderFormConfirm_Shown);
            this.KeyDown += new System.Windows.Forms.KeyEventHandler(this.frmOrderFormConfirm_KeyDown);
            this.ResumeLayout(false);
        }

        private System.Windows.Forms.Label lbMessage;
        private System.Windows.Forms.Label lbOrder;
        private System.Windows.Forms.Label lbOss;
        private System.Windows.Forms.Button btnOK;
        private System.Windows.Forms.Button btnCancel;
    }
}
