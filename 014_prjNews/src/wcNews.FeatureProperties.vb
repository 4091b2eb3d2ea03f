' Exposes the settings of the wcNews news user control as public properties. Most properties
' simply pass values through: some read and write fields of this control, and others read and
' write members of ModuleNews, so a value set through one of those is what any other code reading
' ModuleNews sees. A few setters also change the UI. IsSupportTradLineOrderLog collapses the stock
' insight panel. DisplayStockInsight, FontToolStripColor and BgToolStripColor reapply their
' visuals only when the value actually changes and the control reports it has loaded. Setting
' those three before loading updates the field only and leaves the UI untouched.
Imports System.ComponentModel
Imports System.IO
Imports System
Imports System.Xml
Imports System.Environment
Imports efinTools.Utillities.WebBrowser

Imports TorneRel.Libraries.Compression
Imports TorneRel.Libraries.EncryptCharacter
Imports TorneRel.Libraries.BroadcastMsg
Imports System.Timers
Imports System.Xml.XPath

Partial Public Class wcNews
    Inherits System.Windows.Forms.UserControl

    ''<summary>News Insight ข่าว BCS ที่เข้ามาใหม่</summary>
    ''<summary>Message BCS ที่เข้ามาใหม่</summary>

    ''<summary>ส่งชื่อ Source กลับไปโชว์บน Title Form</summary>
    ''<summary>ให้ไปเอาค่า Application Path ก่อน coding ส่งกลับมา</summary>
    ''เปิดให้ใช้งาน (Enable) loading ผ่าน mid layer
    ''ปิดการใช้งาน (Disable) loading ผ่าน mid layer

    Public Property PRPremiumNewsCatId As Dictionary(Of String, Drawing.Color)
        Get
            ' The getter hands back the dictionary reference itself, with no copy made, so a
            ' caller that adds or removes category colours changes the map ModuleNews holds.
            Return ModuleNews.dictPRPremiumNewsCatId
        End Get
        Set(value As Dictionary(Of String, Drawing.Color))
            ModuleNews.dictPRPremiumNewsCatId = value
        End Set
    End Property
    Public Property PRPremiumNewsHeadlineFormat As String
        Get
            Return ModuleNews.strPRPremiumNewsHeadlineFormat
        End Get
        Set(value As String)
            ModuleNews.strPRPremiumNewsHeadlineFormat = value
        End Set
    End Property
    Public Property PRPremiumNewsTabName As String
        Get
            Return ModuleNews.strPRPremiumNewsTabName
        End Get
        Set(value As String)
            ModuleNews.strPRPremiumNewsTabName = value
        End Set
    End Property
    Public Property SupportPRPremiumNews As Boolean
        Get
            ' Stored in ModuleNews alongside the other PR premium news settings above, not in this
            ' control's own fields.
            Return ModuleNews.bSupportPRPremiumNews
        End Get
        Set(value As Boolean)
            ModuleNews.bSupportPRPremiumNews = value
        End Set
    End Property

    ''' <summary>
    ''' WithEvents lets methods of this class bind to the browser's events through Handles clauses,
    ''' and assigning a new instance moves those bindings to it.
    ''' </summary>
    Private WithEvents WebBrowserNew1 As ucWebBrowserWebView2

