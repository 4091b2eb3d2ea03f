' Shows a short multi-year financial summary for one stock symbol, fetched from a web service and
' painted into a StockGridList drawn on PictureBox1, with optional per-row trend bars in the Trend
' column. LoadControl builds everything once: the column count, the package type and its row
' catalogue, the grid columns and rows, the colours, and the first request. GetWebSerVice allows
' only one summary request at a time by clearing bGetWS. The reply goes through SetReturnValue,
' which parses pipe, hash and semicolon separated records into ShortFinancial objects, makes them
' the active page and paints them. SetFinallyWebService then re-enables input. Double-clicking an
' underlined row sends a second request through ws_detail and opens one frmAcc_formid window per
' symbol and row, and the year pickers move between Buddhist-era and AD years through
' CompareToYearBE and CompareToYearAD.
Imports System.ComponentModel
Imports System.Globalization
Imports System.Threading
Imports TorneRel.Libraries.WebService
Imports TorneRel.Libraries.WebService.wsRef
Imports TorneRel.Libraries.StockGridView
Imports System.Reflection

''' <summary>
''' Most setters only store their value until LoadControl has run and set bLoaded, so the host
''' should set MaxColumn, ModeSpecialData, URL, KeyAuth and the symbol list before calling
''' LoadControl. The public events tell the host about loading, errors, drags, clicks and changes of
''' the year range.
''' </summary>
Public Class wcShortFinancial
    Inherits System.Windows.Forms.UserControl

#Region " Global Var, Component "
    ''' <summary>
    ''' Carries the summary request. Its completion is handled by WebServices_ReturnValueCompleted,
    ''' which passes the reply string to SetReturnValue.
    ''' </summary>
    Public WithEvents WebServices As New wsRef.Service()
    ''' <summary>
    ''' A separate service instance for account-detail requests, so that their completions reach
    ''' ws_detail_ReturnValueCompleted instead of the summary parser.
    ''' </summary>
    Dim WithEvents ws_detail As New wsRef.Service
    ''' <summary>
    ''' Created in the constructor. It is declared WithEvents so that CustomDraw, MouseOver and
    ''' MouseLeave from the grid reach the handlers near the end of the class.
    ''' </summary>
    Public WithEvents oGridlist As StockGridList
    ''' <summary>
    ''' Taken once from PictureBox1's window handle in the constructor. It is used only for
    ''' MeasureString in GetWidthOfText and SetValueMultiColumn, never for painting.
    ''' </summary>
    Private gDC As Graphics
    ''' <summary>
    ''' Holds every ListOfShortFinancial that SetReturnValue has built; ActivePage is the list that
    ''' PaintValue and the trend bars read. ClearGrid sets ActivePage to Nothing but leaves earlier
    ''' lists in the collection.
    ''' </summary>
    Public oPages As New PageCollection
    ''' <summary>
    ''' Replaced with a new ShortFinancial for each record while a reply is parsed; it only ever
    ''' holds the most recent record.
    ''' </summary>
    Private oShort As New ShortFinancial
    ''' <summary>
    ''' Rebuilt for every successful reply and named after the symbol that was requested.
    ''' </summary>
    Private oListOfShort As ListOfShortFinancial
    ''' <summary>
    ''' Set by SelectedValueChanged when picking a list item has already started a fetch, so the
    ''' KeyDown Enter that follows does not fetch a second time. Both key handlers reset it after
    ''' every key.
    ''' </summary>
    Private bKeyDown As Boolean
    ''' <summary>
    ''' True while the wheel turns over a closed combobox. SelectedValueChanged then ignores the
    ''' item changes that scrolling causes, so only an explicit choice or Enter loads a symbol.
    ''' </summary>
    Private bMouseWheel As Boolean
    ''' <summary>
    ''' Set as the last step of LoadControl. Property setters check it so they do not touch the grid
    ''' or controls before DrawGrid and DrawRow have built them.
    ''' </summary>
    Private bLoaded As Boolean
    ''' <summary>
    ''' True while no summary request is pending. GetWebSerVice sets it to False and
    ''' SetFinallyWebService sets it back; the mouse, double-click and Go handlers do nothing while
    ''' it is False.
    ''' </summary>
    Private bGetWS As Boolean = True
    ''' <summary>
    ''' Column indices listed here stay hidden in SetVisibleColumn, and the remaining columns share
    ''' the width in ResizePicturebox.
    ''' </summary>
    Public ColOverload As ArrayList = New ArrayList()
    ''' <summary>
    ''' Maps a row's enum member name to its 1-based grid row, in display order. DrawRow fills it
    ''' with Add, so it must be empty first, which RemoveAllRow ensures; dictIdxNameByRow is its
    ''' inverse.
    ''' </summary>
    Public dictIdxRowByName As Dictionary(Of String, Integer)
    ''' <summary>
    ''' Number of grid columns DrawGrid creates: one label column, one Trend column and MaxColumn
    ''' year columns, as SetNewColumn computes.
    ''' </summary>
    Public RealColDraw As Integer
    ''' <summary>
    ''' Holds the enum values of the rows to display, stored as strings. DrawRow calls Contains with
    ''' an Integer and InitialColumnAll calls Add with one, so both rely on the implicit
    ''' Integer-to-String conversion.
    ''' </summary>
    Public listOfDisplayRow As New List(Of String)
    Private oFrmSetting As frmSetting
    ''' <summary>
    ''' Catalogue of the rows the current package allows, keyed by enum value; dictKeepRowByName is
    ''' the same map keyed by name. InitialColumnAll fills both, DisplayRowByAccountForm rebuilds
    ''' them for Platinum, and SetDisplayRow and ChkDisplayRowByPackage filter against them.
    ''' </summary>
    Private dictKeepNameByRow As New Dictionary(Of Integer, String)
    Public dictKeepRowByName As Dictionary(Of String, Integer)
    ''' <summary>
    ''' Names of the rows whose label is underlined, shows a hand cursor and opens account detail on
    ''' double-click. DrawRow rebuilds it from arrClickGold or arrClickPlatinum; other packages get
    ''' an empty list.
    ''' </summary>
    Private ListColForClick As List(Of String)
    Private arrClickGold() As String = {"Cash"}
    ''' <summary>
    ''' The empty entry matters. The double-click handler uses "" as the row name when the row is
    ''' not in dictIdxNameByRow, as with header row 0, so only Platinum lets header clicks through
    ''' to the trend detail form.
    ''' </summary>
    Private arrClickPlatinum() As String = {"Liabilities", "Revenue", "Expense", "Cash", ""}
    ''' <summary>
    ''' Chosen by SetPackageType from ModeSpecialData. It selects which enum DrawRow and
    ''' InitialColumnAll walk; Blank, like Basic, falls back to idxBasic.
    ''' </summary>
    Public enumPackageType As enumPackageType = enumPackageType.Blank
    ''' <summary>
    ''' Maps symbol to row number to the open account-detail window. Row numbers are converted to
    ''' String keys, so the double-click handler and ws_detail_ReturnValueCompleted must both look
    ''' them up by the same row number.
    ''' </summary>
    Private dictAccFormId As New Dictionary(Of String, Dictionary(Of String, frmAcc_formid))
    ''' <summary>
    ''' Sample text whose bold width in the current font becomes the width of the label column in
    ''' SetValueMultiColumn.
    ''' </summary>
    Private strTextSizeCol As String = "BookXValueXpersharexx"
    ''' <summary>
    ''' Measured in a fixed 10 pt bold font to get dblTextColAcc, which is passed to each
    ''' account-detail window in ws_detail_ReturnValueCompleted.
    ''' </summary>
    Dim strTextCoeAcc As String = "เงินให้สินเชื่อลูกหนี้และดอกเบี้ยค้างรับสุทธิ์ 111499"
    Dim dblTextColAcc As Double
    ''' <summary>
    ''' Indices of the columns SetVisibleColumn left visible. ResizePicturebox divides the free
    ''' width by its count when it is not empty.
    ''' </summary>
    Dim ListColSpecial As List(Of Integer)
    ''' <summary>
    ''' Maps a year, as text, to a 1-based column number; ShowDataByYear subtracts 1 to address the
    ''' 0-based Columns collection. ClearAllGrid empties it before every request.
    ''' </summary>
    Public dictHeadCol As Dictionary(Of String, Integer)
    ''' <summary>
    ''' Set from field 44 of the reply values. It decides which insurance-style Platinum rows
    ''' DisplayRowByAccountForm keeps and is sent as a number in each detail request.
    ''' </summary>
    Private Account_From As TypeAccFormId
    Private ListYearAndQuarter As List(Of String)
    ''' <summary>
    ''' Fiscal year to quarter, as read from the reply; a later record for the same year overwrites
    ''' the quarter. GetDetail turns the years inside the chosen range into "year,quarter" entries
    ''' in ListYearAndQuarter.
    ''' </summary>
    Private dictYearAndQuarter As Dictionary(Of String, String)
    ''' <summary>
    ''' Names from the idxDrawGraph enum, filled by GetRowDrawGrahp. DrawRow flags matrix column 2
    ''' of these rows for custom drawing, which is where the trend bars appear.
    ''' </summary>
    Public ListOfRowDrawGraph As New List(Of String)
    ''' <summary>
    ''' Column index to pixel width. DrawRow stores entries 1 and 2, and ResizePicturebox uses a
    ''' stored width before the computed defaults, so only columns 3 and up get dblCol2.
    ''' </summary>
    Public dictKeepSizeCol As New Dictionary(Of Integer, Double)
    Public strcolor As Color = ColorTranslator.FromHtml("#EF8630")
    Public strcolorBG As Color = ColorTranslator.FromHtml("#252525")
    Public dictIdxNameByRow As Dictionary(Of Integer, String)
    Private oFrmFinanceDetail As frmFinancialDetail
    ''' <summary>
    ''' Becomes True once CheckEraYear sees the user's calendar year exactly 543 above the en-GB
    ''' year, and it is never reset. Both year conversions only act while it is True.
    ''' </summary>
    Dim bUseYearBE As Boolean = False
    ''' <summary>
    ''' Year in the user's default culture calendar, read lazily by SetCurrentYear; 0 means it has
    ''' not been read yet. It is also the top of the year range in the comboboxes.
    ''' </summary>
    Public YearCurrent As Integer = 0
    Public Event Drag(ByVal strSymbol As String, ByVal Color As System.Drawing.Color)
    Public Event Active()
    Public Event DoubleClickColumn(ByVal Symbol As String, ByVal col As Integer, ByVal row As Integer)
    Public Event ItemChanged(ByVal Symbol As String, ByVal strFromYear As String, ByVal strToYear As String)
    Public Event SendErrorMsg(ByVal SubName As String, ByVal ErrorMsg As String)
    ''' <summary>
    ''' StartGetWS and LoadComplete bracket each summary request with the symbol and the fixed type
    ''' "SET"; EnableLoading and Disableloading are raised at the same two points.
    ''' </summary>
    Public Event StartGetWS(ByVal Symbol As String, ByVal TypeSymbol As String)
    Public Event LoadComplete(ByVal Symbol As String, ByVal TypeSymbol As String)
    Public Event OpenWith(ByVal Symbol As String)
    Public Event EnableLoading()
    Public Event Disableloading()
    Public Event MouseOverColumn(ByVal strColumn As String)
    Public Event MouseLeaveColumn(ByVal bTooltimActive As Boolean)
    ''' <summary>
    ''' Default widths of the label column (dblCol1) and the year columns (dblCol2), computed by
    ''' SetValueMultiColumn and ResizePicturebox.
    ''' </summary>
    Public dblCol1 As Double
    Public dblCol2 As Double
    Private m_AutoComplete As Boolean = True
    Private m_SymbolList As String = ""
    Private m_BgColor As Color = Color.Black
    Private m_GridColor As Color = Color.Gray
    Private m_FontSize As Integer = 10
    Private m_FontName As String = "Ms Sans Serif"
    Private m_Url As String = ""
    ''' <summary>
    ''' Sent as the first argument of every ReturnValueAsync call, both summary and detail.
    ''' </summary>
    Private m_KeyAuth As String = "YOUR_KEY_AUTH"
    Private m_ValueColor As Color = Color.White
    Private m_HeaderBgColor As System.Drawing.Color = Color.Blue
    Private m_FontHeaderColor As Color = Color.White
    Private m_SubHeaderBgColor As Color = Color.DarkGray
    Private m_NormalColor As Color = Color.Yellow
    Private m_UpColor As Color = Color.Green
    Private m_DownColor As Color = Color.Red
    Private m_NoChgColor As Color = Color.Yellow
    ''' <summary>
    ''' SetBalanColumn lowers DefaultColumn to MaxColumn when it is larger.
    ''' </summary>
    Private m_DefaultColumn As Integer = 0
    ''' <summary>
    ''' Number of years requested. It is also used for the grid's year columns (RealColDraw), the
    ''' combobox year range and the minimum Trend column width (MaxColumn * 10).
    ''' </summary>
    Private m_MaxColumn As Integer = 0
    Private oDisplayAdvanceMode As enumPermission = enumPermission.Unseen
    Private bSpecialData As Boolean = False
    Private strListRowDisplay As String = ""
    ''' <summary>
    ''' Both years are stored in the displayed era (Buddhist era while bUseYearBE is True). The
    ''' FromYear and ToYear getters convert back to AD.
    ''' </summary>
    Private m_FromYear As Integer = 0
    Private m_ToYear As Integer = 0
    Private bShowAccountID As Boolean = False
    Private bDisplayTrendGraph As Boolean = False
    ''' <summary>
    ''' Values 1 to 5 select Basic, Superior, Silver, Gold and Platinum in SetPackageType; any other
    ''' value leaves the package unchanged.
    ''' </summary>
    Private m_ModeSpecialData As Integer = 0
    ''' <summary>
    ''' Global variable to save all Symbol that is collect from the server(website).
    ''' </summary>
    ''' <remarks></remarks>
    Public arrCheckAutoCompleteSymbolLists As New List(Of String)
    ''' <summary>
    ''' Platinum rows that belong to account forms 1, 5 and 6. DisplayRowByAccountForm keeps a
    ''' listed row only when Account_From is its form. PremiumDueAndUncollectedTurnover appears in
    ''' both the form 5 and the form 6 lists, so it is kept for either.
    ''' </summary>
    Private arrPlatinumForm1() As String = {"AllowanceForDoubtfulAccountsRatio"}
    Private arrPlatinumForm5() As String = {"PremiumDueAndUncollectedTurnover", "InsuranceClaimsTurnover"}
    Private arrPlatinumForm6() As String = {"PremiumDueAndUncollectedTurnover", "PolicyReserveToAsset", "PolicyReserveToEquity", "NetPremiumWrittenToEquity"}
#End Region

