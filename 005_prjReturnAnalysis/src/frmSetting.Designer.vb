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
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.rdoPeriod = New System.Windows.Forms.RadioButton
        Me.CtrlPeriod = New System.Windows.Forms.NumericUpDown
        Me.rdoIntraday = New System.Windows.Forms.RadioButton
        Me.rdoBetween = New System.Windows.Forms.RadioButton
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtStartDate = New System.Windows.Forms.TextBox
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.txtEndDate = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.pnlBetween = New System.Windows.Forms.Panel
        Me.mcEndDate = New System.Windows.Forms.MonthCalendar
        Me.mcStartDate = New System.Windows.Forms.MonthCalendar
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.lblPeriodLimit = New System.Windows.Forms.Label
        CType(Me.CtrlPeriod, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlBetween.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.btnOK.Location = New System.Drawing.Point(50, 132)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(62, 23)
        Me.btnOK.TabIndex = 0
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.btnCancel.Location = New System.Drawing.Point(122, 132)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(62, 23)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'rdoPeriod
        '
        Me.rdoPeriod.AutoSize = True
        Me.rdoPeriod.BackColor = System.Drawing.Color.Transparent
        Me.rdoPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.rdoPeriod.Location = New System.Drawing.Point(12, 39)
        Me.rdoPeriod.Name = "rdoPeriod"
        Me.rdoPeriod.Size = New System.Drawing.Size(61, 17)
        Me.rdoPeriod.TabIndex = 8
        Me.rdoPeriod.Text = "Period"
        Me.rdoPeriod.UseVisualStyleBackColor = False
        '
        'CtrlPeriod
        '
        Me.CtrlPeriod.Enabled = False
        Me.CtrlPeriod.Location = New System.Drawing.Point(82, 37)
        Me.CtrlPeriod.Name = "CtrlPeriod"
        Me.CtrlPeriod.Size = New System.Drawing.Size(77, 20)
        Me.CtrlPeriod.TabIndex = 9
        '
        'rdoIntraday
        '
        Me.rdoIntraday.AutoSize = True
        Me.rdoIntraday.BackColor = System.Drawing.Color.Transparent
        Me.rdoIntraday.Checked = True
        Me.rdoIntraday.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.rdoIntraday.Location = New System.Drawing.Point(12, 12)
        Me.rdoIntraday.Name = "rdoIntraday"
        Me.rdoIntraday.Size = New System.Drawing.Size(71, 17)
        Me.rdoIntraday.TabIndex = 7
        Me.rdoIntraday.TabStop = True
        Me.rdoIntraday.Text = "Intraday"
        Me.rdoIntraday.UseVisualStyleBackColor = False
        '
        'rdoBetween
        '
        Me.rdoBetween.AutoSize = True
        Me.rdoBetween.BackColor = System.Drawing.Color.Transparent
        Me.rdoBetween.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.rdoBetween.Location = New System.Drawing.Point(12, 69)
        Me.rdoBetween.Name = "rdoBetween"
        Me.rdoBetween.Size = New System.Drawing.Size(74, 17)
        Me.rdoBetween.TabIndex = 10
        Me.rdoBetween.Text = "Between"
        Me.rdoBetween.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(1, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(35, 13)
        Me.Label1.TabIndex = 11
        Me.Label1.Text = "Start :"
        '
        'txtStartDate
        '
        Me.txtStartDate.Location = New System.Drawing.Point(36, 7)
        Me.txtStartDate.Name = "txtStartDate"
        Me.txtStartDate.Size = New System.Drawing.Size(71, 20)
        Me.txtStartDate.TabIndex = 12
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button1.Image = CType(resources.GetObject("Button1.Image"), System.Drawing.Image)
        Me.Button1.Location = New System.Drawing.Point(113, 7)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(25, 20)
        Me.Button1.TabIndex = 13
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button2.Image = CType(resources.GetObject("Button2.Image"), System.Drawing.Image)
        Me.Button2.Location = New System.Drawing.Point(113, 29)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(25, 20)
        Me.Button2.TabIndex = 16
        Me.Button2.UseVisualStyleBackColor = True
        '
        'txtEndDate
        '
        Me.txtEndDate.Location = New System.Drawing.Point(36, 29)
        Me.txtEndDate.Name = "txtEndDate"
        Me.txtEndDate.Size = New System.Drawing.Size(71, 20)
        Me.txtEndDate.TabIndex = 15
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(4, 32)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(32, 13)
        Me.Label2.TabIndex = 14
        Me.Label2.Text = "End :"
        '
        'pnlBetween
        '
        Me.pnlBetween.Controls.Add(Me.Label1)
        Me.pnlBetween.Controls.Add(Me.Button2)
        Me.pnlBetween.Controls.Add(Me.txtStartDate)
        Me.pnlBetween.Controls.Add(Me.txtEndDate)
        Me.pnlBetween.Controls.Add(Me.Button1)
        Me.pnlBetween.Controls.Add(Me.Label2)
        Me.pnlBetween.Location = New System.Drawing.Point(99, 61)
        Me.pnlBetween.Name = "pnlBetween"
        Me.pnlBetween.Size = New System.Drawing.Size(145, 56)
        Me.pnlBetween.TabIndex = 17
        '
        'mcEndDate
        '
        Me.mcEndDate.FirstDayOfWeek = System.Windows.Forms.Day.Sunday
        Me.mcEndDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.mcEndDate.Location = New System.Drawing.Point(124, 147)
        Me.mcEndDate.MaxSelectionCount = 1
        Me.mcEndDate.Name = "mcEndDate"
        Me.mcEndDate.TabIndex = 25
        Me.mcEndDate.Visible = False
        '
        'mcStartDate
        '
        Me.mcStartDate.FirstDayOfWeek = System.Windows.Forms.Day.Sunday
        Me.mcStartDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.mcStartDate.Location = New System.Drawing.Point(12, 147)
        Me.mcStartDate.MaxSelectionCount = 1
        Me.mcStartDate.Name = "mcStartDate"
        Me.mcStartDate.TabIndex = 24
        Me.mcStartDate.Visible = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lblPeriodLimit)
        Me.GroupBox1.Controls.Add(Me.mcEndDate)
        Me.GroupBox1.Controls.Add(Me.mcStartDate)
        Me.GroupBox1.Controls.Add(Me.rdoIntraday)
        Me.GroupBox1.Controls.Add(Me.rdoPeriod)
        Me.GroupBox1.Controls.Add(Me.CtrlPeriod)
        Me.GroupBox1.Controls.Add(Me.rdoBetween)
        Me.GroupBox1.Controls.Add(Me.pnlBetween)
        Me.GroupBox1.Controls.Add(Me.btnOK)
        Me.GroupBox1.Controls.Add(Me.btnCancel)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(407, 283)
        Me.GroupBox1.TabIndex = 26
        Me.GroupBox1.TabStop = False
        '
        'lblPeriodLimit
        '
        Me.lblPeriodLimit.AutoSize = True
        Me.lblPeriodLimit.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblPeriodLimit.Location = New System.Drawing.Point(165, 39)
        Me.lblPeriodLimit.Name = "lblPeriodLimit"
        Me.lblPeriodLimit.Size = New System.Drawing.Size(74, 13)
        Me.lblPeriodLimit.TabIndex = 26
        Me.lblPeriodLimit.Text = "[lblPeriodLimit]"
        '
        'frmSetting
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(407, 283)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSetting"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Setting Mode"
        CType(Me.CtrlPeriod, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlBetween.ResumeLayout(False)
        Me.pnlBetween.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents rdoPeriod As System.Windows.Forms.RadioButton
    Friend WithEvents CtrlPeriod As System.Windows.Forms.NumericUpDown
    Friend WithEvents rdoIntraday As System.Windows.Forms.RadioButton
    Friend WithEvents rdoBetween As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtStartDate As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents txtEndDate As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents pnlBetween As System.Windows.Forms.Panel
    Friend WithEvents mcEndDate As System.Windows.Forms.MonthCalendar
    Friend WithEvents mcStartDate As System.Windows.Forms.MonthCalendar
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lblPeriodLimit As System.Windows.Forms.Label
End Class