#Region "Properties"
    Public Property booBudistDate() As Boolean
        Get
            Return ModuleNews._booBudistDate
        End Get
        Set(ByVal value As Boolean)
            ModuleNews._booBudistDate = value
        End Set
    End Property

    ''<summary>คนได้ Log TradLineList ให้เก็บค่านี้ไว้ Set ให้ตำแหน่ง เพื่อให้ ClienNewDepend เลือก Add event ของ TradLineOrderLog</summary>
    Public Property IsSupportTradLineOrderLog() As Boolean
        Get
            Return bIsSupportTradLineOrderLog
        End Get
        Set(ByVal value As Boolean)
            bIsSupportTradLineOrderLog = value
            ' Only the True case touches the layout: the stock insight panel is shrunk to zero
            ' width and hidden together with its hide button. Setting False later stores the flag
            ' but nothing here shows the panel again.
            If bIsSupportTradLineOrderLog Then
                pnlStockInsight.Width = 0
                pnlStockInsight.Visible = False
                pnlButtonHide.Visible = False
            End If
        End Set
    End Property
    ''<summary>คนได้รับ BCS ให้เก็บค่านี้ไว้ Set ให้ตำแหน่ง เพื่อให้ ClienNewDepend เลือก Add event ของ BCS</summary>
    Public Property IsSupportBCS() As Boolean
        Get
            Return bIsSupportBCS
        End Get
        Set(ByVal value As Boolean)
            bIsSupportBCS = value
        End Set
    End Property

    ''' <summary>
    ''' สีที่ใช้ Highlight คำในหัวข่าว (และเอาไปใช้ใน Popup News Insight)
    ''' </summary>
    Public Property HighLightColor() As Color
        Get
            Return _HighLightColor
        End Get
        Set(ByVal Value As Color)
            _HighLightColor = Value
        End Set
    End Property

    ''' <summary>ตำแหน่งของ XML News Insight </summary>
    Public Property XMLPath() As String
        Get
            Return strXMLPath
        End Get
        Set(ByVal Value As String)
            strXMLPath = Value
        End Set
    End Property

    ''' <summary>
    ''' ค่าเลขที่บัญชีอิเลคโทรนิค
    ''' </summary>
    Public Property CustomerID() As String
        Get
            ' Plain pass-through with no validation, so an empty or Nothing account number is
            ' stored as given.
            Return m_CustomerID
        End Get
        Set(ByVal Value As String)
            m_CustomerID = Value
        End Set
    End Property

    ''<summary>คนได้ Log TradLineList ให้เก็บค่านี้ไว้ Set ให้ตำแหน่ง เพื่อให้ ClienNewDepend เลือก Add event ของ TradLineOrderLog</summary>
    Public Property IsSupportTradeLineOrder() As Boolean
        Get
            Return bIsSupportTradeLineOrder
        End Get
        Set(ByVal value As Boolean)
            ' This flag is kept in bIsSupportTradeLineOrder, a different field from the
            ' bIsSupportTradLineOrderLog flag behind IsSupportTradLineOrderLog, so setting one
            ' does not change the other.
            bIsSupportTradeLineOrder = value
        End Set
    End Property

    Public Property WebBrowserHeader() As String
        Get
            Return ModuleNews.strWebBrowserHeader
        End Get
        Set(ByVal value As String)
            ModuleNews.strWebBrowserHeader = value
        End Set
    End Property

#End Region
    Public Property ScriptErrorsSuppressed() As Boolean
        Get
            Return bScriptErrorsSuppressed
        End Get
        Set(ByVal value As Boolean)
            bScriptErrorsSuppressed = value
        End Set
    End Property

#Region "Property"

    ''<summary>Getset ของ StockInsightSymbol</summary>
    Public Property StockInsightSymbol() As String
        Get
            ' The getter normalises on read while the setter stores the raw text, so " ptt " is
            ' kept as given but read back as "PTT". If Nothing has been stored, Trim throws when
            ' the property is read.
            Return strStockInsightSymbol.Trim.ToUpper
        End Get
        Set(ByVal value As String)
            strStockInsightSymbol = value
        End Set
    End Property

    ''<summary>Getset ของ TabSectorHighlight</summary>
    Public Property TabSectorHighlight() As String
        Get
            Return strTabSectorHighlight
        End Get
        Set(ByVal value As String)
            strTabSectorHighlight = value
        End Set
    End Property

    Public Property SectorPrefix() As String
        Get
            Return ModuleNews.strSectorPreFix
        End Get
        Set(ByVal value As String)
            ModuleNews.strSectorPreFix = value
        End Set
    End Property

    ''' <summary>
    ''' แสดง/ไม่แสดง StockInsight
    ''' </summary>
    Public Property DisplayStockInsight() As Boolean
        Get
            Return bDisplayStockInsight
        End Get
        Set(ByVal Value As Boolean)
            ' The change check makes repeated assignments of the same value cost nothing: there is
            ' no layout refresh and no DisplayStockInsightChange event.
            If bDisplayStockInsight <> Value Then
                bDisplayStockInsight = Value
                ' Before bloaded is set, only the flag is recorded. After that, SetHideButton runs
                ' first and the event is raised after it returns, so handlers run once the button
                ' logic has finished.
                If bloaded Then
                    SetHideButton()
                    RaiseEvent DisplayStockInsightChange()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' ตำแหน่ง url ของ StockInsight รวม Query String
    ''' </summary>
    Public Property StockInsightPath() As String
        Get
            ' Whitespace is trimmed on read only, and the stored path keeps its original form. As
            ' with StockInsightSymbol, a Nothing value makes Trim throw on read.
            Return strStockInsightPath.Trim
        End Get
        Set(ByVal Value As String)
            strStockInsightPath = Value
        End Set
    End Property

    ''' <summary>
    ''' ห่าน กว้าง ของ StockInsight
    ''' </summary>
    Public Property StockInsightWidth() As Double
        Get
            Return dblStockInsightWidth
        End Get
        Set(ByVal Value As Double)
            ' The width is only stored; nothing in this setter resizes the panel, so the new value
            ' takes effect only where other code reads StockInsightWidth.
            dblStockInsightWidth = Value
        End Set
    End Property
    ''<summary>Getset ของ MainProduct ส่งให้ Control นี้ MainWebUrl</summary>
    Public Property MainWebUrl() As String
        Get
            Return strMainWebUrl
        End Get
        Set(ByVal value As String)
            strMainWebUrl = value
        End Set
    End Property
    ''<summary>ตัวจัดหน้า Source News.vb ใช้ดึงค่า Market ref ขอ Limit ของ Stock Insight</summary>
    Public Property StockInsightLimit() As String
        Get
            Return strStockInsightLimit
        End Get
        Set(ByVal value As String)
            ' Kept as a string, not a number, so any parsing or range check happens in the code
            ' that reads it.
            strStockInsightLimit = value
        End Set
    End Property
    ''<summary>Property ให้ MainPage สามารถ จัด Permission ของลูกค้าข่าว Insight ได้</summary>
    Public Property CanUseInsightNews() As Boolean
        Get
            Return bCanUseInsightNews
        End Get
        Set(ByVal value As Boolean)
            bCanUseInsightNews = value
        End Set
    End Property

    ''<summary>ค่าชื่อ Tab ที่กำลัง Selected อยู่ </summary>
    Public Property NewTab() As String
        Get
            Return strNewTab
        End Get
        Set(ByVal value As String)
            strNewTab = value
        End Set
    End Property

    Public Property UserId() As String
        Get
            Return strUserId
        End Get
        Set(ByVal value As String)
            strUserId = value
        End Set
    End Property

    Public Property SupportTfexOnly() As Boolean
        Get
            Return bSupportTfexOnly
        End Get
        Set(ByVal value As Boolean)
            bSupportTfexOnly = value
        End Set
    End Property

    ''<summary>เก็บ Category ของข่าวที่จะไม่แสดง ยกเว้นใน list นี้</summary>
    Public Property ExceptCatgory() As List(Of String)
        Get
            ' The list reference is shared with the caller. Adding or removing categories on the
            ' list passed in changes what this control sees, without going through the setter.
            Return _ExceptCatgory
        End Get
        Set(ByVal value As List(Of String))
            _ExceptCatgory = value
        End Set
    End Property

    ''<summary>เก็บ Category ของข่าวอ่านของ BCS ที่อ่านไม่ได้ ไม่All จะไม่ดึง Category นี้เข้ามา และ ไม่เอา Unread ไปนับรวม กับ ATN ให้ใส่ Listนี้</summary>
    Public Property CanNotReadCategoryNews() As List(Of String)
        Get
            ' Same sharing as ExceptCatgory: the control keeps the caller's list object, not a
            ' snapshot of it.
            Return _CanNotReadCategoryNews
        End Get
        Set(ByVal value As List(Of String))
            _CanNotReadCategoryNews = value
        End Set
    End Property

    Public Property Industry() As Dictionary(Of String, List(Of String))
        Get
            ' The industry map is stored in ModuleNews and holds a list of strings under each
            ' string key.
            Return ModuleNews.dictIndustry
        End Get
        Set(ByVal value As Dictionary(Of String, List(Of String)))
            ModuleNews.dictIndustry = value
        End Set
    End Property