#Region " Consruc Component "

    ''' <summary>
    ''' frmMainApp is pointed at this instance. The row dictionaries are created here because
    ''' DrawRow and the mouse handlers index them before any data arrives. gDC is taken after
    ''' InitializeComponent because PictureBox1 must exist first.
    ''' </summary>
    Public Sub New()
        Try
            InitializeComponent()
            frmMainApp = Me
            oGridlist = New StockGridList
            gDC = Graphics.FromHwnd(PictureBox1.Handle)
            dictIdxRowByName = New Dictionary(Of String, Integer)
            dictKeepRowByName = New Dictionary(Of String, Integer)
            dictIdxNameByRow = New Dictionary(Of Integer, String)
        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub
#End Region

#Region " Custom Property "
    ''' <summary>
    ''' IsBuddhistDate or not? 
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property IsBuddhistDate() As Boolean
        Get
            ' Sent as the last field of every detail request in GetDetail. It does not affect
            ' CheckEraYear, which detects the era from the calendar instead.
            Return bIsBuddhistDate
        End Get
        Set(ByVal value As Boolean)
            bIsBuddhistDate = value
        End Set
    End Property

    Public Property CheckAutoCompleteSymbolLists() As List(Of String)
        Get
            ' CheckInAutoComplete trims and upper-cases the typed text before calling a
            ' case-sensitive Contains on this list, so entries must be stored in upper case to
            ' ever match.
            Return arrCheckAutoCompleteSymbolLists
        End Get
        Set(ByVal value As List(Of String))
            arrCheckAutoCompleteSymbolLists = value
        End Set
    End Property

    ''' <summary>
    ''' Save Mode Special Data (package 1 to 5)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Property ModeSpecialData() As Integer
        Get
            ' Read only by SetPackageType during LoadControl, so a change after loading does not
            ' change the rows.
            Return m_ModeSpecialData
        End Get
        Set(ByVal Value As Integer)
            m_ModeSpecialData = Value
        End Set
    End Property

    ''' <summary>
    ''' Display Trend Graph or Not?
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Property DisplayTrendGraph() As Boolean
        Get
            ' Also underlines the headers in DrawGrid, controls whether Columns(1), the Trend
            ' column, is visible, and allows header clicks to open the financial detail form.
            Return bDisplayTrendGraph
        End Get
        Set(ByVal Value As Boolean)
            bDisplayTrendGraph = Value
        End Set
    End Property

    ''' <summary>
    ''' Display Account Id when you click the cell or Not?
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Property ShowAccountID() As Boolean
        Get
            Return bShowAccountID
        End Get
        Set(ByVal Value As Boolean)
            bShowAccountID = Value
        End Set
    End Property


    ''' <summary>
    ''' Set or Get Year
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>convert Year to BE,AD</remarks>
    Property ToYear() As Integer
        Get
            ' The stored value is in the displayed era; CompareToYearAD turns it back into AD for
            ' callers and events.
            Return CompareToYearAD(m_ToYear)
        End Get
        Set(ByVal Value As Integer)
            ' CheckEraYear must run first so bUseYearBE is known before the conversion. Example
            ' with bUseYearBE True and YearCurrent 2600: setting 2057 gives 2600 - 2057 = 543,
            ' which is at least 500, so 2600 is stored and the getter returns 2057 again.
            CheckEraYear()

            Value = CompareToYearBE(Value)

            m_ToYear = Value
            ' The Tag marks that a year was set explicitly. SetValueToComboBoxYear then selects
            ' m_ToYear instead of the default top year.
            cmbToYear.Tag = m_ToYear
        End Set
    End Property

    ''' <summary>
    ''' Set or Get Year
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>convert Year to BE,AD</remarks>
    Property FromYear() As Integer
        Get
            Return CompareToYearAD(m_FromYear)
        End Get
        Set(ByVal Value As Integer)
            ' Value is compared with the stored year before any conversion, and the setter does
            ' nothing when they are equal.
            If Value <> m_FromYear Then

                CheckEraYear()

                Value = CompareToYearBE(Value)

                m_FromYear = Value
                ' As with ToYear, the numeric Tag tells SetValueToComboBoxYear to use m_FromYear,
                ' raised to the earliest offered year if necessary.
                cmbFromYear.Tag = m_FromYear

            End If
        End Set
    End Property

    ''' <summary>
    ''' List Row will display.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Property ListRowDisplay() As String
        Get
            ' Semicolon-separated enum values of the rows to show. When it is empty at load time,
            ' InitialColumnAll replaces it with every value of the package enum.
            Return strListRowDisplay
        End Get
        Set(ByVal Value As String)
            strListRowDisplay = Value
        End Set
    End Property


    ''' <summary>
    ''' OVERLAOD COLUMN HIDE OR NOT
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Property SpecialData() As Boolean
        Get
            Return bSpecialData
        End Get
        Set(ByVal Value As Boolean)
            If bSpecialData <> Value Then
                bSpecialData = Value
            End If
        End Set
    End Property


    Property DisplayAdvanceMode() As enumPermission
        Get
            Return oDisplayAdvanceMode
        End Get
        Set(ByVal Value As enumPermission)
            If oDisplayAdvanceMode <> Value Then
                oDisplayAdvanceMode = Value
            End If
        End Set
    End Property

    Property MaxColumn() As Integer
        Get
            Return m_MaxColumn
        End Get
        Set(ByVal Value As Integer)
            If m_MaxColumn <> Value Then
                m_MaxColumn = Value
            End If
        End Set
    End Property

    Public Property DefaultColumn() As Integer
        Get
            Return m_DefaultColumn
        End Get
        Set(ByVal Value As Integer)
            If m_DefaultColumn <> Value Then
                m_DefaultColumn = Value
            End If
        End Set
    End Property

    Public ReadOnly Property PictureBox() As PictureBox
        Get
            ' Exposed so the host can reach the surface the grid paints on.
            Return Me.PictureBox1
        End Get
    End Property

    Public Property NoChgColor() As System.Drawing.Color
        Get
            Return m_NoChgColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            ' A colour change repaints the values on the active page, the open account-detail
            ' windows of the current symbol and the financial detail form. Nothing happens before
            ' load or when no page is active.
            If m_NoChgColor <> Value Then
                m_NoChgColor = Value
                If bLoaded AndAlso Not oPages.ActivePage Is Nothing Then
                    oPages.ActivePage.PaintValue(Me)
                    Me.PictureBox1.Refresh()
                    '----------------------------------------------------------------------
                    ' SET COLOR ON ACCOUNTS ID
                    If dictAccFormId.ContainsKey(Me.SymbolList) Then
                        For Each oneform In Me.dictAccFormId(SymbolList).Values
                            If Not oneform Is Nothing Then
                                oneform.SetDataColor()
                                oneform.PictureBox1.Refresh()
                            End If
                        Next
                    End If
                    ''-----------------------------------------------------------------------
                    If Not oFrmFinanceDetail Is Nothing Then
                        oFrmFinanceDetail.SetStyleForm()
                    End If
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same refresh sequence as NoChgColor; the trend bars and GetCompareColorYOY use this colour
    ''' for values that fell.
    ''' </summary>
    Public Property DownColor() As System.Drawing.Color
        Get
            Return m_DownColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            If m_DownColor <> Value Then
                m_DownColor = Value
                If bLoaded AndAlso Not oPages.ActivePage Is Nothing Then
                    oPages.ActivePage.PaintValue(Me)
                    Me.PictureBox1.Refresh()
                    '----------------------------------------------------------------------
                    ' SET COLOR ON ACCOUNTS ID
                    If dictAccFormId.ContainsKey(Me.SymbolList) Then
                        For Each oneform In Me.dictAccFormId(SymbolList).Values
                            If Not oneform Is Nothing Then
                                oneform.SetDataColor()
                                oneform.PictureBox1.Refresh()
                            End If
                        Next
                    End If
                    ''-----------------------------------------------------------------------

                    If Not oFrmFinanceDetail Is Nothing Then
                        oFrmFinanceDetail.SetStyleForm()
                    End If
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same refresh sequence as NoChgColor; used for values that rose against the previous year.
    ''' </summary>
    Public Property UpColor() As System.Drawing.Color
        Get
            Return m_UpColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            If m_UpColor <> Value Then
                m_UpColor = Value
                If bLoaded AndAlso Not oPages.ActivePage Is Nothing Then
                    oPages.ActivePage.PaintValue(Me)
                    Me.PictureBox1.Refresh()
                    '----------------------------------------------------------------------
                    ' SET COLOR ON ACCOUNTS ID
                    If dictAccFormId.ContainsKey(Me.SymbolList) Then
                        For Each oneform In Me.dictAccFormId(SymbolList).Values
                            If Not oneform Is Nothing Then
                                oneform.SetDataColor()
                                oneform.PictureBox1.Refresh()
                            End If
                        Next
                    End If
                    ''-----------------------------------------------------------------------

                    If Not oFrmFinanceDetail Is Nothing Then
                        oFrmFinanceDetail.SetStyleForm()
                    End If
                End If
            End If
        End Set
    End Property

    Public Property NormalColor() As System.Drawing.Color
        Get
            Return m_NormalColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            ' The grid does not paint with this colour, so only the detail form is restyled. It is
            ' also the colour carried by the Drag event.
            If m_NormalColor <> Value Then
                m_NormalColor = Value
                If Not oFrmFinanceDetail Is Nothing Then
                    oFrmFinanceDetail.SetStyleForm()
                End If
            End If
        End Set
    End Property

    Public Property ComboBox() As ComboBox
        Get
            Return Combobox_Autocomplete
        End Get
        Set(ByVal Value As ComboBox)
            Combobox_Autocomplete = Value
        End Set
    End Property

    Public WriteOnly Property SetIProxy() As System.Net.WebProxy
        Set(ByVal Value As System.Net.WebProxy)
            ' Both service instances get the same proxy so that summary and detail requests take
            ' the same route; the same holds for the timeout, keep-alive, SOAP version and HTTP
            ' version setters below.
            Me.WebServices.Proxy = Value
            Me.ws_detail.Proxy = Value
        End Set
    End Property


    Public WriteOnly Property SetMyTimeOut() As Integer
        Set(ByVal Value As Integer)
            If Not Me.WebServices Is Nothing Then
                Me.WebServices.Timeout = Value
            End If
            If Not Me.ws_detail Is Nothing Then
                Me.ws_detail.Timeout = Value
            End If
        End Set
    End Property

    Public WriteOnly Property SetMyKeepAlive() As Boolean
        Set(ByVal Value As Boolean)
            If Not Me.WebServices Is Nothing Then
                Me.WebServices.MyKeepAlive = Value
            End If
            If Not Me.ws_detail Is Nothing Then
                Me.ws_detail.MyKeepAlive = Value
            End If
        End Set
    End Property

    Public WriteOnly Property SetMySoapVersion() As System.Web.Services.Protocols.SoapProtocolVersion
        Set(ByVal Value As System.Web.Services.Protocols.SoapProtocolVersion)
            If Not Me.WebServices Is Nothing Then
                Me.WebServices.SoapVersion = Value
            End If
            If Not Me.ws_detail Is Nothing Then
                Me.ws_detail.SoapVersion = Value
            End If
        End Set
    End Property


    Public WriteOnly Property SetMyHttpVersion() As System.Version
        Set(ByVal Value As System.Version)
            If Not Me.WebServices Is Nothing Then
                Me.WebServices.MyHttpVersion = Value
            End If
            If Not Me.ws_detail Is Nothing Then
                Me.ws_detail.MyHttpVersion = Value
            End If
        End Set
    End Property

    Public Property SubHeaderBgColor() As Color
        Get
            Return m_SubHeaderBgColor
        End Get
        Set(ByVal Value As Color)
            If m_SubHeaderBgColor <> Value Then
                m_SubHeaderBgColor = Value
                If bLoaded Then
                    Call SetSubHeaderBgColor()
                    Me.PictureBox1.Refresh()
                    '----------------------------------------------------------------------
                    ' SET COLOR ON ACCOUNTS ID
                    If dictAccFormId.ContainsKey(Me.SymbolList) Then
                        For Each oneform In Me.dictAccFormId(SymbolList).Values
                            If Not oneform Is Nothing Then
                                oneform.SetBgColor()
                                oneform.PictureBox1.Refresh()
                            End If
                        Next
                    End If
                    ''-----------------------------------------------------------------------
                    If Not oFrmFinanceDetail Is Nothing Then
                        oFrmFinanceDetail.SetStyleForm()
                    End If
                End If
            End If
        End Set
    End Property


    Public Property FontHeaderColor() As System.Drawing.Color
        Get
            Return m_FontHeaderColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            If m_FontHeaderColor <> Value Then
                m_FontHeaderColor = Value
                If bLoaded Then
                    Call SetFontHeaderColor()
                    Me.PictureBox1.Refresh()
                    '----------------------------------------------------------------------
                    ' SET COLOR ON ACCOUNTS ID
                    If dictAccFormId.ContainsKey(Me.SymbolList) Then
                        For Each oneform In Me.dictAccFormId(SymbolList).Values
                            If Not oneform Is Nothing Then
                                oneform.SetFontHeader()
                                oneform.PictureBox1.Refresh()
                            End If
                        Next
                    End If
                    ''-----------------------------------------------------------------------
                    If Not oFrmFinanceDetail Is Nothing Then
                        oFrmFinanceDetail.SetStyleForm()
                    End If
                End If
            End If
        End Set
    End Property

    Public Property HeaderBgColor() As System.Drawing.Color
        Get
            Return m_HeaderBgColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            If m_HeaderBgColor <> Value Then
                m_HeaderBgColor = Value
                If bLoaded Then
                    Call SetHeaderBgColor()
                    Me.PictureBox1.Refresh()
                    '----------------------------------------------------------------------
                    ' SET COLOR ON ACCOUNTS ID
                    If dictAccFormId.ContainsKey(Me.SymbolList) Then
                        For Each oneform In Me.dictAccFormId(SymbolList).Values
                            If Not oneform Is Nothing Then
                                oneform.SetBgColor()
                                oneform.PictureBox1.Refresh()
                            End If
                        Next
                    End If
                    ''-----------------------------------------------------------------------
                    If Not oFrmFinanceDetail Is Nothing Then
                        oFrmFinanceDetail.SetStyleForm()
                    End If
                End If
            End If
        End Set
    End Property

    Public Property ValueColor() As System.Drawing.Color
        Get
            Return m_ValueColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            If m_ValueColor <> Value Then
                m_ValueColor = Value
                If bLoaded AndAlso Not oPages.ActivePage Is Nothing Then
                    oPages.ActivePage.PaintValue(Me)
                    Me.PictureBox1.Refresh()
                    '----------------------------------------------------------------------
                    ' SET COLOR ON ACCOUNTS ID
                    If dictAccFormId.ContainsKey(Me.SymbolList) Then
                        For Each oneform In Me.dictAccFormId(SymbolList).Values
                            If Not oneform Is Nothing Then
                                oneform.SetDataColor()
                                oneform.PictureBox1.Refresh()
                            End If
                        Next
                    End If
                    ''-----------------------------------------------------------------------
                    If Not oFrmFinanceDetail Is Nothing Then
                        oFrmFinanceDetail.SetStyleForm()
                    End If
                End If
            End If
        End Set
    End Property

    Public Property KeyAuth() As String
        Get
            Return m_KeyAuth
        End Get
        Set(ByVal Value As String)
            m_KeyAuth = Value
        End Set
    End Property

    ''' <summary>
    ''' Declared without a type, so it holds an Object. Both service instances are repointed only
    ''' when the value differs from the stored one.
    ''' </summary>
    Public Property URL()
        Get
            Return m_Url
        End Get
        Set(ByVal Value)
            If m_Url <> Value Then
                m_Url = Value
                Me.WebServices.Url = m_Url
                Me.ws_detail.Url = m_Url
            End If
        End Set
    End Property

    Public Property FontName() As String
        Get
            Return m_FontName
        End Get
        Set(ByVal Value As String)
            ' After load, the font is pushed to the grid and the open account windows, then the
            ' column widths are applied again and the detail form is restyled.
            If Value <> m_FontName Then
                m_FontName = Value
                If bLoaded Then
                    Call SetFontName()
                    Call ResizePicturebox()
                    Me.PictureBox1.Refresh()
                    If Not oFrmFinanceDetail Is Nothing Then
                        oFrmFinanceDetail.SetStyleForm()
                    End If
                End If
            End If
        End Set
    End Property

    Public Property FontSize() As Integer
        Get
            Return m_FontSize
        End Get
        Set(ByVal Value As Integer)
            ' Same sequence as FontName, applied to the font size.
            If Value <> m_FontSize Then
                m_FontSize = Value
                If bLoaded Then
                    Call SetFontSize()
                    Call ResizePicturebox()
                    Me.PictureBox1.Refresh()
                    If Not oFrmFinanceDetail Is Nothing Then
                        oFrmFinanceDetail.SetStyleForm()
                    End If
                End If
            End If
        End Set
    End Property

    Public Property GridColor() As Color
        Get
            Return m_GridColor
        End Get
        Set(ByVal Value As Color)
            ' After load, the border colours of the grid and of the open account windows follow,
            ' then the detail form is restyled.
            If Value <> m_GridColor Then
                m_GridColor = Value
                If bLoaded Then
                    Call SetGridColor()
                    Me.PictureBox1.Refresh()
                    If Not oFrmFinanceDetail Is Nothing Then
                        oFrmFinanceDetail.SetStyleForm()
                    End If
                End If
            End If
        End Set
    End Property

    Public Property BgColor() As Color
        Get
            Return m_BgColor
        End Get
        Set(ByVal Value As Color)
            ' After load, the panels, labels and grid take the colour, then the open account
            ' windows and the detail form are recoloured.
            If Value <> m_BgColor Then
                m_BgColor = Value
                If bLoaded Then
                    Call SetBgColor()
                    Me.PictureBox1.Refresh()
                    '----------------------------------------------------------------------
                    ' SET COLOR ON ACCOUNTS ID
                    If dictAccFormId.ContainsKey(Me.SymbolList) Then
                        For Each oneform In Me.dictAccFormId(SymbolList).Values
                            If Not oneform Is Nothing Then
                                oneform.SetBgColor()
                                oneform.PictureBox1.Refresh()
                            End If
                        Next
                    End If
                    ''-----------------------------------------------------------------------
                    If Not oFrmFinanceDetail Is Nothing Then
                        oFrmFinanceDetail.SetStyleForm()
                    End If
                End If
            End If
        End Set
    End Property

    Property SymbolList() As String
        Get
            Return m_SymbolList
        End Get
        Set(ByVal Value As String)
            ' The value is accepted only if it differs from the current symbol and appears in
            ' CheckAutoCompleteSymbolLists; otherwise it is ignored without notice. Before load
            ' only the field is set, and LoadControl starts the fetch later.
            If Value <> m_SymbolList AndAlso CheckInAutoComplete(Value) Then
                m_SymbolList = Value
                If bLoaded Then
                    Combobox_Autocomplete.Text = m_SymbolList
                    Call GetWebSerVice()
                End If
            End If
        End Set
    End Property

    Public Property AutoComplete() As Boolean
        Get
            Return m_AutoComplete
        End Get
        Set(ByVal Value As Boolean)
            If Value <> m_AutoComplete Then
                m_AutoComplete = Value
                ' Only switches the combobox style; it does not change the text that has already
                ' been entered.
                If bLoaded Then

                    Call initialAutoComplete()

                End If
            End If

        End Set
    End Property


    ''' <summary>
    ''' Colours the header cells of row 0 up to RealColDraw and the label column of every row, along
    ''' with the three year labels.
    ''' </summary>
    Public Sub SetFontHeaderColor()
        Try
            lblFiscalYearEnd.ForeColor = m_FontHeaderColor
            lblfrom.ForeColor = m_FontHeaderColor
            lblTo.ForeColor = m_FontHeaderColor

            With oGridlist
                For i As Integer = 1 To RealColDraw
                    .ForeColorMatrix(0, i) = m_FontHeaderColor
                Next
                For i As Integer = 1 To .Rows
                    .ForeColorMatrix(i, 1) = m_FontHeaderColor
                Next

            End With

        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Row 0 gets the header colour, while the label column gets the sub-header colour, which is
    ''' the same work SetSubHeaderBgColor does.
    ''' </summary>
    Sub SetHeaderBgColor()
        Try
            With oGridlist
                For i As Integer = 1 To RealColDraw
                    .BackColorMatrix(0, i) = m_HeaderBgColor
                Next
                For i As Integer = 1 To .Rows
                    .BackColorMatrix(i, 1) = m_SubHeaderBgColor
                Next
            End With
        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' This method has no error handler, so a grid exception here reaches its caller.
    ''' </summary>
    Sub SetSubHeaderBgColor()
        With oGridlist
            For i As Integer = 1 To .Rows
                .BackColorMatrix(i, 1) = m_SubHeaderBgColor
            Next
        End With
    End Sub

    ''' <summary>
    ''' The font also goes to the grid of every open account-detail window for the current symbol,
    ''' so those windows keep matching the main grid.
    ''' </summary>
    Private Sub SetFontName()
        Try
            oGridlist.FontName = m_FontName

            '----------------------------------------------------------------------
            ' SET FONT ON ACCOUNTS ID
            If dictAccFormId.ContainsKey(Me.SymbolList) Then
                For Each oneform In Me.dictAccFormId(SymbolList).Values
                    If Not oneform Is Nothing Then
                        oneform.oGridAcc.FontName = m_FontName
                        oneform.PictureBox1.Refresh()
                    End If
                Next
            End If
            ''-----------------------------------------------------------------------
        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub

    Private Sub SetFontSize()
        Try
            oGridlist.FontSize = m_FontSize

            '----------------------------------------------------------------------
            ' SET FONT ON ACCOUNTS ID
            If dictAccFormId.ContainsKey(Me.SymbolList) Then
                For Each oneform In Me.dictAccFormId(SymbolList).Values
                    If Not oneform Is Nothing Then
                        oneform.oGridAcc.FontSize = m_FontSize
                        oneform.PictureBox1.Refresh()
                    End If
                Next
            End If
            ''-----------------------------------------------------------------------
        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Applies the grid colour to both the column borders and the outer border, here and in every
    ''' open account window.
    ''' </summary>
    Public Sub SetGridColor()
        Try
            oGridlist.ColumnBorderColor = m_GridColor
            oGridlist.BorderColor = m_GridColor

            '----------------------------------------------------------------------
            ' SET GRID COLOR ON ACCOUNTS ID
            If dictAccFormId.ContainsKey(Me.SymbolList) Then
                For Each oneform In Me.dictAccFormId(SymbolList).Values
                    If Not oneform Is Nothing Then
                        oneform.oGridAcc.ColumnBorderColor = m_GridColor
                        oneform.oGridAcc.BorderColor = m_GridColor
                        oneform.PictureBox1.Refresh()
                    End If
                Next
            End If
            ''-----------------------------------------------------------------------
        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub

    Public Sub SetBgColor()
        Try

            pnl_Control.BackColor = m_BgColor
            PictureBox1.BackColor = m_BgColor
            oGridlist.BackColor = m_BgColor
            pnlFiscalYearEnd.BackColor = m_BgColor
            lblfrom.BackColor = m_BgColor
            lblTo.BackColor = m_BgColor


        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub


#End Region

    ''' <summary>
    ''' Both values are rounded to two decimals through Format before they are compared, so
    ''' differences below half a cent count as no change. Example: "1.004" against "1.001" both
    ''' become 1.00 and return NoChgColor.
    ''' </summary>
    Public Function GetCompareColorYOY(ByVal CompareValue As String, ByVal InputValue As String) As System.Drawing.Color
        Try
            CompareValue = Format(CDbl(ChkVal(CompareValue)), "#,##0.00")
            InputValue = Format(CDbl(ChkVal(InputValue)), "#,##0.00")
            If CDbl(InputValue) > CDbl(CompareValue) Then
                Return UpColor
            ElseIf CDbl(InputValue) < CDbl(CompareValue) Then
                Return DownColor
            Else
                Return NoChgColor
            End If
        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Function

    ''' <summary>
    ''' A value that ChkVal turns into 0 is shown in NoChgColor; any other value is shown in
    ''' ValueColor.
    ''' </summary>
    Public Function GetCompareColorValue(ByVal CompareValue As String) As System.Drawing.Color
        If ChkVal(CompareValue) = 0 Then
            Return NoChgColor
        Else
            Return ValueColor
        End If
    End Function

    Public Sub OnESC()

    End Sub

    Public Sub OnSpaceBar()
        Try
            Combobox_Autocomplete.Focus()
        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub


