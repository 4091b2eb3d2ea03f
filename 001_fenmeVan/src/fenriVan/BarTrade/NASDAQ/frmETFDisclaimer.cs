/*
 * When the form loads, shows the text downloaded from ApplicationInfo.FeaturesUrl in a read-only
 * box; the buttons' DialogResult values close it with OK or Cancel.
 */
using System;
using System.Net;
using System.Text;
using System.Windows.Forms;
using fenmeVan;

namespace fenriVan.BarTrade.NASDAQ
{
    /// <summary>
    /// The broker's ETF disclaimer (the page at ApplicationInfo.FeaturesUrl), shown at sign-in when the user must
    /// accept it. Accept: OK; Decline: Cancel (the panel then signs out).
    /// </summary>
    public class frmETFDisclaimer : Form
    {
        public frmETFDisclaimer()
        {
            InitializeComponent();
        }

        private void frmETFDisclaimer_Load(object sender, EventArgs e)
        {
            try
            {
                using (WebClient client = new WebClient())
                {
                    client.Encoding = Encoding.UTF8;
                    // "\r\n" is turned into "\n" first so every break becomes a single
                    // Environment.NewLine: "a\r\nb" and "a\nb" both give a, NewLine, b.
                    tbDisclaimer.Text = client.DownloadString(ApplicationInfo.FeaturesUrl).Replace("\r\n", "\n").Replace("\n", Environment.NewLine);
                }
                tbDisclaimer.Select(0, 0);
            }
            catch (Exception ex)
            {
                // A failed download shows the error text and disables Accept, leaving Decline or
                // Esc as the way to close.
                tbDisclaimer.Text = ex.Message;
                btnAccept.Enabled = false;
            }
        }

        private void InitializeComponent()
        {
            this.tbDisclaimer = new System.Windows.Forms.TextBox();
            this.btnAccept = new System.Windows.Forms.Button();
            this.btnDecline = new System.Windows.Forms.Button();
            this.SuspendLayout();
            // 
            // tbDisclaimer
            // 
            this.tbDisclaimer.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(20)))), ((int)(((byte)(20)))), ((int)(((byte)(20)))));
            this.tbDisclaimer.ForeColor = System.Drawing.Color.WhiteSmoke;
            this.tbDisclaimer.Location = new System.Drawing.Point(12, 12);
            this.tbDisclaimer.Multiline = true;
            this.tbDisclaimer.Name = "tbDisclaimer";
            this.tbDisclaimer.ReadOnly = true;
            this.tbDisclaimer.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
            this.tbDisclaimer.Size = new System.Drawing.Size(416, 260);
            // 
            // btnAccept
            // 
            this.btnAccept.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(46)))), ((int)(((byte)(156)))), ((int)(((byte)(37)))));
            this.btnAccept.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.btnAccept.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnAccept.ForeColor = System.Drawing.Color.White;
            this.btnAccept.Location = new System.Drawing.Point(128, 282);
            this.btnAccept.Name = "btnAccept";
            this.btnAccept.Size = new System.Drawing.Size(85, 28);
            this.btnAccept.Text = "Accept";
            this.btnAccept.UseVisualStyleBackColor = false;
            // 
            // btnDecline
            // 
            this.btnDecline.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.btnDecline.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnDecline.ForeColor = System.Drawing.Color.WhiteSmoke;
            this.btnDecline.Location = new System.Drawing.Point(227, 282);
            this.btnDecline.Name = "btnDecline";
            this.btnDecline.Size = new System.Drawing.Size(85, 28);
            this.btnDecline.Text = "Decline";
            // 
            // frmETFDisclaimer
            // 
            this.AcceptButton = this.btnAccept;
            this.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(30)))), ((int)(((byte)(30)))), ((int)(((byte)(30)))));
            this.CancelButton = this.btnDecline;
            this.ClientSize = new System.Drawing.Size(440, 322);
            this.Controls.Add(this.tbDisclaimer);
            this.Controls.Add(this.btnAccept);
            this.Controls.Add(this.btnDecline);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "frmETFDisclaimer";
            this.ShowInTaskbar = false;
            this.Text = "ETF Disclaimer";
            this.Load += new System.EventHandler(this.frmETFDisclaimer_Load);
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        private System.Windows.Forms.TextBox tbDisclaimer;
        private System.Windows.Forms.Button btnAccept;
        private System.Windows.Forms.Button btnDecline;
    }
}