#End Region

    ''<summary>Sets Font ของ ToolStrip สี ให้เรียกใช้ SetFontToolStripColor ด้วย เพื่อ apply ค่าเวลามีการเปลี่ยน</summary>
    Public Property FontToolStripColor() As System.Drawing.Color
        Get
            Return m_FontToolStripColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            ' System.Drawing.Color equality compares more than the ARGB value, including whether
            ' the colour is a named one. So Color.Red and Color.FromArgb(255, 0, 0) count as
            ' different here and trigger a reapply.
            If m_FontToolStripColor <> value Then
                m_FontToolStripColor = value
                ' Until Loaded is true the colour is only stored. Afterwards SetFontToolStripColor
                ' applies it immediately.
                If Loaded Then
                    SetFontToolStripColor()
                End If
            End If
        End Set
    End Property
    ''<summary>Sets Bg ของ ToolStrip สี ให้เรียกใช้ SetBgToolStripColor ด้วย เพื่อ apply ค่าเวลามีการเปลี่ยน</summary>
    Public Property BgToolStripColor() As System.Drawing.Color
        Get
            Return m_BgToolStripColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            ' Uses the same change test as FontToolStripColor, so swapping a named colour for an
            ' unnamed one with the same ARGB still counts as a change.
            If m_BgToolStripColor <> value Then
                m_BgToolStripColor = value
                ' Before loading, only the field changes. Once Loaded is true, SetBgToolStripColor
                ' repaints with the new background straight away.
                If Loaded Then
                    SetBgToolStripColor()
                End If
            End If
        End Set
    End Property

End Class