#Region " Private Function + Sub "

    ''' <summary>
    ''' The panel is made 2 px taller than the combobox placed at its top-left corner.
    ''' </summary>
    Private Sub SetPositionControl()
        Try
            Me.Combobox_Autocomplete.Top = 0
            Me.Combobox_Autocomplete.Left = 0
            pnl_Control.Height = Me.Combobox_Autocomplete.Height + 2
        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Matrix column 1 is the right-aligned label column with width dblCol1, and each later column
    ''' gets dblCol2 and a "Year n" header. DrawRow later blanks these headers, and SetReturnValue
    ''' writes "Trend" into column 2.
    ''' </summary>
    Private Sub DrawGrid()
        Dim numWidth As Double
        Dim strHead As String = ""
        Try
            With oGridlist
                For IntCol As Single = 1 To Me.RealColDraw
                    If IntCol = 1 Then
                        strHead = "-"
                        numWidth = dblCol1
                        ' TextMatrix and ColumnWidth count columns from 1 while the Columns
                        ' collection counts from 0, so this column is Columns(0) elsewhere and the
                        ' Trend column is Columns(1).
                        .AddColumn(strHead, CInt(numWidth), m_FontHeaderColor, m_HeaderBgColor, StockGridList.TextAlign.RIGHT_ALIGN)
                    Else
                        strHead = "Year " & (IntCol - 1)
                        numWidth = dblCol2
                        .AddColumn(strHead, CInt(numWidth), m_FontHeaderColor, m_HeaderBgColor, StockGridList.TextAlign.LEFT_ALIGN)
                    End If

                    .InitialEditColumn(strHead, CStr(numWidth), StockGridList.TypeColumnSort.String_Column)

                    .FontBoldMatrix(0, CInt(IntCol)) = True

                    If Me.DisplayTrendGraph Then
                        .TextUnderlineMatrix(0, CInt(IntCol)) = True
                    End If

                Next
                .PolygonColor = Me.m_FontHeaderColor

                .ColumnBorder3D = Border3DStyle.Adjust
                .PictureBox = Me.PictureBox1
                .AutoScrollBar = True

                .ColumnHeaderVisible = True
                .CanSelectionRow = False
                .CanResizeColumn = True
                .CanSwapColumn = False
                .CanSortByColumn = False
                .TopPos = 0
            End With
        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Looks up the value of the idx enum member with this name. An unknown name is logged and
    ''' gives 0.
    ''' </summary>
    Private Function GeIdxColByName(ByVal strName As String) As Integer
        Try
            Dim objColWidth = [Enum].Parse(GetType(idx), strName)
            Dim iValue As Integer = CInt(objColWidth)
            Return iValue
        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
        Return 0
    End Function


    ''' <summary>
    ''' Turns an enum member name into the label shown in the grid. A name with no case here returns
    ''' "", and DrawRow then leaves that grid row unlabelled and out of the width calculation.
    ''' </summary>
    Public Function GetNameColByText(ByVal strEnum As String) As String
        Try
            Select Case strEnum
                'idxBasic
                Case idx.FinState.ToString
                    Return "Fiscal Year End"
                Case idx.Assets.ToString
                    Return "Assets(M฿) "
                Case idx.AssetsYoY.ToString
                    Return "   %YoY Assets "
                Case idx.Liabilities.ToString
                    Return "Liabilities(M฿) "
                Case idx.LiabilitiesYoY.ToString
                    Return "   %YoY Liabilities "
                Case idx.Equity.ToString
                    Return "Equity(M฿) "
                Case idx.EquityYoY.ToString
                    Return "   %YoY Equity "
                Case idx.DebtEquityRatio.ToString
                    Return "Debt Equity Ratio"
                Case idx.DebtEquityRatioYoY.ToString
                    Return "   %YoY Debt Equity Ratio "
                Case idx.Gearing.ToString
                    Return "Gearing(%) "
                Case idx.PaidUp.ToString
                    Return "Paid-up Capital(M฿) "
                Case idx.Revenue.ToString
                    Return "Revenue(M฿) "
                Case idx.RevenueYoY.ToString
                    Return "   %YoY Revenue "
                Case idx.Expense.ToString
                    Return "Expense(M฿) "
                Case idx.NetProfit.ToString
                    Return "NetProfit(M฿) "
                Case idx.NetProfitYoY.ToString
                    Return "   %YoY NetProfit "
                Case idx.NetProfitMargin.ToString
                    Return "NetProfitMargin(%) "

                    'idxSuperior
                Case idx.Ebitda.ToString
                    Return "EBITDA(M฿) "
                Case idx.EPS.ToString
                    Return "EPS(Baht)"
                Case idx.EPSYoY.ToString
                    Return "   %YoY EPS Growth"
                Case idx.PE.ToString
                    Return "P/E "
                Case idx.PegRatio.ToString
                    Return "PEG Ratio "
                Case idx.PBV.ToString
                    Return "P/BV "
                Case idx.DPS.ToString
                    Return "DPS "
                Case idx.DividendGrowth.ToString
                    Return "Dividend Growth(%) "

                Case idx.DvdYield.ToString
                    Return "Dividend Yield(%)"
                Case idx.DividendCoverage.ToString
                    Return "Dividend Coverage"
                    'idxGold
                Case idx.Cash.ToString
                    Return "Cash(M฿) "
                Case idx.ROA.ToString
                    Return "ROA(%) "
                Case idx.ROL.ToString
                    Return "ROL(%) "
                Case idx.ROE.ToString
                    Return "ROE(%) "
                Case idx.CashPerNetProfit.ToString
                    Return "Cash/NetProfit(%)"
                Case idx.MarketCapPerAsset.ToString
                    Return "MarketCap/Asset "
                Case idx.TempInvest.ToString
                    Return "Temporary Invest(M฿) "
                Case idx.PriceCashRatio.ToString
                    Return "Price Cash Ratio"
                Case idx.CashEarningRatio.ToString
                    Return "Cash Earning Ratio"
                Case idx.EnterpriseValue.ToString
                    Return "Enterprise Value(M฿)"
                Case idx.EnterpriseValueYoY.ToString
                    Return "   %YoY Enterprise Value "
                    '  Platinum
                Case idx.FixedAssetTurnover.ToString
                    Return "Fixed Asset Turnover"
                Case idx.TotalAssetTurnover.ToString
                    Return "Total Asset Turnover"
                Case idx.AllowanceForDoubtfulAccountsRatio.ToString
                    Return "Allowance for doubtful accounts ratio"
                Case idx.PremiumDueAndUncollectedTurnover.ToString
                    Return "Premium due&uncollected turnover"
                Case idx.PolicyReserveToAsset.ToString
                    Return "Policy reserve to asset"
                Case idx.InventoryTurnover.ToString
                    Return "Inventory Turnover"
                Case idx.PolicyReserveToEquity.ToString
                    Return "Policy reserve to equity"
                Case idx.NetPremiumWrittenToEquity.ToString
                    Return "Net premium written to equity"
                Case idx.InsuranceClaimsTurnover.ToString
                    Return "Insurance claims turnover"
                Case idx.GrossMargin.ToString
                    Return "Gross Margin(%) "
            End Select
        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' Draw the rows that are set to display
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub DrawRow()
        ' Walks the package's enum in value order, skips the member with value 0, and keeps each
        ' member that is in the catalogue and in listOfDisplayRow, numbering kept rows 1, 2, 3.
        ' Example: if only values 2 and 5 are listed, row 1 is member 2 and row 2 is member 5. The
        ' Add calls throw on a duplicate name, so the row maps must be empty.
        Dim strHead As String = ""
        Dim ColWitdh As Double
        Dim strNameCol As String = ""
        Dim IdxRow As Integer = 0
        Dim strValue As String = ""
        Dim intIdx As Integer
        Dim Row As Integer = 1
        Dim bIsDisplay As Boolean = False
        Try
            Dim CurrentEnum As Type
            CurrentEnum = GetType(idxBasic)
            If enumPackageType = enumPackageType.Superior Then
                CurrentEnum = GetType(idxSuperior)
            ElseIf enumPackageType = enumPackageType.Silver Then
                CurrentEnum = GetType(idxSilver)
            ElseIf enumPackageType = enumPackageType.Gold Then
                CurrentEnum = GetType(idxGold)
            ElseIf enumPackageType = enumPackageType.Platinum Then
                CurrentEnum = GetType(idxPlatinum)
            End If

            ' Enum.GetValues returns values sorted by value, which fixes the top-to-bottom row
            ' order.
            For Each intIdx In [Enum].GetValues(CurrentEnum)
                Dim objValue As Object = intIdx
                strHead = [Enum].GetName(CurrentEnum, objValue)
                bIsDisplay = False
                If intIdx <> 0 Then
                    bIsDisplay = ChkDisplayRowByPackage(strHead)
                    If bIsDisplay Then
                        ' listOfDisplayRow holds strings, so intIdx is converted to its decimal
                        ' text for the match.
                        bIsDisplay = Me.listOfDisplayRow.Contains(intIdx)
                    End If

                    If bIsDisplay Then
                        dictIdxRowByName.Add(strHead, Row)
                        dictIdxNameByRow.Add(Row, strHead)
                        Row = Row + 1
                    End If
                End If
            Next

            ListColForClick = New List(Of String)
            '----------------------------------------------------------------------
            ' ADD TEXT UNDERLINE 
            If enumPackageType = enumPackageType.Gold Then
                ListColForClick.AddRange(arrClickGold)
            ElseIf enumPackageType = enumPackageType.Platinum Then
                ListColForClick.AddRange(arrClickPlatinum)
            End If

            '''''------------------------------------------------------------------

            If dictKeepSizeCol Is Nothing Then
                dictKeepSizeCol = New Dictionary(Of Integer, Double)
            End If

            ' Cleared so the widths reflect only the rows built now. Column 1 ends at the widest
            ' label plus 5 px.
            dictKeepSizeCol.Clear()
            Dim levelElement As String
            With Me.oGridlist
                ' Each key adds one grid row, so the grid row count always equals the number of
                ' keys.
                For Each levelElement In dictIdxRowByName.Keys
                    .AddItem("")
                    strNameCol = GetNameColByText(levelElement)
                    If strNameCol <> "" Then
                        IdxRow = dictIdxRowByName.Item(levelElement)
                        .TextMatrix(IdxRow, 1) = strNameCol
                        For i As Integer = 1 To oGridlist.Cols
                            If i = 1 Then
                                .TextAlignMatrix(IdxRow, i) = StockGridList.TextAlign.RIGHT_ALIGN
                                .FontBoldMatrix(IdxRow, i) = True
                            Else
                                .TextAlignMatrix(IdxRow, i) = StockGridList.TextAlign.CENTER_ALIGN
                            End If
                        Next


                        '----------------------------------------------------------------------
                        ' SET ROW DRAW GRAPHIC
                        If ListOfRowDrawGraph.Contains(levelElement) Then
                            ' Matrix column 2 of graph rows is flagged for CustomDraw, which
                            ' paints that row's trend bars.
                            Me.oGridlist.CustomDrawMatrix(IdxRow, 2) = True
                        End If

                        '''''-----------------------------------------------------------------

                        '----------------------------------------------------------------------
                        'SET TEXT UNDERLINE
                        If ListColForClick.Contains(levelElement) Then
                            Me.oGridlist.TextUnderlineMatrix(IdxRow, 1) = True
                        End If
                        '''''------------------------------------------------------------------

                        '----------------------------------------------------------------------
                        'Rebuild row new but not reset : Begin
                        ColWitdh = GetWidthOfText(strNameCol) + 5
                        If Not dictKeepSizeCol.ContainsKey(1) Then
                            dictKeepSizeCol.Add(1, ColWitdh)
                        Else
                            If ColWitdh > dictKeepSizeCol(1) Then
                                dictKeepSizeCol.Item(1) = ColWitdh
                            End If
                        End If
                        '   Rebuild row new  but not reset  End 
                        '''''------------------------------------------------------------------
                    End If
                Next

                'Set value of the second columns.
                ColWitdh = GetWidthOfText("Trend")
                ' Column 2 is at least MaxColumn * 10 px, or wider if the word "Trend" needs more.
                ' Example: MaxColumn 5 gives 50, which stays if "Trend" measures 42.
                If Not dictKeepSizeCol.ContainsKey(2) Then
                    dictKeepSizeCol.Add(2, MaxColumn * 10)
                End If
                If ColWitdh > dictKeepSizeCol.Item(2) Then
                    dictKeepSizeCol.Item(2) = ColWitdh
                End If

                If dictKeepSizeCol.ContainsKey(1) Then
                    .ColumnWidth(1) = CInt(dictKeepSizeCol.Item(1))
                End If

                If dictKeepSizeCol.ContainsKey(2) Then
                    .ColumnWidth(2) = CInt(dictKeepSizeCol.Item(2))
                End If

            End With

            ' Blanks the "-" and "Year n" headers from DrawGrid; SetReturnValue later fills in
            ' "Trend".
            ClearHeadColumn()

        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Measures the text in bold at the current FontName and FontSize, rounded to whole pixels. Any
    ''' failure is swallowed and returns 0. The return type is not declared, so callers receive a
    ''' boxed Double.
    ''' </summary>
    Public Function GetWidthOfText(ByVal strText As String)
        strText = strText & ""
        Dim dblWidth As Double
        Try
            Dim font3 As New Font(Me.FontName, Me.FontSize, FontStyle.Bold)
            Dim size3 As SizeF = Me.gDC.MeasureString(strText, font3)
            dblWidth = Math.Round(size3.Width)
        Catch ex As Exception
        End Try
        Return dblWidth
    End Function

    Private Sub ClearHeadColumn()
        Try
            For i As Integer = 1 To oGridlist.Cols
                oGridlist.TextMatrix(0, i) = ""
            Next
        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Empties the grid rows and both row maps; DrawRow needs them empty before it adds rows again.
    ''' </summary>
    Public Sub RemoveAllRow()
        Try
            oGridlist.RemoveAllItem()
            dictIdxRowByName.Clear()
            dictIdxNameByRow.Clear()
        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Column 1 gets the width of strTextSizeCol and the other columns share the remaining width.
    ''' Example: width 600, dblCol1 150 and RealColDraw 7 give ceil(450 / 6) = 75.
    ''' </summary>
    Private Sub SetValueMultiColumn()
        Try
            Dim font3 As New Font(m_FontName, m_FontSize, FontStyle.Bold)
            Dim size3 As SizeF = Me.gDC.MeasureString(strTextSizeCol, font3)
            dblCol1 = Math.Round(size3.Width)
            dblCol2 = Math.Ceiling((Me.PictureBox1.Width - dblCol1) / (RealColDraw - 1))


            size3 = Me.gDC.MeasureString(strTextCoeAcc, New Font("Microsoft Sans Serif", 10, FontStyle.Bold))
            dblTextColAcc = Math.Round(size3.Width)
        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Hides Columns 1 to Cols-1, then shows those not listed in ColOverload and records them.
    ''' Columns(0), the label column, is never touched. Afterwards the Trend column follows
    ''' DisplayTrendGraph whatever ColOverload says.
    ''' </summary>
    Public Sub SetVisibleColumn()

        Dim LastCol As Integer = 0
        Dim i As Integer
        Dim colIdx As Integer
        Try
            LastCol = oGridlist.Cols


            For i = 1 To oGridlist.Cols - 1
                oGridlist.Columns(i).Visible = False
            Next

            ListColSpecial = New List(Of Integer)
            For colIdx = 1 To oGridlist.Cols - 1
                If Not Me.ColOverload.Contains(colIdx) Then
                    oGridlist.Columns(colIdx).Visible = True
                    ListColSpecial.Add(colIdx)

                End If
            Next

            oGridlist.Columns(1).Visible = Me.DisplayTrendGraph


        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub


    Private Sub SetBMultiColumn()
        Try

        Catch ex As Exception
        End Try
    End Sub

    Private Sub RestorePermission()
        Try


        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub

    Private Sub SetPermissionControl()

        If Me.DisplayAdvanceMode = enumPermission.Unseen OrElse Me.DisplayAdvanceMode = enumPermission.Disable Then

        End If

    End Sub

    Private Sub SetChkBoxMultiColumn()
        Try


        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Empty text fails at once; other text is trimmed and upper-cased before the lookup, and an
    ''' exception counts as not found.
    ''' </summary>
    Private Function CheckInAutoComplete(ByVal text As String) As Boolean
        Try
            If Not text = "" Then
                text = text.Trim.ToUpper
                If Me.CheckAutoCompleteSymbolLists.Contains(text) Then
                    Return True
                End If
            End If
        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
        Return False
    End Function


    ''' <summary>
    ''' Wheel turns over the control scroll the grid.
    ''' </summary>
    Private Sub wcShortFinancial_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseWheel
        Try
            oGridlist.OnMouseWheel(sender, e)

        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try

    End Sub

    Private Sub initialAutoComplete()
        Try
            ' With auto-complete, the combobox is an editable drop-down with suggestions and Enter
            ' is handled in KeyDown. Without it, the combobox is a plain simple box and Enter is
            ' handled in KeyPress.
            If m_AutoComplete = True Then
                Me.Combobox_Autocomplete.DropDownStyle = ComboBoxStyle.DropDown
                Me.Combobox_Autocomplete.AutoCompleteMode = AutoCompleteMode.Suggest
            Else
                Me.Combobox_Autocomplete.DropDownStyle = ComboBoxStyle.Simple
                Me.Combobox_Autocomplete.AutoCompleteMode = AutoCompleteMode.None
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Drops the active page so the values and trend bars stop drawing, removes label underlines,
    ''' and blanks every non-label cell of rows 0 to Rows-1. Listeners then get ItemChanged with
    ''' empty strings.
    ''' </summary>
    Private Sub ClearGrid()
        Try
            Dim i As Integer, j As Integer
            lblFiscalYearEnd.Text = ""
            oPages.ActivePage = Nothing
            Me.ClearHeadColumn()

            '----------------------------------------------------------------------
            'Clear Text Underline and Clear Value 
            For i = 0 To oGridlist.Rows - 1
                oGridlist.Columns(0).Items(i).TextUnderlineMatrix = False
                For j = 1 To oGridlist.Cols - 1
                    oGridlist.Columns(j).Items(i).Text = ""
                Next j
            Next i
            ''''----------------------------------------------------------------------

            RaiseEvent ItemChanged("", "", "")

        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub

    Private Sub SetEnableControl(ByVal bEnable As Boolean)
        Try
            Combobox_Autocomplete.Enabled = bEnable

        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Skipped while the box has no area. Example: width 600, dblCol1 150 and 4 visible columns
    ''' give dblCol2 = ceil(450 / 4) = 113, but stored widths in dictKeepSizeCol still take
    ''' precedence for their columns.
    ''' </summary>
    Private Sub ResizePicturebox()
        Try
            If Me.PictureBox1.Width > 0 AndAlso Me.PictureBox1.Height > 0 Then
                Dim numWidth As Long
                Dim intCol As Integer

                Me.dblCol2 = Math.Ceiling((Me.PictureBox1.Width - Me.dblCol1) / (RealColDraw - 1))

                If Not ListColSpecial Is Nothing AndAlso ListColSpecial.Count > 0 Then
                    Me.dblCol2 = Math.Ceiling((Me.PictureBox1.Width - Me.dblCol1) / ListColSpecial.Count)
                End If

                For intCol = 1 To RealColDraw

                    If dictKeepSizeCol.ContainsKey(intCol) Then
                        numWidth = CLng(dictKeepSizeCol.Item(intCol))
                    ElseIf intCol = 1 Then
                        numWidth = CLng(Me.dblCol1)
                    Else
                        numWidth = CLng(Me.dblCol2)
                    End If

                    oGridlist.ColumnWidth(intCol) = CInt(numWidth)
                Next
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Resets the per-request state before a new fetch. Account_From returns to Blank so that a
    ''' reply without field 44 does not keep the previous account form. Column 1 keeps its labels,
    ''' and only columns from 2 upward are blanked.
    ''' </summary>
    Private Sub ClearAllGrid()
        Try
            Dim intRow As Integer
            Dim intCol As Integer

            If dictKeepSizeCol IsNot Nothing Then
                dictKeepSizeCol.Clear()
            End If

            If dictHeadCol Is Nothing Then dictHeadCol = New Dictionary(Of String, Integer)
            dictHeadCol.Clear()

            Account_From = TypeAccFormId.Blank
            If ListYearAndQuarter Is Nothing Then
                ListYearAndQuarter = New List(Of String)
            End If
            ListYearAndQuarter.Clear()

            If dictYearAndQuarter Is Nothing Then
                dictYearAndQuarter = New Dictionary(Of String, String)
            End If
            dictYearAndQuarter.Clear()

            '----------------------------------------------------------------------
            'Clear Value 
            For intCol = 2 To oGridlist.Columns.Count
                For intRow = 0 To oGridlist.Rows
                    oGridlist.TextMatrix(intRow, intCol) = ""
                Next intRow
            Next intCol
            ''''----------------------------------------------------------------------

        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub


    ''' <summary>
    ''' USE MULTITHREAD FOR CALL WEBSERVICE
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub GetWebSerVice()
        ' Only one summary request can run: bGetWS stays False until SetFinallyWebService. The
        ' argument is "symbol|MaxColumn|True"; for example, "SYM|5|True".
        Try
            If bGetWS Then
                bGetWS = False
                '----------------------------------------------------------------------
                'Set Enable
                SetEnableControl(False)
                '----------------------------------------------------------------------
                'Clear All ChartGrid if had
                ClearAllGrid()
                '------------------------------------------------------------------
                'Call WebServices
                WebServices.ReturnValueAsync(Me.KeyAuth, "1007", m_SymbolList & "|" & m_MaxColumn & "|" & True)

                RaiseEvent StartGetWS(m_SymbolList, "SET")
                RaiseEvent EnableLoading()
            End If
        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub

    Private Sub WebServices_ReturnValueCompleted(ByVal sender As Object, ByVal e As ReturnValueCompletedEventArgs) Handles WebServices.ReturnValueCompleted
        Try
            ' SetReturnValue touches controls, so it is marshalled onto the control's thread when
            ' the completion arrives elsewhere. Reading e.Result throws if the call failed, and
            ' the catch still calls SetFinallyWebService so the control is usable again.
            If Me.InvokeRequired Then
                Me.Invoke(New SetValueCalBack(AddressOf SetReturnValue), e.Result)
            Else
                SetReturnValue(e.Result)
            End If
        Catch ex As Exception
            SetFinallyWebService()
            DetectErrorMsg(MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub

    Delegate Sub SetValueCalBack(ByVal strResult As String)
    ''' <summary>
    ''' The reply has records separated by "|". Each record is "year#values", with values separated
    ''' by ";" and read by fixed position: 0 to 13 always, 14 to 37 when there are at least 16
    ''' values, and later positions one by one when present. SetFinallyWebService runs in every
    ''' case.
    ''' </summary>
    Private Sub SetReturnValue(ByVal strRetWebService As String)
        Dim strErr As String = ""
        Dim arrRecord() As String = Nothing
        Dim ArrValue() As String = Nothing
        Dim i As Integer
        Dim arrCol() As String = Nothing
        Dim strYear As String = ""
        Try

            If strRetWebService <> "" AndAlso InStr(strErr.ToLower, "exception") <= 0 Then

                arrCol = (strRetWebService).Split("|")

                oListOfShort = New ListOfShortFinancial
                oListOfShort.Name = m_SymbolList
                For i = 0 To UBound(arrCol)
                    If arrCol(i) <> "" Then
                        arrRecord = arrCol(i).Split("#")

                        If arrRecord(0) <> "" Then
                            oShort = New ShortFinancial
                            With oShort
                                .Year = arrRecord(0)
                                ' A record with no values part keeps only its year; every other
                                ' field stays at the ShortFinancial default.
                                If arrRecord.Length > 1 AndAlso arrRecord(1) <> "" Then
                                    ArrValue = arrRecord(1).Split(";")
                                    If ArrValue(i) = "" Then
                                        ArrValue(i) = 0
                                    End If
                                    .Assets = ChkVal(ArrValue(0))
                                    .Liabilities = ChkVal(ArrValue(1))
                                    .Equity = ChkVal(ArrValue(2))
                                    ' A "$" in position 3 is shown as "N/A" for paid-up capital
                                    ' rather than being converted to a number.
                                    If Trim(ArrValue(3)) = "$" Then
                                        .PaidUp = "N/A"
                                    Else
                                        .PaidUp = ChkVal(ArrValue(3))
                                    End If
                                    .Revenue = ChkVal(ArrValue(4))
                                    .NetProfit = ChkVal(ArrValue(5))
                                    .EPS = ChkVal(ArrValue(6))
                                    .PE = ChkVal(ArrValue(7))
                                    .PBV = ChkVal(ArrValue(8))
                                    .BookValuePS = ChkVal(ArrValue(9))
                                    .DvdYield = ChkVal(ArrValue(10))
                                    .ROA = ChkVal(ArrValue(11))
                                    .ROE = ChkVal(ArrValue(12))
                                    .NetProfitMargin = ChkVal(ArrValue(13))

                                    ' The extended block is not read in position order; for
                                    ' example, Gearing comes from 21 and EnterpriseValue from 24.
                                    ' Any change to the server layout must be matched position by
                                    ' position.
                                    If UBound(ArrValue) >= 15 Then
                                        .AssetsYoY = ChkVal(ArrValue(14))
                                        .LiabilitiesYoY = ChkVal(ArrValue(15))
                                        .EquityYoY = ChkVal(ArrValue(16))
                                        .RevenueYoY = ChkVal(ArrValue(17))
                                        .NetProfitYoY = ChkVal(ArrValue(18))
                                        .EPSYoY = ChkVal(ArrValue(19))
                                        .DividendCoverage = ChkVal(ArrValue(20))
                                        .PriceCashRatio = ChkVal(ArrValue(22))
                                        .CashEarningRatio = ChkVal(ArrValue(23))
                                        .Cash = ChkVal(ArrValue(26))
                                        .TempInvest = ChkVal(ArrValue(27))

                                        .DividendCoverageYoY = ChkVal(ArrValue(28))
                                        .GearingYoY = ChkVal(ArrValue(29))
                                        .PriceCashRatioYoY = ChkVal(ArrValue(30))
                                        .CashEarningRatioYoY = ChkVal(ArrValue(31))
                                        .EnterpriseValueYoY = ChkVal(ArrValue(32))
                                        .DebtEquityRatioYoY = ChkVal(ArrValue(33))
                                        .CashYoY = ChkVal(ArrValue(34))
                                        .TempInvestYoY = ChkVal(ArrValue(35))

                                        .Gearing = ChkVal(ArrValue(21))

                                        .EnterpriseValue = ChkVal(ArrValue(24))
                                        .DebtEquityRatio = ChkVal(ArrValue(25))

                                        .ROL = ChkVal(ArrValue(36))
                                        .CashPerNetProfit = ChkVal(ArrValue(37))

                                        ' The fiscal-year-end label takes position 38 from the
                                        ' last record that has it.
                                        If ArrValue.Length >= 39 AndAlso UBound(ArrValue) >= 38 Then
                                            strYear = ArrValue(38)
                                        End If


                                        If ArrValue.Length >= 40 AndAlso UBound(ArrValue) >= 39 Then
                                            .FinState = ArrValue(39)
                                        End If

                                        If ArrValue.Length >= 44 AndAlso UBound(ArrValue) >= 43 Then
                                            ' CInt throws on non-numeric text; the outer catch
                                            ' then abandons the rest of the reply, and the
                                            ' previous page stays active.
                                            .FiscalYear = CInt(ArrValue(43))
                                        End If


                                        If ArrValue.Length >= 45 AndAlso UBound(ArrValue) >= 44 Then
                                            ' Account_From belongs to the control, not the record,
                                            ' so the last record carrying position 44 decides it.
                                            Me.Account_From = CInt(ArrValue(44))
                                        End If

                                        If ArrValue.Length >= 46 AndAlso UBound(ArrValue) >= 45 Then
                                            .Quarter = CInt(ArrValue(45))
                                        End If

                                        If ArrValue.Length >= 47 AndAlso UBound(ArrValue) >= 46 Then
                                            .Ebitda = ArrValue(46)
                                        End If

                                        If ArrValue.Length >= 48 AndAlso UBound(ArrValue) >= 47 Then
                                            .DPS = ArrValue(47)
                                        End If

                                        ' A MarketCapPerAsset value that CheckValueIsInfinity
                                        ' reports as infinite is skipped, leaving the field at its
                                        ' default.
                                        If ArrValue.Length >= 49 AndAlso UBound(ArrValue) >= 48 AndAlso Not CheckValueIsInfinity(ArrValue(48)) Then
                                            .MarketCapPerAsset = ArrValue(48)
                                        End If

                                        If ArrValue.Length >= 50 AndAlso UBound(ArrValue) >= 49 Then
                                            .Expense = ArrValue(49)
                                        End If
                                        If ArrValue.Length >= 51 AndAlso UBound(ArrValue) >= 50 Then
                                            .PEGratio = ArrValue(50)
                                        End If
                                        If ArrValue.Length >= 52 AndAlso UBound(ArrValue) >= 51 Then
                                            .DividendGrowth = ArrValue(51)
                                        End If

                                        If ArrValue.Length >= 53 AndAlso UBound(ArrValue) >= 52 Then
                                            .FixedAssetTurnover = ArrValue(52)
                                        End If
                                        If ArrValue.Length >= 54 AndAlso UBound(ArrValue) >= 53 Then
                                            .TotalAssetTurnover = ArrValue(53)
                                        End If
                                        If ArrValue.Length >= 55 AndAlso UBound(ArrValue) >= 54 Then
                                            .AllowanceForDoubtful = ArrValue(54)
                                        End If
                                        If ArrValue.Length >= 56 AndAlso UBound(ArrValue) >= 55 Then
                                            .PremiumDueAndUncollected = ArrValue(55)
                                        End If
                                        If ArrValue.Length >= 57 AndAlso UBound(ArrValue) >= 56 Then
                                            .PolicyReserveAsset = ArrValue(56)
                                        End If
                                        If ArrValue.Length >= 58 AndAlso UBound(ArrValue) >= 57 Then
                                            .InventoryTurnover = ArrValue(57)
                                        End If
                                        If ArrValue.Length >= 59 AndAlso UBound(ArrValue) >= 58 Then
                                            .PolicyReserveEquity = ArrValue(58)
                                        End If
                                        If ArrValue.Length >= 60 AndAlso UBound(ArrValue) >= 59 Then
                                            .NetPremiumWritten = ArrValue(59)
                                        End If
                                        If ArrValue.Length >= 61 AndAlso UBound(ArrValue) >= 60 Then
                                            .InsuranceClaims = ArrValue(60)
                                        End If
                                        If ArrValue.Length >= 62 AndAlso UBound(ArrValue) >= 61 Then
                                            .GrossMargin = ArrValue(61)
                                        End If

                                        ' The Integer fiscal year becomes a String key. A later
                                        ' record for the same year replaces the stored quarter.
                                        If Not dictYearAndQuarter.ContainsKey(.FiscalYear) Then
                                            dictYearAndQuarter.Add(.FiscalYear, .Quarter)
                                        Else
                                            dictYearAndQuarter.Item(.FiscalYear) = .Quarter
                                        End If

                                    End If
                                End If

                            End With
                            ' Inserting at index 0 reverses the reply order. The trend bars loop
                            ' from the last index down to restore it.
                            oListOfShort.ShortFinancials.Insert(0, oShort)
                        End If

                    End If
                Next
                ' DrawRow blanked this header earlier, so the Trend column is labelled again for
                ' each reply.
                oGridlist.TextMatrix(0, 2) = "Trend"

                ' The new list becomes the active page before painting, because PaintValue and
                ' CustomDraw both read ActivePage.
                oPages.ListOfShortFinancial.Add(oListOfShort)
                oPages.ActivePage = oListOfShort
                Call oPages.ActivePage.PaintValue(Me)

                lblFiscalYearEnd.Text = "Fiscal  Year  End  :  " & strYear
                ' For Platinum, DisplayRowByAccountForm rebuilds the rows for the account form
                ' just read and paints them again.
                DisplayRowByAccountForm()
            Else
                ' An empty reply leaves a cleared grid instead of the previous symbol's values.
                ClearGrid()

            End If

        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & MethodBase.GetCurrentMethod.ToString, ex, "")
        Finally
            SetFinallyWebService()
            Me.PictureBox1.Refresh()
        End Try
    End Sub

    Private Sub DisplayRowByAccountForm()
        Try
            ' Only Platinum has rows that depend on the account form. Example: with acc_formid5,
            ' PremiumDueAndUncollectedTurnover and InsuranceClaimsTurnover stay, while
            ' AllowanceForDoubtfulAccountsRatio, PolicyReserveToAsset, PolicyReserveToEquity and
            ' NetPremiumWrittenToEquity are dropped. With a form other than 1, 5 or 6, all six are
            ' dropped.
            If enumPackageType = enumPackageType.Platinum Then

                Dim bIsDisplay As Boolean
                Dim lstRowDisplay As New List(Of String)
                Dim ListRowForm1 As New List(Of String)
                Dim ListRowForm5 As New List(Of String)
                Dim ListRowForm6 As New List(Of String)

                Me.dictKeepRowByName.Clear()
                Me.dictKeepNameByRow.Clear()

                ListRowForm1.AddRange(arrPlatinumForm1)
                ListRowForm5.AddRange(arrPlatinumForm5)
                ListRowForm6.AddRange(arrPlatinumForm6)

                For Each intIdx As Integer In [Enum].GetValues(GetType(idxPlatinum))
                    If intIdx <> 0 Then
                        bIsDisplay = True
                        Dim objValue As Object = intIdx
                        Dim strHead As String = [Enum].GetName(GetType(idxPlatinum), objValue)
                        If Me.Account_From = TypeAccFormId.acc_formid1 Then
                            If ListRowForm1.Contains(strHead) Then
                                ' row of this account form stays displayed
                            ElseIf ListRowForm5.Contains(strHead) OrElse ListRowForm6.Contains(strHead) Then
                                bIsDisplay = False
                            End If
                        ElseIf Me.Account_From = TypeAccFormId.acc_formid5 Then
                            If ListRowForm5.Contains(strHead) Then
                                ' row of this account form stays displayed
                            ElseIf ListRowForm1.Contains(strHead) OrElse ListRowForm6.Contains(strHead) Then
                                bIsDisplay = False
                            End If
                        ElseIf Me.Account_From = TypeAccFormId.acc_formid6 Then
                            If ListRowForm6.Contains(strHead) Then
                                ' row of this account form stays displayed
                            ElseIf ListRowForm1.Contains(strHead) OrElse ListRowForm5.Contains(strHead) Then
                                bIsDisplay = False
                            End If
                        Else
                            If ListRowForm1.Contains(strHead) OrElse ListRowForm5.Contains(strHead) OrElse ListRowForm6.Contains(strHead) Then
                                bIsDisplay = False
                            End If
                        End If

                        ' Only rows that were already on the grid are kept for display, so rows
                        ' the user had hidden stay hidden.
                        If bIsDisplay AndAlso Me.dictIdxRowByName.ContainsKey(strHead) Then
                            lstRowDisplay.Add(intIdx)
                        End If

                        ' Every allowed row goes into the catalogue, whether or not it is shown,
                        ' so the settings dialog and SetDisplayRow can still offer it.
                        If bIsDisplay Then
                            Me.dictKeepRowByName.Add(strHead, intIdx)
                            dictKeepNameByRow.Add(intIdx, strHead)
                        End If
                    End If
                Next

                ' The order matters: RemoveAllRow empties the maps that DrawRow adds to,
                ' SetDisplayRow filters against the rebuilt catalogue, and the colours are applied
                ' again because the new rows start uncoloured.
                Me.ListRowDisplay = String.Join(";", lstRowDisplay.ToArray)
                Me.RemoveAllRow()
                SetDisplayRow()
                Me.DrawRow()
                Me.SetVisibleColumn()


                ''SET CONTROL COLOR
                Call Me.SetBgColor()
                Call Me.SetGridColor()
                Call Me.SetHeaderBgColor()
                Call Me.SetSubHeaderBgColor()
                Call Me.SetFontHeaderColor()

                ' The new rows are empty, so the active page paints its values into them again.
                If Not Me.oPages.ActivePage Is Nothing Then
                    oPages.ActivePage.PaintValue(Me)
                End If

            End If
        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Runs at the end of every reply, whether it succeeded or failed. It restores bGetWS and the
    ''' combobox, reapplies the column widths, and reports the year range in AD through the FromYear
    ''' and ToYear getters.
    ''' </summary>
    Private Sub SetFinallyWebService()
        Try
            oGridlist.SetDefaultScrollBar()
            Me.SetEnableControl(True)
            bGetWS = True
            Combobox_Autocomplete.SelectionLength = 0

            Call Me.PictureBox1.Focus()

            ResizePicturebox()

            RaiseEvent LoadComplete(m_SymbolList, "SET")
            RaiseEvent Disableloading()
            '----------------------------------------------------------------------
            'Get Year From:To
            RaiseEvent ItemChanged(m_SymbolList, FromYear, ToYear)
            '''''------------------------------------------------------------------
        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub


    Private Sub SetBalanColumn()
        Try
            If MaxColumn < DefaultColumn Then
                DefaultColumn = MaxColumn
            End If
        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Returns False for the ten Platinum-only ratios and True for every other name.
    ''' InitialColumnAll uses it to leave those rows off when no row list is set. The return type is
    ''' not declared, so callers receive a boxed Boolean.
    ''' </summary>
    Private Function ChkRowForPlatinum(ByVal strNameCol As String)
        Dim bDisplay As Boolean = False
        Try
            Select Case strNameCol
                Case idxPlatinum.FixedAssetTurnover.ToString, _
                     idxPlatinum.TotalAssetTurnover.ToString, _
                     idxPlatinum.AllowanceForDoubtfulAccountsRatio.ToString, _
                     idxPlatinum.PremiumDueAndUncollectedTurnover.ToString, _
                     idxPlatinum.PolicyReserveToAsset.ToString, _
                     idxPlatinum.InventoryTurnover.ToString, _
                     idxPlatinum.PolicyReserveToEquity.ToString, _
                     idxPlatinum.NetPremiumWrittenToEquity.ToString, _
                     idxPlatinum.InsuranceClaimsTurnover.ToString, _
                     idxPlatinum.GrossMargin.ToString
                    bDisplay = False
                Case Else
                    bDisplay = True
            End Select


        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
        Return bDisplay
    End Function

    ''' <summary>
    ''' Keeps non-empty, unique entries whose number is in the catalogue. Example: "3;3;;99" with 3
    ''' allowed and 99 not gives {"3"}. A non-numeric entry makes CInt throw, which ends the loop
    ''' with the earlier entries kept.
    ''' </summary>
    Public Sub SetDisplayRow()
        Dim arrRowDisplay As String() = Nothing
        Dim strErrmsg As String = ""
        Dim intCol As Integer
        Try
            Call Me.listOfDisplayRow.Clear()
            If Me.ListRowDisplay <> "" Then
                arrRowDisplay = Me.ListRowDisplay.Split(";")
                For intCol = 0 To UBound(arrRowDisplay)
                    If arrRowDisplay(intCol) <> "" AndAlso Not Me.listOfDisplayRow.Contains(arrRowDisplay(intCol)) AndAlso dictKeepNameByRow.ContainsKey(CInt(arrRowDisplay(intCol))) Then
                        Me.listOfDisplayRow.Add(arrRowDisplay(intCol))
                    End If
                Next

            End If
        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub

    Public Sub ShowFormSetting()
        Try
            ' The dialog is created once with this control and reused, so it keeps its state
            ' between openings.
            If oFrmSetting Is Nothing Then
                oFrmSetting = New frmSetting(Me)
            End If
            oFrmSetting.ShowDialog()

        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub

    Private Sub LoadColumnMemberByPackage()
        Dim idxName As FieldInfo() = GetType(idxBasic).GetFields()
        Dim strName As String = ""
        Try

        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' A row is allowed only if its name is in the catalogue that InitialColumnAll or
    ''' DisplayRowByAccountForm last built.
    ''' </summary>
    Function ChkDisplayRowByPackage(ByVal strCol As String) As Boolean
        Try
            If dictKeepRowByName.ContainsKey(strCol) Then
                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds the catalogue from the package enum and adds rows to listOfDisplayRow. Without a
    ''' row list it adds the rows ChkRowForPlatinum allows; with one it adds the listed values.
    ''' listOfDisplayRow is not cleared here.
    ''' </summary>
    Private Sub InitialColumnAll()
        Dim CurrentEnum As Type
        Dim ListColAll As New List(Of String)
        Dim strNewCol As String = ""
        Dim filterColumn As List(Of String) = Nothing
        Try
            dictKeepRowByName.Clear()
            dictKeepNameByRow.Clear()

            If Me.ListRowDisplay <> "" Then
                filterColumn = New List(Of String)
                filterColumn.AddRange(Me.ListRowDisplay.Split(";"))
            End If

            CurrentEnum = GetType(idxBasic)
            If enumPackageType = enumPackageType.Superior Then
                CurrentEnum = GetType(idxSuperior)
            ElseIf enumPackageType = enumPackageType.Silver Then
                CurrentEnum = GetType(idxSilver)
            ElseIf enumPackageType = enumPackageType.Gold Then
                CurrentEnum = GetType(idxGold)
            ElseIf enumPackageType = enumPackageType.Platinum Then
                CurrentEnum = GetType(idxPlatinum)
            End If
            For Each intIdx As Integer In [Enum].GetValues(CurrentEnum)
                If intIdx <> 0 Then
                    ListColAll.Add(intIdx)
                    Dim objValue As Object = intIdx
                    Dim strHead As String = [Enum].GetName(CurrentEnum, objValue)
                    dictKeepRowByName.Add(strHead, intIdx)
                    dictKeepNameByRow.Add(intIdx, strHead)

                    '----------------------------------------------------------------------
                    ' Change Row 
                    If filterColumn Is Nothing Then
                        If ChkRowForPlatinum(strHead) Then
                            listOfDisplayRow.Add(intIdx)
                        End If
                    Else
                        If filterColumn.Contains(intIdx) Then
                            listOfDisplayRow.Add(intIdx)
                        End If
                    End If
                    ''-----------------------------------------------------------------------
                End If
            Next

            ' An empty list is then replaced with every value, including the Platinum-only ratios.
            ' A later SetDisplayRow call, as in DisplayRowByAccountForm, therefore shows them too.
            If Me.ListRowDisplay = "" Then
                strNewCol = String.Join(";", ListColAll.ToArray)
                Me.ListRowDisplay = strNewCol
            End If

        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub


    Private Sub SetValueToComboBoxYear()
        Dim intIdxYear As Integer
        Dim i As Integer
        Try
            cmbFromYear.Items.Clear()
            cmbToYear.Items.Clear()
            ' Years are added from YearCurrent + 1 downward, MaxColumn + 1 in all. Example:
            ' YearCurrent 2600 and MaxColumn 5 give 2601 down to 2596. The default range is then
            ' 2596 to 2601.
            For i = 0 To Me.MaxColumn
                intIdxYear = YearCurrent + 1 - i

                cmbFromYear.Items.Add(intIdxYear)
                cmbToYear.Items.Add(intIdxYear)
            Next


            If cmbFromYear.Tag IsNot Nothing AndAlso IsNumeric(cmbFromYear.Tag) Then
                Try
                    ' A stored start year earlier than the oldest default is raised to YearCurrent
                    ' - (MaxColumn - 1).
                    If m_FromYear < (YearCurrent - (MaxColumn - 1)) Then
                        m_FromYear = YearCurrent - (MaxColumn - 1)
                    End If
                Catch ex As Exception
                    m_FromYear = YearCurrent - (MaxColumn - 1)
                End Try

                cmbFromYear.SelectedItem = m_FromYear
            Else
                cmbFromYear.SelectedItem = YearCurrent - (MaxColumn - 1)
            End If

            If cmbToYear.Tag IsNot Nothing AndAlso IsNumeric(cmbToYear.Tag) Then
                cmbToYear.SelectedItem = m_ToYear
            Else
                cmbToYear.SelectedItem = YearCurrent + 1
            End If

            ' Both fields are read back from the comboboxes, so they always equal what is shown.
            m_FromYear = cmbFromYear.SelectedItem
            m_ToYear = cmbToYear.SelectedItem

        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub

    Private Sub GetRowDrawGrahp()
        Dim strColName As String
        Dim intColValue As Integer
        Try
            ' Each idxDrawGraph member name is added once, even if LoadControl were somehow
            ' reached again.
            For Each intColValue In [Enum].GetValues(GetType(idxDrawGraph))
                Dim objValue As Object = intColValue
                strColName = [Enum].GetName(GetType(idxDrawGraph), objValue)

                If Not Me.ListOfRowDrawGraph.Contains(strColName) Then
                    Me.ListOfRowDrawGraph.Add(strColName)
                End If
            Next
        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub

    Private Sub SetPackageType()
        Try
            ' The Integer property is compared with string literals through VB conversion. Any
            ' value outside 1 to 5 leaves enumPackageType as it was, Blank by default.
            If ModeSpecialData = "1" Then
                enumPackageType = enumPackageType.Basic
            ElseIf ModeSpecialData = "2" Then
                enumPackageType = enumPackageType.Superior
            ElseIf ModeSpecialData = "3" Then
                enumPackageType = enumPackageType.Silver
            ElseIf ModeSpecialData = "4" Then
                enumPackageType = enumPackageType.Gold
            ElseIf ModeSpecialData = "5" Then
                enumPackageType = enumPackageType.Platinum
            End If

        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' We have the new column , will add all function here.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetNewColumn()
        Try
            ' The two extra columns hold the row labels and the trend graph.
            RealColDraw = MaxColumn + 2     ' Column Name and Trend Graph
        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub


