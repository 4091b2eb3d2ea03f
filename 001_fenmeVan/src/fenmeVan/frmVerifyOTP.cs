/*
 * When the box is shown, it asks the server for a password and starts a one-second countdown that
 * keeps Resend disabled. Verify sends the typed password and closes with OK when the server
 * answers "ok". Other answers and any exceptions are shown in lbResult. The wrong-entry count is
 * kept in ApplicationInfo, so it carries over when the box is opened again.
 */
using System;
using System.Windows.Forms;

namespace fenmeVan
{
    /// <summary>
    /// Two-factor sign-in, second step: asks the server to send a one-time password to the phone ("requestotp"),
    /// checks what the user types ("verifyotp"). OK when the server accepts it; Cancel when the user gives up or
    /// has entered a wrong password TwoFA_OTP_MaxRetry times. Resend is offered after TwoFA_OTP_ResendCooldown
    /// seconds, at most TwoFA_OTP_ResendCooldown_MaxRetry times.
    /// </summary>
    public class frmVerifyOTP : Form
    {
        private const string AESSALT = "YOUR_AES_SALT";
        private readonly string _phoneNo;
        private int _resendCount = 0;
        private int _cooldown = 0;

        public frmVerifyOTP(string phoneNo)
        {
            InitializeComponent();
            _phoneNo = phoneNo;
            lbMessage.Text = "Enter the OTP sent to " + (string.IsNullOrEmpty(ApplicationInfo.MaskPhoneNo) ? phoneNo : ApplicationInfo.MaskPhoneNo);
        }

        /// <summary>
        /// Packs the arguments with ApplicationInfo.PackParameter, encrypts them with
        /// ApplicationInfo.AESKEY and AESSALT, and sends them with the method name and KEY_ID. It
        /// returns the server's answer string.
        /// </summary>
        private string Call(string method, params string[] args)
        {
            return ApplicationInfo.WebService.RetrieveInformation(method, tordanoAES.EncryptAES(ApplicationInfo.PackParameter(args), ApplicationInfo.AESKEY, AESSALT, 1, 2), ApplicationInfo.KEY_ID);
        }

        private void RequestOTP()
        {
            string result = Call("requestotp", ApplicationInfo.UserLoginID, _phoneNo);
            // An answer other than "ok" is shown, but the cooldown still starts, so the user must
            // wait before asking again.
            if (result != "ok")
                lbResult.Text = result;
            _cooldown = ApplicationInfo.TwoFA_OTP_ResendCooldown;
            btnResend.Enabled = false;
            timerCooldown.Start();
        }

        private void frmVerifyOTP_Shown(object sender, EventArgs e)
        {
            try
            {
                // If the request throws, the cooldown never starts and Resend stays enabled, so
                // the user can try again at once.
                RequestOTP();
                tbOTP.Focus();
            }
            catch (Exception ex)
            {
                lbResult.Text = ex.Message;
            }
        }

        private void timerCooldown_Tick(object sender, EventArgs e)
        {
            _cooldown--;
            btnResend.Text = _cooldown > 0 ? "Resend (" + _cooldown + ")" : "Resend";
            if (_cooldown <= 0)
            {
                timerCooldown.Stop();
                // A limit of zero or less means no limit. With a limit of 2, the count is 1 after
                // the first resend and Resend comes back. After the second resend the count is 2,
                // and Resend stays disabled.
                btnResend.Enabled = ApplicationInfo.TwoFA_OTP_ResendCooldown_MaxRetry <= 0 || _resendCount < ApplicationInfo.TwoFA_OTP_ResendCooldown_MaxRetry;
            }
        }

        private void btnResend_Click(object sender, EventArgs e)
        {
            try
            {
                // The resend is counted before the request, so a resend that fails still counts
                // toward the limit.
                _resendCount++;
                lbResult.Text = string.Empty;
                RequestOTP();
            }
            catch (Exception ex)
            {
                lbResult.Text = ex.Message;
            }
        }

