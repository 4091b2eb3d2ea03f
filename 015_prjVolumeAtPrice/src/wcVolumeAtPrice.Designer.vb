<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class wcVolumeAtPrice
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(wcVolumeAtPrice))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.pnlTopMenu = New System.Windows.Forms.Panel()
        Me.pnlTopRightMenu = New System.Windows.Forms.Panel()
        Me.tsTopRightMenu = New System.Windows.Forms.ToolStrip()
        Me.tslblMode = New System.Windows.Forms.ToolStripLabel()
        Me.tscmbMode = New System.Windows.Forms.ToolStripComboBox()
        Me.tsSeparatorBeforeStart = New System.Windows.Forms.ToolStripSeparator()
        Me.tslblStartDate = New System.Windows.Forms.ToolStripLabel()
        Me.tstxtStartDate = New System.Windows.Forms.ToolStripTextBox()
        Me.tsbtnStartDate = New System.Windows.Forms.ToolStripButton()
        Me.tslblEndDate = New System.Windows.Forms.ToolStripLabel()
        Me.tstxtEnddate = New System.Windows.Forms.ToolStripTextBox()
        Me.tsbtnEndDate = New System.Windows.Forms.ToolStripButton()
        Me.tsSeparatorBeforePrevious = New System.Windows.Forms.ToolStripSeparator()
        Me.tslblPrevious = New System.Windows.Forms.ToolStripLabel()
        Me.tstxtInterval = New System.Windows.Forms.ToolStripTextBox()
        Me.tslblDays = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbtnGo = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tslblDesc = New System.Windows.Forms.ToolStripLabel()
        Me.tsTextBoxPeriod = New System.Windows.Forms.ToolStripTextBox()
        Me.lbGroupPeriod = New System.Windows.Forms.ToolStripLabel()
        Me.tsComboxGroupPrice = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsButtonExpand = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.pnlTopLeftMenu = New System.Windows.Forms.Panel()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.mcStartDate = New System.Windows.Forms.MonthCalendar()
        Me.mcEndDate = New System.Windows.Forms.MonthCalendar()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.pnlTopMenu.SuspendLayout()
        Me.pnlTopRightMenu.SuspendLayout()
        Me.tsTopRightMenu.SuspendLayout()
        Me.pnlTopLeftMenu.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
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
        'pnlTopMenu
        '
        Me.pnlTopMenu.Controls.Add(Me.pnlTopRightMenu)
        Me.pnlTopMenu.Controls.Add(Me.pnlTopLeftMenu)
        Me.pnlTopMenu.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTopMenu.Location = New System.Drawing.Point(0, 0)
        Me.pnlTopMenu.Name = "pnlTopMenu"
        Me.pnlTopMenu.Size = New System.Drawing.Size(1375, 25)
        Me.pnlTopMenu.TabIndex = 21
        Me.pnlTopMenu.Visible = False
        '
        'pnlTopRightMenu
        '
        Me.pnlTopRightMenu.Controls.Add(Me.tsTopRightMenu)
        Me.pnlTopRightMenu.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlTopRightMenu.Location = New System.Drawing.Point(106, 0)
        Me.pnlTopRightMenu.Name = "pnlTopRightMenu"
        Me.pnlTopRightMenu.Size = New System.Drawing.Size(1269, 25)
        Me.pnlTopRightMenu.TabIndex = 22
        '
        'tsTopRightMenu
        '
        Me.tsTopRightMenu.BackColor = System.Drawing.SystemColors.Control
        Me.tsTopRightMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tslblMode, Me.tscmbMode, Me.tsSeparatorBeforeStart, Me.tslblStartDate, Me.tstxtStartDate, Me.tsbtnStartDate, Me.tslblEndDate, Me.tstxtEnddate, Me.tsbtnEndDate, Me.tsSeparatorBeforePrevious, Me.tslblPrevious, Me.tstxtInterval, Me.tslblDays, Me.ToolStripSeparator3, Me.tsbtnGo, Me.ToolStripSeparator1, Me.tslblDesc, Me.tsTextBoxPeriod, Me.lbGroupPeriod, Me.tsComboxGroupPrice, Me.ToolStripSeparator4, Me.tsButtonExpand, Me.ToolStripSeparator2})
        Me.tsTopRightMenu.Location = New System.Drawing.Point(0, 0)
        Me.tsTopRightMenu.Name = "tsTopRightMenu"
        Me.tsTopRightMenu.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.tsTopRightMenu.Size = New System.Drawing.Size(1269, 25)
        Me.tsTopRightMenu.TabIndex = 0
        '
        'tslblMode
        '
        Me.tslblMode.BackColor = System.Drawing.Color.Transparent
        Me.tslblMode.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.tslblMode.Name = "tslblMode"
        Me.tslblMode.Size = New System.Drawing.Size(40, 22)
        Me.tslblMode.Text = "Mode :"
        '
        'tscmbMode
        '
        Me.tscmbMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.tscmbMode.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.tscmbMode.Name = "tscmbMode"
        Me.tscmbMode.Size = New System.Drawing.Size(75, 25)
        Me.tscmbMode.ToolTipText = "Select Mode"
        '
        'tsSeparatorBeforeStart
        '
        Me.tsSeparatorBeforeStart.Name = "tsSeparatorBeforeStart"
        Me.tsSeparatorBeforeStart.Size = New System.Drawing.Size(6, 25)
        '
        'tslblStartDate
        '
        Me.tslblStartDate.BackColor = System.Drawing.Color.Transparent
        Me.tslblStartDate.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.tslblStartDate.Name = "tslblStartDate"
        Me.tslblStartDate.Size = New System.Drawing.Size(38, 22)
        Me.tslblStartDate.Text = "Start :"
        '
        'tstxtStartDate
        '
        Me.tstxtStartDate.Name = "tstxtStartDate"
        Me.tstxtStartDate.ReadOnly = True
        Me.tstxtStartDate.Size = New System.Drawing.Size(60, 25)
        Me.tstxtStartDate.Text = "strStartDate"
        Me.tstxtStartDate.ToolTipText = "Start Date"
        '
        'tsbtnStartDate
        '
        Me.tsbtnStartDate.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbtnStartDate.Image = CType(resources.GetObject("tsbtnStartDate.Image"), System.Drawing.Image)
        Me.tsbtnStartDate.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbtnStartDate.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnStartDate.Name = "tsbtnStartDate"
        Me.tsbtnStartDate.Size = New System.Drawing.Size(25, 22)
        Me.tsbtnStartDate.Text = "..."
        Me.tsbtnStartDate.ToolTipText = "Select Start Date..."
        '
        'tslblEndDate
        '
        Me.tslblEndDate.BackColor = System.Drawing.Color.Transparent
        Me.tslblEndDate.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.tslblEndDate.Name = "tslblEndDate"
        Me.tslblEndDate.Size = New System.Drawing.Size(32, 22)
        Me.tslblEndDate.Text = "End :"
        '
        'tstxtEnddate
        '
        Me.tstxtEnddate.Name = "tstxtEnddate"
        Me.tstxtEnddate.ReadOnly = True
        Me.tstxtEnddate.Size = New System.Drawing.Size(60, 25)
        Me.tstxtEnddate.Text = "strEndDate"
        Me.tstxtEnddate.ToolTipText = "End Date"
        '
        'tsbtnEndDate
        '
        Me.tsbtnEndDate.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbtnEndDate.Image = CType(resources.GetObject("tsbtnEndDate.Image"), System.Drawing.Image)
        Me.tsbtnEndDate.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbtnEndDate.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnEndDate.Name = "tsbtnEndDate"
        Me.tsbtnEndDate.Size = New System.Drawing.Size(25, 22)
        Me.tsbtnEndDate.Text = "..."
        Me.tsbtnEndDate.ToolTipText = "Select End Date..."
        '
        'tsSeparatorBeforePrevious
        '
        Me.tsSeparatorBeforePrevious.Name = "tsSeparatorBeforePrevious"
        Me.tsSeparatorBeforePrevious.Size = New System.Drawing.Size(6, 25)
        '
        'tslblPrevious
        '
        Me.tslblPrevious.BackColor = System.Drawing.Color.Transparent
        Me.tslblPrevious.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.tslblPrevious.Name = "tslblPrevious"
        Me.tslblPrevious.Size = New System.Drawing.Size(55, 22)
        Me.tslblPrevious.Text = "Previous :"
        '
        'tstxtInterval
        '
        Me.tstxtInterval.BackColor = System.Drawing.Color.FromArgb(192, 255, 192)
        Me.tstxtInterval.MaxLength = 5
        Me.tstxtInterval.Name = "tstxtInterval"
        Me.tstxtInterval.Size = New System.Drawing.Size(25, 25)
        Me.tstxtInterval.Text = "strInterval"
        '
        'tslblDays
        '
        Me.tslblDays.BackColor = System.Drawing.Color.Transparent
        Me.tslblDays.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.tslblDays.Name = "tslblDays"
        Me.tslblDays.Size = New System.Drawing.Size(39, 22)
        Me.tslblDays.Text = "Day(s)"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'tsbtnGo
        '
        Me.tsbtnGo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.tsbtnGo.Image = CType(resources.GetObject("tsbtnGo.Image"), System.Drawing.Image)
        Me.tsbtnGo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnGo.Name = "tsbtnGo"
        Me.tsbtnGo.Size = New System.Drawing.Size(43, 22)
        Me.tsbtnGo.Text = "GO"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'tslblDesc
        '
        Me.tslblDesc.ForeColor = System.Drawing.Color.Red
        Me.tslblDesc.Name = "tslblDesc"
        Me.tslblDesc.Size = New System.Drawing.Size(75, 22)
        Me.tslblDesc.Text = "[Description]"
        '
        'tsTextBoxPeriod
        '
        Me.tsTextBoxPeriod.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsTextBoxPeriod.MaxLength = 5
        Me.tsTextBoxPeriod.Name = "tsTextBoxPeriod"
        Me.tsTextBoxPeriod.Size = New System.Drawing.Size(40, 25)
        Me.tsTextBoxPeriod.Text = "1"
        '
        'lbGroupPeriod
        '
        Me.lbGroupPeriod.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.lbGroupPeriod.Name = "lbGroupPeriod"
        Me.lbGroupPeriod.Size = New System.Drawing.Size(78, 22)
        Me.lbGroupPeriod.Text = "Spread Price :"
        '
        'tsComboxGroupPrice
        '
        Me.tsComboxGroupPrice.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsComboxGroupPrice.AutoSize = False
        Me.tsComboxGroupPrice.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.tsComboxGroupPrice.Items.AddRange(New Object() {"UnGroup", "Group By Price"})
        Me.tsComboxGroupPrice.Name = "tsComboxGroupPrice"
        Me.tsComboxGroupPrice.Size = New System.Drawing.Size(110, 23)
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 25)
        '
        'tsButtonExpand
        '
        Me.tsButtonExpand.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsButtonExpand.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.tsButtonExpand.Image = My.Resources.ZoomIn
        Me.tsButtonExpand.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsButtonExpand.Name = "tsButtonExpand"
        Me.tsButtonExpand.Size = New System.Drawing.Size(67, 22)
        Me.tsButtonExpand.Text = "Expand"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'pnlTopLeftMenu
        '
        Me.pnlTopLeftMenu.Controls.Add(Me.ComboBox1)
        Me.pnlTopLeftMenu.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlTopLeftMenu.Location = New System.Drawing.Point(0, 0)
        Me.pnlTopLeftMenu.Name = "pnlTopLeftMenu"
        Me.pnlTopLeftMenu.Size = New System.Drawing.Size(106, 25)
        Me.pnlTopLeftMenu.TabIndex = 22
        '
        'ComboBox1
        '
        Me.ComboBox1.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.ComboBox1.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.ComboBox1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Location = New System.Drawing.Point(4, 2)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(100, 21)
        Me.ComboBox1.TabIndex = 22
        '
        'mcStartDate
        '
        Me.mcStartDate.FirstDayOfWeek = System.Windows.Forms.Day.Sunday
        Me.mcStartDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.mcStartDate.Location = New System.Drawing.Point(196, 25)
        Me.mcStartDate.MaxSelectionCount = 1
        Me.mcStartDate.Name = "mcStartDate"
        Me.mcStartDate.TabIndex = 22
        Me.mcStartDate.Visible = False
        '
        'mcEndDate
        '
        Me.mcEndDate.FirstDayOfWeek = System.Windows.Forms.Day.Sunday
        Me.mcEndDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.mcEndDate.Location = New System.Drawing.Point(304, 25)
        Me.mcEndDate.MaxSelectionCount = 1
        Me.mcEndDate.Name = "mcEndDate"
        Me.mcEndDate.TabIndex = 23
        Me.mcEndDate.Visible = False
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.Black
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBox1.Location = New System.Drawing.Point(0, 25)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(1375, 741)
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'wcVolumeAtPrice
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.mcEndDate)
        Me.Controls.Add(Me.mcStartDate)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.pnlTopMenu)
        Me.Name = "wcVolumeAtPrice"
        Me.Size = New System.Drawing.Size(1375, 766)
        Me.pnlTopMenu.ResumeLayout(False)
        Me.pnlTopRightMenu.ResumeLayout(False)
        Me.pnlTopRightMenu.PerformLayout()
        Me.tsTopRightMenu.ResumeLayout(False)
        Me.tsTopRightMenu.PerformLayout()
        Me.pnlTopLeftMenu.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox


    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip

    Friend WithEvents pnlTopMenu As System.Windows.Forms.Panel
    Friend WithEvents pnlTopLeftMenu As System.Windows.Forms.Panel
    Friend WithEvents pnlTopRightMenu As System.Windows.Forms.Panel
    Friend WithEvents tsTopRightMenu As System.Windows.Forms.ToolStrip
    Friend WithEvents tslblMode As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tscmbMode As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents tsSeparatorBeforeStart As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents tslblStartDate As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tslblEndDate As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tstxtEnddate As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents tsSeparatorBeforePrevious As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tslblPrevious As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tstxtInterval As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents tslblDays As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbtnGo As System.Windows.Forms.ToolStripButton
    Friend WithEvents mcStartDate As System.Windows.Forms.MonthCalendar
    Friend WithEvents tsbtnStartDate As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbtnEndDate As System.Windows.Forms.ToolStripButton
    Friend WithEvents mcEndDate As System.Windows.Forms.MonthCalendar
    Friend WithEvents tstxtStartDate As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tslblDesc As System.Windows.Forms.ToolStripLabel
    Friend WithEvents lbGroupPeriod As System.Windows.Forms.ToolStripLabel
    Public WithEvents tsTextBoxPeriod As System.Windows.Forms.ToolStripTextBox
    Public WithEvents tsComboxGroupPrice As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents tsButtonExpand As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
End Class
