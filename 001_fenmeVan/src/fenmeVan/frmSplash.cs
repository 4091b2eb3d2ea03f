/*
 * One instance is reused: SetCurrentTask shows and raises it with new text, any ordinary close
 * merely hides it, and DisposeMe is the only way to end it.
 */
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace fenmeVan
{
    /// <summary>
    /// The panel's "please wait" box, shown inside the panel while it signs in and loads. Close only hides it, so
    /// that it can show the next task; DisposeMe ends it.
    /// </summary>
    public class frmSplash : Form
    {
        private bool _isDisposing = false;

        public frmSplash()
        {
            InitializeComponent();
        }

        public void SetCurrentTask(string message)
        {
            lbTask.Text = message;
            Show();
            BringToFront();
            // Refresh paints the new text at once instead of waiting for the message loop.
            Refresh();
        }

        public void DisposeMe()
        {
            // Set first, so that OnFormClosing lets this close through.
            _isDisposing = true;
            Close();
            Dispose();
        }

        protected override void OnFormClosing(FormClosingEventArgs e)
        {
            if (!_isDisposing)
            {
                // Cancelling the close and hiding keeps the same instance ready for the next
                // SetCurrentTask.
                e.Cancel = true;
                Hide();
            }
            base.OnFormClosing(e);
        }

        private void InitializeComponent()
        {
            this.lbTask = new System.Windows.Forms.Label();
            this.SuspendLayout();
            // 
            // lbTask
            // 
            this.lbTask.Dock = System.Windows.Forms.DockStyle.Fill;
            this.lbTask.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(222)));
            this.lbTask.ForeColor = System.Drawing.Color.WhiteSmoke;
            this.lbTask.Name = "lbTask";
            this.lbTask.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // frmSplash
            // 
            this.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(44)))), ((int)(((byte)(43)))), ((int)(((byte)(43)))));
            this.ClientSize = new System.Drawing.Size(260, 70);
            this.Controls.Add(this.lbTask);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
            this.Name = "frmSplash";
            this.ShowInTaskbar = false;
            this.ResumeLayout(false);
        }

        private System.Windows.Forms.Label lbTask;
    }
}