#End Region

    ''' <summary>
    ''' Runs only once. SetNewColumn must come before the width and grid steps, SetPackageType
    ''' before InitialColumnAll, InitialColumnAll before DrawRow, CheckEraYear before the year
    ''' comboboxes, and DrawRow before the colours, which walk the rows. bLoaded is set last, so
    ''' setters called earlier only store their values.
    ''' </summary>
    Public Sub LoadControl()
        Try
            If bLoaded = False Then

                SetNewColumn()

                SetPackageType()
                InitialColumnAll()
                GetRowDrawGrahp()
                CheckEraYear()
                SetValueToComboBoxYear()

                lblFiscalYearEnd.Text = ""
                Call Me.SetBalanColumn()
                Call Me.RestorePermission()
                Call Me.SetPermissionControl()

                Call Me.SetFontName()
                Call Me.SetFontSize()

                Call Me.SetValueMultiColumn()
                Call Me.SetPositionControl()
                Call Me.DrawGrid()

                ''DRAW LISTOFROW
                Call DrawRow()

                Call Me.SetVisibleColumn()

                ''SET CONTROL COLOR
                Call Me.SetBgColor()
                Call Me.SetGridColor()
                Call Me.SetHeaderBgColor()
                Call Me.SetSubHeaderBgColor()
                Call Me.SetFontHeaderColor()

                Call Me.initialAutoComplete()

                ' With no symbol, the combobox shows the placeholder "Enter", which the key
                ' handlers treat like empty input.
                If m_SymbolList = "" Then
                    Me.Combobox_Autocomplete.Text = "Enter"
                Else
                    Me.Combobox_Autocomplete.Text = m_SymbolList
                    Call GetWebSerVice()
                End If
                bLoaded = True
            End If

        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub

    Private Sub wcShortFinancial_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub

    ''' <summary>
    ''' Returns an account-id list only for account form 7 with the Assets row; every other
    ''' combination returns "".
    ''' </summary>
    Private Function GetAccountIdByAccFormId(ByVal idxRow As idx)
        Dim strAccountId As String = ""
        Try
            Select Case Me.Account_From
                Case TypeAccFormId.acc_formid1

                Case TypeAccFormId.acc_formid2

                Case TypeAccFormId.acc_formid3

                Case TypeAccFormId.acc_formid4

                Case TypeAccFormId.acc_formid5

                Case TypeAccFormId.acc_formid6

                Case TypeAccFormId.acc_formid7
                    Select Case idxRow
                        Case idx.Assets
                            strAccountId = "110100,110799,110999,123300,111199,111300,111200,119999,110900,121900,121399,120699,120700,130700,122004,129999"
                    End Select
            End Select
        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
        Return strAccountId
    End Function

