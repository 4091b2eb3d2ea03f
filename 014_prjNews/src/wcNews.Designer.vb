Partial Class wcNews
    Inherits System.Windows.Forms.UserControl

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(wcNews))
        Me.GroupBox_option = New System.Windows.Forms.GroupBox
        Me.Box_searchsymbol = New System.Windows.Forms.TextBox
        Me.TextBox_search = New System.Windows.Forms.TextBox
        Me.Button_option = New System.Windows.Forms.Button
        Me.Button_language = New System.Windows.Forms.Button
        Me.Button_search = New System.Windows.Forms.Button
        Me.GroupBox_option2 = New System.Windows.Forms.GroupBox
        Me.Button_last = New System.Windows.Forms.Button
        Me.Button_next = New System.Windows.Forms.Button
        Me.Button_previous = New System.Windows.Forms.Button
        Me.Button_first = New System.Windows.Forms.Button
        Me.Button_reset = New System.Windows.Forms.Button
        Me.Label_date = New System.Windows.Forms.Label
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog
        Me.PanelTop = New System.Windows.Forms.Panel
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.ListView_news = New System.Windows.Forms.ListView
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPageNews = New System.Windows.Forms.TabPage
        Me.PanelNews = New System.Windows.Forms.Panel
        Me.pnlNewsContent = New System.Windows.Forms.Panel
        Me.Button2 = New System.Windows.Forms.Button
        Me.Button1 = New System.Windows.Forms.Button
        Me.tpColumnist = New System.Windows.Forms.TabPage
        Me.pnlColumnistContent = New System.Windows.Forms.Panel
        Me.ProgressBarColumnist = New System.Windows.Forms.ProgressBar
        Me.tcColumnist = New System.Windows.Forms.TabControl
        Me.pnlColumnistButtom = New System.Windows.Forms.Panel
        Me.lblColumnistButtom = New System.Windows.Forms.Label
        Me.pnlColumnistTop = New System.Windows.Forms.Panel
        Me.lblColumnistTop = New System.Windows.Forms.Label
        Me.btnRefresh = New System.Windows.Forms.Button
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.btnReset = New System.Windows.Forms.Button
        Me.RSSFeeds = New System.Windows.Forms.TabPage
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.ListViewRSS = New System.Windows.Forms.ListView
        Me.ColumnHeader4 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.TreeViewRSS = New System.Windows.Forms.TreeView
        Me.ToolStripRSS = New System.Windows.Forms.ToolStrip
        Me.ToolStripManageGroup = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.tsSettingRSS = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripComboBox1 = New System.Windows.Forms.ToolStripComboBox
        Me.DefaultRSS = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel
        Me.tpBCSNews = New System.Windows.Forms.TabPage
        Me.pnlBCSNews = New System.Windows.Forms.Panel
        Me.lvBCSNews = New System.Windows.Forms.ListView
        Me.ColumnHeader5 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader6 = New System.Windows.Forms.ColumnHeader
        Me.ImageList2 = New System.Windows.Forms.ImageList(Me.components)
        Me.tpTradeLineOrderLog = New System.Windows.Forms.TabPage
        Me.pnlTradLine = New System.Windows.Forms.Panel
        Me.lvTradeLineOrderLog = New System.Windows.Forms.ListView
        Me.ColumnHeader7 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader8 = New System.Windows.Forms.ColumnHeader
        Me.tpPRPremiumNews = New System.Windows.Forms.TabPage
        Me.pnlStockInsight = New System.Windows.Forms.Panel
        Me.pnlRealStockInsight = New System.Windows.Forms.Panel
        Me.btnRefreshStockInsight = New System.Windows.Forms.Button
        Me.pnlLoading = New System.Windows.Forms.Panel
        Me.pnlProgressBar = New System.Windows.Forms.Panel
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.pnlButtonHide = New System.Windows.Forms.Panel
        Me.btnHideStockInsight = New System.Windows.Forms.Button
        Me.pnlTopStockInsight = New System.Windows.Forms.Panel
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.UpdateRSS = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.RemoveRSS = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextMenuGroup = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.UpdateAllRSS = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.RemoveRSSGroup = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolTipFirst = New System.Windows.Forms.ToolTip(Me.components)
        Me.ToolTipPrev = New System.Windows.Forms.ToolTip(Me.components)
        Me.ToolTipNext = New System.Windows.Forms.ToolTip(Me.components)
        Me.ToolTipLast = New System.Windows.Forms.ToolTip(Me.components)
        Me.ToolTipReset = New System.Windows.Forms.ToolTip(Me.components)
        Me.ToolTipOptions = New System.Windows.Forms.ToolTip(Me.components)
        Me.ToolTipLanguage = New System.Windows.Forms.ToolTip(Me.components)
        Me.GroupBox_option.SuspendLayout()
        Me.GroupBox_option2.SuspendLayout()
        Me.PanelTop.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPageNews.SuspendLayout()
        Me.PanelNews.SuspendLayout()
        Me.pnlNewsContent.SuspendLayout()
        Me.tpColumnist.SuspendLayout()
        Me.pnlColumnistContent.SuspendLayout()
        Me.pnlColumnistButtom.SuspendLayout()
        Me.pnlColumnistTop.SuspendLayout()
        Me.RSSFeeds.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.ToolStripRSS.SuspendLayout()
        Me.tpBCSNews.SuspendLayout()
        Me.pnlBCSNews.SuspendLayout()
        Me.tpTradeLineOrderLog.SuspendLayout()
        Me.pnlTradLine.SuspendLayout()
        Me.pnlStockInsight.SuspendLayout()
        Me.pnlRealStockInsight.SuspendLayout()
        Me.pnlLoading.SuspendLayout()
        Me.pnlProgressBar.SuspendLayout()
        Me.pnlButtonHide.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.ContextMenuGroup.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox_option
        '
        Me.GroupBox_option.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox_option.Controls.Add(Me.Box_searchsymbol)
        Me.GroupBox_option.Controls.Add(Me.TextBox_search)
        Me.GroupBox_option.Controls.Add(Me.Button_option)
        Me.GroupBox_option.Controls.Add(Me.Button_language)
        Me.GroupBox_option.Controls.Add(Me.Button_search)
        Me.GroupBox_option.Dock = System.Windows.Forms.DockStyle.Left
        Me.GroupBox_option.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.GroupBox_option.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox_option.Margin = New System.Windows.Forms.Padding(0)
        Me.GroupBox_option.Name = "GroupBox_option"
        Me.GroupBox_option.Size = New System.Drawing.Size(403, 36)
        Me.GroupBox_option.TabIndex = 0
        Me.GroupBox_option.TabStop = False
        '
        'Box_searchsymbol
        '
        Me.Box_searchsymbol.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.Box_searchsymbol.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.Box_searchsymbol.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Box_searchsymbol.Location = New System.Drawing.Point(0, 12)
        Me.Box_searchsymbol.Name = "Box_searchsymbol"
        Me.Box_searchsymbol.Size = New System.Drawing.Size(100, 20)
        Me.Box_searchsymbol.TabIndex = 8
        Me.Box_searchsymbol.Text = "Symbol"
        '
        'TextBox_search
        '
        Me.TextBox_search.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TextBox_search.Location = New System.Drawing.Point(103, 12)
        Me.TextBox_search.Name = "TextBox_search"
        Me.TextBox_search.Size = New System.Drawing.Size(136, 20)
        Me.TextBox_search.TabIndex = 9
        Me.TextBox_search.Text = "Keyword"
        '
        'Button_option
        '
        Me.Button_option.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button_option.Location = New System.Drawing.Point(340, 11)
        Me.Button_option.Name = "Button_option"
        Me.Button_option.Size = New System.Drawing.Size(58, 21)
        Me.Button_option.TabIndex = 3
        Me.Button_option.Text = "Options"
        Me.Button_option.UseVisualStyleBackColor = True
        '
        'Button_language
        '
        Me.Button_language.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button_language.Image = CType(resources.GetObject("Button_language.Image"), System.Drawing.Image)
        Me.Button_language.Location = New System.Drawing.Point(305, 11)
        Me.Button_language.Name = "Button_language"
        Me.Button_language.Size = New System.Drawing.Size(30, 21)
        Me.Button_language.TabIndex = 2
        Me.Button_language.Tag = "E"
        Me.Button_language.UseVisualStyleBackColor = True
        '
        'Button_search
        '
        Me.Button_search.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button_search.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.Button_search.Location = New System.Drawing.Point(245, 11)
        Me.Button_search.Name = "Button_search"
        Me.Button_search.Size = New System.Drawing.Size(55, 21)
        Me.Button_search.TabIndex = 1
        Me.Button_search.Text = "Search"
        Me.Button_search.UseVisualStyleBackColor = True
        '
        'GroupBox_option2
        '
        Me.GroupBox_option2.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox_option2.Controls.Add(Me.Button_last)
        Me.GroupBox_option2.Controls.Add(Me.Button_next)
        Me.GroupBox_option2.Controls.Add(Me.Button_previous)
        Me.GroupBox_option2.Controls.Add(Me.Button_first)
        Me.GroupBox_option2.Controls.Add(Me.Button_reset)
        Me.GroupBox_option2.Controls.Add(Me.Label_date)
        Me.GroupBox_option2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox_option2.Location = New System.Drawing.Point(403, 0)
        Me.GroupBox_option2.Name = "GroupBox_option2"
        Me.GroupBox_option2.Size = New System.Drawing.Size(565, 36)
        Me.GroupBox_option2.TabIndex = 1
        Me.GroupBox_option2.TabStop = False
        '
        'Button_last
        '
        Me.Button_last.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button_last.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button_last.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.Button_last.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Button_last.Location = New System.Drawing.Point(127, 11)
        Me.Button_last.Name = "Button_last"
        Me.Button_last.Size = New System.Drawing.Size(35, 21)
        Me.Button_last.TabIndex = 3
        Me.Button_last.Text = ">>|"
        Me.Button_last.UseVisualStyleBackColor = True
        '
        'Button_next
        '
        Me.Button_next.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button_next.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button_next.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.Button_next.Location = New System.Drawing.Point(86, 11)
        Me.Button_next.Name = "Button_next"
        Me.Button_next.Size = New System.Drawing.Size(35, 21)
        Me.Button_next.TabIndex = 2
        Me.Button_next.Text = ">"
        Me.Button_next.UseVisualStyleBackColor = True
        '
        'Button_previous
        '
        Me.Button_previous.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button_previous.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button_previous.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.Button_previous.Location = New System.Drawing.Point(45, 11)
        Me.Button_previous.Name = "Button_previous"
        Me.Button_previous.Size = New System.Drawing.Size(35, 21)
        Me.Button_previous.TabIndex = 1
        Me.Button_previous.Text = "<"
        Me.Button_previous.UseVisualStyleBackColor = True
        '
        'Button_first
        '
        Me.Button_first.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button_first.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button_first.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.Button_first.Location = New System.Drawing.Point(4, 11)
        Me.Button_first.Name = "Button_first"
        Me.Button_first.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Button_first.Size = New System.Drawing.Size(35, 21)
        Me.Button_first.TabIndex = 0
        Me.Button_first.Text = "|<<"
        Me.Button_first.UseVisualStyleBackColor = True
        '
        'Button_reset
        '
        Me.Button_reset.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_reset.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button_reset.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.Button_reset.Location = New System.Drawing.Point(504, 11)
        Me.Button_reset.Name = "Button_reset"
        Me.Button_reset.Size = New System.Drawing.Size(53, 21)
        Me.Button_reset.TabIndex = 4
        Me.Button_reset.Text = "Reset"
        Me.Button_reset.UseVisualStyleBackColor = True
        '
        'Label_date
        '
        Me.Label_date.AutoSize = True
        Me.Label_date.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.Label_date.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label_date.Location = New System.Drawing.Point(239, 15)
        Me.Label_date.Name = "Label_date"
        Me.Label_date.Size = New System.Drawing.Size(70, 13)
        Me.Label_date.TabIndex = 2
        Me.Label_date.Text = "Label_date"
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "")
        Me.ImageList1.Images.SetKeyName(1, "")
        Me.ImageList1.Images.SetKeyName(2, "")
        Me.ImageList1.Images.SetKeyName(3, "")
        Me.ImageList1.Images.SetKeyName(4, "")
        Me.ImageList1.Images.SetKeyName(5, "")
        Me.ImageList1.Images.SetKeyName(6, "")
        Me.ImageList1.Images.SetKeyName(7, "")
        Me.ImageList1.Images.SetKeyName(8, "")
        Me.ImageList1.Images.SetKeyName(9, "E-Mail.png")
        Me.ImageList1.Images.SetKeyName(10, "Direct E-Mail.png")
        Me.ImageList1.Images.SetKeyName(11, "feed.png")
        Me.ImageList1.Images.SetKeyName(12, "pen.png")
        Me.ImageList1.Images.SetKeyName(13, "basil_star-solid (1).png")
        '
        'PanelTop
        '
        Me.PanelTop.BackColor = System.Drawing.Color.Gainsboro
        Me.PanelTop.Controls.Add(Me.GroupBox_option2)
        Me.PanelTop.Controls.Add(Me.GroupBox_option)
        Me.PanelTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelTop.Location = New System.Drawing.Point(0, 0)
        Me.PanelTop.Name = "PanelTop"
        Me.PanelTop.Size = New System.Drawing.Size(968, 36)
        Me.PanelTop.TabIndex = 8
        Me.PanelTop.Visible = False
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Column1"
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Column2"
        '
        'ListView_news
        '
        Me.ListView_news.AutoArrange = False
        Me.ListView_news.BackColor = System.Drawing.Color.Black
        Me.ListView_news.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ListView_news.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2})
        Me.ListView_news.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ListView_news.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListView_news.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.ListView_news.ForeColor = System.Drawing.Color.Yellow
        Me.ListView_news.FullRowSelect = True
        Me.ListView_news.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.ListView_news.LabelWrap = False
        Me.ListView_news.Location = New System.Drawing.Point(0, 0)
        Me.ListView_news.Margin = New System.Windows.Forms.Padding(0)
        Me.ListView_news.MultiSelect = False
        Me.ListView_news.Name = "ListView_news"
        Me.ListView_news.ShowGroups = False
        Me.ListView_news.Size = New System.Drawing.Size(968, 690)
        Me.ListView_news.SmallImageList = Me.ImageList1
        Me.ListView_news.TabIndex = 3
        Me.ListView_news.UseCompatibleStateImageBehavior = False
        Me.ListView_news.View = System.Windows.Forms.View.Details
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPageNews)
        Me.TabControl1.Controls.Add(Me.tpColumnist)
        Me.TabControl1.Controls.Add(Me.RSSFeeds)
        Me.TabControl1.Controls.Add(Me.tpBCSNews)
        Me.TabControl1.Controls.Add(Me.tpTradeLineOrderLog)
        Me.TabControl1.Controls.Add(Me.tpPRPremiumNews)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.TabControl1.ImageList = Me.ImageList1
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Margin = New System.Windows.Forms.Padding(0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(976, 754)
        Me.TabControl1.TabIndex = 9
        '
        'TabPageNews
        '
        Me.TabPageNews.BackColor = System.Drawing.Color.WhiteSmoke
        Me.TabPageNews.Controls.Add(Me.PanelNews)
        Me.TabPageNews.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TabPageNews.Location = New System.Drawing.Point(4, 24)
        Me.TabPageNews.Margin = New System.Windows.Forms.Padding(0)
        Me.TabPageNews.Name = "TabPageNews"
        Me.TabPageNews.Size = New System.Drawing.Size(968, 726)
        Me.TabPageNews.TabIndex = 0
        Me.TabPageNews.Text = "ALL News"
        Me.TabPageNews.ToolTipText = "ALL News"
        Me.TabPageNews.UseVisualStyleBackColor = True
        '
        'PanelNews
        '
        Me.PanelNews.Controls.Add(Me.pnlNewsContent)
        Me.PanelNews.Controls.Add(Me.PanelTop)
        Me.PanelNews.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelNews.Location = New System.Drawing.Point(0, 0)
        Me.PanelNews.Name = "PanelNews"
        Me.PanelNews.Size = New System.Drawing.Size(968, 726)
        Me.PanelNews.TabIndex = 9
        '
        'pnlNewsContent
        '
        Me.pnlNewsContent.Controls.Add(Me.Button2)
        Me.pnlNewsContent.Controls.Add(Me.Button1)
        Me.pnlNewsContent.Controls.Add(Me.ListView_news)
        Me.pnlNewsContent.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlNewsContent.Location = New System.Drawing.Point(0, 36)
        Me.pnlNewsContent.Name = "pnlNewsContent"
        Me.pnlNewsContent.Size = New System.Drawing.Size(968, 690)
        Me.pnlNewsContent.TabIndex = 9
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(461, 487)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(149, 35)
        Me.Button2.TabIndex = 5
        Me.Button2.Text = "News"
        Me.Button2.UseVisualStyleBackColor = True
        Me.Button2.Visible = False
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(293, 487)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(149, 35)
        Me.Button1.TabIndex = 4
        Me.Button1.Text = "PR Premium"
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.Visible = False
        '
        'tpColumnist
        '
        Me.tpColumnist.Controls.Add(Me.pnlColumnistContent)
        Me.tpColumnist.ImageIndex = 12
        Me.tpColumnist.Location = New System.Drawing.Point(4, 24)
        Me.tpColumnist.Name = "tpColumnist"
        Me.tpColumnist.Size = New System.Drawing.Size(968, 726)
        Me.tpColumnist.TabIndex = 2
        Me.tpColumnist.Text = "Northwind Columnist"
        Me.tpColumnist.UseVisualStyleBackColor = True
        '
        'pnlColumnistContent
        '
        Me.pnlColumnistContent.Controls.Add(Me.ProgressBarColumnist)
        Me.pnlColumnistContent.Controls.Add(Me.tcColumnist)
        Me.pnlColumnistContent.Controls.Add(Me.pnlColumnistButtom)
        Me.pnlColumnistContent.Controls.Add(Me.pnlColumnistTop)
        Me.pnlColumnistContent.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlColumnistContent.Location = New System.Drawing.Point(0, 0)
        Me.pnlColumnistContent.Name = "pnlColumnistContent"
        Me.pnlColumnistContent.Size = New System.Drawing.Size(968, 726)
        Me.pnlColumnistContent.TabIndex = 1
        '
        'ProgressBarColumnist
        '
        Me.ProgressBarColumnist.Location = New System.Drawing.Point(451, 502)
        Me.ProgressBarColumnist.MarqueeAnimationSpeed = 40
        Me.ProgressBarColumnist.Name = "ProgressBarColumnist"
        Me.ProgressBarColumnist.Size = New System.Drawing.Size(91, 17)
        Me.ProgressBarColumnist.Style = System.Windows.Forms.ProgressBarStyle.Marquee
        Me.ProgressBarColumnist.TabIndex = 4
        '
        'tcColumnist
        '
        Me.tcColumnist.Location = New System.Drawing.Point(580, 261)
        Me.tcColumnist.Multiline = True
        Me.tcColumnist.Name = "tcColumnist"
        Me.tcColumnist.SelectedIndex = 0
        Me.tcColumnist.Size = New System.Drawing.Size(223, 116)
        Me.tcColumnist.TabIndex = 0
        Me.tcColumnist.Visible = False
        '
        'pnlColumnistButtom
        '
        Me.pnlColumnistButtom.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.pnlColumnistButtom.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlColumnistButtom.Controls.Add(Me.lblColumnistButtom)
        Me.pnlColumnistButtom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlColumnistButtom.Location = New System.Drawing.Point(0, 701)
        Me.pnlColumnistButtom.Name = "pnlColumnistButtom"
        Me.pnlColumnistButtom.Size = New System.Drawing.Size(968, 25)
        Me.pnlColumnistButtom.TabIndex = 6
        '
        'lblColumnistButtom
        '
        Me.lblColumnistButtom.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblColumnistButtom.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblColumnistButtom.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.lblColumnistButtom.Location = New System.Drawing.Point(0, 0)
        Me.lblColumnistButtom.Name = "lblColumnistButtom"
        Me.lblColumnistButtom.Size = New System.Drawing.Size(966, 23)
        Me.lblColumnistButtom.TabIndex = 0
        Me.lblColumnistButtom.Text = "Done"
        Me.lblColumnistButtom.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlColumnistTop
        '
        Me.pnlColumnistTop.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.pnlColumnistTop.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlColumnistTop.Controls.Add(Me.lblColumnistTop)
        Me.pnlColumnistTop.Controls.Add(Me.btnRefresh)
        Me.pnlColumnistTop.Controls.Add(Me.Panel4)
        Me.pnlColumnistTop.Controls.Add(Me.btnReset)
        Me.pnlColumnistTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlColumnistTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlColumnistTop.Name = "pnlColumnistTop"
        Me.pnlColumnistTop.Size = New System.Drawing.Size(968, 30)
        Me.pnlColumnistTop.TabIndex = 5
        '
        'lblColumnistTop
        '
        Me.lblColumnistTop.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblColumnistTop.Font = New System.Drawing.Font("Cordia New", 15.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblColumnistTop.ForeColor = System.Drawing.Color.White
        Me.lblColumnistTop.Location = New System.Drawing.Point(0, 0)
        Me.lblColumnistTop.Name = "lblColumnistTop"
        Me.lblColumnistTop.Size = New System.Drawing.Size(906, 28)
        Me.lblColumnistTop.TabIndex = 0
        Me.lblColumnistTop.Text = "[ - ]"
        Me.lblColumnistTop.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnRefresh
        '
        Me.btnRefresh.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnRefresh.Image = My.Resources.Resources.refresh__1_
        Me.btnRefresh.Location = New System.Drawing.Point(906, 0)
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Size = New System.Drawing.Size(28, 28)
        Me.btnRefresh.TabIndex = 1
        Me.btnRefresh.UseVisualStyleBackColor = True
        '
        'Panel4
        '
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel4.Location = New System.Drawing.Point(934, 0)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(4, 28)
        Me.Panel4.TabIndex = 3
        '
        'btnReset
        '
        Me.btnReset.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnReset.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.btnReset.Image = My.Resources.Resources.home
        Me.btnReset.Location = New System.Drawing.Point(938, 0)
        Me.btnReset.Name = "btnReset"
        Me.btnReset.Size = New System.Drawing.Size(28, 28)
        Me.btnReset.TabIndex = 2
        Me.btnReset.UseVisualStyleBackColor = True
        '
        'RSSFeeds
        '
        Me.RSSFeeds.BackColor = System.Drawing.Color.WhiteSmoke
        Me.RSSFeeds.Controls.Add(Me.Panel1)
        Me.RSSFeeds.Controls.Add(Me.ToolStripRSS)
        Me.RSSFeeds.ImageKey = "feed.png"
        Me.RSSFeeds.Location = New System.Drawing.Point(4, 24)
        Me.RSSFeeds.Margin = New System.Windows.Forms.Padding(0)
        Me.RSSFeeds.Name = "RSSFeeds"
        Me.RSSFeeds.Size = New System.Drawing.Size(968, 726)
        Me.RSSFeeds.TabIndex = 1
        Me.RSSFeeds.Text = "RSS Feeds"
        Me.RSSFeeds.ToolTipText = "RSS Feeds"
        Me.RSSFeeds.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Splitter1)
        Me.Panel1.Controls.Add(Me.Panel3)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Enabled = False
        Me.Panel1.Location = New System.Drawing.Point(0, 27)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(968, 699)
        Me.Panel1.TabIndex = 5
        '
        'Splitter1
        '
        Me.Splitter1.Location = New System.Drawing.Point(236, 0)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(3, 699)
        Me.Splitter1.TabIndex = 8
        Me.Splitter1.TabStop = False
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.ListViewRSS)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel3.Location = New System.Drawing.Point(236, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(732, 699)
        Me.Panel3.TabIndex = 7
        '
        'ListViewRSS
        '
        Me.ListViewRSS.AutoArrange = False
        Me.ListViewRSS.BackColor = System.Drawing.Color.Black
        Me.ListViewRSS.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader4, Me.ColumnHeader3})
        Me.ListViewRSS.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ListViewRSS.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListViewRSS.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.ListViewRSS.ForeColor = System.Drawing.Color.Yellow
        Me.ListViewRSS.FullRowSelect = True
        Me.ListViewRSS.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.ListViewRSS.LabelWrap = False
        Me.ListViewRSS.Location = New System.Drawing.Point(0, 0)
        Me.ListViewRSS.Margin = New System.Windows.Forms.Padding(0)
        Me.ListViewRSS.MultiSelect = False
        Me.ListViewRSS.Name = "ListViewRSS"
        Me.ListViewRSS.ShowGroups = False
        Me.ListViewRSS.Size = New System.Drawing.Size(732, 699)
        Me.ListViewRSS.SmallImageList = Me.ImageList1
        Me.ListViewRSS.Sorting = System.Windows.Forms.SortOrder.Descending
        Me.ListViewRSS.TabIndex = 4
        Me.ListViewRSS.UseCompatibleStateImageBehavior = False
        Me.ListViewRSS.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Width = 22
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Column1"
        Me.ColumnHeader3.Width = 900
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.TreeViewRSS)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(236, 699)
        Me.Panel2.TabIndex = 6
        '
        'TreeViewRSS
        '
        Me.TreeViewRSS.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TreeViewRSS.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TreeViewRSS.Location = New System.Drawing.Point(0, 0)
        Me.TreeViewRSS.Name = "TreeViewRSS"
        Me.TreeViewRSS.Size = New System.Drawing.Size(236, 699)
        Me.TreeViewRSS.TabIndex = 2
        '
        'ToolStripRSS
        '
        Me.ToolStripRSS.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStripRSS.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ToolStripRSS.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripManageGroup, Me.ToolStripSeparator1, Me.tsSettingRSS, Me.ToolStripSeparator2, Me.ToolStripComboBox1, Me.DefaultRSS, Me.ToolStripSeparator6, Me.ToolStripLabel1})
        Me.ToolStripRSS.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripRSS.Name = "ToolStripRSS"
        Me.ToolStripRSS.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStripRSS.Size = New System.Drawing.Size(968, 27)
        Me.ToolStripRSS.TabIndex = 0
        Me.ToolStripRSS.Text = "ToolStrip1"
        '
        'ToolStripManageGroup
        '
        Me.ToolStripManageGroup.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripManageGroup.Image = CType(resources.GetObject("ToolStripManageGroup.Image"), System.Drawing.Image)
        Me.ToolStripManageGroup.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripManageGroup.Name = "ToolStripManageGroup"
        Me.ToolStripManageGroup.Size = New System.Drawing.Size(113, 24)
        Me.ToolStripManageGroup.Text = "Manage Group"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 27)
        '
        'tsSettingRSS
        '
        Me.tsSettingRSS.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsSettingRSS.Image = CType(resources.GetObject("tsSettingRSS.Image"), System.Drawing.Image)
        Me.tsSettingRSS.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsSettingRSS.Name = "tsSettingRSS"
        Me.tsSettingRSS.Size = New System.Drawing.Size(101, 24)
        Me.tsSettingRSS.Text = "Manage RSS"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 27)
        '
        'ToolStripComboBox1
        '
        Me.ToolStripComboBox1.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ToolStripComboBox1.Name = "ToolStripComboBox1"
        Me.ToolStripComboBox1.Size = New System.Drawing.Size(121, 27)
        '
        'DefaultRSS
        '
        Me.DefaultRSS.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DefaultRSS.Image = CType(resources.GetObject("DefaultRSS.Image"), System.Drawing.Image)
        Me.DefaultRSS.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.DefaultRSS.Name = "DefaultRSS"
        Me.DefaultRSS.Size = New System.Drawing.Size(97, 24)
        Me.DefaultRSS.Text = "Default RSS"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(6, 27)
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripLabel1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(92, 24)
        Me.ToolStripLabel1.Text = "Refresh Every :"
        '
        'tpBCSNews
        '
        Me.tpBCSNews.Controls.Add(Me.pnlBCSNews)
        Me.tpBCSNews.Location = New System.Drawing.Point(4, 24)
        Me.tpBCSNews.Margin = New System.Windows.Forms.Padding(2)
        Me.tpBCSNews.Name = "tpBCSNews"
        Me.tpBCSNews.Size = New System.Drawing.Size(968, 726)
        Me.tpBCSNews.TabIndex = 3
        Me.tpBCSNews.Text = "BCS News"
        Me.tpBCSNews.UseVisualStyleBackColor = True
        '
        'pnlBCSNews
        '
        Me.pnlBCSNews.BackColor = System.Drawing.Color.Black
        Me.pnlBCSNews.Controls.Add(Me.lvBCSNews)
        Me.pnlBCSNews.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlBCSNews.Location = New System.Drawing.Point(0, 0)
        Me.pnlBCSNews.Margin = New System.Windows.Forms.Padding(2)
        Me.pnlBCSNews.Name = "pnlBCSNews"
        Me.pnlBCSNews.Size = New System.Drawing.Size(968, 726)
        Me.pnlBCSNews.TabIndex = 0
        '
        'lvBCSNews
        '
        Me.lvBCSNews.AutoArrange = False
        Me.lvBCSNews.BackColor = System.Drawing.Color.Black
        Me.lvBCSNews.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lvBCSNews.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader5, Me.ColumnHeader6})
        Me.lvBCSNews.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lvBCSNews.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvBCSNews.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lvBCSNews.ForeColor = System.Drawing.Color.Yellow
        Me.lvBCSNews.FullRowSelect = True
        Me.lvBCSNews.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvBCSNews.LabelWrap = False
        Me.lvBCSNews.Location = New System.Drawing.Point(0, 0)
        Me.lvBCSNews.Margin = New System.Windows.Forms.Padding(0)
        Me.lvBCSNews.Name = "lvBCSNews"
        Me.lvBCSNews.OwnerDraw = True
        Me.lvBCSNews.Size = New System.Drawing.Size(968, 726)
        Me.lvBCSNews.SmallImageList = Me.ImageList2
        Me.lvBCSNews.TabIndex = 4
        Me.lvBCSNews.UseCompatibleStateImageBehavior = False
        Me.lvBCSNews.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "Column1"
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "Column2"
        '
        'ImageList2
        '
        Me.ImageList2.ImageStream = CType(resources.GetObject("ImageList2.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList2.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList2.Images.SetKeyName(0, "")
        Me.ImageList2.Images.SetKeyName(1, "")
        Me.ImageList2.Images.SetKeyName(2, "")
        Me.ImageList2.Images.SetKeyName(3, "Season 2 Alpha Logo.ico")
        Me.ImageList2.Images.SetKeyName(4, "")
        Me.ImageList2.Images.SetKeyName(5, "")
        Me.ImageList2.Images.SetKeyName(6, "")
        Me.ImageList2.Images.SetKeyName(7, "")
        Me.ImageList2.Images.SetKeyName(8, "")
        Me.ImageList2.Images.SetKeyName(9, "netplwiz_dll_Ico9_ico_Ico1.ico")
        Me.ImageList2.Images.SetKeyName(10, "eps_open_largelHS.png")
        Me.ImageList2.Images.SetKeyName(11, "eps_closedHS.png")
        '
        'tpTradeLineOrderLog
        '
        Me.tpTradeLineOrderLog.Controls.Add(Me.pnlTradLine)
        Me.tpTradeLineOrderLog.Location = New System.Drawing.Point(4, 24)
        Me.tpTradeLineOrderLog.Margin = New System.Windows.Forms.Padding(2)
        Me.tpTradeLineOrderLog.Name = "tpTradeLineOrderLog"
        Me.tpTradeLineOrderLog.Size = New System.Drawing.Size(968, 726)
        Me.tpTradeLineOrderLog.TabIndex = 4
        Me.tpTradeLineOrderLog.Text = "Trade Line Order Log"
        Me.tpTradeLineOrderLog.UseVisualStyleBackColor = True
        '
        'pnlTradLine
        '
        Me.pnlTradLine.BackColor = System.Drawing.Color.Black
        Me.pnlTradLine.Controls.Add(Me.lvTradeLineOrderLog)
        Me.pnlTradLine.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlTradLine.Location = New System.Drawing.Point(0, 0)
        Me.pnlTradLine.Margin = New System.Windows.Forms.Padding(2)
        Me.pnlTradLine.Name = "pnlTradLine"
        Me.pnlTradLine.Size = New System.Drawing.Size(968, 726)
        Me.pnlTradLine.TabIndex = 1
        '
        'lvTradeLineOrderLog
        '
        Me.lvTradeLineOrderLog.AutoArrange = False
        Me.lvTradeLineOrderLog.BackColor = System.Drawing.Color.Black
        Me.lvTradeLineOrderLog.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lvTradeLineOrderLog.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader7, Me.ColumnHeader8})
        Me.lvTradeLineOrderLog.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lvTradeLineOrderLog.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvTradeLineOrderLog.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lvTradeLineOrderLog.ForeColor = System.Drawing.Color.Yellow
        Me.lvTradeLineOrderLog.FullRowSelect = True
        Me.lvTradeLineOrderLog.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvTradeLineOrderLog.LabelWrap = False
        Me.lvTradeLineOrderLog.Location = New System.Drawing.Point(0, 0)
        Me.lvTradeLineOrderLog.Margin = New System.Windows.Forms.Padding(0)
        Me.lvTradeLineOrderLog.MultiSelect = False
        Me.lvTradeLineOrderLog.Name = "lvTradeLineOrderLog"
        Me.lvTradeLineOrderLog.ShowGroups = False
        Me.lvTradeLineOrderLog.Size = New System.Drawing.Size(968, 726)
        Me.lvTradeLineOrderLog.SmallImageList = Me.ImageList1
        Me.lvTradeLineOrderLog.TabIndex = 4
        Me.lvTradeLineOrderLog.UseCompatibleStateImageBehavior = False
        Me.lvTradeLineOrderLog.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader7
        '
        Me.ColumnHeader7.Text = "Column1"
        '
        'ColumnHeader8
        '
        Me.ColumnHeader8.Text = "Column2"
        '
        'tpPRPremiumNews
        '
        Me.tpPRPremiumNews.ImageKey = "basil_star-solid (1).png"
        Me.tpPRPremiumNews.Location = New System.Drawing.Point(4, 24)
        Me.tpPRPremiumNews.Name = "tpPRPremiumNews"
        Me.tpPRPremiumNews.Size = New System.Drawing.Size(968, 726)
        Me.tpPRPremiumNews.TabIndex = 5
        Me.tpPRPremiumNews.Text = "ข่าวเด็ด บจ."
        Me.tpPRPremiumNews.UseVisualStyleBackColor = True
        '
        'pnlStockInsight
        '
        Me.pnlStockInsight.BackColor = System.Drawing.Color.White
        Me.pnlStockInsight.Controls.Add(Me.pnlRealStockInsight)
        Me.pnlStockInsight.Controls.Add(Me.pnlButtonHide)
        Me.pnlStockInsight.Controls.Add(Me.pnlTopStockInsight)
        Me.pnlStockInsight.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlStockInsight.Location = New System.Drawing.Point(976, 0)
        Me.pnlStockInsight.Name = "pnlStockInsight"
        Me.pnlStockInsight.Size = New System.Drawing.Size(295, 754)
        Me.pnlStockInsight.TabIndex = 4
        '
        'pnlRealStockInsight
        '
        Me.pnlRealStockInsight.BackColor = System.Drawing.SystemColors.Control
        Me.pnlRealStockInsight.Controls.Add(Me.btnRefreshStockInsight)
        Me.pnlRealStockInsight.Controls.Add(Me.pnlLoading)
        Me.pnlRealStockInsight.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlRealStockInsight.Location = New System.Drawing.Point(10, 22)
        Me.pnlRealStockInsight.Name = "pnlRealStockInsight"
        Me.pnlRealStockInsight.Size = New System.Drawing.Size(285, 732)
        Me.pnlRealStockInsight.TabIndex = 3
        '
        'btnRefreshStockInsight
        '
        Me.btnRefreshStockInsight.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnRefreshStockInsight.Location = New System.Drawing.Point(69, 343)
        Me.btnRefreshStockInsight.Name = "btnRefreshStockInsight"
        Me.btnRefreshStockInsight.Size = New System.Drawing.Size(137, 46)
        Me.btnRefreshStockInsight.TabIndex = 2
        Me.btnRefreshStockInsight.Text = "Refresh"
        Me.btnRefreshStockInsight.UseVisualStyleBackColor = True
        '
        'pnlLoading
        '
        Me.pnlLoading.Controls.Add(Me.pnlProgressBar)
        Me.pnlLoading.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlLoading.Location = New System.Drawing.Point(0, 0)
        Me.pnlLoading.Name = "pnlLoading"
        Me.pnlLoading.Size = New System.Drawing.Size(285, 123)
        Me.pnlLoading.TabIndex = 1
        '
        'pnlProgressBar
        '
        Me.pnlProgressBar.Controls.Add(Me.ProgressBar1)
        Me.pnlProgressBar.Location = New System.Drawing.Point(98, 52)
        Me.pnlProgressBar.Name = "pnlProgressBar"
        Me.pnlProgressBar.Size = New System.Drawing.Size(91, 19)
        Me.pnlProgressBar.TabIndex = 1
        Me.pnlProgressBar.Visible = False
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Dock = System.Windows.Forms.DockStyle.Top
        Me.ProgressBar1.Location = New System.Drawing.Point(0, 0)
        Me.ProgressBar1.MarqueeAnimationSpeed = 40
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(91, 17)
        Me.ProgressBar1.Style = System.Windows.Forms.ProgressBarStyle.Marquee
        Me.ProgressBar1.TabIndex = 0
        '
        'pnlButtonHide
        '
        Me.pnlButtonHide.BackColor = System.Drawing.SystemColors.Control
        Me.pnlButtonHide.Controls.Add(Me.btnHideStockInsight)
        Me.pnlButtonHide.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlButtonHide.Location = New System.Drawing.Point(0, 22)
        Me.pnlButtonHide.Name = "pnlButtonHide"
        Me.pnlButtonHide.Size = New System.Drawing.Size(10, 732)
        Me.pnlButtonHide.TabIndex = 2
        '
        'btnHideStockInsight
        '
        Me.btnHideStockInsight.BackColor = System.Drawing.Color.Black
        Me.btnHideStockInsight.BackgroundImage = CType(resources.GetObject("btnHideStockInsight.BackgroundImage"), System.Drawing.Image)
        Me.btnHideStockInsight.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.btnHideStockInsight.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnHideStockInsight.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnHideStockInsight.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnHideStockInsight.Location = New System.Drawing.Point(0, 0)
        Me.btnHideStockInsight.Name = "btnHideStockInsight"
        Me.btnHideStockInsight.Size = New System.Drawing.Size(10, 732)
        Me.btnHideStockInsight.TabIndex = 0
        Me.btnHideStockInsight.UseVisualStyleBackColor = False
        '
        'pnlTopStockInsight
        '
        Me.pnlTopStockInsight.BackColor = System.Drawing.SystemColors.Control
        Me.pnlTopStockInsight.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTopStockInsight.Location = New System.Drawing.Point(0, 0)
        Me.pnlTopStockInsight.Name = "pnlTopStockInsight"
        Me.pnlTopStockInsight.Size = New System.Drawing.Size(295, 22)
        Me.pnlTopStockInsight.TabIndex = 4
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.UpdateRSS, Me.ToolStripSeparator4, Me.RemoveRSS})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(139, 62)
        '
        'UpdateRSS
        '
        Me.UpdateRSS.Image = CType(resources.GetObject("UpdateRSS.Image"), System.Drawing.Image)
        Me.UpdateRSS.Name = "UpdateRSS"
        Me.UpdateRSS.Size = New System.Drawing.Size(138, 26)
        Me.UpdateRSS.Text = "Update RSS"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(135, 6)
        '
        'RemoveRSS
        '
        Me.RemoveRSS.Name = "RemoveRSS"
        Me.RemoveRSS.Size = New System.Drawing.Size(138, 26)
        Me.RemoveRSS.Text = "Remove"
        '
        'ContextMenuGroup
        '
        Me.ContextMenuGroup.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ContextMenuGroup.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.UpdateAllRSS, Me.ToolStripSeparator5, Me.RemoveRSSGroup})
        Me.ContextMenuGroup.Name = "ContextMenuStrip1"
        Me.ContextMenuGroup.Size = New System.Drawing.Size(158, 62)
        '
        'UpdateAllRSS
        '
        Me.UpdateAllRSS.Image = CType(resources.GetObject("UpdateAllRSS.Image"), System.Drawing.Image)
        Me.UpdateAllRSS.Name = "UpdateAllRSS"
        Me.UpdateAllRSS.Size = New System.Drawing.Size(157, 26)
        Me.UpdateAllRSS.Text = "Update All RSS"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(154, 6)
        '
        'RemoveRSSGroup
        '
        Me.RemoveRSSGroup.Name = "RemoveRSSGroup"
        Me.RemoveRSSGroup.Size = New System.Drawing.Size(157, 26)
        Me.RemoveRSSGroup.Text = "Remove Group"
        '
        'ToolTipFirst
        '
        Me.ToolTipFirst.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info
        Me.ToolTipFirst.ToolTipTitle = "Navigation"
        '
        'ToolTipPrev
        '
        Me.ToolTipPrev.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info
        Me.ToolTipPrev.ToolTipTitle = "Navigation"
        '
        'ToolTipNext
        '
        Me.ToolTipNext.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info
        Me.ToolTipNext.ToolTipTitle = "Navigation"
        '
        'ToolTipLast
        '
        Me.ToolTipLast.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info
        Me.ToolTipLast.ToolTipTitle = "Navigation"
        '
        'ToolTipReset
        '
        Me.ToolTipReset.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info
        Me.ToolTipReset.ToolTipTitle = "Informations"
        '
        'ToolTipOptions
        '
        Me.ToolTipOptions.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info
        Me.ToolTipOptions.ToolTipTitle = "Informations"
        '
        'ToolTipLanguage
        '
        Me.ToolTipLanguage.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info
        Me.ToolTipLanguage.ToolTipTitle = "Informations"
        '
        'wcNews
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.pnlStockInsight)
        Me.Name = "wcNews"
        Me.Size = New System.Drawing.Size(1271, 754)
        Me.GroupBox_option.ResumeLayout(False)
        Me.GroupBox_option.PerformLayout()
        Me.GroupBox_option2.ResumeLayout(False)
        Me.GroupBox_option2.PerformLayout()
        Me.PanelTop.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPageNews.ResumeLayout(False)
        Me.PanelNews.ResumeLayout(False)
        Me.pnlNewsContent.ResumeLayout(False)
        Me.tpColumnist.ResumeLayout(False)
        Me.pnlColumnistContent.ResumeLayout(False)
        Me.pnlColumnistButtom.ResumeLayout(False)
        Me.pnlColumnistTop.ResumeLayout(False)
        Me.RSSFeeds.ResumeLayout(False)
        Me.RSSFeeds.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.ToolStripRSS.ResumeLayout(False)
        Me.ToolStripRSS.PerformLayout()
        Me.tpBCSNews.ResumeLayout(False)
        Me.pnlBCSNews.ResumeLayout(False)
        Me.tpTradeLineOrderLog.ResumeLayout(False)
        Me.pnlTradLine.ResumeLayout(False)
        Me.pnlStockInsight.ResumeLayout(False)
        Me.pnlRealStockInsight.ResumeLayout(False)
        Me.pnlLoading.ResumeLayout(False)
        Me.pnlProgressBar.ResumeLayout(False)
        Me.pnlButtonHide.ResumeLayout(False)
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ContextMenuGroup.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
