' Shows a grid of financial detail for one selected column. Initial stores the shared
' wcShortFinancial settings object, resolves the caption and hands a header string and an encoded
' data string to DrawGrid. DrawGrid builds a StockGridList drawn on PictureBox1 with a label
' column followed by one column per pipe-separated caption. It fills one row, or a merged pair of
' rows for long labels, per data part, sizes each column to its widest text and resizes the form
' to fit. SetDataColor then recolours value cells against their left neighbour, and closing only
' hides the form, so the same instance is refilled by calling Initial again.
Imports TorneRel.Libraries.StockGridView

Public Class frmAcc_formid

    ''' <summary>
    ''' Source of fonts, colours, text widths and the symbol name. It is set in Initial and read by
    ''' every other method, so Initial must run before any of them.
    ''' </summary>
    Dim wcShort As wcShortFinancial
    Public finType As TypeAccFormId
    Public AcCode As idx

    Public oGridAcc As StockGridList
    ''' <summary>
    ''' Holds a percentage of the picture box width when Initial sets it. DrawGrid then overwrites
    ''' it with the pixel width of the label column.
    ''' </summary>
    Private dblColText1 As Double
    ''' <summary>
    ''' Starting pixel width of each data column: an equal share of whatever width the label column
    ''' leaves.
    ''' </summary>
    Private dblColText2 As Double
    ''' <summary>
    ''' Caption resolved from the column name passed to Initial. It appears in the window title and,
    ''' upper-cased, in the top-left header cell.
    ''' </summary>
    Private strColMaster As String
    '=====================================================================================
    Private gDC As Graphics
    '=====================================================================================
    Public Sub Initial(ByVal _wcShort As wcShortFinancial, ByVal HeadCol As String, _
                   ByVal idxOfRow As idx, ByVal SizeHeadCol As String, _
                   ByVal data As String, _
                   ByVal strColName As String)
        Try


            Me.wcShort = _wcShort
            ' Disposing the earlier Graphics first keeps repeated Initial calls on the same hidden
            ' form from leaving the previous handle-bound object open.
            If gDC IsNot Nothing Then gDC.Dispose()
            gDC = Graphics.FromHwnd(Me.PictureBox1.Handle)
            strColMaster = wcShort.GetNameColByText(strColName)
            ' Reset on every call because DrawGrid replaces this percentage with pixels. For
            ' example, 35 on a 400 pixel box becomes 140.
            dblColText1 = 35
            ' The title drops the "(M฿)" text from the caption but keeps the rest of it.
            Me.Text = wcShort.SymbolList & " : Short Financial Detail" & " - " & strColMaster.Replace("(M฿)", "")
            DrawGrid(HeadCol, data)

        Catch ex As Exception
            DetectErrorMsg(Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & Reflection.MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub
    ''' <summary>
    ''' strCol is a pipe-separated list of captions. data_for_pain is a pipe-separated list of
    ''' encoded parts; each decodes to two semicolon fields, the second being the row label, then
    ''' '#' and semicolon-separated values filling data columns in order.
    ''' </summary>
    Sub DrawGrid(ByVal strCol As String, ByVal data_for_pain As String)
        Try
            oGridAcc = New StockGridList
            Dim strColName, strValue, strTxtSplit As String
            Dim strColPartCount, strAction As String
            Dim strActionCount As Integer
            Dim aryColName(), arySubCol1(), arySubCol2(), arySubCol3(), aryColPart(), aryColPart1() As String
            Dim i, j As Integer
            Dim dblText1, dblText2, dblColWidth As Double
            ' Maps a matrix column number (1 = label column, 2 onward = data columns) to the
            ' widest text measured in it. These become the final column widths.
            Dim dic As New Dictionary(Of Integer, Double)
            Dim _sumwidthCol As Double
            Dim _Sql As String


            aryColName = strCol.Split("|")
            dblColText1 = Math.Round((dblColText1 * PictureBox1.Width) / 100)
            ' Example: a 400 pixel box with three captions gives 140 for the label column and
            ' Ceiling(260 / 3) = 87 per data column. Length also counts empty captions, such as
            ' one after a trailing pipe, even though they are skipped below.
            dblColText2 = Math.Ceiling((PictureBox1.Width - dblColText1) / aryColName.Length)

            With oGridAcc

                ' The label column gets an empty caption; its header cell is filled from
                ' strColMaster after the loop.
                strColName = ""
                .AddColumn(strColName, dblColText1, wcShort.FontHeaderColor, wcShort.HeaderBgColor, StockGridList.TextAlign.tLeft)
                .InitialEditColumn(strColName, dblColText1, StockGridList.TypeColumnSort.OtherColumn)

                .set_FontBoldMatrix(0, 1, True)
                For i = 0 To UBound(aryColName)
                    If aryColName(i) <> "" Then
                        strColName = aryColName(i)
                        ' Only four-digit numeric captions change, and only when bIsBuddhistDate
                        ' is set; for example "2020" becomes "2563".
                        If strColName <> "" AndAlso strColName.Length = 4 AndAlso IsNumeric(strColName) AndAlso bIsBuddhistDate Then
                            strColName = CInt(strColName) + 543
                        End If
                        .AddColumn(strColName, dblColText2, wcShort.FontHeaderColor, wcShort.HeaderBgColor, StockGridList.TextAlign.tCenter)
                        .InitialEditColumn(strColName, dblColText2, StockGridList.TypeColumnSort.OtherColumn)
                        .set_FontBoldMatrix(0, i + 2, True)
                        _Sql = strColName
                        dblText1 = wcShort.GetWidthOfText(_Sql)
                        ' Header widths get 5 extra pixels of padding; data cell widths below are
                        ' used as measured.
                        dblText1 += 5

                        If Not dic.ContainsKey(i + 2) Then
                            dic.Add(i + 2, dblText1)
                        Else
                            If dblText1 > dic(i + 2) Then
                                dic(i + 2) = dblText1
                            End If
                        End If
                    End If
                Next
                .set_TextMatrix(0, 1, strColMaster.ToUpper)
                .set_BackColorMatrix(0, 1, wcShort.HeaderBgColor)
                .PolygonColor = wcShort.FontHeaderColor
                .ColumnBorder3D = Border3DStyle.Adjust
                .PictureBox = Me.PictureBox1
                .AutoScrollBar = True
                .ColumnHeaderVisible = True
                .CanSelectionRow = False
                .CanResizeColumn = True
                .CanSwapColumn = False
                .CanSortByColumn = False

                .TopPos = 0
                .ColumnBorderColor = wcShort.GridColor
                .BorderColor = wcShort.GridColor

                .FontName = wcShort.FontName
                .FontSize = wcShort.FontSize
                .BackColor = wcShort.BgColor


                aryColPart = data_for_pain.Split("|")
                ' The label column's pixel width is the threshold for wrapping row labels onto two
                ' lines.
                dblColWidth = oGridAcc.Columns(0).Width
                strValue = "0"
                ' strValue and strValueNext carry the last numeric value seen across cells and
                ' across rows. A value after a non-numeric cell is therefore compared with the
                ' most recent number, possibly from an earlier row.
                Dim strValueNext As String = "0"
                For i = 0 To UBound(aryColPart)
                    strColPartCount = Decode(aryColPart(i))
                    ' Parts that decode to an empty string add no row.
                    If strColPartCount <> "" Then
                        aryColPart1 = strColPartCount.Split("#")
                        arySubCol1 = aryColPart1(0).Split(";") 'ชื่อแนวดิ่ง,GAP
                        arySubCol3 = aryColPart1(1).Split(";") 'ข้อมูล
                        strTxtSplit = arySubCol1(0)
                        strAction = arySubCol1(1)

                        _Sql = strAction
                        strActionCount = 1

                        dblText1 = wcShort.GetWidthOfText(_Sql)

                        Dim rowno As Integer = 0

                        ' Labels wider than the label column get two grid rows; shorter ones take
                        ' the single-row branch below.
                        If dblText1 > dblColWidth Then
                            .AddItem("")
                            ' Rows is read between the two AddItem calls, so rowno is the first of
                            ' the pair. Merging two rows from there covers both.
                            rowno = oGridAcc.Rows
                            .AddItem("")
                            arySubCol2 = _Sql.Split(" ")
                            Dim Text1 As String = "", Text1Old As String = ""
                            Dim dblwidth As Double, dblwidthOld As Double
                            Dim Text2 As String = "", Text2Old As String = ""
                            ' Text1Old keeps the longest run of whole words that fits. At the
                            ' first overflow, the remaining words go into Text2 and the loop
                            ' stops. For "Net Profit After Tax", if only "Net Profit After" fits,
                            ' the lines are that and "Tax". If the first word alone is too wide,
                            ' the top line is blank.
                            For n = 0 To UBound(arySubCol2)
                                If n = 0 Then
                                    Text1 = Text1 & arySubCol2(n)
                                Else
                                    Text1 = Text1 & " " & arySubCol2(n)
                                End If
                                dblwidth = wcShort.GetWidthOfText(Text1)
                                If dblwidth > dblColWidth Then
                                    Text2Old = Text1Old & vbCrLf
                                    For I2 = n To UBound(arySubCol2)
                                        Text2 = Text2 & arySubCol2(I2)
                                        If I2 <> UBound(arySubCol2) Then
                                            Text2 = Text2 & " "
                                        End If
                                    Next
                                    Exit For
                                Else
                                    Text1Old = Text1
                                    dblwidthOld = dblwidth
                                End If
                            Next

                            .set_MergeRowMatrix(rowno, 1, 2)
                            ' Both lines are indented by three spaces, matching the single-row
                            ' labels.
                            .set_TextMatrix(rowno, 1, "   " & Text2Old & "   " & Text2)
                            .set_TextAlignMatrix(rowno, 1, StockGridList.TextAlign.tLeft)
                            .set_FontBoldMatrix(rowno, 1, True)
                            .set_ForeColorMatrix(rowno, 1, wcShort.FontHeaderColor)
                            .set_BackColorMatrix(rowno, 1, wcShort.SubHeaderBgColor)
                            For j = 0 To UBound(arySubCol3)
                                If arySubCol3(j) <> "" Then
                                    ' Each value cell also spans both rows, so it lines up with
                                    ' the merged label.
                                    .set_MergeRowMatrix(rowno, j + 2, 2)
                                    If IsNumeric(arySubCol3(j)) Then
                                        dblText2 = CDbl(arySubCol3(j))
                                        ' Values are formatted with thousands separators and two
                                        ' decimals, e.g. 1234.5 becomes "1,234.50". The
                                        ' comparisons and width measurement that follow use this
                                        ' rounded text.
                                        strValue = dblText2.ToString("#,##0.00")
                                        .set_TextMatrix(rowno, j + 2, strValue)
                                        ' The first value column always gets ValueColor. Later
                                        ' columns get Up, Down or NoChg colour when higher, lower
                                        ' or equal to the previous number.
                                        If j > 0 Then
                                            If CDbl(strValue) > CDbl(strValueNext) Then
                                                .set_ForeColorMatrix(rowno, j + 2, wcShort.UpColor)
                                            ElseIf CDbl(strValue) < CDbl(strValueNext) Then
                                                .set_ForeColorMatrix(rowno, j + 2, wcShort.DownColor)
                                            Else
                                                .set_ForeColorMatrix(rowno, j + 2, wcShort.NoChgColor)
                                            End If
                                        Else
                                            .set_ForeColorMatrix(rowno, j + 2, wcShort.ValueColor)
                                        End If
                                    Else
                                        ' Non-numeric values are shown exactly as given and do not
                                        ' replace strValue.
                                        .set_TextMatrix(rowno, j + 2, arySubCol3(j))
                                        .set_ForeColorMatrix(rowno, j + 2, wcShort.ValueColor)
                                    End If
                                    .set_TextAlignMatrix(rowno, j + 2, StockGridList.TextAlign.tRight)

                                    strValueNext = strValue

                                    ' The width is measured from the text actually stored in the
                                    ' cell, not from the raw input.
                                    _Sql = oGridAcc.get_TextMatrix(rowno, j + 2)
                                    dblText1 = wcShort.GetWidthOfText(_Sql)
                                    '----------------------------------------------------
                                    If Not dic.ContainsKey(j + 2) Then
                                        dic.Add(j + 2, dblText1)
                                    Else
                                        If dblText1 > dic(j + 2) Then
                                            dic(j + 2) = dblText1
                                        End If
                                    End If
                                    '----------------------------------------------------
                                End If
                            Next
                        Else

                            ' A label that fits takes a single row with the same indent and header
                            ' styling.
                            .AddItem("")
                            rowno = oGridAcc.Rows
                            .set_TextMatrix(rowno, 1, "   " & strAction)
                            .set_TextAlignMatrix(rowno, 1, StockGridList.TextAlign.tLeft)
                            .set_FontBoldMatrix(rowno, 1, True)
                            .set_ForeColorMatrix(rowno, 1, wcShort.FontHeaderColor)
                            .set_BackColorMatrix(rowno, 1, wcShort.SubHeaderBgColor)
                            For j = 0 To UBound(arySubCol3)
                                If arySubCol3(j) <> "" Then
                                    If IsNumeric(arySubCol3(j)) Then
                                        dblText2 = CDbl(arySubCol3(j))
                                        strValue = dblText2.ToString("#,##0.00")
                                        .set_TextMatrix(rowno, j + 2, strValue)
                                        If j > 0 Then
                                            If CDbl(strValue) > CDbl(strValueNext) Then
                                                .set_ForeColorMatrix(rowno, j + 2, wcShort.UpColor)
                                            ElseIf CDbl(strValue) < CDbl(strValueNext) Then
                                                .set_ForeColorMatrix(rowno, j + 2, wcShort.DownColor)
                                            Else
                                                .set_ForeColorMatrix(rowno, j + 2, wcShort.NoChgColor)
                                            End If
                                        Else
                                            .set_ForeColorMatrix(rowno, j + 2, wcShort.ValueColor)
                                        End If
                                    Else
                                        .set_TextMatrix(rowno, j + 2, arySubCol3(j))
                                        .set_ForeColorMatrix(rowno, j + 2, wcShort.ValueColor)
                                    End If
                                    .set_TextAlignMatrix(rowno, j + 2, StockGridList.TextAlign.tRight)

                                    strValueNext = strValue

                                    _Sql = oGridAcc.get_TextMatrix(rowno, j + 2)
                                    dblText1 = wcShort.GetWidthOfText(_Sql)
                                    '----------------------------------------------------
                                    If Not dic.ContainsKey(j + 2) Then
                                        dic.Add(j + 2, dblText1)
                                    Else
                                        If dblText1 > dic(j + 2) Then
                                            dic(j + 2) = dblText1
                                        End If
                                    End If
                                    '----------------------------------------------------
                                End If
                            Next
                        End If

                        '=====================================================================================
                        'column 1
                        _Sql = oGridAcc.get_TextMatrix(rowno, 1)
                        ' The label column's final width follows its widest label cell, measured
                        ' on the full cell text including the indent.
                        dblText1 = wcShort.GetWidthOfText(_Sql)
                        If Not dic.ContainsKey(1) Then
                            dic.Add(1, dblText1)
                        Else
                            If dblText1 > dic(1) Then
                                dic(1) = dblText1
                            End If
                        End If
                        '----------------------------------------------------
                    End If
                Next

                ' The columns collection is zero-based while matrix columns start at 1, hence
                ' colKey - 1. Only the last column (colKey = Cols) gets extra room for the
                ' vertical scrollbar. These widths replace the percentage-based starting widths
                ' set earlier.
                For Each colKey As Integer In dic.Keys

                    If colKey = .Cols Then
                        .Columns(colKey - 1).Width = dic(colKey) + oGridAcc.VScorllBar.Width
                    Else
                        .Columns(colKey - 1).Width = dic(colKey)
                    End If

                Next
            End With

            Dim oColumn As clsColumn

            ' The form's width is set from the final column widths plus the scrollbar width, so it
            ' grows or shrinks with the content.
            For Each oColumn In oGridAcc.Columns
                _sumwidthCol += oColumn.Width
            Next
            Me.Width = _sumwidthCol + oGridAcc.VScorllBar.Width

            ' Runs after every row is filled and resets the foreground colour of every data cell
            ' from column 2 on, replacing the colours set in the loop above.
            Call SetDataColor()
            Me.PictureBox1.BackColor = wcShort.BgColor
        Catch ex As Exception
            DetectErrorMsg(Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & Reflection.MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub
    ''' <summary>
    ''' Walks rows 1 to Rows and columns 2 to Cols inclusive, matching the grid's 1-based body
    ''' indices, and leaves the header row and label column untouched.
    ''' </summary>
    Sub SetDataColor()
        Try
            Dim strAction As String = ""
            Dim i, j As Integer

            For i = 1 To oGridAcc.Rows
                For j = 2 To oGridAcc.Cols
                    ' The first value column has no left neighbour: numbers get ValueColor and any
                    ' other text gets NoChgColor.
                    If j = 2 Then
                        If IsNumeric(oGridAcc.get_TextMatrix(i, j)) Then
                            oGridAcc.set_ForeColorMatrix(i, j, wcShort.ValueColor)
                        Else
                            oGridAcc.set_ForeColorMatrix(i, j, wcShort.NoChgColor)
                        End If
                    Else
                        ' strAction holds the text of the previous cell, including the last cell
                        ' of the previous row, which is never compared because column 2 takes the
                        ' branch above. For example, 100.00 followed by 90.00 gives DownColor.
                        If IsNumeric(strAction) Then
                            If IsNumeric(oGridAcc.get_TextMatrix(i, j)) Then
                                If CDbl(oGridAcc.get_TextMatrix(i, j)) > CDbl(strAction) Then
                                    'positive
                                    oGridAcc.set_ForeColorMatrix(i, j, wcShort.UpColor)
                                ElseIf CDbl(oGridAcc.get_TextMatrix(i, j)) < CDbl(strAction) Then
                                    'negative
                                    oGridAcc.set_ForeColorMatrix(i, j, wcShort.DownColor)
                                Else
                                    oGridAcc.set_ForeColorMatrix(i, j, wcShort.NoChgColor)
                                End If
                            Else
                                oGridAcc.set_ForeColorMatrix(i, j, wcShort.NoChgColor)
                            End If
                        Else
                            ' When the left neighbour is not numeric, such as a blank cell, a
                            ' numeric cell is coloured as a rise.
                            If IsNumeric(oGridAcc.get_TextMatrix(i, j)) Then
                                oGridAcc.set_ForeColorMatrix(i, j, wcShort.UpColor)
                            Else
                                oGridAcc.set_ForeColorMatrix(i, j, wcShort.NoChgColor)
                            End If
                        End If
                    End If
                    ' Read after colouring, so the next column compares against this cell's text
                    ' as stored, including its thousands separators.
                    strAction = oGridAcc.get_TextMatrix(i, j)
                Next
            Next

        Catch ex As Exception
            DetectErrorMsg(Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & Reflection.MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub
    ''' <summary>
    ''' Gives the header row and the label column FontHeaderColor and leaves value cells as they
    ''' are.
    ''' </summary>
    Sub SetFontHeader()
        Dim i, j As Integer

        Try

            For i = 0 To oGridAcc.Rows
                For j = 1 To oGridAcc.Cols
                    If i = 0 Then
                        oGridAcc.set_ForeColorMatrix(i, j, wcShort.FontHeaderColor)
                    ElseIf j = 1 Then
                        oGridAcc.set_ForeColorMatrix(i, j, wcShort.FontHeaderColor)
                    End If

                Next
            Next

        Catch ex As Exception
            DetectErrorMsg(Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & Reflection.MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub
    ''' <summary>
    ''' Paints three zones: header row, label column and value cells. It finishes by matching the
    ''' picture box background to the grid.
    ''' </summary>
    Sub SetBgColor()
        Dim i, j As Integer

        Try
            For i = 0 To oGridAcc.Rows
                For j = 1 To oGridAcc.Cols

                    If i = 0 Then
                        oGridAcc.set_BackColorMatrix(i, j, wcShort.HeaderBgColor)
                    ElseIf j = 1 Then
                        oGridAcc.set_BackColorMatrix(i, j, wcShort.SubHeaderBgColor)
                    Else
                        oGridAcc.set_BackColorMatrix(i, j, wcShort.BgColor)
                    End If
                Next
            Next
            Me.PictureBox1.BackColor = wcShort.BgColor
        Catch ex As Exception
            DetectErrorMsg(Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & Reflection.MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub

    Private Sub frmAcc_formid_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' Cancelling the close and hiding instead keeps the form and its grid alive for the
            ' next call to Initial.
            e.Cancel = True
            Me.Hide()
        Catch ex As Exception
            DetectErrorMsg(Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & Reflection.MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs)

    End Sub


    Private Sub frmAcc_formid_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseWheel
        Try
            ' Mouse-wheel events raised on the form are passed to the grid so it can scroll its
            ' rows.
            oGridAcc.OnMouseWheel(sender, e)

        Catch ex As Exception
            DetectErrorMsg(Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & Reflection.MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub
End Class