#Region "GetDetailToAcc_FormId"

    ''' <summary>
    ''' Works only while no summary request is pending and the click lands on a cell. Left
    ''' double-clicks on rows in ListColForClick either open the financial detail form for a header
    ''' year (row 0, trend mode) or request account detail for the clicked row.
    ''' </summary>
    Private Sub PictureBox1_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseDoubleClick
        Try
            If bGetWS AndAlso oGridlist.OnMouseDown(e.X, e.Y) Then
                Dim idxCol As Integer
                Dim idxRow As Integer
                Dim StrNameRow As String
                idxCol = oGridlist.ColSel   ' Double Click At Column
                idxRow = oGridlist.RowSel   ' Double Click At Row

                StrNameRow = ""
                If Me.dictIdxNameByRow.ContainsKey(idxRow) Then
                    StrNameRow = Me.dictIdxNameByRow.Item(idxRow)
                End If

                If Me.SymbolList <> "" AndAlso ListColForClick.Contains(StrNameRow) Then
                    If e.Button = MouseButtons.Left Then
                        '----------------------------------------------------------------------
                        ' Show Detail Finance Graph
                        If idxRow = 0 Then
                            If Me.DisplayTrendGraph AndAlso oGridlist.TextMatrix(idxRow, idxCol) <> "" Then
                                ShowFormFinancialDetail(Me.m_SymbolList, oGridlist.TextMatrix(idxRow, idxCol))
                            End If
                        Else
                            Dim oFormId As frmAcc_formid = Nothing
                            ' One window slot per symbol and row, so the same row of different
                            ' symbols can be open at once.
                            If Not Me.dictAccFormId.ContainsKey(Me.SymbolList) Then
                                Me.dictAccFormId.Add(Me.SymbolList, New Dictionary(Of String, frmAcc_formid))
                            End If

                            If Not Me.dictAccFormId(Me.SymbolList).ContainsKey(idxRow) Then
                                Me.dictAccFormId(Me.SymbolList).Item(idxRow) = New frmAcc_formid
                            End If

                            oFormId = Me.dictAccFormId(Me.SymbolList).Item(idxRow)

                            ' A hidden window is replaced with a new one before the request. The
                            ' reply in ws_detail_ReturnValueCompleted shows whichever window is in
                            ' the slot at that point.
                            If oFormId.Visible = False Then
                                If Not oFormId Is Nothing Then
                                    Me.dictAccFormId(Me.SymbolList).Item(idxRow) = New frmAcc_formid
                                End If
                                GetDetail(idxRow)
                            Else
                                oFormId.BringToFront()
                            End If
                        End If
                        '----------------------------------------------------------------------
                    End If
                    '''''------------------------------------------------------------------

                End If
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Sends "symbol|form number|row name|year,quarter;...|row number|Buddhist flag" through
    ''' ws_detail. Only fiscal years between FromYear and ToYear, both in AD, are included. The
    ''' request is skipped when the row number has no name.
    ''' </summary>
    Private Sub GetDetail(ByVal idxRow As Integer)
        Dim strIdxRow As String = ""
        Dim strMapId As String = ""
        Try
            If ListYearAndQuarter IsNot Nothing Then
                ListYearAndQuarter.Clear()
            End If

            For Each period As String In dictYearAndQuarter.Keys
                If CInt(period) >= FromYear AndAlso CInt(period) <= ToYear Then
                    Me.ListYearAndQuarter.Add(period + "," + dictYearAndQuarter.Item(period))
                End If
            Next

            If Me.dictIdxNameByRow.ContainsKey(idxRow) Then
                strIdxRow = dictIdxNameByRow.Item(idxRow)
            End If

            If strIdxRow <> "" Then
                strMapId = Me.SymbolList & "|" & CInt(Me.Account_From) & "|" & strIdxRow & "|" & String.Join(";", ListYearAndQuarter.ToArray) & "|" & idxRow & "|" & bIsBuddhistDate.ToString()
                ws_detail.ReturnValueAsync(Me.KeyAuth, "0086", strMapId)
            End If
        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' The reply is "symbol#row#title#accounts". Symbol and row come back from the request, so the
    ''' reply reaches the right window even if the user has switched symbol since. If no window is
    ''' waiting, the reply is dropped.
    ''' </summary>
    Private Sub ws_detail_ReturnValueCompleted(ByVal sender As Object, ByVal e As ReturnValueCompletedEventArgs) Handles ws_detail.ReturnValueCompleted
        Dim strReturnValue As String = ""
        Dim strSymbol As String = ""
        Dim arrResult() As String = Nothing
        Dim strTitle As String = ""
        Dim idxRow As idx  '' the enum idx will object to keep index of row that user click 
        Dim strKeepAccount As String = ""
        Dim strName As String = ""
        Try
            strReturnValue = e.Result
            arrResult = strReturnValue.Split("#")
            strSymbol = arrResult(0)
            ' idxRow has the idx enum type; it is converted back to an Integer for the
            ' String-keyed window lookup.
            idxRow = CInt(arrResult(1))
            strTitle = arrResult(2)
            strKeepAccount = arrResult(3)

            If dictIdxNameByRow.ContainsKey(idxRow) Then
                strName = dictIdxNameByRow.Item(idxRow)
            End If

            If Me.dictAccFormId.ContainsKey(strSymbol) AndAlso Me.dictAccFormId(strSymbol).ContainsKey(CInt(idxRow)) Then
                Dim oFormId As frmAcc_formid = Me.dictAccFormId(strSymbol).Item(CInt(idxRow))
                If Not oFormId Is Nothing Then
                    oFormId.Initial(Me, strTitle, idxRow, dblTextColAcc, strKeepAccount, strName)
                    oFormId.Show()
                End If
            End If

        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub


