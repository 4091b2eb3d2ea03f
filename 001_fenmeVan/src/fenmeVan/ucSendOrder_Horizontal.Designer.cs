namespace fenmeVan {
  public partial class ucSendOrder_Horizontal : System.Windows.Forms.UserControl {
    /// <summary> 
    /// Required designer variable.
    /// </summary>
    private System.ComponentModel.IContainer components = null;

    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
    private void InitializeComponent() {
      panelTop = new System.Windows.Forms.Panel();
      btnReload = new System.Windows.Forms.Button();
      btnViewOrder = new System.Windows.Forms.Button();
      btnPortfolio = new System.Windows.Forms.Button();
      btnLogout = new System.Windows.Forms.Button();
      picBrokerLogo = new System.Windows.Forms.PictureBox();
      lbRealtime = new System.Windows.Forms.Label();
      cbAccount = new FlatComboExample.NetFX.FlatComboBox();
      lbBuyLimit = new System.Windows.Forms.Label();
      tbBuyLimit = new System.Windows.Forms.Label();
      lbAccount = new System.Windows.Forms.Label();
      lbOnHand = new System.Windows.Forms.Label();
      tbOnHand = new System.Windows.Forms.Label();
      panelEquity = new System.Windows.Forms.Panel();
      textBox1 = new System.Windows.Forms.TextBox();
      numericUpDown1 = new System.Windows.Forms.NumericUpDown();
      chkNVDR = new System.Windows.Forms.CheckBox();
      btnMoreCondition = new System.Windows.Forms.Button();
      cbSide = new FlatComboExample.NetFX.FlatComboBox();
      tbPincode = new System.Windows.Forms.TextBox();
      cbPriceCondition = new FlatComboExample.NetFX.FlatComboBox();
      dtpValidityDate = new FlatDateTimePickerExample.FlatDateTimePicker();
      cbValidity = new FlatComboExample.NetFX.FlatComboBox();
      nudPrice = new FlatNumericUpDownExample.FlatNumericUpDown();
      tbIceberg = new System.Windows.Forms.TextBox();
      nudVolume = new FlatNumericUpDownExample.FlatNumericUpDown();
      cbStock = new System.Windows.Forms.TextBox();
      lbStock = new System.Windows.Forms.Label();
      lbSide = new System.Windows.Forms.Label();
      btnClear = new System.Windows.Forms.Button();
      lbPin = new System.Windows.Forms.Label();
      lbPrice = new System.Windows.Forms.Label();
      lbVolume = new System.Windows.Forms.Label();
      btnSend = new System.Windows.Forms.Button();
      lbCondition = new System.Windows.Forms.Label();
      lbPublic = new System.Windows.Forms.Label();
      lbLoading = new System.Windows.Forms.Label();
      ViewOrderBoxHorizontal = new fenriVan.BarTrade.NASDAQ.User_Control.ucViewOrder_Horizontal();
      panelTop.SuspendLayout();
      ((System.ComponentModel.ISupportInitialize)picBrokerLogo).BeginInit();
      panelEquity.SuspendLayout();
      ((System.ComponentModel.ISupportInitialize)numericUpDown1).BeginInit();
      ((System.ComponentModel.ISupportInitialize)nudPrice).BeginInit();
      ((System.ComponentModel.ISupportInitialize)nudVolume).BeginInit();
      SuspendLayout();
      // 
      // panelTop
      // 
      panelTop.BackColor = System.Drawing.Color.FromArgb(15, 15, 15);
      panelTop.Controls.Add(btnReload);
      panelTop.Controls.Add(btnViewOrder);
      panelTop.Controls.Add(btnPortfolio);
      panelTop.Controls.Add(btnLogout);
      panelTop.Controls.Add(picBrokerLogo);
      panelTop.Controls.Add(lbRealtime);
      panelTop.Controls.Add(cbAccount);
      panelTop.Controls.Add(lbBuyLimit);
      panelTop.Controls.Add(tbBuyLimit);
      panelTop.Controls.Add(lbAccount);
      panelTop.Controls.Add(lbOnHand);
      panelTop.Controls.Add(tbOnHand);
      panelTop.Dock = System.Windows.Forms.DockStyle.Top;
      panelTop.ForeColor = System.Drawing.Color.Black;
      panelTop.Location = new System.Drawing.Point(0, 0);
      panelTop.Margin = new System.Windows.Forms.Padding(0);
      panelTop.Name = "panelTop";
      panelTop.Size = new System.Drawing.Size(1214, 35);
      panelTop.TabIndex = 2;
      // 
      // btnReload
      // 
      btnReload.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right;
      btnReload.AutoSize = true;
      btnReload.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
      btnReload.BackColor = System.Drawing.Color.Transparent;
      btnReload.FlatAppearance.BorderColor = System.Drawing.Color.Gray;
      btnReload.FlatAppearance.BorderSize = 0;
      btnReload.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(255, 128, 0);
      btnReload.FlatAppearance.MouseOverBackColor = System.Drawing.Color.RoyalBlue;
      btnReload.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
      btnReload.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 222);
      btnReload.ForeColor = System.Drawing.Color.WhiteSmoke;
      btnReload.Image = fenriVan.BarTrade.NASDAQ.Properties.Resources.Refresh2;
      btnReload.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
      btnReload.Location = new System.Drawing.Point(852, 4);
      btnReload.Name = "btnReload";
      btnReload.Size = new System.Drawing.Size(74, 26);
      btnReload.TabIndex = 176;
      btnReload.TabStop = false;
      btnReload.Tag = "1";
      btnReload.Text = "   Refresh";
      btnReload.UseVisualStyleBackColor = false;
      btnReload.Click += btnReload_Click;
      // 
      // btnViewOrder
      // 
      btnViewOrder.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right;
      btnViewOrder.AutoSize = true;
      btnViewOrder.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
      btnViewOrder.BackColor = System.Drawing.Color.Transparent;
      btnViewOrder.FlatAppearance.BorderColor = System.Drawing.Color.Gray;
      btnViewOrder.FlatAppearance.BorderSize = 0;
      btnViewOrder.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(255, 128, 0);
      btnViewOrder.FlatAppearance.MouseOverBackColor = System.Drawing.Color.RoyalBlue;
      btnViewOrder.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
      btnViewOrder.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 222);
      btnViewOrder.ForeColor = System.Drawing.Color.WhiteSmoke;
      btnViewOrder.Location = new System.Drawing.Point(951, 4);
      btnViewOrder.Name = "btnViewOrder";
      btnViewOrder.Size = new System.Drawing.Size(84, 26);
      btnViewOrder.TabIndex = 8;
      btnViewOrder.Tag = "";
      btnViewOrder.Text = "View Order";
      btnViewOrder.UseVisualStyleBackColor = false;
      btnViewOrder.Click += btnViewOrder_Click;
      // 
      // btnPortfolio
      // 
      btnPortfolio.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right;
      btnPortfolio.AutoSize = true;
      btnPortfolio.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
      btnPortfolio.BackColor = System.Drawing.Color.Transparent;
      btnPortfolio.FlatAppearance.BorderColor = System.Drawing.Color.Gray;
      btnPortfolio.FlatAppearance.BorderSize = 0;
      btnPortfolio.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(255, 128, 0);
      btnPortfolio.FlatAppearance.MouseOverBackColor = System.Drawing.Color.RoyalBlue;
      btnPortfolio.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
      btnPortfolio.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 222);
      btnPortfolio.ForeColor = System.Drawing.Color.WhiteSmoke;
      btnPortfolio.Location = new System.Drawing.Point(1064, 4);
      btnPortfolio.Name = "btnPortfolio";
      btnPortfolio.Size = new System.Drawing.Size(67, 26);
      btnPortfolio.TabIndex = 9;
      btnPortfolio.Tag = "";
      btnPortfolio.Text = "Portfolio";
      btnPortfolio.UseVisualStyleBackColor = false;
      btnPortfolio.Click += btnPortfolio_Click;
      // 
      // btnLogout
      // 
      btnLogout.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right;
      btnLogout.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
      btnLogout.BackColor = System.Drawing.Color.FromArgb(40, 40, 40);
      btnLogout.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None;
      btnLogout.Cursor = System.Windows.Forms.Cursors.Default;
      btnLogout.FlatAppearance.BorderColor = System.Drawing.Color.DimGray;
      btnLogout.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(40, 40, 40);
      btnLogout.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(40, 40, 40);
      btnLogout.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
      btnLogout.Font = new System.Drawing.Font("Microsoft Sans Serif", 10.2F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, 222);
      btnLogout.ForeColor = System.Drawing.Color.WhiteSmoke;
      btnLogout.Image = fenriVan.BarTrade.NASDAQ.Properties.Resources.Logout;
      btnLogout.Location = new System.Drawing.Point(1177, 1);
      btnLogout.Margin = new System.Windows.Forms.Padding(0);
      btnLogout.Name = "btnLogout";
      btnLogout.Size = new System.Drawing.Size(30, 30);
      btnLogout.TabIndex = 10;
      btnLogout.TabStop = false;
      btnLogout.UseVisualStyleBackColor = false;
      btnLogout.Click += btnLogout_Click;
      // 
      // picBrokerLogo
      // 
      picBrokerLogo.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right;
      picBrokerLogo.BackColor = System.Drawing.Color.Transparent;
      picBrokerLogo.Location = new System.Drawing.Point(1142, 0);
      picBrokerLogo.Name = "picBrokerLogo";
      picBrokerLogo.Padding = new System.Windows.Forms.Padding(1);
      picBrokerLogo.Size = new System.Drawing.Size(32, 32);
      picBrokerLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
      picBrokerLogo.TabIndex = 170;
      picBrokerLogo.TabStop = false;
      // 
      // lbRealtime
      // 
      lbRealtime.BackColor = System.Drawing.Color.Yellow;
      lbRealtime.Dock = System.Windows.Forms.DockStyle.Right;
      lbRealtime.ForeColor = System.Drawing.Color.LightGray;
      lbRealtime.Location = new System.Drawing.Point(1209, 0);
      lbRealtime.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
      lbRealtime.MinimumSize = new System.Drawing.Size(5, 0);
      lbRealtime.Name = "lbRealtime";
      lbRealtime.Size = new System.Drawing.Size(5, 35);
      lbRealtime.TabIndex = 11;
      lbRealtime.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
      // 
      // cbAccount
      // 
      cbAccount.ArrowColor = System.Drawing.Color.LightGray;
      cbAccount.BackColor = System.Drawing.Color.FromArgb(45, 45, 45);
      cbAccount.BorderColor = System.Drawing.Color.DimGray;
      cbAccount.ButtonColor = System.Drawing.Color.FromArgb(45, 45, 45);
      cbAccount.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
      cbAccount.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
      cbAccount.Font = new System.Drawing.Font("Microsoft Sans Serif", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 222);
      cbAccount.ForeColor = System.Drawing.Color.White;
      cbAccount.FormattingEnabled = true;
      cbAccount.Location = new System.Drawing.Point(65, 5);
      cbAccount.Name = "cbAccount";
      cbAccount.Size = new System.Drawing.Size(105, 23);
      cbAccount.TabIndex = 3;
      cbAccount.SelectedIndexChanged += cbAccount_SelectedIndexChanged;
      cbAccount.Enter += controlOrder_Enter;
      cbAccount.Leave += controlOrder_Leave;
      cbAccount.MouseDown += Control_MouseDown;
      // 
      // lbBuyLimit
      // 
      lbBuyLimit.AutoSize = true;
      lbBuyLimit.BackColor = System.Drawing.Color.Transparent;
      lbBuyLimit.Font = new System.Drawing.Font("Microsoft Sans Serif", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 222);
      lbBuyLimit.ForeColor = System.Drawing.Color.LightGray;
      lbBuyLimit.Location = new System.Drawing.Point(187, 8);
      lbBuyLimit.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
      lbBuyLimit.Name = "lbBuyLimit";
      lbBuyLimit.Size = new System.Drawing.Size(63, 15);
      lbBuyLimit.TabIndex = 4;
      lbBuyLimit.Text = "Buy Limit :";
      lbBuyLimit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
      // 
      // tbBuyLimit
      // 
      tbBuyLimit.AutoSize = true;
      tbBuyLimit.BackColor = System.Drawing.Color.Transparent;
      tbBuyLimit.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 222);
      tbBuyLimit.ForeColor = System.Drawing.Color.Yellow;
      tbBuyLimit.Location = new System.Drawing.Point(257, 9);
      tbBuyLimit.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
      tbBuyLimit.MinimumSize = new System.Drawing.Size(60, 0);
      tbBuyLimit.Name = "tbBuyLimit";
      tbBuyLimit.Size = new System.Drawing.Size(60, 16);
      tbBuyLimit.TabIndex = 5;
      tbBuyLimit.Tag = "1";
      tbBuyLimit.Text = "0";
      tbBuyLimit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
      // 
      // lbAccount
      // 
      lbAccount.AutoSize = true;
      lbAccount.BackColor = System.Drawing.Color.Transparent;
      lbAccount.Font = new System.Drawing.Font("Microsoft Sans Serif", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 222);
      lbAccount.ForeColor = System.Drawing.Color.LightGray;
      lbAccount.Location = new System.Drawing.Point(6, 8);
      lbAccount.Margin = new System.Windows.Forms.Padding(2, 0, 1, 0);
      lbAccount.Name = "lbAccount";
      lbAccount.Size = new System.Drawing.Size(56, 15);
      lbAccount.TabIndex = 2;
      lbAccount.Text = "Account :";
      lbAccount.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
      // 
      // lbOnHand
      // 
      lbOnHand.AutoSize = true;
      lbOnHand.BackColor = System.Drawing.Color.Transparent;
      lbOnHand.Font = new System.Drawing.Font("Microsoft Sans Serif", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 222);
      lbOnHand.ForeColor = System.Drawing.Color.LightGray;
      lbOnHand.Location = new System.Drawing.Point(324, 8);
      lbOnHand.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
      lbOnHand.Name = "lbOnHand";
      lbOnHand.Size = new System.Drawing.Size(62, 15);
      lbOnHand.TabIndex = 6;
      lbOnHand.Text = "OnHand : ";
      lbOnHand.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
      // 
      // tbOnHand
      // 
      tbOnHand.AutoSize = true;
      tbOnHand.BackColor = System.Drawing.Color.Transparent;
      tbOnHand.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 222);
      tbOnHand.ForeColor = System.Drawing.Color.Yellow;
      tbOnHand.Location = new System.Drawing.Point(392, 9);
      tbOnHand.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
      tbOnHand.MinimumSize = new System.Drawing.Size(60, 0);
      tbOnHand.Name = "tbOnHand";
      tbOnHand.Size = new System.Drawing.Size(60, 16);
      tbOnHand.TabIndex = 7;
      tbOnHand.Tag = "1";
      tbOnHand.Text = "0";
      tbOnHand.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
      // 
      // panelEquity
      // 
      panelEquity.BackColor = System.Drawing.Color.FromArgb(15, 15, 15);
      panelEquity.Controls.Add(textBox1);
      panelEquity.Controls.Add(numericUpDown1);
      panelEquity.Controls.Add(chkNVDR);
      panelEquity.Controls.Add(btnMoreCondition);
      panelEquity.Controls.Add(cbSide);
      panelEquity.Controls.Add(tbPincode);
      panelEquity.Controls.Add(cbPriceCondition);
      panelEquity.Controls.Add(dtpValidityDate);
      panelEquity.Controls.Add(cbValidity);
      panelEquity.Controls.Add(nudPrice);
      panelEquity.Controls.Add(tbIceberg);
      panelEquity.Controls.Add(nudVolume);
      panelEquity.Controls.Add(cbStock);
      panelEquity.Controls.Add(lbStock);
      panelEquity.Controls.Add(lbSide);
      panelEquity.Controls.Add(btnClear);
      panelEquity.Controls.Add(lbPin);
      panelEquity.Controls.Add(lbPrice);
      panelEquity.Controls.Add(lbVolume);
      panelEquity.Controls.Add(btnSend);
      panelEquity.Controls.Add(lbCondition);
      panelEquity.Controls.Add(lbPublic);
      panelEquity.Dock = System.Windows.Forms.DockStyle.Top;
      panelEquity.Location = new System.Drawing.Point(0, 35);
      panelEquity.Name = "panelEquity";
      panelEquity.Size = new System.Drawing.Size(1214, 75);
      panelEquity.TabIndex = 100;
      // 
      // textBox1
      // 
      textBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
      textBox1.Font = new System.Drawing.Font("Microsoft Sans Serif", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 222);
      textBox1.Location = new System.Drawing.Point(44, 42);
      textBox1.Name = "textBox1";
      textBox1.Size = new System.Drawing.Size(110, 24);
      textBox1.TabIndex = 120;
      // 
      // numericUpDown1
      // 
      numericUpDown1.Font = new System.Drawing.Font("Microsoft Sans Serif", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 222);
      numericUpDown1.Location = new System.Drawing.Point(179, 43);
      numericUpDown1.Name = "numericUpDown1";
      numericUpDown1.Size = new System.Drawing.Size(110, 21);
      numericUpDown1.TabIndex = 119;
      // 
      // chkNVDR
      // 
      chkNVDR.AutoSize = true;
      chkNVDR.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 222);
      chkNVDR.ForeColor = System.Drawing.Color.LightGray;
      chkNVDR.Location = new System.Drawing.Point(301, 12);
      chkNVDR.Margin = new System.Windows.Forms.Padding(2, 3, 0, 3);
      chkNVDR.Name = "chkNVDR";
      chkNVDR.Size = new System.Drawing.Size(66, 20);
      chkNVDR.TabIndex = 13;
      chkNVDR.Text = "NVDR";
      chkNVDR.UseVisualStyleBackColor = false;
      chkNVDR.CheckedChanged += chkNVDR_CheckedChanged;
      chkNVDR.Enter += controlOrder_Enter;
      chkNVDR.KeyDown += chkNVDR_KeyDown;
      chkNVDR.Leave += controlOrder_Leave;
      // 
      // btnMoreCondition
      // 
      btnMoreCondition.AutoSize = true;
      btnMoreCondition.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
      btnMoreCondition.BackColor = System.Drawing.Color.FromArgb(45, 45, 45);
      btnMoreCondition.Cursor = System.Windows.Forms.Cursors.Hand;
      btnMoreCondition.FlatAppearance.BorderColor = System.Drawing.Color.DimGray;
      btnMoreCondition.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(255, 128, 0);
      btnMoreCondition.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(0, 192, 192);
      btnMoreCondition.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
      btnMoreCondition.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 222);
      btnMoreCondition.ForeColor = System.Drawing.Color.WhiteSmoke;
      btnMoreCondition.Location = new System.Drawing.Point(833, 9);
      btnMoreCondition.Name = "btnMoreCondition";
      btnMoreCondition.Size = new System.Drawing.Size(76, 28);
      btnMoreCondition.TabIndex = 17;
      btnMoreCondition.TabStop = false;
      btnMoreCondition.Text = "Condition";
      btnMoreCondition.UseVisualStyleBackColor = false;
      btnMoreCondition.Click += btnMoreCondition_Click;
      // 
      // cbSide
      // 
      cbSide.ArrowColor = System.Drawing.Color.LightGray;
      cbSide.BackColor = System.Drawing.Color.FromArgb(45, 45, 45);
      cbSide.BorderColor = System.Drawing.Color.DimGray;
      cbSide.ButtonColor = System.Drawing.Color.FromArgb(45, 45, 45);
      cbSide.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
      cbSide.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
      cbSide.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 222);
      cbSide.ForeColor = System.Drawing.Color.White;
      cbSide.FormattingEnabled = true;
      cbSide.Items.AddRange(new object[] { "Buy", "Sell" });
      cbSide.Location = new System.Drawing.Point(44, 9);
      cbSide.Name = "cbSide";
      cbSide.Size = new System.Drawing.Size(68, 24);
      cbSide.TabIndex = 11;
      cbSide.SelectedIndexChanged += cbSide_SelectedIndexChanged;
      cbSide.Enter += controlOrder_Enter;
      cbSide.KeyDown += cbSide_KeyDown;
      cbSide.KeyPress += cbSide_KeyPress;
      cbSide.Leave += controlOrder_Leave;
      // 
      // tbPincode
      // 
      tbPincode.AllowDrop = true;
      tbPincode.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right;
      tbPincode.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend;
      tbPincode.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource;
      tbPincode.BackColor = System.Drawing.Color.FromArgb(45, 45, 45);
      tbPincode.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
      tbPincode.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 222);
      tbPincode.ForeColor = System.Drawing.Color.White;
      tbPincode.Location = new System.Drawing.Point(1004, 10);
      tbPincode.Margin = new System.Windows.Forms.Padding(2, 3, 2, 3);
      tbPincode.MaxLength = 10;
      tbPincode.Name = "tbPincode";
      tbPincode.PasswordChar = '●';
      tbPincode.Size = new System.Drawing.Size(90, 22);
      tbPincode.TabIndex = 18;
      tbPincode.Enter += controlOrder_Enter;
      tbPincode.KeyDown += tbPincode_KeyDown;
      tbPincode.Leave += controlOrder_Leave;
      tbPincode.MouseDown += Control_MouseDown;
      // 
      // cbPriceCondition
      // 
      cbPriceCondition.ArrowColor = System.Drawing.Color.LightGray;
      cbPriceCondition.BackColor = System.Drawing.Color.FromArgb(45, 45, 45);
      cbPriceCondition.BorderColor = System.Drawing.Color.DimGray;
      cbPriceCondition.ButtonColor = System.Drawing.Color.FromArgb(45, 45, 45);
      cbPriceCondition.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
      cbPriceCondition.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
      cbPriceCondition.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 222);
      cbPriceCondition.ForeColor = System.Drawing.Color.White;
      cbPriceCondition.FormattingEnabled = true;
      cbPriceCondition.Items.AddRange(new object[] { "Limit", "ATO", "ATC", "MO", "ML" });
      cbPriceCondition.Location = new System.Drawing.Point(717, 9);
      cbPriceCondition.Name = "cbPriceCondition";
      cbPriceCondition.Size = new System.Drawing.Size(110, 24);
      cbPriceCondition.TabIndex = 16;
      cbPriceCondition.SelectedIndexChanged += cbPriceCondition_SelectedIndexChanged;
      cbPriceCondition.Enter += controlOrder_Enter;
      cbPriceCondition.KeyDown += cbPriceCondition_KeyDown;
      cbPriceCondition.Leave += controlOrder_Leave;
      cbPriceCondition.MouseDown += Control_MouseDown;
      // 
      // dtpValidityDate
      // 
      dtpValidityDate.ArrowColor = System.Drawing.Color.LightGray;
      dtpValidityDate.BackgroundColor = System.Drawing.Color.FromArgb(45, 45, 45);
      dtpValidityDate.BorderColor = System.Drawing.Color.FromArgb(45, 45, 45);
      dtpValidityDate.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 222);
      dtpValidityDate.FontColor = System.Drawing.Color.White;
      dtpValidityDate.Format = System.Windows.Forms.DateTimePickerFormat.Short;
      dtpValidityDate.Location = new System.Drawing.Point(717, 43);
      dtpValidityDate.Name = "dtpValidityDate";
      dtpValidityDate.Size = new System.Drawing.Size(110, 22);
      dtpValidityDate.TabIndex = 23;
      dtpValidityDate.Enter += controlOrder_Enter;
      dtpValidityDate.KeyDown += dtpValidityDate_KeyDown;
      dtpValidityDate.Leave += controlOrder_Leave;
      dtpValidityDate.MouseDown += Control_MouseDown;
      // 
      // cbValidity
      // 
      cbValidity.ArrowColor = System.Drawing.Color.LightGray;
      cbValidity.BackColor = System.Drawing.Color.FromArgb(45, 45, 45);
      cbValidity.BorderColor = System.Drawing.Color.DimGray;
      cbValidity.ButtonColor = System.Drawing.Color.FromArgb(45, 45, 45);
      cbValidity.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
      cbValidity.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
      cbValidity.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 222);
      cbValidity.ForeColor = System.Drawing.Color.White;
      cbValidity.FormattingEnabled = true;
      cbValidity.Items.AddRange(new object[] { "DAY", "DATE", "CANCEL", "IOC", "FOK" });
      cbValidity.Location = new System.Drawing.Point(601, 42);
      cbValidity.Name = "cbValidity";
      cbValidity.Size = new System.Drawing.Size(110, 24);
      cbValidity.TabIndex = 22;
      cbValidity.SelectedIndexChanged += cbValidity_SelectedIndexChanged;
      cbValidity.Enter += controlOrder_Enter;
      cbValidity.KeyDown += cbValidity_KeyDown;
      cbValidity.Leave += controlOrder_Leave;
      cbValidity.MouseDown += Control_MouseDown;
      // 
      // nudPrice
      // 
      nudPrice.ArrowColor = System.Drawing.Color.LightGray;
      nudPrice.BackColor = System.Drawing.Color.FromArgb(45, 45, 45);
      nudPrice.BorderColor = System.Drawing.Color.DimGray;
      nudPrice.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
      nudPrice.ButtonHighlightColor = System.Drawing.Color.FromArgb(45, 45, 45);
      nudPrice.DecimalPlaces = 2;
      nudPrice.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 222);
      nudPrice.ForeColor = System.Drawing.Color.White;
      nudPrice.Increment = new decimal(new int[] { 1, 0, 0, 131072 });
      nudPrice.Location = new System.Drawing.Point(601, 10);
      nudPrice.Maximum = new decimal(new int[] { 99999999, 0, 0, 0 });
      nudPrice.Minimum = new decimal(new int[] { 999999, 0, 0, int.MinValue });
      nudPrice.Name = "nudPrice";
      nudPrice.Size = new System.Drawing.Size(110, 15);
      nudPrice.TabIndex = 15;
      nudPrice.ThousandsSeparator = true;
      nudPrice.ValueChanged += nudPrice_ValueChanged;
      nudPrice.Enter += controlOrder_Enter;
      nudPrice.KeyDown += nudPrice_KeyDown;
      nudPrice.Leave += controlOrder_Leave;
      nudPrice.MouseDown += Control_MouseDown;
      // 
      // tbIceberg
      // 
      tbIceberg.AllowDrop = true;
      tbIceberg.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend;
      tbIceberg.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource;
      tbIceberg.BackColor = System.Drawing.Color.FromArgb(45, 45, 45);
      tbIceberg.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
      tbIceberg.Font = new System.Drawing.Font("Microsoft Sans Serif", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 222);
      tbIceberg.ForeColor = System.Drawing.Color.FromArgb(141, 141, 141);
      tbIceberg.Location = new System.Drawing.Point(428, 43);
      tbIceberg.Margin = new System.Windows.Forms.Padding(2, 3, 2, 3);
      tbIceberg.MaxLength = 10;
      tbIceberg.Name = "tbIceberg";
      tbIceberg.Size = new System.Drawing.Size(110, 24);
      tbIceberg.TabIndex = 21;
      tbIceberg.TextChanged += tbIceberg_TextChanged;
      tbIceberg.Enter += controlOrder_Enter;
      tbIceberg.KeyDown += tbIceberg_KeyDown;
      tbIceberg.Leave += controlOrder_Leave;
      tbIceberg.MouseDown += Control_MouseDown;
      // 
      // nudVolume
      // 
      nudVolume.ArrowColor = System.Drawing.Color.LightGray;
      nudVolume.BackColor = System.Drawing.Color.FromArgb(45, 45, 45);
      nudVolume.BorderColor = System.Drawing.Color.DimGray;
      nudVolume.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
      nudVolume.ButtonHighlightColor = System.Drawing.Color.FromArgb(45, 45, 45);
      nudVolume.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 222);
      nudVolume.ForeColor = System.Drawing.Color.White;
      nudVolume.Location = new System.Drawing.Point(428, 10);
      nudVolume.Maximum = new decimal(new int[] { 99999999, 0, 0, 0 });
      nudVolume.Minimum = new decimal(new int[] { 1, 0, 0, int.MinValue });
      nudVolume.Name = "nudVolume";
      nudVolume.Size = new System.Drawing.Size(110, 22);
      nudVolume.TabIndex = 14;
      nudVolume.ThousandsSeparator = true;
      nudVolume.ValueChanged += nudVolume_ValueChanged;
      nudVolume.Enter += controlOrder_Enter;
      nudVolume.KeyDown += nudVolume_KeyDown;
      nudVolume.Leave += controlOrder_Leave;
      nudVolume.MouseDown += Control_MouseDown;
      // 
      // cbStock
      // 
      cbStock.BackColor = System.Drawing.Color.FromArgb(45, 45, 45);
      cbStock.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
      cbStock.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 222);
      cbStock.ForeColor = System.Drawing.Color.White;
      cbStock.Location = new System.Drawing.Point(179, 10);
      cbStock.Name = "cbStock";
      cbStock.Size = new System.Drawing.Size(110, 22);
      cbStock.TabIndex = 12;
      cbStock.DragDrop += cbStock_DragDrop;
      cbStock.DragEnter += cbStock_DragEnter;
      cbStock.Enter += controlOrder_Enter;
      cbStock.KeyDown += cbStock_KeyDown;
      cbStock.KeyPress += cbStock_KeyPress;
      cbStock.Leave += controlOrder_Leave;
      cbStock.MouseDown += Control_MouseDown;
      // 
      // lbStock
      // 
      lbStock.AutoSize = true;
      lbStock.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 222);
      lbStock.ForeColor = System.Drawing.Color.LightGray;
      lbStock.Location = new System.Drawing.Point(124, 14);
      lbStock.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
      lbStock.Name = "lbStock";
      lbStock.Size = new System.Drawing.Size(54, 16);
      lbStock.TabIndex = 103;
      lbStock.Text = "Symbol";
      lbStock.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
      // 
      // lbSide
      // 
      lbSide.AutoSize = true;
      lbSide.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 222);
      lbSide.ForeColor = System.Drawing.Color.LightGray;
      lbSide.Location = new System.Drawing.Point(7, 14);
      lbSide.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
      lbSide.Name = "lbSide";
      lbSide.Size = new System.Drawing.Size(36, 16);
      lbSide.TabIndex = 101;
      lbSide.Text = "Side";
      lbSide.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
      // 
      // btnClear
      // 
      btnClear.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right;
      btnClear.AutoSize = true;
      btnClear.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
      btnClear.BackColor = System.Drawing.Color.FromArgb(45, 45, 45);
      btnClear.Cursor = System.Windows.Forms.Cursors.Hand;
      btnClear.FlatAppearance.BorderColor = System.Drawing.Color.DimGray;
      btnClear.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(255, 128, 0);
      btnClear.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(0, 192, 192);
      btnClear.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
      btnClear.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 222);
      btnClear.ForeColor = System.Drawing.Color.WhiteSmoke;
      btnClear.Location = new System.Drawing.Point(1156, 9);
      btnClear.Name = "btnClear";
      btnClear.Size = new System.Drawing.Size(52, 28);
      btnClear.TabIndex = 20;
      btnClear.Text = "Clear";
      btnClear.UseVisualStyleBackColor = false;
      btnClear.Click += btnClear_Click;
      btnClear.MouseDown += Control_MouseDown;
      // 
      // lbPin
      // 
      lbPin.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right;
      lbPin.AutoSize = true;
      lbPin.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 222);
      lbPin.ForeColor = System.Drawing.Color.LightGray;
      lbPin.Location = new System.Drawing.Point(973, 14);
      lbPin.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
      lbPin.Name = "lbPin";
      lbPin.Size = new System.Drawing.Size(30, 16);
      lbPin.TabIndex = 112;
      lbPin.Text = "PIN";
      lbPin.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
      // 
      // lbPrice
      // 
      lbPrice.AutoSize = true;
      lbPrice.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 222);
      lbPrice.ForeColor = System.Drawing.Color.LightGray;
      lbPrice.Location = new System.Drawing.Point(560, 14);
      lbPrice.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
      lbPrice.Name = "lbPrice";
      lbPrice.Size = new System.Drawing.Size(39, 16);
      lbPrice.TabIndex = 108;
      lbPrice.Text = "Price";
      lbPrice.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
      // 
      // lbVolume
      // 
      lbVolume.AutoSize = true;
      lbVolume.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 222);
      lbVolume.ForeColor = System.Drawing.Color.LightGray;
      lbVolume.Location = new System.Drawing.Point(373, 14);
      lbVolume.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
      lbVolume.Name = "lbVolume";
      lbVolume.Size = new System.Drawing.Size(54, 16);
      lbVolume.TabIndex = 106;
      lbVolume.Text = "Volume";
      lbVolume.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
      // 
      // btnSend
      // 
      btnSend.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right;
      btnSend.AutoSize = true;
      btnSend.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
      btnSend.BackColor = System.Drawing.Color.FromArgb(45, 45, 45);
      btnSend.Cursor = System.Windows.Forms.Cursors.Hand;
      btnSend.FlatAppearance.BorderColor = System.Drawing.Color.DimGray;
      btnSend.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(255, 128, 0);
      btnSend.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(0, 192, 192);
      btnSend.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
      btnSend.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 222);
      btnSend.ForeColor = System.Drawing.Color.WhiteSmoke;
      btnSend.Location = new System.Drawing.Point(1099, 9);
      btnSend.Name = "btnSend";
      btnSend.Size = new System.Drawing.Size(52, 28);
      btnSend.TabIndex = 19;
      btnSend.Text = "Send";
      btnSend.UseVisualStyleBackColor = false;
      btnSend.Click += btnSend_Click;
      btnSend.MouseDown += Control_MouseDown;
      // 
      // lbCondition
      // 
      lbCondition.AutoSize = true;
      lbCondition.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 222);
      lbCondition.ForeColor = System.Drawing.Color.LightGray;
      lbCondition.Location = new System.Drawing.Point(547, 47);
      lbCondition.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
      lbCondition.Name = "lbCondition";
      lbCondition.Size = new System.Drawing.Size(52, 16);
      lbCondition.TabIndex = 118;
      lbCondition.Text = "Validity";
      lbCondition.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
      // 
      // lbPublic
      // 
      lbPublic.AutoSize = true;
      lbPublic.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 222);
      lbPublic.ForeColor = System.Drawing.Color.LightGray;
      lbPublic.Location = new System.Drawing.Point(372, 47);
      lbPublic.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
      lbPublic.Name = "lbPublic";
      lbPublic.Size = new System.Drawing.Size(54, 16);
      lbPublic.TabIndex = 116;
      lbPublic.Text = "Iceberg";
      lbPublic.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
      // 
      // lbLoading
      // 
      lbLoading.AutoSize = true;
      lbLoading.BackColor = System.Drawing.Color.FromArgb(64, 64, 64);
      lbLoading.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
      lbLoading.Font = new System.Drawing.Font("Microsoft Sans Serif", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 222);
      lbLoading.ForeColor = System.Drawing.Color.Yellow;
      lbLoading.Location = new System.Drawing.Point(539, 106);
      lbLoading.Name = "lbLoading";
      lbLoading.Padding = new System.Windows.Forms.Padding(4, 3, 4, 3);
      lbLoading.Size = new System.Drawing.Size(137, 23);
      lbLoading.TabIndex = 160;
      lbLoading.Text = "Sending New Order ...";
      lbLoading.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
      lbLoading.Visible = false;
      // 
      // ViewOrderBoxHorizontal
      // 
      ViewOrderBoxHorizontal.BackColor = System.Drawing.SystemColors.Control;
      ViewOrderBoxHorizontal.BarTradeFont = null;
      ViewOrderBoxHorizontal.Dock = System.Windows.Forms.DockStyle.Fill;
      ViewOrderBoxHorizontal.IsLoadingData = false;
      ViewOrderBoxHorizontal.IsShowLoadingControl = false;
      ViewOrderBoxHorizontal.Location = new System.Drawing.Point(0, 110);
      ViewOrderBoxHorizontal.Margin = new System.Windows.Forms.Padding(4);
      ViewOrderBoxHorizontal.Name = "ViewOrderBoxHorizontal";
      ViewOrderBoxHorizontal.ShowOnMainForm = false;
      ViewOrderBoxHorizontal.Size = new System.Drawing.Size(1214, 125);
      ViewOrderBoxHorizontal.TabIndex = 200;
      // 
      // ucSendOrder_Horizontal
      // 
      AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
      AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
      BackColor = System.Drawing.Color.FromArgb(45, 45, 45);
      Controls.Add(lbLoading);
      Controls.Add(ViewOrderBoxHorizontal);
      Controls.Add(panelEquity);
      Controls.Add(panelTop);
      Name = "ucSendOrder_Horizontal";
      Size = new System.Drawing.Size(1214, 235);
      Resize += ucSendOrder_Horizontal_NewDesign_Resize;
      panelTop.ResumeLayout(false);
      panelTop.PerformLayout();
      ((System.ComponentModel.ISupportInitialize)picBrokerLogo).EndInit();
      panelEquity.ResumeLayout(false);
      panelEquity.PerformLayout();
      ((System.ComponentModel.ISupportInitialize)numericUpDown1).EndInit();
      ((System.ComponentModel.ISupportInitialize)nudPrice).EndInit();
      ((System.ComponentModel.ISupportInitialize)nudVolume).EndInit();
      ResumeLayout(false);
      PerformLayout();
    }

    private System.Windows.Forms.Button btnReload;
    private System.Windows.Forms.Button btnViewOrder;
    private System.Windows.Forms.Button btnPortfolio;
    private System.Windows.Forms.Button btnLogout;
    private System.Windows.Forms.PictureBox picBrokerLogo;
    private System.Windows.Forms.Panel panelTop;
    private System.Windows.Forms.Panel panelEquity;

    private System.Windows.Forms.TextBox tbPincode;
    private FlatComboExample.NetFX.FlatComboBox cbPriceCondition;
    private FlatDateTimePickerExample.FlatDateTimePicker dtpValidityDate;
    private FlatComboExample.NetFX.FlatComboBox cbValidity;
    private FlatNumericUpDownExample.FlatNumericUpDown nudPrice;
    private System.Windows.Forms.TextBox tbIceberg;
    private FlatNumericUpDownExample.FlatNumericUpDown nudVolume;
    private System.Windows.Forms.TextBox cbStock;
    private System.Windows.Forms.Label lbStock;
    private System.Windows.Forms.Label lbSide;
    private System.Windows.Forms.Button btnClear;
    private System.Windows.Forms.Label lbPin;
    private System.Windows.Forms.Label lbPrice;
    private System.Windows.Forms.Label lbVolume;
    private System.Windows.Forms.Button btnSend;
    private System.Windows.Forms.Label lbCondition;
    private System.Windows.Forms.Label lbPublic;
    private System.Windows.Forms.Button btnMoreCondition;
    private FlatComboExample.NetFX.FlatComboBox cbSide;
    private fenriVan.BarTrade.NASDAQ.User_Control.ucViewOrder_Horizontal ViewOrderBoxHorizontal;
    private System.Windows.Forms.Label lbLoading;
    private System.Windows.Forms.Label lbRealtime;
    private FlatComboExample.NetFX.FlatComboBox cbAccount;
    private System.Windows.Forms.Label lbBuyLimit;
    private System.Windows.Forms.Label tbBuyLimit;
    private System.Windows.Forms.Label tbOnHand;
        private System.Windows.Forms.Label lbAccount;
        private System.Windows.Forms.Label lbOnHand;
        private System.Windows.Forms.CheckBox chkNVDR;
    private System.Windows.Forms.TextBox textBox1;
    private System.Windows.Forms.NumericUpDown numericUpDown1;
  }
}
