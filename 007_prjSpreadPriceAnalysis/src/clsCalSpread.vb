''' <summary>
''' Tracks how many price steps each symbol's live last price has moved away from a stored baseline
''' price, and logs symbols that reach configured step counts into one of three grids drawn on a
''' shared picture box. Baselines and last quotes are seeded by AddSymbols or UpdateLastPrice. Each
''' incoming LE message then goes through DataIn, which builds a clsSymbol, applies the exclusion
''' filters, sets the tick arrow, and asks CountSpread for the step count; CountSpread relies on the
''' band table that CheckSpread parses from strItem. A count equal to DiffLeft, DiffCenter or
''' DiffRight routes the symbol to AddLeftDiff, AddCenterDiff or AddRightDiff, which bump a per-grid
''' hit counter and write a row in waterfall or replace mode, while a count of zero goes to
''' ZeroCase. DataIn sets the shared dblStart field just before calling a row writer, which reads it
''' for the bracketed baseline, and most methods pass exceptions to DetectErrorMsg instead of
''' rethrowing.
''' </summary>
Public Class clsCalSpread
#Region "Globle Variables"
    ''' <summary>
    ''' Drawing surface; GetDC uses its window handle to create the Graphics that every grid shares.
    ''' </summary>
    Private PictureBox As PictureBox
    ''' <summary>
    ''' Result grids for the DiffLeft, DiffCenter and DiffRight step counts, written by AddLeftDiff,
    ''' AddCenterDiff and AddRightDiff respectively.
    ''' </summary>
    Private oGridLeft, oGridCenter, oGridRight As clsGridList.clsGridList
    ''' <summary>
    ''' Three header grids (indexes 0 to 2) that receive the same Graphics as the result grids but
    ''' are not otherwise written in this class.
    ''' </summary>
    Private oGridHead(2) As clsGridList.clsGridList
    ''' <summary>
    ''' Graphics created from the picture box handle and assigned to every grid; GetDC disposes and
    ''' replaces it.
    ''' </summary>
    Private gDC As Graphics

    ''' <summary>
    ''' Band table, one entry per band in the form min;max;spread. DataIn ignores messages while it
    ''' is Nothing, and CheckSpread parses it only on its first use.
    ''' </summary>
    Public strItem() As String
    ''' <summary>
    ''' Next row to write in REPLACE mode for each grid; rows run from 2 up to the grid's Rows value
    ''' and then wrap back to 2.
    ''' </summary>
    Public intRowLeftExpand As Integer = 2
    Public intRowCenterExpand As Integer = 2
    Public intRowRightExpand As Integer = 2
    ''' <summary>
    ''' Row last highlighted in REPLACE mode, so the next write can restore its background before
    ''' highlighting the new row. Starts at 0.
    ''' </summary>
    Private intORowLeftExpand As Integer
    Private intORowCenterExpand As Integer
    Private intORowRightExpand As Integer
    ''' <summary>
    ''' Owning control; supplies the load flag, exclusion switches, step targets, display mode,
    ''' FlagDo, ContinueCount and colours.
    ''' </summary>
    Private wcSpreadPrice As wcSpreadPriceAnalysis = Nothing

    ''' <summary>
    ''' Baseline price per symbol that step counts are measured from, keyed by the symbol text
    ''' exactly as received or decoded.
    ''' </summary>
    Public oStartSymbols As New Dictionary(Of String, clsSymbol)
    ''' <summary>
    ''' Most recent quote per symbol. DataIn adds an entry together with the baseline on first
    ''' sighting and afterwards only replaces existing entries.
    ''' </summary>
    Public oLastSymbols As New Dictionary(Of String, clsSymbol)
    ''' <summary>
    ''' Hit counters per symbol for each grid; the stored object's No field holds how many times the
    ''' symbol reached that grid's step count since the last reset.
    ''' </summary>
    Public oCountLeft As New Dictionary(Of String, clsSymbol)
    Public oCountCenter As New Dictionary(Of String, clsSymbol)
    Public oCountRight As New Dictionary(Of String, clsSymbol)
    ''' <summary>
    ''' Previous tick per trimmed symbol, used only to choose the up or down arrow for the next
    ''' tick; cleared by UpdateLastPrice.
    ''' </summary>
    Public dictArrow As New Dictionary(Of String, clsSymbol)


    ''' <summary>
    ''' Baseline price of the symbol being handled, set by DataIn just before a row writer is called
    ''' and reset to 0 afterwards.
    ''' </summary>
    Private dblStart As Double

    ''' <summary>
    ''' Parser for the incoming broadcast text; holds the fields of the most recent message between
    ''' the DataInMsg call and the GetValue calls.
    ''' </summary>
    Dim oMsg As New OnlineAsset.Libraries.BroadcastMsg.Message
    ''' <summary>
    ''' Parsed form of strItem, built lazily by CheckSpread and kept for the life of this instance.
    ''' </summary>
    Private oListSpreadInfo As List(Of clsSpread)
#End Region
#Region "Class API"
    ''' <summary>
    ''' Stores the owning control, the three result grids, the picture box and the three header
    ''' grids, then calls GetDC so all of them share one Graphics. A null grid raises inside GetDC,
    ''' which logs it and leaves the grids after it in assignment order without a Graphics.
    ''' </summary>
    Public Sub New(ByRef wcSpread As wcSpreadPriceAnalysis, ByRef GridLeft As clsGridList.clsGridList, ByVal GridCenter As clsGridList.clsGridList, ByVal GridRight As clsGridList.clsGridList, ByRef Picturebox1 As PictureBox, ByRef oGrid1 As clsGridList.clsGridList, ByRef oGrid2 As clsGridList.clsGridList, ByRef oGrid3 As clsGridList.clsGridList)

        Try
            wcSpreadPrice = wcSpread
            PictureBox = Picturebox1
            oGridLeft = GridLeft
            oGridCenter = GridCenter
            oGridRight = GridRight
            oGridHead(0) = oGrid1
            oGridHead(1) = oGrid2
            oGridHead(2) = oGrid3
            GetDC()
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString() + ", " + System.Reflection.MethodBase.GetCurrentMethod().ToString(), ex, "")
        End Try

    End Sub

    ''' <summary>
    ''' Disposes any previous Graphics before creating a new one from the picture box handle, so
    ''' only one is held at a time, then hands that same instance to all six grids. The Graphics is
    ''' bound to the handle it was created from, so calling this again rebinds every grid after the
    ''' handle changes.
    ''' </summary>
    Public Sub GetDC()
        Try
            If gDC IsNot Nothing Then gDC.Dispose()
            gDC = Graphics.FromHwnd(PictureBox.Handle)
            oGridLeft.gDC = gDC
            oGridCenter.gDC = gDC
            oGridRight.gDC = gDC
            For irowIndex As Byte = 0 To 2
                oGridHead(irowIndex).gDC = gDC
            Next
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString() + ", " + System.Reflection.MethodBase.GetCurrentMethod().ToString(), ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Entry point for each broadcast message. Only non-empty LE messages that arrive after the
    ''' band table is set and the control is loaded go further. The first message for a symbol only
    ''' records its baseline; later ones become a step count against that baseline and are routed to
    ''' a grid or to ZeroCase.
    ''' </summary>
    Public Sub DataIn(ByVal Text As String)
        ' Parsing happens before any filter, so oMsg always reflects the latest text, even for
        ' messages that are then ignored.
        oMsg.DataInMsg(Text)
        If Text <> "" Then
            If strItem Is Nothing Then Exit Sub
            If wcSpreadPrice.bLoaded = False Then Exit Sub
            If oMsg.MsgType <> "LE" Then Exit Sub
            Dim clsNew As New clsSymbol
            Try
                With clsNew
                    .Symbol = oMsg.GetValue(oMsg.SET_LE.SYMBOL)
                    .Last = ChkVal(oMsg.GetValue(oMsg.SET_LE.LAST))
                    .Prev = ChkVal(oMsg.GetValue(oMsg.SET_LE.PREVIOUS))

                    .Arrow = ""
                    .ColorArrow = frmMainAppRef.NoChgColor

                    ' Ceiling and floor are read by position counted back from the last field
                    ' rather than by a named index. A zero ceiling becomes 99999 and a zero floor
                    ' -0.001, so the row writers' ceiling and floor colour tests compare against
                    ' these values instead of zero.
                    .Ceiling = ChkVal(oMsg.GetValue(oMsg.GetFieldCount() - 3))
                    If .Ceiling = 0 Then .Ceiling = 99999
                    .Floor = ChkVal(oMsg.GetValue(oMsg.GetFieldCount() - 2))
                    If .Floor = 0 Then .Floor = -0.001

                    .Chg = ChkVal(oMsg.GetValue(oMsg.SET_LE.CHANGE))

                    .IPO = ChkVal(oMsg.GetValue(oMsg.GetFieldCount() - 7))
                    ' Change is recomputed when there is no previous close: with neither previous
                    ' close nor IPO price it is 0, and with only an IPO price it is measured from
                    ' that price, e.g. IPO 10.00 and last 12.50 give 2.50.
                    If .Prev = 0 And .IPO = 0 Then
                        .Chg = 0
                    ElseIf .Prev = 0 And .IPO <> 0 Then
                        .Chg = .Last - .IPO
                    End If

                End With

                ' Excluded categories are dropped before any state is touched, so excluded symbols
                ' get no arrow history, baseline, counts or rows.
                If wcSpreadPrice.ExcludeDW = True AndAlso frmMainAppRef.oSymbolsDW.Contains(clsNew.Symbol) = True Then Exit Sub
                If wcSpreadPrice.ExcludeDR = True AndAlso frmMainAppRef.oSymbolsDR.Contains(clsNew.Symbol) = True Then Exit Sub
                If wcSpreadPrice.ExcludeW = True AndAlso frmMainAppRef.oSymbolsW.Contains(clsNew.Symbol) = True Then Exit Sub
                If wcSpreadPrice.ExcludeETF = True AndAlso frmMainAppRef.oSymbolsETF.Contains(clsNew.Symbol) = True Then Exit Sub

                ' The arrow shows direction against the previous tick of the same trimmed symbol,
                ' e.g. previous 10.20 and new 10.30 give the up arrow and up colour. The new quote
                ' then replaces the stored one. The first tick of a symbol is stored with no
                ' arrow.
                If dictArrow IsNot Nothing AndAlso dictArrow.ContainsKey(clsNew.Symbol.Trim()) Then
                    Dim oSpot As New clsSymbol
                    oSpot = dictArrow(clsNew.Symbol.Trim())
                    If clsNew.Last > oSpot.Last Then
                        clsNew.Arrow = "&arrowup;"
                        clsNew.ColorArrow = frmMainAppRef.UpColor
                    ElseIf clsNew.Last < oSpot.Last Then
                        clsNew.Arrow = "&arrowdown;"
                        clsNew.ColorArrow = frmMainAppRef.DownColor
                    Else
                        clsNew.Arrow = ""
                        clsNew.ColorArrow = frmMainAppRef.NoChgColor
                    End If
                    dictArrow(clsNew.Symbol.Trim()) = clsNew
                    oSpot = Nothing
                Else
                    dictArrow.Add(clsNew.Symbol.Trim(), clsNew)
                End If


                ' On first sighting the same object becomes both baseline and last quote and
                ' nothing is drawn; step counting starts with the next message for that symbol.
                Dim strSymbol As String = oMsg.GetValue(oMsg.SET_LE.SYMBOL)
                If oStartSymbols.ContainsKey(strSymbol) = False Then
                    oStartSymbols.Add(strSymbol, clsNew)
                    oLastSymbols.Add(strSymbol, clsNew)
                    Exit Sub
                End If
                ' The baseline is not changed here, so each count is measured from the seeded or
                ' first price, not from the previous tick.
                Dim oCurrent As clsSymbol = oStartSymbols.Item(strSymbol)
                dblStart = oCurrent.Last
                Dim intTotalDiff As Integer = CountSpread(oCurrent.Last, clsNew.Last)
                ' Cases are tested in order, so if two step targets are equal only the first grid
                ' receives the symbol, and a target of 0 takes precedence over ZeroCase. A count
                ' matching no case changes only the last quote. Only the grid cases refresh the
                ' picture box.
                Select Case intTotalDiff
                    Case wcSpreadPrice.DiffLeft
                        AddLeftDiff(clsNew)
                        wcSpreadPrice.RefreshPictureBox1()
                    Case wcSpreadPrice.DiffCenter
                        AddCenterDiff(clsNew)
                        wcSpreadPrice.RefreshPictureBox1()
                    Case wcSpreadPrice.DiffRight
                        AddRightDiff(clsNew)
                        wcSpreadPrice.RefreshPictureBox1()
                    Case 0
                        ZeroCase(clsNew)
                End Select
                ' Assigning Nothing to a Double sets it to 0, so no earlier baseline lingers into
                ' the next call.
                dblStart = Nothing
                If oLastSymbols.ContainsKey(strSymbol) = True Then oLastSymbols.Item(strSymbol) = clsNew
                oCurrent = Nothing
            Catch ex As Exception
                DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString() + ", " + System.Reflection.MethodBase.GetCurrentMethod().ToString(), ex, "")
            Finally
                clsNew = Nothing
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Runs whenever CountSpread returns 0, which also happens when the move is under one step or
    ''' the price lies in no band, not only when the price is back at its baseline. Unless
    ''' ContinueCount is set it zeroes the symbol's counters in all three grids, so its next hit on
    ''' a grid shows 1 again. Rows already drawn are left as they are.
    ''' </summary>
    Private Sub ZeroCase(ByVal oSymbol As clsSymbol)
        Try
            If wcSpreadPrice.ContinueCount = True Then Exit Sub    'set as continue count so don't reset the number of times.
            If oCountLeft.ContainsKey(oSymbol.Symbol) Then
                oCountLeft(oSymbol.Symbol).No = 0
            End If
            If oCountCenter.ContainsKey(oSymbol.Symbol) Then
                oCountCenter(oSymbol.Symbol).No = 0
            End If
            If oCountRight.ContainsKey(oSymbol.Symbol) Then
                oCountRight(oSymbol.Symbol).No = 0
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString() + ", " + System.Reflection.MethodBase.GetCurrentMethod().ToString(), ex, "")
        Finally
            oSymbol = Nothing
        End Try
    End Sub


    ''' <summary>
    ''' Reseeds both the baseline and last-quote maps from entries of the form symbol;price
    ''' separated by a pipe. Symbol text goes through oEncryptDecrypt.Decode and the decoded name is
    ''' the key. Baseline and last quote get separate objects. Empty input leaves both maps empty;
    ''' entries with an empty symbol or an already-seen symbol are skipped.
    ''' </summary>
    Public Sub AddSymbols(ByVal strSymbol As String)
        Try
            oStartSymbols.Clear()
            oLastSymbols.Clear()
            If strSymbol = "" Then Exit Sub
            Dim strTmpSymbol() As String = Split(strSymbol, "|")
            Dim intIncrease As Integer = 0
            Dim strSymbolPrice() As String
            For intIncrease = 0 To strTmpSymbol.Length - 1
                strSymbolPrice = Split(strTmpSymbol(intIncrease), ";")
                If strSymbolPrice(0) = "" Then Continue For
                If oStartSymbols.ContainsKey(frmMainAppRef.oEncryptDecrypt.Decode(strSymbolPrice(0))) = True Then Continue For
                Dim clsSymbol As New clsSymbol
                clsSymbol.Symbol = frmMainAppRef.oEncryptDecrypt.Decode(strSymbolPrice(0))
                ' An entry with no semicolon raises here on the missing price; the exception is
                ' logged and ends the loop, so only the entries before it are loaded.
                clsSymbol.Last = ChkVal(strSymbolPrice(1))
                oStartSymbols.Add(clsSymbol.Symbol, clsSymbol)
                clsSymbol = Nothing

                clsSymbol = New clsSymbol
                clsSymbol.Symbol = frmMainAppRef.oEncryptDecrypt.Decode(strSymbolPrice(0))
                clsSymbol.Last = ChkVal(strSymbolPrice(1))
                oLastSymbols.Add(clsSymbol.Symbol, clsSymbol)
                clsSymbol = Nothing
            Next
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString() + ", " + System.Reflection.MethodBase.GetCurrentMethod().ToString(), ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Copies every last quote into the baseline map, sharing the same objects, so step counts are
    ''' next measured from those prices. Dictionary.Add raises on a key oStartSymbols already holds;
    ''' that is logged and stops the copy at that entry.
    ''' </summary>
    Public Sub TransFromLastToStart()
        Try
            For Each Group As clsSymbol In oLastSymbols.Values
                oStartSymbols.Add(Group.Symbol, Group)
            Next
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString() + ", " + System.Reflection.MethodBase.GetCurrentMethod().ToString(), ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Reloads only the last-quote map, from the same pipe and semicolon format as AddSymbols, but
    ''' keys by the trimmed symbol text without decoding. It also clears the arrow history, so each
    ''' symbol's next tick is shown with no arrow. Baselines and hit counters are untouched.
    ''' </summary>
    Public Sub UpdateLastPrice(ByVal strSymbol As String)

        Try
            dictArrow.Clear()
            oLastSymbols.Clear()
            If strSymbol = "" Then Exit Sub
            Dim strTmpSymbol() As String = Split(strSymbol, "|")
            Dim intIncrease As Integer = 0
            Dim strSymbolPrice() As String
            For intIncrease = 0 To strTmpSymbol.Length - 1
                strSymbolPrice = Split(strTmpSymbol(intIncrease), ";")
                If strSymbolPrice(0) = "" Then Continue For
                If oLastSymbols.ContainsKey(strSymbolPrice(0)) = True Then Continue For
                Dim clsSymbol As New clsSymbol
                clsSymbol.Symbol = Trim(strSymbolPrice(0))
                clsSymbol.Last = ChkVal(strSymbolPrice(1))
                oLastSymbols.Add(clsSymbol.Symbol, clsSymbol)
            Next
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString() + ", " + System.Reflection.MethodBase.GetCurrentMethod().ToString(), ex, "")
        End Try
    End Sub
