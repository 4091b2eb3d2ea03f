' A Windows Forms user control that holds the panels, tab pages, list views, buttons, progress bar
' and image list for a tabbed news display, plus the state fields and public events that the rest
' of the class works with. Dispose releases the control's component container before the base
' control cleans up. Every field is declared without an initializer, so each starts at its type's
' default value until other code assigns it.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<System.Security.Permissions.PermissionSet(System.Security.Permissions.SecurityAction.Demand, Name:="FullTrust")> _
Partial Public Class wcNews
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are released only on an explicit dispose, not during finalization. The null
        ' check covers a container that was never created.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs whether or not the container existed, so the UserControl still frees
        ' its window handle and child controls.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods bind to these controls through Handles clauses. Assigning a new
    ''' control to one of these fields moves those handlers to the new instance.
    ''' </summary>
    Friend WithEvents pnlColumnistContent As System.Windows.Forms.Panel
    Friend WithEvents tcColumnist As System.Windows.Forms.TabControl
    Friend WithEvents ProgressBarColumnist As System.Windows.Forms.ProgressBar
    Friend WithEvents pnlColumnistTop As System.Windows.Forms.Panel
    Friend WithEvents pnlColumnistButtom As System.Windows.Forms.Panel
    Friend WithEvents lblColumnistTop As System.Windows.Forms.Label
    Friend WithEvents btnRefresh As System.Windows.Forms.Button
    Friend WithEvents lblColumnistButtom As System.Windows.Forms.Label
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents btnReset As System.Windows.Forms.Button
    Friend WithEvents btnRefreshStockInsight As System.Windows.Forms.Button
    Friend WithEvents tpBCSNews As System.Windows.Forms.TabPage
    Friend WithEvents pnlBCSNews As System.Windows.Forms.Panel
    Friend WithEvents lvBCSNews As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents tpTradeLineOrderLog As System.Windows.Forms.TabPage
    Friend WithEvents pnlTradLine As System.Windows.Forms.Panel
    Friend WithEvents lvTradeLineOrderLog As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader7 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader8 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ImageList2 As System.Windows.Forms.ImageList
    Friend WithEvents tpPRPremiumNews As System.Windows.Forms.TabPage
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button

#Region "Declare global variable"
    ''' <summary>
    ''' These lists stay Nothing until they are assigned, so any code that reads them must create
    ''' them first.
    ''' </summary>
    Private oListOfForeignIdxCatId As List(Of String)
    Private oNewsColumnist As List(Of clsColumnist)
    Public CanUseeFinColumnist As Boolean

    Private TotalPage As Integer
    Public FlagHighLight As Boolean
    Public oSector As clsNode
    Public oSectorHighlight As clsNode
    Public oSource As clsNode
    Public oCategory As clsNode
    ''' <summary>
    ''' Raising this or any other event declared here does nothing when no handler is attached, so
    ''' the control works without a listener.
    ''' </summary>
    Public Event ItemDoubleClickBCS As ItemDoubleClickBCSEventHandler
    Public Event saveMsgBCS As saveMsgBCSEventHandler
    Public oTopicNews As clsTopicNews
    Private oListView As clsListView
    Private oAddSourceToTreeView As clsAddSourceToTreeView

#Region "HOLD DATE"
#End Region

