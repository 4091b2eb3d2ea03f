' A Windows Forms user control that shows three side-by-side lists of symbols whose price has
' moved a set number of ticks from a baseline, all drawn onto PictureBox1 through grid objects.
' The constructor builds the grids and a clsCalSpread that receives them, and LoadControl lays
' everything out, starts the countdown and sends the first service request. The host then passes
' broadcast lines to DataIn, which hands them to clsCalSpread on the UI thread. Timer1 counts
' down, and when it reaches zero the baseline is reset. Before bLoaded is true, the property
' setters only store values, which LoadControl then applies.
Imports OnlineAsset.Libraries.EncryptCharacter.clsEncrypt
Imports OnlineAsset.Libraries.WebService
Imports OnlineAsset.Libraries.WebService.wsVb
Imports OnlineAsset.Libraries.WebService.wsRef

Partial Public Class wcSpreadPriceAnalysis
    Inherits System.Windows.Forms.UserControl

#Region "Event"

#End Region

#Region "Member"

    ''' <summary>
    ''' Two separate service instances, each declared WithEvents, so the completion of each
    ''' asynchronous request is raised on its own object.
    ''' </summary>
    Private WithEvents wsGetSpread As wsRef.Service
    Private WithEvents wsGetLastPrice As wsRef.Service
    ''' <summary>
    ''' The three data grids are handed to clsCalSpread in the constructor, which fills them; Paint
    ''' draws them and MouseMove feeds them pointer positions.
    ''' </summary>
    Private WithEvents oGridLeft As clsGridList.clsGridList
    Private WithEvents oGridCenter As clsGridList.clsGridList
    Private WithEvents oGridRight As clsGridList.clsGridList

#End Region