#End Region

#Region "SetCheckBoxWhenUserClicked"
    ''' <summary>
    ''' Every press reports the control as active; a right press also asks the host to offer the
    ''' symbol to other views.
    ''' </summary>
    Private Sub PictureBox1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseDown
        Try
            RaiseEvent Active()
            If e.Button = System.Windows.Forms.MouseButtons.Right Then
                RaiseEvent OpenWith(m_SymbolList)
            End If
        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub

    Private Sub PictureBox1_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseClick
        Try
            Me.PictureBox1.Focus()

        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub

    Private Sub PictureBox1_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.Resize
        Try
            ' Before load, the grid has no columns to resize.
            If bLoaded Then
                Call ResizePicturebox()
                Me.PictureBox.Refresh()
            End If
        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub


#End Region

#Region "Combobox_Event"
    Private Sub Combobox_Autocomplete_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Combobox_Autocomplete.KeyDown
        Try
            ' With auto-complete, Enter is handled here unless SelectedValueChanged has just
            ' fetched (bKeyDown). Unknown or empty text resets the placeholder and clears the grid
            ' instead of fetching.
            If e.KeyCode = Keys.Enter AndAlso AutoComplete = True Then
                If Not bKeyDown Then
                    bMouseWheel = False
                    Dim text As String = Combobox_Autocomplete.Text.ToUpper
                    If text = "" OrElse text = "ENTER" OrElse Not CheckInAutoComplete(text) Then
                        m_SymbolList = ""
                        Combobox_Autocomplete.Text = "Enter"
                        Call ClearGrid()
                        Me.PictureBox1.Refresh()
                    Else
                        m_SymbolList = text
                        GetWebSerVice()
                    End If

                End If
            End If

            ' Reset after every key, so bKeyDown only ever suppresses the single Enter that
            ' follows a list pick.
            bKeyDown = False
        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub

    Private Sub Combobox_Autocomplete_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Combobox_Autocomplete.KeyPress
        Try
            ' Character 13 is Enter. This path only runs with auto-complete off and applies the
            ' same validation as KeyDown.
            If Asc(e.KeyChar) = 13 Then
                'Enter
                If Me.AutoComplete = False Then
                    bMouseWheel = False
                    Dim text As String = Combobox_Autocomplete.Text.ToUpper
                    If text = "" OrElse text = "ENTER" OrElse Not CheckInAutoComplete(text) Then
                        m_SymbolList = ""
                        Combobox_Autocomplete.Text = "Enter"
                        Call ClearGrid()
                        Me.PictureBox1.Refresh()
                    Else
                        m_SymbolList = text
                        GetWebSerVice()
                    End If
                End If
            End If
            bKeyDown = False
        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub

    Private Sub Combobox_Autocomplete_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Combobox_Autocomplete.MouseDown
        Try
            ' The drag carries the current symbol only when a symbol is loaded and no request is
            ' pending.
            If bGetWS AndAlso Me.SymbolList <> "" AndAlso Me.SymbolList <> "Enter" Then
                RaiseEvent Drag(m_SymbolList, m_NormalColor)
            End If

            RaiseEvent Active()
        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub

    Private Sub Combobox_Autocomplete_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Combobox_Autocomplete.MouseWheel
        Try
            ' A wheel turn counts as browsing only when the list is closed. Scrolling an open list
            ' still lets SelectedValueChanged fetch.
            If Combobox_Autocomplete.DroppedDown = True And Combobox_Autocomplete.Visible = True Then
                bMouseWheel = False
            Else
                bMouseWheel = True
            End If
        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub

    Private Sub Combobox_Autocomplete_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Combobox_Autocomplete.SelectedValueChanged
        Try
            ' Fetches when a different entry is chosen in auto-complete mode after load, unless
            ' the change came from the wheel. bKeyDown then stops the following Enter from
            ' fetching again.
            If Me.SymbolList <> Combobox_Autocomplete.Text AndAlso Me.AutoComplete = True AndAlso bMouseWheel = False AndAlso bLoaded Then
                bKeyDown = True
                Dim text As String = Combobox_Autocomplete.Text.ToUpper
                If text = "" OrElse text = "ENTER" OrElse Not CheckInAutoComplete(text) Then
                    m_SymbolList = ""
                    Combobox_Autocomplete.Text = "Enter"
                    Call ClearGrid()

                    Me.PictureBox1.Refresh()
                Else
                    m_SymbolList = text
                    GetWebSerVice()
                End If
            End If
        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub

