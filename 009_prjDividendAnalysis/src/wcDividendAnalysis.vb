' A user control that fetches dividend records for one symbol over a chosen year range from a web
' service. It shows them as a point graph and a drawn header row above a grid of expandable year
' groups. LoadControl must run once after construction: it builds the header through oGridHead,
' measures text, fills the year combos and may start the first fetch. GetWebService sends an
' asynchronous request and locks the inputs. ws_ReturnValueCompleted parses the reply into
' clsPoint objects, lets clsProcessPoint group them, binds a DataTable to dgvDividend and unlocks
' the inputs. Years are held in BE form when the user's culture counts years 543 ahead, and
' CompareToYearBE and CompareToYearAD convert between the two forms.
Imports clsGridList
Imports TorneRel.Libraries.WebService


Public Class wcDividendAnalysis

    ''' <summary>
    ''' Draws the header row and the placeholder row on PictureBox1. It is declared WithEvents so
    ''' its MouseOver and MouseLeave events reach the handlers near the end of the class.
    ''' </summary>
    Private WithEvents oGridHead As clsGridList.clsGridList
    ''' <summary>
    ''' Created together with the field, so the connection setters below can configure it before
    ''' LoadControl runs. Its ReturnValueCompleted event delivers the reply to the request sent by
    ''' GetWebService.
    ''' </summary>
    Private WithEvents ws As New wsRef.Service
    ''' <summary>
    ''' Holds the graph points and most of the color and font settings. New creates it, so the color
    ''' properties that read through to it already work before LoadControl.
    ''' </summary>
    Dim oGraphList As clsPointList
    ''' <summary>
    ''' Graphics for PictureBox1, built by GetDC and shared with oGridHead. Each GetDC call disposes
    ''' the previous one and replaces it. SetMinColumnWidth and SetGridPosition measure text with
    ''' it, so GetDC must run before them.
    ''' </summary>
    Dim gDC As Graphics
    ''' <summary>
    ''' Set only in the Finally block of LoadControl. Until then, property setters store their
    ''' values but skip every redraw and refetch step.
    ''' </summary>
    Dim bLoaded As Boolean
    ''' <summary>
    ''' Widths of header columns 1 to 4 as percentages of the PictureBox1 width, with 35+25+20+20 =
    ''' 100. Index 0 is never read by the header loops.
    ''' </summary>
    Dim arrColWidth() As Double = New Double() {0, 35, 25, 20, 20}
    ''' <summary>
    ''' Sample text per column, measured by SetMinColumnWidth into arrMinWidthCol as pixel widths.
    ''' ReSizePictureBox never makes a column narrower than those widths.
    ''' </summary>
    Dim arrTextCol(4) As String
    Dim arrMinWidthCol(4) As Double
    ''' <summary>
    ''' Turned off after an empty or failed reply. While it is off, the style and font helpers leave
    ''' dgvDividend untouched.
    ''' </summary>
    Dim bShowGrid As Boolean = True
    ''' <summary>
    ''' bMouseWheel is true while the wheel scrolls the closed symbol combo, so SelectedValueChanged
    ''' ignores the item changes this causes. bIsGetWs is true when no request is in flight;
    ''' GetWebService clears it and the completion handler sets it again. bKeyDown is set by
    ''' SelectedValueChanged so the following Enter key does not load the same symbol a second time.
    ''' </summary>
    Dim bMouseWheel As Boolean
    Dim bIsGetWs As Boolean = True
    Dim bKeyDown As Boolean
    Dim dt As DataTable
    Dim dr As DataRow
    ''' <summary>
    ''' The range years as stored by the FromYear and ToYear setters, in BE form while bUseYearBE is
    ''' on. strOldSymbollist is the symbol of the last request. GetWebService compares all three to
    ''' skip a request identical to the previous one.
    ''' </summary>
    Dim strFromYear As String
    Dim strToYear As String
    Dim strOldSymbollist As String
    ''' <summary>
    ''' bUseYearBE turns on once CheckEraYear finds the user's year 543 ahead of the Gregorian year,
    ''' and nothing turns it off again. YearCurrent is the current year in the user's default
    ''' culture and stays 0 until SetCurrentYear succeeds. oCultureDefault also formats the child
    ''' row dates.
    ''' </summary>
    Private bUseYearBE As Boolean = False
    Private YearCurrent As Integer = 0
    Private oCultureDefault As Globalization.CultureInfo
    Private m_ComboBoxBgColor As System.Drawing.Color
    Private m_ComboBoxForeColor As System.Drawing.Color
    Private m_ToolStripBgColor As System.Drawing.Color
    Private m_ToolStripForeColor As System.Drawing.Color

    ''' <summary>
    ''' Raised toward the host. ItemChange carries the symbol, interval and range after each reply,
    ''' and empty strings after ClearData. StartGetWs, EnableLoading, LoadComplete and
    ''' Disableloading bracket each request.
    ''' </summary>
    Public Event Drag(ByVal Symbol As String, ByVal Color As Color)
    Public Event ItemChange(ByVal Symbol As String, ByVal strInterval As String, ByVal strFromYear As String, ByVal strToYear As String)
    Public Event SendErrorMsg(ByVal SubName As String, ByVal ErrorMsg As String)
    Public Event Active()
    Public Event StartGetWs(ByVal Symbol As String, ByVal TypeSymbol As String)
    Public Event LoadComplete(ByVal Symbol As String, ByVal TypeSymbol As String)
    Public Event OpenWith(ByVal Symbol As String)
    Public Event EnableLoading()
    Public Event Disableloading()
    Public Event MouseOverColumn(ByVal strColumn As String)
    Public Event MouseLeaveColumn(ByVal bTooltimActive As Boolean)

    ''' <summary>
    ''' Sent as the last field of each request. In PictureBox1_MouseUp it also lets a graph point
    ''' match a grid year that is 543 higher. It is a separate flag from bUseYearBE, which
    ''' CheckEraYear derives from the culture.
    ''' </summary>
    Public Property IsBuddhistDate() As Boolean
        Get
            Return bIsBuddhistDate
        End Get
        Set(ByVal value As Boolean)
            bIsBuddhistDate = value
        End Set
    End Property

    ''' <summary>
    ''' The combo colors are always stored. After load, the setters recolor the three combos at
    ''' once; before load, LoadControl applies the stored values through SetComboBoxColor.
    ''' </summary>
    Public Property ComboBoxBgColor() As System.Drawing.Color
        Get
            Return m_ComboBoxBgColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            If m_ComboBoxBgColor <> value Then
                m_ComboBoxBgColor = value
                If bLoaded Then
                    SetComboBoxColor()
                End If
            End If
        End Set
    End Property

    Public Property ComboBoxForeColor() As System.Drawing.Color
        Get
            Return m_ComboBoxForeColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            If m_ComboBoxForeColor <> value Then
                m_ComboBoxForeColor = value
                If bLoaded Then
                    SetComboBoxColor()
                End If
            End If

        End Set
    End Property

    ''' <summary>
    ''' Same pattern as the combo colors, for the top panel and the two labels, applied by
    ''' SetToolStripColor.
    ''' </summary>
    Public Property ToolStripBgColor() As System.Drawing.Color
        Get
            Return m_ToolStripBgColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            If m_ToolStripBgColor <> value Then
                m_ToolStripBgColor = value
                If bLoaded Then
                    SetToolStripColor()
                End If
            End If
        End Set
    End Property

    Public Property ToolStripForeColor() As System.Drawing.Color
        Get
            Return m_ToolStripForeColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            If m_ToolStripForeColor <> value Then
                m_ToolStripForeColor = value
                If bLoaded Then
                    SetToolStripColor()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' GetWebService sets this after each request and compares it with SymbolList. ClearData
    ''' empties it, so loading a symbol again after a clear is never skipped as a repeat.
    ''' </summary>
    Public Property OldSymbollist() As String
        Get
            Return strOldSymbollist
        End Get
        Set(ByVal value As String)
            If strOldSymbollist <> value Then
                strOldSymbollist = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The getter returns the AD form and the setter stores the BE form. Example in BE mode with
    ''' YearCurrent 2567: setting "2009" stores "2552", because 2567-2009 = 558 is at least 500.
    ''' Reading then gives 2552-543 = "2009". A value already in BE form, such as "2552", is stored
    ''' unchanged. CheckEraYear runs first so bUseYearBE is settled before the conversion.
    ''' </summary>
    Public Property FromYear() As String
        Get
            Return CompareToYearAD(strFromYear)
        End Get
        Set(ByVal value As String)
            If strFromYear <> value Then
                Call CheckEraYear()
                value = CompareToYearBE(value)
                strFromYear = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Works the same way as FromYear, for the end of the range.
    ''' </summary>
    Public Property ToYear() As String
        Get
            Return CompareToYearAD(strToYear)
        End Get
        Set(ByVal value As String)
            If strToYear <> value Then
                Call CheckEraYear()
                value = CompareToYearBE(value)
                strToYear = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Exposes the drawing surface to the host. PictureBox1_Resize relays size changes to the
    ''' layout code.
    ''' </summary>
    Public ReadOnly Property PictureBox() As PictureBox
        Get
            Return PictureBox1
        End Get
    End Property
    ''' <summary>
    ''' Number of years in the range. GetWebService sets it to To - From + 1. During load,
    ''' SetIntervalYear uses a preset value to choose the default range.
    ''' </summary>
    Dim intInterval As Integer
    Public Property Interval() As Integer
        Get
            Return intInterval
        End Get
        Set(ByVal value As Integer)
            intInterval = value
        End Set
    End Property
    ''' <summary>
    ''' Kept on oGraphList and cleared by ClearData.
    ''' </summary>
    Public Property SymbollistFullName() As String
        Get
            Return oGraphList.strSymbollistFullName
        End Get
        Set(ByVal value As String)
            oGraphList.strSymbollistFullName = value
        End Set
    End Property

    ''' <summary>
    ''' Replacing the combo changes the control that every handler and layout step in this class
    ''' refers to.
    ''' </summary>
    Public Property ComboBox() As ComboBox
        Get
            Return ComboBox_Autocomplete
        End Get
        Set(ByVal value As ComboBox)
            ComboBox_Autocomplete = value
        End Set
    End Property
    ''' <summary>
    ''' Default text color of grid cells. SetDataGridView also applies it after each reply.
    ''' </summary>
    Private m_ValueColor As System.Drawing.Color = System.Drawing.Color.Goldenrod
    Public Property ValueColor() As System.Drawing.Color
        Get
            Return m_ValueColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            If m_ValueColor <> value Then
                m_ValueColor = value
                If bLoaded Then
                    dgvDividend.DefaultCellStyle.ForeColor = m_ValueColor
                    dgvDividend.Refresh()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Background of the four header cells in row 1. After load, only those cells are redrawn,
    ''' through RefreshBgColor, rather than the whole picture.
    ''' </summary>
    Private m_HeaderBgColor As System.Drawing.Color = System.Drawing.Color.Blue
    Public Property HeaderBgColor() As System.Drawing.Color
        Get
            Return m_HeaderBgColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            If m_HeaderBgColor <> value Then
                m_HeaderBgColor = value
                If bLoaded Then
                    SetHeaderBgColor()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Header text color. After load it is applied cell by cell through RefreshFontColor, the same
    ''' way as HeaderBgColor.
    ''' </summary>
    Private m_FontHeaderColor As System.Drawing.Color = System.Drawing.Color.White
    Public Property FontHeaderColor() As System.Drawing.Color
        Get
            Return m_FontHeaderColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            If m_FontHeaderColor <> value Then
                m_FontHeaderColor = value
                If bLoaded Then
                    SetFontHeaderColor()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Stored in oGraphList, which draws the points. After load the picture is repainted so the
    ''' graph uses the new color.
    ''' </summary>
    Public Property PointColor() As System.Drawing.Color
        Get
            Return oGraphList.m_PointColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            If oGraphList.m_PointColor <> value Then
                oGraphList.m_PointColor = value
                If bLoaded Then
                    SetPointColor()
                    PictureBox1.Refresh()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Stored in oGraphList for drawing the graph. After load the picture is repainted.
    ''' </summary>
    Public Property NormalColor() As System.Drawing.Color
        Get
            Return oGraphList.m_NormalColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            If oGraphList.m_NormalColor <> value Then
                oGraphList.m_NormalColor = value
                If bLoaded Then
                    SetNormalColor()
                    PictureBox1.Refresh()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Also becomes the selection background of the grid, but only while bShowGrid is true.
    ''' </summary>
    Public Property HiLightColor() As System.Drawing.Color
        Get
            Return oGraphList.m_HiLightColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            If oGraphList.m_HiLightColor <> value Then
                oGraphList.m_HiLightColor = value
                If bLoaded Then
                    SetHiLightColor()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' The up, down and unchanged colors all end in SetFontColor. It recolors each graph point by
    ''' comparing its PDividend with the point before it, and then the picture is repainted.
    ''' </summary>
    Public Property DownColor() As System.Drawing.Color
        Get
            Return oGraphList.m_DownColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            If oGraphList.m_DownColor <> value Then
                oGraphList.m_DownColor = value
                If bLoaded Then
                    SetFontColor()
                    PictureBox1.Refresh()
                End If
            End If
        End Set
    End Property
    Public Property NoChgColor() As System.Drawing.Color
        Get
            Return oGraphList.m_NoChgColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            If oGraphList.m_NoChgColor <> value Then
                oGraphList.m_NoChgColor = value
                If bLoaded Then
                    SetFontColor()
                    PictureBox1.Refresh()
                End If
            End If
        End Set
    End Property
    Public Property UpColor() As System.Drawing.Color
        Get
            Return oGraphList.m_UpColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            If oGraphList.m_UpColor <> value Then
                oGraphList.m_UpColor = value
                If bLoaded Then
                    SetFontColor()
                    PictureBox1.Refresh()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' One value sets both the grid color and the graph line color. SetGridColor applies it to the
    ''' header border and, while the grid is shown, to the dgvDividend lines.
    ''' </summary>
    Public Property GridColor() As System.Drawing.Color
        Get
            Return oGraphList.m_GridColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            If oGraphList.m_GridColor <> value Then
                oGraphList.m_GridColor = value
                oGraphList.m_LineColor = value
                If bLoaded Then
                    SetGridColor()
                    PictureBox1.Refresh()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Before load, any value is stored, and LoadControl fetches it if it is not empty. After load,
    ''' a value is accepted only if it is an exact entry of the autocomplete source; the combo then
    ''' shows it and a fetch starts. An empty value clears the symbol without fetching. Any other
    ''' value is ignored and the old symbol stays.
    ''' </summary>
    Public Property SymbolList() As String
        Get
            Return oGraphList.m_SymbolList
        End Get
        Set(ByVal value As String)
            If oGraphList.m_SymbolList <> value Then
                If bLoaded Then
                    If CheckInAutoComplete(value) Then
                        oGraphList.m_SymbolList = value
                        ComboBox_Autocomplete.Text = value
                        Call GetWebService()
                    ElseIf value = "" Then
                        oGraphList.m_SymbolList = ""
                    End If
                Else
                    oGraphList.m_SymbolList = value
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Decides which key handler acts on Enter: KeyDown when on, KeyPress when off. After load,
    ''' initialAutoComplete applies the matching combo style at once.
    ''' </summary>
    Dim bAutoComplete As Boolean = True
    Public WriteOnly Property AutoComplete() As Boolean
        Set(ByVal value As Boolean)
            bAutoComplete = value
            If bLoaded Then
                initialAutoComplete()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Passed as the first argument of each web service call.
    ''' </summary>
    Dim m_KeyAuth As String = "YOUR_KEY_AUTH"
    Public Property KeyAuth() As String
        Get
            Return m_KeyAuth
        End Get
        Set(ByVal value As String)
            If m_KeyAuth <> value Then
                m_KeyAuth = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Copied into ws.Url only when it changes, so later requests go to the new address.
    ''' </summary>
    Dim m_URL As String = ""
    Public Property URL() As String
        Get
            Return m_URL
        End Get
        Set(ByVal value As String)
            If m_URL <> value Then
                m_URL = value
                ws.Url = URL
            End If
        End Set
    End Property
    ''' <summary>
    ''' The connection setters write straight to ws and take effect from the next request.
    ''' </summary>
    Public WriteOnly Property SetIProxy() As System.Net.WebProxy
        Set(ByVal value As System.Net.WebProxy)
            ws.Proxy = value
        End Set
    End Property
    Public WriteOnly Property SetMyTimeOut() As Integer
        Set(ByVal value As Integer)
            If Not ws Is Nothing Then
                ws.Timeout = value
            End If
        End Set
    End Property
    Public WriteOnly Property SetMyKeepAlive() As Boolean
        Set(ByVal value As Boolean)
            If Not ws Is Nothing Then
                ws.MyKeepAlive = value
            End If
        End Set
    End Property
    Public WriteOnly Property SetMySoapVersion() As System.Web.Services.Protocols.SoapProtocolVersion
        Set(ByVal value As System.Web.Services.Protocols.SoapProtocolVersion)
            If Not ws Is Nothing Then
                ws.SoapVersion = value
            End If
        End Set
    End Property
    Public WriteOnly Property SetMyHttpVersion() As System.Version
        Set(ByVal value As System.Version)
            If Not ws Is Nothing Then
                ws.MyHttpVersion = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' After load, each change runs the steps in a fixed order, because each step reads what the
    ''' one before set. SetFont applies the new font, SetMinColumnWidth measures minimum widths with
    ''' it, ReSizePictureBox uses those minimums, and SetGridPosition places the grid under the
    ''' header row.
    ''' </summary>
    Private m_FontName As String = "Arial"
    Public Property FontName() As String
        Get
            Return m_FontName
        End Get
        Set(ByVal value As String)
            If m_FontName <> value Then
                m_FontName = value
                If bLoaded Then
                    Call SetFont()
                    Call SetMinColumnWidth()
                    Call ReSizePictureBox()
                    Call SetGridPosition()
                    PictureBox1.Refresh()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Triggers the same ordered steps as FontName.
    ''' </summary>
    Private m_FontSize As Integer = 10
    Public Property FontSize() As Integer
        Get
            Return m_FontSize
        End Get
        Set(ByVal value As Integer)
            If m_FontSize <> value Then
                m_FontSize = value
                If bLoaded Then
                    Call SetFont()
                    Call SetMinColumnWidth()
                    Call ReSizePictureBox()
                    Call SetGridPosition()
                    PictureBox1.Refresh()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Background of the control, the picture, the header and the grid. SetBgColor also recolors
    ''' the parent-row buttons, whose text takes this color.
    ''' </summary>
    Dim oBgColor As System.Drawing.Color = Color.Black
    Public Property Bgcolor() As System.Drawing.Color
        Get
            Return oBgColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            If oBgColor <> value Then
                oBgColor = value
                If bLoaded Then
                    SetBgColor()
                    PictureBox1.Refresh()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' When on, the combo is an editable drop-down that suggests entries from its custom source.
    ''' When off, it is a simple box with no suggestions. Failures go to DetectErrorMsg, as in the
    ''' other helpers.
    ''' </summary>
    Private Sub initialAutoComplete()
        Try

            If bAutoComplete Then
                ComboBox_Autocomplete.DropDownStyle = ComboBoxStyle.DropDown
                ComboBox_Autocomplete.AutoCompleteMode = AutoCompleteMode.Suggest
            Else
                ComboBox_Autocomplete.DropDownStyle = ComboBoxStyle.Simple
                ComboBox_Autocomplete.AutoCompleteMode = AutoCompleteMode.None
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " _
                & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try
    End Sub
#Region "get/set Color in canvas"
    ''' <summary>
    ''' Only touches the grid while it is shown. The graph reads m_HiLightColor itself.
    ''' </summary>
    Private Sub SetHiLightColor()
        If bShowGrid Then
            dgvDividend.DefaultCellStyle.SelectionBackColor = oGraphList.m_HiLightColor
        End If
    End Sub
    Public Sub OnEsc()
    End Sub
    ''' <summary>
    ''' Shows the symbol combo in front, fills it with the current symbol and selects the whole
    ''' text, so typing replaces it.
    ''' </summary>
    Public Sub OnSpacebar()
        Try

            ComboBox_Autocomplete.Visible = True
            ComboBox_Autocomplete.Text = oGraphList.m_SymbolList
            ComboBox_Autocomplete.SelectionLength = Len(oGraphList.m_SymbolList)
            ComboBox_Autocomplete.BringToFront()
            ComboBox_Autocomplete.Focus()
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " _
                & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Both values are rounded by formatting with two decimals and converting back, so values that
    ''' differ below the second decimal compare equal. Example: 1.004 against 1.001 both become 1.00
    ''' and give the unchanged color; 1.00 against 1.25 gives the up color. The result starts as
    ''' NoChgColor, so that color is returned if the comparison throws.
    ''' </summary>
    Public Function GetCompareColor(Optional ByVal CompareValue As Double = 0, Optional ByVal InputValue As Double = 0) As Color
        GetCompareColor = NoChgColor
        Try
            CompareValue = CompareValue.ToString("#,##0.00")
            InputValue = InputValue.ToString("#,##0.00")
            If InputValue > CompareValue Then
                GetCompareColor = oGraphList.m_UpColor
            ElseIf InputValue < CompareValue Then
                GetCompareColor = oGraphList.m_DownColor
            Else
                GetCompareColor = oGraphList.m_NoChgColor
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " _
                & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try
    End Function

    ''' <summary>
    ''' Redraws a single header cell only when its color really changes. It uses a fresh Graphics
    ''' from GetDC instead of repainting the whole picture.
    ''' </summary>
    Private Sub RefreshFontColor(ByVal Row As Integer, ByVal Column As Integer, ByVal Color As Color)
        Try
            If oGridHead.ForeColorMatrix(Row, Column) <> Color Then
                Call GetDC()
                oGridHead.ForeColorMatrix(Row, Column) = Color
                oGridHead.DrawCell(Row, Column, gDC) 'redraw at pointed cell only.
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " _
                & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try
    End Sub
    Private Sub RefreshBgColor(ByVal Row As Integer, ByVal Column As Integer, ByVal Color As Color)
        Try
            If oGridHead.BackColorMatrix(Row, Column) <> Color Then
                Call GetDC()
                oGridHead.BackColorMatrix(Row, Column) = Color
                oGridHead.DrawCell(Row, Column, gDC)
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " _
                & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try
    End Sub
    ''' <summary>
    ''' The first point keeps its color. Each later point gets the up, down or unchanged color from
    ''' GetCompareColor(previous PDividend, own PDividend). Example: PDividend 2.00 then 2.50 colors
    ''' the second point with the up color.
    ''' </summary>
    Private Sub SetFontColor()
        Try
            oGraphList.m_UpColor = oGraphList.m_UpColor
            oGraphList.m_NoChgColor = oGraphList.m_NoChgColor
            oGraphList.m_DownColor = oGraphList.m_DownColor
            Dim tempColor As Color = oGraphList.m_NoChgColor
            Dim iCount As Integer = 0
            Dim oPrevPoint As clsPoint = Nothing
            ' iCount is the position in oGraphList.List, so item iCount - 1 is the point drawn
            ' just before this one.
            For Each oPoint As clsPoint In oGraphList.List
                If iCount > 0 Then
                    oPrevPoint = oGraphList.List.Item(iCount - 1)
                    tempColor = GetCompareColor(oPrevPoint.PDividend, oPoint.PDividend)
                    oPoint.Color = tempColor
                End If
                iCount += 1
            Next
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " _
                & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try

    End Sub
    ''' <summary>
    ''' The header border is always turned on here. dgvDividend is recolored only while it is shown.
    ''' </summary>
    Private Sub SetGridColor()
        Try
            oGraphList.m_GridColor = oGraphList.m_GridColor
            oGridHead.Border = True
            oGridHead.BorderColor = oGraphList.m_GridColor
            If bShowGrid Then
                dgvDividend.GridColor = oGraphList.m_GridColor
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " _
                & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try
    End Sub
    Private Sub SetNormalColor()
        Try
            oGraphList.m_NormalColor = oGraphList.m_NormalColor
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " _
                & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try
    End Sub
    Private Sub SetPointColor()
        Try
            oGraphList.m_PointColor = oGraphList.m_PointColor
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " _
                & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try
    End Sub
    Private Sub SetLineColor()
        Try
            oGraphList.m_LineColor = oGraphList.m_LineColor
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " _
                & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try
    End Sub
    ''' <summary>
    ''' The header sits in row 1, columns 1 to 4, of oGridHead. The same range is used by
    ''' SetFontHeaderColor and DrawHeadTable.
    ''' </summary>
    Private Sub SetHeaderBgColor()
        Try
            Dim iCol As Integer
            For iCol = 1 To 4
                RefreshBgColor(1, iCol, m_HeaderBgColor)
            Next
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " _
                & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try
    End Sub
    Private Sub SetComboBoxColor()
        Try
            cmbFromYear.BackColor = ComboBoxBgColor
            cmbFromYear.ForeColor = ComboBoxForeColor
            cmbToYear.BackColor = ComboBoxBgColor
            cmbToYear.ForeColor = ComboBoxForeColor
            ComboBox_Autocomplete.BackColor = ComboBoxBgColor
            ComboBox_Autocomplete.ForeColor = ComboBoxForeColor
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " _
                & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try

    End Sub
    Private Sub SetToolStripColor()
        Try
            pnlTop.BackColor = ToolStripBgColor
            pnlTop.ForeColor = ToolStripForeColor
            lblFrom.BackColor = ToolStripBgColor
            lblTo.BackColor = ToolStripBgColor
            lblFrom.ForeColor = ToolStripForeColor
            lblTo.ForeColor = ToolStripForeColor
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " _
                & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try
    End Sub
    Private Sub SetFontHeaderColor()
        Try
            Dim iCol As Integer
            For iCol = 1 To 4
                RefreshFontColor(1, iCol, m_FontHeaderColor)
            Next
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " _
                & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Pushes one font name and size to the graph, the header and the grid so they measure and draw
    ''' alike. The grid is updated only while it is shown.
    ''' </summary>
    Private Sub SetFont()
        Dim tempFont As Font = New Font(m_FontName, m_FontSize)
        Try
            oGraphList.m_FontSize = m_FontSize
            oGraphList.m_FontName = m_FontName
            oGridHead.FontSize = m_FontSize
            oGridHead.FontName = m_FontName
            If bShowGrid Then
                dgvDividend.Font = tempFont

                dgvDividend.RowsDefaultCellStyle.Font = tempFont
                dgvDividend.Refresh()
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " _
                & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Returns the control to its empty state. SymbolList = "" goes through the setter's empty
    ''' branch, so no fetch starts. The table and the graph points are emptied, and the host gets
    ''' ItemChange with blanks. Header row 2 shows the "No Data" placeholder again and the grid is
    ''' hidden. bIsGetWs is reset so the next symbol can load.
    ''' </summary>
    Private Sub ClearData()
        Try
            SymbolList = ""
            SymbollistFullName = ""
            OldSymbollist = ""
            dt.Clear()
            oGraphList.List.Clear()
            RaiseEvent ItemChange("", "", "", "")
            oGridHead.MergeColumnMatrix(2, 1) = 3
            oGridHead.TextAlignMatrix(2, 1) = TA_CENTER_TOP
            oGridHead.TextMatrix(2, 1) = "No Data"
            oGridHead.ForeColorMatrix(2, 1) = Color.White
            dgvDividend.Visible = False
            bMouseWheel = False
            bIsGetWs = True
            PictureBox1.Refresh()
            ComboBox_Autocomplete.Text = "Enter"
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " _
                & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try
    End Sub
    ''' <summary>
    ''' After setting the plain backgrounds, it repaints the button cell of each parent row: a fixed
    ''' back color, and text in the background color.
    ''' </summary>
    Private Sub SetBgColor()
        Try
            Me.BackColor = oBgColor
            PictureBox1.BackColor = oBgColor
            oGridHead.BackColor = oBgColor
            If bShowGrid Then
                dgvDividend.DefaultCellStyle.BackColor = oBgColor
                dgvDividend.BackgroundColor = oBgColor
                Dim dgvr As DataGridViewRow
                For Each dgvr In dgvDividend.Rows
                    ' A row counts as a parent when "parents" holds its year and "child" is empty.
                    ' Child rows are the reverse.
                    If dgvr.Cells("parents").Value <> "" AndAlso dgvr.Cells("child").Value = "" Then
                        dgvr.Cells(0).Style.BackColor = ColorTranslator.FromHtml("#D4D0C8")
                        dgvr.Cells(0).Style.ForeColor = oBgColor
                    End If
                Next
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " _
                & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try


    End Sub