#Region "Public Property"

    Public Property DisplayMode() As enumDisplayMode
        Get
            Return oDisplayMode
        End Get
        Set(ByVal value As enumDisplayMode)
            ' Rows written under the old mode are dropped and the picture repainted. Before
            ' loading, only the value is stored, and SetTextControl in LoadControl later checks
            ' the matching radio button.
            Me.oDisplayMode = value
            If Me.bLoaded Then
                Me.ClearGrid()
                Me.PictureBox1.Refresh()
            End If
        End Set
    End Property

    Public Property ExcludeDW() As Boolean
        Get
            Return bExcludeDW
        End Get
        Set(ByVal value As Boolean)
            ' The exclude setters only store the flag. SetFilterExclude copies the flags to the
            ' check boxes once, during LoadControl, so a later change does not reach the boxes
            ' through these setters.
            bExcludeDW = value
        End Set
    End Property

    Public Property ExcludeDR() As Boolean
        Get
            Return bExcludeDR
        End Get
        Set(ByVal value As Boolean)
            bExcludeDR = value
        End Set
    End Property

    Public Property ExcludeW() As Boolean
        Get
            Return bExcludeW
        End Get
        Set(ByVal value As Boolean)
            bExcludeW = value
        End Set
    End Property

    Public Property ExcludeETF() As Boolean
        Get
            Return bExcludeETF
        End Get
        Set(ByVal value As Boolean)
            bExcludeETF = value
        End Set
    End Property

    Public Property ContinueCount() As Boolean
        Get
            Return bContinueCount
        End Get
        Set(ByVal value As Boolean)
            bContinueCount = value
        End Set
    End Property

    ''' <summary>
    ''' Minutes between two baselines. Once loaded, a new time restarts the countdown from the full
    ''' time.
    ''' </summary>
    Public Property Time() As Double
        Get
            Return m_SetTime
        End Get
        Set(ByVal value As Double)
            m_SetTime = value
            If Me.bLoaded Then
                ' SetTime stops Timer1 and restarts it from the full new time, so the running
                ' countdown is thrown away. ItemChange then reports every setting, not only the
                ' one that changed.
                SetTime()
                SetTextControl()
                RaiseEvent ItemChange(CSng(m_SetTime), intDiffLeft, intDiffCenter, intDiffRight, ContinueCount, oDisplayMode)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Ticks from the baseline that put a symbol in the left list. Once loaded, a new value empties
    ''' the left list and its counts, which belonged to the old value.
    ''' </summary>
    Public Property DiffLeft() As Integer
        Get
            Return intDiffLeft
        End Get
        Set(ByVal value As Integer)
            intDiffLeft = value
            If Me.bLoaded Then
                ' Only this list's counts and rows are emptied. The centre and right lists keep
                ' theirs, because their thresholds did not change.
                oclsSpread.oCountLeft.Clear()
                ClearGridLeft()
                SetTextControl()
                PictureBox1.Refresh()
                RaiseEvent ItemChange(CSng(m_SetTime), intDiffLeft, intDiffCenter, intDiffRight, ContinueCount, oDisplayMode)
            End If
        End Set
    End Property

    Public Property DiffCenter() As Integer
        Get
            Return intDiffCenter
        End Get
        Set(ByVal value As Integer)
            intDiffCenter = value
            If Me.bLoaded Then
                oclsSpread.oCountCenter.Clear()
                ClearGridCenter()
                SetTextControl()
                PictureBox1.Refresh()
                RaiseEvent ItemChange(CSng(m_SetTime), intDiffLeft, intDiffCenter, intDiffRight, ContinueCount, oDisplayMode)
            End If
        End Set
    End Property

    Public Property DiffRight() As Integer
        Get
            Return intDiffRight
        End Get
        Set(ByVal value As Integer)
            intDiffRight = value
            If Me.bLoaded Then
                oclsSpread.oCountRight.Clear()
                ClearGridRight()
                SetTextControl()
                PictureBox1.Refresh()
                RaiseEvent ItemChange(CSng(m_SetTime), intDiffLeft, intDiffCenter, intDiffRight, ContinueCount, oDisplayMode)
            End If
        End Set
    End Property

    Public Property UpColor() As Color
        Get
            Return m_UpColor
        End Get
        Set(ByVal value As Color)
            m_UpColor = value
        End Set
    End Property

    Public Property DownColor() As Color
        Get
            Return m_DownColor
        End Get
        Set(ByVal value As Color)
            m_DownColor = value
        End Set
    End Property

    Public Property NoChgColor() As Color
        Get
            Return m_NoChgColor
        End Get
        Set(ByVal value As Color)
            m_NoChgColor = value
        End Set
    End Property

    Public Property CeilingColor() As Color
        Get
            Return m_CeilingColor
        End Get
        Set(ByVal value As Color)
            m_CeilingColor = value
        End Set
    End Property

    Public Property FloorColor() As Color
        Get
            Return m_FloorColor
        End Get
        Set(ByVal value As Color)
            m_FloorColor = value
        End Set
    End Property

    Public Property BgColor() As Color
        Get
            Return m_BgColor
        End Get
        Set(ByVal value As Color)
            m_BgColor = value
            ' Only the background colour is applied live. The other colour setters just store the
            ' value and trigger no repaint.
            If Me.bLoaded Then SetBgColor()
        End Set
    End Property

    Public Property KeyAuth() As String
        Get
            Return m_KeyAuth
        End Get
        Set(ByVal value As String)
            m_KeyAuth = value
        End Set
    End Property

    ''' <summary>
    ''' Address of the web service; both service objects use it.
    ''' </summary>
    Public Property URL() As String
        Get
            Return m_URL
        End Get
        Set(ByVal value As String)
            m_URL = value
            ' Written through to both service objects at once, with no bLoaded check. This works
            ' before loading because the constructor has already created both objects.
            wsGetSpread.Url = value
            wsGetLastPrice.Url = value
        End Set
    End Property

#End Region

#Region "Main"

    ''' <summary>
    ''' Creates the six grids, the tick counter and the two service objects, and makes this control
    ''' the one mdlFunctions and clsCalSpread report to. The settings start at the values that
    ''' ResetData restores.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        ' A shared reference to the control. A second instance would replace it with itself.
        frmMainAppRef = Me
        oEncryptDecrypt = New TorneRel.Libraries.EncryptCharacter.EncryptCharacter
        wsGetSpread = New wsRef.Service
        wsGetLastPrice = New wsRef.Service
        oGridLeft = New clsGridList.clsGridList
        oGridCenter = New clsGridList.clsGridList
        oGridRight = New clsGridList.clsGridList
        ' One head grid per list. The head grids and the data grids go together to clsCalSpread,
        ' along with PictureBox1, which all of them draw on.
        oGridHead = New clsGridList.clsGridList() {New clsGridList.clsGridList, New clsGridList.clsGridList, New clsGridList.clsGridList}
        oclsSpread = New clsCalSpread(Me, oGridLeft, oGridCenter, oGridRight, PictureBox1, oGridHead(0), oGridHead(1), oGridHead(2))
        oSymbolsDR = New List(Of String)
        oSymbolsDW = New List(Of String)
        oSymbolsW = New List(Of String)
        oSymbolsETF = New List(Of String)

        ' The defaults are 3 minutes per baseline, thresholds of 1, 2 and 3 ticks, and 25 grid
        ' rows (one title row plus 24 symbol rows). Lists are spaced 10 pixels apart.
        m_SetTime = 3
        intDiffLeft = 1
        intDiffCenter = 2
        intDiffRight = 3
        intNumGetWs = 2
        intInterGrid = 10
        m_Row = 25
        m_FontName = "Microsoft Sans Serif"
        m_FontSize = 9
        m_BgColor = Color.Black
        m_GridColor = Color.Navy
        m_HeaderBgColor = Color.FromArgb(48, 48, 48)
        m_SubHeaderBgColor = Color.FromArgb(32, 32, 32)
        m_FontHeaderColor = Color.White
        m_UpColor = Color.Lime
        m_DownColor = Color.Red
        m_NoChgColor = Color.Yellow
        m_CeilingColor = Color.Cyan
        m_FloorColor = Color.Magenta
    End Sub

    ''' <summary>
    ''' The host's load call, after it has set the URL, key, colours and lists: lays out the grids
    ''' and controls, starts the countdown and asks for the spread bands, which then ask for the last
    ''' prices.
    ''' </summary>
    Public Sub LoadControl()
        Try
            ' A second call does nothing, so layout and the first request happen once per control.
            If bLoaded Then Exit Sub
            ' gDC must exist before InitialGrid, which measures its sample texts with it.
            ' InitialGrid must run before SetGridPosition, which reads column edges, and
            ' SetGridPosition before SetControlPosition, which reads head grid positions.
            gDC = PictureBox1.CreateGraphics
            InitialGrid()
            ReSizePictureBox()
            SetGridPosition()
            SetTime()
            SetFilterExclude()
            SetCheckedFont()
            SetControlPosition()
            SetBgColor()
            SetFontHeaderColor()
            SetTextControl()
            InitialTimer()
            FlagDo = True
            ' bLoaded is set before the request, so from here on the property setters act on the
            ' live grids and controls.
            bLoaded = True
            FlagGetSpread = True
            GetSpread()
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod.ToString, ex)
        End Try
    End Sub

    ''' <summary>
    ''' A broadcast line from the host; lines from other threads are passed to the UI thread first.
    ''' </summary>
    Public Sub DataIn(ByVal Text As String)
        Try
            If Me.InvokeRequired Then
                ' Invoke is synchronous, so the calling thread waits until the line is processed.
                ' The call re-enters DataIn on the UI thread, where InvokeRequired is false.
                Me.Invoke(New DataInHandle(AddressOf DataIn), Text)
            Else
                oclsSpread.DataIn(Text)
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod.ToString, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Other code reports errors through this control's SendErrorMsg event by calling this method.
    ''' </summary>
    Public Sub SendErrorMsgToMainApp(ByVal strMethodName As String, ByVal strErrorMsg As String)
        RaiseEvent SendErrorMsg(strMethodName, strErrorMsg)
    End Sub

    ''' <summary>
    ''' Asks for the price bands "Min;Max;Spread|..."; wsGetSpread_ReturnValueCompleted then asks for
    ''' the last prices.
    ''' </summary>
    Private Sub GetSpread()
        Try
            If FlagGetSpread = True Then
                ' The flag is cleared before the request is sent, so repeated calls send nothing
                ' until something sets it again.
                FlagGetSpread = False
                RaiseEvent StartGetWs("", "SET")
                RaiseEvent EnableLoading()
                ' The events above are raised before the asynchronous request goes out; its result
                ' arrives in wsGetSpread's completion event.
                Call wsGetSpread.ReturnValueAsync(Me.KeyAuth, "0116", "")
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod.ToString, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Each data grid: row 1 the column titles, rows 2 to m_Row the symbols; columns 1 to 5 arrow,
    ''' symbol with its baseline, last, change and count are shown, columns 6 to 8 (previous,
    ''' ceiling, floor) have no width. Each head grid is one row over its data grid, where the
    ''' threshold box sits. Minimum widths come from sample texts.
    ''' </summary>
    Private Sub InitialGrid()
        Try
            Dim B, i As Byte
            Dim oFont As New Font(m_FontName, m_FontSize)
            Dim oGrids() As clsGridList.clsGridList = {oGridLeft, oGridCenter, oGridRight}
            ' Index 0 is never read, because the loops start at 1. Index 1 is the untitled arrow
            ' column.
            arrColName = New String() {"", "", "Symbol , [Start]", "Last", "Chg", "Count", "Prev", "Ceiling", "Floor"}
            arrTextCol = New String() {"", "W", "XXXXXXX , [999.00]", "9,999.00", "-99.00", "Counts"}
            arrColWidth = New Double() {0, 2, 15, 6, 5, 4}
            arrMinWidthCol = New Double(5) {}
            For i = 1 To 5
                ' Each visible column's minimum width is the measured width of its widest sample
                ' text, rounded up to a whole pixel. For example, column 3 is sized to fit
                ' "XXXXXXX , [999.00]" in the grid font.
                arrMinWidthCol(i) = Math.Ceiling(gDC.MeasureString(arrTextCol(i), oFont).Width)
            Next i
            For B = 0 To 2
                With oGrids(B)
                    .ColumnHeaderVisible = False
                    .FontName = m_FontName
                    .FontSize = m_FontSize
                    For i = 1 To 8
                        ' Columns 6 to 8 get zero width, so they hold values without showing them.
                        .AddColumn(arrColName(i), If(i <= 5, arrMinWidthCol(i), 0))
                    Next i
                    ' The eight titles from index 1 onward are joined with tabs into row 1, which
                    ' stands in for the hidden built-in header.
                    .AddItem(String.Join(vbTab, arrColName, 1, 8))
                    For i = 2 To m_Row
                        .AddItem("")
                    Next i
                    ' Only row 1 gets the sub-header background, header text colour and bold, so
                    ' it stands apart from the symbol rows.
                    For i = 1 To 8
                        .BackColorMatrix(1, i) = m_SubHeaderBgColor
                        .ForeColorMatrix(1, i) = m_FontHeaderColor
                        .FontBoldMatrix(1, i) = True
                    Next i
                End With
                With oGridHead(B)
                    .ColumnHeaderVisible = False
                    .FontName = m_FontName
                    ' Head grids use size 12, larger than the data grids, so their row height
                    ' differs.
                    .FontSize = 12
                    For i = 1 To 5
                        .AddColumn("", arrMinWidthCol(i))
                    Next i
                    .AddItem("")
                    ' The first cell of the head row gets a merge count of 4 and the header
                    ' background. The threshold labels and box placed by SetControlPosition sit
                    ' over this row.
                    .MergeColumnMatrix(1, 1) = 4
                    .BackColorMatrix(1, 1) = m_HeaderBgColor
                End With
            Next B
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod.ToString, ex)
        End Try
    End Sub

    ''' <summary>
    ''' The three lists side by side under the two rows of controls, each under its head grid.
    ''' </summary>
    Private Sub SetGridPosition()
        Try
            Dim B As Byte
            Dim oGrids() As clsGridList.clsGridList = {oGridLeft, oGridCenter, oGridRight}
            ' The lists start below the two control rows that SetControlPosition lays out: 5 top
            ' margin, first row height, 3 gap, second row height, 4 gap. For example, with a
            ' 23-pixel button and a 13-pixel separator, this gives 5+23+3+13+4 = 48.
            Dim intTop As Integer = 5 + btnSetTime.Height + 3 + lblSeparator.Height + 4
            ' The left edge of hidden column 6 marks the total width of visible columns 1 to 5.
            ' The left grid's width is used for all three lists, which share the same columns.
            Dim intWidth As Integer = oGridLeft.GetCellLeft(1, 6) - oGridLeft.LeftPos
            For B = 0 To 2
                ' Lists are offset by width plus the 10-pixel gap. With a width of 300, they start
                ' at 0, 310 and 620.
                oGridHead(B).LeftPos = B * (intWidth + intInterGrid)
                oGridHead(B).TopPos = intTop
                oGrids(B).LeftPos = oGridHead(B).LeftPos
                ' Each data grid starts one head row below its head grid.
                oGrids(B).TopPos = intTop + oGridHead(B).RowHeight
            Next B
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod.ToString, ex)
        End Try
    End Sub

    ''' <summary>
    ''' First row: set time, countdown, default and help. Second row: continue count, display style
    ''' and the exclude boxes. Each "-/+ [n] Spread" goes on the head grid of its list.
    ''' </summary>
    Private Sub SetControlPosition()
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New SetControlPositionHandler(AddressOf SetControlPosition))
            Else
                Dim B As Byte
                Dim intLeft As Integer
                Dim oRows()() As Control = {New Control() {lbSetTime, tbSetTime, btnSetTime, lbTimeRemian, lblSeparate3, btnDefault, btnHelp}, _
                    New Control() {chkCon, lblSeparator2, lblDisplayMode, rdbReplace, rdbWaterfall, lblSeparator, chkExcludeDR, chkExcludeDW, chkExcludeW, chkExcludeETF}}
                Dim oHeads()() As Control = {New Control() {lbPlusMinusLeft, tbDiffLeft, lbSpreadLeft}, _
                    New Control() {lbPlusMinusCenter, tbDiffCenter, lbSpreadCenter}, New Control() {lbPlusMinusRight, tbDiffRight, lbSpreadRight}}
                Dim intTop() As Integer = {5, 5 + btnSetTime.Height + 3}
                Dim intHeight() As Integer = {btnSetTime.Height, lblSeparator.Height}
                For B = 0 To 1
                    intLeft = 5
                    For Each oCtrl As Control In oRows(B)
                        ' Each control is centred vertically in its row with integer division. For
                        ' example, a 13-pixel label in a 23-pixel row gets a top offset of
                        ' (23-13)\2 = 5.
                        oCtrl.Location = New Point(intLeft, intTop(B) + (intHeight(B) - oCtrl.Height) \ 2)
                        ' Controls are placed left to right, 6 pixels apart. Their current widths
                        ' decide where each later control lands, so changing a control's size or
                        ' text shifts the rest of its row.
                        intLeft = oCtrl.Right + 6
                    Next
                Next B
                For B = 0 To 2
                    intLeft = oGridHead(B).LeftPos + 5
                    For Each oCtrl As Control In oHeads(B)
                        ' Head controls start 5 pixels inside their head grid, 3 pixels apart, and
                        ' are centred on its row height.
                        oCtrl.Location = New Point(intLeft, oGridHead(B).TopPos + (oGridHead(B).RowHeight - oCtrl.Height) \ 2)
                        intLeft = oCtrl.Right + 3
                    Next
                Next B
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod.ToString, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the settings in their boxes, buttons and check boxes.
    ''' </summary>
    Private Sub SetTextControl()
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New SetTextCallBack(AddressOf SetTextControl))
            Else
                ' The numbers become text by implicit conversion, using the current culture's
                ' formatting.
                tbSetTime.Text = m_SetTime
                tbDiffLeft.Text = intDiffLeft
                tbDiffCenter.Text = intDiffCenter
                tbDiffRight.Text = intDiffRight
                chkCon.Checked = bContinueCount
                ' Each radio button is checked from the enum separately. A mode other than these
                ' two leaves both unchecked.
                rdbReplace.Checked = (oDisplayMode = enumDisplayMode.REPLACE)
                rdbWaterfall.Checked = (oDisplayMode = enumDisplayMode.WATERFALL)
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod.ToString, ex)
        End Try
    End Sub

    Private Sub SetFilterExclude()
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New SetFilterExcludeHandler(AddressOf SetFilterExclude))
            Else
                chkExcludeDR.Checked = bExcludeDR
                chkExcludeDW.Checked = bExcludeDW
                chkExcludeW.Checked = bExcludeW
                chkExcludeETF.Checked = bExcludeETF
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod.ToString, ex)
        End Try
    End Sub

    Private Sub SetBgColor()
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New SetBgColorHandler(AddressOf SetBgColor))
            Else
                Me.BackColor = m_BgColor
                PictureBox1.BackColor = m_BgColor
                oGridLeft.BackColor = m_BgColor
                oGridCenter.BackColor = m_BgColor
                oGridRight.BackColor = m_BgColor
                For Each oCtrl As Control In New Control() {lbPlusMinusLeft, lbPlusMinusCenter, lbPlusMinusRight, lbSpreadLeft, lbSpreadCenter, lbSpreadRight}
                    ' These labels sit on the head grids, so they take the header background
                    ' rather than the control background.
                    oCtrl.BackColor = m_HeaderBgColor
                Next
                PictureBox1.Refresh()
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod.ToString, ex)
        End Try
    End Sub

    ''' <summary>
    ''' The text of the labels and boxes on the background; the buttons keep their own.
    ''' </summary>
    Private Sub SetFontHeaderColor()
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New SetFontHeaderColorHandler(AddressOf SetFontHeaderColor))
            Else
                ' Child controls that do not set their own ForeColor inherit this colour. The
                ' buttons are reset to the system text colour so their text stays readable on the
                ' standard button face.
                Me.ForeColor = m_FontHeaderColor
                lbPlusMinusLeft.ForeColor = m_FontHeaderColor
                lbTimeRemian.ForeColor = m_FontHeaderColor
                For Each oCtrl As Control In New Control() {btnSetTime, btnDefault, btnHelp}
                    oCtrl.ForeColor = SystemColors.ControlText
                Next
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod.ToString, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Starts the countdown of lbTimeRemian from the full time.
    ''' </summary>
    Private Sub SetTime()
        Try
            ' The timer is stopped before strTime is rewritten and started afterwards, so the
            ' first tick comes one full interval after the reset.
            Timer1.Stop()
            ' Fractional minutes are allowed. For example, 1.5 becomes a TimeSpan of 1 minute 30
            ' seconds before CheckFormatTime formats it.
            strTime = CheckFormatTime(TimeSpan.FromMinutes(m_SetTime).ToString)
            lbTimeRemian.Text = "Time Remain : " & strTime
            Timer1.Start()
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod.ToString, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Counts the remaining time down a second a tick. At zero the last prices become the new
    ''' baseline, the counts start again, the lists get a separator and the countdown restarts.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Timer1.Tick
        Try
            ' The remaining time lives only as the text strTime and is parsed back on every tick.
            ' CheckFormatTime's output must therefore stay in a form TimeSpan.Parse accepts.
            Dim oRemain As TimeSpan = TimeSpan.Parse(strTime).Subtract(TimeSpan.FromSeconds(1))
            ' The display never reaches zero. With 3 minutes, it shows 00:02:59 down to 00:00:01,
            ' and the next tick, which gives 0 seconds, takes the reset branch instead.
            If oRemain.TotalSeconds > 0 Then
                strTime = CheckFormatTime(oRemain.ToString)
                lbTimeRemian.Text = "Time Remain : " & strTime
            Else
                ' The baseline work and the separator come first. SetTime then restarts the
                ' countdown from the full time, which also resets the timer interval.
                SetTimerTick()
                AddSeparator()
                PictureBox1.Refresh()
                SetTime()
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod.ToString, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Head grids first, then the three lists.
    ''' </summary>
    Private Sub PictureBox1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox1.Paint
        Try
            ' Before loading, the grids have no rows or positions, so nothing is drawn.
            If Not bLoaded Then Exit Sub
            For B As Byte = 0 To 2
                ' Head grids are drawn before the data grids, using the paint event's Graphics
                ' rather than gDC, so the output lands on the surface being painted.
                oGridHead(B).DrawRows(e.Graphics)
            Next B
            oGridLeft.DrawRows(e.Graphics)
            oGridCenter.DrawRows(e.Graphics)
            oGridRight.DrawRows(e.Graphics)
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod.ToString, ex)
        End Try
    End Sub

    Private Sub PictureBox1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove
        Try
            ' All three grids receive every move in picture-box coordinates, the same coordinate
            ' space as their LeftPos and TopPos.
            oGridLeft.OnMouseOver(e.X, e.Y)
            oGridCenter.OnMouseOver(e.X, e.Y)
            oGridRight.OnMouseOver(e.X, e.Y)
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod.ToString, ex)
        End Try
    End Sub

#End Region

End Class