#Region "Event"
    Public Event Activeted As ActivetedEventHandler
    Public Event ItemChanged As ItemChangedEventHandler
    Public Event DisplayStockInsightChange As DisplayStockInsightChangeEventHandler

    ''' <summary>
    ''' A Windows Forms timer raises Tick on the UI thread, so its handler can touch the controls
    ''' directly. The field stays Nothing until a timer is created.
    ''' </summary>
    Private tmRetryLoadStockInsight As System.Windows.Forms.Timer
    Public Event ItemDoubleClick As ItemDoubleClickEventHandler
    Public Event SendErrorMsg As SendErrorMsgEventHandler
    Public Event LoadComplete As LoadCompleteEventHandler
    Public Event SendSourceName As SendSourceNameEventHandler
    Public Event StartGetWs As StartGetWsEventHandler
    Public Event LogGetWebService As LogGetWebServiceEventHandler
    Public Event OpenWith As OpenWithEventHandler
    Public Event EnableLoading As EnableLoadingEventHandler
    Public Event Disableloading As DisableloadingEventHandler
    Public Event OpenPopupNewsInsight As OpenPopupNewsInsightEventHandler
    Public Event OpenBackNewsInsight As OpenBackNewsInsightEventHandler

    ''' <summary>
    ''' Entries are keyed by the TabPage instance itself, so a lookup needs the same page object
    ''' that was added, not an equivalent page.
    ''' </summary>
    Public dictPageInfo As Dictionary(Of System.Windows.Forms.TabPage, clsTabPageData)
    Private DateTimeNow As String
    ''' <summary>
    ''' Both strings are declared in one statement and start as Nothing, not as empty strings.
    ''' </summary>
    Private strSearch, strKeyword As String
    Private oListOfNewsTabs As List(Of clsNewsTab)
    Public bNewTabActive As Boolean
    '------ Stock Insight--------
    Private bCanUseInsightNews As Boolean
    Private strMainWebUrl As String
#End Region

    Private strXMLPath As String
    Private m_CustomerID As String

    Private strUserId As String
    Public dictAllNewsCategory As Dictionary(Of String, String)

#End Region

    Private m_URL As String
    Private m_URLBCS As String
    Private m_NewsSource As String
    Private m_StartDate As String
    Private m_EndDate As String
    Public strTemp As String
    ''' <summary>
    ''' The array is declared without bounds, so it stays Nothing until an array is assigned.
    ''' </summary>
    Private strValue() As String
    ''' <summary>
    ''' Color is a structure, so these four fields start as Color.Empty rather than Nothing.
    ''' </summary>
    Private m_BgTextBoxColor As System.Drawing.Color
    Private m_FontTextBoxColor As System.Drawing.Color
    Private m_BgToolStripColor As System.Drawing.Color
    Private m_FontToolStripColor As System.Drawing.Color
    Private _MyProxyRSS As System.Net.WebProxy
    Public Event ShowDetailInTitleBar As ShowDetailInTitleBarEventHandler
    ''' <summary>
    ''' These Boolean flags all start False, so any check on them reads False until code sets them.
    ''' </summary>
    Private bloaded As Boolean
    Private bIsReset As Boolean
    Private bGetFromLastRowOfPage As Boolean
    Private bGetFromFirstRowOfPage As Boolean
    Public Event UnRegisSpacebar As UnRegisSpacebarEventHandler
    Public Event RegisSpacebar As RegisSpacebarEventHandler
    Public Event Drag As DragEventHandler
    Public Event MouseUpOnListView As MouseUpOnListViewEventHandler
    Public Event AcceptAgreeMent As AcceptAgreeMentEventHandler
    Public Event OpenNewWindowWithUrl As OpenNewWindowWithUrlEventHandler
    ''' <summary>
    ''' Starts at 0 until code assigns a value.
    ''' </summary>
    Private intGetRetryNumber As Integer
    Private lblErrorColumnist As System.Windows.Forms.Label
    Public Event SaveIntervalRSS As SaveIntervalRSSEventHandler
    Public Event OpenRSS As OpenRSSEventHandler
    Private bChangedTab As Boolean
    Private bLoadAction As Boolean
    Private bDoResizeProcess As Boolean
    Private bDoHideStockInsight As Boolean
    ''' <summary>
    ''' A non-generic Hashtable stores keys and values as Object, so each value read from it needs a
    ''' cast to its real type.
    ''' </summary>
    Private ListOfService As System.Collections.Hashtable
    Public oListOfReadMsg As clsNewsIDList
    Public Event AlertMessage As AlertMessageEventHandler
    Public Event AlertMinimum As AlertMinimumEventHandler
End Class