#End Region
#Region "Private Sub"
   
    ''' <summary>
    ''' Returns the number of price steps between the baseline sLast and the new price nLast. Equal
    ''' prices, a zero step for the new price, or a move smaller than one step give 0. With the same
    ''' step size on both sides the distance is divided by that step; across bands the steps from
    ''' each price to its band edge are added. The Double result is rounded, not truncated, when
    ''' assigned to the Integer Total.
    ''' </summary>
    Private Function CountSpread(ByVal sLast As Double, ByVal nLast As Double) As Integer
        Dim Total As Integer
        Dim clsSpread1, clsSpread2 As strSpread
        Try
            ' Exit Try skips the counting and falls through to return Total, which is still 0.
            If sLast = nLast Then Exit Try
            clsSpread1 = CheckSpread(sLast)
            clsSpread2 = CheckSpread(nLast)
            ' Same step size: e.g. with a band from 10 to 25 and step 0.10, 10.00 to 10.30 gives
            ' 0.30 / 0.10, rounded to 3. Both sides of the minimum-step test are rounded to two
            ' decimals first, so a distance such as 0.0999999 still counts as a full 0.10 step.
            If clsSpread1.nSpread = clsSpread2.nSpread Then
                Dim intDiff As Double = Math.Abs(sLast - nLast)
                If CDbl(Format(intDiff, "###0.00")) >= CDbl(Format(clsSpread2.nSpread, "###0.00")) Then
                    If clsSpread1.nSpread <> 0 Then Total = intDiff / clsSpread1.nSpread
                End If
            ElseIf CDbl(Format(clsSpread2.nNumber, "###0.00")) > CDbl(Format(clsSpread1.nNumber, "###0.00")) Then
                Dim dblTotalPart1, dblTotalPart2 As Double
                ' A zero step for the new price makes Exit Function return the function's default
                ' value of 0.
                If clsSpread2.nSpread = 0 Then Exit Function
                dblTotalPart1 = (clsSpread2.nNumber - clsSpread2.nMin) / clsSpread2.nSpread
                dblTotalPart2 = (clsSpread1.nMax - clsSpread1.nNumber) / clsSpread1.nSpread
                Total = dblTotalPart1 + dblTotalPart2
            ElseIf CDbl(Format(clsSpread1.nNumber, "###0.00")) > CDbl(Format(clsSpread2.nNumber, "###0.00")) Then
                Dim dblTotalPart1, dblTotalPart2 As Double
                If clsSpread2.nSpread = 0 Then Exit Function
                dblTotalPart1 = (clsSpread2.nMax - clsSpread2.nNumber) / clsSpread2.nSpread
                dblTotalPart2 = (clsSpread1.nNumber - clsSpread1.nMin) / clsSpread1.nSpread
                Total = dblTotalPart1 + dblTotalPart2
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString() + ", " + System.Reflection.MethodBase.GetCurrentMethod().ToString(), ex, "")
            Return ""
        Finally
            clsSpread1 = Nothing
            clsSpread2 = Nothing
        End Try
        Return Total
    End Function
    ''' <summary>
    ''' Finds the band containing dblLast and returns its step, bounds and the price itself. Bands
    ''' match as Min &lt;= price &lt; Max and the first match in strItem order wins, so a price
    ''' exactly on a shared boundary belongs to the upper band. A price in no band, or a Nothing
    ''' strItem, yields a new strSpread with no fields set by this method.
    ''' </summary>
    Private Function CheckSpread(ByVal dblLast As Double) As Object
        Dim clsSpread As New strSpread
        Dim spl() As String
        Try
            If strItem Is Nothing = True Then Exit Try
            ' The table is parsed only once, so later changes to strItem do not reach this
            ' instance's cached list. Each entry's fields are taken as min, max and step in that
            ' order and converted implicitly from text.
            If oListSpreadInfo Is Nothing Then
                oListSpreadInfo = New List(Of clsSpread)
                For i As Integer = 0 To strItem.Length - 1
                    spl = Split(strItem(i), ";")
                    Dim oSpreadInfo As New clsSpread
                    oSpreadInfo.Max = spl(1)
                    oSpreadInfo.Min = spl(0)
                    oSpreadInfo.Spread = spl(2)
                    oListSpreadInfo.Add(oSpreadInfo)
                Next
            End If
            clsSpread = New strSpread
            For Each oSpr As clsSpread In oListSpreadInfo
                With oSpr
                    If dblLast < .Max AndAlso dblLast >= .Min Then
                        clsSpread.nSpread = oSpr.Spread
                        clsSpread.nMax = oSpr.Max
                        clsSpread.nMin = oSpr.Min
                        clsSpread.nNumber = dblLast
                        Exit For
                    End If
                End With
            Next
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString() + ", " + System.Reflection.MethodBase.GetCurrentMethod().ToString(), ex, "")
            Return 0
        Finally
            Erase spl
        End Try
        Return clsSpread
    End Function

    ''' <summary>
    ''' Records that a symbol reached the DiffCenter step count and draws it in the center grid. The
    ''' hit counter is updated even when FlagDo is off, so drawing can pause without losing counts.
    ''' Columns: 1 arrow, 2 symbol with baseline in brackets, 3 last, 4 change or N/A, 5 hit count,
    ''' 6 previous close, 7 ceiling, 8 floor; only columns 1 to 5 get colours for the new row.
    ''' </summary>
    Private Sub AddCenterDiff(ByVal oSymbol As clsSymbol)
        Try
            Dim intCount As Integer
            Dim colorLast, colorChg As Color
            With oSymbol
                ' The first hit stores this quote object with No = 1; later hits only increment No
                ' on that first stored object, whose other fields keep the first hit's values.
                If oCountCenter.ContainsKey(.Symbol) = False Then
                    intCount = 1
                    oSymbol.No = intCount
                    oCountCenter.Add(.Symbol, oSymbol)
                Else
                    intCount = oCountCenter.Item(.Symbol).No + 1
                    oCountCenter.Item(.Symbol).No = intCount
                End If

                ' Colour priority for the price cells: no-change when there is no price or no
                ' reference price, then ceiling, then floor, then up or down by the sign of the
                ' change. The change cell always follows the sign of the change.
                If .Last = 0 OrElse (.Prev = 0 AndAlso .IPO = 0) Then
                    colorLast = wcSpreadPrice.NoChgColor
                ElseIf .Ceiling = .Last Then
                    colorLast = wcSpreadPrice.CeilingColor
                ElseIf .Floor = .Last Then
                    colorLast = wcSpreadPrice.FloorColor
                Else
                    colorLast = GetCompareColor(0, .Chg)
                End If
                colorChg = GetCompareColor(0, .Chg)
            End With

            If wcSpreadPrice.FlagDo = False Then Exit Try

            Select Case wcSpreadPrice.DisplayMode
                Case enumDisplayMode.WATERFALL
                    With oSymbol
                        Dim i As Single, j As Byte
                        ' Rows are copied down starting from the bottom, so each row is read
                        ' before it is overwritten; the bottom row's content is discarded and row
                        ' 2 becomes the newest entry.
                        For i = oGridCenter.Rows To 3 Step -1
                            For j = 1 To 8
                                oGridCenter.TextMatrix(i, j) = oGridCenter.TextMatrix(i - 1, j)
                                oGridCenter.ForeColorMatrix(i, j) = oGridCenter.ForeColorMatrix(i - 1, j)
                                oGridCenter.BackColorMatrix(i, j) = oGridCenter.BackColorMatrix(i - 1, j)
                            Next
                        Next
                        oGridCenter.TextMatrix(2, 1) = .Arrow
                        oGridCenter.TextMatrix(2, 2) = " " & .Symbol & " , [" & Format(dblStart, "#,##0.00") & "]"
                        oGridCenter.TextMatrix(2, 3) = Format(.Last, "#,##0.00")
                        If .Prev = 0 AndAlso .IPO = 0 Then
                            oGridCenter.TextMatrix(2, 4) = "N/A"
                        Else
                            oGridCenter.TextMatrix(2, 4) = Format(.Chg, "#,##0.00")
                        End If
                        oGridCenter.TextMatrix(2, 5) = Format(intCount, "#,##0")
                        oGridCenter.TextMatrix(2, 6) = Format(.Prev, "#,##0.00")
                        oGridCenter.TextMatrix(2, 7) = Format(.Ceiling, "#,##0.00")
                        oGridCenter.TextMatrix(2, 8) = Format(.Floor, "#,##0.00")

                        oGridCenter.ForeColorMatrix(2, 1) = oSymbol.ColorArrow
                        oGridCenter.ForeColorMatrix(2, 2) = colorLast
                        oGridCenter.ForeColorMatrix(2, 3) = colorLast
                        oGridCenter.ForeColorMatrix(2, 4) = colorChg
                        oGridCenter.ForeColorMatrix(2, 5) = colorLast
                        For j = 1 To 5
                            oGridCenter.BackColorMatrix(2, j) = wcSpreadPrice.BgColor
                        Next
                    End With
                ' Writes at the cursor row, restores the background of the previously highlighted
                ' row, highlights this one in DimGray, then advances the cursor and blanks the row
                ' it now points to, which marks where the next write will go.
                Case enumDisplayMode.REPLACE
                    With oSymbol
                        oGridCenter.TextMatrix(intRowCenterExpand, 1) = .Arrow
                        oGridCenter.TextMatrix(intRowCenterExpand, 2) = " " & .Symbol & " , [" & Format(dblStart, "#,##0.00") & "]"
                        oGridCenter.TextMatrix(intRowCenterExpand, 3) = Format(.Last, "#,##0.00")
                        If .Prev = 0 AndAlso .IPO = 0 Then
                            oGridCenter.TextMatrix(intRowCenterExpand, 4) = "N/A"
                        Else
                            oGridCenter.TextMatrix(intRowCenterExpand, 4) = Format(.Chg, "#,##0.00")
                        End If
                        oGridCenter.TextMatrix(intRowCenterExpand, 5) = Format(intCount, "#,##0")
                        oGridCenter.TextMatrix(intRowCenterExpand, 6) = Format(.Prev, "#,##0.00")
                        oGridCenter.TextMatrix(intRowCenterExpand, 7) = Format(.Ceiling, "#,##0.00")
                        oGridCenter.TextMatrix(intRowCenterExpand, 8) = Format(.Floor, "#,##0.00")

                        oGridCenter.ForeColorMatrix(intRowCenterExpand, 1) = oSymbol.ColorArrow
                        oGridCenter.ForeColorMatrix(intRowCenterExpand, 2) = colorLast
                        oGridCenter.ForeColorMatrix(intRowCenterExpand, 3) = colorLast
                        oGridCenter.ForeColorMatrix(intRowCenterExpand, 4) = colorChg
                        oGridCenter.ForeColorMatrix(intRowCenterExpand, 5) = colorLast

                        oGridCenter.BackColorMatrix(intORowCenterExpand, 1) = wcSpreadPrice.BgColor
                        oGridCenter.BackColorMatrix(intORowCenterExpand, 2) = wcSpreadPrice.BgColor
                        oGridCenter.BackColorMatrix(intORowCenterExpand, 3) = wcSpreadPrice.BgColor
                        oGridCenter.BackColorMatrix(intORowCenterExpand, 4) = wcSpreadPrice.BgColor
                        oGridCenter.BackColorMatrix(intORowCenterExpand, 5) = wcSpreadPrice.BgColor


                        oGridCenter.BackColorMatrix(intRowCenterExpand, 1) = Color.DimGray
                        oGridCenter.BackColorMatrix(intRowCenterExpand, 2) = Color.DimGray
                        oGridCenter.BackColorMatrix(intRowCenterExpand, 3) = Color.DimGray
                        oGridCenter.BackColorMatrix(intRowCenterExpand, 4) = Color.DimGray
                        oGridCenter.BackColorMatrix(intRowCenterExpand, 5) = Color.DimGray

                        intORowCenterExpand = intRowCenterExpand
                        ' The cursor runs over rows 2 to Rows and wraps, e.g. with Rows = 10 a
                        ' write at row 10 moves the cursor back to 2.
                        If intRowCenterExpand < oGridCenter.Rows Then
                            intRowCenterExpand = intRowCenterExpand + 1
                        Else
                            intRowCenterExpand = 2
                        End If
                        oGridCenter.TextMatrix(intRowCenterExpand, 1) = ""
                        oGridCenter.TextMatrix(intRowCenterExpand, 2) = ""
                        oGridCenter.TextMatrix(intRowCenterExpand, 3) = ""
                        oGridCenter.TextMatrix(intRowCenterExpand, 4) = ""
                        oGridCenter.TextMatrix(intRowCenterExpand, 5) = ""
                        oGridCenter.TextMatrix(intRowCenterExpand, 6) = ""
                        oGridCenter.TextMatrix(intRowCenterExpand, 7) = ""
                        oGridCenter.TextMatrix(intRowCenterExpand, 8) = ""
                    End With
            End Select
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString + ", " + System.Reflection.MethodBase.GetCurrentMethod().ToString(), ex, "")
        Finally
            oSymbol = Nothing
        End Try
    End Sub


    ''' <summary>
    ''' Left-grid counterpart of AddCenterDiff for the DiffLeft step count, with its own counters in
    ''' oCountLeft and its own REPLACE cursor.
    ''' </summary>
    Private Sub AddLeftDiff(ByVal oSymbol As clsSymbol)
        Try
            Dim intCount As Integer
            Dim colorLast, colorChg As Color
            With oSymbol
                If oCountLeft.ContainsKey(.Symbol) = False Then
                    intCount = 1
                    oSymbol.No = intCount
                    oCountLeft.Add(.Symbol, oSymbol)
                Else
                    intCount = oCountLeft.Item(.Symbol).No + 1
                    oCountLeft.Item(.Symbol).No = intCount
                End If
                ' The ceiling test comes before the floor test, so if both limits equal the last
                ' price the ceiling colour wins.
                If .Last = 0 OrElse (.IPO = 0 AndAlso .Prev = 0) Then
                    colorLast = wcSpreadPrice.NoChgColor
                ElseIf .Ceiling = .Last Then
                    colorLast = wcSpreadPrice.CeilingColor
                ElseIf .Floor = .Last Then
                    colorLast = wcSpreadPrice.FloorColor
                Else
                    colorLast = GetCompareColor(0, .Chg)
                End If
                colorChg = GetCompareColor(0, .Chg)
            End With

            ' With FlagDo off, the counter above is already updated but the grid is left
            ' untouched.
            If wcSpreadPrice.FlagDo = False Then Exit Try

            Select Case wcSpreadPrice.DisplayMode
                Case enumDisplayMode.WATERFALL
                    With oSymbol
                        Dim i As Single, j As Byte
                        For i = oGridLeft.Rows To 3 Step -1
                            For j = 1 To 8
                                oGridLeft.TextMatrix(i, j) = oGridLeft.TextMatrix(i - 1, j)
                                oGridLeft.ForeColorMatrix(i, j) = oGridLeft.ForeColorMatrix(i - 1, j)
                                oGridLeft.BackColorMatrix(i, j) = oGridLeft.BackColorMatrix(i - 1, j)
                            Next
                        Next
                        oGridLeft.TextMatrix(2, 1) = .Arrow
                        ' dblStart is the baseline DataIn set just before this call; DataIn resets
                        ' it to 0 afterwards.
                        oGridLeft.TextMatrix(2, 2) = " " & .Symbol & " , [" & Format(dblStart, "#,##0.00") & "]"
                        oGridLeft.TextMatrix(2, 3) = Format(.Last, "#,##0.00")
                        If .Prev = 0 AndAlso .IPO = 0 Then
                            oGridLeft.TextMatrix(2, 4) = "N/A"
                        Else
                            oGridLeft.TextMatrix(2, 4) = Format(.Chg, "#,##0.00")
                        End If
                        oGridLeft.TextMatrix(2, 5) = Format(intCount, "#,##0")
                        oGridLeft.TextMatrix(2, 6) = Format(.Prev, "#,##0.00")
                        oGridLeft.TextMatrix(2, 7) = Format(.Ceiling, "#,##0.00")
                        oGridLeft.TextMatrix(2, 8) = Format(.Floor, "#,##0.00")

                        oGridLeft.ForeColorMatrix(2, 1) = oSymbol.ColorArrow
                        oGridLeft.ForeColorMatrix(2, 2) = colorLast
                        oGridLeft.ForeColorMatrix(2, 3) = colorLast
                        oGridLeft.ForeColorMatrix(2, 4) = colorChg
                        oGridLeft.ForeColorMatrix(2, 5) = colorLast
                        For j = 1 To 5
                            oGridLeft.BackColorMatrix(2, j) = wcSpreadPrice.BgColor
                        Next
                    End With
                Case enumDisplayMode.REPLACE
                    With oSymbol
                        oGridLeft.TextMatrix(intRowLeftExpand, 1) = .Arrow
                        oGridLeft.TextMatrix(intRowLeftExpand, 2) = " " & .Symbol & " , [" & Format(dblStart, "#,##0.00") & "]"
                        oGridLeft.TextMatrix(intRowLeftExpand, 3) = Format(.Last, "#,##0.00")
                        If .Prev = 0 AndAlso .IPO = 0 Then
                            oGridLeft.TextMatrix(intRowLeftExpand, 4) = "N/A"
                        Else
                            oGridLeft.TextMatrix(intRowLeftExpand, 4) = Format(.Chg, "#,##0.00")
                        End If
                        oGridLeft.TextMatrix(intRowLeftExpand, 5) = Format(intCount, "#,##0")
                        oGridLeft.TextMatrix(intRowLeftExpand, 6) = Format(.Prev, "#,##0.00")
                        oGridLeft.TextMatrix(intRowLeftExpand, 7) = Format(.Ceiling, "#,##0.00")
                        oGridLeft.TextMatrix(intRowLeftExpand, 8) = Format(.Floor, "#,##0.00")

                        oGridLeft.ForeColorMatrix(intRowLeftExpand, 1) = oSymbol.ColorArrow
                        oGridLeft.ForeColorMatrix(intRowLeftExpand, 2) = colorLast
                        oGridLeft.ForeColorMatrix(intRowLeftExpand, 3) = colorLast
                        oGridLeft.ForeColorMatrix(intRowLeftExpand, 4) = colorChg
                        oGridLeft.ForeColorMatrix(intRowLeftExpand, 5) = colorLast

                        ' On the first REPLACE write the previous-row index is still 0, so row 0
                        ' is the row whose background is restored.
                        oGridLeft.BackColorMatrix(intORowLeftExpand, 1) = wcSpreadPrice.BgColor
                        oGridLeft.BackColorMatrix(intORowLeftExpand, 2) = wcSpreadPrice.BgColor
                        oGridLeft.BackColorMatrix(intORowLeftExpand, 3) = wcSpreadPrice.BgColor
                        oGridLeft.BackColorMatrix(intORowLeftExpand, 4) = wcSpreadPrice.BgColor
                        oGridLeft.BackColorMatrix(intORowLeftExpand, 5) = wcSpreadPrice.BgColor

                        oGridLeft.BackColorMatrix(intRowLeftExpand, 1) = Color.DimGray
                        oGridLeft.BackColorMatrix(intRowLeftExpand, 2) = Color.DimGray
                        oGridLeft.BackColorMatrix(intRowLeftExpand, 3) = Color.DimGray
                        oGridLeft.BackColorMatrix(intRowLeftExpand, 4) = Color.DimGray
                        oGridLeft.BackColorMatrix(intRowLeftExpand, 5) = Color.DimGray

                        intORowLeftExpand = intRowLeftExpand
                        ' The comparison is strict, so row Rows itself is written once before the
                        ' cursor wraps to 2.
                        If intRowLeftExpand < oGridLeft.Rows Then
                            intRowLeftExpand = intRowLeftExpand + 1
                        Else
                            intRowLeftExpand = 2
                        End If
                        oGridLeft.TextMatrix(intRowLeftExpand, 1) = ""
                        oGridLeft.TextMatrix(intRowLeftExpand, 2) = ""
                        oGridLeft.TextMatrix(intRowLeftExpand, 3) = ""
                        oGridLeft.TextMatrix(intRowLeftExpand, 4) = ""
                        oGridLeft.TextMatrix(intRowLeftExpand, 5) = ""
                        oGridLeft.TextMatrix(intRowLeftExpand, 6) = ""
                        oGridLeft.TextMatrix(intRowLeftExpand, 7) = ""
                        oGridLeft.TextMatrix(intRowLeftExpand, 8) = ""
                    End With
            End Select
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString + ", " + System.Reflection.MethodBase.GetCurrentMethod().ToString(), ex, "")
        Finally
            oSymbol = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Right-grid counterpart of AddCenterDiff for the DiffRight step count, with its own counters
    ''' in oCountRight and cursor intRowRightExpand.
    ''' </summary>
    Private Sub AddRightDiff(ByVal oSymbol As clsSymbol)
        Try
            Dim intCount As Integer
            Dim colorLast, colorChg As Color
            With oSymbol
                If oCountRight.ContainsKey(.Symbol) = False Then
                    intCount = 1
                    oSymbol.No = intCount
                    oCountRight.Add(.Symbol, oSymbol)
                Else
                    ' Counters are reset only by ZeroCase, so a symbol that keeps reaching this
                    ' step count without a zero count in between keeps climbing, e.g. 1, 2, 3 for
                    ' three such messages.
                    intCount = oCountRight.Item(.Symbol).No + 1
                    oCountRight.Item(.Symbol).No = intCount
                End If
                If .Last = 0 OrElse (.Prev = 0 AndAlso .IPO = 0) Then
                    colorLast = wcSpreadPrice.NoChgColor
                ElseIf .Ceiling = .Last Then
                    colorLast = wcSpreadPrice.CeilingColor
                ElseIf .Floor = .Last Then
                    colorLast = wcSpreadPrice.FloorColor
                Else
                    colorLast = GetCompareColor(0, .Chg)
                End If
                colorChg = GetCompareColor(0, .Chg)
            End With

            If wcSpreadPrice.FlagDo = False Then Exit Try

            Select Case wcSpreadPrice.DisplayMode
                Case enumDisplayMode.WATERFALL
                    With oSymbol
                        Dim i As Single, j As Byte
                        For i = oGridRight.Rows To 3 Step -1
                            For j = 1 To 8
                                oGridRight.TextMatrix(i, j) = oGridRight.TextMatrix(i - 1, j)
                                oGridRight.ForeColorMatrix(i, j) = oGridRight.ForeColorMatrix(i - 1, j)
                                oGridRight.BackColorMatrix(i, j) = oGridRight.BackColorMatrix(i - 1, j)
                            Next
                        Next
                        oGridRight.TextMatrix(2, 1) = .Arrow
                        oGridRight.TextMatrix(2, 2) = " " & .Symbol & " , [" & Format(dblStart, "#,##0.00") & "]"
                        oGridRight.TextMatrix(2, 3) = Format(.Last, "#,##0.00")
                        ' N/A marks a quote with neither previous close nor IPO price, the same
                        ' case in which DataIn set the change to 0.
                        If .Prev = 0 AndAlso .IPO = 0 Then
                            oGridRight.TextMatrix(2, 4) = "N/A"
                        Else
                            oGridRight.TextMatrix(2, 4) = Format(.Chg, "#,##0.00")
                        End If
                        oGridRight.TextMatrix(2, 5) = Format(intCount, "#,##0")
                        oGridRight.TextMatrix(2, 6) = Format(.Prev, "#,##0.00")
                        oGridRight.TextMatrix(2, 7) = Format(.Ceiling, "#,##0.00")
                        oGridRight.TextMatrix(2, 8) = Format(.Floor, "#,##0.00")

                        oGridRight.ForeColorMatrix(2, 1) = oSymbol.ColorArrow
                        oGridRight.ForeColorMatrix(2, 2) = colorLast
                        oGridRight.ForeColorMatrix(2, 3) = colorLast
                        oGridRight.ForeColorMatrix(2, 4) = colorChg
                        oGridRight.ForeColorMatrix(2, 5) = colorLast
                        ' Only the first five background cells of row 2 are reset; columns 6 to 8
                        ' keep whatever background row 2 already had, since the shift never writes
                        ' row 2.
                        For j = 1 To 5
                            oGridRight.BackColorMatrix(2, j) = wcSpreadPrice.BgColor
                        Next
                    End With
                Case enumDisplayMode.REPLACE
                    With oSymbol
                        oGridRight.TextMatrix(intRowRightExpand, 1) = .Arrow
                        oGridRight.TextMatrix(intRowRightExpand, 2) = " " & .Symbol & " , [" & Format(dblStart, "#,##0.00") & "]"
                        oGridRight.TextMatrix(intRowRightExpand, 3) = Format(.Last, "#,##0.00")
                        If .Prev = 0 AndAlso .IPO = 0 Then
                            oGridRight.TextMatrix(intRowRightExpand, 4) = "N/A"
                        Else
                            oGridRight.TextMatrix(intRowRightExpand, 4) = Format(.Chg, "#,##0.00")
                        End If
                        oGridRight.TextMatrix(intRowRightExpand, 5) = Format(intCount, "#,##0")
                        oGridRight.TextMatrix(intRowRightExpand, 6) = Format(.Prev, "#,##0.00")
                        oGridRight.TextMatrix(intRowRightExpand, 7) = Format(.Ceiling, "#,##0.00")
                        oGridRight.TextMatrix(intRowRightExpand, 8) = Format(.Floor, "#,##0.00")

                        oGridRight.ForeColorMatrix(intRowRightExpand, 1) = oSymbol.ColorArrow
                        oGridRight.ForeColorMatrix(intRowRightExpand, 2) = colorLast
                        oGridRight.ForeColorMatrix(intRowRightExpand, 3) = colorLast
                        oGridRight.ForeColorMatrix(intRowRightExpand, 4) = colorChg
                        oGridRight.ForeColorMatrix(intRowRightExpand, 5) = colorLast

                        oGridRight.BackColorMatrix(intORowRightExpand, 1) = wcSpreadPrice.BgColor
                        oGridRight.BackColorMatrix(intORowRightExpand, 2) = wcSpreadPrice.BgColor
                        oGridRight.BackColorMatrix(intORowRightExpand, 3) = wcSpreadPrice.BgColor
                        oGridRight.BackColorMatrix(intORowRightExpand, 4) = wcSpreadPrice.BgColor
                        oGridRight.BackColorMatrix(intORowRightExpand, 5) = wcSpreadPrice.BgColor

                        oGridRight.BackColorMatrix(intRowRightExpand, 1) = Color.DimGray
                        oGridRight.BackColorMatrix(intRowRightExpand, 2) = Color.DimGray
                        oGridRight.BackColorMatrix(intRowRightExpand, 3) = Color.DimGray
                        oGridRight.BackColorMatrix(intRowRightExpand, 4) = Color.DimGray
                        oGridRight.BackColorMatrix(intRowRightExpand, 5) = Color.DimGray

                        intORowRightExpand = intRowRightExpand
                        If intRowRightExpand < oGridRight.Rows Then
                            intRowRightExpand = intRowRightExpand + 1
                        Else
                            intRowRightExpand = 2
                        End If
                        ' Blanking the next row clears only its text; its colours stay until that
                        ' row is written.
                        oGridRight.TextMatrix(intRowRightExpand, 1) = ""
                        oGridRight.TextMatrix(intRowRightExpand, 2) = ""
                        oGridRight.TextMatrix(intRowRightExpand, 3) = ""
                        oGridRight.TextMatrix(intRowRightExpand, 4) = ""
                        oGridRight.TextMatrix(intRowRightExpand, 5) = ""
                        oGridRight.TextMatrix(intRowRightExpand, 6) = ""
                        oGridRight.TextMatrix(intRowRightExpand, 7) = ""
                        oGridRight.TextMatrix(intRowRightExpand, 8) = ""
                    End With
            End Select
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString + ", " + System.Reflection.MethodBase.GetCurrentMethod().ToString(), ex, "")
        Finally
            oSymbol = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Picks the control's up, down or no-change colour by where InputValue lies relative to
    ''' CompareValue. The row writers pass 0 and the change, so a change of 0.25 gives the up
    ''' colour, -0.25 the down colour and 0 the no-change colour.
    ''' </summary>
    Public Function GetCompareColor(ByVal CompareValue As Double, ByVal InputValue As Double) As Color
        Try
            If InputValue > CompareValue Then
                GetCompareColor = wcSpreadPrice.UpColor
            ElseIf InputValue < CompareValue Then
                GetCompareColor = wcSpreadPrice.DownColor
            Else
                GetCompareColor = wcSpreadPrice.NoChgColor
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString() + ", " + System.Reflection.MethodBase.GetCurrentMethod().ToString(), ex, "")
        End Try
    End Function
#End Region


End Class
