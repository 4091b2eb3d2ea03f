<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSetting
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSetting))
        Me.chBEbitda = New System.Windows.Forms.CheckBox
        Me.chBNetProfitMargin = New System.Windows.Forms.CheckBox
        Me.CheckBox16 = New System.Windows.Forms.CheckBox
        Me.CheckBox17 = New System.Windows.Forms.CheckBox
        Me.chBNetProfitYoY = New System.Windows.Forms.CheckBox
        Me.chBNetProfit = New System.Windows.Forms.CheckBox
        Me.CheckBox22 = New System.Windows.Forms.CheckBox
        Me.CheckBox23 = New System.Windows.Forms.CheckBox
        Me.chkDebtYoY = New System.Windows.Forms.CheckBox
        Me.chkDebt = New System.Windows.Forms.CheckBox
        Me.chBEquityYoY = New System.Windows.Forms.CheckBox
        Me.chBEquity = New System.Windows.Forms.CheckBox
        Me.chBLiabilitiesYoY = New System.Windows.Forms.CheckBox
        Me.chBLiabilities = New System.Windows.Forms.CheckBox
        Me.chBAssetsYoY = New System.Windows.Forms.CheckBox
        Me.chBAssets = New System.Windows.Forms.CheckBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.chkEPSYoY = New System.Windows.Forms.CheckBox
        Me.chBGrossMargin = New System.Windows.Forms.CheckBox
        Me.chBInsuranceClaimsTurnover = New System.Windows.Forms.CheckBox
        Me.chBPolicyReserveEquity = New System.Windows.Forms.CheckBox
        Me.chBNetPremiumWrittenEquity = New System.Windows.Forms.CheckBox
        Me.chBPolicyReserveAsset = New System.Windows.Forms.CheckBox
        Me.chBInventoryTurnover = New System.Windows.Forms.CheckBox
        Me.chBAllowanceForDoubtful = New System.Windows.Forms.CheckBox
        Me.chBPremiumDue = New System.Windows.Forms.CheckBox
        Me.chBFixedAssetTurnover = New System.Windows.Forms.CheckBox
        Me.chBTotalAssetTurnover = New System.Windows.Forms.CheckBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.CheckBox2 = New System.Windows.Forms.CheckBox
        Me.CheckBox1 = New System.Windows.Forms.CheckBox
        Me.chBExpense = New System.Windows.Forms.CheckBox
        Me.chBDPS = New System.Windows.Forms.CheckBox
        Me.chBFiscalYearEnd = New System.Windows.Forms.CheckBox
        Me.chBPEGRatio = New System.Windows.Forms.CheckBox
        Me.CheckBox32 = New System.Windows.Forms.CheckBox
        Me.CheckBox36 = New System.Windows.Forms.CheckBox
        Me.CheckBox39 = New System.Windows.Forms.CheckBox
        Me.CheckBox40 = New System.Windows.Forms.CheckBox
        Me.CheckBox43 = New System.Windows.Forms.CheckBox
        Me.CheckBox44 = New System.Windows.Forms.CheckBox
        Me.CheckBox45 = New System.Windows.Forms.CheckBox
        Me.CheckBox48 = New System.Windows.Forms.CheckBox
        Me.CheckBox49 = New System.Windows.Forms.CheckBox
        Me.CheckBox51 = New System.Windows.Forms.CheckBox
        Me.CheckBox52 = New System.Windows.Forms.CheckBox
        Me.chBEps = New System.Windows.Forms.CheckBox
        Me.CheckBox56 = New System.Windows.Forms.CheckBox
        Me.chBPE = New System.Windows.Forms.CheckBox
        Me.CheckBox60 = New System.Windows.Forms.CheckBox
        Me.chkAll = New System.Windows.Forms.CheckBox
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'chBEbitda
        '
        Me.chBEbitda.AutoSize = True
        Me.chBEbitda.Location = New System.Drawing.Point(594, 38)
        Me.chBEbitda.Name = "chBEbitda"
        Me.chBEbitda.Size = New System.Drawing.Size(65, 17)
        Me.chBEbitda.TabIndex = 28
        Me.chBEbitda.Tag = "Ebitda"
        Me.chBEbitda.Text = "EBITDA"
        Me.chBEbitda.UseVisualStyleBackColor = True
        '
        'chBNetProfitMargin
        '
        Me.chBNetProfitMargin.AutoSize = True
        Me.chBNetProfitMargin.Location = New System.Drawing.Point(431, 38)
        Me.chBNetProfitMargin.Name = "chBNetProfitMargin"
        Me.chBNetProfitMargin.Size = New System.Drawing.Size(113, 17)
        Me.chBNetProfitMargin.TabIndex = 27
        Me.chBNetProfitMargin.Tag = "NetProfitMargin"
        Me.chBNetProfitMargin.Text = "NetProfitMargin(%)"
        Me.chBNetProfitMargin.UseVisualStyleBackColor = True
        '
        'CheckBox16
        '
        Me.CheckBox16.AutoSize = True
        Me.CheckBox16.Location = New System.Drawing.Point(222, 222)
        Me.CheckBox16.Name = "CheckBox16"
        Me.CheckBox16.Size = New System.Drawing.Size(119, 17)
        Me.CheckBox16.TabIndex = 19
        Me.CheckBox16.Tag = "PaidUp"
        Me.CheckBox16.Text = "Paid-up Capital(M฿)"
        Me.CheckBox16.UseVisualStyleBackColor = True
        '
        'CheckBox17
        '
        Me.CheckBox17.AutoSize = True
        Me.CheckBox17.Location = New System.Drawing.Point(6, 222)
        Me.CheckBox17.Name = "CheckBox17"
        Me.CheckBox17.Size = New System.Drawing.Size(77, 17)
        Me.CheckBox17.TabIndex = 18
        Me.CheckBox17.Tag = "Gearing"
        Me.CheckBox17.Text = "Gearing(%)"
        Me.CheckBox17.UseVisualStyleBackColor = True
        '
        'chBNetProfitYoY
        '
        Me.chBNetProfitYoY.AutoSize = True
        Me.chBNetProfitYoY.Location = New System.Drawing.Point(594, 15)
        Me.chBNetProfitYoY.Name = "chBNetProfitYoY"
        Me.chBNetProfitYoY.Size = New System.Drawing.Size(98, 17)
        Me.chBNetProfitYoY.TabIndex = 26
        Me.chBNetProfitYoY.Tag = "NetProfitYoY"
        Me.chBNetProfitYoY.Text = "%YoY NetProfit"
        Me.chBNetProfitYoY.UseVisualStyleBackColor = True
        '
        'chBNetProfit
        '
        Me.chBNetProfit.AutoSize = True
        Me.chBNetProfit.Location = New System.Drawing.Point(431, 15)
        Me.chBNetProfit.Name = "chBNetProfit"
        Me.chBNetProfit.Size = New System.Drawing.Size(89, 17)
        Me.chBNetProfit.TabIndex = 25
        Me.chBNetProfit.Tag = "NetProfit"
        Me.chBNetProfit.Text = "NetProfit(M฿)"
        Me.chBNetProfit.UseVisualStyleBackColor = True
        '
        'CheckBox22
        '
        Me.CheckBox22.AutoSize = True
        Me.CheckBox22.Location = New System.Drawing.Point(222, 245)
        Me.CheckBox22.Name = "CheckBox22"
        Me.CheckBox22.Size = New System.Drawing.Size(101, 17)
        Me.CheckBox22.TabIndex = 21
        Me.CheckBox22.Tag = "RevenueYoY"
        Me.CheckBox22.Text = "%YoY Revenue"
        Me.CheckBox22.UseVisualStyleBackColor = True
        '
        'CheckBox23
        '
        Me.CheckBox23.AutoSize = True
        Me.CheckBox23.Location = New System.Drawing.Point(6, 245)
        Me.CheckBox23.Name = "CheckBox23"
        Me.CheckBox23.Size = New System.Drawing.Size(92, 17)
        Me.CheckBox23.TabIndex = 20
        Me.CheckBox23.Tag = "Revenue"
        Me.CheckBox23.Text = "Revenue(M฿)"
        Me.CheckBox23.UseVisualStyleBackColor = True
        '
        'chkDebtYoY
        '
        Me.chkDebtYoY.AutoSize = True
        Me.chkDebtYoY.Location = New System.Drawing.Point(222, 199)
        Me.chkDebtYoY.Name = "chkDebtYoY"
        Me.chkDebtYoY.Size = New System.Drawing.Size(140, 17)
        Me.chkDebtYoY.TabIndex = 17
        Me.chkDebtYoY.Tag = "DebtEquityRatioYoY"
        Me.chkDebtYoY.Text = "%YoY Debt Equity Ratio"
        Me.chkDebtYoY.UseVisualStyleBackColor = True
        '
        'chkDebt
        '
        Me.chkDebt.AutoSize = True
        Me.chkDebt.Location = New System.Drawing.Point(6, 199)
        Me.chkDebt.Name = "chkDebt"
        Me.chkDebt.Size = New System.Drawing.Size(109, 17)
        Me.chkDebt.TabIndex = 16
        Me.chkDebt.Tag = "DebtEquityRatio"
        Me.chkDebt.Text = "Debt Equity Ratio"
        Me.chkDebt.UseVisualStyleBackColor = True
        '
        'chBEquityYoY
        '
        Me.chBEquityYoY.AutoSize = True
        Me.chBEquityYoY.Location = New System.Drawing.Point(222, 153)
        Me.chBEquityYoY.Name = "chBEquityYoY"
        Me.chBEquityYoY.Size = New System.Drawing.Size(86, 17)
        Me.chBEquityYoY.TabIndex = 13
        Me.chBEquityYoY.Tag = "EquityYoY"
        Me.chBEquityYoY.Text = "%YoY Equity"
        Me.chBEquityYoY.UseVisualStyleBackColor = True
        '
        'chBEquity
        '
        Me.chBEquity.AutoSize = True
        Me.chBEquity.Location = New System.Drawing.Point(6, 153)
        Me.chBEquity.Name = "chBEquity"
        Me.chBEquity.Size = New System.Drawing.Size(77, 17)
        Me.chBEquity.TabIndex = 12
        Me.chBEquity.Tag = "Equity"
        Me.chBEquity.Text = "Equity(M฿)"
        Me.chBEquity.UseVisualStyleBackColor = True
        '
        'chBLiabilitiesYoY
        '
        Me.chBLiabilitiesYoY.AutoSize = True
        Me.chBLiabilitiesYoY.Location = New System.Drawing.Point(222, 130)
        Me.chBLiabilitiesYoY.Name = "chBLiabilitiesYoY"
        Me.chBLiabilitiesYoY.Size = New System.Drawing.Size(99, 17)
        Me.chBLiabilitiesYoY.TabIndex = 11
        Me.chBLiabilitiesYoY.Tag = "LiabilitiesYoY"
        Me.chBLiabilitiesYoY.Text = "%YoY Liabilities"
        Me.chBLiabilitiesYoY.UseVisualStyleBackColor = True
        '
        'chBLiabilities
        '
        Me.chBLiabilities.AutoSize = True
        Me.chBLiabilities.Location = New System.Drawing.Point(6, 130)
        Me.chBLiabilities.Name = "chBLiabilities"
        Me.chBLiabilities.Size = New System.Drawing.Size(90, 17)
        Me.chBLiabilities.TabIndex = 10
        Me.chBLiabilities.Tag = "Liabilities"
        Me.chBLiabilities.Text = "Liabilities(M฿)"
        Me.chBLiabilities.UseVisualStyleBackColor = True
        '
        'chBAssetsYoY
        '
        Me.chBAssetsYoY.AutoSize = True
        Me.chBAssetsYoY.Location = New System.Drawing.Point(222, 38)
        Me.chBAssetsYoY.Name = "chBAssetsYoY"
        Me.chBAssetsYoY.Size = New System.Drawing.Size(88, 17)
        Me.chBAssetsYoY.TabIndex = 3
        Me.chBAssetsYoY.Tag = "AssetsYoY"
        Me.chBAssetsYoY.Text = "%YoY Assets"
        Me.chBAssetsYoY.UseVisualStyleBackColor = True
        '
        'chBAssets
        '
        Me.chBAssets.AutoSize = True
        Me.chBAssets.Location = New System.Drawing.Point(6, 38)
        Me.chBAssets.Name = "chBAssets"
        Me.chBAssets.Size = New System.Drawing.Size(79, 17)
        Me.chBAssets.TabIndex = 2
        Me.chBAssets.Tag = "Assets"
        Me.chBAssets.Text = "Assets(M฿)"
        Me.chBAssets.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Blue
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(189, 15)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Please select row for hidden"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkEPSYoY)
        Me.GroupBox1.Controls.Add(Me.chBGrossMargin)
        Me.GroupBox1.Controls.Add(Me.chBInsuranceClaimsTurnover)
        Me.GroupBox1.Controls.Add(Me.chBPolicyReserveEquity)
        Me.GroupBox1.Controls.Add(Me.chBNetPremiumWrittenEquity)
        Me.GroupBox1.Controls.Add(Me.chBPolicyReserveAsset)
        Me.GroupBox1.Controls.Add(Me.chBInventoryTurnover)
        Me.GroupBox1.Controls.Add(Me.chBAllowanceForDoubtful)
        Me.GroupBox1.Controls.Add(Me.chBPremiumDue)
        Me.GroupBox1.Controls.Add(Me.chBFixedAssetTurnover)
        Me.GroupBox1.Controls.Add(Me.chBTotalAssetTurnover)
        Me.GroupBox1.Controls.Add(Me.Panel1)
        Me.GroupBox1.Controls.Add(Me.CheckBox2)
        Me.GroupBox1.Controls.Add(Me.CheckBox1)
        Me.GroupBox1.Controls.Add(Me.chBExpense)
        Me.GroupBox1.Controls.Add(Me.chBDPS)
        Me.GroupBox1.Controls.Add(Me.chBFiscalYearEnd)
        Me.GroupBox1.Controls.Add(Me.chBPEGRatio)
        Me.GroupBox1.Controls.Add(Me.chBNetProfit)
        Me.GroupBox1.Controls.Add(Me.CheckBox32)
        Me.GroupBox1.Controls.Add(Me.chBAssets)
        Me.GroupBox1.Controls.Add(Me.CheckBox36)
        Me.GroupBox1.Controls.Add(Me.CheckBox17)
        Me.GroupBox1.Controls.Add(Me.CheckBox39)
        Me.GroupBox1.Controls.Add(Me.CheckBox16)
        Me.GroupBox1.Controls.Add(Me.CheckBox40)
        Me.GroupBox1.Controls.Add(Me.chBAssetsYoY)
        Me.GroupBox1.Controls.Add(Me.CheckBox43)
        Me.GroupBox1.Controls.Add(Me.chBNetProfitMargin)
        Me.GroupBox1.Controls.Add(Me.CheckBox44)
        Me.GroupBox1.Controls.Add(Me.chBLiabilities)
        Me.GroupBox1.Controls.Add(Me.CheckBox45)
        Me.GroupBox1.Controls.Add(Me.chBEbitda)
        Me.GroupBox1.Controls.Add(Me.CheckBox48)
        Me.GroupBox1.Controls.Add(Me.chBLiabilitiesYoY)
        Me.GroupBox1.Controls.Add(Me.CheckBox49)
        Me.GroupBox1.Controls.Add(Me.chBNetProfitYoY)
        Me.GroupBox1.Controls.Add(Me.CheckBox51)
        Me.GroupBox1.Controls.Add(Me.chBEquity)
        Me.GroupBox1.Controls.Add(Me.CheckBox52)
        Me.GroupBox1.Controls.Add(Me.CheckBox22)
        Me.GroupBox1.Controls.Add(Me.chBEps)
        Me.GroupBox1.Controls.Add(Me.CheckBox56)
        Me.GroupBox1.Controls.Add(Me.chBEquityYoY)
        Me.GroupBox1.Controls.Add(Me.chBPE)
        Me.GroupBox1.Controls.Add(Me.CheckBox23)
        Me.GroupBox1.Controls.Add(Me.CheckBox60)
        Me.GroupBox1.Controls.Add(Me.chkDebt)
        Me.GroupBox1.Controls.Add(Me.chkDebtYoY)
        Me.GroupBox1.Location = New System.Drawing.Point(5, 26)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(840, 318)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Tag = ""
        '
        'chkEPSYoY
        '
        Me.chkEPSYoY.AutoSize = True
        Me.chkEPSYoY.Location = New System.Drawing.Point(431, 84)
        Me.chkEPSYoY.Name = "chkEPSYoY"
        Me.chkEPSYoY.Size = New System.Drawing.Size(115, 17)
        Me.chkEPSYoY.TabIndex = 48
        Me.chkEPSYoY.Tag = "EPSYoY"
        Me.chkEPSYoY.Text = "%YoY EPS Growth"
        Me.chkEPSYoY.UseVisualStyleBackColor = True
        '
        'chBGrossMargin
        '
        Me.chBGrossMargin.AutoSize = True
        Me.chBGrossMargin.Location = New System.Drawing.Point(7, 291)
        Me.chBGrossMargin.Name = "chBGrossMargin"
        Me.chBGrossMargin.Size = New System.Drawing.Size(105, 17)
        Me.chBGrossMargin.TabIndex = 24
        Me.chBGrossMargin.Tag = "GrossMargin"
        Me.chBGrossMargin.Text = "Gross Margin (%)"
        Me.chBGrossMargin.UseVisualStyleBackColor = True
        '
        'chBInsuranceClaimsTurnover
        '
        Me.chBInsuranceClaimsTurnover.AutoSize = True
        Me.chBInsuranceClaimsTurnover.Location = New System.Drawing.Point(6, 268)
        Me.chBInsuranceClaimsTurnover.Name = "chBInsuranceClaimsTurnover"
        Me.chBInsuranceClaimsTurnover.Size = New System.Drawing.Size(147, 17)
        Me.chBInsuranceClaimsTurnover.TabIndex = 22
        Me.chBInsuranceClaimsTurnover.Tag = "InsuranceClaimsTurnover"
        Me.chBInsuranceClaimsTurnover.Text = "Insurance claims turnover"
        Me.chBInsuranceClaimsTurnover.UseVisualStyleBackColor = True
        '
        'chBPolicyReserveEquity
        '
        Me.chBPolicyReserveEquity.AutoSize = True
        Me.chBPolicyReserveEquity.Location = New System.Drawing.Point(6, 176)
        Me.chBPolicyReserveEquity.Name = "chBPolicyReserveEquity"
        Me.chBPolicyReserveEquity.Size = New System.Drawing.Size(140, 17)
        Me.chBPolicyReserveEquity.TabIndex = 14
        Me.chBPolicyReserveEquity.Tag = "PolicyReserveToEquity"
        Me.chBPolicyReserveEquity.Text = "Policy Reserve to equity"
        Me.chBPolicyReserveEquity.UseVisualStyleBackColor = True
        '
        'chBNetPremiumWrittenEquity
        '
        Me.chBNetPremiumWrittenEquity.AutoSize = True
        Me.chBNetPremiumWrittenEquity.Location = New System.Drawing.Point(222, 176)
        Me.chBNetPremiumWrittenEquity.Name = "chBNetPremiumWrittenEquity"
        Me.chBNetPremiumWrittenEquity.Size = New System.Drawing.Size(162, 17)
        Me.chBNetPremiumWrittenEquity.TabIndex = 15
        Me.chBNetPremiumWrittenEquity.Tag = "NetPremiumWrittenToEquity"
        Me.chBNetPremiumWrittenEquity.Text = "Net premium written to equity"
        Me.chBNetPremiumWrittenEquity.UseVisualStyleBackColor = True
        '
        'chBPolicyReserveAsset
        '
        Me.chBPolicyReserveAsset.AutoSize = True
        Me.chBPolicyReserveAsset.Location = New System.Drawing.Point(6, 107)
        Me.chBPolicyReserveAsset.Name = "chBPolicyReserveAsset"
        Me.chBPolicyReserveAsset.Size = New System.Drawing.Size(132, 17)
        Me.chBPolicyReserveAsset.TabIndex = 8
        Me.chBPolicyReserveAsset.Tag = "PolicyReserveToAsset"
        Me.chBPolicyReserveAsset.Text = "Policy reserve to asset"
        Me.chBPolicyReserveAsset.UseVisualStyleBackColor = True
        '
        'chBInventoryTurnover
        '
        Me.chBInventoryTurnover.AutoSize = True
        Me.chBInventoryTurnover.Location = New System.Drawing.Point(222, 107)
        Me.chBInventoryTurnover.Name = "chBInventoryTurnover"
        Me.chBInventoryTurnover.Size = New System.Drawing.Size(116, 17)
        Me.chBInventoryTurnover.TabIndex = 9
        Me.chBInventoryTurnover.Tag = "InventoryTurnover"
        Me.chBInventoryTurnover.Text = "Inventory Turnover"
        Me.chBInventoryTurnover.UseVisualStyleBackColor = True
        '
        'chBAllowanceForDoubtful
        '
        Me.chBAllowanceForDoubtful.AutoSize = True
        Me.chBAllowanceForDoubtful.Location = New System.Drawing.Point(6, 84)
        Me.chBAllowanceForDoubtful.Name = "chBAllowanceForDoubtful"
        Me.chBAllowanceForDoubtful.Size = New System.Drawing.Size(201, 17)
        Me.chBAllowanceForDoubtful.TabIndex = 6
        Me.chBAllowanceForDoubtful.Tag = "AllowanceForDoubtfulAccountsRatio"
        Me.chBAllowanceForDoubtful.Text = "Allowance for doubtful accounts ratio"
        Me.chBAllowanceForDoubtful.UseVisualStyleBackColor = True
        '
        'chBPremiumDue
        '
        Me.chBPremiumDue.AutoSize = True
        Me.chBPremiumDue.Location = New System.Drawing.Point(222, 84)
        Me.chBPremiumDue.Name = "chBPremiumDue"
        Me.chBPremiumDue.Size = New System.Drawing.Size(190, 17)
        Me.chBPremiumDue.TabIndex = 7
        Me.chBPremiumDue.Tag = "PremiumDueAndUncollectedTurnover"
        Me.chBPremiumDue.Text = "Premium due&&uncollected turnover"
        Me.chBPremiumDue.UseVisualStyleBackColor = True
        '
        'chBFixedAssetTurnover
        '
        Me.chBFixedAssetTurnover.AutoSize = True
        Me.chBFixedAssetTurnover.Location = New System.Drawing.Point(6, 61)
        Me.chBFixedAssetTurnover.Name = "chBFixedAssetTurnover"
        Me.chBFixedAssetTurnover.Size = New System.Drawing.Size(126, 17)
        Me.chBFixedAssetTurnover.TabIndex = 4
        Me.chBFixedAssetTurnover.Tag = "FixedAssetTurnover"
        Me.chBFixedAssetTurnover.Text = "Fixed Asset Turnover"
        Me.chBFixedAssetTurnover.UseVisualStyleBackColor = True
        '
        'chBTotalAssetTurnover
        '
        Me.chBTotalAssetTurnover.AutoSize = True
        Me.chBTotalAssetTurnover.Location = New System.Drawing.Point(222, 61)
        Me.chBTotalAssetTurnover.Name = "chBTotalAssetTurnover"
        Me.chBTotalAssetTurnover.Size = New System.Drawing.Size(125, 17)
        Me.chBTotalAssetTurnover.TabIndex = 5
        Me.chBTotalAssetTurnover.Tag = "TotalAssetTurnover"
        Me.chBTotalAssetTurnover.Text = "Total Asset Turnover"
        Me.chBTotalAssetTurnover.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.DarkGray
        Me.Panel1.Location = New System.Drawing.Point(420, 8)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1, 308)
        Me.Panel1.TabIndex = 0
        '
        'CheckBox2
        '
        Me.CheckBox2.AutoSize = True
        Me.CheckBox2.Location = New System.Drawing.Point(594, 199)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(134, 17)
        Me.CheckBox2.TabIndex = 42
        Me.CheckBox2.Tag = "MarketCapPerAsset"
        Me.CheckBox2.Text = "Market Cap/Asset(M฿)"
        Me.CheckBox2.UseVisualStyleBackColor = True
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Location = New System.Drawing.Point(594, 107)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(105, 17)
        Me.CheckBox1.TabIndex = 34
        Me.CheckBox1.Tag = "DividendGrowth"
        Me.CheckBox1.Text = "Dividend Growth"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'chBExpense
        '
        Me.chBExpense.AutoSize = True
        Me.chBExpense.Location = New System.Drawing.Point(222, 268)
        Me.chBExpense.Name = "chBExpense"
        Me.chBExpense.Size = New System.Drawing.Size(67, 17)
        Me.chBExpense.TabIndex = 23
        Me.chBExpense.Tag = "Expense"
        Me.chBExpense.Text = "Expense"
        Me.chBExpense.UseVisualStyleBackColor = True
        '
        'chBDPS
        '
        Me.chBDPS.AutoSize = True
        Me.chBDPS.Location = New System.Drawing.Point(431, 130)
        Me.chBDPS.Name = "chBDPS"
        Me.chBDPS.Size = New System.Drawing.Size(48, 17)
        Me.chBDPS.TabIndex = 33
        Me.chBDPS.Tag = "DPS"
        Me.chBDPS.Text = "DPS"
        Me.chBDPS.UseVisualStyleBackColor = True
        '
        'chBFiscalYearEnd
        '
        Me.chBFiscalYearEnd.AutoSize = True
        Me.chBFiscalYearEnd.Location = New System.Drawing.Point(6, 15)
        Me.chBFiscalYearEnd.Name = "chBFiscalYearEnd"
        Me.chBFiscalYearEnd.Size = New System.Drawing.Size(100, 17)
        Me.chBFiscalYearEnd.TabIndex = 1
        Me.chBFiscalYearEnd.Tag = "FinState"
        Me.chBFiscalYearEnd.Text = "Fiscal Year End"
        Me.chBFiscalYearEnd.UseVisualStyleBackColor = True
        '
        'chBPEGRatio
        '
        Me.chBPEGRatio.AutoSize = True
        Me.chBPEGRatio.Location = New System.Drawing.Point(431, 107)
        Me.chBPEGRatio.Name = "chBPEGRatio"
        Me.chBPEGRatio.Size = New System.Drawing.Size(76, 17)
        Me.chBPEGRatio.TabIndex = 31
        Me.chBPEGRatio.Tag = "PegRatio"
        Me.chBPEGRatio.Text = "PEG Ratio"
        Me.chBPEGRatio.UseVisualStyleBackColor = True
        '
        'CheckBox32
        '
        Me.CheckBox32.AutoSize = True
        Me.CheckBox32.Location = New System.Drawing.Point(431, 268)
        Me.CheckBox32.Name = "CheckBox32"
        Me.CheckBox32.Size = New System.Drawing.Size(117, 17)
        Me.CheckBox32.TabIndex = 45
        Me.CheckBox32.Tag = "CashEarningRatio"
        Me.CheckBox32.Text = "Cash Earning Ratio"
        Me.CheckBox32.UseVisualStyleBackColor = True
        '
        'CheckBox36
        '
        Me.CheckBox36.AutoSize = True
        Me.CheckBox36.Location = New System.Drawing.Point(594, 222)
        Me.CheckBox36.Name = "CheckBox36"
        Me.CheckBox36.Size = New System.Drawing.Size(105, 17)
        Me.CheckBox36.TabIndex = 44
        Me.CheckBox36.Tag = "PriceCashRatio"
        Me.CheckBox36.Text = "Price Cash Ratio"
        Me.CheckBox36.UseVisualStyleBackColor = True
        '
        'CheckBox39
        '
        Me.CheckBox39.AutoSize = True
        Me.CheckBox39.Location = New System.Drawing.Point(594, 268)
        Me.CheckBox39.Name = "CheckBox39"
        Me.CheckBox39.Size = New System.Drawing.Size(134, 17)
        Me.CheckBox39.TabIndex = 47
        Me.CheckBox39.Tag = "EnterpriseValueYoY"
        Me.CheckBox39.Text = "%YoY Enterprise Value"
        Me.CheckBox39.UseVisualStyleBackColor = True
        '
        'CheckBox40
        '
        Me.CheckBox40.AutoSize = True
        Me.CheckBox40.Location = New System.Drawing.Point(431, 245)
        Me.CheckBox40.Name = "CheckBox40"
        Me.CheckBox40.Size = New System.Drawing.Size(128, 17)
        Me.CheckBox40.TabIndex = 43
        Me.CheckBox40.Tag = "TempInvest"
        Me.CheckBox40.Text = "Temporary Invest(K฿)"
        Me.CheckBox40.UseVisualStyleBackColor = True
        '
        'CheckBox43
        '
        Me.CheckBox43.AutoSize = True
        Me.CheckBox43.Location = New System.Drawing.Point(431, 291)
        Me.CheckBox43.Name = "CheckBox43"
        Me.CheckBox43.Size = New System.Drawing.Size(125, 17)
        Me.CheckBox43.TabIndex = 46
        Me.CheckBox43.Tag = "EnterpriseValue"
        Me.CheckBox43.Text = "Enterprise Value(M฿)"
        Me.CheckBox43.UseVisualStyleBackColor = True
        '
        'CheckBox44
        '
        Me.CheckBox44.AutoSize = True
        Me.CheckBox44.Location = New System.Drawing.Point(431, 222)
        Me.CheckBox44.Name = "CheckBox44"
        Me.CheckBox44.Size = New System.Drawing.Size(110, 17)
        Me.CheckBox44.TabIndex = 41
        Me.CheckBox44.Tag = "CashPerNetProfit"
        Me.CheckBox44.Text = "Cash/NetProfit(%)"
        Me.CheckBox44.UseVisualStyleBackColor = True
        '
        'CheckBox45
        '
        Me.CheckBox45.AutoSize = True
        Me.CheckBox45.Location = New System.Drawing.Point(594, 153)
        Me.CheckBox45.Name = "CheckBox45"
        Me.CheckBox45.Size = New System.Drawing.Size(63, 17)
        Me.CheckBox45.TabIndex = 38
        Me.CheckBox45.Tag = "ROA"
        Me.CheckBox45.Text = "ROA(%)"
        Me.CheckBox45.UseVisualStyleBackColor = True
        '
        'CheckBox48
        '
        Me.CheckBox48.AutoSize = True
        Me.CheckBox48.Location = New System.Drawing.Point(431, 176)
        Me.CheckBox48.Name = "CheckBox48"
        Me.CheckBox48.Size = New System.Drawing.Size(70, 17)
        Me.CheckBox48.TabIndex = 37
        Me.CheckBox48.Tag = "Cash"
        Me.CheckBox48.Text = "Cash(K฿)"
        Me.CheckBox48.UseVisualStyleBackColor = True
        '
        'CheckBox49
        '
        Me.CheckBox49.AutoSize = True
        Me.CheckBox49.Location = New System.Drawing.Point(594, 176)
        Me.CheckBox49.Name = "CheckBox49"
        Me.CheckBox49.Size = New System.Drawing.Size(63, 17)
        Me.CheckBox49.TabIndex = 40
        Me.CheckBox49.Tag = "ROE"
        Me.CheckBox49.Text = "ROE(%)"
        Me.CheckBox49.UseVisualStyleBackColor = True
        '
        'CheckBox51
        '
        Me.CheckBox51.AutoSize = True
        Me.CheckBox51.Location = New System.Drawing.Point(431, 199)
        Me.CheckBox51.Name = "CheckBox51"
        Me.CheckBox51.Size = New System.Drawing.Size(62, 17)
        Me.CheckBox51.TabIndex = 39
        Me.CheckBox51.Tag = "ROL"
        Me.CheckBox51.Text = "ROL(%)"
        Me.CheckBox51.UseVisualStyleBackColor = True
        '
        'CheckBox52
        '
        Me.CheckBox52.AutoSize = True
        Me.CheckBox52.Location = New System.Drawing.Point(594, 130)
        Me.CheckBox52.Name = "CheckBox52"
        Me.CheckBox52.Size = New System.Drawing.Size(117, 17)
        Me.CheckBox52.TabIndex = 36
        Me.CheckBox52.Tag = "DividendCoverage"
        Me.CheckBox52.Text = "Dividend Coverage"
        Me.CheckBox52.UseVisualStyleBackColor = True
        '
        'chBEps
        '
        Me.chBEps.AutoSize = True
        Me.chBEps.Location = New System.Drawing.Point(431, 61)
        Me.chBEps.Name = "chBEps"
        Me.chBEps.Size = New System.Drawing.Size(75, 17)
        Me.chBEps.TabIndex = 29
        Me.chBEps.Tag = "EPS"
        Me.chBEps.Text = "EPS(Baht)"
        Me.chBEps.UseVisualStyleBackColor = True
        '
        'CheckBox56
        '
        Me.CheckBox56.AutoSize = True
        Me.CheckBox56.Location = New System.Drawing.Point(431, 153)
        Me.CheckBox56.Name = "CheckBox56"
        Me.CheckBox56.Size = New System.Drawing.Size(108, 17)
        Me.CheckBox56.TabIndex = 35
        Me.CheckBox56.Tag = "DvdYield"
        Me.CheckBox56.Text = "Dividend Yield(%)"
        Me.CheckBox56.UseVisualStyleBackColor = True
        '
        'chBPE
        '
        Me.chBPE.AutoSize = True
        Me.chBPE.Location = New System.Drawing.Point(594, 61)
        Me.chBPE.Name = "chBPE"
        Me.chBPE.Size = New System.Drawing.Size(45, 17)
        Me.chBPE.TabIndex = 30
        Me.chBPE.Tag = "PE"
        Me.chBPE.Text = "P/E"
        Me.chBPE.UseVisualStyleBackColor = True
        '
        'CheckBox60
        '
        Me.CheckBox60.AutoSize = True
        Me.CheckBox60.Location = New System.Drawing.Point(594, 84)
        Me.CheckBox60.Name = "CheckBox60"
        Me.CheckBox60.Size = New System.Drawing.Size(52, 17)
        Me.CheckBox60.TabIndex = 32
        Me.CheckBox60.Tag = "PBV"
        Me.CheckBox60.Text = "P/BV"
        Me.CheckBox60.UseVisualStyleBackColor = True
        '
        'chkAll
        '
        Me.chkAll.AutoSize = True
        Me.chkAll.Location = New System.Drawing.Point(12, 350)
        Me.chkAll.Margin = New System.Windows.Forms.Padding(11, 3, 6, 6)
        Me.chkAll.Name = "chkAll"
        Me.chkAll.Size = New System.Drawing.Size(78, 17)
        Me.chkAll.TabIndex = 0
        Me.chkAll.Text = "Select ALL"
        Me.chkAll.UseVisualStyleBackColor = True
        '
        'frmSetting
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(850, 380)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.chkAll)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSetting"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Short Financial Properties"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents chBAssets As System.Windows.Forms.CheckBox
    Friend WithEvents chBAssetsYoY As System.Windows.Forms.CheckBox
    Friend WithEvents chBLiabilities As System.Windows.Forms.CheckBox
    Friend WithEvents chBLiabilitiesYoY As System.Windows.Forms.CheckBox
    Friend WithEvents chBEquity As System.Windows.Forms.CheckBox
    Friend WithEvents chkDebt As System.Windows.Forms.CheckBox
    Friend WithEvents chkDebtYoY As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox23 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox22 As System.Windows.Forms.CheckBox
    Friend WithEvents chBNetProfit As System.Windows.Forms.CheckBox
    Friend WithEvents chBNetProfitYoY As System.Windows.Forms.CheckBox
    Friend WithEvents chBEbitda As System.Windows.Forms.CheckBox
    Friend WithEvents chBNetProfitMargin As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox16 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox17 As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents chkAll As System.Windows.Forms.CheckBox
    Friend WithEvents chBEquityYoY As System.Windows.Forms.CheckBox
    Friend WithEvents chBFiscalYearEnd As System.Windows.Forms.CheckBox
    Friend WithEvents chBExpense As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox32 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox36 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox39 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox40 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox43 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox44 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox45 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox48 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox49 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox51 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox52 As System.Windows.Forms.CheckBox
    Friend WithEvents chBEps As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox56 As System.Windows.Forms.CheckBox
    Friend WithEvents chBPE As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox60 As System.Windows.Forms.CheckBox
    Friend WithEvents chBPEGRatio As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents chBDPS As System.Windows.Forms.CheckBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents chBFixedAssetTurnover As System.Windows.Forms.CheckBox
    Friend WithEvents chBTotalAssetTurnover As System.Windows.Forms.CheckBox
    Friend WithEvents chBAllowanceForDoubtful As System.Windows.Forms.CheckBox
    Friend WithEvents chBPremiumDue As System.Windows.Forms.CheckBox
    Friend WithEvents chBPolicyReserveAsset As System.Windows.Forms.CheckBox
    Friend WithEvents chBInventoryTurnover As System.Windows.Forms.CheckBox
    Friend WithEvents chBPolicyReserveEquity As System.Windows.Forms.CheckBox
    Friend WithEvents chBNetPremiumWrittenEquity As System.Windows.Forms.CheckBox
    Friend WithEvents chBGrossMargin As System.Windows.Forms.CheckBox
    Friend WithEvents chBInsuranceClaimsTurnover As System.Windows.Forms.CheckBox
    Friend WithEvents chkEPSYoY As System.Windows.Forms.CheckBox
End Class
