<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DialogOptions
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.OK_Button = New System.Windows.Forms.Button
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.TabControl_option = New System.Windows.Forms.TabControl
        Me.TabPage_source = New System.Windows.Forms.TabPage
        Me.Panel_source = New System.Windows.Forms.Panel
        Me.TreeView_ALL_source = New System.Windows.Forms.TreeView
        Me.TreeView_source_Customize = New System.Windows.Forms.TreeView
        Me.RadioButton_all = New System.Windows.Forms.RadioButton
        Me.RadioButton_source_customize = New System.Windows.Forms.RadioButton
        Me.TabPage_sector = New System.Windows.Forms.TabPage
        Me.Panel_sector = New System.Windows.Forms.Panel
        Me.TreeView_sector_eng = New System.Windows.Forms.TreeView
        Me.RadioButton_sector_all = New System.Windows.Forms.RadioButton
        Me.RadioButton_sector_customize = New System.Windows.Forms.RadioButton
        Me.TreeView_sector_th = New System.Windows.Forms.TreeView
        Me.TabPage_category = New System.Windows.Forms.TabPage
        Me.Panel_category = New System.Windows.Forms.Panel
        Me.TreeView_category_eng = New System.Windows.Forms.TreeView
        Me.TreeView_category_th = New System.Windows.Forms.TreeView
        Me.RadioButton_category_all = New System.Windows.Forms.RadioButton
        Me.RadioButton_category_customize = New System.Windows.Forms.RadioButton
        Me.TabPage_date = New System.Windows.Forms.TabPage
        Me.Panel_date = New System.Windows.Forms.Panel
        Me.RadioButton_date_Today = New System.Windows.Forms.RadioButton
        Me.NumericUpDown_number = New System.Windows.Forms.NumericUpDown
        Me.ComboBox_time = New System.Windows.Forms.ComboBox
        Me.DateTimePicker_end = New System.Windows.Forms.DateTimePicker
        Me.Label1 = New System.Windows.Forms.Label
        Me.DateTimePicker_start = New System.Windows.Forms.DateTimePicker
        Me.RadioButton_date_previous = New System.Windows.Forms.RadioButton
        Me.RadioButton_date_between = New System.Windows.Forms.RadioButton
        Me.TabPage_highlight = New System.Windows.Forms.TabPage
        Me.Panel_highlight = New System.Windows.Forms.Panel
        Me.TreeView_highlight_eng = New System.Windows.Forms.TreeView
        Me.TreeView_highlight_th = New System.Windows.Forms.TreeView
        Me.SetColorSector = New System.Windows.Forms.Button
        Me.SetColorStock = New System.Windows.Forms.Button
        Me.TextBoxstock = New System.Windows.Forms.TextBox
        Me.ListView_stock = New System.Windows.Forms.ListView
        Me.Stock = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.Label3 = New System.Windows.Forms.Label
        Me.Button_del = New System.Windows.Forms.Button
        Me.Button_add = New System.Windows.Forms.Button
        Me.CheckBox_highlight = New System.Windows.Forms.CheckBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.RadioButton_without_multimedia = New System.Windows.Forms.RadioButton
        Me.RadioButton_with_multimedia = New System.Windows.Forms.RadioButton
        Me.RadioButton_multimedia_only = New System.Windows.Forms.RadioButton
        Me.TableLayoutPanel1.SuspendLayout()
        Me.TabControl_option.SuspendLayout()
        Me.TabPage_source.SuspendLayout()
        Me.Panel_source.SuspendLayout()
        Me.TabPage_sector.SuspendLayout()
        Me.Panel_sector.SuspendLayout()
        Me.TabPage_category.SuspendLayout()
        Me.Panel_category.SuspendLayout()
        Me.TabPage_date.SuspendLayout()
        Me.Panel_date.SuspendLayout()
        CType(Me.NumericUpDown_number, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage_highlight.SuspendLayout()
        Me.Panel_highlight.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(69, 346)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(3, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(76, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Cancel"
        '
        'TabControl_option
        '
        Me.TabControl_option.Controls.Add(Me.TabPage_source)
        Me.TabControl_option.Controls.Add(Me.TabPage_sector)
        Me.TabControl_option.Controls.Add(Me.TabPage_category)
        Me.TabControl_option.Controls.Add(Me.TabPage_date)
        Me.TabControl_option.Controls.Add(Me.TabPage_highlight)
        Me.TabControl_option.Cursor = System.Windows.Forms.Cursors.Hand
        Me.TabControl_option.Dock = System.Windows.Forms.DockStyle.Top
        Me.TabControl_option.Location = New System.Drawing.Point(0, 0)
        Me.TabControl_option.Margin = New System.Windows.Forms.Padding(3, 3, 3, 10)
        Me.TabControl_option.Name = "TabControl_option"
        Me.TabControl_option.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TabControl_option.SelectedIndex = 0
        Me.TabControl_option.Size = New System.Drawing.Size(286, 293)
        Me.TabControl_option.TabIndex = 12
        '
        'TabPage_source
        '
        Me.TabPage_source.Controls.Add(Me.Panel_source)
        Me.TabPage_source.Location = New System.Drawing.Point(4, 22)
        Me.TabPage_source.Name = "TabPage_source"
        Me.TabPage_source.Size = New System.Drawing.Size(278, 267)
        Me.TabPage_source.TabIndex = 0
        Me.TabPage_source.Text = "Source"
        Me.TabPage_source.UseVisualStyleBackColor = True
        '
        'Panel_source
        '
        Me.Panel_source.Controls.Add(Me.TreeView_ALL_source)
        Me.Panel_source.Controls.Add(Me.TreeView_source_Customize)
        Me.Panel_source.Controls.Add(Me.RadioButton_all)
        Me.Panel_source.Controls.Add(Me.RadioButton_source_customize)
        Me.Panel_source.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_source.Location = New System.Drawing.Point(0, 0)
        Me.Panel_source.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel_source.Name = "Panel_source"
        Me.Panel_source.Size = New System.Drawing.Size(278, 267)
        Me.Panel_source.TabIndex = 4
        '
        'TreeView_ALL_source
        '
        Me.TreeView_ALL_source.Location = New System.Drawing.Point(3, 26)
        Me.TreeView_ALL_source.Name = "TreeView_ALL_source"
        Me.TreeView_ALL_source.Size = New System.Drawing.Size(270, 240)
        Me.TreeView_ALL_source.TabIndex = 3
        '
        'TreeView_source_Customize
        '
        Me.TreeView_source_Customize.Location = New System.Drawing.Point(3, 26)
        Me.TreeView_source_Customize.Name = "TreeView_source_Customize"
        Me.TreeView_source_Customize.Size = New System.Drawing.Size(270, 237)
        Me.TreeView_source_Customize.TabIndex = 2
        Me.TreeView_source_Customize.Visible = False
        '
        'RadioButton_all
        '
        Me.RadioButton_all.AutoSize = True
        Me.RadioButton_all.Checked = True
        Me.RadioButton_all.Location = New System.Drawing.Point(80, 3)
        Me.RadioButton_all.Name = "RadioButton_all"
        Me.RadioButton_all.Size = New System.Drawing.Size(36, 17)
        Me.RadioButton_all.TabIndex = 0
        Me.RadioButton_all.TabStop = True
        Me.RadioButton_all.Text = "All"
        Me.RadioButton_all.UseVisualStyleBackColor = True
        '
        'RadioButton_source_customize
        '
        Me.RadioButton_source_customize.AutoSize = True
        Me.RadioButton_source_customize.Location = New System.Drawing.Point(133, 3)
        Me.RadioButton_source_customize.Name = "RadioButton_source_customize"
        Me.RadioButton_source_customize.Size = New System.Drawing.Size(73, 17)
        Me.RadioButton_source_customize.TabIndex = 1
        Me.RadioButton_source_customize.Text = "Customize"
        Me.RadioButton_source_customize.UseVisualStyleBackColor = True
        '
        'TabPage_sector
        '
        Me.TabPage_sector.Controls.Add(Me.Panel_sector)
        Me.TabPage_sector.Location = New System.Drawing.Point(4, 22)
        Me.TabPage_sector.Name = "TabPage_sector"
        Me.TabPage_sector.Size = New System.Drawing.Size(278, 267)
        Me.TabPage_sector.TabIndex = 1
        Me.TabPage_sector.Text = "Sector"
        Me.TabPage_sector.UseVisualStyleBackColor = True
        '
        'Panel_sector
        '
        Me.Panel_sector.Controls.Add(Me.TreeView_sector_eng)
        Me.Panel_sector.Controls.Add(Me.RadioButton_sector_all)
        Me.Panel_sector.Controls.Add(Me.RadioButton_sector_customize)
        Me.Panel_sector.Controls.Add(Me.TreeView_sector_th)
        Me.Panel_sector.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_sector.Location = New System.Drawing.Point(0, 0)
        Me.Panel_sector.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel_sector.Name = "Panel_sector"
        Me.Panel_sector.Size = New System.Drawing.Size(278, 267)
        Me.Panel_sector.TabIndex = 6
        '
        'TreeView_sector_eng
        '
        Me.TreeView_sector_eng.Location = New System.Drawing.Point(3, 23)
        Me.TreeView_sector_eng.Name = "TreeView_sector_eng"
        Me.TreeView_sector_eng.Size = New System.Drawing.Size(270, 240)
        Me.TreeView_sector_eng.TabIndex = 5
        '
        'RadioButton_sector_all
        '
        Me.RadioButton_sector_all.AutoSize = True
        Me.RadioButton_sector_all.Checked = True
        Me.RadioButton_sector_all.Location = New System.Drawing.Point(80, 3)
        Me.RadioButton_sector_all.Name = "RadioButton_sector_all"
        Me.RadioButton_sector_all.Size = New System.Drawing.Size(36, 17)
        Me.RadioButton_sector_all.TabIndex = 2
        Me.RadioButton_sector_all.TabStop = True
        Me.RadioButton_sector_all.Text = "All"
        Me.RadioButton_sector_all.UseVisualStyleBackColor = True
        '
        'RadioButton_sector_customize
        '
        Me.RadioButton_sector_customize.AutoSize = True
        Me.RadioButton_sector_customize.Location = New System.Drawing.Point(133, 3)
        Me.RadioButton_sector_customize.Name = "RadioButton_sector_customize"
        Me.RadioButton_sector_customize.Size = New System.Drawing.Size(73, 17)
        Me.RadioButton_sector_customize.TabIndex = 3
        Me.RadioButton_sector_customize.Text = "Customize"
        Me.RadioButton_sector_customize.UseVisualStyleBackColor = True
        '
        'TreeView_sector_th
        '
        Me.TreeView_sector_th.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.TreeView_sector_th.Location = New System.Drawing.Point(0, 27)
        Me.TreeView_sector_th.Name = "TreeView_sector_th"
        Me.TreeView_sector_th.ShowLines = False
        Me.TreeView_sector_th.ShowRootLines = False
        Me.TreeView_sector_th.Size = New System.Drawing.Size(278, 240)
        Me.TreeView_sector_th.TabIndex = 4
        '
        'TabPage_category
        '
        Me.TabPage_category.Controls.Add(Me.Panel_category)
        Me.TabPage_category.Location = New System.Drawing.Point(4, 22)
        Me.TabPage_category.Name = "TabPage_category"
        Me.TabPage_category.Size = New System.Drawing.Size(278, 267)
        Me.TabPage_category.TabIndex = 2
        Me.TabPage_category.Text = "Category"
        Me.TabPage_category.UseVisualStyleBackColor = True
        '
        'Panel_category
        '
        Me.Panel_category.Controls.Add(Me.TreeView_category_eng)
        Me.Panel_category.Controls.Add(Me.TreeView_category_th)
        Me.Panel_category.Controls.Add(Me.RadioButton_category_all)
        Me.Panel_category.Controls.Add(Me.RadioButton_category_customize)
        Me.Panel_category.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_category.Location = New System.Drawing.Point(0, 0)
        Me.Panel_category.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel_category.Name = "Panel_category"
        Me.Panel_category.Size = New System.Drawing.Size(278, 267)
        Me.Panel_category.TabIndex = 8
        '
        'TreeView_category_eng
        '
        Me.TreeView_category_eng.Location = New System.Drawing.Point(0, 26)
        Me.TreeView_category_eng.Name = "TreeView_category_eng"
        Me.TreeView_category_eng.Size = New System.Drawing.Size(276, 240)
        Me.TreeView_category_eng.TabIndex = 7
        '
        'TreeView_category_th
        '
        Me.TreeView_category_th.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.TreeView_category_th.Location = New System.Drawing.Point(0, 27)
        Me.TreeView_category_th.Name = "TreeView_category_th"
        Me.TreeView_category_th.Size = New System.Drawing.Size(278, 240)
        Me.TreeView_category_th.TabIndex = 6
        '
        'RadioButton_category_all
        '
        Me.RadioButton_category_all.AutoSize = True
        Me.RadioButton_category_all.Checked = True
        Me.RadioButton_category_all.Location = New System.Drawing.Point(80, 3)
        Me.RadioButton_category_all.Name = "RadioButton_category_all"
        Me.RadioButton_category_all.Size = New System.Drawing.Size(36, 17)
        Me.RadioButton_category_all.TabIndex = 4
        Me.RadioButton_category_all.TabStop = True
        Me.RadioButton_category_all.Text = "All"
        Me.RadioButton_category_all.UseVisualStyleBackColor = True
        '
        'RadioButton_category_customize
        '
        Me.RadioButton_category_customize.AutoSize = True
        Me.RadioButton_category_customize.Location = New System.Drawing.Point(133, 3)
        Me.RadioButton_category_customize.Name = "RadioButton_category_customize"
        Me.RadioButton_category_customize.Size = New System.Drawing.Size(73, 17)
        Me.RadioButton_category_customize.TabIndex = 5
        Me.RadioButton_category_customize.Text = "Customize"
        Me.RadioButton_category_customize.UseVisualStyleBackColor = True
        '
        'TabPage_date
        '
        Me.TabPage_date.Controls.Add(Me.Panel_date)
        Me.TabPage_date.Location = New System.Drawing.Point(4, 22)
        Me.TabPage_date.Name = "TabPage_date"
        Me.TabPage_date.Size = New System.Drawing.Size(278, 267)
        Me.TabPage_date.TabIndex = 3
        Me.TabPage_date.Text = "Date"
        Me.TabPage_date.UseVisualStyleBackColor = True
        '
        'Panel_date
        '
        Me.Panel_date.Controls.Add(Me.RadioButton_date_Today)
        Me.Panel_date.Controls.Add(Me.NumericUpDown_number)
        Me.Panel_date.Controls.Add(Me.ComboBox_time)
        Me.Panel_date.Controls.Add(Me.DateTimePicker_end)
        Me.Panel_date.Controls.Add(Me.Label1)
        Me.Panel_date.Controls.Add(Me.DateTimePicker_start)
        Me.Panel_date.Controls.Add(Me.RadioButton_date_previous)
        Me.Panel_date.Controls.Add(Me.RadioButton_date_between)
        Me.Panel_date.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_date.Location = New System.Drawing.Point(0, 0)
        Me.Panel_date.Name = "Panel_date"
        Me.Panel_date.Size = New System.Drawing.Size(278, 267)
        Me.Panel_date.TabIndex = 8
        '
        'RadioButton_date_Today
        '
        Me.RadioButton_date_Today.AutoSize = True
        Me.RadioButton_date_Today.Checked = True
        Me.RadioButton_date_Today.Location = New System.Drawing.Point(8, 22)
        Me.RadioButton_date_Today.Name = "RadioButton_date_Today"
        Me.RadioButton_date_Today.Size = New System.Drawing.Size(85, 17)
        Me.RadioButton_date_Today.TabIndex = 7
        Me.RadioButton_date_Today.TabStop = True
        Me.RadioButton_date_Today.Text = "Current Date"
        Me.RadioButton_date_Today.UseVisualStyleBackColor = True
        '
        'NumericUpDown_number
        '
        Me.NumericUpDown_number.Enabled = False
        Me.NumericUpDown_number.Location = New System.Drawing.Point(81, 119)
        Me.NumericUpDown_number.Name = "NumericUpDown_number"
        Me.NumericUpDown_number.Size = New System.Drawing.Size(37, 20)
        Me.NumericUpDown_number.TabIndex = 6
        Me.NumericUpDown_number.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'ComboBox_time
        '
        Me.ComboBox_time.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_time.Enabled = False
        Me.ComboBox_time.FormattingEnabled = True
        Me.ComboBox_time.Items.AddRange(New Object() {"Hour(s)", "Day(s)", "Month(s)"})
        Me.ComboBox_time.Location = New System.Drawing.Point(117, 119)
        Me.ComboBox_time.Name = "ComboBox_time"
        Me.ComboBox_time.Size = New System.Drawing.Size(78, 21)
        Me.ComboBox_time.TabIndex = 5
        '
        'DateTimePicker_end
        '
        Me.DateTimePicker_end.CustomFormat = "dd/MM/yy"
        Me.DateTimePicker_end.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DateTimePicker_end.Location = New System.Drawing.Point(144, 84)
        Me.DateTimePicker_end.Name = "DateTimePicker_end"
        Me.DateTimePicker_end.Size = New System.Drawing.Size(82, 20)
        Me.DateTimePicker_end.TabIndex = 4
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(114, 87)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(25, 13)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "and"
        '
        'DateTimePicker_start
        '
        Me.DateTimePicker_start.CustomFormat = "dd/MM/yy"
        Me.DateTimePicker_start.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DateTimePicker_start.Location = New System.Drawing.Point(26, 84)
        Me.DateTimePicker_start.Name = "DateTimePicker_start"
        Me.DateTimePicker_start.Size = New System.Drawing.Size(83, 20)
        Me.DateTimePicker_start.TabIndex = 2
        '
        'RadioButton_date_previous
        '
        Me.RadioButton_date_previous.AutoSize = True
        Me.RadioButton_date_previous.Location = New System.Drawing.Point(9, 121)
        Me.RadioButton_date_previous.Name = "RadioButton_date_previous"
        Me.RadioButton_date_previous.Size = New System.Drawing.Size(66, 17)
        Me.RadioButton_date_previous.TabIndex = 1
        Me.RadioButton_date_previous.Text = "Previous"
        Me.RadioButton_date_previous.UseVisualStyleBackColor = True
        '
        'RadioButton_date_between
        '
        Me.RadioButton_date_between.AutoSize = True
        Me.RadioButton_date_between.Location = New System.Drawing.Point(8, 56)
        Me.RadioButton_date_between.Name = "RadioButton_date_between"
        Me.RadioButton_date_between.Size = New System.Drawing.Size(67, 17)
        Me.RadioButton_date_between.TabIndex = 0
        Me.RadioButton_date_between.Text = "Between"
        Me.RadioButton_date_between.UseVisualStyleBackColor = True
        '
        'TabPage_highlight
        '
        Me.TabPage_highlight.Controls.Add(Me.Panel_highlight)
        Me.TabPage_highlight.Location = New System.Drawing.Point(4, 22)
        Me.TabPage_highlight.Name = "TabPage_highlight"
        Me.TabPage_highlight.Size = New System.Drawing.Size(278, 267)
        Me.TabPage_highlight.TabIndex = 4
        Me.TabPage_highlight.Text = "HighLight"
        Me.TabPage_highlight.UseVisualStyleBackColor = True
        '
        'Panel_highlight
        '
        Me.Panel_highlight.Controls.Add(Me.TreeView_highlight_eng)
        Me.Panel_highlight.Controls.Add(Me.TreeView_highlight_th)
        Me.Panel_highlight.Controls.Add(Me.SetColorSector)
        Me.Panel_highlight.Controls.Add(Me.SetColorStock)
        Me.Panel_highlight.Controls.Add(Me.TextBoxstock)
        Me.Panel_highlight.Controls.Add(Me.ListView_stock)
        Me.Panel_highlight.Controls.Add(Me.Label3)
        Me.Panel_highlight.Controls.Add(Me.Button_del)
        Me.Panel_highlight.Controls.Add(Me.Button_add)
        Me.Panel_highlight.Controls.Add(Me.CheckBox_highlight)
        Me.Panel_highlight.Controls.Add(Me.Label2)
        Me.Panel_highlight.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_highlight.Location = New System.Drawing.Point(0, 0)
        Me.Panel_highlight.Name = "Panel_highlight"
        Me.Panel_highlight.Size = New System.Drawing.Size(278, 267)
        Me.Panel_highlight.TabIndex = 16
        '
        'TreeView_highlight_eng
        '
        Me.TreeView_highlight_eng.CheckBoxes = True
        Me.TreeView_highlight_eng.Location = New System.Drawing.Point(0, 158)
        Me.TreeView_highlight_eng.Name = "TreeView_highlight_eng"
        Me.TreeView_highlight_eng.Size = New System.Drawing.Size(276, 108)
        Me.TreeView_highlight_eng.TabIndex = 15
        '
        'TreeView_highlight_th
        '
        Me.TreeView_highlight_th.CheckBoxes = True
        Me.TreeView_highlight_th.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.TreeView_highlight_th.Location = New System.Drawing.Point(0, 159)
        Me.TreeView_highlight_th.Name = "TreeView_highlight_th"
        Me.TreeView_highlight_th.Size = New System.Drawing.Size(278, 108)
        Me.TreeView_highlight_th.TabIndex = 14
        '
        'SetColorSector
        '
        Me.SetColorSector.Location = New System.Drawing.Point(43, 132)
        Me.SetColorSector.Name = "SetColorSector"
        Me.SetColorSector.Size = New System.Drawing.Size(40, 23)
        Me.SetColorSector.TabIndex = 13
        Me.SetColorSector.Text = "Color"
        Me.SetColorSector.UseVisualStyleBackColor = True
        '
        'SetColorStock
        '
        Me.SetColorStock.Location = New System.Drawing.Point(40, 3)
        Me.SetColorStock.Name = "SetColorStock"
        Me.SetColorStock.Size = New System.Drawing.Size(40, 23)
        Me.SetColorStock.TabIndex = 12
        Me.SetColorStock.Text = "Color"
        Me.SetColorStock.UseVisualStyleBackColor = True
        '
        'TextBoxstock
        '
        Me.TextBoxstock.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.TextBoxstock.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.TextBoxstock.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBoxstock.Location = New System.Drawing.Point(84, 5)
        Me.TextBoxstock.Name = "TextBoxstock"
        Me.TextBoxstock.Size = New System.Drawing.Size(96, 20)
        Me.TextBoxstock.TabIndex = 11
        '
        'ListView_stock
        '
        Me.ListView_stock.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.Stock})
        Me.ListView_stock.FullRowSelect = True
        Me.ListView_stock.GridLines = True
        Me.ListView_stock.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.ListView_stock.Location = New System.Drawing.Point(3, 32)
        Me.ListView_stock.Name = "ListView_stock"
        Me.ListView_stock.Size = New System.Drawing.Size(190, 98)
        Me.ListView_stock.TabIndex = 10
        Me.ListView_stock.UseCompatibleStateImageBehavior = False
        Me.ListView_stock.View = System.Windows.Forms.View.Details
        '
        'Stock
        '
        Me.Stock.Width = 185
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(3, 137)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(38, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Sector"
        '
        'Button_del
        '
        Me.Button_del.Location = New System.Drawing.Point(222, 3)
        Me.Button_del.Name = "Button_del"
        Me.Button_del.Size = New System.Drawing.Size(55, 23)
        Me.Button_del.TabIndex = 4
        Me.Button_del.Text = "Remove"
        Me.Button_del.UseVisualStyleBackColor = True
        '
        'Button_add
        '
        Me.Button_add.Location = New System.Drawing.Point(184, 3)
        Me.Button_add.Name = "Button_add"
        Me.Button_add.Size = New System.Drawing.Size(36, 23)
        Me.Button_add.TabIndex = 3
        Me.Button_add.Text = "Add"
        Me.Button_add.UseVisualStyleBackColor = True
        '
        'CheckBox_highlight
        '
        Me.CheckBox_highlight.AutoSize = True
        Me.CheckBox_highlight.Checked = True
        Me.CheckBox_highlight.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox_highlight.Location = New System.Drawing.Point(199, 32)
        Me.CheckBox_highlight.Name = "CheckBox_highlight"
        Me.CheckBox_highlight.Size = New System.Drawing.Size(65, 17)
        Me.CheckBox_highlight.TabIndex = 1
        Me.CheckBox_highlight.Text = "Enabled"
        Me.CheckBox_highlight.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(3, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(35, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Stock"
        '
        'RadioButton_without_multimedia
        '
        Me.RadioButton_without_multimedia.AutoSize = True
        Me.RadioButton_without_multimedia.Cursor = System.Windows.Forms.Cursors.Hand
        Me.RadioButton_without_multimedia.Location = New System.Drawing.Point(8, 320)
        Me.RadioButton_without_multimedia.Name = "RadioButton_without_multimedia"
        Me.RadioButton_without_multimedia.Size = New System.Drawing.Size(115, 17)
        Me.RadioButton_without_multimedia.TabIndex = 15
        Me.RadioButton_without_multimedia.Text = "Without Multimedia"
        Me.RadioButton_without_multimedia.UseVisualStyleBackColor = True
        '
        'RadioButton_with_multimedia
        '
        Me.RadioButton_with_multimedia.AutoSize = True
        Me.RadioButton_with_multimedia.Checked = True
        Me.RadioButton_with_multimedia.Cursor = System.Windows.Forms.Cursors.Hand
        Me.RadioButton_with_multimedia.Location = New System.Drawing.Point(8, 297)
        Me.RadioButton_with_multimedia.Name = "RadioButton_with_multimedia"
        Me.RadioButton_with_multimedia.Size = New System.Drawing.Size(100, 17)
        Me.RadioButton_with_multimedia.TabIndex = 13
        Me.RadioButton_with_multimedia.TabStop = True
        Me.RadioButton_with_multimedia.Text = "With Multimedia"
        Me.RadioButton_with_multimedia.UseVisualStyleBackColor = True
        '
        'RadioButton_multimedia_only
        '
        Me.RadioButton_multimedia_only.AutoSize = True
        Me.RadioButton_multimedia_only.Cursor = System.Windows.Forms.Cursors.Hand
        Me.RadioButton_multimedia_only.Location = New System.Drawing.Point(141, 297)
        Me.RadioButton_multimedia_only.Name = "RadioButton_multimedia_only"
        Me.RadioButton_multimedia_only.Size = New System.Drawing.Size(99, 17)
        Me.RadioButton_multimedia_only.TabIndex = 14
        Me.RadioButton_multimedia_only.Text = "Multimedia Only"
        Me.RadioButton_multimedia_only.UseVisualStyleBackColor = True
        '
        'DialogOptions
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(286, 386)
        Me.Controls.Add(Me.TabControl_option)
        Me.Controls.Add(Me.RadioButton_without_multimedia)
        Me.Controls.Add(Me.RadioButton_with_multimedia)
        Me.Controls.Add(Me.RadioButton_multimedia_only)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DialogOptions"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "News - Options"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TabControl_option.ResumeLayout(False)
        Me.TabPage_source.ResumeLayout(False)
        Me.Panel_source.ResumeLayout(False)
        Me.Panel_source.PerformLayout()
        Me.TabPage_sector.ResumeLayout(False)
        Me.Panel_sector.ResumeLayout(False)
        Me.Panel_sector.PerformLayout()
        Me.TabPage_category.ResumeLayout(False)
        Me.Panel_category.ResumeLayout(False)
        Me.Panel_category.PerformLayout()
        Me.TabPage_date.ResumeLayout(False)
        Me.Panel_date.ResumeLayout(False)
        Me.Panel_date.PerformLayout()
        CType(Me.NumericUpDown_number, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage_highlight.ResumeLayout(False)
        Me.Panel_highlight.ResumeLayout(False)
        Me.Panel_highlight.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents TabControl_option As System.Windows.Forms.TabControl
    Friend WithEvents TabPage_source As System.Windows.Forms.TabPage
    Friend WithEvents TreeView_ALL_source As System.Windows.Forms.TreeView
    Friend WithEvents TreeView_source_Customize As System.Windows.Forms.TreeView
    Friend WithEvents RadioButton_all As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton_source_customize As System.Windows.Forms.RadioButton
    Friend WithEvents TabPage_sector As System.Windows.Forms.TabPage
    Friend WithEvents RadioButton_sector_all As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton_sector_customize As System.Windows.Forms.RadioButton
    Friend WithEvents TreeView_sector_th As System.Windows.Forms.TreeView
    Friend WithEvents TabPage_category As System.Windows.Forms.TabPage
    Friend WithEvents TreeView_category_eng As System.Windows.Forms.TreeView
    Friend WithEvents TreeView_category_th As System.Windows.Forms.TreeView
    Friend WithEvents RadioButton_category_all As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton_category_customize As System.Windows.Forms.RadioButton
    Friend WithEvents TabPage_date As System.Windows.Forms.TabPage
    Friend WithEvents RadioButton_date_Today As System.Windows.Forms.RadioButton
    Friend WithEvents NumericUpDown_number As System.Windows.Forms.NumericUpDown
    Friend WithEvents ComboBox_time As System.Windows.Forms.ComboBox
    Friend WithEvents DateTimePicker_end As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents DateTimePicker_start As System.Windows.Forms.DateTimePicker
    Friend WithEvents RadioButton_date_previous As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton_date_between As System.Windows.Forms.RadioButton
    Friend WithEvents TabPage_highlight As System.Windows.Forms.TabPage
    Friend WithEvents TreeView_highlight_eng As System.Windows.Forms.TreeView
    Friend WithEvents TreeView_highlight_th As System.Windows.Forms.TreeView
    Friend WithEvents SetColorSector As System.Windows.Forms.Button
    Friend WithEvents SetColorStock As System.Windows.Forms.Button
    Friend WithEvents TextBoxstock As System.Windows.Forms.TextBox
    Friend WithEvents ListView_stock As System.Windows.Forms.ListView
    Friend WithEvents Stock As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Button_del As System.Windows.Forms.Button
    Friend WithEvents Button_add As System.Windows.Forms.Button
    Friend WithEvents CheckBox_highlight As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents RadioButton_without_multimedia As RadioButton
    Friend WithEvents RadioButton_with_multimedia As RadioButton
    Friend WithEvents RadioButton_multimedia_only As RadioButton
    Friend WithEvents Panel_source As Panel
    Friend WithEvents Panel_category As Panel
    Friend WithEvents Panel_sector As Panel
    Friend WithEvents Panel_highlight As Panel
    Friend WithEvents Panel_date As Panel
    Friend WithEvents TreeView_sector_eng As TreeView
End Class
