' Helper classes for a news screen. clsAddSourceToTreeView parses a delimited options string into
' the sector, source and category lists held on a shared wcNews object, and fills the options
' form's tree views unless doAddSourceToTreeView is True. clsFlash and clsFlashActive flash a
' ListView item's background on timer ticks. clsListView builds columns and rows and marks rows
' whose categories appear in RefMain.CanNotReadCategoryNews. clsNewsIDList saves read-message IDs
' as XML and checks them, and clsNewsTab holds the state of one news tab.
Imports System.IO
Imports System.Xml.Serialization
Imports System.Drawing.Drawing2D
Imports TorneRel.Libraries.BroadcastMsg
Imports TorneRel.Libraries.EncryptCharacter
Imports TorneRel.Libraries.Compression

Public Class clsAddSourceToTreeView

    ''' <summary>
    ''' Every list filled by Assign_Value_To_Variable lives on this object, so the parsed data stays
    ''' with whoever built it and passed it in.
    ''' </summary>
    Private oNews As wcNews
    ''' <summary>
    ''' Expected shape: groups separated by "|", each group "kind#entry#entry…", each entry "id;thai
    ''' name;english name", for example "category#100;A;B#101;C;D". Set this before calling
    ''' Assign_Value_To_Variable.
    ''' </summary>
    Public strOptions As String

    ''' <summary>
    ''' A blank strOptions returns at once. For each group, the first "#" token picks the list and
    ''' the rest are entries. Kinds other than sector, source and category are ignored, and any
    ''' non-empty entry with fewer than three ";" fields throws when indexed.
    ''' </summary>
    Public Sub Assign_Value_To_Variable()
        Dim strOp() As String
        Dim strFlag() As String
        Dim ii As Integer
        Dim kk As Integer

        If Trim(strOptions) = "" Then
            Exit Sub
        End If

        ' Empty groups, such as one after a trailing "|", jump to NextIndex and add nothing.
        strOp = Split(Trim(strOptions), "|")
        For ii = 0 To UBound(strOp)
            If Trim(strOp(ii)) = "" Then
                GoTo NextIndex
            End If

            ' strFlag(0) is matched without trimming and case-sensitively, so " sector" or
            ' "Sector" falls through the Select unmatched.
            strFlag = strOp(ii).Split("#")

            Select Case strFlag(0)
                Case "sector"
                    For kk = 1 To strFlag.GetLength(0) - 1
                        If Not strFlag(kk) = "" Then
                            Dim ArraySector() As String = strFlag(kk).Split(";")
                            'ArraySector(0) = id
                            'ArraySector(1) = name thai
                            'ArraySector(2) = name eng
                            oNews.oSector.Add(ArraySector(2), ArraySector(1), ArraySector(0), "", "")
                            ' Each sector entry is also added to the highlight list, so both lists
                            ' hold the same entries.
                            oNews.oSectorHighlight.Add(ArraySector(2), ArraySector(1), ArraySector(0), "", "")
                        End If
                    Next
                    ' The tree views are filled once per group, after all of that group's entries
                    ' are added; when doAddSourceToTreeView is True only the data lists are
                    ' filled.
                    If doAddSourceToTreeView = False Then
                        oNews.oSector.AddToTreeview(frmOptionsNews.TreeView_sector_th, Language.Thai)
                        oNews.oSector.AddToTreeview(frmOptionsNews.TreeView_sector_eng, Language.Eng)
                        oNews.oSectorHighlight.AddToTreeview(frmOptionsNews.TreeView_highlight_th, Language.Thai)
                        oNews.oSectorHighlight.AddToTreeview(frmOptionsNews.TreeView_highlight_eng, Language.Eng)
                    End If

                Case "source"
                    For kk = 1 To strFlag.GetLength(0) - 1
                        If Not strFlag(kk) = "" Then
                            Dim ArraySource() As String = strFlag(kk).Split(";")
                            'ArraySource(0) = id
                            'ArraySource(1) = name thai
                            'ArraySource(2) = name eng
                            oNews.oSource.Add(ArraySource(2), ArraySource(1), ArraySource(0), "", "")
                        End If
                    Next
                    If doAddSourceToTreeView = False Then
                        oNews.oSource.AddToTreeview(frmOptionsNews.TreeView_ALL_source, Language.Eng)
                        oNews.oSource.AddToTreeview(frmOptionsNews.TreeView_source_Customize, Language.Eng)
                    End If

                Case "category"
                    For kk = 1 To strFlag.GetLength(0) - 1
                        If Not strFlag(kk) = "" Then
                            Dim ArrayCategory() As String = strFlag(kk).Split(";")
                            'ArrayCategory(0) = id
                            'ArrayCategory(1) = name thai
                            'ArrayCategory(2) = name eng
                            If CDbl(ArrayCategory(0)) Mod 100 = 0 Then
                                oNews.oCategory.Add(ArrayCategory(2), ArrayCategory(1), ArrayCategory(0), "", "")
                            Else
                                oNews.oCategory.Add(ArrayCategory(2), ArrayCategory(1), ArrayCategory(0), "ChildNode", "")
                            End If
                            ' The dictionary is created on first use. Key and value are the
                            ' trimmed id in single quotes, for example " 201 " becomes "'201'",
                            ' and the ContainsKey check stops a repeated id from throwing on Add.
                            If oNews.dictAllNewsCategory Is Nothing Then
                                oNews.dictAllNewsCategory = New Generic.Dictionary(Of String, String)
                            End If
                            If Not oNews.dictAllNewsCategory.ContainsKey("'" & ArrayCategory(0).Trim & "'") Then
                                oNews.dictAllNewsCategory.Add("'" & ArrayCategory(0).Trim & "'", "'" & ArrayCategory(0).Trim & "'")
                            End If
                        End If
                    Next
                    If doAddSourceToTreeView = False Then
                        ' Category trees also receive oNews.ExceptCatgory, unlike the sector and
                        ' source trees.
                        oNews.oCategory.AddToTreeview(frmOptionsNews.TreeView_category_th, Language.Thai, oNews.ExceptCatgory)
                        oNews.oCategory.AddToTreeview(frmOptionsNews.TreeView_category_eng, Language.Eng, oNews.ExceptCatgory)
                    End If
            End Select
