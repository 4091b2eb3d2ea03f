namespace fenmeVan {
  public partial class ucSendOrder_NewDesign {
    /// <summary> 
    /// Required designer variable.
    /// </summary>
    private System.ComponentModel.IContainer components = null;

    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
    private void InitializeComponent() {
      components = new System.ComponentModel.Container();
      bgwSendOrder = new System.ComponentModel.BackgroundWorker();
      bgwReloadCredit = new System.ComponentModel.BackgroundWorker();
      bgwGetEquity = new System.ComponentModel.BackgroundWorker();
      timerSwitchAccount = new System.Windows.Forms.Timer(components);
      cbAccount = new FlatComboExample.NetFX.FlatComboBox();
      lbBuyLimit = new System.Windows.Forms.Label();
      tbBuyLimit = new System.Windows.Forms.Label();
      lbOnHand = new System.Windows.Forms.Label();
      tbOnHand = new System.Windows.Forms.Label();
      lbRealtime = new System.Windows.Forms.Label();
      btnLogout = new System.Windows.Forms.Button();
      btnBuy = new System.Windows.Forms.Button();
      btnSell = new System.Windows.Forms.Button();
      btnCover = new System.Windows.Forms.Button();
      btnShort = new System.Windows.Forms.Button();
      lbStock = new System.Windows.Forms.Label();
      cbStock = new System.Windows.Forms.TextBox();
      chkNVDR = new System.Windows.Forms.CheckBox();
      lbVolume = new System.Windows.Forms.Label();
      nudVolume = new FlatNumericUpDownExample.FlatNumericUpDown();
      tbIceberg = new System.Windows.Forms.TextBox();
      lbPrice = new System.Windows.Forms.Label();
      nudPrice = new FlatNumericUpDownExample.FlatNumericUpDown();
      cbPriceCondition = new FlatComboExample.NetFX.FlatComboBox();
      chkCondition = new System.Windows.Forms.CheckBox();
      lbValidity = new System.Windows.Forms.Label();
      cbValidity = new FlatComboExample.NetFX.FlatComboBox();
      dtpValidityDate = new FlatDateTimePickerExample.FlatDateTimePicker();
      lbPin = new System.Windows.Forms.Label();
      tbPincode = new System.Windows.Forms.TextBox();
      btnSend = new System.Windows.Forms.Button();
      btnClear = new System.Windows.Forms.Button();
      lbLoading = new System.Windows.Forms.Label();
      ((System.ComponentModel.ISupportInitialize)nudPrice).BeginInit();
      ((System.ComponentModel.ISupportInitialize)nudVolume).BeginInit();
      SuspendLayout();
      // 
      // bgwSendOrder
      // 
      bgwSendOrder.DoWork += bgwSendOrder_DoWork;
      bgwSendOrder.RunWorkerCompleted += bgwSendOrder_RunWorkerCompleted;
      // 
      // bgwReloadCredit
      // 
      bgwReloadCredit.DoWork += bgwReloadCredit_DoWork;
      bgwReloadCredit.RunWorkerCompleted += bgwReloadCredit_RunWorkerCompleted;
      // 
      // bgwGetEquity
      // 
      bgwGetEquity.DoWork += bgwGetEquity_DoWork;
      bgwGetEquity.RunWorkerCompleted += bgwGetEquity_RunWorkerCompleted;
      // 
      // timerSwitchAccount
      // 
      timerSwitchAccount.Interval = 500;
      timerSwitchAccount.Tick += timerSwitchAccount_Tick;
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
      cbAccount.Location = new System.Drawing.Point(7, 8);
      cbAccount.Name = "cbAccount";
      cbAccount.Size = new System.Drawing.Size(110, 23);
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
      lbBuyLimit.Location = new System.Drawing.Point(125, 3);
      lbBuyLimit.Name = "lbBuyLimit";
      lbBuyLimit.Size = new System.Drawing.Size(55, 15);
      lbBuyLimit.Text = "Buy Limit";
      lbBuyLimit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
      // 
      // tbBuyLimit
      // 
      tbBuyLimit.AutoSize = true;
      tbBuyLimit.BackColor = System.Drawing.Color.Transparent;
      tbBuyLimit.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 222);
      tbBuyLimit.ForeColor = System.Drawing.Color.Yellow;
      tbBuyLimit.Location = new System.Drawing.Point(125, 19);
      tbBuyLimit.Name = "tbBuyLimit";
      tbBuyLimit.Size = new System.Drawing.Size(110, 16);
      tbBuyLimit.Text = "0";
      tbBuyLimit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
      tbBuyLimit.MinimumSize = new System.Drawing.Size(110, 0);
      // 
      // lbOnHand
      // 
      lbOnHand.AutoSize = true;
      lbOnHand.BackColor = System.Drawing.Color.Transparent;
      lbOnHand.Font = new System.Drawing.Font("Microsoft Sans Serif", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 222);
      lbOnHand.ForeColor = System.Drawing.Color.LightGray;
      lbOnHand.Location = new System.Drawing.Point(240, 3);
      lbOnHand.Name = "lbOnHand";
      lbOnHand.Size = new System.Drawing.Size(48, 15);
      lbOnHand.Text = "OnHand";
      lbOnHand.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
      // 
      // tbOnHand
      // 
      tbOnHand.AutoSize = true;
      tbOnHand.BackColor = System.Drawing.Color.Transparent;
      tbOnHand.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 222);
      tbOnHand.ForeColor = System.Drawing.Color.Yellow;
      tbOnHand.Location = new System.Drawing.Point(240, 19);
      tbOnHand.Name = "tbOnHand";
      tbOnHand.Size = new System.Drawing.Size(110, 16);
      tbOnHand.Text = "0";
      tbOnHand.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
      tbOnHand.MinimumSize = new System.Drawing.Size(110, 0);
      // 
      // lbRealtime
      // 
      lbRealtime.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right;
      lbRealtime.BackColor = System.Drawing.Color.Red;
      lbRealtime.Location = new System.Drawing.Point(378, 13);
      lbRealtime.Name = "lbRealtime";
      lbRealtime.Size = new System.Drawing.Size(10, 10);
      // 
      // btnLogout
      // 
      btnLogout.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right;
      btnLogout.BackColor = System.Drawing.Color.FromArgb(40, 40, 40);
      btnLogout.FlatAppearance.BorderColor = System.Drawing.Color.DimGray;
      btnLogout.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(40, 40, 40);
      btnLogout.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(40, 40, 40);
      btnLogout.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
      btnLogout.Image = fenriVan.BarTrade.NASDAQ.Properties.Resources.Logout;
      btnLogout.Location = new System.Drawing.Point(394, 3);
      btnLogout.Name = "btnLogout";
      btnLogout.Size = new System.Drawing.Size(30, 30);
      btnLogout.TabStop = false;
      btnLogout.UseVisualStyleBackColor = false;
      btnLogout.Click += btnLogout_Click;
      btnLogout.MouseDown += btnLogout_MouseDown;
      btnLogout.MouseEnter += btnLogout_MouseEnter;
      btnLogout.MouseLeave += btnLogout_MouseLeave;
      btnLogout.MouseUp += btnLogout_MouseUp;
      // 
      // btnBuy
      // 
      btnBuy.BackColor = System.Drawing.Color.FromArgb(44, 43, 43);
      btnBuy.Cursor = System.Windows.Forms.Cursors.Hand;
      btnBuy.FlatAppearance.BorderSize = 0;
      btnBuy.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
      btnBuy.Font = new System.Drawing.Font("Microsoft Sans Serif", 11.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, 222);
      btnBuy.ForeColor = System.Drawing.Color.White;
      btnBuy.Location = new System.Drawing.Point(7, 47);
      btnBuy.Name = "btnBuy";
      btnBuy.Size = new System.Drawing.Size(197, 30);
      btnBuy.TabStop = false;
      btnBuy.Text = "Buy";
      btnBuy.UseVisualStyleBackColor = false;
      btnBuy.Click += btnSide_Click;
      btnBuy.MouseDown += Control_MouseDown;
      // 
      // btnSell
      // 
      btnSell.BackColor = System.Drawing.Color.FromArgb(44, 43, 43);
      btnSell.Cursor = System.Windows.Forms.Cursors.Hand;
      btnSell.FlatAppearance.BorderSize = 0;
      btnSell.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
      btnSell.Font = new System.Drawing.Font("Microsoft Sans Serif", 11.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, 222);
      btnSell.ForeColor = System.Drawing.Color.White;
      btnSell.Location = new System.Drawing.Point(214, 47);
      btnSell.Name = "btnSell";
      btnSell.Size = new System.Drawing.Size(197, 30);
      btnSell.TabStop = false;
      btnSell.Text = "Sell";
      btnSell.UseVisualStyleBackColor = false;
      btnSell.Click += btnSide_Click;
      btnSell.MouseDown += Control_MouseDown;
      // 
      // btnCover
      // 
      btnCover.BackColor = System.Drawing.Color.FromArgb(44, 43, 43);
      btnCover.Cursor = System.Windows.Forms.Cursors.Hand;
      btnCover.FlatAppearance.BorderSize = 0;
      btnCover.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
      btnCover.Font = new System.Drawing.Font("Microsoft Sans Serif", 11.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, 222);
      btnCover.ForeColor = System.Drawing.Color.White;
      btnCover.Location = new System.Drawing.Point(214, 47);
      btnCover.Name = "btnCover";
      btnCover.Size = new System.Drawing.Size(90, 30);
      btnCover.TabStop = false;
      btnCover.Text = "Cover";
      btnCover.UseVisualStyleBackColor = false;
      btnCover.Visible = false;
      btnCover.Click += btnSide_Click;
      btnCover.MouseDown += Control_MouseDown;
      // 
      // btnShort
      // 
      btnShort.BackColor = System.Drawing.Color.FromArgb(44, 43, 43);
      btnShort.Cursor = System.Windows.Forms.Cursors.Hand;
      btnShort.FlatAppearance.BorderSize = 0;
      btnShort.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
      btnShort.Font = new System.Drawing.Font("Microsoft Sans Serif", 11.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, 222);
      btnShort.ForeColor = System.Drawing.Color.White;
      btnShort.Location = new System.Drawing.Point(314, 47);
      btnShort.Name = "btnShort";
      btnShort.Size = new System.Drawing.Size(90, 30);
      btnShort.TabStop = false;
      btnShort.Text = "Short";
      btnShort.UseVisualStyleBackColor = false;
      btnShort.Visible = false;
      btnShort.Click += btnSide_Click;
      btnShort.MouseDown += Control_MouseDown;
      // 
      // lbStock
      // 
      lbStock.AutoSize = true;
      lbStock.BackColor = System.Drawing.Color.Transparent;
      lbStock.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 222);
      lbStock.ForeColor = System.Drawing.Color.LightGray;
      lbStock.Location = new System.Drawing.Point(7, 90);
      lbStock.Name = "lbStock";
      lbStock.Size = new System.Drawing.Size(54, 16);
      lbStock.Text = "Symbol";
      lbStock.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
      // 
      // cbStock
      // 
      cbStock.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend;
      cbStock.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource;
      cbStock.AllowDrop = true;
      cbStock.BackColor = System.Drawing.Color.FromArgb(45, 45, 45);
      cbStock.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
      cbStock.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper;
      cbStock.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 222);
      cbStock.ForeColor = System.Drawing.Color.White;
      cbStock.Location = new System.Drawing.Point(71, 88);
      cbStock.Name = "cbStock";
      cbStock.Size = new System.Drawing.Size(150, 22);
      cbStock.DragDrop += cbStock_DragDrop;
      cbStock.DragEnter += cbStock_DragEnter;
      cbStock.Enter += controlOrder_Enter;
      cbStock.KeyDown += cbStock_KeyDown;
      cbStock.KeyPress += cbStock_KeyPress;
      cbStock.Leave += controlOrder_Leave;
      cbStock.MouseDown += Control_MouseDown;
      // 
      // chkNVDR
      // 
      chkNVDR.AutoSize = true;
      chkNVDR.BackColor = System.Drawing.Color.Transparent;
      chkNVDR.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 222);
      chkNVDR.ForeColor = System.Drawing.Color.White;
      chkNVDR.Location = new System.Drawing.Point(236, 89);
      chkNVDR.Name = "chkNVDR";
      chkNVDR.Size = new System.Drawing.Size(60, 20);
      chkNVDR.Text = "NVDR";
      chkNVDR.UseVisualStyleBackColor = false;
      chkNVDR.CheckedChanged += chkNVDR_CheckedChanged;
      chkNVDR.Enter += controlOrder_Enter;
      chkNVDR.KeyDown += chkNVDR_KeyDown;
      chkNVDR.Leave += controlOrder_Leave;
      // 
      // lbVolume
      // 
      lbVolume.AutoSize = true;
      lbVolume.BackColor = System.Drawing.Color.Transparent;
      lbVolume.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 222);
      lbVolume.ForeColor = System.Drawing.Color.LightGray;
      lbVolume.Location = new System.Drawing.Point(7, 122);
      lbVolume.Name = "lbVolume";
      lbVolume.Size = new System.Drawing.Size(54, 16);
      lbVolume.Text = "Volume";
      lbVolume.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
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
      nudVolume.Location = new System.Drawing.Point(71, 120);
      nudVolume.Maximum = new decimal(new int[] { 99999999, 0, 0, 0 });
      nudVolume.Name = "nudVolume";
      nudVolume.Size = new System.Drawing.Size(150, 22);
      nudVolume.ThousandsSeparator = true;
      nudVolume.TextChanged += nudVolume_TextChanged;
      nudVolume.ValueChanged += nudVolume_ValueChanged;
      nudVolume.Enter += controlOrder_Enter;
      nudVolume.KeyDown += nudVolume_KeyDown;
      nudVolume.Leave += controlOrder_Leave;
      nudVolume.MouseDown += Control_MouseDown;
      // 
      // tbIceberg
      // 
      tbIceberg.BackColor = System.Drawing.Color.FromArgb(45, 45, 45);
      tbIceberg.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
      tbIceberg.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 222);
      tbIceberg.ForeColor = System.Drawing.Color.FromArgb(141, 141, 141);
      tbIceberg.Location = new System.Drawing.Point(236, 120);
      tbIceberg.MaxLength = 10;
      tbIceberg.Name = "tbIceberg";
      tbIceberg.Size = new System.Drawing.Size(150, 22);
      tbIceberg.Text = "Iceberg";
      tbIceberg.TextChanged += tbIceberg_TextChanged;
      tbIceberg.Enter += controlOrder_Enter;
      tbIceberg.KeyDown += tbIceberg_KeyDown;
      tbIceberg.Leave += controlOrder_Leave;
      tbIceberg.MouseDown += Control_MouseDown;
      // 
      // lbPrice
      // 
      lbPrice.AutoSize = true;
      lbPrice.BackColor = System.Drawing.Color.Transparent;
      lbPrice.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 222);
      lbPrice.ForeColor = System.Drawing.Color.LightGray;
      lbPrice.Location = new System.Drawing.Point(7, 154);
      lbPrice.Name = "lbPrice";
      lbPrice.Size = new System.Drawing.Size(39, 16);
      lbPrice.Text = "Price";
      lbPrice.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
      // 
      // nudPrice
      // 
      nudPrice.ArrowColor = System.Drawing.Color.LightGray;
      nudPrice.BackColor = System.Drawing.Color.FromArgb(45, 45, 45);
      nudPrice.BorderColor = System.Drawing.Color.DimGray;
      nudPrice.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
      nudPrice.ButtonHighlightColor = System.Drawing.Color.FromArgb(45, 45, 45);
      nudPrice.DecimalPlaces = 2;
      nudPrice.Increment = new decimal(new int[] { 1, 0, 0, 131072 });
      nudPrice.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 222);
      nudPrice.ForeColor = System.Drawing.Color.White;
      nudPrice.Location = new System.Drawing.Point(71, 152);
      nudPrice.Maximum = new decimal(new int[] { 99999999, 0, 0, 0 });
      nudPrice.Name = "nudPrice";
      nudPrice.Size = new System.Drawing.Size(150, 22);
      nudPrice.ThousandsSeparator = true;
      nudPrice.TextChanged += nudPrice_TextChanged;
      nudPrice.ValueChanged += nudPrice_ValueChanged;
      nudPrice.Enter += controlOrder_Enter;
      nudPrice.KeyDown += nudPrice_KeyDown;
      nudPrice.Leave += controlOrder_Leave;
      nudPrice.MouseDown += Control_MouseDown;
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
      cbPriceCondition.Location = new System.Drawing.Point(236, 151);
      cbPriceCondition.Name = "cbPriceCondition";
      cbPriceCondition.Size = new System.Drawing.Size(150, 24);
      cbPriceCondition.SelectedIndexChanged += cbPriceCondition_SelectedIndexChanged;
      cbPriceCondition.Enter += controlOrder_Enter;
      cbPriceCondition.KeyDown += cbPriceCondition_KeyDown;
      cbPriceCondition.Leave += controlOrder_Leave;
      cbPriceCondition.MouseDown += Control_MouseDown;
      // 
      // chkCondition
      // 
      chkCondition.AutoSize = true;
      chkCondition.BackColor = System.Drawing.Color.Transparent;
      chkCondition.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 222);
      chkCondition.ForeColor = System.Drawing.Color.White;
      chkCondition.Location = new System.Drawing.Point(7, 184);
      chkCondition.Name = "chkCondition";
      chkCondition.Size = new System.Drawing.Size(60, 20);
      chkCondition.Text = "Condition";
      chkCondition.UseVisualStyleBackColor = false;
      chkCondition.CheckedChanged += chkCondition_CheckedChanged;
      chkCondition.Enter += controlOrder_Enter;
      chkCondition.KeyDown += chkCondition_KeyDown;
      chkCondition.Leave += controlOrder_Leave;
      // 
      // lbValidity
      // 
      lbValidity.AutoSize = true;
      lbValidity.BackColor = System.Drawing.Color.Transparent;
      lbValidity.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 222);
      lbValidity.ForeColor = System.Drawing.Color.LightGray;
      lbValidity.Location = new System.Drawing.Point(7, 216);
      lbValidity.Name = "lbValidity";
      lbValidity.Size = new System.Drawing.Size(52, 16);
      lbValidity.Text = "Validity";
      lbValidity.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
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
      cbValidity.Location = new System.Drawing.Point(71, 214);
      cbValidity.Name = "cbValidity";
      cbValidity.Size = new System.Drawing.Size(150, 24);
      cbValidity.SelectedIndexChanged += cbValidity_SelectedIndexChanged;
      cbValidity.Enter += controlOrder_Enter;
      cbValidity.KeyDown += cbValidity_KeyDown;
      cbValidity.Leave += controlOrder_Leave;
      cbValidity.MouseDown += Control_MouseDown;
      // 
      // dtpValidityDate
      // 
      dtpValidityDate.ArrowColor = System.Drawing.Color.LightGray;
      dtpValidityDate.BackgroundColor = System.Drawing.Color.FromArgb(45, 45, 45);
      dtpValidityDate.BorderColor = System.Drawing.Color.FromArgb(45, 45, 45);
      dtpValidityDate.Enabled = false;
      dtpValidityDate.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 222);
      dtpValidityDate.FontColor = System.Drawing.Color.White;
      dtpValidityDate.Format = System.Windows.Forms.DateTimePickerFormat.Short;
      dtpValidityDate.Location = new System.Drawing.Point(236, 214);
      dtpValidityDate.Name = "dtpValidityDate";
      dtpValidityDate.Size = new System.Drawing.Size(150, 22);
      dtpValidityDate.Enter += controlOrder_Enter;
      dtpValidityDate.KeyDown += dtpValidityDate_KeyDown;
      dtpValidityDate.Leave += controlOrder_Leave;
      dtpValidityDate.MouseDown += Control_MouseDown;
      // 
      // lbPin
      // 
      lbPin.AutoSize = true;
      lbPin.BackColor = System.Drawing.Color.Transparent;
      lbPin.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 222);
      lbPin.ForeColor = System.Drawing.Color.LightGray;
      lbPin.Location = new System.Drawing.Point(7, 246);
      lbPin.Name = "lbPin";
      lbPin.Size = new System.Drawing.Size(30, 16);
      lbPin.Text = "PIN";
      lbPin.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
      // 
      // tbPincode
      // 
      tbPincode.BackColor = System.Drawing.Color.FromArgb(45, 45, 45);
      tbPincode.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
      tbPincode.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 222);
      tbPincode.ForeColor = System.Drawing.Color.White;
      tbPincode.Location = new System.Drawing.Point(71, 244);
      tbPincode.MaxLength = 10;
      tbPincode.Name = "tbPincode";
      tbPincode.PasswordChar = '*';
      tbPincode.Size = new System.Drawing.Size(150, 22);
      tbPincode.Enter += controlOrder_Enter;
      tbPincode.KeyDown += tbPincode_KeyDown;
      tbPincode.Leave += controlOrder_Leave;
      tbPincode.MouseDown += Control_MouseDown;
      // 
      // btnSend
      // 
      btnSend.BackColor = System.Drawing.Color.FromArgb(45, 45, 45);
      btnSend.Cursor = System.Windows.Forms.Cursors.Hand;
      btnSend.FlatAppearance.BorderColor = System.Drawing.Color.DimGray;
      btnSend.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(255, 128, 0);
      btnSend.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(0, 192, 192);
      btnSend.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
      btnSend.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 222);
      btnSend.ForeColor = System.Drawing.Color.WhiteSmoke;
      btnSend.Location = new System.Drawing.Point(236, 243);
      btnSend.Name = "btnSend";
      btnSend.Size = new System.Drawing.Size(72, 28);
      btnSend.Text = "Send";
      btnSend.UseVisualStyleBackColor = false;
      btnSend.Click += btnSend_Click;
      btnSend.MouseDown += Control_MouseDown;
      // 
      // btnClear
      // 
      btnClear.BackColor = System.Drawing.Color.FromArgb(45, 45, 45);
      btnClear.Cursor = System.Windows.Forms.Cursors.Hand;
      btnClear.FlatAppearance.BorderColor = System.Drawing.Color.DimGray;
      btnClear.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(255, 128, 0);
      btnClear.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(0, 192, 192);
      btnClear.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
      btnClear.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 222);
      btnClear.ForeColor = System.Drawing.Color.WhiteSmoke;
      btnClear.Location = new System.Drawing.Point(314, 243);
      btnClear.Name = "btnClear";
      btnClear.Size = new System.Drawing.Size(72, 28);
      btnClear.Text = "Clear";
      btnClear.UseVisualStyleBackColor = false;
      btnClear.Click += btnClear_Click;
      btnClear.MouseDown += Control_MouseDown;
      // 
      // lbLoading
      // 
      lbLoading.AutoSize = true;
      lbLoading.BackColor = System.Drawing.Color.FromArgb(64, 64, 64);
      lbLoading.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
      lbLoading.Font = new System.Drawing.Font("Microsoft Sans Serif", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 222);
      lbLoading.ForeColor = System.Drawing.Color.Yellow;
      lbLoading.Location = new System.Drawing.Point(146, 136);
      lbLoading.Name = "lbLoading";
      lbLoading.Padding = new System.Windows.Forms.Padding(4, 3, 4, 3);
      lbLoading.Size = new System.Drawing.Size(137, 23);
      lbLoading.Text = "Sending New Order ...";
      lbLoading.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
      lbLoading.Visible = false;
      // 
      // ucSendOrder_NewDesign
      // 
      BackColor = System.Drawing.Color.FromArgb(10, 10, 10);
      Controls.Add(cbAccount);
      Controls.Add(lbBuyLimit);
      Controls.Add(tbBuyLimit);
      Controls.Add(lbOnHand);
      Controls.Add(tbOnHand);
      Controls.Add(lbRealtime);
      Controls.Add(btnLogout);
      Controls.Add(btnBuy);
      Controls.Add(btnSell);
      Controls.Add(btnCover);
      Controls.Add(btnShort);
      Controls.Add(lbStock);
      Controls.Add(cbStock);
      Controls.Add(chkNVDR);
      Controls.Add(lbVolume);
      Controls.Add(nudVolume);
      Controls.Add(tbIceberg);
      Controls.Add(lbPrice);
      Controls.Add(nudPrice);
      Controls.Add(cbPriceCondition);
      Controls.Add(chkCondition);
      Controls.Add(lbValidity);
      Controls.Add(cbValidity);
      Controls.Add(dtpValidityDate);
      Controls.Add(lbPin);
      Controls.Add(tbPincode);
      Controls.Add(btnSend);
      Controls.Add(btnClear);
      Controls.Add(lbLoading);
      AutoScaleMode = System.Windows.Forms.AutoScaleMode.None;
      Name = "ucSendOrder_NewDesign";
      Size = new System.Drawing.Size(430, 296);
      Resize += ucSendOrder_NewDesign_Resize;
      ((System.ComponentModel.ISupportInitialize)nudPrice).EndInit();
      ((System.ComponentModel.ISupportInitialize)nudVolume).EndInit();
      ResumeLayout(false);
      PerformLayout();
    }

    private System.ComponentModel.BackgroundWorker bgwSendOrder;
    private System.ComponentModel.BackgroundWorker bgwReloadCredit;
    private System.ComponentModel.BackgroundWorker bgwGetEquity;
    private System.Windows.Forms.Timer timerSwitchAccount;
    private FlatComboExample.NetFX.FlatComboBox cbAccount;
    private System.Windows.Forms.Label lbBuyLimit;
    private System.Windows.Forms.Label tbBuyLimit;
    private System.Windows.Forms.Label lbOnHand;
    private System.Windows.Forms.Label tbOnHand;
    private System.Windows.Forms.Label lbRealtime;
    private System.Windows.Forms.Button btnLogout;
    private System.Windows.Forms.Button btnBuy;
    private System.Windows.Forms.Button btnSell;
    private System.Windows.Forms.Button btnCover;
    private System.Windows.Forms.Button btnShort;
    private System.Windows.Forms.Label lbStock;
    private System.Windows.Forms.TextBox cbStock;
    private System.Windows.Forms.CheckBox chkNVDR;
    private System.Windows.Forms.Label lbVolume;
    private FlatNumericUpDownExample.FlatNumericUpDown nudVolume;
    private System.Windows.Forms.TextBox tbIceberg;
    private System.Windows.Forms.Label lbPrice;
    private FlatNumericUpDownExample.FlatNumericUpDown nudPrice;
    private FlatComboExample.NetFX.FlatComboBox cbPriceCondition;
    private System.Windows.Forms.CheckBox chkCondition;
    private System.Windows.Forms.Label lbValidity;
    private FlatComboExample.NetFX.FlatComboBox cbValidity;
    private FlatDateTimePickerExample.FlatDateTimePicker dtpValidityDate;
    private System.Windows.Forms.Label lbPin;
    private System.Windows.Forms.TextBox tbPincode;
    private System.Windows.Forms.Button btnSend;
    private System.Windows.Forms.Button btnClear;
    private System.Windows.Forms.Label lbLoading;
  }
}
