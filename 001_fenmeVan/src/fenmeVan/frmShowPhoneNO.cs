/*
 * Shows the number the password will be sent to and returns Yes or No from its two buttons, which
 * Enter and Escape also press.
 */
using System.Windows.Forms;

namespace fenmeVan
{
    /// <summary>
    /// Two-factor sign-in, first step: tells the user the phone number the one-time password goes to. Yes goes on
    /// to frmVerifyOTP, No ends the sign-in.
    /// </summary>
    public class frmShowPhoneNO : Form
    {
        public frmShowPhoneNO(string phoneNo)
        {
            InitializeComponent();
            // Shows the masked number when ApplicationInfo has one, and the raw number otherwise.
            lbPhoneNo.Text = string.IsNullOrEmpty(ApplicationInfo.MaskPhoneNo) ? phoneNo : ApplicationInfo.MaskPhoneNo;
        }

        private void InitializeComponent()
        {
            this.lbMessage = new System.Windows.Forms.Label();
            this.lbPhoneNo = new System.Windows.Forms.Label();
            this.btnYes = new System.Windows.Forms.Button();
            this.btnNo = new System.Windows.Forms.Button();
            this.SuspendLayout();
            // 
            // lbMessage
            // 
            this.lbMessage.ForeColor = System.Drawing.Color.WhiteSmoke;
            this.lbMessage.Location = new System.Drawing.Point(12, 12);
            this.lbMessage.Name = "lbMessage";
            this.lbMessage.Size = new System.Drawing.Size(296, 36);
            this.lbMessage.Text = "A one-time password (OTP) will be sent by SMS to your phone number:";
            // 
            // lbPhoneNo
            // 
            this.lbPhoneNo.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Bold);
            this.lbPhoneNo.ForeColor = System.Drawing.Color.Orange;
            this.lbPhoneNo.Location = new System.Drawing.Point(12, 50);
            this.lbPhoneNo.Name = "lbPhoneNo";
            this.lbPhoneNo.Size = new System.Drawing.Size(296, 24);
            this.lbPhoneNo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // btnYes
            // 
            this.btnYes.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(46)))), ((int)(((byte)(156)))), ((int)(((byte)(37)))));
            this.btnYes.DialogResult = System.Windows.Forms.DialogResult.Yes;
            this.btnYes.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnYes.ForeColor = System.Drawing.Color.White;
            this.btnYes.Location = new System.Drawing.Point(70, 86);
            this.btnYes.Name = "btnYes";
            this.btnYes.Size = new System.Drawing.Size(85, 28);
            this.btnYes.Text = "Send OTP";
            this.btnYes.UseVisualStyleBackColor = false;
            // 
            // btnNo
            // 
            this.btnNo.DialogResult = System.Windows.Forms.DialogResult.No;
            this.btnNo.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnNo.ForeColor = System.Drawing.Color.WhiteSmoke;
            this.btnNo.Location = new System.Drawing.Point(165, 86);
            this.btnNo.Name = "btnNo";
            this.btnNo.Size = new System.Drawing.Size(85, 28);
            this.btnNo.Text = "Cancel";
            // 
            // frmShowPhoneNO
            // 
            this.AcceptButton = this.btnYes;
            this.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(30)))), ((int)(((byte)(30)))), ((int)(((byte)(30)))));
            this.CancelButton = this.btnNo;
            this.ClientSize = new System.Drawing.Size(320, 126);
            this.Controls.Add(this.lbMessage);
            this.Controls.Add(this.lbPhoneNo);
            this.Controls.Add(this.btnYes);
            this.Controls.Add(this.btnNo);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "frmShowPhoneNO";
            this.ShowInTaskbar = false;
            this.Text = "Two-factor authentication";
            this.ResumeLayout(false);
        }

        private System.Windows.Forms.Label lbMessage;
        private System.Windows.Forms.Label lbPhoneNo;
        private System.Windows.Forms.Button btnYes;
        private System.Windows.Forms.Button btnNo;
    }
}