NextIndex:
        Next
    End Sub

    ''' <summary>
    ''' Stores the caller's wcNews so that later parsing writes into it.
    ''' </summary>
    Public Sub New(ByRef news As wcNews)

        Me.oNews = news

    End Sub

End Class

''' <summary>
''' Plain holder for one columnist view: its tab page, the embedded WebView2 browser and text
''' fields.
''' </summary>
Public Class clsColumnist
    Public tabPage As TabPage = Nothing
    Public oWebBrowser As efinTools.Utillities.WebBrowser.ucWebBrowserWebView2 = Nothing
    Public Name As String = ""
    Public Url As String = ""
    Public Tag = Nothing
    Public Title As String = ""
    Public SourceUrl As String = ""
End Class

''' <summary>
''' ActiveFlash fits a System.Timers.Timer Elapsed handler. The first tick sets the flash colour;
''' the next tick sees that colour, restores _BgColor and stops the sender, so one timer run gives
''' one flash. An item already showing the flash colour is restored and stopped on the first tick.
''' </summary>
Public Class clsFlash
    Private _BgColor As Color = Nothing
    Private _GVItem As ListViewItem = Nothing
    Private _FlashColor As Color

    Public Sub New(ByVal GVItem_ As ListViewItem, ByVal BgColor_ As Color, ByVal FlashColor_ As Color)
        _GVItem = GVItem_
        _BgColor = BgColor_
        _FlashColor = FlashColor_
    End Sub

    Public Sub ActiveFlash(ByVal sender As System.Object, ByVal e As System.Timers.ElapsedEventArgs)
        Try
            If _GVItem.BackColor <> _FlashColor Then
                _GVItem.BackColor = _FlashColor
            Else
                _GVItem.BackColor = _BgColor
                sender.Stop()
            End If
        Catch ex As Exception
            ' Rethrows with the class and method name prefixed to the original message.
            Throw New Exception("clsFlash Sub ActiveFlash " & ex.Message)
        End Try
    End Sub
End Class

