<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class wcSpreadPriceAnalysis
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.components = New System.ComponentModel.Container
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.lbSetTime = New System.Windows.Forms.Label
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.tbDiffLeft = New System.Windows.Forms.TextBox
        Me.tbDiffCenter = New System.Windows.Forms.TextBox
        Me.tbDiffRight = New System.Windows.Forms.TextBox
        Me.tbSetTime = New System.Windows.Forms.TextBox
        Me.btnSetTime = New System.Windows.Forms.Button
        Me.lbPlusMinusLeft = New System.Windows.Forms.Label
        Me.lbPlusMinusCenter = New System.Windows.Forms.Label
        Me.lbPlusMinusRight = New System.Windows.Forms.Label
        Me.lbSpreadLeft = New System.Windows.Forms.Label
        Me.lbSpreadCenter = New System.Windows.Forms.Label
        Me.lbSpreadRight = New System.Windows.Forms.Label
        Me.btnDefault = New System.Windows.Forms.Button
        Me.lbTimeRemian = New System.Windows.Forms.Label
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnHelp = New System.Windows.Forms.Button
        Me.chkCon = New System.Windows.Forms.CheckBox
        Me.lblDisplayMode = New System.Windows.Forms.Label
        Me.rdbReplace = New System.Windows.Forms.RadioButton
        Me.rdbWaterfall = New System.Windows.Forms.RadioButton
        Me.lblSeparator = New System.Windows.Forms.Label
        Me.lblSeparator2 = New System.Windows.Forms.Label
        Me.chkExcludeDR = New System.Windows.Forms.CheckBox
        Me.chkExcludeDW = New System.Windows.Forms.CheckBox
        Me.lblSeparate3 = New System.Windows.Forms.Label
        Me.chkExcludeETF = New System.Windows.Forms.CheckBox
        Me.chkExcludeW = New System.Windows.Forms.CheckBox
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBox1.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(1027, 651)
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'lbSetTime
        '
        Me.lbSetTime.AutoSize = True
        Me.lbSetTime.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lbSetTime.Location = New System.Drawing.Point(312, 14)
        Me.lbSetTime.Name = "lbSetTime"
        Me.lbSetTime.Size = New System.Drawing.Size(121, 13)
        Me.lbSetTime.TabIndex = 15
        Me.lbSetTime.Text = "Set Time (Minutes) :"
        Me.lbSetTime.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Timer1
        '
        Me.Timer1.Interval = 1000
        '
        'tbDiffLeft
        '
        Me.tbDiffLeft.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tbDiffLeft.Location = New System.Drawing.Point(474, 14)
        Me.tbDiffLeft.Name = "tbDiffLeft"
        Me.tbDiffLeft.Size = New System.Drawing.Size(15, 20)
        Me.tbDiffLeft.TabIndex = 0
        '
        'tbDiffCenter
        '
        Me.tbDiffCenter.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tbDiffCenter.Location = New System.Drawing.Point(495, 14)
        Me.tbDiffCenter.Name = "tbDiffCenter"
        Me.tbDiffCenter.Size = New System.Drawing.Size(15, 20)
        Me.tbDiffCenter.TabIndex = 0
        '
        'tbDiffRight
        '
        Me.tbDiffRight.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tbDiffRight.Location = New System.Drawing.Point(516, 14)
        Me.tbDiffRight.Name = "tbDiffRight"
        Me.tbDiffRight.Size = New System.Drawing.Size(15, 20)
        Me.tbDiffRight.TabIndex = 0
        '
        'tbSetTime
        '
        Me.tbSetTime.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tbSetTime.Location = New System.Drawing.Point(537, 14)
        Me.tbSetTime.Name = "tbSetTime"
        Me.tbSetTime.Size = New System.Drawing.Size(15, 20)
        Me.tbSetTime.TabIndex = 0
        '
        'btnSetTime
        '
        Me.btnSetTime.AutoSize = True
        Me.btnSetTime.BackColor = System.Drawing.SystemColors.Control
        Me.btnSetTime.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.btnSetTime.Location = New System.Drawing.Point(771, 11)
        Me.btnSetTime.Name = "btnSetTime"
        Me.btnSetTime.Size = New System.Drawing.Size(67, 23)
        Me.btnSetTime.TabIndex = 24
        Me.btnSetTime.Text = "Set Time"
        Me.btnSetTime.UseVisualStyleBackColor = False
        '
        'lbPlusMinusLeft
        '
        Me.lbPlusMinusLeft.AutoSize = True
        Me.lbPlusMinusLeft.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lbPlusMinusLeft.ForeColor = System.Drawing.Color.Black
        Me.lbPlusMinusLeft.Location = New System.Drawing.Point(12, 14)
        Me.lbPlusMinusLeft.Name = "lbPlusMinusLeft"
        Me.lbPlusMinusLeft.Size = New System.Drawing.Size(24, 13)
        Me.lbPlusMinusLeft.TabIndex = 25
        Me.lbPlusMinusLeft.Text = "-/+"
        '
        'lbPlusMinusCenter
        '
        Me.lbPlusMinusCenter.AutoSize = True
        Me.lbPlusMinusCenter.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lbPlusMinusCenter.Location = New System.Drawing.Point(53, 14)
        Me.lbPlusMinusCenter.Name = "lbPlusMinusCenter"
        Me.lbPlusMinusCenter.Size = New System.Drawing.Size(24, 13)
        Me.lbPlusMinusCenter.TabIndex = 26
        Me.lbPlusMinusCenter.Text = "-/+"
        '
        'lbPlusMinusRight
        '
        Me.lbPlusMinusRight.AutoSize = True
        Me.lbPlusMinusRight.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lbPlusMinusRight.Location = New System.Drawing.Point(91, 14)
        Me.lbPlusMinusRight.Name = "lbPlusMinusRight"
        Me.lbPlusMinusRight.Size = New System.Drawing.Size(24, 13)
        Me.lbPlusMinusRight.TabIndex = 27
        Me.lbPlusMinusRight.Text = "-/+"
        '
        'lbSpreadLeft
        '
        Me.lbSpreadLeft.AutoSize = True
        Me.lbSpreadLeft.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lbSpreadLeft.Location = New System.Drawing.Point(147, 14)
        Me.lbSpreadLeft.Name = "lbSpreadLeft"
        Me.lbSpreadLeft.Size = New System.Drawing.Size(47, 13)
        Me.lbSpreadLeft.TabIndex = 28
        Me.lbSpreadLeft.Text = "Spread"
        '
        'lbSpreadCenter
        '
        Me.lbSpreadCenter.AutoSize = True
        Me.lbSpreadCenter.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lbSpreadCenter.Location = New System.Drawing.Point(194, 14)
        Me.lbSpreadCenter.Name = "lbSpreadCenter"
        Me.lbSpreadCenter.Size = New System.Drawing.Size(47, 13)
        Me.lbSpreadCenter.TabIndex = 29
        Me.lbSpreadCenter.Text = "Spread"
        '
        'lbSpreadRight
        '
        Me.lbSpreadRight.AutoSize = True
        Me.lbSpreadRight.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lbSpreadRight.Location = New System.Drawing.Point(241, 14)
        Me.lbSpreadRight.Name = "lbSpreadRight"
        Me.lbSpreadRight.Size = New System.Drawing.Size(47, 13)
        Me.lbSpreadRight.TabIndex = 30
        Me.lbSpreadRight.Text = "Spread"
        '
        'btnDefault
        '
        Me.btnDefault.AutoSize = True
        Me.btnDefault.BackColor = System.Drawing.SystemColors.Control
        Me.btnDefault.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.btnDefault.Location = New System.Drawing.Point(690, 11)
        Me.btnDefault.Name = "btnDefault"
        Me.btnDefault.Size = New System.Drawing.Size(65, 23)
        Me.btnDefault.TabIndex = 34
        Me.btnDefault.Text = "Default"
        Me.btnDefault.UseVisualStyleBackColor = False
        '
        'lbTimeRemian
        '
        Me.lbTimeRemian.AutoSize = True
        Me.lbTimeRemian.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lbTimeRemian.ForeColor = System.Drawing.Color.Black
        Me.lbTimeRemian.Location = New System.Drawing.Point(592, 14)
        Me.lbTimeRemian.Name = "lbTimeRemian"
        Me.lbTimeRemian.Size = New System.Drawing.Size(92, 13)
        Me.lbTimeRemian.TabIndex = 36
        Me.lbTimeRemian.Text = "Time Remain : "
        '
        'ToolTip1
        '
        Me.ToolTip1.Active = False
        Me.ToolTip1.AutomaticDelay = 1000
        Me.ToolTip1.AutoPopDelay = 5000
        Me.ToolTip1.BackColor = System.Drawing.Color.White
        Me.ToolTip1.ForeColor = System.Drawing.Color.DarkBlue
        Me.ToolTip1.InitialDelay = 100
        Me.ToolTip1.IsBalloon = True
        Me.ToolTip1.ReshowDelay = 100
        Me.ToolTip1.ShowAlways = True
        Me.ToolTip1.StripAmpersands = True
        Me.ToolTip1.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info
        Me.ToolTip1.ToolTipTitle = "Info guide"
        Me.ToolTip1.UseAnimation = False
        Me.ToolTip1.UseFading = False
        '
        'btnHelp
        '
        Me.btnHelp.AutoSize = True
        Me.btnHelp.BackColor = System.Drawing.SystemColors.Control
        Me.btnHelp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.btnHelp.Location = New System.Drawing.Point(690, 100)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(90, 23)
        Me.btnHelp.TabIndex = 37
        Me.btnHelp.Text = "Spread Info."
        Me.btnHelp.UseVisualStyleBackColor = False
        '
        'chkCon
        '
        Me.chkCon.AutoSize = True
        Me.chkCon.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.chkCon.Location = New System.Drawing.Point(563, 106)
        Me.chkCon.Name = "chkCon"
        Me.chkCon.Size = New System.Drawing.Size(113, 17)
        Me.chkCon.TabIndex = 38
        Me.chkCon.Text = "Continue Count"
        Me.chkCon.UseVisualStyleBackColor = True
        '
        'lblDisplayMode
        '
        Me.lblDisplayMode.AutoSize = True
        Me.lblDisplayMode.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblDisplayMode.Location = New System.Drawing.Point(159, 354)
        Me.lblDisplayMode.Name = "lblDisplayMode"
        Me.lblDisplayMode.Size = New System.Drawing.Size(88, 13)
        Me.lblDisplayMode.TabIndex = 39
        Me.lblDisplayMode.Text = "Display Style :"
        '
        'rdbReplace
        '
        Me.rdbReplace.AutoSize = True
        Me.rdbReplace.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.rdbReplace.Location = New System.Drawing.Point(253, 352)
        Me.rdbReplace.Name = "rdbReplace"
        Me.rdbReplace.Size = New System.Drawing.Size(72, 17)
        Me.rdbReplace.TabIndex = 40
        Me.rdbReplace.TabStop = True
        Me.rdbReplace.Tag = "1"
        Me.rdbReplace.Text = "Replace"
        Me.rdbReplace.UseVisualStyleBackColor = True
        '
        'rdbWaterfall
        '
        Me.rdbWaterfall.AutoSize = True
        Me.rdbWaterfall.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.rdbWaterfall.Location = New System.Drawing.Point(331, 352)
        Me.rdbWaterfall.Name = "rdbWaterfall"
        Me.rdbWaterfall.Size = New System.Drawing.Size(76, 17)
        Me.rdbWaterfall.TabIndex = 41
        Me.rdbWaterfall.TabStop = True
        Me.rdbWaterfall.Tag = "0"
        Me.rdbWaterfall.Text = "Waterfall"
        Me.rdbWaterfall.UseVisualStyleBackColor = True
        '
        'lblSeparator
        '
        Me.lblSeparator.AutoSize = True
        Me.lblSeparator.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblSeparator.Location = New System.Drawing.Point(405, 345)
        Me.lblSeparator.Name = "lblSeparator"
        Me.lblSeparator.Size = New System.Drawing.Size(17, 25)
        Me.lblSeparator.TabIndex = 42
        Me.lblSeparator.Text = "|"
        '
        'lblSeparator2
        '
        Me.lblSeparator2.AutoSize = True
        Me.lblSeparator2.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblSeparator2.Location = New System.Drawing.Point(141, 345)
        Me.lblSeparator2.Name = "lblSeparator2"
        Me.lblSeparator2.Size = New System.Drawing.Size(17, 25)
        Me.lblSeparator2.TabIndex = 43
        Me.lblSeparator2.Text = "|"
        '
        'chkExcludeDR
        '
        Me.chkExcludeDR.AutoSize = True
        Me.chkExcludeDR.Location = New System.Drawing.Point(533, 262)
        Me.chkExcludeDR.Name = "chkExcludeDR"
        Me.chkExcludeDR.Size = New System.Drawing.Size(83, 17)
        Me.chkExcludeDR.TabIndex = 44
        Me.chkExcludeDR.Text = "Exclude DR"
        Me.chkExcludeDR.UseVisualStyleBackColor = True
        '
        'chkExcludeDW
        '
        Me.chkExcludeDW.AutoSize = True
        Me.chkExcludeDW.Location = New System.Drawing.Point(533, 300)
        Me.chkExcludeDW.Name = "chkExcludeDW"
        Me.chkExcludeDW.Size = New System.Drawing.Size(86, 17)
        Me.chkExcludeDW.TabIndex = 45
        Me.chkExcludeDW.Text = "Exclude DW"
        Me.chkExcludeDW.UseVisualStyleBackColor = True
        '
        'lblSeparate3
        '
        Me.lblSeparate3.AutoSize = True
        Me.lblSeparate3.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblSeparate3.Location = New System.Drawing.Point(510, 254)
        Me.lblSeparate3.Name = "lblSeparate3"
        Me.lblSeparate3.Size = New System.Drawing.Size(17, 25)
        Me.lblSeparate3.TabIndex = 46
        Me.lblSeparate3.Text = "|"
        '
        'chkExcludeETF
        '
        Me.chkExcludeETF.AutoSize = True
        Me.chkExcludeETF.Location = New System.Drawing.Point(537, 334)
        Me.chkExcludeETF.Name = "chkExcludeETF"
        Me.chkExcludeETF.Size = New System.Drawing.Size(87, 17)
        Me.chkExcludeETF.TabIndex = 47
        Me.chkExcludeETF.Text = "Exclude ETF"
        Me.chkExcludeETF.UseVisualStyleBackColor = True
        '
        'chkExcludeW
        '
        Me.chkExcludeW.AutoSize = True
        Me.chkExcludeW.Location = New System.Drawing.Point(537, 368)
        Me.chkExcludeW.Name = "chkExcludeW"
        Me.chkExcludeW.Size = New System.Drawing.Size(105, 17)
        Me.chkExcludeW.TabIndex = 48
        Me.chkExcludeW.Text = "Exclude Warrant"
        Me.chkExcludeW.UseVisualStyleBackColor = True
        '
        'wcSpreadPriceAnalysis
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.chkExcludeW)
        Me.Controls.Add(Me.chkExcludeETF)
        Me.Controls.Add(Me.lblSeparate3)
        Me.Controls.Add(Me.chkExcludeDW)
        Me.Controls.Add(Me.chkExcludeDR)
        Me.Controls.Add(Me.lblSeparator2)
        Me.Controls.Add(Me.lblSeparator)
        Me.Controls.Add(Me.rdbWaterfall)
        Me.Controls.Add(Me.rdbReplace)
        Me.Controls.Add(Me.lblDisplayMode)
        Me.Controls.Add(Me.chkCon)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.lbTimeRemian)
        Me.Controls.Add(Me.btnDefault)
        Me.Controls.Add(Me.lbSpreadRight)
        Me.Controls.Add(Me.lbSpreadCenter)
        Me.Controls.Add(Me.lbSpreadLeft)
        Me.Controls.Add(Me.lbPlusMinusRight)
        Me.Controls.Add(Me.lbPlusMinusCenter)
        Me.Controls.Add(Me.lbPlusMinusLeft)
        Me.Controls.Add(Me.btnSetTime)
        Me.Controls.Add(Me.tbSetTime)
        Me.Controls.Add(Me.tbDiffRight)
        Me.Controls.Add(Me.tbDiffCenter)
        Me.Controls.Add(Me.tbDiffLeft)
        Me.Controls.Add(Me.lbSetTime)
        Me.Controls.Add(Me.PictureBox1)
        Me.Name = "wcSpreadPriceAnalysis"
        Me.Size = New System.Drawing.Size(1027, 651)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents lbSetTime As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents tbDiffLeft As System.Windows.Forms.TextBox
    Friend WithEvents tbDiffCenter As System.Windows.Forms.TextBox
    Friend WithEvents tbDiffRight As System.Windows.Forms.TextBox
    Friend WithEvents tbSetTime As System.Windows.Forms.TextBox
    Friend WithEvents btnSetTime As System.Windows.Forms.Button
    Friend WithEvents lbPlusMinusLeft As System.Windows.Forms.Label
    Friend WithEvents lbPlusMinusCenter As System.Windows.Forms.Label
    Friend WithEvents lbPlusMinusRight As System.Windows.Forms.Label
    Friend WithEvents lbSpreadLeft As System.Windows.Forms.Label
    Friend WithEvents lbSpreadCenter As System.Windows.Forms.Label
    Friend WithEvents lbSpreadRight As System.Windows.Forms.Label
    Friend WithEvents btnDefault As System.Windows.Forms.Button
    Friend WithEvents lbTimeRemian As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents btnHelp As System.Windows.Forms.Button
    Friend WithEvents chkCon As System.Windows.Forms.CheckBox
    Friend WithEvents lblDisplayMode As System.Windows.Forms.Label
    Friend WithEvents rdbReplace As System.Windows.Forms.RadioButton
    Friend WithEvents rdbWaterfall As System.Windows.Forms.RadioButton
    Friend WithEvents lblSeparator As System.Windows.Forms.Label
    Friend WithEvents lblSeparator2 As System.Windows.Forms.Label
    Friend WithEvents chkExcludeDR As System.Windows.Forms.CheckBox
    Friend WithEvents chkExcludeDW As System.Windows.Forms.CheckBox
    Friend WithEvents lblSeparate3 As System.Windows.Forms.Label
    Friend WithEvents chkExcludeETF As System.Windows.Forms.CheckBox
    Friend WithEvents chkExcludeW As System.Windows.Forms.CheckBox

    Private bIsGetWs As Boolean
    Private FlagGetSpread As Boolean
    Private oGridHead As clsGridList.clsGridList()
    Public bLoaded As Boolean
    Private gDC As System.Drawing.Graphics
    Private oclsSpread As clsCalSpread
    Private intInterGrid As Integer
    Private intNumGetWs As Integer
    Private intCountGetSpread As Integer
    Private intCountGetLastPrice As Integer
    Private bExcludeDW As Boolean
    Public oSymbolsDW As System.Collections.Generic.List(Of String)
    Private bExcludeDR As Boolean
    Public oSymbolsDR As System.Collections.Generic.List(Of String)
    Private bExcludeW As Boolean
    Private bExcludeETF As Boolean
    Public oSymbolsETF As System.Collections.Generic.List(Of String)
    Public oSymbolsW As System.Collections.Generic.List(Of String)

    Public Event OpenHelpManual As OpenHelpManualEventHandler
    Public Event Activated As ActivatedEventHandler
    Public Event Drag As DragEventHandler
    Public Event SendErrorMsg As SendErrorMsgEventHandler
    Public Event ItemChange As ItemChangeEventHandler
    Public Event DoubleClickColumn As DoubleClickColumnEventHandler
    Public Event StartGetWs As StartGetWsEventHandler
    Public Event LoadComplete As LoadCompleteEventHandler
    Public Event OpenWith As OpenWithEventHandler
    Public Event MouseOverColumn As MouseOverColumnEventHandler
    Public Event MouseLeaveColumn As MouseLeaveColumnEventHandler
    Public Event EnableLoading As EnableLoadingEventHandler
    Public Event Disableloading As DisableloadingEventHandler

    Private arrColWidth As Double()
    Private arrMinWidthCol As Double()
    Private arrColName As String()
    Private arrTextCol As String()
    Private m_URL As String
    Private m_BgColor As System.Drawing.Color
    Private m_GridColor As System.Drawing.Color
    Private m_KeyAuth As String
    Private m_FontName As String
    Private m_FontSize As Integer
    Private m_UpColor As System.Drawing.Color
    Private m_NoChgColor As System.Drawing.Color
    Private m_DownColor As System.Drawing.Color
    Private m_CeilingColor As System.Drawing.Color
    Private m_FloorColor As System.Drawing.Color
    Private m_HeaderBgColor As System.Drawing.Color
    Private m_SubHeaderBgColor As System.Drawing.Color
    Private m_FontHeaderColor As System.Drawing.Color
    Private m_Row As Byte
    Public m_SetTime As Double
    Private intDiffLeft As Integer
    Private intDiffCenter As Integer
    Private intDiffRight As Integer
    Private m_ToolTip As Boolean
    Private m_oCeilingColor As System.Drawing.Color
    Private m_oFloorColor As System.Drawing.Color
    Private bContinueCount As Boolean
    Private oDisplayMode As enumDisplayMode
    Private bExcludeDWMainApp As Boolean
    Private strTime As String
    Public FlagDo As Boolean
    Public oEncryptDecrypt As TorneRel.Libraries.EncryptCharacter.EncryptCharacter
    Public tmRefresh As System.Timers.Timer
End Class
