' A Windows Forms user control that shows a ranked table of symbols with their accumulated value,
' average cost and price change. It requests the ranking asynchronously through ReturnValueAsync
' and fills the grid when ws_ReturnValueCompleted fires. After that, DataIn keeps prices current
' from broadcast messages. The host sets fonts, colours, Url, KeyAuth, RankingPeriods, the Save*
' selections and the dates, then calls LoadControl once; that call builds the drop-downs, measures
' and draws the grid header, and sends the first request. The bGetWs flag is shared by the
' request, DataIn and the mouse handlers so nothing touches the rows while they are rebuilt. Cell
' edits go through the Refresh* methods, which batch repaints behind a 300 ms timer.
Imports TorneRel.Libraries.WebService
Imports TorneRel.Libraries.StockGridView
Imports TorneRel.Libraries.BroadcastMsg

Public Class ucAccumulateNvdrRanking

    ''' <summary>
    ''' Stays False until the Finally of LoadControl sets it. Every appearance setter checks it:
    ''' before loading, a setter only stores the value and LoadControl applies it; after loading,
    ''' the setter pushes the value to the grid and repaints.
    ''' </summary>
    Private bLoaded As Boolean = False 'Declare ตัวแปรเพื่อดู   โพสฟอร์แต่ล่ะซิมโบลวิ่งไหม
    ''' <summary>
    ''' These events are the control's only outward channel. Drag fires on a left click in the
    ''' Symbol column, OpenWith on a right click, and DoubleClickColumn on a double click of a Last
    ''' cell. Every caught exception is reported through SendErrorMsg with the method name from
    ''' reflection instead of being rethrown.
    ''' </summary>
    Public Event Drag(ByVal strSymbol As String, ByVal oColor As Color)
    Public Event MouseOverColumn(ByVal strColumn As String)
    Public Event MouseLeaveColumn(ByVal bTooltimActive As Boolean)
    Public Event OpenWith(ByVal strSymbol As String)
    Public Event DoubleClickColumn(ByVal strSymbol As String, ByVal Row As Integer, ByVal Col As Integer, ByVal strColName As String)
    Public Event Activated()
    Public Event EnableLoading()
    Public Event Disableloading()
    ''' <summary>
    ''' StartGetWs, EnableLoading and ItemChanged are raised from the Finally of GetWebService, even
    ''' when sending failed. LoadComplete and Disableloading are raised from the Finally of the
    ''' completion handler.
    ''' </summary>
    Public Event StartGetWs(ByVal Symbol As String, ByVal TypeSymbol As String)
    Public Event LoadComplete(ByVal Symbol As String, ByVal TypeSymbol As String)
    Public Event SendErrorMsg(ByVal strMethodName As String, ByVal strErrorMsg As String)
    Public Event ItemChanged()
    Public Event SetDescription(ByVal strRet As String)
    Private oBgColor As Color = Nothing 'สีพื้นหลัง
    Private strFontName As String = "" 'ชื่อฟอนท์ที่ใช้
    Private intFontSize As Integer = 0 'ขนาดฟอนท์ที่ใช้
    ''' <summary>
    ''' Created in New, so its properties can be set before LoadControl. DrawHeadTable gives it
    ''' PictureBox1 to draw on. Row 1 is the header, data rows start at row 2, and columns 1 to 7
    ''' line up with arrColumnName.
    ''' </summary>
    Public WithEvents oGridlist As StockGridList = Nothing
    ''' <summary>
    ''' Holds the period list as items separated by "|", each written as name;value, and
    ''' InitialRankingPeriod parses it into cmbRankingPeriod.
    ''' </summary>
    Private strRankingPeriods As String = ""
    ''' <summary>
    ''' The three Save* strings hold the last selection sent by GetWebService. InitialRankingMode,
    ''' InitialRankingPeriod and InitialRankingModeType read them to restore the drop-downs when the
    ''' control loads.
    ''' </summary>
    Private strSaveRankingMode As String = ""
    Private strSaveRankingPeriod As String = ""
    Private strSaveRankingModeType As String = ""
    ''' <summary>
    ''' Declared WithEvents so that ws_ReturnValueCompleted is wired to it. It is created in New, so
    ''' the Set* connection properties and Url can be written before LoadControl.
    ''' </summary>
    Private WithEvents ws As wsRef.Service = Nothing 'ตัวแปรเก็บ WebService
    Private strUrl As String = "" 'ตัวแปรเก็บที่อยู่ของ WebService
    Private strKeyAuth As String = "" 'ตัวแปรเก็บ con_key
    ''' <summary>
    ''' True from the start of GetWebService until the reply handler's Finally, or until sending
    ''' fails. While it is set, new requests, DataIn messages and grid clicks are ignored.
    ''' </summary>
    Private bGetWs As Boolean = False 'Flag ว่าเรียก Web Service อยู่
    ''' <summary>
    ''' Both arrays have eight slots (0 to 7) with slot 0 unused, so slot n matches grid column n.
    ''' The sample strings are measured into arrMinWidthColumn in pixels.
    ''' </summary>
    Private arrTextColumn(7) As String '------array เก็บค่าเปรียบเทียบขนาด TextColumn
    Private arrMinWidthColumn(7) As Double '------array เก็บค่าความกว้างมากที่สุด
    ''' <summary>
    ''' Slot 0 is empty so the indexes match grid columns. UBound of 7 bounds the header loops. Slot
    ''' 6 names the column used for sorting in SetSortRankingMode.
    ''' </summary>
    Private arrColumnName() As String = {"", "No.", "Symbol", "Last", "Chg", "%Chg", "AccVal(M฿)", "Cost Avg"}
    Private oFontHeaderColor As Drawing.Color   'สีฟ้อนท์ Header
    Private oHeaderBgColor As Drawing.Color   'สี Bg ของ Header
    Private oGridColor As Drawing.Color 'สีตาราง
    ''' <summary>
    ''' Keyed by the symbol text, and each entry remembers its grid row. DataIn uses it to find the
    ''' row for a live update. ClearTable empties it together with the grid, and a duplicate symbol
    ''' in one reply makes Add throw for that row only.
    ''' </summary>
    Private dictSymbols As Dictionary(Of String, clsSymbol) = Nothing
    Private oUpColor As Drawing.Color
    Private oNoChgColor As Drawing.Color
    Private oDownColor As Drawing.Color
    Private oCeilingColor As Drawing.Color
    Private oFloorColor As Drawing.Color
    ''' <summary>
    ''' A repaint timer. The Refresh* methods start it, and its Tick stops it and repaints once, so
    ''' a burst of cell changes costs a single redraw.
    ''' </summary>
    Private tmTimer As Timer = Nothing
    Private oValueColor As Drawing.Color   'สี Value
    Private oSortHeaderBgColor As Drawing.Color   ' สี Bg ของ SortHeader
    ''' <summary>
    ''' One parser instance reused by every DataIn call; each message overwrites its state.
    ''' </summary>
    Private oMsg As Message = Nothing 'การส่งข้อมูลแบบ Message
    ''' <summary>
    ''' New fills these lists with the ranking mode and period combos and the two date text boxes,
    ''' so the host can reach them.
    ''' </summary>
    Private oMyComboBoxs As List(Of ToolStripComboBox) = Nothing 'เก็บค่าคอนโทรลประเภท ComboBox
    Private oMyTextBoxs As List(Of ToolStripTextBox) = Nothing 'เก็บค่าคอนโทรลประเภท texTBox
    ''' <summary>
    ''' Only decides whether DataIn flashes the Last cell when the price changes.
    ''' </summary>
    Private bFlash As Boolean = False 'สถานะของการเสถียรเมื่อข้อมูลถูกเปลี่ยน
    Private oFlashColor As Drawing.Color 'สีที่ใช้ในการเสถียร
    Private strStartDate As String = "" 'วันที่เริ่มต้น
    Private strEndDate As String = "" 'วันที่สิ้นสุด
    ''' <summary>
    ''' InitialRankingPeriod overwrites this with the largest period value. GetWebService sends it
    ''' as the last field of a Between request.
    ''' </summary>
    Private intMaxIntervalDay As Integer = 0 'จำนวนวันที่มากที่สุด

    ''' <summary>
    ''' Like the other colour setters, this one ignores an unchanged value. Once loaded, it applies
    ''' the colour and repaints at once.
    ''' </summary>
    Public Property BgColor() As Drawing.Color 'สีพื้นหลัง Table
        Get
            Return Me.oBgColor
        End Get
        Set(ByVal value As Drawing.Color)
            If Me.oBgColor <> value Then
                Me.oBgColor = value
                If Me.bLoaded = True Then
                    Me.SetBgColor()
                    Me.PictureBox1.Refresh()
                End If
            End If
        End Set
    End Property


    Public Property MaxIntervalDay() As Integer 'สำหรับคำนวนหาจำนวนวันที่มากที่สุดที่เลือกได้
        Get
            Return intMaxIntervalDay
        End Get
        Set(ByVal value As Integer)
            intMaxIntervalDay = value
        End Set
    End Property

    Public ReadOnly Property PanelToolbar() As Panel
        Get
            Return Me.pnlTopMenu
        End Get
    End Property

    ''' <summary>
    ''' A value that IsDate rejects is ignored, and the field keeps its old date. An accepted value
    ''' is stored as yyyy/MM/dd, and the text box and calendar are updated to match, but ItemChanged
    ''' is not raised.
    ''' </summary>
    Public Property StartDate() As String
        Get
            Return strStartDate
        End Get
        Set(ByVal value As String)
            If IsDate(value) = True Then
                Dim strTempStartDate As String = CDate(value).ToString("yyyy/MM/dd")
                ' A year above 2500 is lowered by 543. For example, 2567/03/15 becomes 2024/03/15,
                ' and a year of 2500 itself is kept.
                If CDate(strTempStartDate).Year() > 2500 Then
                    strTempStartDate = (CDate(strTempStartDate).Year - 543) & "/" & CDate(strTempStartDate).ToString("MM/dd")
                End If
                Me.strStartDate = strTempStartDate
                Me.txtStartDate.Text = ConvertShowDate(Me.strStartDate)
                ' Keeps the calendar on the stored date, so reopening the popup shows this date.
                Me.mcStartDate.SelectionRange.Start = CDate(Me.strStartDate)
                Me.mcStartDate.SelectionRange.End = CDate(Me.strStartDate)
            End If
        End Set
    End Property


    ''' <summary>
    ''' Follows the same rules as StartDate: non-dates are ignored, the value is normalised to
    ''' yyyy/MM/dd with the same year adjustment, and the text box and calendar are synced.
    ''' </summary>
    Public Property EndDate() As String
        Get
            Return strEndDate
        End Get
        Set(ByVal value As String)
            If IsDate(value) = True Then
                Dim strTempEndDate As String = CDate(value).ToString("yyyy/MM/dd")
                If CDate(strTempEndDate).Year() > 2500 Then
                    strTempEndDate = (CDate(strTempEndDate).Year - 543) & "/" & CDate(strTempEndDate).ToString("MM/dd")
                End If
                Me.strEndDate = strTempEndDate
                Me.txtEndDate.Text = ConvertShowDate(Me.strEndDate)
                Me.mcEndDate.SelectionRange.Start = CDate(Me.strEndDate)
                Me.mcEndDate.SelectionRange.End = CDate(Me.strEndDate)
            End If

        End Set
    End Property

    ''' <summary>
    ''' GetWebService stores the enumModeType value here as text. InitialRankingModeType turns it
    ''' back with CInt to choose the item by its display name.
    ''' </summary>
    Public Property SaveRankingModeType() As String ' รับค่าประเภท TypeMode
        '  ค่าจะเป็นแค่ 0 คือ แสดงข้อมูลวันที่เลือกไป
        'ค่าจะเป็น 1 คือ แสดงข้อมูลตั้งแต่วันที่เริ่มถึง.......
        Get
            Return strSaveRankingModeType
        End Get
        Set(ByVal value As String)
            strSaveRankingModeType = value
        End Set
    End Property

    ''' <summary>
    ''' Writes straight to the grid without checking bLoaded; this works because the grid already
    ''' exists after New.
    ''' </summary>
    Public Property FlashColor() As Drawing.Color 'สีที่เสถียร
        Get
            Return oFlashColor
        End Get
        Set(ByVal value As Drawing.Color)
            If oFlashColor <> value Then
                oFlashColor = value
                oGridlist.FlashColor = Me.FlashColor
            End If
        End Set
    End Property

    Public Property Flash() As Boolean
        Get
            Return bFlash
        End Get
        Set(ByVal value As Boolean)
            If bFlash <> value Then
                bFlash = value
            End If
        End Set
    End Property

    Public Property SortHeaderBgColor() As Drawing.Color 'สี Bg ของ SortHeader
        Get
            Return oSortHeaderBgColor
        End Get
        Set(ByVal value As Drawing.Color)
            If oSortHeaderBgColor <> value Then
                oSortHeaderBgColor = value
                If Me.bLoaded = True Then
                    Me.SetSortHeaderBgColor()
                    Me.PictureBox1.Refresh()
                End If
            End If
        End Set
    End Property

    Public Property ValueColor() As Drawing.Color 'สี Value
        Get
            Return oValueColor
        End Get
        Set(ByVal value As Drawing.Color)
            If oValueColor <> value Then
                oValueColor = value
                If Me.bLoaded = True Then
                    Me.SetValueColor()
                    Me.PictureBox1.Refresh()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' After loading, every row is recoloured through SetFontColor. RefreshFontColor starts the
    ''' repaint timer, so no direct Refresh is needed here or in the other price-colour setters.
    ''' </summary>
    Public Property UpColor() As Drawing.Color 'สีราคาขึ้น
        Get
            Return oUpColor
        End Get
        Set(ByVal value As Drawing.Color)
            If oUpColor <> value Then
                oUpColor = value
                If bLoaded = True Then
                    SetFontColor()
                End If
            End If
        End Set
    End Property
  
    ''' <summary>
    ''' DrawHeadTable hands PictureBox1 to the grid inside LoadControl, so the grid draws on
    ''' whichever box is set before that call.
    ''' </summary>
    Public Property PictureBox() As PictureBox 'รับค่า Pitcture Box
        'เอาไว้ยัดฟอร์มต่างๆที่เวลาคลิกแล้วมีกรอบ
        Get
            Return Me.PictureBox1
        End Get
        Set(ByVal value As PictureBox)
            Me.PictureBox1 = value
        End Set
    End Property

    Public Property MyTextBoxs() As List(Of ToolStripTextBox) 'รับค่าข้อความจาก ToolStripTextBox
        Get
            Return oMyTextBoxs
        End Get
        Set(ByVal value As List(Of ToolStripTextBox))
            oMyTextBoxs = value
        End Set
    End Property

    Public Property MyComboBoxs() As List(Of ToolStripComboBox) 'รับ Item ต่างๆ จาก ToolStripCombobox
        Get
            Return oMyComboBoxs
        End Get
        Set(ByVal value As List(Of ToolStripComboBox))
            oMyComboBoxs = value
        End Set
    End Property

    ''' <summary>
    ''' Replaces the reference to tsTopMenu. The handlers declared with Handles tsTopMenu follow the
    ''' new instance because the field is WithEvents.
    ''' </summary>
    Public Property MyToolStrip() As ToolStrip 'รับข้อความจาก Menu
        Get
            Return Me.tsTopMenu
        End Get
        Set(ByVal value As ToolStrip)
            Me.tsTopMenu = value
        End Set
    End Property

    Public Property NoChgColor() As Drawing.Color 'สีไม่เปลี่ยนแปลง
        Get
            Return oNoChgColor
        End Get
        Set(ByVal value As Drawing.Color)
            If oNoChgColor <> value Then
                oNoChgColor = value
                If bLoaded = True Then
                    SetFontColor()
                End If
            End If
        End Set
    End Property

    Public Property DownColor() As Drawing.Color 'สีราคาลง
        Get
            Return oDownColor
        End Get
        Set(ByVal value As Drawing.Color)
            If oDownColor <> value Then
                oDownColor = value
                If bLoaded = True Then
                    SetFontColor()
                End If
            End If
        End Set
    End Property

    Public Property CeilingColor() As Drawing.Color 'สีราคาเพดาน
        Get
            Return oCeilingColor
        End Get
        Set(ByVal value As Drawing.Color)
            If oCeilingColor <> value Then
                oCeilingColor = value
                If bLoaded = True Then
                    SetFontColor()
                End If
            End If
        End Set

    End Property

    Public Property FloorColor() As Drawing.Color 'สีราคาฟอร์ก
        Get
            Return oFloorColor
        End Get
        Set(ByVal value As Drawing.Color)
            If oFloorColor <> value Then
                oFloorColor = value
                If bLoaded = True Then
                    SetFontColor()
                End If
            End If
        End Set
    End Property

    Public Property GridColor() As Drawing.Color 'สีตาราง
        Get
            Return oGridColor
        End Get
        Set(ByVal value As Drawing.Color)
            If oGridColor <> value Then
                oGridColor = value
                If bLoaded = True Then
                    SetGridColor()
                    Me.PictureBox1.Refresh()
                End If
            End If
        End Set
    End Property

    Public Property HeaderBgColor() As Drawing.Color 'สี Bg Header
        Get
            Return oHeaderBgColor
        End Get
        Set(ByVal value As Drawing.Color)
            If oHeaderBgColor <> value Then
                oHeaderBgColor = value
                If Me.bLoaded = True Then
                    SetTableHeaderFormat()
                    Me.PictureBox1.Refresh()
                End If
            End If
        End Set
    End Property

    Public Property FontHeaderColor() As Drawing.Color 'สีฟอนท์ Header
        Get
            Return oFontHeaderColor
        End Get
        Set(ByVal value As Drawing.Color)
            If oFontHeaderColor <> value Then
                oFontHeaderColor = value
                If Me.bLoaded = True Then
                    SetTableHeaderFormat()
                    Me.PictureBox1.Refresh()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' This setter and the next four write straight to the connection settings of the service
    ''' object created in New. None of them checks bLoaded, so the host can set them before the
    ''' first request.
    ''' </summary>
    Public WriteOnly Property SetIProxy() As Net.WebProxy 'สำหรับหา Service หน้าต่างๆ เช่น xx(Radar, Index, HighLow)
        Set(ByVal value As Net.WebProxy)
            ws.Proxy = value
        End Set
    End Property

    Public WriteOnly Property SetMyTimeOut() As Integer
        Set(ByVal value As Integer)
            ws.Timeout = value
        End Set
    End Property

    Public WriteOnly Property SetMyKeepAlive() As Boolean
        Set(ByVal value As Boolean)
            ws.MyKeepAlive = value
        End Set
    End Property

    Public WriteOnly Property SetMySoapVersion() As System.Web.Services.Protocols.SoapProtocolVersion
        Set(ByVal value As System.Web.Services.Protocols.SoapProtocolVersion)
            ws.SoapVersion = value
        End Set
    End Property

    Public WriteOnly Property SetMyHttpVersion() As Version
        'สำหรับหา Service หน้าต่างๆ เช่น xx(Radar, Index, HighLow)
        Set(ByVal value As Version)
            'สำหรับหา Service หน้าต่างๆ เช่น xx(Radar, Index, HighLow)
            ws.MyHttpVersion = value
        End Set
    End Property

    ''' <summary>
    ''' Hides both popup calendars. Most clicks elsewhere on the control call it so that an open
    ''' calendar closes. Before loading it does nothing, because LoadControl hides the calendars
    ''' itself.
    ''' </summary>
    Private Sub VisibleMonthCalendar() 'เมื่อกดคอนโทรลอื่นๆ บน ToolStrip หลักๆ แล้ว Calendar จะหาย

        Try
            If bLoaded = True Then
                Me.mcStartDate.Visible = False
                Me.mcEndDate.Visible = False
            End If
        Catch ex As Exception
            RaiseEvent SendErrorMsg(System.Reflection.MethodInfo.GetCurrentMethod.ToString(), ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Every assignment also updates the service object's Url, so it must be set before LoadControl
    ''' sends the first request.
    ''' </summary>
    Public Property Url() As String 'รับค่าที่อยู่ Webserver เช่น http://xxx/wsTorneRel/wsTorneRel.asmx
        Get
            Return strUrl
        End Get
        Set(ByVal value As String)
            strUrl = value
            ws.Url = Url
        End Set
    End Property

    ''' <summary>
    ''' Sent as the first argument of every ReturnValueAsync call; this control does not check it.
    ''' </summary>
    Public Property KeyAuth() As String 'รับค่าเลข Web Server ในการตรวจสอบตัวตน
        Get
            Return strKeyAuth
        End Get
        Set(ByVal value As String)
            strKeyAuth = value
        End Set
    End Property

    ''' <summary>
    ''' InitialRankingPeriod compares this with each PeriodValue after Trim and ToLower, so case and
    ''' surrounding spaces do not matter.
    ''' </summary>
    Public Property SaveRankingPeriod() As String
        Get
            Return strSaveRankingPeriod
        End Get
        Set(ByVal value As String)
            strSaveRankingPeriod = value
        End Set
    End Property

    Public Property SaveRankingMode() As String
        Get
            Return strSaveRankingMode
        End Get
        Set(ByVal value As String)
            strSaveRankingMode = value
        End Set
    End Property

    Public Property RankingPeriods() As String
        Get
            Return strRankingPeriods
        End Get
        Set(ByVal value As String)
            strRankingPeriods = value
        End Set
    End Property

    ''' <summary>
    ''' A new font changes the measured text widths. The steps run in order: apply the font,
    ''' re-measure into arrMinWidthColumn, copy the widths to the grid, then repaint.
    ''' </summary>
    Public Property FontName() As String
        Get
            Return strFontName
        End Get
        Set(ByVal value As String)
            If strFontName <> value Then
                strFontName = value
                If Me.bLoaded = True Then
                    SetFont()
                    SetMinColumnWidth()
                    ResizePictureBox()
                    PictureBox1.Refresh()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same sequence as FontName. The size must be above zero once loaded, because
    ''' SetMinColumnWidth builds a Font from it.
    ''' </summary>
    Public Property FontSize() As Integer 'รับขนาด Font
        Get
            Return Me.intFontSize
        End Get
        Set(ByVal value As Integer)
            If Me.intFontSize <> value Then
                Me.intFontSize = value
                If Me.bLoaded = True Then
                    SetFont()
                    SetMinColumnWidth()
                    ResizePictureBox()
                    PictureBox1.Refresh()
                End If
            End If
        End Set
    End Property


    ''' <summary>
    ''' The X strings are never displayed; they are width templates. The length of each one sets the
    ''' minimum pixel width of the matching column, so lengthen a template to widen its column.
    ''' </summary>
    Private Sub SetArrayTextColumn() 'ตั้งค่าขนาดความกว้างเมื่อข้อความยาวที่สดุ     ข้อความยาวสุดเป็นเท่าไร
        Try
            'หาขนาดสมมุติฐานความกว้างเมื่อข้อความยาวที่สดุ     สมการเลขหรือ แปรที่ใช้ในการคำนวณ
            arrTextColumn(0) = ""
            arrTextColumn(1) = "XXXXx"
            arrTextColumn(2) = "XXXXXXXXXXXXXXXX"
            arrTextColumn(3) = "XXXXXXXXXXXX"
            arrTextColumn(4) = "XXXXXXX"
            arrTextColumn(5) = "XXXXXXX"
            arrTextColumn(6) = "XXXXXXXXXXXXXXX"
            arrTextColumn(7) = "XXXXXXXXXXXX"

        Catch ex As Exception
            RaiseEvent SendErrorMsg(System.Reflection.MethodInfo.GetCurrentMethod.ToString(), ex.Message)
        End Try

    End Sub


    ''' <summary>
    ''' Copies the widths from SetMinColumnWidth into grid columns 1 to 7, so it must run after that
    ''' method. intCol - 0 is simply intCol.
    ''' </summary>
    Public Sub ResizePictureBox()  'ปรับขนาดของตาราง
        Try
            Dim dblTemp As Double = 0
            For intCol As Byte = 1 To 7
                dblTemp = Me.arrMinWidthColumn(intCol)
                Me.oGridlist.ColumnWidth(intCol - 0) = dblTemp 'ปรับขนาดแถวอัตโนมัติ
            Next
        Catch ex As Exception
            RaiseEvent SendErrorMsg(System.Reflection.MethodInfo.GetCurrentMethod.ToString(), ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Measures each template with a Font built from FontName and FontSize on a Graphics taken from
    ''' PictureBox1, and rounds to whole pixels. Both objects are created before the Try. If
    ''' FontSize is still zero, the Font constructor throws out of this method, and the Catch of
    ''' LoadControl then skips the rest of the setup.
    ''' </summary>
    Private Sub SetMinColumnWidth() 'ตั้งค่าความกว้างต่ำสุดของข้อความแต่ละแถว หรือ คอลัม
        Dim oTextSize As New SizeF
        Dim oFont As New Font(Me.FontName, Me.FontSize)
        Dim oGraphics As Graphics = Graphics.FromHwnd(PictureBox1.Handle)
        Try
            '' Loop จำนวนความสูง แถวข้อมูล จำนวนคอลัมที่แสดงผล
            For intCol As Int32 = 1 To 7
                oTextSize = oGraphics.MeasureString(Me.arrTextColumn(intCol), oFont)
                Me.arrMinWidthColumn(intCol) = Math.Round(oTextSize.Width)
            Next
        Catch ex As Exception
            RaiseEvent SendErrorMsg(System.Reflection.MethodInfo.GetCurrentMethod.ToString(), ex.Message)
        Finally
            oFont.Dispose()
            oGraphics.Dispose()
        End Try
    End Sub


    ''' <summary>
    ''' Applies live price messages. All input is dropped while a request is pending, so updates
    ''' cannot hit rows that are being rebuilt. Only messages of type "LE" are handled, and symbols
    ''' that are not in the current ranking are ignored.
    ''' </summary>
    Public Sub DataIn(ByVal strRet As String)
        '' ข้อมูล Symbol รูปต่างๆ เช่น Transfer To Varies ต่างๆ
        If Me.bGetWs = True Then
            Exit Sub
        End If

        Dim strTempSymbolToken As String = ""
        Try
            oMsg.DataInMsg(strRet)
            Select Case oMsg.MsgType
                Case "LE" 'รหัส Symbol
                    strTempSymbolToken = oMsg.GetValue(Message.SET_LE.e_Symbol)
                    If dictSymbols.ContainsKey(strTempSymbolToken) = False Then
                        Exit Sub
                    End If
                    Dim oSymbol As clsSymbol = dictSymbols.Item(strTempSymbolToken)
                    ' Last and Prev are converted before any field of the entry is written. A
                    ' non-numeric value throws into the Catch and leaves the stored symbol
                    ' unchanged.
                    Dim dblLastTemp As Double = CDbl(oMsg.GetValue(Message.SET_LE.e_Last))
                    Dim dblPrevTemp As Double = CDbl(oMsg.GetValue(Message.SET_LE.e_Prev))
                    ' Ceiling and floor are read by position from the end of the message: the
                    ' third-to-last and the second-to-last fields.
                    Dim dblCelingtemp As Double = CDbl(ChkVal(oMsg.GetValue(oMsg.GetFieldCount - 3)))
                    Dim dblFloortemp As Double = CDbl(ChkVal(oMsg.GetValue(oMsg.GetFieldCount - 2)))

                    Dim dblTempLast As Double 'ราคาล่าสุด

                    With oSymbol 'จัดเก็บรายละเอียดของราคาหุ้นนั้นๆ
                        ' The old Last is captured before it is overwritten, so the flash test
                        ' below can tell whether the price moved. For example, a change from 10.50
                        ' to 10.60 flashes the cell, while a repeat of 10.50 does not.
                        dblTempLast = .Last
                        .Ceiling = dblCelingtemp
                        .Floor = dblFloortemp
                        .Last = dblLastTemp
                        .Prev = dblPrevTemp
                        .RefreshTextData(Me)
                    End With 'oSymbol
                    dictSymbols.Item(strTempSymbolToken) = oSymbol ' เปลี่ยนแปลง

                    If Me.Flash = True Then 'ถ้าเสถียร
                        If dblTempLast <> dblLastTemp Then
                            ' Column 3 is Last, the only cell flashed for a price change.
                            Me.oGridlist.FlashActive(oSymbol.Row, 3) 'เป็นสีเสถียร 
                        End If
                    End If

            End Select 'oMsg.MsgTyoe
        Catch ex As Exception
            RaiseEvent SendErrorMsg(System.Reflection.MethodInfo.GetCurrentMethod.ToString(), ex.Message)
        End Try

    End Sub


    ''' <summary>
    ''' Adds grid columns 1 to 7, named "Col 1" to "Col 7", with the measured widths, so
    ''' SetMinColumnWidth must already have run. It then sets the grid options: header row 1 with
    ''' data from row 2, resizable columns, no column swapping, no click-to-sort and no row
    ''' selection.
    ''' </summary>
    Private Sub DrawHeadTable()  'ตกแต่งตาราง
        Dim intLoop As Int32 = 0
        Try
            With Me.oGridlist

                For intLoop = 1 To UBound(arrColumnName)
                    .AddColumn("Col " & (intLoop), CInt(Me.arrMinWidthColumn(intLoop)))
                    .InitialEditColumn("Col " & (intLoop), CStr(Me.arrMinWidthColumn(intLoop)), CType(-1, StockGridList.TypeColumnSort))

                Next
                .TopPos = 1 'แถ
                .PictureBox = Me.PictureBox1
                .ColumnHeaderVisible = True
                .CanSwapColumn = False
                .CanResizeColumn = True
                .CanSortByColumn = False
                .ColumnBorder3D = Windows.Forms.Border3DStyle.Adjust
                .CanSelectionRow = False
                .AutoScrollBar = True
                .StepFirstRow = 2
                .StepFirstCol = 1
            End With
            Me.SetTableHeaderFormat()
        Catch ex As Exception
            RaiseEvent SendErrorMsg(System.Reflection.MethodInfo.GetCurrentMethod.ToString(), ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Writes the header text, centring, colours and bold into row 1 for columns 1 to 7. The header
    ''' colour setters rerun it so new colours replace the old.
    ''' </summary>
    Private Sub SetTableHeaderFormat() '------------ตกแต่งเพื่อย้อมสี ขนาด
        Dim intKeepLoop As Int32 = 0
        Try
            With Me.oGridlist
                .PolygonColor = Me.FontHeaderColor
                For intKeepLoop = 1 To UBound(Me.arrColumnName)
                    .TextMatrix(1, intKeepLoop) = arrColumnName(intKeepLoop)
                    .TextAlignMatrix(1, intKeepLoop) = StockGridList.TextAlign.Alignment_MC
                    .ForeColorMatrix(1, intKeepLoop) = Me.FontHeaderColor
                    .BackColorMatrix(1, intKeepLoop) = Me.HeaderBgColor
                    .FontBoldMatrix(1, intKeepLoop) = True
                Next
            End With
        Catch ex As Exception
            RaiseEvent SendErrorMsg(System.Reflection.MethodInfo.GetCurrentMethod.ToString(), ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Has effect only once, because the Finally sets bLoaded even after an error. The order
    ''' matters: the widths are measured before DrawHeadTable uses them, the three combos are filled
    ''' before SetDisplayModeType reads the mode type, and GetWebService runs last so the request
    ''' uses the restored selections.
    ''' </summary>
    Public Sub LoadControl() 'แสดงขนาด
        Try
            If Me.bLoaded = False Then
                Me.mcStartDate.Visible = False
                Me.mcEndDate.Visible = False
                ' Attaches the Tick handler. The bLoaded guard keeps it from being attached twice.
                Me.InitialTimerRefresh()
                Me.SetArrayTextColumn() 'ตั้งค่าขนาดของข้อความที่ยาวที่สุด  
                Me.SetMinColumnWidth() 'ตั้งค่าขนาดความกว้างของข้อความทั้งแนวนอนและแนวตั้ง
                'กำหนดระยะเวลา 
                Me.InitialRankingPeriod()
                'กำหนดฝั่ง
                Me.InitialRankingMode()
                'กำหนดชนิด
                Me.InitialRankingModeType() 'แสดงโชว์ให้เห็นในList
                Me.SetDisplayModeType() 'เลือกชนิด
                Me.SetSelectionRangeMonthCalendar()
                Me.SetFont()
                Me.SetGridColor()
                Me.SetBgColor() 'BgColor
                Me.DrawHeadTable() 'ตกแต่งตาราง
                Me.SetSortHeaderBgColor()
                Me.GetWebService()

            End If
        Catch ex As Exception
            RaiseEvent SendErrorMsg(System.Reflection.MethodInfo.GetCurrentMethod.ToString(), ex.Message)
        Finally 'ไม่ว่าจะเกิดข้อผิดพลาดหรือไม่ Finally ก็จะถูกทำงานเสมอ
            ' Set even when setup failed part-way, so the property setters work from now on and a
            ' second LoadControl call does nothing.
            Me.bLoaded = True
            PictureBox1.Refresh()
        End Try

    End Sub

    Private Sub SetFont()  'กำหตนด้านฟอนท์ของทั้งตารางทั้งขนาดและชื่อ
        Try
            With Me.oGridlist
                .FontName = Me.FontName
                .FontSize = Me.FontSize
            End With
        Catch ex As Exception
            RaiseEvent SendErrorMsg(System.Reflection.MethodInfo.GetCurrentMethod.ToString(), ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds cmbRankingPeriod from RankingPeriods, records the largest value as MaxIntervalDay,
    ''' and selects the saved period, or the first item if none matches.
    ''' </summary>
    Private Sub InitialRankingPeriod() 'เรียงลำดับช่วงเวลา
        Try
            Dim intMax As Integer = 0
            Dim oSavedPeriod As clsRankingPeriod = Nothing
            Me.cmbRankingPeriod.Items.Clear()
            If Me.RankingPeriods.Trim <> "" Then
                'จัดเรียงข้อมูลให้ถูกต้อง
                Dim strTempPeriod As String = ""
                ' For example, "1 Day;1|1 Week;5|1 Month;20" yields three items and MaxIntervalDay
                ' 20, and a saved period "5" selects "1 Week". Blank items between separators are
                ' skipped.
                Dim strTemps() As String = Split(Me.RankingPeriods, "|", -1, CompareMethod.Text)
                For intCol As Integer = 0 To UBound(strTemps)
                    strTempPeriod = strTemps(intCol).Trim
                    If strTempPeriod <> "" Then
                        ' An item without ";" has no second part, so reading it throws into the
                        ' outer Catch. That ends parsing with only the earlier items added, and
                        ' MaxIntervalDay and the selection are left unset.
                        Dim strPartsTemp() As String = Split(strTempPeriod, ";", -1, CompareMethod.Text)
                        Dim oPeriod As New clsRankingPeriod
                        With oPeriod
                            .PeriodName = strPartsTemp(0).Trim
                            .PeriodValue = strPartsTemp(1).Trim
                            ' The PeriodValue text is compared with an Integer, so it is converted
                            ' and compared as a number; a non-numeric value throws into the outer
                            ' Catch.
                            If .PeriodValue > intMax Then
                                intMax = .PeriodValue
                            End If
                            'Put Saved Ranking mode to Dropdownlist
                            If Me.SaveRankingPeriod IsNot Nothing Then 'กรณีที่ All
                                If .PeriodValue.Trim.ToLower = Me.SaveRankingPeriod.Trim.ToLower Then
                                    oSavedPeriod = oPeriod 'เพิ่มลงใน Dropdow
                                End If
                            End If 'Me.PeriodValue.Trim.ToLower = Me.SaveRankingPeriod.Trim.ToLower
                        End With

                        Me.cmbRankingPeriod.Items.Add(oPeriod)
                    End If
                Next
            End If
            Me.MaxIntervalDay = intMax
            'Put Saved Ranking mode to Dropdownlist
            If Me.SaveRankingPeriod <> "" Then   'กรณีที่ All
                If oSavedPeriod IsNot Nothing Then
                    Me.cmbRankingPeriod.SelectedItem = oSavedPeriod
                Else
                    Me.cmbRankingPeriod.SelectedIndex = 0 'ยัดค่าลงใน SelectedIndexLine
                End If
            Else
                Me.cmbRankingPeriod.SelectedIndex = 0
            End If
        Catch ex As Exception
            RaiseEvent SendErrorMsg(System.Reflection.MethodInfo.GetCurrentMethod.ToString, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Sets alignment and number formats on every data row from row 2 to Rows. Column 2 (Symbol)
    ''' keeps the grid default. With these formats, 1234.5 shows as "1,234.50" and No. 7 as "7".
    ''' Last is underlined because it is the double-click target that also shows a hand cursor.
    ''' </summary>
    Private Sub SetTableFormat() 'จัดขนาดของข้อมูลให้เหมือนกันทุกๆแถว
        Try
            Dim intTempMaxRow As Integer = Me.oGridlist.Rows
            With Me.oGridlist
                For intKeepLoopRow As Int32 = 2 To intTempMaxRow
                    .TextAlignMatrix(intKeepLoopRow, 1) = StockGridList.TextAlign.Alignment_MC
                    .TextAlignMatrix(intKeepLoopRow, 3) = StockGridList.TextAlign.Alignment_MR
                    .TextAlignMatrix(intKeepLoopRow, 4) = StockGridList.TextAlign.Alignment_MR
                    .TextAlignMatrix(intKeepLoopRow, 5) = StockGridList.TextAlign.Alignment_MR
                    .TextAlignMatrix(intKeepLoopRow, 6) = StockGridList.TextAlign.Alignment_MR
                    .TextAlignMatrix(intKeepLoopRow, 7) = StockGridList.TextAlign.Alignment_MR

                    .FormatStringMatrix(intKeepLoopRow, 1) = "#,##0"
                    .FormatStringMatrix(intKeepLoopRow, 3) = "#,##0.00"
                    .FormatStringMatrix(intKeepLoopRow, 4) = "#,##0.00"
                    .FormatStringMatrix(intKeepLoopRow, 5) = "#,##0.00"
                    .FormatStringMatrix(intKeepLoopRow, 6) = "#,##0.00"
                    .FormatStringMatrix(intKeepLoopRow, 7) = "#,##0.00"
                    .TextUnderlineMatrix(intKeepLoopRow, 3) = True
                Next
            End With
        Catch ex As Exception
            RaiseEvent SendErrorMsg(System.Reflection.MethodInfo.GetCurrentMethod.ToString, ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' The reply has the form start#end#detail. Detail rows are separated by "|", and each row's
    ''' fields by ";" in this order: symbol, CostAvg, ClosePriceBefore, NvdrAccVal, Last, Prev,
    ''' Ceiling, Floor. The grid was emptied when the request was sent, so an empty or failed reply
    ''' leaves it empty.
    ''' </summary>
    Private Sub ws_ReturnValueCompleted(ByVal sender As Object, ByVal e As TorneRel.Libraries.WebService.wsRef.ReturnValueCompletedEventArgs) Handles ws.ReturnValueCompleted
        Dim intCount As Int32 = 0
        Dim strRet As String = ""
        Dim TempDescription As String = ""
        Try
            Try
                ' Reading Result rethrows a failed or cancelled call, so the inner Catch turns
                ' that into an empty reply and skips the parsing.
                strRet = e.Result
            Catch ex As Exception
                strRet = ""
            End Try
            If strRet <> "" Then
                Dim arrStrDate() As String = Nothing 'ข้อมูล StockGrid เอาไปเก็บใน Object
                Dim strTemp As String = "" 'ข้อความเสริมด้านล่าง
                'จัดเก็บข้อมูลของตาราง
                'จัดเก็บข้อมูลของ Header
                Dim arrHead() As String = Split(strRet, "#", -1, CompareMethod.Text) 'แยกเอา # ออก
                Dim strStartDate As String = arrHead(0).Trim
                Dim strEndDate As String = arrHead(1).Trim
                Dim strDetail As String = arrHead(2).Trim
                ' A reply with fewer than three "#" parts throws here into the outer Catch. The
                ' Finally still runs with an empty description.
                TempDescription = "*Remark : Data between " & CDate(strStartDate).ToString("dd/MM/yyyy") & " - " & CDate(strEndDate).ToString("dd/MM/yyyy")
                'จัดเก็บข้อมูลของ Detail
                If strDetail.Trim <> "" Then

                    arrHead = Split(strDetail, "|", -1, CompareMethod.Text)
                    For i As Integer = 0 To UBound(arrHead)
                        strTemp = arrHead(i).Trim
                        If strTemp <> "" Then
                            Try
                                arrStrDate = strTemp.Split(New Char() {";"c})
                                ' The row is added before the symbol is built, so Rows is already
                                ' the new row's index when it is stored in .Row. No. counts rows
                                ' in reply order, starting at 1.
                                Me.oGridlist.AddItem("")
                                intCount = intCount + 1

                                Dim oTempSymbol As New clsSymbol
                                With oTempSymbol
                                    'จัดเก็บข้อมูลตามลำดับคอลัม
                                    .Row = Me.oGridlist.Rows
                                    .Symbol = arrStrDate(0).Trim()
                                    'จัดเก็บค่า No.
                                    .No = intCount
                                    'จัดเก็บค่า CostAvg
                                    .CostAvg = CDbl(ChkVal(arrStrDate(1)))
                                    'จัดเก็บค่า ClosePriceBefore
                                    .ClosePriceBefore = CDbl(ChkVal(arrStrDate(2)))
                                    'จัดเก็บค่า NvdrAccVal
                                    .NvdrAccVal = CDec(ChkVal(arrStrDate(3)))
                                    'จัดเก็บค่า Last
                                    .Last = CDbl(ChkVal(arrStrDate(4)))
                                    'จัดเก็บค่า Prev
                                    .Prev = CDbl(ChkVal(arrStrDate(5)))
                                    'จัดเก็บค่า Ceiling
                                    .Ceiling = CDbl(ChkVal(arrStrDate(6)))
                                    'จัดเก็บค่า Floor
                                    .Floor = CDbl(ChkVal(arrStrDate(7)))
                                    'คำนวนค่า Chg
                                    .Chg = .Prev - .ClosePriceBefore
                                    'คำนวนค่า %Chg
                                    .PChg = .Chg * 100 / .ClosePriceBefore

                                    Me.dictSymbols.Add(.Symbol, oTempSymbol)
                                    oTempSymbol.AddDataToGridlist(Me)
                                End With
                            Catch ex As Exception
                                ' A bad row is reported with a "Loop" suffix, and the loop moves
                                ' on to the next row.
                                RaiseEvent SendErrorMsg(System.Reflection.MethodInfo.GetCurrentMethod.ToString() & ", Loop : ", ex.Message)
                            End Try

                        End If
                    Next
                End If
                ' Runs after all rows exist, because these methods loop over the grid rows and the
                ' dictionary entries that were just filled.
                Me.SetTableFormat() 'จัดขนาดข้อมูลให้ Format ไว้ก่อน
                Me.SetFontColor()
                Me.SetValueColor()
            End If

        Catch ex As Exception
            RaiseEvent SendErrorMsg(System.Reflection.MethodInfo.GetCurrentMethod.ToString(), ex.Message)
        Finally
            ' Runs on success and on failure alike, so the next request and DataIn are allowed
            ' again.
            Me.bGetWs = False 'ตั้งค่าให้ Flag Description ของ WebService ต่างๆ
            Me.pnlTopMenu.Enabled = True ' ให้ทำงานได้อยู่

            RaiseEvent LoadComplete("", "SET")
            RaiseEvent Disableloading()
            PictureBox1.Focus()
            PictureBox1.Refresh()
            ' The remark is handed over through a public field and a 100 ms System.Timers.Timer.
            ' That timer raises Elapsed on a thread-pool thread, so SetDescription and Activated
            ' reach their handlers off the UI thread. The timer is created once and restarted for
            ' each reply.
            Me.strTempSetDescriptionMsg = TempDescription
            If Me.tmSetDescription Is Nothing = True Then
                Me.tmSetDescription = New System.Timers.Timer
                Me.tmSetDescription.Interval = 100
                Me.tmSetDescription.Enabled = True
            End If
            Me.tmSetDescription.Start()
        End Try
    End Sub
    ''' <summary>
    ''' Holds the remark text between the reply handler and the timer tick.
    ''' </summary>
    Public strTempSetDescriptionMsg As String = ""
    Private WithEvents tmSetDescription As System.Timers.Timer = Nothing
    ''' <summary>
    ''' Stops the timer first, so each reply raises SetDescription and Activated exactly once.
    ''' </summary>
    Private Sub tmSetDescription_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles tmSetDescription.Elapsed
        Try
            Me.tmSetDescription.Stop()
            RaiseEvent SetDescription(Me.strTempSetDescriptionMsg)
            RaiseEvent Activated()
        Catch ex As Exception
            RaiseEvent SendErrorMsg(System.Reflection.MethodInfo.GetCurrentMethod.ToString(), ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Net buy ranks from the largest accumulated value down, and every other mode ranks ascending,
    ''' always on the AccVal column. A Nothing argument throws inside the Try and leaves the
    ''' previous sort in place.
    ''' </summary>
    Private Sub SetSortRankingMode(ByVal oTempRankingMode As clsRankingMode) 'การเรียงลำดับโหมดชนิดการจัดเรียง
        Try
            If oTempRankingMode.RankingMode = enumRankingMode.ModeNetBuy Then
                Me.oGridlist.TypeSorting = StockGridList.TypeSort.TYPE_SORT_DESCENDING ' เรียงลดหลั่น
            Else
                Me.oGridlist.TypeSorting = StockGridList.TypeSort.TYPE_SORT_ASCENDING ' เรียงจากน้อยไปมาก
            End If
            Me.oGridlist.CurrentColumnSort = Me.oGridlist.GetColumnByName(Me.arrColumnName(6))
        Catch ex As Exception
            RaiseEvent SendErrorMsg(System.Reflection.MethodInfo.GetCurrentMethod.ToString(), ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Previous mode shows the period combo and hides the date fields; Between mode does the
    ''' reverse. With no mode type selected, nothing changes and the calendars stay as they are.
    ''' </summary>
    Private Sub SetDisplayModeType() 'แสดงโชว์ให้เห็นในList
        Try
            If Me.cmbModeType.SelectedItem IsNot Nothing Then 'เลือกชนิด
                Select Case CType(Me.cmbModeType.SelectedItem, clsModeType).ModeType
                    Case enumModeType.Previous 'เลือกระยะเวลา
                        Me.lblRankingPeriod.Visible = True 'ด้านหน้าจะหาย
                        Me.cmbRankingPeriod.Visible = True
                        Me.lblEnd.Visible = False
                        Me.lblStart.Visible = False
                        Me.txtStartDate.Visible = False
                        Me.txtEndDate.Visible = False
                        Me.imgEndDate.Visible = False
                        Me.imgStartDate.Visible = False
                    Case enumModeType.Between 'เลือกชงวันที่
                        Me.lblRankingPeriod.Visible = False 'จะไม่เห็นช่วงระะเวลา
                        Me.cmbRankingPeriod.Visible = False
                        Me.lblEnd.Visible = True
                        Me.lblStart.Visible = True
                        Me.txtStartDate.Visible = True
                        Me.txtEndDate.Visible = True
                        Me.imgEndDate.Visible = True
                        Me.imgStartDate.Visible = True
                End Select
                VisibleMonthCalendar()
            End If
        Catch ex As Exception
            RaiseEvent SendErrorMsg(System.Reflection.MethodInfo.GetCurrentMethod.ToString(), ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Sends one ranking request at a time. bGetWs blocks re-entry, live DataIn updates and grid
    ''' mouse handling until ws_ReturnValueCompleted clears it, or until building or sending the
    ''' request fails, and the toolbar stays disabled for
    ''' the same span. The table is emptied before sending, so an empty or failed reply leaves an
    ''' empty grid rather than the old ranking. The sort is set before the reply fills the grid.
    ''' </summary>
    Private Sub GetWebService()
        ' A call rejected here exits before the Try, so none of the events in the Finally fire for
        ' it.
        If bGetWs = True Then 'Flag ว่าเรียก Web Service อยู่
            Exit Sub
        End If

        bGetWs = True

        Try

            ' The toolbar is disabled so the selections cannot change while a request is pending.
            ' The reply handler, or the Catch below, enables it again.
            Me.pnlTopMenu.Enabled = False 'ให้ทำงานอีก 1 ตัว
            Dim oTempRankingMode As clsRankingMode = Nothing 'ชนิดโหมด
            Dim oTempRankingPeriod As clsRankingPeriod = Nothing 'เวลา
            Dim oTempRankingModeType As clsModeType = Nothing 'ชนิดประเภท
            'Set Default Value
            Dim strRankingMode As String = "1"
            Dim strRankingPeriod As String = "1"
            Dim strRankingModeType As String = "1"
            'Ranking Mode
            Try
                If Me.cmbRankingMode.SelectedItem IsNot Nothing Then
                    If TypeOf Me.cmbRankingMode.SelectedItem Is clsRankingMode Then 'เลือกโหมด ประเภท และ ตัวชี้วัดของการขึ้นลง
                        oTempRankingMode = Me.cmbRankingMode.SelectedItem
                        ' The enum value is stored as its number in text form; the same is done
                        ' for the mode type below.
                        strRankingMode = CInt(oTempRankingMode.RankingMode) 'จัดเก็บโหมด
                    End If
                End If

                'Ranking Period
                If Me.cmbRankingPeriod.SelectedItem IsNot Nothing Then
                    If TypeOf Me.cmbRankingPeriod.SelectedItem Is clsRankingPeriod Then
                        oTempRankingPeriod = Me.cmbRankingPeriod.SelectedItem
                        strRankingPeriod = oTempRankingPeriod.PeriodValue
                    End If
                End If


                If Me.cmbModeType.SelectedItem IsNot Nothing Then
                    If TypeOf Me.cmbModeType.SelectedItem Is clsModeType Then
                        oTempRankingModeType = Me.cmbModeType.SelectedItem
                        strRankingModeType = CInt(oTempRankingModeType.ModeType)
                    End If
                End If
            Catch ex As Exception
            End Try

            'Clear Table
            Me.ClearTable()
            'Set Sort Ranking Mode
            Me.SetSortRankingMode(oTempRankingMode) 'เรียงลำดับโหมดชนิดการจัดเรียง
            'BackUp Current Selection
            Me.SaveRankingMode = CInt(oTempRankingMode.RankingMode)
            Me.SaveRankingPeriod = oTempRankingPeriod.PeriodValue 'เก็บค่าเวลาไว้ใน Combo Box
            Me.SaveRankingModeType = CInt(oTempRankingModeType.ModeType) 'เก็บค่าประเภทไว้ใน Combo Box

            Dim strParameterMethod As String = ""
            ' Both forms send six "|"-separated fields. For a period value of 5, Previous sends
            ' the mode number followed by |5|Previous|||. Between also fills the start date, end
            ' date and MaxIntervalDay, for example |5|Between|2024-01-02|2024-01-31|20.
            Select Case oTempRankingModeType.ModeType 'เลือกประเภท
                Case enumModeType.Between 'ระหว่าง
                    strParameterMethod = "Between"
                    ' StartDate and EndDate are stored as yyyy/MM/dd and reformatted with dashes
                    ' here. If either is empty in Between mode, CDate throws and no request is
                    ' sent.
                    Dim strTempStartDate As String = CDate(Me.StartDate).ToString("yyyy-MM-dd")
                    Dim strTempEndDate As String = CDate(Me.EndDate).ToString("yyyy-MM-dd")
                    Dim strTempMaxDate As String = CStr(Me.MaxIntervalDay)
                    Call ws.ReturnValueAsync(Me.KeyAuth, "0109", strRankingMode & "|" & strRankingPeriod & "|" & strParameterMethod & "|" & strTempStartDate & "|" & strTempEndDate & "|" & strTempMaxDate)
                Case Else 'เลือกระยะเวลา
                    strParameterMethod = "Previous"
                    Call ws.ReturnValueAsync(Me.KeyAuth, "0109", strRankingMode & "|" & strRankingPeriod & "|" & strParameterMethod & "|||")
            End Select 'Me.cmbModeType.SelectedValue

        Catch ex As Exception
            ' Undoes the lock taken above so the user can try again.
            Me.bGetWs = False
            Me.pnlTopMenu.Enabled = True
            RaiseEvent SendErrorMsg(System.Reflection.MethodInfo.GetCurrentMethod.ToString(), ex.Message)
        Finally
            'Redraw
            PictureBox1.Refresh()
            RaiseEvent EnableLoading()
            RaiseEvent StartGetWs("", "SET")
            RaiseEvent ItemChanged()

        End Try

    End Sub

    ''' <summary>
    ''' Previous is added first, so index 0 and the default is Previous. A saved type is restored
    ''' through the display text, which depends on GetModeTypeName returning the same name used for
    ''' the item.
    ''' </summary>
    Private Sub InitialRankingModeType() 'เริ่มต้น ประเภท
        Try
            '1. หา Combo Box ของ Cutoff ว่ามี Item อะไรบ้าง
            Me.cmbModeType.Items.Clear()
            Dim oBetween As New clsModeType
            oBetween.ModeType = enumModeType.Previous
            oBetween.ModeTypeName = GetModeTypeName(oBetween.ModeType)
            Me.cmbModeType.Items.Add(oBetween)

            Dim oPrevious As New clsModeType
            oPrevious.ModeType = enumModeType.Between
            oPrevious.ModeTypeName = GetModeTypeName(oPrevious.ModeType)
            Me.cmbModeType.Items.Add(oPrevious)

            '2. Put Saved Ranking Mode type to 
            If Me.SaveRankingModeType Is Nothing OrElse Me.SaveRankingModeType = "" Then
                Me.cmbModeType.SelectedIndex = 0 'บอกว่าเป็นแถวที่ 0
            Else
                Me.cmbModeType.Text = GetModeTypeName(CInt(SaveRankingModeType))
            End If
        Catch ex As Exception
            RaiseEvent SendErrorMsg(System.Reflection.MethodInfo.GetCurrentMethod.ToString(), ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Net buy is added first and is the default. Its selection also drives the descending sort in
    ''' SetSortRankingMode. A saved mode is restored through its display name, as for the mode type.
    ''' </summary>
    Private Sub InitialRankingMode() ''เริ่มต้น ชนิดโหมด
        Try
            Me.cmbRankingMode.Items.Clear() 'clear
            Dim oRankingMode As New clsRankingMode 'เรียกตัวเก็บค่าของโหมดขึ้นมาใช้
            oRankingMode.RankingMode = enumRankingMode.ModeNetBuy 'บอกว่าเป็นสถานะซื้อ
            oRankingMode.RankingModeName = GetRankingModeName(oRankingMode.RankingMode)
            Me.cmbRankingMode.Items.Add(oRankingMode)

            Dim oRankingMode2 As New clsRankingMode 'เรียกตัวเก็บค่าของโหมดขึ้นมาใช้
            oRankingMode2.RankingMode = enumRankingMode.ModeNetSell 'บอกว่าเป็นสถานะ ขาย
            oRankingMode2.RankingModeName = GetRankingModeName(oRankingMode2.RankingMode)
            Me.cmbRankingMode.Items.Add(oRankingMode2)

            'Put Saved Ranking mode to Dropdownlist SelectedIndexLine
            If Me.SaveRankingMode Is Nothing OrElse Me.SaveRankingMode = "" Then
                Me.cmbRankingMode.SelectedIndex = 0 'ยัดค่าลงใน SelectedIndexLine
            Else
                Me.cmbRankingMode.Text = GetRankingModeName(CInt(Me.SaveRankingMode))
            End If
        Catch ex As Exception
            RaiseEvent SendErrorMsg(System.Reflection.MethodInfo.GetCurrentMethod.ToString(), ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The dictionary and the grid are cleared together so that dictionary rows never point into a
    ''' grid that no longer has them.
    ''' </summary>
    Private Sub ClearTable() 'คลียร์ทุกอย่าง
        Try
            Me.dictSymbols.Clear()
            Me.oGridlist.RemoveAllItem()


        Catch ex As Exception
            RaiseEvent SendErrorMsg(System.Reflection.MethodInfo.GetCurrentMethod.ToString(), ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Turns the grid border on and uses one colour for both the outer and the column borders.
    ''' </summary>
    Private Sub SetGridColor()  'กำหนดสีของตาราง
        Try
            Me.oGridlist.Border = True
            Me.oGridlist.ColumnBorderColor = Me.GridColor
            Me.oGridlist.BorderColor = Me.GridColor
        Catch ex As Exception
            RaiseEvent SendErrorMsg(System.Reflection.MethodInfo.GetCurrentMethod.ToString(), ex.Message)
        End Try
    End Sub

    Private Sub SetSortHeaderBgColor()  'กำหนดสีของหัวตาราง
        Try
            Me.oGridlist.SortColor = Me.SortHeaderBgColor
        Catch ex As Exception
            RaiseEvent SendErrorMsg(System.Reflection.MethodInfo.GetCurrentMethod.ToString(), ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Colours column 6 (AccVal) in every data row. The reply handler reruns it after adding rows,
    ''' because new rows do not take the colour on their own.
    ''' </summary>
    Private Sub SetValueColor()  'กำหนสีOpen, High, Low, Close, Volume
        Try
            Dim intKeepLoopRow As Int32 = Me.oGridlist.Rows
            For intRow As Int32 = 2 To intKeepLoopRow
                Me.oGridlist.ForeColorMatrix(intRow, 6) = Me.ValueColor
            Next
        Catch ex As Exception
            RaiseEvent SendErrorMsg(System.Reflection.MethodInfo.GetCurrentMethod.ToString(), ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Recolours each symbol in the current ranking through its stored row. Rows that were never
    ''' added to the dictionary keep their colours.
    ''' </summary>
    Private Sub SetFontColor() 'กำหนดสี
        Dim oTempSymbol As clsSymbol
        Try
            For Each strToken As String In Me.dictSymbols.Keys
                oTempSymbol = Me.dictSymbols.Item(strToken)
                Me.SetFontColorProcess(oTempSymbol) 'ตรวจสอบ
            Next
        Catch ex As Exception
            RaiseEvent SendErrorMsg(System.Reflection.MethodInfo.GetCurrentMethod.ToString(), ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Order matters: a zero Last stays neutral, and ceiling and floor are checked before the up
    ''' and down tests. So Last 12 with Ceiling 12 and Prev 10 gets CeilingColor, not UpColor. A
    ''' nonzero Last equal to Prev matches no branch and keeps NoChgColor. No., Symbol and Last
    ''' share the Last colour.
    ''' </summary>
    Private Sub SetFontColorProcess(ByVal oSymbol As clsSymbol) 'สีในช่องต่างๆ
        Try
            Dim oTempColor As Drawing.Color
            With oSymbol
                'Set Color Row Last, Chg, %Chg
                oTempColor = Me.NoChgColor
                If .Last = 0 Then
                    oTempColor = Me.NoChgColor
                ElseIf .Last = .Ceiling Then
                    oTempColor = Me.CeilingColor
                ElseIf .Last = .Floor Then
                    oTempColor = Me.FloorColor
                ElseIf .Last < .Prev Then
                    oTempColor = Me.DownColor
                ElseIf .Last > .Prev Then
                    oTempColor = Me.UpColor
                End If
                Me.RefreshFontColor(.Row, 1, oTempColor)
                Me.RefreshFontColor(.Row, 2, oTempColor)
                Me.RefreshFontColor(.Row, 3, oTempColor)

                'Set Color Row Chg
                oTempColor = Me.NoChgColor
                If .Chg = 0 Then
                    oTempColor = Me.NoChgColor
                ElseIf .Chg > 0 Then
                    oTempColor = Me.UpColor
                ElseIf .Chg < 0 Then
                    oTempColor = Me.DownColor
                End If
                Me.RefreshFontColor(.Row, 4, oTempColor) 'สีของ Chg

                'Set Color Row %Chg
                oTempColor = Me.NoChgColor
                ' A NaN PChg fails every comparison and keeps NoChgColor.
                If .PChg = 0 Then
                    oTempColor = Me.NoChgColor
                ElseIf .PChg < 0 Then
                    oTempColor = Me.DownColor
                ElseIf .PChg > 0 Then
                    oTempColor = Me.UpColor
                End If
                Me.RefreshFontColor(.Row, 5, oTempColor) 'สีของ %Chg

                ' Set Color Row CostAvg
                oTempColor = Me.NoChgColor
                ' CostAvg uses the same ladder as Last, compared with the ceiling, floor and Prev
                ' of the same symbol.
                If .CostAvg = 0 Then
                    oTempColor = Me.NoChgColor
                ElseIf .CostAvg = .Ceiling Then
                    oTempColor = Me.CeilingColor
                ElseIf .CostAvg = .Floor Then
                    oTempColor = Me.FloorColor
                ElseIf .CostAvg < .Prev Then
                    oTempColor = Me.DownColor
                ElseIf .CostAvg > .Prev Then
                    oTempColor = Me.UpColor
                End If
                Me.RefreshFontColor(.Row, 7, oTempColor)

            End With
        Catch ex As Exception
            RaiseEvent SendErrorMsg(System.Reflection.MethodInfo.GetCurrentMethod.ToString(), ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' This method and the next two write to the cell only when the value differs, and start the
    ''' repaint timer. Changes made while the timer is running are drawn by that same repaint.
    ''' </summary>
    Public Sub RefreshBgColor(ByVal intRow As Int32, ByVal intCol As Int32, ByVal oColor As Drawing.Color) 'สีพื้นหลัง 
        Try
            If Me.oGridlist.BackColorMatrix(intRow, intCol) <> oColor Then
                Me.oGridlist.BackColorMatrix(intRow, intCol) = oColor
                Me.tmTimer.Start()
            End If
        Catch ex As Exception
            RaiseEvent SendErrorMsg(System.Reflection.MethodInfo.GetCurrentMethod.ToString(), ex.Message)
        End Try

    End Sub

    Public Sub RefreshFontColor(ByVal intRow As Int32, ByVal intCol As Int32, ByVal Color As Drawing.Color) 'สีตัวอักษร
        Try
            If Me.oGridlist.ForeColorMatrix(intRow, intCol) <> Color Then
                Me.oGridlist.ForeColorMatrix(intRow, intCol) = Color
                Me.tmTimer.Start()
            End If
        Catch ex As Exception
            RaiseEvent SendErrorMsg(System.Reflection.MethodInfo.GetCurrentMethod.ToString(), ex.Message)
        End Try
    End Sub

    Public Sub RefreshTextMatrix(ByVal intRow As Int32, ByVal intCol As Int32, ByVal strRet As String)
        Try
            If Me.oGridlist.TextMatrix(intRow, intCol) <> strRet Then
                Me.oGridlist.TextMatrix(intRow, intCol) = strRet
                Me.tmTimer.Start()
            End If
        Catch ex As Exception
            RaiseEvent SendErrorMsg(System.Reflection.MethodInfo.GetCurrentMethod.ToString(), ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Stopping before repainting makes each tick a one-shot that waits for the next cell change.
    ''' </summary>
    Private Sub tmTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Me.tmTimer.Stop()
            Me.PictureBox1.Refresh()
        Catch ex As Exception
            RaiseEvent SendErrorMsg(System.Reflection.MethodInfo.GetCurrentMethod.ToString(), ex.Message)
        End Try

    End Sub


    ''' <summary>
    ''' Setting Enabled to True and then calling Stop leaves the timer idle with its handler
    ''' attached, ready for Start from the Refresh* methods.
    ''' </summary>
    Private Sub InitialTimerRefresh()
        Try
            Me.tmTimer.Interval = 300
            AddHandler tmTimer.Tick, AddressOf Me.tmTimer_Tick
            Me.tmTimer.Enabled = True
            Me.tmTimer.Stop()
        Catch ex As Exception
            RaiseEvent SendErrorMsg(System.Reflection.MethodInfo.GetCurrentMethod.ToString(), ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Sets both the grid and the picture box, so the area outside the rows matches the table.
    ''' </summary>
    Private Sub SetBgColor() 'พื้นหลัง
        Try
            Me.oGridlist.BackColor = Me.BgColor
            PictureBox1.BackColor = Me.BgColor
        Catch ex As Exception
            RaiseEvent SendErrorMsg(System.Reflection.MethodInfo.GetCurrentMethod.ToString(), ex.Message)
        End Try
    End Sub
    Private Sub ucAccumulateNvdrRanking_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' Every object is created here, before any property setter can use it. Only the constructor
    ''' runs before the host's properties, and everything else waits for LoadControl.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.oGridlist = New StockGridList
        Me.ws = New wsRef.Service
        Me.dictSymbols = New Dictionary(Of String, clsSymbol)
        Me.tmTimer = New Timer
        Me.oMsg = New Message
        Me.oMyComboBoxs = New List(Of ToolStripComboBox)() 'สร้างขึ้นมาใหม่
        MyComboBoxs.Add(cmbRankingMode)
        MyComboBoxs.Add(cmbRankingPeriod)
        MyTextBoxs = New List(Of ToolStripTextBox)()
        MyTextBoxs.Add(txtStartDate)
        MyTextBoxs.Add(txtEndDate)

    End Sub

    ''' <summary>
    ''' Closes any open calendar and then requests data with the current selections. A second click
    ''' during a pending request is dropped by the guard in GetWebService.
    ''' </summary>
    Private Sub btnGo_Click(sender As Object, e As EventArgs) Handles btnGo.Click
        RaiseEvent Activated()
        VisibleMonthCalendar()
        Call GetWebService()
    End Sub

    ''' <summary>
    ''' Forwards the wheel to the grid so it scrolls even when the picture box does not have focus.
    ''' </summary>
    Private Sub ucAccumulateNvdrRanking_MouseWheel(sender As Object, e As Windows.Forms.MouseEventArgs) Handles MyBase.MouseWheel
        If oGridlist IsNot Nothing Then
            oGridlist.OnMouseWheel(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' Activation and focus happen even during a request; only the cell handling is skipped. Only a
    ''' data-row Last cell raises DoubleClickColumn, with the symbol from column 2 and the header
    ''' text of column 3.
    ''' </summary>
    Private Sub PictureBox1_MouseDoubleClick(sender As Object, e As Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseDoubleClick
        RaiseEvent Activated()
        PictureBox1.Focus()
        If Me.bGetWs = True Then
            Exit Sub
        End If

        Try
            If Me.oGridlist.OnMouseDown(e.X, e.Y) = True Then
                Dim intRow As Integer = Me.oGridlist.RowSel,
                    intCol As Integer = Me.oGridlist.ColSel
                Dim strSymbol As String = ""

                If intRow > 1 Then
                    If intCol = 3 Then
                        strSymbol = Me.oGridlist.TextMatrix(intRow, 2).Trim
                    End If
                    If strSymbol <> "" Then
                        RaiseEvent DoubleClickColumn(strSymbol, intRow, intCol, Trim(Me.oGridlist.TextMatrix(1, intCol)))
                    End If
                End If
            End If
        Catch ex As Exception
            RaiseEvent SendErrorMsg(System.Reflection.MethodInfo.GetCurrentMethod.ToString(), ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' A left click in column 2 starts a drag with the symbol and its current text colour. A right
    ''' click raises OpenWith with the row's symbol, or an empty string on the header row.
    ''' </summary>
    Private Sub PictureBox1_MouseDown(sender As Object, e As Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseDown
        RaiseEvent Activated()
        PictureBox1.Focus()

        If Me.bGetWs = True Then
            Exit Sub
        End If

        Try
            If Me.oGridlist.OnMouseDown(e.X, e.Y) = True Then
                Dim intRow As Integer = Me.oGridlist.RowSel,
                    intCol As Integer = Me.oGridlist.ColSel
                Dim strSymbol As String = ""

                Dim oColor As System.Drawing.Color = Me.NoChgColor

                If e.Button = MouseButtons.Left Then
                    If intCol = 2 Then
                        strSymbol = Trim(Me.oGridlist.TextMatrix(intRow, 2))
                        oColor = Me.oGridlist.ForeColorMatrix(intRow, 2)
                        RaiseEvent Drag(strSymbol, oColor)
                    End If
                ElseIf e.Button = MouseButtons.Right Then
                    If intRow > 1 Then
                        strSymbol = Trim(Me.oGridlist.TextMatrix(intRow, 2))
                    Else
                        strSymbol = ""
                    End If
                    RaiseEvent OpenWith(strSymbol)
                End If
                Call VisibleMonthCalendar()
            End If
        Catch ex As Exception
            RaiseEvent SendErrorMsg(System.Reflection.MethodInfo.GetCurrentMethod.ToString(), ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Tells the host to hide its column tooltip; only after loading, when the grid has columns.
    ''' </summary>
    Private Sub oGridlist_MouseLeave(ByVal Row As Long, ByVal Col As Long) Handles oGridlist.MouseLeave
        Try
            If bLoaded = True Then
                If oGridlist IsNot Nothing Then
                    RaiseEvent MouseLeaveColumn(False)
                End If
            End If
        Catch ex As Exception
            RaiseEvent SendErrorMsg(System.Reflection.MethodInfo.GetCurrentMethod.ToString(), ex.Message)
        End Try

    End Sub


    ''' <summary>
    ''' Over a header cell with non-numeric text, the column name is sent so the host can show a
    ''' tooltip, and anywhere else an empty string is sent. The hand cursor marks the same data-row
    ''' Last cells that react to a double click.
    ''' </summary>
    Private Sub oGridlist_MouseOver(ByVal intRow As Long, ByVal intCol As Long, ByVal x As Single, ByVal y As Single) Handles oGridlist.MouseOver
        Try
            If intRow <= 1 AndAlso Trim(Me.oGridlist.TextMatrix(intRow, intCol)) <> "" AndAlso Not IsNumeric(Me.oGridlist.TextMatrix(intRow, intCol)) Then
                RaiseEvent MouseOverColumn(Trim(Me.oGridlist.TextMatrix(intRow, intCol)))
            Else
                RaiseEvent MouseOverColumn("")
            End If

            If intRow > 1 AndAlso intCol = 3 Then
                Me.PictureBox1.Cursor = System.Windows.Forms.Cursors.Hand
            Else
                Me.PictureBox1.Cursor = System.Windows.Forms.Cursors.Default
            End If

        Catch ex As Exception
            RaiseEvent SendErrorMsg(System.Reflection.MethodInfo.GetCurrentMethod.ToString(), ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' A click on the toolbar's background closes the calendars and returns focus to the table.
    ''' </summary>
    Private Sub tsTopMenu_MouseDown(sender As Object, e As Windows.Forms.MouseEventArgs) Handles tsTopMenu.MouseDown
        VisibleMonthCalendar()
        RaiseEvent Activated()
        PictureBox1.Focus()
    End Sub

    ''' <summary>
    ''' lblRankingMode and lblRankingPeriod are also handled by lblEnd_MouseDown, so one press runs
    ''' both handlers.
    ''' </summary>
    Private Sub lblRankingMode_MouseDown(sender As Object, e As Windows.Forms.MouseEventArgs) Handles lblRankingMode.MouseDown, lblRankingPeriod.MouseDown
        RaiseEvent Activated()
    End Sub

    ''' <summary>
    ''' Changes made while the combo is filled during LoadControl are ignored by the bLoaded check;
    ''' LoadControl calls SetDisplayModeType itself afterwards.
    ''' </summary>
    Private Sub cmbModeType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbModeType.SelectedIndexChanged
        Try
            If Me.bLoaded = True Then
                SetDisplayModeType() 'แสดงโชว์ให้เห็นใน List
            End If
        Catch ex As Exception
            RaiseEvent SendErrorMsg(System.Reflection.MethodInfo.GetCurrentMethod.ToString(), ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Sets both SelectionRange and SelectionStart/SelectionEnd to the stored dates. Empty or
    ''' invalid dates leave the calendars as they are.
    ''' </summary>
    Private Sub SetSelectionRangeMonthCalendar()
        Try

            If IsDate(Me.StartDate) = True Then
                Me.mcStartDate.SelectionRange.Start = CDate(Me.StartDate)
                Me.mcStartDate.SelectionRange.End = CDate(Me.StartDate)
                Me.mcStartDate.SelectionStart = CDate(Me.StartDate)
                Me.mcStartDate.SelectionEnd = CDate(Me.StartDate)
            End If

            If IsDate(Me.EndDate) = True Then
                Me.mcEndDate.SelectionRange.Start = CDate(Me.EndDate)
                Me.mcEndDate.SelectionRange.End = CDate(Me.EndDate)
                Me.mcEndDate.SelectionStart = CDate(Me.EndDate)
                Me.mcEndDate.SelectionEnd = CDate(Me.EndDate)
            End If
        Catch ex As Exception
            RaiseEvent SendErrorMsg(System.Reflection.MethodInfo.GetCurrentMethod.ToString(), ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Toggles the end-date popup. When the calendar would extend past the right edge of
    ''' PictureBox1, it is moved left to fit; for example, Left 300 and width 230 in a 450-wide box
    ''' gives Left 220.
    ''' </summary>
    Private Sub SetShowCalendarEndDate()

        Try
            If mcEndDate.Visible = True Then
                mcEndDate.Visible = False
            Else
                Me.mcEndDate.Top = 0
                If Me.mcEndDate.Left + mcEndDate.Width > PictureBox1.Width Then
                    Me.mcEndDate.Left = PictureBox1.Width - Me.mcEndDate.Width
                    Me.mcEndDate.Top *= 2.5
                End If
                Me.mcEndDate.Visible = True
            End If
        Catch ex As Exception
            RaiseEvent SendErrorMsg("Sub SetShowCalendarStart ", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Same toggle and edge rule as the end-date popup, applied to the start-date calendar.
    ''' </summary>
    Private Sub SetShowCalendarStartDate()
        Try
            If mcStartDate.Visible = True Then
                mcStartDate.Visible = False
            Else
                Me.mcStartDate.Top = 0
                If Me.mcStartDate.Left + mcStartDate.Width > PictureBox1.Width Then 'ถ้าอยู่ในพาร์เล สามารถทำให้อยู่ระดับพื้นฐานได้
                    Me.mcStartDate.Left = PictureBox1.Width - Me.mcStartDate.Width
                    Me.mcStartDate.Top *= 2.5
                End If
                Me.mcStartDate.Visible = True
            End If
        Catch ex As Exception
            RaiseEvent SendErrorMsg("Sub SetShowCalendarStart ", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Closes the other calendar first so that only one popup is open at a time.
    ''' </summary>
    Private Sub imgStartDate_Click(sender As Object, e As EventArgs) Handles imgStartDate.Click
        Try
            Me.mcEndDate.Visible = False
            SetShowCalendarStartDate() 'โชว์ปฏิทินของวันที่เริ่มต้น
        Catch ex As Exception
            RaiseEvent SendErrorMsg(System.Reflection.MethodInfo.GetCurrentMethod.ToString(), ex.Message)
        End Try
    End Sub

    Private Sub imgEndDate_Click(sender As Object, e As EventArgs) Handles imgEndDate.Click
        Try
            Me.mcStartDate.Visible = False
            SetShowCalendarEndDate() 'โชว์ปฏิทินของวันที่สิ้นสุด

        Catch ex As Exception
            RaiseEvent SendErrorMsg(System.Reflection.MethodInfo.GetCurrentMethod.ToString(), ex.Message)
        End Try
    End Sub

    Private Sub cmbModeType_MouseDown(sender As Object, e As Windows.Forms.MouseEventArgs) Handles cmbModeType.MouseDown
        Try
            Call VisibleMonthCalendar()
        Catch ex As Exception
            RaiseEvent SendErrorMsg(System.Reflection.MethodInfo.GetCurrentMethod.ToString(), ex.Message)
        End Try
    End Sub

    Private Sub cmbRankingMode_MouseDown(sender As Object, e As Windows.Forms.MouseEventArgs) Handles cmbRankingMode.MouseDown
        Try
            Call VisibleMonthCalendar()
        Catch ex As Exception
            RaiseEvent SendErrorMsg(System.Reflection.MethodInfo.GetCurrentMethod.ToString(), ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Hides the popup, then accepts the pick only if it does not come after the end calendar's
    ''' date. An accepted pick is normalised, with a year at or above 2500 lowered by 543, and
    ''' stored. A rejected pick puts the calendar and the text box back to the stored date. No
    ''' request is sent; the user presses Go.
    ''' </summary>
    Private Sub mcStartDate_DateSelected(sender As Object, e As DateRangeEventArgs) Handles mcStartDate.DateSelected
        Dim strTempStartDate As String = ""
        Try
            If Me.bLoaded = True Then
                mcStartDate.Visible = False
                If Me.IsValidStartEndDate = True Then
                    strTempStartDate = mcStartDate.SelectionRange.Start.ToString("yyyy/MM/dd")
                    If CDate(strTempStartDate).Year() >= 2500 Then
                        strTempStartDate = (CDate(strTempStartDate).Year - 543) & "/" & CDate(strTempStartDate).ToString("MM/dd")
                    End If
                    Me.StartDate = strTempStartDate
                    RaiseEvent ItemChanged()
                Else
                    If IsDate(Me.StartDate) = True Then
                        Me.mcStartDate.SelectionRange.Start = CDate(Me.StartDate)
                        Me.mcStartDate.SelectionRange.End = CDate(Me.StartDate)
                        Me.mcStartDate.SelectionStart = CDate(Me.StartDate)
                        Me.mcStartDate.SelectionEnd = CDate(Me.StartDate)
                    End If
                    Me.txtStartDate.Text = ConvertShowDate(Me.StartDate)
                End If
            End If
        Catch ex As Exception
            RaiseEvent SendErrorMsg(System.Reflection.MethodInfo.GetCurrentMethod.ToString(), ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Mirrors the start-date handler for the end date, checking the same start-not-after-end rule
    ''' before storing.
    ''' </summary>
    Private Sub mcEndDate_DateSelected(sender As Object, e As DateRangeEventArgs) Handles mcEndDate.DateSelected
        Dim strTempEndDate As String = ""
        Try
            If Me.bLoaded = True Then
                mcEndDate.Visible = False
                If Me.IsValidStartEndDate = True Then
                    strTempEndDate = mcEndDate.SelectionRange.Start.ToString("yyyy/MM/dd")
                    If CDate(strTempEndDate).Year() >= 2500 Then
                        strTempEndDate = (CDate(strTempEndDate).Year - 543) & "/" & CDate(strTempEndDate).ToString("MM/dd")
                    End If
                    Me.EndDate = strTempEndDate
                    RaiseEvent ItemChanged()
                Else
                    If IsDate(Me.EndDate) = True Then
                        Me.mcEndDate.SelectionRange.Start = CDate(Me.EndDate)
                        Me.mcEndDate.SelectionRange.End = CDate(Me.EndDate)
                        Me.mcEndDate.SelectionStart = CDate(Me.EndDate)
                        Me.mcEndDate.SelectionEnd = CDate(Me.EndDate)
                    End If
                    Me.txtEndDate.Text = ConvertShowDate(Me.EndDate)
                End If
            End If
        Catch ex As Exception
            RaiseEvent SendErrorMsg(System.Reflection.MethodInfo.GetCurrentMethod.ToString(), ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Compares the two calendars' current selections, not the stored properties, so equal dates
    ''' pass. It shows the warning box itself, and an error during the comparison returns True.
    ''' </summary>
    Private Function IsValidStartEndDate() As Boolean
        Dim bTemp As Boolean = True

        Try
            If CDate(mcStartDate.SelectionRange.Start) > CDate(mcEndDate.SelectionRange.Start) Then
                MsgBox("Invalid selection range date.", MsgBoxStyle.Exclamation, "Warning")
                bTemp = False
            End If
        Catch ex As Exception
            RaiseEvent SendErrorMsg(System.Reflection.MethodInfo.GetCurrentMethod.ToString(), ex.Message)
        End Try

        Return bTemp
    End Function

    Private Sub lblEnd_MouseDown(sender As Object, e As Windows.Forms.MouseEventArgs) Handles lblRankingMode.MouseDown, lblRankingPeriod.MouseDown, lblStart.MouseDown, lblEnd.MouseDown
        Try
            Call VisibleMonthCalendar()
        Catch ex As Exception
            RaiseEvent SendErrorMsg(System.Reflection.MethodInfo.GetCurrentMethod.ToString(), ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Clicking the end-date text toggles its calendar and closes the start-date one.
    ''' </summary>
    Private Sub txtEndDate_MouseDown(sender As Object, e As Windows.Forms.MouseEventArgs) Handles txtEndDate.MouseDown
        Try
            Me.mcStartDate.Visible = False : SetShowCalendarEndDate() 'ให้โชว์ปฏิทิน
        Catch ex As Exception
            RaiseEvent SendErrorMsg(System.Reflection.MethodInfo.GetCurrentMethod.ToString(), ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Clicking the start-date text toggles its calendar and closes the end-date one.
    ''' </summary>
    Private Sub txtStartDate_MouseDown(sender As Object, e As Windows.Forms.MouseEventArgs) Handles txtStartDate.MouseDown
        Try
            Me.mcEndDate.Visible = False : SetShowCalendarStartDate() 'ให้โชว์ปฏิทิน

        Catch ex As Exception
            RaiseEvent SendErrorMsg(System.Reflection.MethodInfo.GetCurrentMethod.ToString(), ex.Message)
        End Try
    End Sub
End Class
