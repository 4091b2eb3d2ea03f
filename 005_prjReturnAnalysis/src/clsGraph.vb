' Lays out and paints a paged bar chart of clsSeries items onto a Graphics surface, for the graph
' type held in m_GraphType: gainers, losers, volume, value, or a two-sided gainer/loser view.
' DrawGraph is the entry point. It sizes fonts and the plot rectangle from Width and Height, picks
' the slice of ListSeries for the current page, and asks GetMaxValue for that slice's extreme
' value. It then asks CalculateMaxScale or CalculateMaxScaleGL for the value of one grid step, and
' draws scale labels, bars, price boxes and names. Each bar's position, size, color and name box
' are written back onto its clsSeries before its DrawSeries is called, so the series objects keep
' the layout of the last draw.
Imports System.Drawing
Imports System.Drawing.Printing

Public Class clsGraph
    ''' <summary>
    ''' Target size of the whole drawing in pixels, set through Width and Height before DrawGraph;
    ''' the plot rectangle is derived from these on every draw.
    ''' </summary>
    Private m_Width, m_Height As Single
    ''' <summary>
    ''' Bars are drawn in list order, and page slices are taken by index from this list.
    ''' </summary>
    Public m_listSeries As New List(Of clsSeries)
    Public m_BgColor As Color = Color.Black
    Public m_FontSize As Integer = 10
    Public m_FontName As String = "ARIAL"
    Private m_Font, m_FontQ, m_FontSymbol As Font
    Public m_ColorUp As Color = Color.LimeGreen
    Public m_ColorDown As Color = Color.Red
    Public m_VolumeColor As Color = Color.DodgerBlue
    Public m_ValueColor As Color = Color.White
    Public m_ColorNoChg As Color = Color.Yellow
    Private m_ColorScaleLine As Color = ColorTranslator.FromHtml("#333333")
    Public m_GridColor As Color = Color.DarkGray
    Public m_ScaleColor As Color = Color.WhiteSmoke
    ''' <summary>
    ''' Number of grid steps on the one-sided charts (gainer, loser, volume, value);
    ''' CalculateMaxScale returns the value of one such step, so the scale top is step times 25.
    ''' </summary>
    Private ScaleNum As Byte = 25
    ''' <summary>
    ''' Number of grid steps on the two-sided gainer/loser chart, split evenly into 10 above and 10
    ''' below the zero line.
    ''' </summary>
    Private ScaleNumGL As Byte = 20
    Public m_GraphType As enumGraphType
    ''' <summary>
    ''' m_Page is the total page count and m_CurPage the 1-based page being drawn; DrawGraph uses
    ''' both to choose which indexes of ListSeries to show.
    ''' </summary>
    Public m_Page As Integer = 0
    Public m_CurPage As Integer = 1
    Public m_DisplayVolume As Boolean = True
    '-- new variable
    Public dictListSeries As New Dictionary(Of String, clsSeries)
    ''' <summary>
    ''' DrawGraph and GetMaxValue read bars through this property, so assigning a new list here
    ''' changes what the next draw shows.
    ''' </summary>
    Public Property ListSeries As List(Of clsSeries)
        Get
            Return m_listSeries
        End Get
        Set(value As List(Of clsSeries))
            m_listSeries = value
        End Set
    End Property
    ''' <summary>
    ''' Width below 600 switches DrawGraph to the smaller font and to 5 bars per page instead of 10.
    ''' </summary>
    Public Property Width As Single
        Get
            Return m_Width
        End Get
        Set(value As Single)
            m_Width = value
        End Set
    End Property
    Public Property Height As Single
        Get
            Return m_Height
        End Get
        Set(value As Single)
            m_Height = value
        End Set
    End Property

    ''' <summary>
    ''' Looks up only dictListSeries, never m_listSeries; an unknown symbol returns Nothing rather
    ''' than throwing.
    ''' </summary>
    Public Function GetSeries(ByVal Symbol As String) As clsSeries
        Dim ObjSeries As clsSeries = Nothing
        If dictListSeries.ContainsKey(Symbol) Then
            ObjSeries = dictListSeries.Item(Symbol)
        End If
        Return ObjSeries
    End Function

    ''' <summary>
    ''' Scans the inclusive index range sIndex..eIndex of ListSeries; both ends must be valid
    ''' indexes or List.Item throws. maxVal starts at 0, so the result never crosses zero in the
    ''' wrong direction: for losers it is the most negative value or 0, for gainer/loser the largest
    ''' absolute value, otherwise the largest value or 0 when all are negative.
    ''' </summary>
    Public Function GetMaxValue(sIndex As Integer, eIndex As Integer) As Single
        Dim maxVal As Single = Nothing
        Dim ObjSery As clsSeries

        ' Losers are negative percentages, so the "maximum" here is the smallest value; e.g.
        ' values -3, -7, -1 give -7.
        If m_GraphType = enumGraphType.Loser Then
            ' Find loser
            For i As Integer = sIndex To eIndex
                ObjSery = ListSeries.Item(i)
                If ObjSery.Value < maxVal Then maxVal = ObjSery.Value
            Next
        ElseIf m_GraphType = enumGraphType.Gainer_Loser Then
            ' The two-sided chart must fit both the tallest gain and the deepest loss, so
            ' magnitude is compared; e.g. 4 and -9 give 9.
            For i As Integer = sIndex To eIndex
                ObjSery = ListSeries.Item(i)
                If Math.Abs(ObjSery.Value) > maxVal Then maxVal = Math.Abs(ObjSery.Value)
            Next
        Else
            For i As Integer = sIndex To eIndex
                ObjSery = ListSeries.Item(i)
                If ObjSery.Value > maxVal Then maxVal = ObjSery.Value
            Next
        End If

        Return maxVal
    End Function

    ''' <summary>
    ''' Turns the chart's extreme value into the value of one of the ScaleNum (25) grid steps,
    ''' picking a step so the 25-step scale tops out a little above Val. For example, Val 2.0 falls
    ''' in the first range and returns 2.5/25 = 0.1, so the scale runs 0 to 2.5. DrawGraph divides
    ''' each bar value by this step to get its height in steps.
    ''' </summary>
    Private Function CalculateMaxScale(Optional Val As Double = 10) As Double
        Dim TempVal As Double
        Dim StartPoint As Integer = Nothing
        Try
            '-- round
            TempVal = Val
            ' Rounds to two decimals by formatting and parsing the text back, so range boundaries
            ' are compared on the rounded value.
            Val = CType((TempVal.ToString("#,##0.00")), Double)

            ' Values above one million are scaled to millions; the volume and value branches of
            ' DrawGraph apply the same division to bar values and append "M" to labels so they
            ' match this step.
            If Val > 1000000 Then
                Val = Val / 1000000
            End If

            ' Loser maxima are zero or negative, so negating them lets the same positive ranges
            ' apply; DrawGraph negates the returned step again.
            If m_GraphType = enumGraphType.Loser Then
                Val = -Val
            End If
            ' VB takes the first matching Case, so a value sitting exactly on a shared boundary
            ' such as 2.2 or 9 goes to the earlier range.
            Select Case Val
                Case 0 To 2.2
                    Return (2.5 / ScaleNum)
                Case 2.2 To 4.5
                    Return (5 / ScaleNum)
                Case 4.5 To 9
                    Return (10 / ScaleNum)
                ' Picks the first multiple of 25 that exceeds Val by more than 7 percent and
                ' returns it divided by 25. For example, Val 100: 100/100 = 1 fails, 125/100 =
                ' 1.25 passes, so the step is 5 and the scale tops at 125. Val 50 gives 75, so the
                ' step is 3.
                Case 9 To 950
                    For StartPoint = ScaleNum To 950 Step ScaleNum
                        If StartPoint / Val > 1.07 Then Return (StartPoint / ScaleNum)
                    Next
                    ' Reached only when no multiple up to 950 clears the 7 percent margin, for Val
                    ' above about 888. The For loop leaves StartPoint at 975, so the step is 39
                    ' and the scale tops at 975.
                    Return StartPoint / ScaleNum
                Case 950 To 1400
                    Return (1500 / ScaleNum)
                Case 1400 To 2400
                    Return (2500 / ScaleNum)
                Case 2400 To 4500
                    Return (5000 / ScaleNum)
                Case 4500 To 9500
                    Return (10000 / ScaleNum)
                Case 9500 To 25000
                    Return (30000 / ScaleNum)
                Case 25000 To 45000
                    Return (50000 / ScaleNum)
                Case 45000 To 95000
                    Return (100000 / ScaleNum)
                Case 95000 To 250000
                    Return (300000 / ScaleNum)
                Case 250000 To 450000
                    Return (500000 / ScaleNum)
                Case 450000 To 950000
                    Return (1000000 / ScaleNum)
                Case 950000 To 1000000
                    Return (1500000 / ScaleNum)
                ' Any value outside all ranges above gets a step of 1, so the scale runs 0 to 25.
                Case Else
                    Return (ScaleNum / ScaleNum)
            End Select
        Catch ex As Exception
            ' Only the original message is carried into the ApplicationException. When this is
            ' called from DrawGraph it is wrapped again, so the final message chains both
            ' prefixes.
            Throw New ApplicationException("Exception Occured Function CalculateMaxScale - " & ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Step size for the two-sided chart, which has 10 steps on each side of zero, so the returned
    ''' step times 10 must cover the largest absolute value. The sign of Val is dropped first, and
    ''' values above one million are scaled to millions as in CalculateMaxScale.
    ''' </summary>
    Private Function CalculateMaxScaleGL(Optional Val As Double = 10) As Double
        Dim StartPoint As Integer = Nothing
        Dim DivideNum As Byte
        ' 20 / 2 is evaluated as a floating division and stored back into a Byte, giving 10.
        DivideNum = ScaleNumGL / 2
        Try
            Val = (CType((Math.Abs(Val).ToString("#,##0.00")), Double))

            If Val > 1000000 Then
                Val = Val / 1000000
            End If

            ' Small magnitudes use fixed scale tops: below 1 the top is 1, from 1 to under 4 it is
            ' 5, from 4 to under 10 it is 10.
            If Val < 1 Then
                Return 1 / DivideNum
            ElseIf Val >= 1 And Val < 4 Then
                Return 5 / DivideNum
            ElseIf Val >= 4 And Val < 10 Then
                Return 10 / DivideNum
            Else
                ' Walks multiples of 10 and takes the first that is at least 2 above Val as the
                ' scale top. For example, Val 15 stops at 20 (15 <= 18) and returns a step of 2;
                ' Val 19 fails at 20 (19 > 18) and stops at 30, returning 3.
                For StartPoint = 10 To 1000000 Step DivideNum
                    If Val <= StartPoint - 2 Then Return (StartPoint / DivideNum)
                Next
            End If
        Catch ex As Exception
            Throw New ApplicationException("Exception Occured Function CalculateMaxScaleGL - " & ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Draws the frame, grid, scale labels and the current page of bars in one pass. Fonts are
    ''' rebuilt on each call from m_FontName and m_FontSize. Every pen, brush, format and font made
    ''' here is disposed at the end, so m_Font and m_FontSymbol hold disposed fonts between calls.
    ''' All vertical positions are measured from the chart's top edge at VolBottom.
    ''' </summary>
    Public Sub DrawGraph(ByRef g As Graphics)
        Try
            Dim Pen As New Pen(m_GridColor, 0.1)
            Dim PenQ As New Pen(m_GridColor, 1.5)
            Dim PenP As New Pen(Color.Orange, 2)
            Dim PenS As New Pen(m_ScaleColor, 1)
            Dim VSpace As Single = 0
            Dim VSpaceGL As Single = 0
            Dim ChartRect As New Rectangle
            Dim TextWidth, TextHeight As Single
            Dim PriceRect As Rectangle
            Dim TextVolume As String = ""
            Dim TextPriceWidth, TextVolWidth As Single
            Dim Brush As SolidBrush
            Dim LeftPos As Single = Nothing
            Dim GraphWidth As Single = Nothing
            Dim MaxValue, ScaleVal, NameWidth As Single
            Dim FormatPrice, Formatname As New StringFormat
            Dim Vol, VolBottom, BarPos As Single
            Dim BarSpace As Single = 0
            Dim Bar As clsSeries
            Dim graph_font_size As Integer
            ' Detect font size based on graph width
            Brush = New SolidBrush(m_ScaleColor)
            ' Narrow charts use a font one point smaller, matching the smaller page size chosen
            ' further down.
            If Width < 600 Then
                graph_font_size = m_FontSize - 3
            Else
                graph_font_size = m_FontSize - 2
            End If
            m_Font = New Font(m_FontName, graph_font_size, FontStyle.Regular)
            m_FontSymbol = New Font(m_FontName, graph_font_size, FontStyle.Underline)
            FormatPrice.Alignment = StringAlignment.Center
            Formatname.Alignment = StringAlignment.Near
            Pen.DashStyle = Drawing2D.DashStyle.Dot
            ' TextHeight is one text row; TextWidth, the width of seven X characters, reserves the
            ' right-hand column for scale labels and is also the default price box width.
            TextHeight = Math.Round(g.MeasureString("I", m_Font).Height())

            TextWidth = Math.Round(g.MeasureString("XXXXXXX", m_Font).Width())
            TextPriceWidth = TextWidth
            TextVolWidth = TextWidth
            ' LeftPos is the left margin. VolBottom, one text row, is the top margin: the chart's
            ' top edge sits at y = VolBottom, and all bar and label y-values add it.
            LeftPos = 20
            VolBottom = TextHeight
            ChartRect.Width = Width - LeftPos - TextWidth
            ' Leaves one text row above and one for the names below, plus 60 pixels for price
            ' boxes. For example, Height 500 and TextHeight 14 give a plot 412 high, VSpace 16.48
            ' and VSpaceGL 20.6.
            ChartRect.Height = Height - (TextHeight * 2) - 60
            VSpace = ChartRect.Height / ScaleNum
            VSpaceGL = ChartRect.Height / ScaleNumGL
            ChartRect = New Rectangle(LeftPos, VolBottom, ChartRect.Width, ChartRect.Height)
            g.DrawRectangle(PenQ, ChartRect)
            ' Y of the zero line on the two-sided chart: 10 of its 20 steps up from the bottom
            ' edge, so exactly mid-height. With a 412-high plot and VolBottom 14 this is 206 + 14
            ' = 220.
            Dim ZeroPercentPostiveArea As Single = ChartRect.Height - VSpaceGL * (ScaleNumGL / 2) + VolBottom
            Dim y As Single
            ' Draw horizontal grid line for percentage
            If m_GraphType <> enumGraphType.Gainer_Loser Then

                ' Draws only the interior lines (24 or 19); the top and bottom edges come from the
                ' frame rectangle drawn just above.
                For i As Byte = 1 To ScaleNum - 1
                    y = 0
                    y = ChartRect.Height - (VSpace * i) + VolBottom
                    g.DrawLine(Pen, LeftPos + 1, y, LeftPos + ChartRect.Width, y)
                Next
            Else
                VSpaceGL = ChartRect.Height / ScaleNumGL
                For i As Byte = 1 To ScaleNumGL - 1
                    y = 0
                    y = ChartRect.Height - (VSpaceGL * i) + VolBottom
                    g.DrawLine(Pen, LeftPos + 1, y, LeftPos + ChartRect.Width, y)
                Next
            End If

            '-- Draw bar graph by gainer/loser
            Dim FromIndex As Integer
            ' Page size is 5 bars when Width is under 600 and 10 otherwise. Page 1 with m_Page of
            ' 1 or less shows the whole list whatever its length. Case 1 is tested before Case
            ' m_Page, so a one-page chart always takes the first branch. With an empty list only
            ' the frame and grid are drawn.
            Dim ToIndex As Integer
            If ListSeries.Count > 0 Then
                If Width < 600 Then
                    Select Case m_CurPage
                        Case 1 ' First Page
                            FromIndex = 0
                            If m_Page <= 1 Then
                                ToIndex = ListSeries.Count - 1
                                ' n bars need n bar slots plus n+1 gaps of the same width, hence
                                ' the division by 2n+1. For example, 10 bars on a 630-wide plot
                                ' give slots of 30.
                                GraphWidth = Math.Round(ChartRect.Width / (ListSeries.Count * 2 + 1))
                            Else ' If m_Page >= 2, Display item of 0 to 4
                                ToIndex = 4
                                GraphWidth = Math.Round(ChartRect.Width / 11)
                            End If
                        ' The last page starts after all full pages and takes whatever remains.
                        ' For example, 23 items at 10 per page with m_Page 3 give indexes 20..22,
                        ' and slots of Width/7.
                        Case m_Page ' Last Page
                            FromIndex = (m_CurPage - 1) * 5
                            ToIndex = ListSeries.Count - 1
                            GraphWidth = Math.Round(ChartRect.Width / ((ToIndex - FromIndex + 1) * 2 + 1))
                        Case Else ' Page (2 to (Page-1))
                            ' A middle page is always a full page: with 10 per page, page 2 covers
                            ' indexes 10..19, sized as 10 bars (Width/21).
                            FromIndex = (m_CurPage - 1) * 5
                            ToIndex = FromIndex + 4
                            GraphWidth = Math.Round(ChartRect.Width / 11)
                    End Select
                Else
                    Select Case m_CurPage
                        Case 1 ' First Page
                            FromIndex = 0
                            If m_Page <= 1 Then
                                ToIndex = ListSeries.Count - 1
                                GraphWidth = Math.Round(ChartRect.Width / (ListSeries.Count * 2 + 1))
                            Else ' If m_Page >= 2, Display item of 0 to 9
                                ToIndex = 9
                                GraphWidth = Math.Round(ChartRect.Width / 21)
                            End If
                        Case m_Page ' Last Page
                            FromIndex = (m_CurPage - 1) * 10
                            ToIndex = ListSeries.Count - 1
                            GraphWidth = Math.Round(ChartRect.Width / ((ToIndex - FromIndex + 1) * 2 + 1))
                        Case Else ' Page (2 to (Page-1))
                            FromIndex = (m_CurPage - 1) * 10
                            ToIndex = FromIndex + 9
                            GraphWidth = Math.Round(ChartRect.Width / 21)
                    End Select
                End If
                ' Bars, ticks, price boxes and names are all centred on BarSpace plus half a slot.
                Dim half_graph_width As Single = GraphWidth / 2
                Select Case m_GraphType
                    '-- Get the colorUp symbol	
                    Case (enumGraphType.Gainer)
                        ' Gainer scale rises from 0 at the bottom edge to ScaleVal*25 at the top.
                        MaxValue = GetMaxValue(FromIndex, ToIndex)
                        ScaleVal = CalculateMaxScale(MaxValue)
                        ' Labels 0..25 are drawn at each grid line in the right-hand column, with
                        ' one decimal when the maximum is under 9 and the plain Single-to-text
                        ' conversion otherwise.
                        For i As Byte = 0 To ScaleNum
                            If MaxValue < 9 Then
                                TextVolume = CDbl(ScaleVal * i).ToString("#,##0.0")
                            Else
                                TextVolume = ScaleVal * i
                            End If

                            If ListSeries.Count > 0 Then
                                ' Labels are thinned when the text is taller than a grid step: all
                                ' are drawn when TextHeight < VSpace, even steps when it is under
                                ' twice VSpace, and multiples of 3 beyond that. For example,
                                ' TextHeight 14 with VSpace 10 labels steps 0, 2, 4 and so on. A
                                ' TextHeight exactly equal to VSpace or 2*VSpace matches no
                                ' branch, and that label is not drawn.
                                If TextHeight < VSpace Then
                                    g.DrawString(TextVolume, m_Font, Brush, LeftPos + ChartRect.Width, ChartRect.Height - (VSpace * i) + VolBottom - (TextHeight / 2), Formatname)
                                ElseIf (TextHeight > VSpace) AndAlso (TextHeight < (VSpace * 2)) AndAlso (i Mod 2 = 0) Then
                                    g.DrawString(TextVolume, m_Font, Brush, LeftPos + ChartRect.Width, ChartRect.Height - (VSpace * i) + VolBottom - (TextHeight / 2), Formatname)
                                ElseIf (TextHeight > (VSpace * 2)) AndAlso (i Mod 3 = 0) Then
                                    g.DrawString(TextVolume, m_Font, Brush, LeftPos + ChartRect.Width, ChartRect.Height - (VSpace * i) + VolBottom - (TextHeight / 2), Formatname)
                                End If
                            End If

                        Next

                        For i As Integer = FromIndex To ToIndex
                            Bar = ListSeries.Item(i)
                            Vol = 0
                            BarPos = 0
                            ' The first bar starts one gap in from LeftPos. Later bars add a gap
                            ' here and a bar width at the loop end, so bars advance two slots
                            ' each. With LeftPos 20 and slot 30, bars sit at 50, 110, 170.
                            If BarSpace = 0 Then
                                BarSpace = Math.Round(LeftPos + GraphWidth)
                            Else
                                BarSpace = Math.Round(BarSpace + GraphWidth)
                            End If
                            Bar.Color = m_ColorUp
                            Bar.Width = GraphWidth - 1
                            Bar.Left = BarSpace
                            ' Bar height in pixels is value divided by step, times step height.
                            ' For example, value 50 with ScaleVal 3 and VSpace 16 gives 16.67
                            ' steps, or 267 pixels. The bar then spans from one pixel below its
                            ' top up to the bottom edge.
                            Vol = Math.Round((Bar.Value / ScaleVal * VSpace))
                            BarPos = Math.Round(ChartRect.Height + VolBottom - Vol)
                            Bar.Top = BarPos + 1
                            Bar.Height = Math.Round(VolBottom + ChartRect.Height - BarPos) - 1
                            g.DrawLine(Pen, BarSpace + half_graph_width, VolBottom + 1, BarSpace + half_graph_width, ChartRect.Height + VolBottom)
                            ' An orange tick rises 10 pixels from the bar top, and a Khaki price
                            ' box showing the value with "%" sits directly above it.
                            g.DrawLine(PenP, BarSpace + half_graph_width, Bar.Top, BarSpace + half_graph_width, Bar.Top - 10)
                            Bar.DrawSeries(g)

                            PriceRect = New Rectangle(BarSpace + half_graph_width - (TextPriceWidth / 2), Bar.Top - TextHeight - 10, TextPriceWidth, TextHeight)
                            g.DrawRectangle(PenP, PriceRect)
                            g.FillRectangle(Brushes.Khaki, PriceRect)
                            g.DrawString(Bar.Value.ToString("#,##0.00") & "%", m_Font, Brushes.Black, BarSpace + half_graph_width, Bar.Top - TextHeight - 10, FormatPrice)


                            ' The name's measured box is stored on the series, centred under the
                            ' bar at the chart's bottom edge, and the name is drawn there in the
                            ' underlined font.
                            NameWidth = g.MeasureString(Bar.Name, m_Font).Width
                            NameWidth = Math.Round(NameWidth)
                            Bar.NameLeft = BarSpace + (GraphWidth / 2) - NameWidth / 2
                            Bar.NameTop = ChartRect.Height + VolBottom
                            Bar.NameWidth = NameWidth
                            Bar.NameHeight = TextHeight
                            g.DrawString(Bar.Name, m_FontSymbol, Brush, BarSpace + half_graph_width, ChartRect.Height + VolBottom, FormatPrice)
                            BarSpace = Math.Round(BarSpace + GraphWidth)

                        Next
                        '-- Get the colorDown symbol
                    Case (enumGraphType.Loser)
                        MaxValue = GetMaxValue(FromIndex, ToIndex)
                        ' The step is negated back, so labels and the value/step division work
                        ' with negative percentages. For example, max loss -6 becomes 6 in
                        ' CalculateMaxScale, which returns 0.4, so ScaleVal is -0.4.
                        ScaleVal = -(CalculateMaxScale(MaxValue))
                        For i As Byte = 0 To ScaleNum
                            TextVolume = CType(ScaleVal * i, String)
                            ' The label comes from a plain Single-to-text conversion; only this
                            ' exact text is replaced, and other step values print as the
                            ' conversion yields them.
                            If TextVolume = "-8.400001" Then
                                TextVolume = "-8.4"
                            End If
                            If ListSeries.Count > 0 Then
                                If TextHeight < VSpace Then
                                    ' Loser labels run downward from the top: step 0 sits on the
                                    ' top edge and ScaleVal*25 on the bottom edge.
                                    g.DrawString(TextVolume, m_Font, Brush, LeftPos + ChartRect.Width, VSpace * i + VolBottom - (TextHeight / 2), Formatname)
                                ElseIf (TextHeight > VSpace) AndAlso (TextHeight < (VSpace * 2)) AndAlso (i Mod 2 = 0) Then
                                    g.DrawString(TextVolume, m_Font, Brush, LeftPos + ChartRect.Width, VSpace * i + VolBottom - (TextHeight / 2), Formatname)
                                ElseIf (TextHeight > (VSpace * 2)) AndAlso (i Mod 3 = 0) Then
                                    g.DrawString(TextVolume, m_Font, Brush, LeftPos + ChartRect.Width, VSpace * i + VolBottom - (TextHeight / 2), Formatname)
                                End If
                            End If
                        Next

                        For i As Integer = FromIndex To ToIndex
                            Bar = ListSeries.Item(i)
                            Vol = 0
                            BarPos = 0
                            If BarSpace = 0 Then
                                BarSpace = Math.Round(LeftPos + GraphWidth)
                            Else
                                BarSpace = Math.Round(BarSpace + GraphWidth)
                            End If
                            Bar.Color = m_ColorDown
                            Bar.Width = GraphWidth - 1
                            Bar.Left = BarSpace
                            ' Value and ScaleVal are both negative, so Vol is positive. For
                            ' example, -6 / -0.4 = 15 steps, or 240 pixels with VSpace 16.
                            Vol = Math.Round(Bar.Value / ScaleVal * VSpace)
                            BarPos = Math.Round(ChartRect.Height + VolBottom - Vol)
                            ' Loser bars hang from the chart's top edge. Height is Vol minus one,
                            ' so their lower end marks the loss.
                            Bar.Top = VolBottom + 1
                            Bar.Height = Math.Round(VolBottom + ChartRect.Height - BarPos) - 1
                            g.DrawLine(Pen, BarSpace + half_graph_width, VolBottom + 1, BarSpace + half_graph_width, ChartRect.Height + VolBottom)
                            g.DrawLine(PenP, BarSpace + half_graph_width, Bar.Height + VolBottom, BarSpace + half_graph_width, Bar.Height + VolBottom + 10)
                            Bar.DrawSeries(g)

                            ' The price box goes below the bar's lower end after a 10-pixel tick,
                            ' mirroring the gainer layout.
                            PriceRect = New Rectangle(BarSpace + half_graph_width - (TextPriceWidth / 2), Bar.Height + VolBottom + 10, TextPriceWidth, TextHeight)
                            g.DrawRectangle(PenP, PriceRect)
                            g.FillRectangle(Brushes.Khaki, PriceRect)
                            g.DrawString(Bar.Value.ToString("#,##0.00") & "%", m_Font, Brushes.Black, BarSpace + half_graph_width, Bar.Height + VolBottom + 10, FormatPrice)

                            NameWidth = g.MeasureString(Bar.Name, m_Font).Width
                            NameWidth = Math.Round(NameWidth)
                            Bar.NameLeft = BarSpace + (GraphWidth / 2) - NameWidth / 2
                            Bar.NameTop = ChartRect.Height + VolBottom
                            Bar.NameWidth = NameWidth
                            Bar.NameHeight = TextHeight
                            g.DrawString(Bar.Name, m_FontSymbol, Brush, BarSpace + half_graph_width, ChartRect.Height + VolBottom, FormatPrice)
                            BarSpace = Math.Round(BarSpace + GraphWidth)

                        Next
                    Case (enumGraphType.Volume)
                        ' Volume reuses the one-sided scale. When the maximum exceeds one million,
                        ' labels carry "M" and one decimal because ScaleVal was computed in
                        ' millions.
                        MaxValue = GetMaxValue(FromIndex, ToIndex)
                        ScaleVal = CalculateMaxScale(MaxValue)
                        TextWidth = g.MeasureString("XXXXXXXX", m_Font).Width()
                        TextVolWidth = Math.Round(TextWidth)
                        For i As Byte = 0 To ScaleNum
                            If MaxValue > 1000000 Then
                                TextVolume = CDbl(ScaleVal * i).ToString("#,##0.0") & "M"
                            ElseIf MaxValue < 10 Then
                                TextVolume = CDbl(ScaleVal * i).ToString("#,##0.0")
                            Else
                                TextVolume = CDbl(ScaleVal * i).ToString("#,##0")
                            End If

                            If ListSeries.Count > 0 Then
                                If TextHeight < VSpace Then
                                    g.DrawString(TextVolume, m_Font, Brush, LeftPos + ChartRect.Width, ChartRect.Height - (VSpace * i) + VolBottom - (TextHeight / 2), Formatname)
                                ElseIf (TextHeight > VSpace) AndAlso (TextHeight < (VSpace * 2)) AndAlso (i Mod 2 = 0) Then
                                    g.DrawString(TextVolume, m_Font, Brush, LeftPos + ChartRect.Width, ChartRect.Height - (VSpace * i) + VolBottom - (TextHeight / 2), Formatname)
                                ElseIf (TextHeight > (VSpace * 2)) AndAlso (i Mod 3 = 0) Then
                                    g.DrawString(TextVolume, m_Font, Brush, LeftPos + ChartRect.Width, ChartRect.Height - (VSpace * i) + VolBottom - (TextHeight / 2), Formatname)
                                End If
                            End If

                        Next

                        For i As Integer = FromIndex To ToIndex
                            Bar = ListSeries.Item(i)
                            Vol = 0
                            BarPos = 0
                            If BarSpace = 0 Then
                                BarSpace = Math.Round(LeftPos + GraphWidth)
                            Else
                                BarSpace = Math.Round(BarSpace + GraphWidth)
                            End If
                            Bar.Color = m_VolumeColor
                            Bar.Width = GraphWidth - 1
                            Bar.Left = BarSpace

                            ' Bar values are divided by one million only when the maximum is,
                            ' keeping them in the same unit as ScaleVal. For example, max
                            ' 3,000,000 gives a step of 0.2, so 1,500,000 is 7.5 steps. These
                            ' heights are not rounded as in the percentage branches.
                            If MaxValue > 1000000 Then
                                Vol = Bar.Value / 1000000 / ScaleVal * VSpace
                            Else
                                Vol = Bar.Value / ScaleVal * VSpace
                            End If
                            BarPos = ChartRect.Height + VolBottom - Vol
                            Bar.Top = BarPos + 1
                            Bar.Height = VolBottom + ChartRect.Height - BarPos - 1
                            g.DrawLine(Pen, BarSpace + half_graph_width, VolBottom + 1, BarSpace + half_graph_width, ChartRect.Height + VolBottom)
                            g.DrawLine(PenP, BarSpace + half_graph_width, Bar.Top, BarSpace + half_graph_width, Bar.Top - 10)
                            Bar.DrawSeries(g)
                            ' With m_DisplayVolume set, the box shows the raw value and its width
                            ' is measured from Value*100. Otherwise it shows Value times the
                            ' series' BoardLot, with width measured from Value*10000.
                            If m_DisplayVolume Then
                                TextPriceWidth = Math.Round(g.MeasureString(Bar.Value * 100, m_Font).Width)
                                PriceRect = New Rectangle(BarSpace + half_graph_width - (TextPriceWidth / 2), Bar.Top - TextHeight - 10, TextPriceWidth, TextHeight)
                                g.DrawRectangle(PenP, PriceRect)
                                g.FillRectangle(Brushes.Khaki, PriceRect)
                                g.DrawString(Bar.Value.ToString("#,##0"), m_Font, Brushes.Black, BarSpace + half_graph_width, Bar.Top - TextHeight - 10, FormatPrice)
                            Else
                                TextPriceWidth = Math.Round(g.MeasureString(Bar.Value * 10000, m_Font).Width)
                                PriceRect = New Rectangle(BarSpace + half_graph_width - (TextPriceWidth / 2), Bar.Top - TextHeight - 10, TextPriceWidth, TextHeight)
                                g.DrawRectangle(PenP, PriceRect)
                                g.FillRectangle(Brushes.Khaki, PriceRect)
                                g.DrawString((Bar.Value * Bar.BoardLot).ToString("#,##0"), m_Font, Brushes.Black, BarSpace + half_graph_width, Bar.Top - TextHeight - 10, FormatPrice)
                            End If


                            NameWidth = g.MeasureString(Bar.Name, m_Font).Width
                            NameWidth = Math.Round(NameWidth)
                            Bar.NameLeft = BarSpace + (GraphWidth / 2) - NameWidth / 2
                            Bar.NameTop = ChartRect.Height + VolBottom
                            Bar.NameWidth = NameWidth
                            Bar.NameHeight = TextHeight
                            g.DrawString(Bar.Name, m_FontSymbol, Brush, BarSpace + half_graph_width, ChartRect.Height + VolBottom, FormatPrice)
                            BarSpace = Math.Round(BarSpace + GraphWidth)
                        Next
                    Case (enumGraphType.Value)
                        MaxValue = GetMaxValue(FromIndex, ToIndex)
                        ' Value uses the same scale and label rules as the volume branch,
                        ' including the millions unit above one million.
                        ScaleVal = CalculateMaxScale(MaxValue)
                        TextWidth = g.MeasureString("XXXXXXXX", m_Font).Width()
                        TextVolWidth = Math.Round(TextWidth)

                        For i As Byte = 0 To ScaleNum
                            If MaxValue > 1000000 Then
                                TextVolume = CDbl(ScaleVal * i).ToString("#,##0.0") & "M"
                            ElseIf MaxValue < 10 Then
                                TextVolume = CDbl(ScaleVal * i).ToString("#,##0.0")
                            Else
                                TextVolume = CDbl(ScaleVal * i).ToString("#,##0")
                            End If

                            If ListSeries.Count > 0 Then
                                If TextHeight < VSpace Then
                                    g.DrawString(TextVolume, m_Font, Brush, LeftPos + ChartRect.Width, ChartRect.Height - (VSpace * i) + VolBottom - (TextHeight / 2), Formatname)
                                ElseIf (TextHeight > VSpace) AndAlso (TextHeight < (VSpace * 2)) AndAlso (i Mod 2 = 0) Then
                                    g.DrawString(TextVolume, m_Font, Brush, LeftPos + ChartRect.Width, ChartRect.Height - (VSpace * i) + VolBottom - (TextHeight / 2), Formatname)
                                ElseIf (TextHeight > (VSpace * 2)) AndAlso (i Mod 3 = 0) Then
                                    g.DrawString(TextVolume, m_Font, Brush, LeftPos + ChartRect.Width, ChartRect.Height - (VSpace * i) + VolBottom - (TextHeight / 2), Formatname)
                                End If
                            End If
                        Next

                        For i As Integer = FromIndex To ToIndex
                            Bar = ListSeries.Item(i)
                            Vol = 0
                            BarPos = 0
                            If BarSpace = 0 Then
                                BarSpace = Math.Round(LeftPos + GraphWidth)
                            Else
                                BarSpace = Math.Round(BarSpace + GraphWidth)
                            End If
                            Bar.Color = m_ValueColor
                            Bar.Width = GraphWidth - 1
                            Bar.Left = BarSpace

                            If MaxValue > 1000000 Then
                                Vol = Bar.Value / 1000000 / ScaleVal * VSpace
                            Else
                                Vol = Bar.Value / ScaleVal * VSpace
                            End If

                            BarPos = ChartRect.Height + VolBottom - Vol
                            Bar.Top = BarPos + 1
                            Bar.Height = VolBottom + ChartRect.Height - BarPos - 1
                            g.DrawLine(Pen, BarSpace + half_graph_width, VolBottom + 1, BarSpace + half_graph_width, ChartRect.Height + VolBottom)
                            g.DrawLine(PenP, BarSpace + half_graph_width, Bar.Top, BarSpace + half_graph_width, Bar.Top - 10)

                            Bar.DrawSeries(g)
                            ' In millions the box is sized from the same two-decimal text it
                            ' shows. Otherwise it is sized from Value*10, which is about one digit
                            ' longer than the printed value.
                            If MaxValue > 1000000 Then
                                TextPriceWidth = Math.Round(g.MeasureString((Bar.Value / 1000000).ToString("#,##0.00"), m_Font).Width)
                            Else
                                TextPriceWidth = Math.Round(g.MeasureString((Bar.Value * 10).ToString("#,##0"), m_Font).Width)
                            End If
                            PriceRect = New Rectangle(BarSpace + half_graph_width - (TextPriceWidth / 2), Bar.Top - TextHeight - 10, TextPriceWidth, TextHeight)
                            g.DrawRectangle(PenP, PriceRect)
                            g.FillRectangle(Brushes.Khaki, PriceRect)
                            If MaxValue > 1000000 Then
                                g.DrawString(((Bar.Value / 1000000).ToString("#,##0.00")), m_Font, Brushes.Black, BarSpace + half_graph_width, Bar.Top - TextHeight - 10, FormatPrice)
                            Else

                                g.DrawString(Bar.Value.ToString("#,##0"), m_Font, Brushes.Black, BarSpace + half_graph_width, Bar.Top - TextHeight - 10, FormatPrice)
                            End If


                            NameWidth = g.MeasureString(Bar.Name, m_Font).Width
                            NameWidth = Math.Round(NameWidth)
                            Bar.NameLeft = BarSpace + (GraphWidth / 2) - NameWidth / 2
                            Bar.NameTop = ChartRect.Height + VolBottom
                            Bar.NameWidth = NameWidth
                            Bar.NameHeight = TextHeight
                            g.DrawString(Bar.Name, m_FontSymbol, Brush, BarSpace + half_graph_width, ChartRect.Height + VolBottom, FormatPrice)
                            BarSpace = Math.Round(BarSpace + GraphWidth)
                        Next
                    Case enumGraphType.Gainer_Loser
                        MaxValue = GetMaxValue(FromIndex, ToIndex)
                        ' The two-sided chart gets its step from CalculateMaxScaleGL over the
                        ' largest absolute value, and it is positioned with VSpaceGL rather than
                        ' VSpace.
                        ScaleVal = CalculateMaxScaleGL(MaxValue)
                        Dim ScaleSplit As Integer = ScaleNumGL / 2
                        ' Labels run from -10 to +10 steps. Adding ScaleSplit maps step -10 to the
                        ' bottom edge, 0 to the zero line and +10 to the top. For example,
                        ' ScaleVal 2 labels -20 through 20.
                        For i As Integer = -(ScaleNumGL / 2) To (ScaleNumGL / 2)
                            If MaxValue < 9 Then
                                TextVolume = CDbl(ScaleVal * i).ToString("#,##0.0")
                            Else
                                TextVolume = ((ScaleVal * i))
                            End If

                            If ListSeries.Count > 0 Then
                                If TextHeight < VSpace Then
                                    g.DrawString(TextVolume, m_Font, Brush, LeftPos + ChartRect.Width, ChartRect.Height - (VSpaceGL * (i + ScaleSplit)) + VolBottom - (TextHeight / 2), Formatname)
                                ElseIf (TextHeight > VSpace) AndAlso (TextHeight < (VSpace * 2)) AndAlso (i Mod 2 = 0) Then
                                    g.DrawString(TextVolume, m_Font, Brush, LeftPos + ChartRect.Width, ChartRect.Height - (VSpaceGL * (i + ScaleSplit)) + VolBottom - (TextHeight / 2), Formatname)
                                ElseIf (TextHeight > (VSpace * 2)) AndAlso (i Mod 3 = 0) Then
                                    g.DrawString(TextVolume, m_Font, Brush, LeftPos + ChartRect.Width, ChartRect.Height - (VSpaceGL * (i + ScaleSplit)) + VolBottom - (TextHeight / 2), Formatname)
                                End If
                            End If
                        Next

                        For i As Integer = FromIndex To ToIndex
                            Bar = ListSeries.Item(i)
                            Vol = 0
                            BarPos = 0
                            If BarSpace = 0 Then
                                BarSpace = Math.Round(LeftPos + GraphWidth)
                            Else
                                BarSpace = Math.Round(BarSpace + GraphWidth)
                            End If
                            Bar.Width = GraphWidth - 1
                            Bar.Left = BarSpace
                            g.DrawLine(Pen, BarSpace + half_graph_width, VolBottom + 1, BarSpace + half_graph_width, ChartRect.Height + VolBottom)
                            ' Zero and gains grow upward from the zero line. A value that rounds
                            ' to no height leaves BarPos on the line.
                            If Bar.Value >= 0 Then
                                Bar.Color = m_ColorUp
                                Vol = Math.Round(Bar.Value / ScaleVal * VSpaceGL)
                                If Vol <= 0 Then
                                    BarPos = Math.Round(ZeroPercentPostiveArea)
                                Else
                                    BarPos = Math.Round(ZeroPercentPostiveArea - Vol)
                                End If
                                Bar.Top = BarPos + 1
                                Bar.Height = Math.Round(ZeroPercentPostiveArea - BarPos) - 1
                                g.DrawLine(PenP, BarSpace + half_graph_width, Bar.Top, BarSpace + half_graph_width, Bar.Top - 10)

                                ' In this branch TextPriceWidth still holds the seven-X width
                                ' measured at the start, so every box has the same width.
                                PriceRect = New Rectangle(BarSpace + half_graph_width - (TextPriceWidth / 2), Bar.Top - TextHeight - 10, TextPriceWidth, TextHeight)
                                g.DrawRectangle(PenP, PriceRect)
                                g.FillRectangle(Brushes.Khaki, PriceRect)
                                g.DrawString(Bar.Value.ToString("#,##0.00") & "%", m_Font, Brushes.Black, BarSpace + half_graph_width, Bar.Top - TextHeight - 10, FormatPrice)
                            Else
                                ' Vol is negative here, so BarPos lies below the zero line. The
                                ' bar starts one pixel under the line and extends down by about
                                ' |Vol|, with its tick and price box below it.
                                Bar.Color = m_ColorDown
                                Vol = Math.Round(Bar.Value / ScaleVal * VSpaceGL)
                                BarPos = Math.Round(ZeroPercentPostiveArea - Vol)
                                Bar.Top = ZeroPercentPostiveArea + 1
                                Bar.Height = Math.Round(BarPos - ZeroPercentPostiveArea) - 1
                                g.DrawLine(PenP, BarSpace + half_graph_width, Bar.Height + ZeroPercentPostiveArea, BarSpace + half_graph_width, Bar.Height + 10 + ZeroPercentPostiveArea)

                                PriceRect = New Rectangle(BarSpace + half_graph_width - (TextPriceWidth / 2), ZeroPercentPostiveArea + Bar.Height + 10, TextPriceWidth, TextHeight)
                                g.DrawRectangle(PenP, PriceRect)
                                g.FillRectangle(Brushes.Khaki, PriceRect)
                                g.DrawString(Bar.Value.ToString("#,##0.00") & "%", m_Font, Brushes.Black, BarSpace + half_graph_width, ZeroPercentPostiveArea + Bar.Height + 10, FormatPrice)
                            End If
                            ' The zero line is redrawn in the scale color on each bar iteration,
                            ' over the grid line at the same height.
                            g.DrawLine(PenS, LeftPos, ZeroPercentPostiveArea, LeftPos + ChartRect.Width, ZeroPercentPostiveArea)
                            Bar.DrawSeries(g)


                            NameWidth = g.MeasureString(Bar.Name, m_Font).Width
                            NameWidth = Math.Round(NameWidth)
                            Bar.NameLeft = BarSpace + (GraphWidth / 2) - NameWidth / 2
                            Bar.NameTop = ChartRect.Height + VolBottom
                            Bar.NameWidth = NameWidth
                            Bar.NameHeight = TextHeight
                            g.DrawString(Bar.Name, m_FontSymbol, Brush, BarSpace + half_graph_width, ChartRect.Height + VolBottom, FormatPrice)
                            BarSpace = Math.Round(BarSpace + GraphWidth)
                        Next
                End Select
            End If

            ' Cleanup runs only on the normal path; an exception skips straight to the Catch
            ' below.
            Pen.Dispose()
            PenQ.Dispose()
            PenP.Dispose()
            PenS.Dispose()
            Brush.Dispose()
            FormatPrice.Dispose()
            Formatname.Dispose()
            ChartRect = Nothing
            PriceRect = Nothing
            m_Font.Dispose()
            If m_FontQ IsNot Nothing Then m_FontQ.Dispose()
            m_FontSymbol.Dispose()
        Catch ex As Exception
            ' Errors, including ones already wrapped by the scale helpers, are rethrown as
            ' ApplicationException carrying only the message text.
            Throw New ApplicationException("Exception Occured Sub DrawGraph - " & ex.Message)
        End Try

    End Sub

End Class