        private void btnVerify_Click(object sender, EventArgs e)
        {
            try
            {
                if (tbOTP.Text.Trim() == string.Empty)
                {
                    lbResult.Text = "Please enter the OTP.";
                    return;
                }
                string result = Call("verifyotp", ApplicationInfo.UserLoginID, tbOTP.Text.Trim());
                if (result == "ok")
                {
                    ApplicationInfo.UserOTPWrongCount = 0;
                    // Setting DialogResult closes a box shown with ShowDialog. The wrong-entry
                    // count is reset for the next sign-in.
                    DialogResult = DialogResult.OK;
                    return;
                }
                ApplicationInfo.UserOTPWrongCount++;
                // A limit of zero or less allows any number of wrong entries. With a limit of 3,
                // the third wrong answer shows the server's message in a message box and closes
                // the box with Cancel.
                if (ApplicationInfo.TwoFA_OTP_MaxRetry > 0 && ApplicationInfo.UserOTPWrongCount >= ApplicationInfo.TwoFA_OTP_MaxRetry)
                {
                    MessageBox.Show(result + "\nThe OTP has been entered wrongly too many times.", Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    DialogResult = DialogResult.Cancel;
                    return;
                }
                lbResult.Text = result;
                tbOTP.SelectAll();
                tbOTP.Focus();
            }
            catch (Exception ex)
            {
                lbResult.Text = ex.Message;
            }
        }

        protected override void OnFormClosed(FormClosedEventArgs e)
        {
            // Stops the countdown so that no more ticks reach the closed form.
            timerCooldown.Stop();
            base.OnFormClosed(e);
        }

        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.lbMessage = new System.Windows.Forms.Label();
            this.tbOTP = new System.Windows.Forms.TextBox();
            this.lbResult = new System.Windows.Forms.Label();
            this.btnVerify = new System.Windows.Forms.Button();
            this.btnResend = new System.Windows.Forms.Button();
            this.btnCancel = new System.Windows.Forms.Button();
            this.timerCooldown = new System.Windows.Forms.Timer(this.components);
            this.SuspendLayout();
            // 
            // lbMessage
            // 
            this.lbMessage.ForeColor = System.Drawing.Color.WhiteSmoke;
            this.lbMessage.Location = new System.Drawing.Point(12, 12);
            this.lbMessage.Name = "lbMessage";
            this.lbMessage.Size = new System.Drawing.Size(296, 20);
            // 
            // tbOTP
            // 
            this.tbOTP.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F);
            this.tbOTP.Location = new System.Drawing.Point(90, 36);
            this.tbOTP.MaxLength = 6;
            this.tbOTP.Name = "tbOTP";
            this.tbOTP.Size = new System.Drawing.Size(140, 26);
            this.tbOTP.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            // 
            // lbResult
            // 
            this.lbResult.ForeColor = System.Drawing.Color.Red;
            this.lbResult.Location = new System.Drawing.Point(12, 68);
            this.lbResult.Name = "lbResult";
            this.lbResult.Size = new System.Drawing.Size(296, 20);
            this.lbResult.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // btnVerify
            // 
            this.btnVerify.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(46)))), ((int)(((byte)(156)))), ((int)(((byte)(37)))));
            this.btnVerify.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnVerify.ForeColor = System.Drawing.Color.White;
            this.btnVerify.Location = new System.Drawing.Point(22, 94);
            this.btnVerify.Name = "btnVerify";
            this.btnVerify.Size = new System.Drawing.Size(85, 28);
            this.btnVerify.Text = "Verify";
            this.btnVerify.UseVisualStyleBackColor = false;
            this.btnVerify.Click += new System.EventHandler(this.btnVerify_Click);
            // 
            // btnResend
            // 
            this.btnResend.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnResend.ForeColor = System.Drawing.Color.WhiteSmoke;
            this.btnResend.Location = new System.Drawing.Point(117, 94);
            this.btnResend.Name = "btnResend";
            this.btnResend.Size = new System.Drawing.Size(85, 28);
            this.btnResend.Text = "Resend";
            this.btnResend.Click += new System.EventHandler(this.btnResend_Click);
            // 
            // btnCancel
            // 
            this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnCancel.ForeColor = System.Drawing.Color.WhiteSmoke;
            this.btnCancel.Location = new System.Drawing.Point(212, 94);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new System.Drawing.Size(85, 28);
            this.btnCancel.Text = "Cancel";
            // 
            // timerCooldown
            // 
            this.timerCooldown.Interval = 1000;
            this.timerCooldown.Tick += new System.EventHandler(this.timerCooldown_Tick);
            // 
            // frmVerifyOTP
            // 
            this.AcceptButton = this.btnVerify;
            this.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(30)))), ((int)(((byte)(30)))), ((int)(((byte)(30)))));
            this.CancelButton = this.btnCancel;
            this.ClientSize = new System.Drawing.Size(320, 134);
            this.Controls.Add(this.lbMessage);
            this.Controls.Add(this.tbOTP);
            this.Controls.Add(this.lbResult);
            this.Controls.Add(this.btnVerify);
            this.Controls.Add(this.btnResend);
            this.Controls.Add(this.btnCancel);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "frmVerifyOTP";
            this.ShowInTaskbar = false;
            this.Text = "Verify OTP";
            this.Shown += new System.EventHandler(this.frmVerifyOTP_Shown);
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        private System.ComponentModel.IContainer components = null;
        private System.Windows.Forms.Label lbMessage;
        private System.Windows.Forms.TextBox tbOTP;
        private System.Windows.Forms.Label lbResult;
        private System.Windows.Forms.Button btnVerify;
        private System.Windows.Forms.Button btnResend;
        private System.Windows.Forms.Button btnCancel;
        private System.Windows.Forms.Timer timerCooldown;
    }
}