#End Region

    ''' <summary>
    ''' Starts one asynchronous fetch for the current symbol and the selected years. The completion
    ''' handler undoes the input locking done here.
    ''' </summary>
    Private Sub GetWebService()
        Try
            ' Nothing happens while a request is in flight or when there is no symbol.
            If bIsGetWs = False OrElse SymbolList = "" Then Exit Sub
            ' Skips the fetch when the symbol and both years equal those of the last request, so
            ' choosing the same values again does not reload.
            If FromYear = cmbFromYear.SelectedItem AndAlso ToYear = cmbToYear.SelectedItem AndAlso OldSymbollist = SymbolList Then Exit Sub
            ' A reversed range only shows a message, and no state changes.
            If CInt(cmbFromYear.SelectedItem) > CInt(cmbToYear.SelectedItem) Then MsgBox("Invalid Selection Year", MsgBoxStyle.Exclamation, "Alert Warning") : Exit Sub
            ' The range is inclusive: 2005 to 2009 gives 5.
            Interval = cmbToYear.SelectedItem - cmbFromYear.SelectedItem + 1
            ' Cleared before any other work, so further calls return at the first guard until the
            ' completion handler sets it again.
            bIsGetWs = False
            RaiseEvent StartGetWs(oGraphList.m_SymbolList, "SET")
            oGraphList.List.Clear()
            dgvDividend.DataSource = Nothing
            ComboBox_Autocomplete.Text = oGraphList.m_SymbolList
            ' Records this request's range and symbol for the repeat check at the start of the
            ' next call.
            FromYear = cmbFromYear.SelectedItem
            ToYear = cmbToYear.SelectedItem
            OldSymbollist = SymbolList
            ' Fields are joined with "|": symbol, start year, end year, then the IsBuddhistDate
            ' flag. The years come from the FromYear and ToYear getters, so they are in AD form.
            Dim strRequest As String = oGraphList.m_SymbolList & "|" & FromYear & "|" & ToYear & "|" & bIsBuddhistDate.ToString
            ' The call returns at once. The reply arrives in ws_ReturnValueCompleted, whose
            ' Finally block enables these inputs again.
            ws.ReturnValueAsync(m_KeyAuth, "078", strRequest)
            ComboBox_Autocomplete.Enabled = False
            cmbFromYear.Enabled = False
            cmbToYear.Enabled = False
            btnGo.Enabled = False
            RaiseEvent EnableLoading()
            If bLoaded Then
                PictureBox1.Refresh()
            End If

        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " _
                & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try
    End Sub
    Private Sub SetDataGridView()
        Try
            ' The first row is deselected so no row looks highlighted until the user picks one.
            If (dgvDividend.RowCount >= 1) Then dgvDividend.Rows(0).Selected = False
            ' Styling is applied only when the bound table has rows; otherwise the grid stays as
            ' it is.
            If (dgvDividend.RowCount > 0) Then


                dgvDividend.ReadOnly = True
                dgvDividend.GridColor = oGraphList.m_GridColor
                dgvDividend.AllowUserToAddRows = False
                dgvDividend.AllowUserToDeleteRows = False
                dgvDividend.AllowUserToResizeColumns = False
                dgvDividend.AllowUserToResizeRows = False
                dgvDividend.AllowUserToOrderColumns = False
                dgvDividend.AllowDrop = False
                dgvDividend.ColumnHeadersVisible = False
                dgvDividend.RowHeadersVisible = False
                dgvDividend.DefaultCellStyle.BackColor = oBgColor
                dgvDividend.BackgroundColor = oBgColor

                dgvDividend.DefaultCellStyle.SelectionBackColor = oGraphList.m_HiLightColor

                dgvDividend.DefaultCellStyle.ForeColor = m_ValueColor
                dgvDividend.SelectionMode = DataGridViewSelectionMode.FullRowSelect
                dgvDividend.MultiSelect = False
                ' Grid rows use the header row height so they line up with the drawn header.
                dgvDividend.RowTemplate.Height = oGridHead.RowHeight
                ' Column 0 is the button column added before binding. The named columns come from
                ' the DataTable built in the completion handler.
                dgvDividend.Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                dgvDividend.Columns("year").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                dgvDividend.Columns("price").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                dgvDividend.Columns("divi").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                dgvDividend.Columns("pdivi").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

                dgvDividend.ScrollBars = ScrollBars.Vertical
                dgvDividend.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.DisplayedCells
                dgvDividend.Visible = True
                dgvDividend.BringToFront()
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " _
                & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Disposes the previous Graphics before creating a new one from the PictureBox1 handle. It
    ''' then hands the new one to oGridHead so both draw on the same surface.
    ''' </summary>
    Private Sub GetDC()
        If gDC IsNot Nothing Then gDC.Dispose()
        gDC = Graphics.FromHwnd(PictureBox1.Handle)
        oGridHead.gDC = gDC
    End Sub
    ''' <summary>
    ''' True only when the text is an exact entry of the combo's custom source, and false for empty
    ''' text. Callers upper-case typed text before calling.
    ''' </summary>
    Private Function CheckInAutoComplete(ByVal text As String) As Boolean
        CheckInAutoComplete = False
        Try
            If text <> "" Then
                If ComboBox_Autocomplete.AutoCompleteCustomSource.Contains(text) Then
                    CheckInAutoComplete = True
                End If
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " _
                & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try
    End Function

    ''' <summary>
    ''' Converts the percentages in arrColWidth into pixel widths for the header. Example with
    ''' PictureBox1 width 400: 140, 100, 80 and 80. If the measured minimum for column 1 is 150,
    ''' column 1 becomes 150 instead.
    ''' </summary>
    Private Sub ReSizePictureBox()
        Try
            If arrColWidth Is Nothing OrElse arrColWidth.Length <= 0 Then Exit Sub
            If arrMinWidthCol Is Nothing OrElse arrMinWidthCol.Length <= 0 Then Exit Sub
            If PictureBox1 Is Nothing Then Exit Sub
            If oGridHead Is Nothing Then Exit Sub
            If dgvDividend Is Nothing Then Exit Sub
            Dim tempWidth As Double = 0
            Dim iLoop As Integer
            For iLoop = 1 To 4
                tempWidth = Math.Round((arrColWidth(iLoop) * PictureBox1.Width) / 100)
                If tempWidth < arrMinWidthCol(iLoop) Then tempWidth = arrMinWidthCol(iLoop)
                oGridHead.ColumnWidth(iLoop) = Math.Round(tempWidth)
            Next
            Call GetDC()
            Dim TextFont As Font = New Font(m_FontName, m_FontSize)
            ' A column count of 8 means the button column plus the seven table columns, which
            ' exist only after a reply has been bound. The button column is sized to the measured
            ' "  +  " label plus 45 percent. The year column takes the rest of header column 1, so
            ' button and year together fill that header cell.
            If bShowGrid AndAlso dgvDividend.ColumnCount = 8 Then
                dgvDividend.Columns(0).Width = gDC.MeasureString("  +  ", TextFont).Width * 1.45
                dgvDividend.Columns("year").Width = (oGridHead.ColumnWidth(1) - 0.25) - dgvDividend.Columns(0).Width
                dgvDividend.Columns("price").Width = CInt(oGridHead.ColumnWidth(2))
                dgvDividend.Columns("divi").Width = CInt(oGridHead.ColumnWidth(3))
                dgvDividend.Columns("pdivi").Width = CInt(oGridHead.ColumnWidth(4))
                ' The link columns stay hidden, so only the five shown columns share the
                ' space.
                dgvDividend.Columns("parents").Visible = False
                dgvDividend.Columns("child").Visible = False
                dgvDividend.Columns("child_number").Visible = False

            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " _
                & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Decides the scroll bars. The grid needs scrolling when rows times template height plus 4
    ''' reaches the grid height; for example, 10 rows of 20 px give 204, which exceeds a grid of
    ''' 180. The vertical bar is kept only while the summed header widths minus 2 fit the picture
    ''' width, and is removed otherwise. When no scrolling is needed, the current setting is left
    ''' unchanged.
    ''' </summary>
    Private Sub CheckScrollBar()
        Try
            Dim dividend As Double
            Dim iLoop As Integer
            For iLoop = 1 To 4
                dividend += oGridHead.ColumnWidth(iLoop)
            Next
            dividend -= 2
            Dim bisUseScrollBar As Boolean = False
            If ((dgvDividend.RowTemplate.Height * dgvDividend.RowCount) + 4) >= dgvDividend.Height Then
                bisUseScrollBar = True
            End If
            If bisUseScrollBar Then
                If dividend <= PictureBox1.Width Then
                    dgvDividend.ScrollBars = ScrollBars.Vertical
                Else
                    dgvDividend.ScrollBars = ScrollBars.None
                End If
            End If

        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " _
                & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Needs gDC from GetDC and the sample strings from SetArrTextCol. LoadControl calls both
    ''' before this. A failure leaves the earlier minimums in place.
    ''' </summary>
    Private Sub SetMinColumnWidth()
        Dim TextWidth As SizeF
        Dim TextFont As Font = Nothing
        Try
            TextFont = New Font(m_FontName, m_FontSize)
            Dim iLoop As Integer
            For iLoop = 0 To 4
                TextWidth = gDC.MeasureString(arrTextCol(iLoop), TextFont)
                arrMinWidthCol(iLoop) = Math.Round(TextWidth.Width)
            Next
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " _
                & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        Finally
            TextWidth = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' AddColumn sets the starting widths from the percentages. The titles are written into row 1
    ''' because the built-in header stays hidden, which lets each title cell carry its own colors
    ''' and bold font. Row 2 holds the placeholder, merged from column 1; SetHeadTableColor later
    ''' changes its text to reflect the last reply.
    ''' </summary>
    Private Sub DrawHeadTable()
        Try
            oGridHead.AddColumn("Year/Operation Date", arrColWidth(1) * PictureBox1.Width / 100)
            oGridHead.AddColumn("Price on X-Date(฿)", arrColWidth(2) * PictureBox1.Width / 100)
            oGridHead.AddColumn("Dividend(฿/S)", arrColWidth(3) * PictureBox1.Width / 100)
            oGridHead.AddColumn("%Dividend", arrColWidth(4) * PictureBox1.Width / 100)
            oGridHead.ColumnHeaderVisible = False
            oGridHead.AddItem("")
            oGridHead.TextMatrix(1, 1) = "Year/Operation Date"
            oGridHead.TextMatrix(1, 2) = "Price on X-Date(฿)"
            oGridHead.TextMatrix(1, 3) = "Dividend(฿/S)"
            oGridHead.TextMatrix(1, 4) = "%Dividend"
            Dim iLoop As Integer
            For iLoop = 1 To 4
                oGridHead.ForeColorMatrix(1, iLoop) = m_FontHeaderColor
                oGridHead.BackColorMatrix(1, iLoop) = m_HeaderBgColor
                oGridHead.FontBoldMatrix(1, iLoop) = True
            Next
            oGridHead.AddItem("")
            oGridHead.MergeColumnMatrix(2, 1) = 3
            oGridHead.TextAlignMatrix(2, 1) = TA_CENTER_TOP
            oGridHead.TextMatrix(2, 1) = "No Data"
            oGridHead.ForeColorMatrix(2, 1) = Color.White
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " _
                & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try

    End Sub
    Private Sub SetGridPosition()
        Try
            pnlTop.Top = 0
            pnlTop.Left = 0
            pnlTop.Width = PictureBox1.Width
            lblFrom.Left = ComboBox_Autocomplete.Width + 10
            cmbFromYear.Left = lblFrom.Left + lblFrom.Width + 10
            lblTo.Left = cmbFromYear.Left + cmbFromYear.Width + 10
            cmbToYear.Left = lblTo.Left + lblTo.Width + 10
            btnGo.Left = cmbToYear.Left + cmbToYear.Width + 10
            oGridHead.LeftPos = 0
            Dim tempFont As Font = New Font(m_FontName, m_FontSize - 2, FontStyle.Bold)
            oGridHead.TopPos = (PictureBox1.Height / 3) + (pnlTop.Height * 2) + (gDC.MeasureString("I", tempFont).Height * 3)
            If bShowGrid Then
                dgvDividend.Left = 0
                dgvDividend.Top = oGridHead.TopPos + oGridHead.RowHeight
                dgvDividend.Height = PictureBox1.Height - (oGridHead.TopPos + oGridHead.RowHeight)
                dgvDividend.Width = PictureBox1.Width
            End If

        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " _
                & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try
    End Sub
    ''' <summary>
    ''' InitializeComponent must run first so the child controls exist. oGraphList gets a reference
    ''' back to this control, and frmMainApp is pointed at this instance.
    ''' </summary>
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        Try
            InitializeComponent()
            frmMainApp = Me
            oGraphList = New clsPointList
            oGridHead = New clsGridList.clsGridList
            oGraphList.wcDividend = Me
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " _
                & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Typical widest content per column, used only for measuring. Index 0 stays empty for the
    ''' button column.
    ''' </summary>
    Private Sub SetArrTextCol()
        Try
            arrTextCol(0) = ""
            arrTextCol(1) = "2009xx"
            arrTextCol(2) = "1,000.00"
            arrTextCol(3) = "1,000.00"
            arrTextCol(4) = "1,000.00"
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " _
                & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Puts the toolbar controls on the top edge and keeps the grid hidden until a reply fills it.
    ''' It also gives oGraphList the picture's size.
    ''' </summary>
    Private Sub SetOptionOfControl()
        Try
            ComboBox_Autocomplete.TabIndex = 0
            dgvDividend.TabIndex = 1
            dgvDividend.EditMode = DataGridViewEditMode.EditProgrammatically

            ComboBox_Autocomplete.Top = 1
            cmbFromYear.Top = 1
            cmbToYear.Top = 1
            btnGo.Top = 1
            ComboBox_Autocomplete.Left = 1
            dgvDividend.Visible = False
            oGraphList.Height = PictureBox1.Height
            oGraphList.Width = PictureBox1.Width
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " _
                & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Fills both year combos in descending order, from YearCurrent down to 2000 in the active era.
    ''' Example in BE mode with YearCurrent 2567: 2000 becomes 2543, giving the 25 items 2567 down
    ''' to 2543. Outside BE mode with 2024 it gives 2024 down to 2000.
    ''' </summary>
    Private Sub LoadControlComboBox()
        Try
            For yeearMax As Integer = YearCurrent To CInt(CompareToYearBE(CStr(2000))) Step -1
                cmbFromYear.Items.Add(yeearMax)
                cmbToYear.Items.Add(yeearMax)
            Next
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " _
                & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try

    End Sub
    ''' <summary>
    ''' Applies only when a positive Interval was preset and neither year is set. Example: Interval
    ''' 5 and YearCurrent 2567 select 2563 to 2567.
    ''' </summary>
    Private Sub SetIntervalYear()
        Try
            If Interval > 0 AndAlso FromYear = "" AndAlso ToYear = "" Then
                cmbToYear.SelectedItem = YearCurrent
                cmbFromYear.SelectedItem = YearCurrent - (Interval - 1)
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " _
                & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try
    End Sub
    Private Sub wcDividendAnalysis_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' Must be called once after construction; later calls return at once.
    ''' </summary>
    Public Sub LoadControl()
        Try
            If bLoaded Then Exit Sub
            ' GetDC comes first because the header, font and measuring steps draw or measure with
            ' gDC.
            Call GetDC()
            Call SetOptionOfControl()
            Call SetArrTextCol()
            Call DrawHeadTable()
            Call SetFont()
            Call SetGridColor()
            Call SetNormalColor()
            Call SetPointColor()
            Call SetLineColor()
            Call SetBgColor()
            Call SetGridPosition()
            Call SetMinColumnWidth()
            ' CheckEraYear runs before the combos are filled, so bUseYearBE already decides
            ' whether the lower bound is 2000 or 2543.
            Call CheckEraYear()
            Call LoadControlComboBox()
            Call ReSizePictureBox()
            Call initialAutoComplete()
            Call SetIntervalYear()
            Call SetComboBoxColor()
            Call SetToolStripColor()
            ' If nothing is selected yet, a five-year range ending at the current year is used,
            ' unless years were set before load.
            If cmbFromYear.SelectedItem Is Nothing Then
                If FromYear = "" Then
                    cmbFromYear.SelectedItem = YearCurrent - 4
                Else
                    cmbFromYear.SelectedItem = CInt(strFromYear)
                End If
            End If
            If cmbToYear.SelectedItem Is Nothing Then
                If ToYear = "" Then
                    cmbToYear.SelectedItem = YearCurrent
                Else
                    cmbToYear.SelectedItem = CInt(strToYear)
                End If
            End If
            ' Years still empty take the combo selections, so later repeat checks have values to
            ' compare.
            If FromYear = "" Then FromYear = cmbFromYear.SelectedItem
            If ToYear = "" Then ToYear = cmbToYear.SelectedItem
            ' A symbol set before load is fetched now, with the range just chosen.
            If Not oGraphList.m_SymbolList = "" Then Call GetWebService()
            If Not SymbolList = "" Then
                ComboBox_Autocomplete.Text = SymbolList
            Else
                ComboBox_Autocomplete.Text = "Enter"
            End If

        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " _
                & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        Finally
            bLoaded = True
            PictureBox1.Refresh()
            ComboBox_Autocomplete.Visible = True
            ComboBox_Autocomplete.Focus()
        End Try
    End Sub

    ''' <summary>
    ''' A press anywhere on the picture asks the host to open the current symbol elsewhere.
    ''' </summary>
    Private Sub PictureBox1_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseDown
        Try
            RaiseEvent OpenWith(oGraphList.m_SymbolList)
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " _
                & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Forwards the pointer to oGridHead, which raises the MouseOver and MouseLeave events handled
    ''' further down.
    ''' </summary>
    Private Sub PictureBox1_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove
        Try
            If Not oGridHead Is Nothing Then
                oGridHead.OnMouseOver(e.X, e.Y)
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " _
                & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Hit-tests the release point against the rectangle of each graph point, given by xPoint,
    ''' yPoint and the point size from oGraphList. On a hit it selects the matching grid row, then
    ''' stops at the first hit.
    ''' </summary>
    Private Sub PictureBox1_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseUp

        Try
            RaiseEvent Active()
            Dim iX As Integer = e.X
            Dim iY As Integer = e.Y
            Dim i_Width As Integer = 0
            Dim i_Height As Integer = 0
            Dim i_Count As Integer = 1
            i_Width = oGraphList.m_Point_Width
            i_Height = oGraphList.m_Point_Height
            For Each oPoint As clsPoint In oGraphList.List
                If iX >= oPoint.xPoint AndAlso iX <= oPoint.xPoint + i_Width AndAlso _
                    iY >= oPoint.yPoint AndAlso iY <= oPoint.yPoint + i_Height Then
                    For Each dgvr As DataGridViewRow In dgvDividend.Rows
                        ' A row matches when its year equals the point's year, or when
                        ' IsBuddhistDate is on and the row's year is the point's year plus 543.
                        ' For example, a point for 2009 matches a row showing 2552.
                        If dgvr.Cells("year").Value = oPoint.Year OrElse _
                            (bIsBuddhistDate AndAlso dgvr.Cells("year").Value.ToString.Trim <> "" AndAlso _
                             IsNumeric(dgvr.Cells("year").Value.ToString.Trim) AndAlso _
                             oPoint.Year <> "" AndAlso IsNumeric(oPoint.Year) AndAlso _
                             dgvr.Cells("year").Value.ToString.Trim = CStr(CInt(oPoint.Year) + 543)) Then
                            dgvr.Selected = True
                            Exit For
                        End If
                    Next
                    Exit For
                End If
                i_Count += 1
            Next
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " _
                & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try
    End Sub
    ''' <summary>
    ''' The header columns and rows are drawn first and the graph last, so the graph lies on top.
    ''' </summary>
    Private Sub PictureBox1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox1.Paint
        Try
            oGridHead.DrawColumns(e.Graphics)
            oGridHead.DrawRows(e.Graphics)
            oGraphList.Draw(e.Graphics)
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " _
                & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Ignored before load. Afterwards the graph size, column widths and positions are recomputed,
    ''' then the picture is repainted and the scroll bars are checked against the new grid size.
    ''' </summary>
    Private Sub PictureBox1_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.Resize
        Try
            If bLoaded Then
                oGraphList.Height = PictureBox1.Height
                oGraphList.Width = PictureBox1.Width
                Call ReSizePictureBox()
                Call SetGridPosition()
                PictureBox1.Refresh()
                Call CheckScrollBar()
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " _
                & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Opening the list clears the wheel flag, so a pick from the open list does load.
    ''' </summary>
    Private Sub ComboBox_Autocomplete_DropDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox_Autocomplete.DropDown
        bMouseWheel = False
    End Sub
    ''' <summary>
    ''' With autocomplete on, Enter uses the typed text upper-cased. Empty text clears everything,
    ''' text not in the list restores the current symbol, and a known symbol goes through the
    ''' SymbolList setter, which fetches. The Enter is skipped once after SelectedValueChanged has
    ''' already loaded.
    ''' </summary>
    Private Sub ComboBox_Autocomplete_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ComboBox_Autocomplete.KeyDown
        Try

            If e.KeyCode = Keys.Enter AndAlso bAutoComplete AndAlso bKeyDown = False Then
                Dim tmpSymbollist As String = ""
                tmpSymbollist = ComboBox_Autocomplete.Text.ToUpper
                If tmpSymbollist = "" Then
                    ClearData()
                ElseIf CheckInAutoComplete(tmpSymbollist) = False Then
                    ComboBox_Autocomplete.Text = oGraphList.m_SymbolList
                Else
                    SymbolList = tmpSymbollist
                End If
            End If
            bKeyDown = False
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " _
                & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Handles Enter when autocomplete is off, with the same three outcomes as KeyDown.
    ''' </summary>
    Private Sub ComboBox_Autocomplete_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ComboBox_Autocomplete.KeyPress
        Try

            If Asc(e.KeyChar) = 13 Then
                If bAutoComplete = False Then
                    Dim tmpSymbollist As String = ""
                    tmpSymbollist = ComboBox_Autocomplete.Text.ToUpper
                    If tmpSymbollist = "" Then
                        ClearData()
                    ElseIf CheckInAutoComplete(tmpSymbollist) = False Then
                        ComboBox_Autocomplete.Text = oGraphList.m_SymbolList
                    Else
                        SymbolList = tmpSymbollist
                    End If
                End If
            End If
            ' Resets the skip flag on every key, so the skip set by SelectedValueChanged covers
            ' only the next key.
            bKeyDown = False
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " _
                & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Offers the current symbol for dragging, except while the combo is locked, when there is no
    ''' symbol, or when the text matches the "Enter" prompt.
    ''' </summary>
    Private Sub ComboBox_Autocomplete_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ComboBox_Autocomplete.MouseDown
        Try
            If ComboBox_Autocomplete.Enabled = False Then Exit Sub
            If oGraphList.m_SymbolList = "" Then Exit Sub
            If oGraphList.m_SymbolList.Trim.ToLower = "Enter".Trim.ToLower Then Exit Sub
            RaiseEvent Drag(oGraphList.m_SymbolList, System.Drawing.Color.Yellow)
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " _
                & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try
    End Sub
    ''' <summary>
    ''' True only when the wheel turns while the list is closed.
    ''' </summary>
    Private Sub ComboBox_Autocomplete_MouseWheel(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ComboBox_Autocomplete.MouseWheel
        bMouseWheel = Not ComboBox_Autocomplete.DroppedDown
    End Sub
    ''' <summary>
    ''' A list pick loads the symbol directly and sets bKeyDown so the Enter that may follow is not
    ''' handled again. Changes caused by the wheel on a closed list are ignored.
    ''' </summary>
    Private Sub ComboBox_Autocomplete_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox_Autocomplete.SelectedValueChanged
        Try
            If bAutoComplete AndAlso bMouseWheel = False Then
                bKeyDown = True
                Dim tmpSymbollist As String = ""
                tmpSymbollist = ComboBox_Autocomplete.Text.ToUpper
                If CheckInAutoComplete(tmpSymbollist) Then
                    SymbolList = tmpSymbollist
                End If
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " _
                & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Reapplies the header styling after each reply. Row 2 shows a connection message when the
    ''' reply text contains "error", which includes the case where reading e.Result threw and strRet
    ''' kept its starting value; otherwise it shows "No Data".
    ''' </summary>
    Private Sub SetHeadTableColor(ByVal strRet As String)
        Try
            Dim iCol As Integer
            For iCol = 1 To 4
                oGridHead.ForeColorMatrix(1, iCol) = m_FontHeaderColor
                oGridHead.BackColorMatrix(1, iCol) = m_HeaderBgColor
                oGridHead.FontBoldMatrix(1, iCol) = True
            Next
            If InStr(strRet, "error") > 0 Then
                oGridHead.TextMatrix(2, 1) = "Connection fail try agian!"
            Else
                oGridHead.TextMatrix(2, 1) = "No Data"
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " _
                & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try

    End Sub
    ''' <summary>
    ''' Handles the reply to GetWebService. The reply splits on "#": part 0 holds dividend records
    ''' and part 1 holds par changes. Both are lists separated by "|" whose fields are separated by
    ''' ";".
    ''' </summary>
    Private Sub ws_ReturnValueCompleted(ByVal sender As Object, ByVal e As TorneRel.Libraries.WebService.wsRef.ReturnValueCompletedEventArgs) Handles ws.ReturnValueCompleted

        ' Starts as "error" so a reply that cannot be read counts as a failure in
        ' SetHeadTableColor.
        Dim strRet As String = "error"
        Dim oProcessPoint As New clsProcessPoint(Me)
        Dim spPoint As String()
        Dim oPoint As clsPoint
        Dim i, j As Integer
        Dim oParChg As clsPar
        Dim col As DataGridViewButtonColumn
        ' Reset for every reply. It turns on as soon as any record carries an eighth field with a
        ' ready per-dividend value.
        bDisplayNewCalculate = False
        Try
            Try
                strRet = e.Result
                ' A reply of "#" alone means no data, and is treated like an empty reply.
                If strRet = "#" Then strRet = ""
            Catch ex As Exception
                DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " _
                             & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
            End Try

            ' An empty reply, or one containing "error" in any letter case, hides the grid and
            ' leaves. The Finally block still unlocks the inputs.
            If strRet = "" OrElse InStr(strRet.ToLower, "error", CompareMethod.Text) > 0 Then
                dgvDividend.Visible = False
                bShowGrid = False
                Exit Sub
            End If

            bShowGrid = True


            Dim arrParChg() As String = Nothing
            Dim arrStr() As String = Nothing
            spPoint = Nothing
            oPoint = Nothing
            spPoint = Split(strRet, "#", , CompareMethod.Binary)

            ' Each par-change record gives OldPar, ParChg, EffectDate and CorpActType. They are
            ' keyed by EffectDate, and a later record with the same date replaces the earlier one.
            If spPoint.Length >= 2 AndAlso spPoint(1) <> "" Then

                arrParChg = Split(spPoint(1), "|", , CompareMethod.Binary)
                For i = 0 To arrParChg.Length - 1
                    If arrParChg(i) <> "" Then
                        arrStr = Split(arrParChg(i), ";", , CompareMethod.Binary)
                        oParChg = New clsPar
                        With oParChg
                            .OldPar = arrStr(0)
                            .ParChg = arrStr(1)
                            .EffectDate = arrStr(2)
                            .CorpActType = arrStr(3)
                        End With
                        If oProcessPoint.dictParChg.ContainsKey(oParChg.EffectDate) = False Then
                            oProcessPoint.dictParChg.Add(oParChg.EffectDate, oParChg)
                        Else
                            oProcessPoint.dictParChg(oParChg.EffectDate) = oParChg
                        End If

                    End If
                Next
            End If

            arrStr = Nothing
            arrParChg = Nothing

            ' Each dividend record has at least six fields: period end, dividend, payment date,
            ' price on the X-date, X-date and completeness. A seventh field adds a board date.
            If spPoint(0) <> "" Then
                arrParChg = Split(spPoint(0), "|", , CompareMethod.Binary)
                For i = 0 To arrParChg.Length - 1
                    If arrParChg(i) <> "" Then
                        arrStr = arrParChg(i).Split(";")
                        oPoint = New clsPoint
                        With oPoint
                            .OperationPeriodEnding = arrStr(0)
                            .Dividend = arrStr(1)
                            .PaymentDate = arrStr(2)
                            .PriceOnXDate = arrStr(3)
                            .XDate = arrStr(4)
                            .IsComplete = arrStr(5)
                            Try
                                If arrStr.Length >= 7 Then
                                    .BoardDate = arrStr(6)
                                End If

                            Catch ex As Exception
                            End Try
                            Try
                                ' An eighth field supplies PDividend from the service and switches
                                ' off the local calculation. A ninth field supplies a date range
                                ' text that replaces the board date in the child labels.
                                If arrStr.Length >= 8 Then
                                    bDisplayNewCalculate = True
                                    .PDividend = arrStr(7)
                                End If
                                If arrStr.Length >= 9 Then
                                    .BoardDate = ""
                                    .RangDateData = arrStr(8)
                                End If

                            Catch ex As Exception
                            End Try
                        End With

                        ' Each record goes into both lists. Points feeds the table, and ShowPoints
                        ' is kept alongside it inside clsProcessPoint.
                        oProcessPoint.Points.Add(oPoint)
                        oProcessPoint.ShowPoints.Add(oPoint)
                    End If
                Next

                ' The per-dividend value is calculated locally only when no record brought one.
                ' Grouping by year and removing incomplete entries then produce DrawPoints for the
                ' graph.
                If bDisplayNewCalculate = False Then oProcessPoint.CalculatePerDividend()
                oProcessPoint.GroupPerDividendByYear()
                oProcessPoint.RemoveInComplete()
                oGraphList.List = oProcessPoint.DrawPoints

                ' Columns: parents holds the year on a year row, child holds the year on a detail
                ' row, child_number holds the detail count, and year, price, divi and pdivi are
                ' shown.
                dt = New DataTable
                dt.TableName = oGraphList.m_SymbolList
                dt.Columns.Clear()
                dt.Columns.Add("parents")
                dt.Columns.Add("child")
                dt.Columns.Add("child_number")
                dt.Columns.Add("year")
                dt.Columns.Add("price")
                dt.Columns.Add("divi")
                dt.Columns.Add("pdivi")
                Dim CPoint As clsPoint = Nothing
                ' Points are walked from last to first. Each year row is followed directly by its
                ' detail rows.
                For j = oProcessPoint.Points.Count - 1 To 0 Step -1
                    CPoint = Nothing
                    CPoint = oProcessPoint.Points(j)
                    With CPoint
                        dr = dt.NewRow
                        dr("parents") = .Year
                        dr("child") = ""
                        dr("child_number") = oProcessPoint.GetDividendDetialByYear(.Year).Count
                        dr("year") = CompareToYearBE(.Year)
                        dr("price") = ""
                        ' A year with at most one detail whose point is incomplete shows a
                        ' dividend of 0.
                        If oProcessPoint.GetDividendDetialByYear(.Year).Count <= 1 AndAlso .IsComplete = False Then
                            dr("divi") = 0
                        Else
                            dr("divi") = .Dividend
                        End If

                        ' The trailing spaces keep the right-aligned percentage away from the
                        ' grid's right edge.
                        dr("pdivi") = Format(CDbl(.PDividend), "#,##0.00") & "       "
                        dt.Rows.Add(dr)
                    End With


                    If oProcessPoint.GetDividendDetialByYear(CPoint.Year) IsNot Nothing Then
                        For Each oChild As clsPoint In oProcessPoint.GetDividendDetialByYear(CPoint.Year)
                            With oChild
                                dr = dt.NewRow
                                dr("parents") = ""
                                dr("child") = .Year
                                dr("child_number") = "  -  "
                                Try
                                    ' Detail labels are indented. Without service values they show
                                    ' the formatted period end plus any board date; with them they
                                    ' show the supplied date range. A failed date format leaves
                                    ' the label empty.
                                    If bDisplayNewCalculate = False Then
                                        If .BoardDate <> "" Then
                                            dr("year") = "    " & NormalizeFormatDate(.OperationPeriodEnding, oCultureDefault) & " " & .BoardDate
                                        Else
                                            dr("year") = "    " & NormalizeFormatDate(.OperationPeriodEnding, oCultureDefault)
                                        End If
                                    Else
                                        dr("year") = "    " & .RangDateData
                                    End If
                                Catch ex As Exception
                                End Try
                                dr("price") = .PriceOnXDate
                                dr("divi") = .Dividend
                                dr("pdivi") = Format(CDbl(.PDividend), "#,##0.00") & "       "
                                dt.Rows.Add(dr)
                            End With
                        Next
                    End If
                    dgvDividend.Visible = True
                Next j
                ' A table without rows hides the grid and turns off the grid styling.
                If dt.Rows.Count <= 0 Then dgvDividend.Visible = False : bShowGrid = False

                ' The button column is added before binding so it becomes column 0, ahead of the
                ' seven table columns. That gives the count of 8 that ReSizePictureBox checks for.
                dgvDividend.DataSource = Nothing
                dgvDividend.Columns.Clear()
                col = New DataGridViewButtonColumn
                col.FlatStyle = FlatStyle.Standard
                dgvDividend.Columns.Add(col)
                dgvDividend.DataSource = dt
                ' Sizing, styling and the plus buttons run in this order, after the columns exist.
                Call SetDataGridViewSize()
                Call SetDataGridView()
                Call SetButtonPlus()
            Else
                dgvDividend.Visible = False
                bShowGrid = False
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " _
                & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        Finally
            RaiseEvent LoadComplete(oGraphList.m_SymbolList, "SET")
            RaiseEvent Disableloading()
            RaiseEvent ItemChange(oGraphList.m_SymbolList, Interval, FromYear, ToYear)
            ComboBox_Autocomplete.Text = SymbolList
            ComboBox_Autocomplete.Enabled = True
            cmbFromYear.Enabled = True
            cmbToYear.Enabled = True
            btnGo.Enabled = True
            bIsGetWs = True
            SetHeadTableColor(strRet)
            Call CheckScrollBar()
            If bLoaded Then
                PictureBox1.Refresh()
            End If


        End Try
    End Sub
    ''' <summary>
    ''' Called by other code to pass an error to the host through the SendErrorMsg event.
    ''' </summary>
    Public Sub SendErrorMsgToMainApp(ByVal strMethodName As String, ByVal strErrorMsg As String)
        RaiseEvent SendErrorMsg(strMethodName, strErrorMsg)
    End Sub
    ''' <summary>
    ''' Year rows get a "  +  " button and stay visible. Detail rows are hidden, and their button
    ''' cell is replaced by a plain text cell. Every other row also gets a text cell, so only year
    ''' rows can be clicked to expand.
    ''' </summary>
    Private Sub SetButtonPlus()
        Try
            For Each dgvr As DataGridViewRow In dgvDividend.Rows
                If dgvr.Cells("parents").Value <> "" AndAlso dgvr.Cells("child").Value = "" Then
                    dgvr.Visible = True
                    dgvr.Cells(0).Value = "  +  "
                    dgvr.Cells(0).Style.BackColor = ColorTranslator.FromHtml("#D4D0C8")
                    dgvr.Cells(0).Style.ForeColor = oBgColor
                ElseIf dgvr.Cells("parents").Value = "" AndAlso dgvr.Cells("child").Value <> "" Then
                    dgvr.Visible = False
                    dgvr.Cells(0).Value = ""
                    dgvr.Cells(0) = New DataGridViewTextBoxCell
                Else
                    dgvr.Cells(0).Value = ""
                    dgvr.Cells(0) = New DataGridViewTextBoxCell
                End If
            Next
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " _
                & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Gives the button column a fixed 20 px and lets the year column take the rest of header
    ''' column 1. ReSizePictureBox later swaps in the measured button width. The grid height is
    ''' whatever remains of the picture below the header row.
    ''' </summary>
    Private Sub SetDataGridViewSize()
        Try
            dgvDividend.Columns(0).Width = 20
            dgvDividend.Columns("year").Width = (oGridHead.ColumnWidth(1) - 0.5) - 20
            dgvDividend.Columns("price").Width = CInt(oGridHead.ColumnWidth(2))
            dgvDividend.Columns("divi").Width = CInt(oGridHead.ColumnWidth(3))
            dgvDividend.Columns("pdivi").Width = CInt(oGridHead.ColumnWidth(4))

            dgvDividend.Columns("parents").Visible = False
            dgvDividend.Columns("child").Visible = False
            dgvDividend.Columns("child_number").Visible = False
            dgvDividend.Height = PictureBox1.Height - (oGridHead.TopPos + oGridHead.RowHeight)
            dgvDividend.Width = PictureBox1.Width
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " _
                & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try
    End Sub
    Private Sub dgvDividend_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDividend.CellClick
        Try
            For Each dgvr As DataGridViewRow In dgvDividend.Rows
                ' Acts only on a click in column 0 of a year row that shows a label. Every detail
                ' row whose child value equals that year switches visibility, and the label
                ' becomes "  -  " when the details are shown and "  +  " when hidden.
                If dgvDividend.Rows(e.RowIndex).Cells("child").Value = "" AndAlso e.ColumnIndex = 0 AndAlso dgvr.Cells("child").Value = dgvDividend.Rows(e.RowIndex).Cells("parents").Value AndAlso dgvDividend.Rows(e.RowIndex).Cells(0).Value <> "" Then
                    If dgvr.Visible = True Then
                        dgvr.Visible = False
                        dgvDividend.Rows(e.RowIndex).Cells(0).Value = "  +  "
                    ElseIf dgvr.Visible = False Then
                        dgvr.Visible = True
                        dgvDividend.Rows(e.RowIndex).Cells(0).Value = "  -  "
                    End If
                End If
            Next
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " _
                & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try
    End Sub
    ''' <summary>
    ''' A press on the grid asks the host to open the current symbol, the same as a press on the
    ''' picture.
    ''' </summary>
    Private Sub dgvDividend_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgvDividend.MouseDown
        RaiseEvent OpenWith(oGraphList.m_SymbolList)
    End Sub
    Private Sub dgvDividend_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles dgvDividend.Paint
    End Sub
    ''' <summary>
    ''' Clicks on the grid or the symbol combo tell the host this control is active.
    ''' </summary>
    Private Sub lbLoading_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgvDividend.MouseClick, ComboBox_Autocomplete.MouseClick
        RaiseEvent Active()
    End Sub
    ''' <summary>
    ''' Marks the control active and fetches. GetWebService itself skips repeats and reversed
    ''' ranges.
    ''' </summary>
    Private Sub btnGo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGo.Click
        RaiseEvent Active()
        Call GetWebService()
    End Sub
    Private Sub cmbFromYear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbFromYear.Click, lblTo.Click, cmbToYear.Click, lblFrom.Click, pnlTop.Click
        RaiseEvent Active()
    End Sub
    ''' <summary>
    ''' Wheel turns over the year combos clear the symbol combo's wheel flag, so a later pick from
    ''' its list is not ignored.
    ''' </summary>
    Private Sub cmbFromYear_MouseWheel(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmbFromYear.MouseWheel, cmbToYear.MouseWheel
        bMouseWheel = False
    End Sub
    Private Sub oGridHead_MouseLeave(ByVal Row As Long, ByVal Col As Long) Handles oGridHead.MouseLeave
        RaiseEvent MouseLeaveColumn(False)
    End Sub
    ''' <summary>
    ''' Only header titles in row 1 raise MouseOverColumn. Empty and numeric texts are skipped.
    ''' </summary>
    Private Sub oGridHead_MouseOver(ByVal Row As Long, ByVal Col As Long, ByVal x As Single, ByVal y As Single) Handles oGridHead.MouseOver
        Try
            If Row = 1 AndAlso oGridHead.TextMatrix(Row, Col) <> "" AndAlso Not IsNumeric(oGridHead.TextMatrix(Row, Col)) Then
                RaiseEvent MouseOverColumn(oGridHead.TextMatrix(Row, Col))
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " _
            & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Hovering the grid means the pointer has left the header, so the host is told to leave column
    ''' hover mode.
    ''' </summary>
    Private Sub dgvDividend_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvDividend.MouseHover
        RaiseEvent MouseLeaveColumn(False)
    End Sub
    ''' <summary>
    ''' Compares the current year in the user's default culture with the year formatted under en-GB.
    ''' A difference of exactly 543 turns on BE mode. Once on, later calls return at once.
    ''' </summary>
    Private Sub CheckEraYear()
        Try
            If bUseYearBE Then Exit Sub
            If YearCurrent = 0 Then Call SetCurrentYear()
            Dim nowYear As Integer = YearCurrent
            Dim nowYearBuddhist As Integer = CInt(Now.ToString("yyyy", New System.Globalization.CultureInfo("en-GB")))
            If nowYear - nowYearBuddhist = 543 Then bUseYearBE = True
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " _
                & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Adds 543 only in BE mode and only when the year is at least 500 below YearCurrent, so a year
    ''' already in BE form is not shifted twice. Example with YearCurrent 2567: "2009" gives "2552",
    ''' and "2552" stays "2552". Empty or non-numeric input is returned unchanged.
    ''' </summary>
    Public Function CompareToYearBE(ByVal strYear As String) As String
        CompareToYearBE = strYear
        Try
            If strYear <> "" AndAlso IsNumeric(strYear) Then
                If YearCurrent = 0 Then Call SetCurrentYear()
                If bUseYearBE AndAlso (YearCurrent - CInt(strYear)) >= 500 Then
                    CompareToYearBE = CInt(strYear) + 543
                End If
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " _
                & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try
    End Function
    ''' <summary>
    ''' Subtracts 543 only in BE mode and only when the year is less than 543 below YearCurrent.
    ''' Example with YearCurrent 2567: "2552" gives "2009", and "2009" stays. Empty or non-numeric
    ''' input is returned unchanged.
    ''' </summary>
    Public Function CompareToYearAD(ByVal strYear As String) As String
        CompareToYearAD = strYear
        Try
            If strYear <> "" AndAlso IsNumeric(strYear) Then
                If YearCurrent = 0 Then Call SetCurrentYear()
                If bUseYearBE AndAlso (YearCurrent - CInt(strYear)) < 543 Then
                    CompareToYearAD = CInt(strYear) - 543
                End If
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " _
                & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try
    End Function
    ''' <summary>
    ''' Reads the non-public static UserDefaultCulture of CultureInfo by reflection and formats
    ''' today's year with it. If the property cannot be read, the exception is caught and
    ''' YearCurrent stays 0, so the callers that test for 0 try again later.
    ''' </summary>
    Private Sub SetCurrentYear()
        Try
            Dim t As Type = GetType(System.Globalization.CultureInfo)
            Dim p As System.Reflection.PropertyInfo
            p = t.GetProperty("UserDefaultCulture", System.Reflection.BindingFlags.Static Or _
                                                    System.Reflection.BindingFlags.NonPublic Or _
                                                    System.Reflection.BindingFlags.GetProperty)
            oCultureDefault = TryCast(p.GetValue(Nothing, Nothing), System.Globalization.CultureInfo)
            Dim d As DateTime = DateTime.Now
            YearCurrent = CInt(d.ToString("yyyy", oCultureDefault))
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " _
                & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex)
        End Try

    End Sub
End Class