''' <summary>
''' Same toggle-and-stop logic as clsFlash, kept as a separate type.
''' </summary>
Public Class clsFlashActive
    Private _BgColor As Color = Nothing
    Private _GVItem As ListViewItem = Nothing
    Private _FlashColor As Color

    Public Sub New(ByVal GVItem_ As ListViewItem, ByVal BgColor_ As Color, ByVal FlashColor_ As Color)
        _GVItem = GVItem_
        _BgColor = BgColor_
        _FlashColor = FlashColor_
    End Sub

    Public Sub ActiveFlash(ByVal sender As System.Object, ByVal e As System.Timers.ElapsedEventArgs)
        Try
            If _GVItem.BackColor <> _FlashColor Then
                _GVItem.BackColor = _FlashColor
            Else
                _GVItem.BackColor = _BgColor
                sender.Stop()
            End If
        Catch ex As Exception
            Throw New Exception("clsFlash Sub ActiveFlash " & ex.Message)
        End Try
    End Sub
End Class

Public Class clsListView
    ''' <summary>
    ''' Must be set before ListViewDataIn or ListViewMakeRow, which read its CanNotReadCategoryNews.
    ''' </summary>
    Public RefMain As wcNews

    Public Sub New()

    End Sub

    ''' <summary>
    ''' header_info is read in triples: text, alignment, width. ("Time", HorizontalAlignment.Left,
    ''' 80, "Title", HorizontalAlignment.Left, 300) gives two columns. A count that is not a
    ''' multiple of three, or values of other types, throws.
    ''' </summary>
    Public Sub ListViewMakeColumnHeaders(ByVal lvw As ListView, ByVal ParamArray header_info() As Object)
        lvw.Columns.Clear()

        For i As Integer = header_info.GetLowerBound(0) To header_info.GetUpperBound(0) Step 3
            Dim col As ColumnHeader = lvw.Columns.Add(DirectCast(header_info(i), String), -1, DirectCast(header_info(i + 1), HorizontalAlignment))
            col.Width = DirectCast(header_info(i + 2), Integer)
        Next
    End Sub

    ''' <summary>
    ''' Inserts at the top, so the newest item comes first. If any ";"-separated id in strCategory
    ''' is in CanNotReadCategoryNews, the third column gets " (" &amp; strFixNotReadNews &amp; ")".
    ''' An image_index of -1 inserts without an image, and "&amp;39" becomes an apostrophe.
    ''' </summary>
    Public Function ListViewDataIn(ByVal strCategory As String, ByVal lvw As ListView, ByVal image_index As Integer, ByVal item_title As String, ByVal subitem_titles As String, ByVal oPage As String, ByVal TagSymbol As String) As ListViewItem
        Dim strCat As String = ""

        If strCategory <> "" Then
            Dim ArrayCat() As String = Split(strCategory, ";")
            For ii = 0 To UBound(ArrayCat)
                If RefMain.CanNotReadCategoryNews.Contains(ArrayCat(ii)) Then
                    strCat = " (" & strFixNotReadNews & ")"
                    Exit For
                End If
            Next
        End If

        Dim lvw_item As ListViewItem
        If image_index = -1 Then
            lvw_item = lvw.Items.Insert(0, item_title)
        Else
            lvw_item = lvw.Items.Insert(0, item_title, image_index)
        End If
        lvw_item.Tag = TagSymbol
        lvw_item.UseItemStyleForSubItems = True
        If InStr(subitem_titles, "&39", CompareMethod.Text) > 0 Then
            subitem_titles = Replace(subitem_titles, "&39", "'")
        End If
        lvw_item.SubItems.Add(subitem_titles)
        lvw_item.SubItems.Add(strCat)

        ' oPage is converted to a number for the comparison. With oPage "50", inserting the 51st
        ' item removes the bottom one, keeping 50.
        If lvw.Items.Count > oPage Then
            lvw.Items.RemoveAt(lvw.Items.Count - 1)
        End If

        Return lvw_item
    End Function

    ''' <summary>
    ''' Appends at the bottom. Each subitem title is followed by the category marker, so two titles
    ''' give the columns title, s1, marker, s2, marker.
    ''' </summary>
    Public Sub ListViewMakeRow(ByVal strCategory As String, ByVal lvw As ListView, ByVal image_index As Integer, ByVal item_title As String, ByVal TagSymbol As String, ByVal ParamArray subitem_titles() As String)
        Dim NewSub As String
        Dim strCat As String = ""

        If strCategory <> "" Then
            Dim ArrayCat() As String = Split(strCategory, ";")
            For ii = 0 To UBound(ArrayCat)
                If RefMain.CanNotReadCategoryNews.Contains(ArrayCat(ii)) Then
                    strCat = " (" & strFixNotReadNews & ")"
                    Exit For
                End If
            Next
        End If

        NewSub = ""
        Dim lvw_item As ListViewItem = lvw.Items.Add(item_title, image_index)
        lvw_item.UseItemStyleForSubItems = True

        lvw_item.Tag = TagSymbol

        For i As Integer = subitem_titles.GetLowerBound(0) To subitem_titles.GetUpperBound(0)
            NewSub = subitem_titles(i)
            If InStr(NewSub, "&39", CompareMethod.Text) > 0 Then
                NewSub = Replace(NewSub, "&39", "'")
            End If

            lvw_item.SubItems.Add(NewSub)
            lvw_item.SubItems.Add(strCat)
        Next
    End Sub

    ''' <summary>
    ''' image_index is used as the position in Items; an index out of range throws.
    ''' </summary>
    Public Sub ListViewMakeForeColor(ByVal lvw As ListView, ByVal image_index As Integer, ByVal ForeColor As Color)
        Dim lvw_item As ListViewItem = lvw.Items(image_index)
        lvw_item.ForeColor = ForeColor
    End Sub

End Class

''' <summary>
''' Plain result holder: a found flag, a colour and a category id.
''' </summary>
Public Class clsNewsForeColorItem
    Public result As Boolean = False
    Public color As Color
    Public cat_id As String = ""
End Class

Public Class clsNewsID
    Private _NewsID As String

    Public Property NewsID() As String
        Get
            Return _NewsID
        End Get
        Set(ByVal value As String)
            _NewsID = value
        End Set
    End Property
End Class

''' <summary>
''' Holds read-message IDs. XmlSerializer needs the public parameterless constructor and the
''' read/write ListOfReadMsg property to round-trip the list.
''' </summary>
Public Class clsNewsIDList

    Private _ListOfReadMsg As New List(Of clsNewsID)

    Public Property ListOfReadMsg() As List(Of clsNewsID)
        Get
            Return _ListOfReadMsg
        End Get
        Set(ByVal value As List(Of clsNewsID))
            _ListOfReadMsg = value
        End Set
    End Property

    ''' <summary>
    ''' Writes BCSMsg.xml inside strXmlPath and overwrites any existing file. Using closes the
    ''' writer even when serialization throws.
    ''' </summary>
    Public Sub Save(ByVal strXmlPath As String)
        Try
            Dim ser As New XmlSerializer(GetType(clsNewsIDList))
            Using writer As New StreamWriter(strXmlPath & "\BCSMsg.xml")
                ser.Serialize(writer, Me)
            End Using
        Catch ex As Exception
            Throw New Exception("clsListOfReadMsg Sub Save " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Linear scan that returns True on the first exact, case-sensitive match and False when the
    ''' list is empty or has no match.
    ''' </summary>
    Public Function ChkOpenMsg(ByVal strNewsID As String) As Boolean
        Dim oItemtmp As clsNewsID
        Try
            For Each oItemtmp In _ListOfReadMsg
                If oItemtmp.NewsID = strNewsID Then
                    Return True
                End If
            Next
        Catch ex As Exception
            Throw New Exception("clsListOfReadMsg Sub ChkOpenMsg " & ex.Message)
        End Try
        Return False
    End Function
End Class

''' <summary>
''' Per-tab state: the page, its ListView, an index, a created flag, an id, a news count and the tab
''' caption.
''' </summary>
Public Class clsNewsTab
    Private oTabPage As TabPage
    Private oIndex As Byte
    Private oCreate As Boolean = False
    Private oID As String
    Private oListView As ListView
    Private intNewsNumber As Integer
    Private strTabText As String = ""

    Public Property TabText() As String
        Get
            ' Stored as given but returned trimmed, so "  News " reads back as "News".
            Return strTabText.Trim
        End Get
        Set(ByVal value As String)
            strTabText = value
        End Set
    End Property

    Public Property NewsNumber() As Integer
        Get
            Return intNewsNumber
        End Get
        Set(ByVal value As Integer)
            intNewsNumber = value
        End Set
    End Property

    Public Property TabPage() As TabPage
        Get
            Return oTabPage
        End Get
        Set(ByVal value As TabPage)
            oTabPage = value
        End Set
    End Property

    Public Property ListView() As ListView
        Get
            Return oListView
        End Get
        Set(ByVal value As ListView)
            oListView = value
        End Set
    End Property

    ''' <summary>
    ''' Byte limits the index to 0–255; larger values overflow on assignment.
    ''' </summary>
    Public Property Index() As Byte
        Get
            Return oIndex
        End Get
        Set(ByVal value As Byte)
            oIndex = value
        End Set
    End Property

    Public Property Create() As Boolean
        Get
            Return oCreate
        End Get
        Set(ByVal value As Boolean)
            oCreate = value
        End Set
    End Property

    Public Property ID() As String
        Get
            Return oID
        End Get
        Set(ByVal value As String)
            oID = value
        End Set
    End Property
End Class