#End Region

#Region "Control Event "

    ''' <summary>
    ''' Returns the ShortFinancial field that matches the row name, as text. Unknown names give "0",
    ''' and "nan" or a lone "∞" become 0, so the bar code can treat them as no value.
    ''' </summary>
    Public Function GetValueDrawGrapgh(ByVal strNameRow As String, ByVal oshort As ShortFinancial)
        Dim resualt As String = "0"
        Try
            With oshort
                If strNameRow = idx.Assets.ToString Then
                    resualt = .Assets
                ElseIf strNameRow = idx.Liabilities.ToString Then
                    resualt = .Liabilities
                ElseIf strNameRow = idx.Equity.ToString Then
                    resualt = .Equity
                ElseIf strNameRow = idx.DebtEquityRatio.ToString Then
                    resualt = .DebtEquityRatio
                ElseIf strNameRow = idx.Gearing.ToString Then
                    resualt = .Gearing
                ElseIf strNameRow = idx.PaidUp.ToString Then
                    resualt = .PaidUp
                ElseIf strNameRow = idx.Revenue.ToString Then
                    resualt = .Revenue
                ElseIf strNameRow = idx.Expense.ToString Then
                    resualt = .Expense
                ElseIf strNameRow = idx.NetProfit.ToString Then
                    resualt = .NetProfit
                ElseIf strNameRow = idx.NetProfitMargin.ToString Then
                    resualt = .NetProfitMargin
                ElseIf strNameRow = idx.Ebitda.ToString Then
                    resualt = .Ebitda

                ElseIf strNameRow = idx.EPS.ToString Then
                    resualt = .EPS

                ElseIf strNameRow = idx.EPSYoY.ToString Then
                    resualt = .EPSYoY
                ElseIf strNameRow = idx.PE.ToString Then
                    resualt = .PE
                ElseIf strNameRow = idx.PegRatio.ToString Then
                    resualt = .PEGratio
                ElseIf strNameRow = idx.PBV.ToString Then
                    resualt = .PBV
                ElseIf strNameRow = idx.DPS.ToString Then
                    resualt = .DPS
                ElseIf strNameRow = idx.DividendGrowth.ToString Then
                    resualt = .DividendGrowth
                ElseIf strNameRow = idx.DvdYield.ToString Then
                    resualt = .DvdYield
                ElseIf strNameRow = idx.DividendCoverage.ToString Then
                    resualt = .DividendCoverage
                ElseIf strNameRow = idx.Cash.ToString Then
                    resualt = .Cash
                ElseIf strNameRow = idx.ROA.ToString Then
                    resualt = .ROA
                ElseIf strNameRow = idx.ROL.ToString Then
                    resualt = .ROL
                ElseIf strNameRow = idx.ROE.ToString Then
                    resualt = .ROE
                ElseIf strNameRow = idx.CashPerNetProfit.ToString Then
                    resualt = .CashPerNetProfit
                ElseIf strNameRow = idx.MarketCapPerAsset.ToString Then

                    resualt = .MarketCapPerAsset

                ElseIf strNameRow = idx.TempInvest.ToString Then
                    resualt = .TempInvest
                ElseIf strNameRow = idx.PriceCashRatio.ToString Then
                    resualt = .PriceCashRatio
                ElseIf strNameRow = idx.CashEarningRatio.ToString Then
                    resualt = .CashEarningRatio
                ElseIf strNameRow = idx.EnterpriseValue.ToString Then
                    resualt = .EnterpriseValue
                ElseIf strNameRow = idx.FixedAssetTurnover.ToString Then
                    resualt = .FixedAssetTurnover
                ElseIf strNameRow = idx.TotalAssetTurnover.ToString Then
                    resualt = .TotalAssetTurnover
                ElseIf strNameRow = idx.AllowanceForDoubtfulAccountsRatio.ToString Then
                    resualt = .AllowanceForDoubtful
                ElseIf strNameRow = idx.PremiumDueAndUncollectedTurnover.ToString Then
                    resualt = .PremiumDueAndUncollected
                ElseIf strNameRow = idx.PolicyReserveToAsset.ToString Then
                    resualt = .PolicyReserveAsset
                ElseIf strNameRow = idx.InventoryTurnover.ToString Then
                    resualt = .InventoryTurnover
                ElseIf strNameRow = idx.PolicyReserveToEquity.ToString Then
                    resualt = .PolicyReserveEquity
                ElseIf strNameRow = idx.NetPremiumWrittenToEquity.ToString Then
                    resualt = .NetPremiumWritten
                ElseIf strNameRow = idx.InsuranceClaimsTurnover.ToString Then
                    resualt = .InsuranceClaims
                ElseIf strNameRow = idx.GrossMargin.ToString Then
                    resualt = .GrossMargin

                End If
            End With
            If resualt IsNot Nothing Then
                If resualt.Trim.ToLower = "nan" OrElse (resualt.Length = 1 AndAlso resualt = "∞") Then
                    resualt = 0
                End If
            End If
        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
        Return resualt
    End Function

    ''' <summary>
    ''' True only for Row 1 when the Assets row sits at grid row 2.
    ''' </summary>
    Private Function ChkDrawGrahp(ByVal Row As Integer)
        Dim bDrawGrahp As Boolean = False
        Dim idxAseets As Integer = 0
        Try
            If Row = 1 Then
                If dictIdxRowByName.ContainsKey(idx.Assets.ToString) Then
                    idxAseets = dictIdxRowByName.Item(idx.Assets.ToString)
                    If idxAseets = 2 Then
                        bDrawGrahp = True
                    End If
                End If

            End If
        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
        Return bDrawGrahp
    End Function

    Private Sub oGridlist_CustomDraw(ByVal Row As Integer, ByVal Col As Integer, ByVal Rect As System.Drawing.Rectangle, ByRef G As System.Drawing.Graphics) Handles oGridlist.CustomDraw
        ' Nothing is drawn until a symbol is loaded.
        If Me.SymbolList = "" Then Exit Sub
        Try
            Dim strCol As String

            ' Bars are drawn only for callback column 1, and the row name is read at Row + 1.
            ' These offsets must stay in step with the cells that DrawRow flags with
            ' CustomDrawMatrix(IdxRow, 2).
            If Col = 1 AndAlso Not Me.oPages.ActivePage Is Nothing Then
                strCol = ""
                If Me.dictIdxNameByRow.ContainsKey(Row + 1) Then
                    strCol = Me.dictIdxNameByRow.Item(Row + 1)
                    Dim W As Integer = 8
                    Dim leftbar As Integer = Rect.X + 2
                    Dim intMaxValueByRow As Double = 0
                    Dim intMinvalueByRow As Double
                    Dim SolidBrushBar1 As SolidBrush = Nothing
                    Dim intValueByColYear As Double = 0
                    Dim imaxHeight As Double = Rect.Height
                    Dim intHeightPercentNegative As Double
                    Dim Colorbar As Color = Me.BgColor
                    Dim strValue As String = ""
                    Dim intHeightBar As Double = 0
                    Dim ispositive As Boolean = False
                    Dim i As Integer
                    Dim colorText As Color
                    Dim intBeforeValue As Double
                    Dim oshort As ShortFinancial
                    Dim number As Double
                    Dim rectBar As Rectangle
                    Dim lastBarRect As Rectangle
                    ' The first pass finds the largest positive value and the most negative value
                    ' across all years; non-numeric values count as 0.
                    For Each oshort In Me.oPages.ActivePage.ShortFinancials

                        strValue = Me.GetValueDrawGrapgh(strCol, oshort)
                        If IsNumeric(strValue) Then
                            intValueByColYear = strValue
                        Else
                            intValueByColYear = 0
                        End If

                        If intMaxValueByRow < intValueByColYear Then

                            intMaxValueByRow = intValueByColYear
                        End If

                        If intValueByColYear < 0 AndAlso intValueByColYear < intMinvalueByRow Then
                            intMinvalueByRow = intValueByColYear
                        End If

                    Next

                    ' If every value is 0, the maximum and minimum both stay 0, the no-negative
                    ' branch runs, and no bar is drawn because zero values are skipped.
                    If intMaxValueByRow = 0 Then ispositive = True

                    If intMinvalueByRow < 0 Then

                        ' All values are zero or negative, so bars hang from the top of the cell
                        ' with height |v| * H / |min|. Example: cell height 20, min -10 and a
                        ' value of -5 give a 10 px bar starting at Top + 1.
                        If intMaxValueByRow = 0 Then
                            intMinvalueByRow = Math.Abs(intMinvalueByRow)
                            intMaxValueByRow = FormatNumber(intMaxValueByRow + intMinvalueByRow, 2, TriState.True)
                            intHeightPercentNegative = FormatNumber(Math.Ceiling((intMinvalueByRow * imaxHeight) / intMaxValueByRow), 2, TriState.True)

                            oshort = Nothing
                            For i = oPages.ActivePage.ShortFinancials.Count - 1 To 0 Step -1
                                oshort = oPages.ActivePage.ShortFinancials.Item(i)
                                strValue = Me.GetValueDrawGrapgh(strCol, oshort)
                                If IsNumeric(strValue) Then
                                    intValueByColYear = strValue
                                Else
                                    intValueByColYear = 0
                                End If

                                If intValueByColYear <> 0 Then

                                    ' The earliest year's bar is always NoChgColor. Later bars
                                    ' compare their signed value with the previous non-zero value,
                                    ' so the colours show real rises and falls.
                                    If i = oPages.ActivePage.ShortFinancials.Count - 1 Then
                                        colorText = Me.NoChgColor
                                    ElseIf intValueByColYear > intBeforeValue Then
                                        colorText = Me.UpColor
                                    ElseIf intValueByColYear < intBeforeValue Then
                                        colorText = Me.DownColor
                                    Else
                                        colorText = Me.NoChgColor
                                    End If

                                    intBeforeValue = intValueByColYear
                                    intValueByColYear = Math.Abs(intValueByColYear)

                                    intHeightBar = FormatNumber(((intValueByColYear) * imaxHeight) / intMaxValueByRow, 2, TriState.True)

                                    number = Rect.Top + 1
                                    rectBar = New Rectangle(leftbar, CInt(number), W, CInt(intHeightBar))
                                    lastBarRect = New Rectangle(leftbar, CInt(number), W, CInt(intHeightBar))

                                    G.FillRectangle(New SolidBrush(colorText), rectBar)
                                    G.DrawRectangle(New Pen(Colorbar), rectBar)

                                    If i = oPages.ActivePage.ShortFinancials.Count - 1 Then
                                        ' CInt rounds Right + 1.25 back to Right + 1, so the first
                                        ' bar leaves the same 1 px gap as the others.
                                        leftbar = CInt(rectBar.Right + 1 + 0.25)
                                    Else
                                        leftbar = rectBar.Right + 1
                                    End If

                                Else
                                    ' A zero value draws nothing but still moves one bar width to
                                    ' the right, so the years stay aligned.
                                    leftbar = leftbar + W

                                End If
                            Next i
                            'set Line
                            Dim p As New System.Drawing.Pen(System.Drawing.Color.White)
                            p.DashStyle = Drawing2D.DashStyle.Dash
                            ' The dashed line runs from the cell's left edge to past the last bar,
                            ' at the top of the last bar drawn.
                            G.DrawLine(p, Rect.X + 2, lastBarRect.Y, leftbar, lastBarRect.Y)
                        Else
                            ' Mixed signs: the scale spans max + |min|, and the zero line sits
                            ' zeroLineOffset pixels below the top. Example with a 20 px cell, max 30 and
                            ' min -10: range 40, zeroLineOffset = 15, intHeightPercentNegative = ceil(5)
                            ' = 5. Positive bars therefore end 5 px above the cell bottom, at the
                            ' zero line, and negative bars start 15 px below the top.
                            Dim NoChgHeight As Double = intMaxValueByRow
                            intMinvalueByRow = Math.Abs(intMinvalueByRow)
                            intMaxValueByRow = FormatNumber(intMaxValueByRow + intMinvalueByRow, 2, TriState.True)
                            intHeightPercentNegative = FormatNumber(Math.Ceiling((intMinvalueByRow * imaxHeight) / intMaxValueByRow), 2, TriState.True)

                            Dim zeroLineOffset As Double = FormatNumber((NoChgHeight * imaxHeight) / intMaxValueByRow, 2, TriState.True)
                            oshort = Nothing
                            For i = oPages.ActivePage.ShortFinancials.Count - 1 To 0 Step -1
                                oshort = oPages.ActivePage.ShortFinancials.Item(i)
                                strValue = Me.GetValueDrawGrapgh(strCol, oshort)
                                If IsNumeric(strValue) Then
                                    intValueByColYear = strValue
                                Else
                                    intValueByColYear = 0
                                End If

                                If CheckValueIsInfinity(intValueByColYear) Then
                                    intValueByColYear = 0
                                End If

                                If intValueByColYear <> 0 Then

                                    If i = oPages.ActivePage.ShortFinancials.Count - 1 Then
                                        colorText = Me.NoChgColor
                                    ElseIf intValueByColYear > intBeforeValue Then
                                        colorText = Me.UpColor
                                    ElseIf intValueByColYear < intBeforeValue Then
                                        colorText = Me.DownColor
                                    Else
                                        colorText = Me.NoChgColor
                                    End If

                                    intBeforeValue = intValueByColYear

                                    If intValueByColYear < 0 Then
                                        intValueByColYear = Math.Abs(intValueByColYear)
                                        intHeightBar = FormatNumber(((intValueByColYear) * imaxHeight) / intMaxValueByRow, 2, TriState.True)
                                        Dim I1 As Integer = 0
                                        Try
                                            I1 = CInt(Rect.Top + zeroLineOffset)
                                        Catch ex As Exception
                                            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & MethodBase.GetCurrentMethod.ToString, ex, "")
                                        End Try
                                        number = FormatNumber(I1, 2, TriState.True)

                                        rectBar = New Rectangle(leftbar, CInt(number), W, CInt(intHeightBar))

                                    Else
                                        intHeightBar = FormatNumber(((intValueByColYear) * imaxHeight) / intMaxValueByRow, 2, TriState.True)
                                        ' The 1.25 px cut keeps positive bars clear of the zero
                                        ' line, and intHeightPercentNegative lifts their bottom
                                        ' edge onto it.
                                        intHeightBar = intHeightBar - 1.25

                                        number = FormatNumber((Rect.Bottom) - intHeightBar - intHeightPercentNegative, 2, TriState.True)

                                        Try
                                            rectBar = New Rectangle(leftbar, CInt(number), W, CInt(intHeightBar))
                                        Catch ex As Exception
                                            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & MethodBase.GetCurrentMethod.ToString, ex, "")
                                        End Try

                                    End If


                                    G.FillRectangle(New SolidBrush(colorText), rectBar)
                                    G.DrawRectangle(New Pen(Colorbar), rectBar)

                                    If i = oPages.ActivePage.ShortFinancials.Count - 1 Then
                                        leftbar = CInt(rectBar.Right + 1 + 0.25)
                                    Else
                                        leftbar = rectBar.Right + 1
                                    End If

                                Else
                                    leftbar = leftbar + W

                                End If
                            Next i

                            Dim p As New System.Drawing.Pen(System.Drawing.Color.White)
                            p.DashStyle = Drawing2D.DashStyle.Dash
                            ' The dashed zero line is drawn at the same zeroLineOffset offset where the
                            ' negative bars start.
                            Dim Ic As Integer = CInt(Rect.Top + zeroLineOffset)
                            G.DrawLine(p, Rect.X + 2, Ic, leftbar, Ic)
                        End If
                    Else

                        oshort = Nothing
                        For i = oPages.ActivePage.ShortFinancials.Count - 1 To 0 Step -1
                            oshort = oPages.ActivePage.ShortFinancials.Item(i)
                            strValue = Me.GetValueDrawGrapgh(strCol, oshort)
                            If IsNumeric(strValue) Then
                                intValueByColYear = strValue
                            Else
                                intValueByColYear = 0
                            End If

                            If CheckValueIsInfinity(intValueByColYear) Then
                                intValueByColYear = 0
                            End If

                            If intValueByColYear <> 0 Then
                                '-----------------------------------
                                intHeightBar = intValueByColYear * imaxHeight / intMaxValueByRow
                                intHeightBar = FormatNumber(intHeightBar - 0.51, 2, TriState.True)
                                intHeightBar = intHeightBar - 1
                                number = (Rect.Bottom) - intHeightBar
                                Try
                                    rectBar = New Rectangle(leftbar, CInt(number - 1), W, CInt(intHeightBar))
                                Catch ex As Exception
                                    DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & MethodBase.GetCurrentMethod.ToString, ex, "")
                                End Try

                                '-----------------------------------
                                If i = oPages.ActivePage.ShortFinancials.Count - 1 Then
                                    colorText = Me.NoChgColor
                                ElseIf intValueByColYear > intBeforeValue Then
                                    colorText = Me.UpColor
                                ElseIf intValueByColYear < intBeforeValue Then
                                    colorText = Me.DownColor
                                Else
                                    colorText = Me.NoChgColor
                                End If

                                G.FillRectangle(New SolidBrush(colorText), rectBar)
                                G.DrawRectangle(New Pen(Colorbar), rectBar)
                                ' Only non-zero values become the comparison base, so a zero year
                                ' does not reset the up and down colouring.
                                intBeforeValue = intValueByColYear

                                If i = oPages.ActivePage.ShortFinancials.Count - 1 Then
                                    leftbar = CInt(rectBar.Right + 1 + 0.25)
                                Else
                                    leftbar = rectBar.Right + 1
                                End If

                            Else
                                leftbar = leftbar + W

                            End If
                        Next i

                    End If
                End If
            End If

        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub
    Public Sub SendErrorMsgToMainApp(ByVal strMethodName As String, ByVal strErrorMsg As String)
        ' Lets code outside this control report an error through this control's SendErrorMsg
        ' event.
        RaiseEvent SendErrorMsg(strMethodName, strErrorMsg)

    End Sub
    Private Sub oGridlist_MouseLeave(ByVal Row As Long, ByVal Col As Long) Handles oGridlist.MouseLeave
        Dim strNameCol As String
        Try
            ' Listeners are told on every leave that no tooltip is active. The cursor is then set
            ' from the cell the grid reports.
            RaiseEvent MouseLeaveColumn(False)
            If Not oGridlist Is Nothing AndAlso bGetWS Then
                If Me.SymbolList <> "" AndAlso Col = 1 Then
                    strNameCol = ""
                    If dictIdxNameByRow.ContainsKey(CInt(Row)) Then
                        strNameCol = Me.dictIdxNameByRow.Item(CInt(Row))
                        If ListColForClick.Contains(strNameCol) Then
                            '-----------------------------------
                            ' SET CURSOR TYPE 
                            Me.PictureBox1.Cursor = System.Windows.Forms.Cursors.Hand
                            '''''-----------------------------------
                        Else
                            Me.PictureBox1.Cursor = System.Windows.Forms.Cursors.Default
                        End If
                    End If
                Else
                    Me.PictureBox1.Cursor = System.Windows.Forms.Cursors.Default
                End If
            End If
        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub
    Private Sub oGridlist_MouseOver(ByVal Row As Long, ByVal Col As Long, ByVal x As Single, ByVal y As Single) Handles oGridlist.MouseOver
        Dim strNameCol As String
        Try
            If oGridlist IsNot Nothing AndAlso bGetWS Then
                ' A clickable label gets a hand cursor, and in trend mode so does a non-empty
                ' header cell. Unlike CustomDraw, the row name here is read at Row itself.
                If Me.SymbolList <> "" AndAlso Col = 1 Then
                    strNameCol = ""
                    If dictIdxNameByRow.ContainsKey(CInt(Row)) Then
                        strNameCol = Me.dictIdxNameByRow.Item(CInt(Row))

                        If ListColForClick.Contains(strNameCol) Then
                            '''''-----------------------------------
                            ' SET CURSOR TYPE 
                            Me.PictureBox1.Cursor = System.Windows.Forms.Cursors.Hand
                            '''''-----------------------------------
                        Else
                            Me.PictureBox1.Cursor = System.Windows.Forms.Cursors.Default
                        End If
                    End If
                ElseIf Me.DisplayTrendGraph AndAlso Row = 0 AndAlso oGridlist.TextMatrix(Row, Col) <> "" Then
                    Me.PictureBox1.Cursor = System.Windows.Forms.Cursors.Hand
                Else
                    Me.PictureBox1.Cursor = System.Windows.Forms.Cursors.Default
                End If

                ' Non-numeric text in row 1 or column 1 is passed to listeners, for example to
                ' show the label as a tooltip.
                If Row = 1 OrElse Col = 1 Then
                    If oGridlist.TextMatrix(Row, Col) <> "" Then
                        If Not IsNumeric(oGridlist.TextMatrix(Row, Col)) Then
                            RaiseEvent MouseOverColumn(oGridlist.TextMatrix(Row, Col))
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub

    Private Sub chbMultiCol_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            ' Ignored before load or while a request is pending, because columns could change in
            ' the middle of painting.
            If bGetWS = False OrElse bLoaded = False Then
                Exit Sub
            End If

            Call Me.SetBMultiColumn()
            Call Me.SetVisibleColumn()
            Call ResizePicturebox()

            Me.PictureBox1.Refresh()


        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try

    End Sub

    ''' <summary>
    ''' Returns the first combobox entry, which is the highest year because SetValueToComboBoxYear
    ''' adds years in descending order; it returns "" when the list is empty.
    ''' </summary>
    Private Function GetCurrentYear() As String
        Dim str As String = ""
        Try
            If cmbToYear.Items IsNot Nothing AndAlso cmbToYear.Items.Count > 0 Then
                Dim vt As String
                For Each vt In cmbToYear.Items
                    str = vt
                    Exit For
                Next

            End If
        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try

        Return str
    End Function

    Public Sub ShowDataByYear()
        Dim intIndexCol As Integer
        Dim strKey As String
        Try

            ' An empty or non-numeric end year falls back to the top year in the list.
            If cmbToYear.Text.Trim = "" OrElse IsNumeric(cmbToYear.Text.Trim()) = False Then
                cmbToYear.Text = GetCurrentYear()
            End If


            ' A start year after the end year is refused with a message, and nothing changes.
            If CDbl(cmbFromYear.Text) > CDbl(cmbToYear.Text) Then
                MsgBox("Invalid Selection Year", MsgBoxStyle.Exclamation, "Alert Warning")
                cmbFromYear.Focus()
                Exit Sub
            End If

            ' The combobox text is stored in the displayed era. The comparisons below go through
            ' the getters, so the dictHeadCol keys are compared in AD.
            m_FromYear = cmbFromYear.Text
            m_ToYear = cmbToYear.Text

            For Each strKey In dictHeadCol.Keys
                intIndexCol = dictHeadCol(strKey)
                If CInt(strKey) >= FromYear AndAlso CInt(strKey) <= ToYear Then
                    ' dictHeadCol holds 1-based column numbers and Columns counts from 0, hence
                    ' the - 1.
                    oGridlist.Columns(intIndexCol - 1).Visible = True
                Else
                    oGridlist.Columns(intIndexCol - 1).Visible = False
                End If
            Next

            ' The Trend column's visibility does not depend on the year range, so it is reapplied
            ' after the loop.
            oGridlist.Columns(1).Visible = Me.DisplayTrendGraph

            RaiseEvent ItemChanged(m_SymbolList, FromYear, ToYear)

        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub

    Private Sub btnGo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGo.Click
        Try
            ' Applies the year range only when a symbol is loaded and no request is pending.
            If bGetWS AndAlso Me.SymbolList <> "" Then
                Call ShowDataByYear()
                Me.PictureBox1.Refresh()
            End If
        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub


#End Region
    Private Sub Button1_Click_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        Call ShowFormSetting()

    End Sub

    Private Sub Button2_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        MsgBox(oGridlist.GetItemMatrix(6, 1).Text & oGridlist.ColumnWidth(1))
    End Sub

    Private Sub ShowFormFinancialDetail(ByVal strSymbol As String, ByVal strYear As String)
        Try
            ' One financial detail form is created and reused for every symbol and year. The
            ' header year is converted to AD before ShowData.
            If oFrmFinanceDetail Is Nothing Then
                oFrmFinanceDetail = New frmFinancialDetail(Me)
            End If
            oFrmFinanceDetail.Symbol = strSymbol
            '---------------------------------------------------
            'Get Year
            oFrmFinanceDetail.Period = Me.CompareToYearAD(strYear)
            oFrmFinanceDetail.ShowData()
            oFrmFinanceDetail.Show()
            oFrmFinanceDetail.BringToFront()
        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub

    Public Sub RefreshFormFinanceDetail()
        If Not oFrmFinanceDetail Is Nothing Then
            oFrmFinanceDetail.RefreshForm()
        End If
    End Sub

#Region "convert Year En_Th"

    ''' <summary>
    ''' Runs its check only until BE mode is found. It compares the user's calendar year with the
    ''' en-GB Gregorian year; a difference of exactly 543 switches on the Buddhist-era conversions,
    ''' and any other difference leaves them off.
    ''' </summary>
    Private Sub CheckEraYear()
        Try
            If bUseYearBE Then Exit Sub
            If YearCurrent = 0 Then
                Me.SetCurrentYear()
            End If

            Dim intYearBE As Integer = YearCurrent
            Dim intYearAD As Integer = Now.ToString("yyyy", New CultureInfo("en-GB"))
            If (intYearBE - intYearAD) = 543 Then
                bUseYearBE = True
            End If

        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' A numeric year at least 500 below YearCurrent gets 543 added. Any other non-empty text whose
    ''' last two digits are under 50 has them replaced by the last two digits of their value plus
    ''' 43, so an ending of "19" becomes "62". Outside BE mode the trimmed input is returned
    ''' unchanged.
    ''' </summary>
    Public Function CompareToYearBE(ByVal strYear As String) As String
        Dim strDisplay As String
        strYear = strYear.ToString.Trim
        strDisplay = strYear
        Try
            If YearCurrent = 0 Then Me.SetCurrentYear()

            If bUseYearBE Then
                If IsNumeric(strYear) AndAlso (YearCurrent - CInt(strYear)) >= 500 Then
                    strDisplay = CInt(strYear) + 543
                ElseIf strYear <> "" Then
                    Dim strY As String = Strings.Right(strYear, 2)
                    If IsNumeric(strY) AndAlso CInt(strY) < 50 Then
                        strDisplay = strYear.Substring(0, strYear.Length - 2) & Strings.Right(CInt(strY) + 43, 2)
                    End If
                End If
            End If
        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
        Return strDisplay
    End Function

    ''' <summary>
    ''' A numeric year less than 543 below YearCurrent has 543 taken off; for example, 2600 becomes
    ''' 2057 when YearCurrent is 2600. Otherwise, last two digits between 31 and 74 are lowered by
    ''' 43, so "62" becomes "19". Outside BE mode the input is returned unchanged.
    ''' </summary>
    Public Function CompareToYearAD(ByVal strYear As String) As String
        Dim strDisplay As String
        strDisplay = strYear
        Try
            If YearCurrent = 0 Then
                Me.SetCurrentYear()
            End If

            If bUseYearBE Then
                If IsNumeric(strYear) AndAlso (YearCurrent - CInt(strYear)) < 543 Then
                    strDisplay = CInt(strYear) - 543
                ElseIf strYear <> "" Then
                    Dim strY As String = Strings.Right(strYear, 2)
                    If IsNumeric(strY) AndAlso CInt(strY) < 75 AndAlso CInt(strY) > 30 Then
                        strDisplay = strYear.Substring(0, strYear.Length - 2) & Strings.Right(CInt(strY) - 43, 2)
                    End If
                End If
            End If
        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
        Return strDisplay
    End Function

    ''' <summary>
    ''' Reads CultureInfo's non-public static UserDefaultCulture through reflection, so the year
    ''' comes from the user's own calendar rather than the thread culture. If that property is
    ''' missing, the GetValue call throws. The callers, CheckEraYear and both conversion functions,
    ''' catch and log it.
    ''' </summary>
    Private Sub SetCurrentYear()
        Dim typeCulture As Type = GetType(System.Globalization.CultureInfo)
        Dim UserDefaultCulture As PropertyInfo = typeCulture.GetProperty("UserDefaultCulture",
                                                       BindingFlags.Static Or BindingFlags.NonPublic Or BindingFlags.GetProperty)
        Dim objCulture As System.Globalization.CultureInfo = TryCast(UserDefaultCulture.GetValue(Nothing, Nothing), System.Globalization.CultureInfo)
        Dim sNow As Date = Date.Now
        ' The formatted year text is converted implicitly to an Integer.
        YearCurrent = sNow.ToString("yyyy", objCulture)
    End Sub

#End Region

End Class
