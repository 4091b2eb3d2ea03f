' Displays spread price data in three parallel grids (left, center and right), with a header grid
' above each. It clears and separates rows in those grids, resizes their columns when the picture
' box is resized, and checks user edits to the remaining time and the three difference values.
' Symbol state held in oclsSpread is rebuilt on a BackgroundWorker, whose completion handler
' disposes it. The bIsGetWs flag is lowered while oclsSpread's symbol collections change and
' raised when they are done. FlagDo is lowered while a full reset runs.
Imports System.Math

Partial Public Class wcSpreadPriceAnalysis
    Inherits System.Windows.Forms.UserControl

    'declare modullar variable

    Private Sub AddSeparator()
        ' Loop counters are Short for rows and Byte for columns; every grid loop in this control
        ' covers data columns 1 to 8 and starts at row 2, so row 1 is never changed.
        Dim i As Short, j As Byte
        Try
            If Not oclsSpread Is Nothing Then
                ' In REPLACE mode all three grids are blanked first, using the left grid's row
                ' count for each, so the center and right grids must have at least as many rows.
                ' After blanking, row 2 has the background colour, so the separator steps below
                ' always run.
                If Me.DisplayMode = enumDisplayMode.REPLACE Then
                    For i = 2 To oGridLeft.Rows
                        For j = 1 To 8
                            oGridLeft.BackColorMatrix(i, j) = m_BgColor
                            oGridCenter.BackColorMatrix(i, j) = m_BgColor
                            oGridRight.BackColorMatrix(i, j) = m_BgColor
                            '--
                            oGridLeft.TextMatrix(i, j) = ""
                            oGridCenter.TextMatrix(i, j) = ""
                            oGridRight.TextMatrix(i, j) = ""
                        Next j
                    Next i
                End If
            End If

            '-- Add Separator to Old Data
            If oGridLeft.BackColorMatrix(2, 1) <> m_GridColor Then
                ' Rows are copied from the bottom upward so that each row is read before it is
                ' overwritten. The old last row falls off, and row 2 is freed to become the
                ' separator. Example: with 10 rows, row 9 moves to 10, then 8 to 9, and so on
                ' until row 2 moves to 3.
                For i = oGridLeft.Rows To 3 Step -1
                    For j = 1 To 8
                        oGridLeft.TextMatrix(i, j) = oGridLeft.TextMatrix(i - 1, j)
                        oGridLeft.ForeColorMatrix(i, j) = oGridLeft.ForeColorMatrix(i - 1, j)
                        oGridLeft.BackColorMatrix(i, j) = oGridLeft.BackColorMatrix(i - 1, j)
                    Next j
                Next i
                ' The freed row 2 gets empty text and the grid colour, which marks it as the
                ' separator. Its fore colour is left as it was.
                For j = 1 To 8
                    oGridLeft.TextMatrix(2, j) = ""
                    oGridLeft.BackColorMatrix(2, j) = m_GridColor
                Next j
            End If

            '-- Add Separator to Old Data
            If oGridCenter.BackColorMatrix(2, 1) <> m_GridColor Then
                For i = oGridCenter.Rows To 3 Step -1
                    For j = 1 To 8
                        oGridCenter.TextMatrix(i, j) = oGridCenter.TextMatrix(i - 1, j)
                        oGridCenter.ForeColorMatrix(i, j) = oGridCenter.ForeColorMatrix(i - 1, j)
                        oGridCenter.BackColorMatrix(i, j) = oGridCenter.BackColorMatrix(i - 1, j)
                    Next j
                Next i
                For j = 1 To 8
                    oGridCenter.TextMatrix(2, j) = ""
                    oGridCenter.BackColorMatrix(2, j) = m_GridColor
                Next j
            End If

            '-- Add Separator to Old Data
            If oGridRight.BackColorMatrix(2, 1) <> m_GridColor Then
                For i = oGridRight.Rows To 3 Step -1
                    For j = 1 To 8
                        oGridRight.TextMatrix(i, j) = oGridRight.TextMatrix(i - 1, j)
                        oGridRight.ForeColorMatrix(i, j) = oGridRight.ForeColorMatrix(i - 1, j)
                        oGridRight.BackColorMatrix(i, j) = oGridRight.BackColorMatrix(i - 1, j)
                    Next j
                Next i
                For j = 1 To 8
                    oGridRight.TextMatrix(2, j) = ""
                    oGridRight.BackColorMatrix(2, j) = m_GridColor
                Next j
            End If
        Catch ex As Exception
            Call mdlFunctions.DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod.ToString, ex)
        End Try
    End Sub

    Private Sub SetTimerTick()
        Try

            ' When called from a non-UI thread, the call is moved to the control's thread through
            ' Invoke. Only then is the BackgroundWorker created and started.
            If Me.InvokeRequired Then
                Me.Invoke(New TimerTickCallBack(AddressOf SetTimerTick))
            Else
                Dim bg As New System.ComponentModel.BackgroundWorker
                ' ClearSymbols runs on the worker's thread, so the caller does not wait for it to
                ' finish.
                AddHandler bg.DoWork, AddressOf ClearSymbolBgWorker_DoWork
                AddHandler bg.RunWorkerCompleted, AddressOf BgWorker_Complate
                bg.RunWorkerAsync()
            End If


        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod.ToString, ex)
        End Try
    End Sub


    ''' <summary>
    ''' Runs when a worker started by SetTimerTick or ResetData finishes. The sender is that worker,
    ''' and it is disposed here because nothing else keeps a reference to it.
    ''' </summary>
    Protected Sub BgWorker_Complate(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)

        Try

            Dim obj As System.ComponentModel.BackgroundWorker = sender
            obj.Dispose()

        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod.ToString, ex)
        End Try
    End Sub

    Protected Sub ClearSymbolBgWorker_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        Try
            ClearSymbols()

        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod.ToString, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the spread object's symbol state. bIsGetWs is False while this runs. If an
    ''' exception is caught, the flag stays False because the Catch block does not set it back.
    ''' </summary>
    Private Sub ClearSymbols()
        Try
            bIsGetWs = False
            With oclsSpread
                ' The start-symbol dictionary is replaced with a new empty one before
                ' TransFromLastToStart is called, so that call works on an empty start set.
                .oStartSymbols = Nothing
                .oStartSymbols = New Dictionary(Of String, clsSymbol)
                .TransFromLastToStart()

                '---------- Clear List Data -----------
                .oCountLeft.Clear()
                .oCountCenter.Clear()
                .oCountRight.Clear()
                '/----------------------------------

            End With
            bIsGetWs = True
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod.ToString, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Does nothing until bLoaded is set. After that the order is: column widths first, then
    ''' oclsSpread.GetDC, then grid and control positions, then a repaint.
    ''' </summary>
    Private Sub PictureBox1_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.Resize
        Try
            If bLoaded Then
                Call ReSizePictureBox()
                oclsSpread.GetDC()

                SetGridPosition()
                SetControlPosition()
                PictureBox1.Refresh()

            End If

        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod.ToString, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Each of columns 1 to 5 gets a width that is a percentage of the picture box width, with a
    ''' per-column minimum. The three data grids and the three header grids get the same widths, so
    ''' their columns stay lined up.
    ''' </summary>
    Private Sub ReSizePictureBox()
        Try

            Dim i As Byte
            Dim B As Byte
            Dim dblColWidth As Double
            For i = 1 To 5
                ' Example: a picture box 800 wide and a column share of 12.5 gives 100. If that
                ' column's minimum is 120, then 120 is used instead.
                dblColWidth = Round((arrColWidth(i) * PictureBox1.Width) / 100)

                If dblColWidth < arrMinWidthCol(i) Then dblColWidth = arrMinWidthCol(i)
                oGridLeft.ColumnWidth(i) = Round(dblColWidth)
                oGridCenter.ColumnWidth(i) = Round(dblColWidth)
                oGridRight.ColumnWidth(i) = Round(dblColWidth)

            Next i

            ' The header grids are indexed 0 to 2. The width is worked out again with the same
            ' formula and gives the same result as the loop above.
            For B = 0 To 2
                For i = 1 To 5
                    dblColWidth = Round((arrColWidth(i) * PictureBox1.Width) / 100)

                    If dblColWidth < arrMinWidthCol(i) Then dblColWidth = arrMinWidthCol(i)

                    oGridHead(B).ColumnWidth(i) = Round(dblColWidth)

                Next i
            Next B
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod.ToString, ex)
        End Try
    End Sub


    ''' <summary>
    ''' Clears the left grid and sets its expand row back to 2. Row 2 is kept as the separator in
    ''' m_GridColor and rows below it get the background colour. Because the counters are Byte, the
    ''' row count must not exceed 255.
    ''' </summary>
    Private Sub ClearGridLeft()
        Dim i, j As Byte
        Try
            oclsSpread.intRowLeftExpand = 2
            For i = 2 To oGridLeft.Rows
                For j = 1 To 8
                    If i <> 2 Then
                        oGridLeft.BackColorMatrix(i, j) = m_BgColor
                    Else
                        ' The colour is only written when it differs, so a row 2 that is already a
                        ' separator is left as it is.
                        If oGridLeft.BackColorMatrix(i, j) <> m_GridColor Then
                            oGridLeft.BackColorMatrix(i, j) = m_GridColor
                        End If
                    End If
                    oGridLeft.TextMatrix(i, j) = ""

                Next j
            Next i

        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod.ToString, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Does the same for the center grid: sets intRowCenterExpand back to 2, keeps the row 2
    ''' separator and blanks the rows below it.
    ''' </summary>
    Private Sub ClearGridCenter()
        Dim i, j As Byte
        Try
            oclsSpread.intRowCenterExpand = 2
            For i = 2 To oGridCenter.Rows
                For j = 1 To 8
                    If i <> 2 Then
                        oGridCenter.BackColorMatrix(i, j) = m_BgColor
                    Else
                        If oGridCenter.BackColorMatrix(i, j) <> m_GridColor Then
                            oGridCenter.BackColorMatrix(i, j) = m_GridColor
                        End If
                    End If
                    oGridCenter.TextMatrix(i, j) = ""
                Next j
            Next i
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod.ToString, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Does the same for the right grid: sets intRowRightExpand back to 2, keeps the row 2
    ''' separator and blanks the rows below it.
    ''' </summary>
    Private Sub ClearGridRight()
        Dim i, j As Byte
        Try
            oclsSpread.intRowRightExpand = 2
            For i = 2 To oGridRight.Rows
                For j = 1 To 8
                    If i <> 2 Then
                        oGridRight.BackColorMatrix(i, j) = m_BgColor
                    Else
                        If oGridRight.BackColorMatrix(i, j) <> m_GridColor Then
                            oGridRight.BackColorMatrix(i, j) = m_GridColor
                        End If
                    End If
                    oGridRight.TextMatrix(i, j) = ""
                Next j
            Next i

        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod.ToString, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Unlike the single-grid clears, this gives row 2 the background colour as well, so the
    ''' separator is removed from all three grids. It uses the left grid's row count for all three.
    ''' </summary>
    Protected Sub ClearGrid()
        Try
            Dim i, j As Byte
            oclsSpread.intRowCenterExpand = 2
            oclsSpread.intRowLeftExpand = 2
            oclsSpread.intRowRightExpand = 2
            For i = 2 To oGridLeft.Rows
                For j = 1 To 8
                    oGridLeft.TextMatrix(i, j) = ""
                    '-- Clear Data TextMatrix
                    oGridCenter.TextMatrix(i, j) = ""
                    oGridRight.TextMatrix(i, j) = ""
                    '-- Clear Background
                    oGridLeft.BackColorMatrix(i, j) = m_BgColor
                    oGridCenter.BackColorMatrix(i, j) = m_BgColor
                    oGridRight.BackColorMatrix(i, j) = m_BgColor
                Next j
            Next i

        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod.ToString, ex)
        End Try
    End Sub

    Private Sub tbSetTime_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tbSetTime.KeyDown
        Try
            ' Enter is handled the same way as the Set Time button. Text that is numeric and at
            ' most 30 leads to a confirmation prompt. Anything else, or answering No, puts the
            ' current Time back in the box.
            If e.KeyCode = Keys.Enter Then
                Dim strSetTime As String
                strSetTime = tbSetTime.Text
                ' This check allows decimals, zero and negative values. SetNewTime rejects those
                ' afterwards. Example: "2.5" passes here and is confirmed, then SetNewTime
                ' restores the old Time because of the dot. "45" is restored at once, with no
                ' prompt.
                If IsNumeric(strSetTime) AndAlso CType(strSetTime, Double) <= 30 AndAlso MsgBox("Do you want to set time?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Confirm") = MsgBoxResult.Yes Then
                    SetNewTime()
                Else
                    tbSetTime.Text = Me.Time
                End If
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod.ToString, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True when the text contains a dot, and the diff and time setters use it to reject
    ''' fractional input. InStr gives 0 when there is no dot, and 0 compares equal to False; any
    ''' positive position gives True. If an exception is caught, the function returns its default of
    ''' False.
    ''' </summary>
    Private Function CheckDot(ByVal Val As String) As Boolean
        Try
            Dim Msg As String = String.Empty
            Dim Tmp As String = String.Empty
            Msg = "."
            Tmp = InStr(Val, Msg)
            If Not Tmp = False Then
                CheckDot = True
                Exit Function
            Else
                CheckDot = False
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod.ToString, ex)

        End Try
    End Function
    ''' <summary>
    ''' Repeats the Enter-key logic of tbSetTime_KeyDown, so a change to the rules must be made in
    ''' both places.
    ''' </summary>
    Private Sub btnSetTime_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetTime.Click
        Try
            Dim strSetTime As String
            strSetTime = tbSetTime.Text
            If IsNumeric(strSetTime) AndAlso CType(strSetTime, Double) <= 30 AndAlso MsgBox("Do you want to set time?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Confirm") = MsgBoxResult.Yes Then
                SetNewTime()
            Else
                tbSetTime.Text = Me.Time
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod.ToString, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Resets settings to their defaults only after the control is loaded and the user confirms.
    ''' The defaults are a time of 3 and differences 1, 2 and 3. ItemChange reports the new values
    ''' before any grid work starts. FlagDo stays False until the grids are cleared and repainted.
    ''' </summary>
    Private Sub ResetData()
        Try
            If bLoaded Then
                If MsgBox("Your current setting will set to default, Do you want to reset?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Confirm") = MsgBoxResult.Yes Then
                    m_SetTime = 3
                    intDiffLeft = 1
                    intDiffCenter = 2
                    intDiffRight = 3

                    oclsSpread.intRowCenterExpand = 2
                    oclsSpread.intRowLeftExpand = 2
                    oclsSpread.intRowRightExpand = 2

                    RaiseEvent ItemChange(Me.m_SetTime, Me.intDiffLeft, Me.intDiffCenter, Me.intDiffRight, Me.ContinueCount, Me.DisplayMode)
                    FlagDo = False

                    ' The symbol clear runs on its own worker while the grid work below continues
                    ' on this thread. It may still be running when this method returns.
                    Dim bg As New System.ComponentModel.BackgroundWorker
                    AddHandler bg.DoWork, AddressOf ClearSymbolBgWorker_DoWork
                    AddHandler bg.RunWorkerCompleted, AddressOf BgWorker_Complate
                    bg.RunWorkerAsync()

                    AddSeparator()
                    SetTime()

                    SetTextControl()

                    ' These run after AddSeparator, so every grid ends up blank below a row 2
                    ' separator, whatever AddSeparator shifted.
                    ClearGridLeft()
                    ClearGridCenter()
                    ClearGridRight()

                    PictureBox1.Refresh()
                    FlagDo = True
                End If
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod.ToString, ex)
        End Try

    End Sub
    Private Sub SetNewTime()
        Try
            Dim strSetTime As String
            strSetTime = tbSetTime.Text
            ' This is the stricter check. Whole numbers up to 30 pass, and a dot fails. Zero or
            ' negative values are caught next. On any rejection the box shows the current Time
            ' again and gets focus.
            If IsNumeric(strSetTime) AndAlso Not CheckDot(strSetTime) AndAlso CType(strSetTime, Double) <= 30 Then
                If CType(strSetTime, Double) > 0 Then
                    Me.Time = CType(strSetTime, Double)

                Else
                    tbSetTime.Text = Me.Time
                    tbSetTime.Focus()
                End If
            Else
                tbSetTime.Text = Me.Time
                tbSetTime.Focus()
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod.ToString, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Accepts a positive whole number that is not equal to the center or right difference.
    ''' Example: with DiffCenter 2 and DiffRight 3, "2" puts the old DiffLeft back in the box, while
    ''' "4" sets DiffLeft to 4. "4.0" is rejected by the dot check.
    ''' </summary>
    Private Sub SetDiffLeft()
        Try
            Dim dblTmp As String
            dblTmp = tbDiffLeft.Text
            If IsNumeric(dblTmp) AndAlso Not CheckDot(dblTmp) Then
                If CType(dblTmp, Double) > 0 AndAlso CType(dblTmp, Double) <> Me.DiffCenter AndAlso CType(dblTmp, Double) <> Me.DiffRight Then
                    DiffLeft = CType(dblTmp, Integer)
                Else
                    tbDiffLeft.Text = DiffLeft
                    tbDiffLeft.Focus()
                End If
            Else
                tbDiffLeft.Text = DiffLeft
                tbDiffLeft.Focus()
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod.ToString, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Same rule for the center value: it must be a positive whole number, not equal to DiffLeft or
    ''' DiffRight. Otherwise the old value is put back and the box gets focus.
    ''' </summary>
    Private Sub SetDiffCenter()
        Try
            Dim dblTmp As String
            dblTmp = tbDiffCenter.Text
            If IsNumeric(dblTmp) AndAlso Not CheckDot(dblTmp) Then
                If CType(dblTmp, Double) > 0 AndAlso CType(dblTmp, Double) <> Me.DiffLeft AndAlso CType(dblTmp, Double) <> Me.DiffRight Then
                    DiffCenter = CType(dblTmp, Integer)
                Else
                    tbDiffCenter.Text = DiffCenter
                    tbDiffCenter.Focus()
                End If
            Else
                tbDiffCenter.Text = DiffCenter
                tbDiffCenter.Focus()
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod.ToString, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Same rule for the right value: it must be a positive whole number, not equal to DiffLeft or
    ''' DiffCenter.
    ''' </summary>
    Private Sub SetDiffRight()
        Try
            Dim dblTmp As String
            dblTmp = tbDiffRight.Text
            If IsNumeric(dblTmp) AndAlso Not CheckDot(dblTmp) Then
                If CType(dblTmp, Double) > 0 AndAlso CType(dblTmp, Double) <> Me.DiffLeft AndAlso CType(dblTmp, Double) <> Me.DiffCenter Then
                    DiffRight = CType(dblTmp, Integer)
                Else
                    tbDiffRight.Text = DiffRight
                    tbDiffRight.Focus()
                End If
            Else
                tbDiffRight.Text = DiffRight
                tbDiffRight.Focus()
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod.ToString, ex)
        End Try
    End Sub

    ''' <summary>
    ''' The difference boxes only take effect when Enter is pressed. Leaving a box without pressing
    ''' Enter does not apply the typed value.
    ''' </summary>
    Private Sub tbDiffLeft_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tbDiffLeft.KeyDown
        If e.KeyCode = Keys.Enter Then
            SetDiffLeft()
        End If
    End Sub
    Private Sub tbDiffRight_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tbDiffRight.KeyDown
        If e.KeyCode = Keys.Enter Then
            SetDiffRight()
        End If
    End Sub

    Private Sub tbDiffCenter_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tbDiffCenter.KeyDown
        If e.KeyCode = Keys.Enter Then
            SetDiffCenter()
        End If
    End Sub


    ''' <summary>
    ''' The tip text and hand cursor are set only when m_ToolTip is on. The Finally block sets the
    ''' tooltip active in every case.
    ''' </summary>
    Private Sub tbSetTime_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbSetTime.MouseHover
        Try
            If m_ToolTip Then
                Dim strTip As String
                strTip = "Set Remain Time between 1 to 30 Minute(s)"
                ToolTip1.SetToolTip(tbSetTime, strTip)
                PictureBox1.Cursor = Cursors.Hand
                ToolTip1.Active = True
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod.ToString, ex)
        Finally
            ToolTip1.Active = True
        End Try
    End Sub

    ''' <summary>
    ''' The tooltip is made inactive in every case by the Finally block. The tip text is cleared and
    ''' the picture box cursor is reset only when m_ToolTip is on.
    ''' </summary>
    Private Sub tbSetTime_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbSetTime.MouseLeave
        Try
            If m_ToolTip Then
                ToolTip1.Active = False
                ToolTip1.SetToolTip(tbSetTime, "")
                PictureBox1.Cursor = Cursors.Default
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod.ToString, ex)
        Finally
            ToolTip1.Active = False
        End Try
    End Sub

    ''' <summary>
    ''' An empty string is ignored, with no change and no event. Otherwise the symbols are added
    ''' while bIsGetWs is False, and LoadComplete is raised with two empty strings after AddSymbols
    ''' returns.
    ''' </summary>
    Public Sub AddLastPrice(ByVal strRet As String)
        Try
            If strRet <> "" Then
                bIsGetWs = False
                oclsSpread.AddSymbols(strRet)
                bIsGetWs = True
                RaiseEvent LoadComplete("", "")
            End If

        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod.ToString, ex)
        End Try
    End Sub

End Class
