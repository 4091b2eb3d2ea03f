<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucNVDRCostAvgAnalysis
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ucNVDRCostAvgAnalysis))
        Me.cmbAutoCompleted = New System.Windows.Forms.ComboBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolSelectMode = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.TooltxtStart = New System.Windows.Forms.ToolStripLabel()
        Me.TooltxtBoxDateStart = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolBtnDateStart = New System.Windows.Forms.ToolStripButton()
        Me.TooltxtEnd = New System.Windows.Forms.ToolStripLabel()
        Me.TooltxtBoxDateEnd = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolBtnDateEnd = New System.Windows.Forms.ToolStripButton()
        Me.TooltxtPrev = New System.Windows.Forms.ToolStripLabel()
        Me.TooltxtBoxDay = New System.Windows.Forms.ToolStripTextBox()
        Me.TooltxtDay = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripBtnGo = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripBtnClear = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.TooltxtLimitDay = New System.Windows.Forms.ToolStripLabel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.ToolCalendarEnd = New System.Windows.Forms.MonthCalendar()
        Me.ToolCalendarStart = New System.Windows.Forms.MonthCalendar()
        Me.PictureBox = New System.Windows.Forms.PictureBox()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Panel1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.PictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmbAutoCompleted
        '
        Me.cmbAutoCompleted.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.cmbAutoCompleted.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.cmbAutoCompleted.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmbAutoCompleted.FormattingEnabled = True
        Me.cmbAutoCompleted.Location = New System.Drawing.Point(333, 170)
        Me.cmbAutoCompleted.Name = "cmbAutoCompleted"
        Me.cmbAutoCompleted.Size = New System.Drawing.Size(121, 21)
        Me.cmbAutoCompleted.TabIndex = 1
        Me.cmbAutoCompleted.Visible = False
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.ToolStrip1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(800, 25)
        Me.Panel1.TabIndex = 2
        '
        'ToolStrip1
        '
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel1, Me.ToolSelectMode, Me.ToolStripSeparator1, Me.TooltxtStart, Me.TooltxtBoxDateStart, Me.ToolBtnDateStart, Me.TooltxtEnd, Me.TooltxtBoxDateEnd, Me.ToolBtnDateEnd, Me.TooltxtPrev, Me.TooltxtBoxDay, Me.TooltxtDay, Me.ToolStripSeparator4, Me.ToolStripBtnGo, Me.ToolStripBtnClear, Me.ToolStripSeparator2, Me.ToolStripSeparator3, Me.TooltxtLimitDay})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(800, 27)
        Me.ToolStrip1.TabIndex = 0
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(44, 24)
        Me.ToolStripLabel1.Text = "Mode :"
        '
        'ToolSelectMode
        '
        Me.ToolSelectMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ToolSelectMode.Items.AddRange(New Object() {"Between", "Previous"})
        Me.ToolSelectMode.Name = "ToolSelectMode"
        Me.ToolSelectMode.Size = New System.Drawing.Size(80, 27)
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 27)
        '
        'TooltxtStart
        '
        Me.TooltxtStart.Name = "TooltxtStart"
        Me.TooltxtStart.Size = New System.Drawing.Size(31, 24)
        Me.TooltxtStart.Text = "Start"
        '
        'TooltxtBoxDateStart
        '
        Me.TooltxtBoxDateStart.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TooltxtBoxDateStart.Name = "TooltxtBoxDateStart"
        Me.TooltxtBoxDateStart.Size = New System.Drawing.Size(80, 27)
        Me.TooltxtBoxDateStart.TextBoxTextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ToolBtnDateStart
        '
        Me.ToolBtnDateStart.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolBtnDateStart.Image = My.Resources.Resources.calendar
        Me.ToolBtnDateStart.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolBtnDateStart.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolBtnDateStart.Name = "ToolBtnDateStart"
        Me.ToolBtnDateStart.Size = New System.Drawing.Size(29, 24)
        Me.ToolBtnDateStart.Text = "ToolStripButton1"
        '
        'TooltxtEnd
        '
        Me.TooltxtEnd.Margin = New System.Windows.Forms.Padding(8, 1, 0, 2)
        Me.TooltxtEnd.Name = "TooltxtEnd"
        Me.TooltxtEnd.Size = New System.Drawing.Size(27, 24)
        Me.TooltxtEnd.Text = "End"
        '
        'TooltxtBoxDateEnd
        '
        Me.TooltxtBoxDateEnd.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TooltxtBoxDateEnd.Name = "TooltxtBoxDateEnd"
        Me.TooltxtBoxDateEnd.Size = New System.Drawing.Size(80, 27)
        Me.TooltxtBoxDateEnd.TextBoxTextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ToolBtnDateEnd
        '
        Me.ToolBtnDateEnd.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolBtnDateEnd.Image = My.Resources.Resources.calendar
        Me.ToolBtnDateEnd.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolBtnDateEnd.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolBtnDateEnd.Name = "ToolBtnDateEnd"
        Me.ToolBtnDateEnd.Size = New System.Drawing.Size(29, 24)
        Me.ToolBtnDateEnd.Text = "ToolStripButton2"
        '
        'TooltxtPrev
        '
        Me.TooltxtPrev.Name = "TooltxtPrev"
        Me.TooltxtPrev.Size = New System.Drawing.Size(52, 24)
        Me.TooltxtPrev.Text = "Previous"
        '
        'TooltxtBoxDay
        '
        Me.TooltxtBoxDay.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TooltxtBoxDay.Name = "TooltxtBoxDay"
        Me.TooltxtBoxDay.Size = New System.Drawing.Size(40, 27)
        Me.TooltxtBoxDay.TextBoxTextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TooltxtDay
        '
        Me.TooltxtDay.Name = "TooltxtDay"
        Me.TooltxtDay.Size = New System.Drawing.Size(32, 24)
        Me.TooltxtDay.Text = "Days"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 27)
        '
        'ToolStripBtnGo
        '
        Me.ToolStripBtnGo.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.ToolStripBtnGo.Image = My.Resources.Resources.forward
        Me.ToolStripBtnGo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripBtnGo.Margin = New System.Windows.Forms.Padding(2, 1, 2, 2)
        Me.ToolStripBtnGo.Name = "ToolStripBtnGo"
        Me.ToolStripBtnGo.Size = New System.Drawing.Size(47, 24)
        Me.ToolStripBtnGo.Text = "Go"
        '
        'ToolStripBtnClear
        '
        Me.ToolStripBtnClear.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripBtnClear.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripBtnClear.Image = CType(resources.GetObject("ToolStripBtnClear.Image"), System.Drawing.Image)
        Me.ToolStripBtnClear.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripBtnClear.Name = "ToolStripBtnClear"
        Me.ToolStripBtnClear.Size = New System.Drawing.Size(38, 24)
        Me.ToolStripBtnClear.Text = "Clear"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 27)
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 27)
        '
        'TooltxtLimitDay
        '
        Me.TooltxtLimitDay.AutoSize = False
        Me.TooltxtLimitDay.ForeColor = System.Drawing.Color.Maroon
        Me.TooltxtLimitDay.Margin = New System.Windows.Forms.Padding(5, 1, 0, 2)
        Me.TooltxtLimitDay.Name = "TooltxtLimitDay"
        Me.TooltxtLimitDay.Size = New System.Drawing.Size(130, 24)
        Me.TooltxtLimitDay.Text = "ToolStripLabel2"
        Me.TooltxtLimitDay.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.ToolCalendarEnd)
        Me.Panel2.Controls.Add(Me.ToolCalendarStart)
        Me.Panel2.Controls.Add(Me.cmbAutoCompleted)
        Me.Panel2.Controls.Add(Me.PictureBox)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 25)
        Me.Panel2.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(800, 325)
        Me.Panel2.TabIndex = 3
        '
        'ToolCalendarEnd
        '
        Me.ToolCalendarEnd.Location = New System.Drawing.Point(298, 0)
        Me.ToolCalendarEnd.Name = "ToolCalendarEnd"
        Me.ToolCalendarEnd.TabIndex = 2
        Me.ToolCalendarEnd.Visible = False
        '
        'ToolCalendarStart
        '
        Me.ToolCalendarStart.Location = New System.Drawing.Point(172, 0)
        Me.ToolCalendarStart.Name = "ToolCalendarStart"
        Me.ToolCalendarStart.TabIndex = 2
        Me.ToolCalendarStart.Visible = False
        '
        'PictureBox
        '
        Me.PictureBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBox.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox.Name = "PictureBox"
        Me.PictureBox.Size = New System.Drawing.Size(800, 325)
        Me.PictureBox.TabIndex = 1
        Me.PictureBox.TabStop = False
        '
        'Timer1
        '
        Me.Timer1.Interval = 300
        '
        'ucNVDRCostAvgAnalysis
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "ucNVDRCostAvgAnalysis"
        Me.Size = New System.Drawing.Size(800, 350)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        CType(Me.PictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents cmbAutoCompleted As System.Windows.Forms.ComboBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents ToolCalendarStart As System.Windows.Forms.MonthCalendar
    Friend WithEvents ToolCalendarEnd As System.Windows.Forms.MonthCalendar
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolSelectMode As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TooltxtStart As System.Windows.Forms.ToolStripLabel
    Friend WithEvents TooltxtBoxDateStart As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ToolBtnDateStart As System.Windows.Forms.ToolStripButton
    Friend WithEvents TooltxtEnd As System.Windows.Forms.ToolStripLabel
    Friend WithEvents TooltxtBoxDateEnd As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ToolBtnDateEnd As System.Windows.Forms.ToolStripButton
    Friend WithEvents TooltxtPrev As System.Windows.Forms.ToolStripLabel
    Friend WithEvents TooltxtBoxDay As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents TooltxtDay As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripBtnGo As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripBtnClear As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TooltxtLimitDay As System.Windows.Forms.ToolStripLabel

End Class
