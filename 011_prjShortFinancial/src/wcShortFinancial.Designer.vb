<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class wcShortFinancial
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
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Combobox_Autocomplete = New System.Windows.Forms.ComboBox()
        Me.pnl_Control = New System.Windows.Forms.Panel()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.btnGo = New System.Windows.Forms.Button()
        Me.cmbToYear = New System.Windows.Forms.ComboBox()
        Me.lblTo = New System.Windows.Forms.Label()
        Me.cmbFromYear = New System.Windows.Forms.ComboBox()
        Me.lblfrom = New System.Windows.Forms.Label()
        Me.pnlFiscalYearEnd = New System.Windows.Forms.Panel()
        Me.lblFiscalYearEnd = New System.Windows.Forms.Label()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnl_Control.SuspendLayout()
        Me.pnlFiscalYearEnd.SuspendLayout()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBox1.Location = New System.Drawing.Point(0, 34)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(700, 474)
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'Combobox_Autocomplete
        '
        Me.Combobox_Autocomplete.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.Combobox_Autocomplete.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Combobox_Autocomplete.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.Combobox_Autocomplete.FormattingEnabled = True
        Me.Combobox_Autocomplete.Location = New System.Drawing.Point(0, 0)
        Me.Combobox_Autocomplete.Name = "Combobox_Autocomplete"
        Me.Combobox_Autocomplete.Size = New System.Drawing.Size(121, 21)
        Me.Combobox_Autocomplete.TabIndex = 2
        '
        'pnl_Control
        '
        Me.pnl_Control.Controls.Add(Me.Button1)
        Me.pnl_Control.Controls.Add(Me.btnGo)
        Me.pnl_Control.Controls.Add(Me.cmbToYear)
        Me.pnl_Control.Controls.Add(Me.lblTo)
        Me.pnl_Control.Controls.Add(Me.cmbFromYear)
        Me.pnl_Control.Controls.Add(Me.lblfrom)
        Me.pnl_Control.Controls.Add(Me.pnlFiscalYearEnd)
        Me.pnl_Control.Controls.Add(Me.Combobox_Autocomplete)
        Me.pnl_Control.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnl_Control.Location = New System.Drawing.Point(0, 0)
        Me.pnl_Control.Name = "pnl_Control"
        Me.pnl_Control.Size = New System.Drawing.Size(700, 34)
        Me.pnl_Control.TabIndex = 5
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.SystemColors.Control
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.Button1.Location = New System.Drawing.Point(431, 0)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 1
        Me.Button1.Text = "Setting"
        Me.Button1.UseVisualStyleBackColor = False
        Me.Button1.Visible = False
        '
        'btnGo
        '
        Me.btnGo.BackColor = System.Drawing.SystemColors.Control
        Me.btnGo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnGo.Location = New System.Drawing.Point(373, 0)
        Me.btnGo.Name = "btnGo"
        Me.btnGo.Size = New System.Drawing.Size(36, 23)
        Me.btnGo.TabIndex = 9
        Me.btnGo.Text = "Go"
        Me.btnGo.UseVisualStyleBackColor = False
        '
        'cmbToYear
        '
        Me.cmbToYear.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbToYear.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmbToYear.FormattingEnabled = True
        Me.cmbToYear.Location = New System.Drawing.Point(286, 0)
        Me.cmbToYear.Name = "cmbToYear"
        Me.cmbToYear.Size = New System.Drawing.Size(80, 21)
        Me.cmbToYear.TabIndex = 8
        '
        'lblTo
        '
        Me.lblTo.AutoSize = True
        Me.lblTo.BackColor = System.Drawing.SystemColors.Control
        Me.lblTo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblTo.Location = New System.Drawing.Point(252, 4)
        Me.lblTo.Name = "lblTo"
        Me.lblTo.Size = New System.Drawing.Size(34, 13)
        Me.lblTo.TabIndex = 7
        Me.lblTo.Text = "To : "
        '
        'cmbFromYear
        '
        Me.cmbFromYear.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFromYear.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmbFromYear.FormattingEnabled = True
        Me.cmbFromYear.Location = New System.Drawing.Point(168, 0)
        Me.cmbFromYear.Name = "cmbFromYear"
        Me.cmbFromYear.Size = New System.Drawing.Size(80, 21)
        Me.cmbFromYear.TabIndex = 6
        '
        'lblfrom
        '
        Me.lblfrom.AutoSize = True
        Me.lblfrom.BackColor = System.Drawing.SystemColors.Control
        Me.lblfrom.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblfrom.Location = New System.Drawing.Point(123, 4)
        Me.lblfrom.Name = "lblfrom"
        Me.lblfrom.Size = New System.Drawing.Size(46, 13)
        Me.lblfrom.TabIndex = 5
        Me.lblfrom.Text = "From : "
        '
        'pnlFiscalYearEnd
        '
        Me.pnlFiscalYearEnd.Controls.Add(Me.lblFiscalYearEnd)
        Me.pnlFiscalYearEnd.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlFiscalYearEnd.Location = New System.Drawing.Point(530, 0)
        Me.pnlFiscalYearEnd.Name = "pnlFiscalYearEnd"
        Me.pnlFiscalYearEnd.Size = New System.Drawing.Size(170, 34)
        Me.pnlFiscalYearEnd.TabIndex = 3
        '
        'lblFiscalYearEnd
        '
        Me.lblFiscalYearEnd.AutoSize = True
        Me.lblFiscalYearEnd.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblFiscalYearEnd.Location = New System.Drawing.Point(3, 3)
        Me.lblFiscalYearEnd.Name = "lblFiscalYearEnd"
        Me.lblFiscalYearEnd.Size = New System.Drawing.Size(142, 13)
        Me.lblFiscalYearEnd.TabIndex = 0
        Me.lblFiscalYearEnd.Text = "Fiscal Year End : 31/12"
        '
        'wcShortFinancial
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.pnl_Control)
        Me.Name = "wcShortFinancial"
        Me.Size = New System.Drawing.Size(700, 508)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnl_Control.ResumeLayout(False)
        Me.pnl_Control.PerformLayout()
        Me.pnlFiscalYearEnd.ResumeLayout(False)
        Me.pnlFiscalYearEnd.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Combobox_Autocomplete As System.Windows.Forms.ComboBox
    Friend WithEvents pnl_Control As System.Windows.Forms.Panel
    Friend WithEvents pnlFiscalYearEnd As System.Windows.Forms.Panel
    Friend WithEvents lblFiscalYearEnd As System.Windows.Forms.Label
    Friend WithEvents lblfrom As System.Windows.Forms.Label
    Friend WithEvents lblTo As System.Windows.Forms.Label
    Friend WithEvents cmbFromYear As System.Windows.Forms.ComboBox
    Friend WithEvents cmbToYear As System.Windows.Forms.ComboBox
    Friend WithEvents btnGo As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button

End Class
