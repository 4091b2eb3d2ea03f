<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class wcStockInfo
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
        Me.components = New System.ComponentModel.Container()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.ComboBox_AutoComplete = New System.Windows.Forms.ComboBox()
        Me.lblRemark = New System.Windows.Forms.Label()
        Me.lblRemark2 = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnOldSS = New System.Windows.Forms.Button()
        Me.btnSSNew = New System.Windows.Forms.Button()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBox1.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(389, 622)
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'ComboBox_AutoComplete
        '
        Me.ComboBox_AutoComplete.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.ComboBox_AutoComplete.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ComboBox_AutoComplete.FormattingEnabled = True
        Me.ComboBox_AutoComplete.Location = New System.Drawing.Point(52, 215)
        Me.ComboBox_AutoComplete.Name = "ComboBox_AutoComplete"
        Me.ComboBox_AutoComplete.Size = New System.Drawing.Size(121, 21)
        Me.ComboBox_AutoComplete.Sorted = True
        Me.ComboBox_AutoComplete.TabIndex = 1
        Me.ComboBox_AutoComplete.Visible = False
        '
        'lblRemark
        '
        Me.lblRemark.AutoSize = True
        Me.lblRemark.Location = New System.Drawing.Point(14, 335)
        Me.lblRemark.Name = "lblRemark"
        Me.lblRemark.Size = New System.Drawing.Size(176, 13)
        Me.lblRemark.TabIndex = 7
        Me.lblRemark.Text = "* Remark : Referred Lastest Quarter"
        '
        'lblRemark2
        '
        Me.lblRemark2.AutoSize = True
        Me.lblRemark2.Location = New System.Drawing.Point(14, 368)
        Me.lblRemark2.Name = "lblRemark2"
        Me.lblRemark2.Size = New System.Drawing.Size(96, 13)
        Me.lblRemark2.TabIndex = 8
        Me.lblRemark2.Text = "** End Of Day [{0}]"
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
        'btnOldSS
        '
        Me.btnOldSS.Location = New System.Drawing.Point(225, 449)
        Me.btnOldSS.Name = "btnOldSS"
        Me.btnOldSS.Size = New System.Drawing.Size(125, 23)
        Me.btnOldSS.TabIndex = 10
        Me.btnOldSS.Text = "Old Msg : SS"
        Me.btnOldSS.UseVisualStyleBackColor = True
        '
        'btnSSNew
        '
        Me.btnSSNew.Location = New System.Drawing.Point(94, 449)
        Me.btnSSNew.Name = "btnSSNew"
        Me.btnSSNew.Size = New System.Drawing.Size(125, 23)
        Me.btnSSNew.TabIndex = 9
        Me.btnSSNew.Text = "New Msg : SS"
        Me.btnSSNew.UseVisualStyleBackColor = True
        '
        'wcStockInfo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.btnOldSS)
        Me.Controls.Add(Me.btnSSNew)
        Me.Controls.Add(Me.lblRemark2)
        Me.Controls.Add(Me.lblRemark)
        Me.Controls.Add(Me.ComboBox_AutoComplete)
        Me.Controls.Add(Me.PictureBox1)
        Me.Name = "wcStockInfo"
        Me.Size = New System.Drawing.Size(389, 622)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents ComboBox_AutoComplete As System.Windows.Forms.ComboBox
    Friend WithEvents lblRemark As System.Windows.Forms.Label
    Friend WithEvents lblRemark2 As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents btnOldSS As System.Windows.Forms.Button
    Friend WithEvents btnSSNew As System.Windows.Forms.Button

End Class
