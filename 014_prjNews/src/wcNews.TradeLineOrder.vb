' Manages two news list views: a broadcast news list and a trade-line order log, and tracks which
' messages the user has opened. Opening a row by double-click or Enter adds its ID to the shared
' read list `oListOfReadMsg`, marks the row as read in `SubItems(0).Tag`, repaints that cell and
' raises `ItemDoubleClickBCS`. The trade-line log is rebuilt from a full list through a
' `BackgroundWorker` whose work is marshalled back to the UI thread. Single orders arrive through
' `AddTradeLineOrder`, which builds the title from a status template before inserting the row.
' `DecodeBCS` turns escape tokens in message text back into the characters they replace.
Imports System.ComponentModel
Imports TorneRel.Libraries.BroadcastMsg
Imports TorneRel.Libraries.WebService

Partial Public Class wcNews
    Inherits UserControl

    ''' <summary>
    ''' Adds one row to `lvw`. `strSymbol` becomes the row's Tag, which `SaveNewid` later matches
    ''' against a news ID. Each extra argument becomes a subitem, in the order given.
    ''' </summary>
    Public Sub ListViewMakeRow(ByVal lvw As ListView, ByVal image_index As Integer, _
                               ByVal item_title As String, strSymbol As String, ByVal ParamArray subitem_titles() As String)
        Try
            Dim anItem As ListViewItem = lvw.Items.Add(item_title, image_index)

            anItem.Tag = strSymbol

            ' Bounds come from the array itself, so an empty ParamArray simply adds no subitems.
            For i As Integer = subitem_titles.GetLowerBound(0) To subitem_titles.GetUpperBound(0)
                anItem.SubItems.Add(subitem_titles(i))
            Next
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & _
              System.Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub


    ''' <summary>
    ''' Marks the first broadcast row whose Tag equals `NewID` as read, then appends the ID to the
    ''' read list and writes the list to `strXMLPath`. The ID is appended even when no row matched,
    ''' and even when it is already in the list.
    ''' </summary>
    Public Sub SaveNewid(ByVal NewID As String)
        Try
            Dim tmpNewsID As New clsNewsID
            tmpNewsID.NewsID = NewID
            For Each itm As ListViewItem In lvBCSNews.Items
                If itm.Tag = NewID Then
                    ' The read flag lives on `SubItems(0).Tag`. `lvBCSNews_DrawSubItem` reads it
                    ' there to choose the icon.
                    itm.SubItems(0).Tag = 1
                    Exit For
                End If
            Next
            ' The read list is created lazily, so the first save starts from an empty list.
            If oListOfReadMsg Is Nothing Then
                oListOfReadMsg = New clsNewsIDList
            End If
            oListOfReadMsg.ListOfReadMsg.Add(tmpNewsID)
            oListOfReadMsg.Save(strXMLPath)

        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & _
             System.Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub

    Private Sub lvBCSNews_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvBCSNews.DoubleClick
        Try

            ' With nothing selected, `SelectedItems(0)` throws and the catch below reports it. The
            ' "No Information..." placeholder has empty text, so it is skipped here.
            If lvBCSNews.SelectedItems(0).Text <> "" Then
                ' Row text has the form `<key>;`, so the part before the first semicolon is the
                ' ID. For example, "TRADE_LINE_ORDER_42;" gives "TRADE_LINE_ORDER_42".
                Dim newsID_ As String = lvBCSNews.SelectedItems(0).Text.Split(";")(0)
                If newsID_ <> "" Then
                    Dim newsId As New clsNewsID
                    newsId.NewsID = newsID_

                    If oListOfReadMsg Is Nothing Then
                        oListOfReadMsg = New clsNewsIDList
                    End If

                    ' Matches on the `NewsID` string rather than on object identity, so an ID
                    ' already read is not added a second time.
                    Dim xx = From CurrentID As clsNewsID In oListOfReadMsg.ListOfReadMsg Where CurrentID.NewsID = newsID_

                    If Not xx.Any Then
                        oListOfReadMsg.ListOfReadMsg.Add(newsId)

                        ' Keeps the read list at no more than 1000 entries by dropping the oldest
                        ' from the front. With 1001 entries, one is removed.
                        While oListOfReadMsg.ListOfReadMsg.Count > 1000
                            oListOfReadMsg.ListOfReadMsg.RemoveAt(0)
                        End While

                        ' The save is left to whoever handles `saveMsgBCS`. The trade-line
                        ' handlers call `Save` directly instead.
                        RaiseEvent saveMsgBCS(oListOfReadMsg)
                    End If

                    ' `Contains` is given the freshly created `clsNewsID`, so the outcome depends
                    ' on how that class defines equality.
                    If Not oListOfReadMsg.ListOfReadMsg.Contains(newsId) Then
                        oListOfReadMsg.ListOfReadMsg.Add(newsId)

                        RaiseEvent saveMsgBCS(oListOfReadMsg)
                    End If

                End If

                ' Sets the read flag and invalidates only that cell's bounds, so the icon changes
                ' on the next paint without redrawing the whole list.
                lvBCSNews.SelectedItems(0).SubItems(0).Tag = 1
                lvBCSNews.Invalidate(lvBCSNews.SelectedItems(0).SubItems(0).Bounds)

                RaiseEvent ItemDoubleClickBCS(lvBCSNews.SelectedItems(0).Text, lvBCSNews.SelectedItems(0).Tag)
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & _
                           System.Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Does the same for the trade-line log, but raises `Activeted` first. The ID is appended and
    ''' saved on every open, with no duplicate check or size cap.
    ''' </summary>
    Private Sub lvTradeLineOrderLog_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvTradeLineOrderLog.DoubleClick
        Dim newsID_ As String = ""
        Dim newsId As clsNewsID = Nothing

        Try
            RaiseEvent Activeted()

            If lvTradeLineOrderLog.SelectedItems(0).Text <> "" Then
                newsID_ = lvTradeLineOrderLog.SelectedItems(0).Text.Split(";")(0)
                If newsID_ <> "" Then
                    newsId = New clsNewsID
                    newsId.NewsID = newsID_

                    If oListOfReadMsg Is Nothing Then
                        oListOfReadMsg = New clsNewsIDList
                    End If
                    oListOfReadMsg.ListOfReadMsg.Add(newsId)
                    oListOfReadMsg.Save(strXMLPath)

                End If

                lvTradeLineOrderLog.SelectedItems(0).SubItems(0).Tag = 1
                lvTradeLineOrderLog.Invalidate(lvTradeLineOrderLog.SelectedItems(0).SubItems(0).Bounds)

                RaiseEvent ItemDoubleClickBCS(lvTradeLineOrderLog.SelectedItems(0).Text, lvTradeLineOrderLog.SelectedItems(0).Tag)
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & _
                           System.Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' The Enter-key counterpart of the broadcast double-click. It reacts only to character code
    ''' 13. This path reads `oListOfReadMsg` without creating it first, so if the list is still
    ''' Nothing, the exception goes to the catch.
    ''' </summary>
    Private Sub lvBCSNews_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles lvBCSNews.KeyPress
        Try
            Dim newsId As New clsNewsID
            Dim newsID_ As String = ""
            newsId = Nothing

            If Asc(e.KeyChar) = 13 Then
                If lvBCSNews.SelectedItems(0).Text <> "" Then
                    newsID_ = lvBCSNews.SelectedItems(0).Text.Split(";")(0)
                    If newsID_ <> "" Then
                        newsId = New clsNewsID
                        newsId.NewsID = newsID_

                        Dim xx = From CurrentID As clsNewsID In oListOfReadMsg.ListOfReadMsg Where CurrentID.NewsID = newsID_

                        If Not xx.Any Then
                            oListOfReadMsg.ListOfReadMsg.Add(newsId)

                            While oListOfReadMsg.ListOfReadMsg.Count > 1000
                                oListOfReadMsg.ListOfReadMsg.RemoveAt(0)
                            End While

                            RaiseEvent saveMsgBCS(oListOfReadMsg)
                        End If
                    End If

                    lvBCSNews.SelectedItems(0).SubItems(0).Tag = 1
                    lvBCSNews.Invalidate(lvBCSNews.SelectedItems(0).SubItems(0).Bounds)

                    RaiseEvent ItemDoubleClickBCS(lvBCSNews.SelectedItems(0).Text, lvBCSNews.SelectedItems(0).Tag)
                End If
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & _
                           System.Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' The Enter-key counterpart of the trade-line double-click. It also relies on `oListOfReadMsg`
    ''' already existing.
    ''' </summary>
    Private Sub lvTradLine_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles lvTradeLineOrderLog.KeyPress
        Dim newsID_ As String = ""
        Dim newsId As clsNewsID = Nothing

        Try
            If Asc(e.KeyChar) = 13 Then
                If lvTradeLineOrderLog.SelectedItems(0).Text <> "" Then
                    newsID_ = lvTradeLineOrderLog.SelectedItems(0).Text.Split(";")(0)
                    If newsID_ <> "" Then
                        newsId = New clsNewsID
                        newsId.NewsID = newsID_
                        oListOfReadMsg.ListOfReadMsg.Add(newsId)
                        oListOfReadMsg.Save(strXMLPath)
                    End If

                    lvTradeLineOrderLog.SelectedItems(0).SubItems(0).Tag = 1
                    lvTradeLineOrderLog.Invalidate(lvTradeLineOrderLog.SelectedItems(0).SubItems(0).Bounds)

                    RaiseEvent ItemDoubleClickBCS(lvTradeLineOrderLog.SelectedItems(0).Text, lvTradeLineOrderLog.SelectedItems(0).Tag)
                End If
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & _
                          System.Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub

    Private Sub lvBCSNews_DrawColumnHeader(ByVal sender As Object, _
                     ByVal e As System.Windows.Forms.DrawListViewColumnHeaderEventArgs) Handles lvBCSNews.DrawColumnHeader

        ' Headers keep the system look, and only the cells are custom drawn.
        e.DrawDefault = True
    End Sub

    ''' <summary>
    ''' The first subitem, which is the item itself, is drawn by default. Every other cell is
    ''' painted by hand with a read/unread icon followed by its text.
    ''' </summary>
    Private Sub lvBCSNews_DrawSubItem(ByVal sender As Object, _
                   ByVal e As System.Windows.Forms.DrawListViewSubItemEventArgs) Handles lvBCSNews.DrawSubItem

        If e.Item.SubItems(0) IsNot e.SubItem Then
            e.DrawDefault = False
            e.DrawBackground()

            ' The highlight is painted only while the list has focus. Unfocused selected rows get
            ' just the normal background.
            If (lvBCSNews.Focused AndAlso e.Item.Selected) Then
                Dim br As New SolidBrush(HighLightColor)
                e.Graphics.FillRectangle(br, e.SubItem.Bounds)

                ' A row counts as unread when its flag is Nothing or the string "0". The Integer 1
                ' set by the open handlers is neither, so opened rows get image 10 and unread rows
                ' get image 11.
                If (e.Item.SubItems(0).Tag Is Nothing) OrElse (TypeOf (e.Item.SubItems(0).Tag) Is String AndAlso e.Item.SubItems(0).Tag.ToString = "0") Then
                    e.Graphics.DrawImage(ImageList2.Images(11), e.SubItem.Bounds.Location)
                Else
                    e.Graphics.DrawImage(ImageList2.Images(10), e.SubItem.Bounds.Location)
                End If

                ' The text is shifted right by the width of image 10 so it starts just after the
                ' icon.
                e.Graphics.DrawString(e.SubItem.Text, e.SubItem.Font, New SolidBrush(e.SubItem.ForeColor), e.SubItem.Bounds.Location.X + ImageList2.Images(10).Width, e.SubItem.Bounds.Location.Y)
            Else
                If (e.Item.SubItems(0).Tag Is Nothing) OrElse (TypeOf (e.Item.SubItems(0).Tag) Is String AndAlso e.Item.SubItems(0).Tag.ToString = "0") Then
                    e.Graphics.DrawImage(ImageList2.Images(11), e.SubItem.Bounds.Location)
                Else
                    e.Graphics.DrawImage(ImageList2.Images(10), e.SubItem.Bounds.Location)
                End If

                e.Graphics.DrawString(e.SubItem.Text, e.SubItem.Font, New SolidBrush(e.SubItem.ForeColor), e.SubItem.Bounds.Location.X + ImageList2.Images(10).Width, e.SubItem.Bounds.Location.Y)
            End If

        Else
            e.DrawDefault = True
        End If
    End Sub

    ''' <summary>
    ''' Hands the list to a new `BackgroundWorker`. Each call creates its own worker, which disposes
    ''' of itself when it completes.
    ''' </summary>
    Public Sub InitializeTradeLineOrder(oTempListOfMsg As List(Of NewsBarTradeLineItem))
        Try
            Dim bgInitializeTradeLineOrder As New BackgroundWorker
            AddHandler bgInitializeTradeLineOrder.DoWork, AddressOf bgInitializeTradeLineOrder_DoWork
            AddHandler bgInitializeTradeLineOrder.RunWorkerCompleted, AddressOf bgInitializeTradeLineOrder_RunWorkerCompleted
            bgInitializeTradeLineOrder.RunWorkerAsync(oTempListOfMsg)

        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & _
             System.Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub

    Private Sub bgInitializeTradeLineOrder_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        Dim otmpList As List(Of NewsBarTradeLineItem) = Nothing

        Try
            otmpList = CType(e.Argument, List(Of NewsBarTradeLineItem))

            ' `DoWork` runs on a pool thread, so the rebuild is invoked onto the control's thread.
            ' `Invoke` blocks the worker until the list view has been repopulated.
            If Me.InvokeRequired Then
                Dim d As New InitializeTradeLineOrderHandler(AddressOf InitializeTradeLineOrderProcess)
                Me.Invoke(d, New Object() {otmpList})
            Else
                InitializeTradeLineOrderProcess(otmpList)
            End If

        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & _
             System.Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Replaces the contents of `oListOfMsgs` with a copy of the incoming items, sorts them newest
    ''' first, and then redraws the log from `oListOfMsgs`.
    ''' </summary>
    Private Sub InitializeTradeLineOrderProcess(oTempListOfMsg As List(Of NewsBarTradeLineItem))
        Try
            oListOfMsgs.Clear()
            oListOfMsgs.AddRange(oTempListOfMsg.ToArray)
            oListOfMsgs.Sort(AddressOf SortNewsBcsByTimestampDesc)

            InitializeTradeLineOrderMessageProcess()

        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & _
             System.Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub

    Private Sub bgInitializeTradeLineOrder_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        Try

            ' The `sender` is the worker created in `InitializeTradeLineOrder`. Disposing it here
            ' ends its life once the rebuild has finished.
            Dim ow As BackgroundWorker = CType(sender, BackgroundWorker)
            ow.Dispose()
            sender = Nothing

        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & _
             System.Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Comparison for `List.Sort`. Undated items sort before dated ones. Dated items go newest
    ''' first, and equal dates fall back to comparing the raw timestamp strings.
    ''' </summary>
    Private Function SortNewsBcsByTimestampDesc(ByVal y As NewsBarTradeLineItem, ByVal x As NewsBarTradeLineItem) As Integer
        Dim dateX As Date = New Date
        Dim dateY As Date = New Date

        If IsDate(y.timestamp) Then
            dateX = Date.Parse(y.timestamp)
        Else
            dateX = New Date
        End If

        If IsDate(x.timestamp) Then
            dateY = Date.Parse(x.timestamp)
        Else
            dateY = New Date
        End If

        ' `New Date` acts as the "no date" marker. With `y` undated and `x` dated, the function
        ' returns -1, so `y` goes first.
        If dateX = New Date AndAlso dateY <> New Date Then
            Return -1
        End If

        If dateX <> New Date AndAlso dateY = New Date Then
            Return 1
        End If

        ' The operands are reversed to give a descending order. For example, with `y` = "10:30"
        ' and `x` = "09:15", this compares 09:15 to 10:30, which gives -1, so the later `y` is
        ' placed first.
        Dim result = dateY.CompareTo(dateX)

        If result <> 0 Then
            Return result
        End If

        Return x.timestamp.CompareTo(y.timestamp)
    End Function

    ''' <summary>
    ''' Clears and refills the trade-line log from the sorted `oListOfMsgs`. Each row's Tag holds
    ''' its `NewsBarTradeLineItem`.
    ''' </summary>
    Private Sub InitializeTradeLineOrderMessageProcess()
        Dim imgidx As Integer = 0
        Dim strDateTime As String = ""

        Try
            lvTradeLineOrderLog.SuspendLayout()
            lvTradeLineOrderLog.Items.Clear()

            imgidx = 0
            strDateTime = ""

            For Each tl_item In oListOfMsgs
                imgidx = tl_item.img_idx
                strDateTime = ""
                Try
                    ' Items from an earlier day than `CurrentDate` get the date and time, and
                    ' same-day items get only the time. If parsing fails here, the catch retries
                    ' with the time alone when `IsDate` accepts the value.
                    If DateDiff(DateInterval.Day, CDate(tl_item.timestamp).Date, CDate(CurrentDate).Date) > 0 Then
                        strDateTime = CDate(tl_item.timestamp).ToString("dd/MM/yy") + " " + CDate(tl_item.timestamp).ToString("HH:mm")
                    Else
                        strDateTime = CDate(tl_item.timestamp).ToString("HH:mm")
                    End If
                Catch ex As Exception
                    If IsDate(tl_item.timestamp) Then strDateTime = CDate(tl_item.timestamp).ToString("HH:mm")
                End Try

                ' The key "TRADE_LINE_ORDER_<id>;" is the text the open handlers split on the
                ' semicolon to recover the ID.
                ListViewMakeRowBCS(lvTradeLineOrderLog, imgidx, "TRADE_LINE_ORDER_" & tl_item.id & ";", _
                                   New String() {tl_item.title}).Tag = tl_item
            Next

            If (lvTradeLineOrderLog.Items.Count = 0) Then
                ' Adds a placeholder when there is no data. Its empty text means the open handlers
                ' ignore it.
                ListViewMakeRow(lvTradeLineOrderLog, -1, "", "No Information...")
            End If

            lvTradeLineOrderLog.ResumeLayout(False)

        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & _
             System.Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try

    End Sub

    ''' <summary>
    ''' Fills `oitem.title` from the status template in `dictTradeLineStatus` and returns the same
    ''' object. If the timestamp cannot be converted, the exception reaches the outer catch and the
    ''' title is left unchanged.
    ''' </summary>
    Public Function InitializeTradeLineOrderTitle(ByRef oitem As NewsBarTradeLineItem) As NewsBarTradeLineItem
        Dim tl_Str As String = ""
        Dim new_title As String = ""
        Dim strDateTime As String = ""

        Try
            ' Only "B" maps to BUY. Any other value, including Nothing, gives SELL.
            If oitem.side = "B" Then
                tl_Str = "BUY"
            Else
                tl_Str = "SELL"
            End If

            If dictTradeLineStatus.ContainsKey(oitem.status) Then
                Try
                    If DateDiff(DateInterval.Day, CDate(oitem.timestamp).Date, CDate(CurrentDate).Date) > 0 Then
                        strDateTime = CDate(oitem.timestamp).ToString("dd/MM/yy") + " " + CDate(oitem.timestamp).ToString("HH:mm")
                    Else
                        strDateTime = CDate(oitem.timestamp).ToString("HH:mm")
                    End If
                Catch ex As Exception
                    strDateTime = CDate(oitem.timestamp).ToString("HH:mm")
                End Try

                ' Placeholders in the template are replaced one at a time. For example, "{$SIDE}
                ' {$SYMBOL}" with side "B" and symbol "ABC" becomes "BUY ABC".
                new_title = dictTradeLineStatus(oitem.status).cmd
                new_title = new_title.Replace("{$SIDE}", tl_Str)
                new_title = new_title.Replace("{$SYMBOL}", oitem.symbol)
                new_title = new_title.Replace("{$TIMESTAMP}", CDate(oitem.timestamp).ToString("dd/MM/yyyy HH:mm:ss"))

            Else
                ' An unknown status still produces a visible row, carrying this fixed text in
                ' place of a title.
                new_title = "NOT FOUND MASTER DATA TRADE LINE ORDER STATUS !"

            End If

            oitem.title = new_title

        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & _
           System.Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
        Return oitem
    End Function

    ''' <summary>
    ''' The title is built on the caller's thread. Only the list view insert is marshalled to the UI
    ''' thread.
    ''' </summary>
    Public Sub AddTradeLineOrder(ByRef oitem As NewsBarTradeLineItem)
        Try
            InitializeTradeLineOrderTitle(oitem)

            If Me.InvokeRequired Then
                Dim d As New AddTradeLineOrderHandler(AddressOf AddTradeLineOrderProcess)
                Me.Invoke(d, New Object() {oitem})
            Else
                AddTradeLineOrderProcess(oitem)
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & _
             System.Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Inserts one order into the trade-line log under the same key format used by the full
    ''' rebuild.
    ''' </summary>
    Private Sub AddTradeLineOrderProcess(oitem As NewsBarTradeLineItem)
        Dim zeroIndex As Integer = -1
        Dim strKey As String = ""
        Dim new_title As String = ""

        Try
            strKey = "TRADE_LINE_ORDER_" & oitem.id & ";"
            new_title = oitem.title

            Dim itm As ListViewItem = Nothing
            ' In flash mode, the row gets the configured background colour and a timer that calls
            ' `clsFlashActive.ActiveFlash` every `m_FlashInterval`. `System.Timers.Timer` raises
            ' `Elapsed` on a pool thread, not the UI thread.
            If m_Flash = True Then
                itm = ListViewDataIn(lvTradeLineOrderLog, zeroIndex, strKey, new_title, oitem)
                itm.BackColor = m_BgColor
                '//Initialize the List Item to flash
                Dim oActiveFlash As New clsFlashActive(itm, BgColor, FlashColor)
                Dim aTimer As New Timers.Timer
                AddHandler aTimer.Elapsed, AddressOf oActiveFlash.ActiveFlash
                '//turn it on
                aTimer.Interval = m_FlashInterval
                aTimer.Enabled = True
            Else
                ' Without flashing, the key is passed first and the Tag is then replaced by the
                ' item, so in both branches the row's Tag ends up as the `NewsBarTradeLineItem`.
                itm = ListViewDataIn(lvTradeLineOrderLog, zeroIndex, strKey, new_title, strKey)
                itm.Tag = oitem
            End If
            lvTradeLineOrderLog.ResumeLayout(True)

        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & _
             System.Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Each "&amp;" token becomes the character shown beside it, and "&amp;nbsp;" becomes a space.
    ''' The replacements run in the order listed.
    ''' </summary>
    Private Function DecodeBCS(ByVal Value As String) As String
        Dim aMsg As String = ""

        aMsg = Replace(Value, "&166", "|")
        aMsg = Replace(aMsg, "&59", ";")
        aMsg = Replace(aMsg, "&44", ",")
        aMsg = Replace(aMsg, "&39", "'")
        aMsg = Replace(aMsg, "&34", """")
        aMsg = Replace(aMsg, "&58", ":")
        aMsg = Replace(aMsg, "&35", "#")
        aMsg = Replace(aMsg, "&nbsp;", " ")

        Return aMsg
    End Function

End Class
