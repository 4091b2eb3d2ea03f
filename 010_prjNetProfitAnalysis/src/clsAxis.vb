' Renders a net-profit bar chart onto a GDI+ surface. DrawAxis lays out a plot rectangle from
' Width and Height, gets the data range from GetMaxValue and GetMinValue, and turns that range
' into a per-division step with CalculateMaxScale. It then draws the grid and scale labels, and
' finally positions, colours and draws each bar. In year mode each clsGroup in ListGroup is one
' bar; otherwise each group is a quarter and each of its clsSeries is one bar placed side by side.
' Bar geometry (Left, Top, Width, Height, Color) is written into the group or series object before
' its own draw method is called.
Imports System.Drawing.Drawing2D
Public Class clsAxis
    Public m_BgColor As Color = Color.Black
    Public m_FontSize As Integer = 10
    Public m_FontName As String = "ARIAL"
    ''' <summary>
    ''' Both fonts are rebuilt at the start of each DrawAxis call from m_FontName and m_FontSize
    ''' (regular at size - 2, bold at size - 1). Each charting branch disposes them at its end, so
    ''' they are only valid during a call.
    ''' </summary>
    Private m_Font, m_FontQ As Font
    Public m_ColorUp As Color = Color.LimeGreen
    Public m_ColorDown As Color = Color.Red
    Public m_ColorNoChg As Color = Color.Yellow
    Public m_GridColor As Color = Color.DarkGray
    Public m_ScaleColor As Color = Color.Yellow
    Public m_ColorScaleLine As Color = ColorTranslator.FromHtml("#333333")
    ''' <summary>
    ''' Palette for the year-distance colouring: YearColorN is used for a bar whose year is N years
    ''' before uc.YearCurrent. Any other distance, including future years, gets YearColorDefalut.
    ''' </summary>
    Private YearColor0 As Color = Color.Chocolate
    Private YearColor1 As Color = Color.LimeGreen
    Private YearColor2 As Color = Color.DodgerBlue
    Private YearColor3 As Color = Color.Red
    Private YearColor4 As Color = Color.Violet
    Private YearColor5 As Color = Color.Yellow
    Private YearColor6 As Color = ColorTranslator.FromHtml("#CD853F")
    Private YearColor7 As Color = ColorTranslator.FromHtml("#4169E1")
    Private YearColor8 As Color = ColorTranslator.FromHtml("#9400D3")
    Private YearColor9 As Color = ColorTranslator.FromHtml("#FF1493")
    Private YearColor10 As Color = ColorTranslator.FromHtml("#00BFFF")
    Private YearColor11 As Color = ColorTranslator.FromHtml("#FAEBD7")
    Private YearColor12 As Color = ColorTranslator.FromHtml("#7FFFD4")
    Private YearColor13 As Color = ColorTranslator.FromHtml("#FFA07A")
    Private YearColor14 As Color = ColorTranslator.FromHtml("#A52A2A")
    Private YearColor15 As Color = ColorTranslator.FromHtml("#9370DB")
    Private YearColor16 As Color = ColorTranslator.FromHtml("#FF6347")
    Private YearColor17 As Color = ColorTranslator.FromHtml("#00008B")
    Private YearColor18 As Color = ColorTranslator.FromHtml("#008B8B")
    Private YearColor19 As Color = ColorTranslator.FromHtml("#B8860B")
    Private YearColor20 As Color = ColorTranslator.FromHtml("#556B2F")
    Private YearColorDefalut As Color = Color.White
    ''' <summary>
    ''' Number of vertical divisions in the plot. The grid, label loops, zero-line placement and the
    ''' step sizes returned by CalculateMaxScale all assume this stays 10.
    ''' </summary>
    Private ScaleNum As Byte = 10

    ''' <summary>
    ''' Size of the whole drawing area. DrawAxis uses the full width minus margins, but only about
    ''' half of the height for the plot rectangle.
    ''' </summary>
    Private m_Width, m_Height As Single

    ''' <summary>
    ''' Data to chart. Year mode reads one value per group; quarter mode reads one value per series
    ''' inside each group.
    ''' </summary>
    Private m_ListGroup As New List(Of clsGroup)
    Public Property ListGroup() As List(Of clsGroup)
        Get
            Return m_ListGroup
        End Get
        Set(ByVal value As List(Of clsGroup))
            m_ListGroup = value
        End Set
    End Property

    Public Property Width() As Single
        Get
            Return m_Width
        End Get
        Set(ByVal value As Single)
            m_Width = value
        End Set
    End Property
    Public Property Height() As Single
        Get
            Return m_Height
        End Get
        Set(ByVal value As Single)
            m_Height = value
        End Set
    End Property
    ''' <summary>
    ''' Draws the whole chart in one pass and mutates the Left, Top, Width, Height and Color of
    ''' every group or series it plots. g does the normal drawing; gText.Graphics is used only for
    ''' the rotated year and fiscal-year labels in quarter mode. Any exception is rethrown as an
    ''' ApplicationException whose message names this method.
    ''' </summary>
    Public Sub DrawAxis(ByRef g As Graphics, _
                        ByVal Type As DisplayValue, _
                        ByVal TypeCompare As CompareBy, _
                        ByVal bMode3D As Boolean, _
                        ByVal ModeColor As Byte, _
                        ByVal bShowFiscalYearEnd As Boolean, _
                        ByVal FiscalYearEnd As String, _
                      ByRef gText As PaintEventArgs, ByVal uc As wcNetProfitAnalysis)
        Try
            Dim br As New SolidBrush(m_ScaleColor)
            Dim PI As New Pen(m_ColorScaleLine, CSng(0.4))
            Dim PG As New Pen(m_GridColor, CSng(1.4))
            Dim PScale As New Pen(m_ScaleColor, CSng(1))
            Dim ScaleHeigth As Single = CSng(0.0)
            Dim sString, QLabel As String
            Dim MiddleBase, HeigthString, LeftBase, TopBase, VScaleStart, VScaleBase As Single
            Dim rctChart As New Rectangle
            Dim MaxValue, MinValue As Single
            TopBase = CSng(0.0)
            MaxValue = CSng(0.0)
            sString = ""
            MaxValue = CSng(0.0)
            HeigthString = CSng(0.0)
            LeftBase = CSng(0.0)
            QLabel = ""
            MinValue = CSng(0.0)
            VScaleStart = CSng(0.0)
            VScaleBase = CSng(0.0)

            ' Fonts are created here so that the text measurements below use the current font
            ' settings.
            m_Font = New Font(m_FontName, m_FontSize - 2, FontStyle.Regular)
            m_FontQ = New Font(m_FontName, m_FontSize - 1, FontStyle.Bold)

            Dim strFormat As New StringFormat
            Dim strFormatLeft As New StringFormat
            strFormat.Alignment = StringAlignment.Center
            strFormatLeft.Alignment = StringAlignment.Far
            PI.DashStyle = Drawing.Drawing2D.DashStyle.Dot

            ' HeigthString is one text line's height and fixes the top margin. MiddleBase, the
            ' width of nine characters, becomes the left margin reserved for scale labels.
            HeigthString = CSng(Math.Round(CDbl(g.MeasureString("I", m_Font).Height)))
            'มิหน้าที่วาดค่าความสูง
            MiddleBase = CSng(Math.Round(CDbl(g.MeasureString("xxxxxxxxx", m_Font).Width)))
            ' Example: with Width 800 and Height 500 and a 12-pixel line height, TopBase = 22, the
            ' plot is 800 - LeftBase - 20 wide and 500 / 2 - 12 - 5 = 233 high, and each division
            ' is 23.3 pixels.
            LeftBase = MiddleBase
            'มิหน้าที่วาดค่าความกว้าง
            TopBase = HeigthString + 10
            'มิกขอบบน
            rctChart.Width = CInt(Me.Width - LeftBase - 20)
            'มิหาความกว้างของส่วนแสดงผล
            rctChart.Height = CInt(Height / 2 - HeigthString - 5)
            'มิหาความสูงของส่วนแสดงผล
            ScaleHeigth = CSng(rctChart.Height / ScaleNum)

            ' GetMaxValue never returns below 0 and GetMinValue never above 0, because both start
            ' from 0. The branches below rely on that.
            MaxValue = GetMaxValue(Type, TypeCompare)

            MinValue = GetMinValue(Type, TypeCompare)

            ' VScaleStart is the value per division, sized to the total span. VScaleBase is the y
            ' of the zero line: three divisions above the bottom when the negative side is small,
            ' five when both sides are large, seven when the positive side is small, or at the
            ' very top when nothing is positive.
            If MaxValue > Math.Abs(MinValue) Then

                VScaleStart = CalculateMaxScale(Math.Abs(MinValue) + MaxValue)
                ' Example: max 30, min -5, so the span is 35 and CalculateMaxScale gives a step of
                ' 5. Since 5 < 12.5, the zero line is placed at Height - 3 divisions, leaving 7
                ' divisions for the positive values.
                If Math.Abs(MinValue) < VScaleStart * 2.5 Then
                    VScaleBase = CSng(rctChart.Height - (ScaleHeigth * (ScaleNum / 2) - ScaleHeigth * 2) + TopBase)
                Else
                    VScaleBase = CSng(rctChart.Height - (ScaleHeigth * (ScaleNum / 2)) + TopBase)
                End If
            Else
                ' When the negative side dominates, 10% of its size is added before the step is
                ' chosen, leaving headroom below the lowest bar.
                VScaleStart = CalculateMaxScale(Math.Abs(MinValue) + MaxValue + (Math.Abs(MinValue) * 0.1))
                ' With no positive values at all the zero line is the top edge, and the whole plot
                ' runs downward from it.
                If MaxValue = 0 Then
                    VScaleBase = TopBase
                ElseIf MaxValue < VScaleStart * 2.5 Then
                    VScaleBase = CSng(rctChart.Height - (ScaleHeigth * (ScaleNum / 2) + ScaleHeigth * 2) + TopBase)
                Else
                    VScaleBase = CSng(rctChart.Height - (ScaleHeigth * (ScaleNum / 2)) + TopBase)
                End If
            End If

            ' Rebuilt with its final origin. From here on rctChart.Top equals TopBase, and the
            ' all-negative label loop depends on this.
            rctChart = New Rectangle(CInt(LeftBase), CInt(TopBase), rctChart.Width, rctChart.Height)

            g.DrawRectangle(PG, rctChart)
            Dim i As Byte
            ' Only the nine interior lines are drawn; the top and bottom edges are the rectangle's
            ' own border.
            For i = 1 To 9
                Dim ptY As Single = 0
                ptY = rctChart.Height - (ScaleHeigth * i) + TopBase
                g.DrawLine(PI, LeftBase + 1, ptY, LeftBase + rctChart.Width, ptY)
            Next

            ' The unit caption is centred on the plot's left edge. Its y of TopBase - HeigthString
            ' - 8 works out to 2 pixels from the top, because TopBase is HeigthString + 10.
            g.DrawString("M Baht ", m_FontQ, br, LeftBase, TopBase - HeigthString - 8, strFormat)

            Dim realWidth As Integer
            ' The fiscal-year title is centred 50 + 15 pixels plus the caption's width to the
            ' right of the caption, so the two texts do not overlap.
            realWidth = Math.Round(g.MeasureString("M Baht ", m_FontQ).Width) + 50
            If FiscalYearEnd <> "" Then
                g.DrawString("(Fiscal Year End : " & FiscalYearEnd & ")", m_FontQ, Brushes.WhiteSmoke, LeftBase + realWidth + 15, TopBase - HeigthString - 8, strFormat)
            Else
                g.DrawString("", m_FontQ, Brushes.WhiteSmoke, LeftBase + realWidth, TopBase - HeigthString - 8, strFormat)
            End If

            ' Bottom-right axis caption that names the grouping of the bars.
            If TypeCompare = CompareBy.Year Then
                QLabel = "Year"
            Else
                QLabel = "Quadrant"
            End If
            g.DrawString(QLabel, m_FontQ, br, LeftBase + rctChart.Width - 15, TopBase + rctChart.Height + 14 + 5, strFormat)

            ' Three labelling schemes follow, matching the zero-line placement. If nothing is
            ' negative, labels count up from 0 at the bottom. If nothing is positive, labels run
            ' from 0 at the top downward. Otherwise the labels run over eleven lines centred on
            ' index 0.
            If MinValue >= 0 Then
                For index As Byte = 0 To ScaleNum
                    ' Above one million, values are shown in millions: CalculateMaxScale already
                    ' returned a step in millions, so only the " M" suffix is added. One decimal
                    ' place is kept when the step is at most 1, or when the maximum is under 10.
                    If MaxValue > 1000000 Then
                        If VScaleStart > 1 Then
                            sString = (VScaleStart * index).ToString("#,##0") & " M"
                        Else
                            sString = (VScaleStart * index).ToString("#,##0.0") & " M"
                        End If
                    ElseIf MaxValue < 10 Then

                        sString = (VScaleStart * index).ToString("#,##0.0")
                    Else
                        sString = (VScaleStart * index).ToString("#,##0")
                    End If
                    If (ListGroup.Count > 0) Then
                        ' Label thinning: every division if a text line is shorter than a
                        ' division, every second one if it is shorter than two divisions, and
                        ' every third one if it is taller than two. Labels are skipped entirely
                        ' when there is no data.
                        If HeigthString < ScaleHeigth Then
                            g.DrawString(sString, m_Font, br, LeftBase, rctChart.Height - (ScaleHeigth * index) + TopBase - HeigthString / 2, strFormatLeft)
                        ElseIf HeigthString >= ScaleHeigth And HeigthString < ScaleHeigth * 2 Then
                            If index Mod 2 = 0 Then
                                g.DrawString(sString, m_Font, br, LeftBase, rctChart.Height - (ScaleHeigth * index) + TopBase - HeigthString / 2, strFormatLeft)
                            End If
                        ElseIf HeigthString > ScaleHeigth * 2 Then
                            If index Mod 3 = 0 Then
                                g.DrawString(sString, m_Font, br, LeftBase, rctChart.Height - (ScaleHeigth * index) + TopBase - HeigthString / 2, strFormatLeft)
                            End If
                        End If
                    End If
                Next
            ElseIf MaxValue = 0 Then
                ' Index runs from -10 to 0. Since rctChart.Top equals TopBase, the y works out to
                ' TopBase - ScaleHeigth * index, which puts 0 at the top edge and -10 divisions at
                ' the bottom.
                For index As Integer = (-ScaleNum) To 0
                    If Math.Abs(MinValue) > 1000000 Then
                        If VScaleStart > 1 Then
                            sString = (VScaleStart * index).ToString("#,##0") & " M"
                        Else
                            sString = (VScaleStart * index).ToString("#,##0.0") & " M"
                        End If
                    ElseIf Math.Abs(MinValue) < 10 Then
                        sString = (VScaleStart * index).ToString("#,##0.0")
                    Else
                        sString = (VScaleStart * index).ToString("#,##0")
                    End If

                    If (ListGroup.Count > 0) Then
                        If HeigthString < ScaleHeigth Then
                            g.DrawString(sString, m_Font, br, LeftBase, TopBase - rctChart.Top - (ScaleHeigth * index) + TopBase - HeigthString / 2, strFormatLeft)
                        ElseIf HeigthString >= ScaleHeigth And HeigthString < ScaleHeigth * 2 Then
                            If index Mod 2 = 0 Then
                                g.DrawString(sString, m_Font, br, LeftBase, TopBase - rctChart.Top - (ScaleHeigth * index) + TopBase - HeigthString / 2, strFormatLeft)
                            End If
                        ElseIf HeigthString > ScaleHeigth * 2 Then
                            If index Mod 3 = 0 Then
                                g.DrawString(sString, m_Font, br, LeftBase, TopBase - rctChart.Top - (ScaleHeigth * index) + TopBase - HeigthString / 2, strFormatLeft)
                            End If
                        End If
                    End If

                Next
            Else
                ' Index runs from -5 to 5, and adding stepsBelowZero maps it to divisions 0 to 10
                ' counted up from the bottom edge.
                Dim stepsBelowZero As Integer = ScaleNum / 2
                For index As Integer = (-ScaleNum) / 2 To (ScaleNum) / 2
                    If MaxValue > Math.Abs(MinValue) Then
                        ' The offset of 2 steps matches the zero line placed three divisions up.
                        ' Example: step 5 gives labels -15 at the bottom, 0 at index -2 (three
                        ' divisions up) and 35 at the top.
                        If Math.Abs(MinValue) < VScaleStart * 2.5 Then
                            sString = VScaleStart * index + VScaleStart * 2
                        Else
                            sString = VScaleStart * index
                        End If
                        If MaxValue < 9 Then
                            Dim dNum As Double = CDbl(sString)
                            sString = dNum.ToString("#,##0.0")
                        End If
                    Else
                        ' Mirror of the case above: subtracting 2 steps makes index 2, seven
                        ' divisions up, read 0.
                        If MaxValue < VScaleStart * 2.5 Then
                            sString = VScaleStart * index - VScaleStart * 2
                        Else
                            sString = VScaleStart * index
                        End If
                        ' sString holds the number converted to text. For small ranges it is
                        ' parsed back and reformatted with one decimal place.
                        If Math.Abs(MinValue) < 9 Then
                            Dim dNum As Double = CDbl(sString)
                            sString = dNum.ToString("#,##0.0")
                        End If
                    End If

                    If (ListGroup.Count > 0) Then
                        If HeigthString < ScaleHeigth Then
                            g.DrawString(sString, m_Font, br, LeftBase, rctChart.Height - (ScaleHeigth * (index + stepsBelowZero)) + TopBase - HeigthString / 2, strFormatLeft)
                        ElseIf HeigthString > ScaleHeigth And HeigthString < ScaleHeigth * 2 Then
                            If index Mod 2 = 0 Then
                                g.DrawString(sString, m_Font, br, LeftBase, rctChart.Height - (ScaleHeigth * (index + stepsBelowZero)) + TopBase - HeigthString / 2, strFormatLeft)
                            End If
                        ElseIf HeigthString > ScaleHeigth * 2 Then
                            If index Mod 3 = 0 Then
                                g.DrawString(sString, m_Font, br, LeftBase, rctChart.Height - (ScaleHeigth * (index + stepsBelowZero)) + TopBase - HeigthString / 2, strFormatLeft)
                            End If
                        End If
                    End If
                Next
            End If

            If TypeCompare = CompareBy.Year Then
                Dim LeftNext As Single = 0.0
                Dim WidthSeries, WidthGroupSeries, BarLeft As Single
                Dim BarTop, BarHeight, TopTitleMoneySymbole As Single
                WidthSeries = CSng(0)
                WidthGroupSeries = CSng(0)
                BarLeft = CSng(0)
                BarTop = CSng(0)
                BarHeight = CSng(0)
                TopTitleMoneySymbole = CSng(0)
                For Each gSelect As clsGroup In ListGroup
                    ' Slot width is the plot width split into 2n + 1 equal parts, so bars and gaps
                    ' alternate with a gap at each end. Example: 700 pixels and 3 groups give 100;
                    ' the bars start at LeftBase + 100, + 300 and + 500.
                    WidthSeries = CSng(Math.Round(rctChart.Width / ((2 * ListGroup.Count) + 1)))
                    WidthGroupSeries = gSelect.ListSeries.Count * (WidthSeries)

                    Dim BarValue As Single
                    BarValue = CSng(0)
                    Dim YMaxPositionBar As Single
                    YMaxPositionBar = CSng(0)

                    If LeftNext = 0 Then
                        LeftNext = CSng(Math.Round(LeftBase + (WidthSeries)))
                    Else
                        LeftNext = CSng(Math.Round(LeftNext + (2 * WidthSeries)))
                    End If
                    ' The group's draw method paints from these values, so they must be set before
                    ' DrawGroupSeries is called.
                    gSelect.Width = WidthSeries
                    gSelect.Left = LeftNext
                    ' With nothing negative, bars rise from the bottom edge. Above one million the
                    ' value is divided into millions to match the step returned in millions.
                    If MinValue >= 0 Then
                        If MaxValue > 1000000 Then
                            BarValue = CSng(Math.Round(((((gSelect(Type) / 1000000) / VScaleStart)) * ScaleHeigth)))
                        Else
                            BarValue = CSng(Math.Round(((gSelect(Type) / VScaleStart)) * ScaleHeigth))
                        End If

                        YMaxPositionBar = CSng(Math.Round(TopBase + rctChart.Height - BarValue))
                        gSelect.Top = YMaxPositionBar
                        gSelect.Height = CSng(Math.Round((TopBase + rctChart.Height - YMaxPositionBar)))


                    ElseIf gSelect(Type) >= 0 Then
                        ' A positive bar in a mixed-sign chart starts one pixel below its computed
                        ' top and is one pixel shorter, so it stands on the zero line without
                        ' covering it.
                        BarValue = CSng(Math.Round((gSelect(Type) / VScaleStart) * ScaleHeigth))
                        If BarValue <= 0 Then
                            YMaxPositionBar = CSng(Math.Round(VScaleBase))
                        Else
                            YMaxPositionBar = CSng(Math.Round(VScaleBase - BarValue))
                        End If
                        gSelect.Top = YMaxPositionBar + 1
                        gSelect.Height = CSng((Math.Round(VScaleBase - YMaxPositionBar)) - 1)
                    Else
                        ' For a negative value BarValue is negative, so YMaxPositionBar lies below
                        ' the zero line. The bar hangs from one pixel under VScaleBase down to
                        ' that point.
                        BarValue = CSng(Math.Round((gSelect(Type) / VScaleStart) * ScaleHeigth))
                        YMaxPositionBar = CSng(Math.Round(VScaleBase - BarValue))
                        gSelect.Top = VScaleBase + 1
                        gSelect.Height = CSng((Math.Round((YMaxPositionBar - VScaleBase))) - 1)
                    End If
                    ' Mode 1 colours by sign: green (LimeGreen in 3D) for profit, red for zero or
                    ' loss. Any other mode colours by how many years the bar is before
                    ' uc.YearCurrent.
                    If ModeColor = 1 Then
                        If gSelect(Type) > 0 Then
                            If bMode3D Then
                                gSelect.Color = Color.LimeGreen
                            Else
                                gSelect.Color = Color.Green
                            End If
                        Else
                            gSelect.Color = Color.Red
                        End If
                    Else
                        ' Name must be numeric, for example "2015". Otherwise CDbl throws, and the
                        ' outer Catch turns that into an ApplicationException.
                        Dim tmp = uc.YearCurrent - CDbl(gSelect.Name)
                        If tmp = 0 Then
                            gSelect.Color = YearColor0
                        ElseIf tmp = 1 Then
                            gSelect.Color = YearColor1
                        ElseIf tmp = 2 Then
                            gSelect.Color = YearColor2
                        ElseIf tmp = 3 Then
                            gSelect.Color = YearColor3
                        ElseIf tmp = 4 Then
                            gSelect.Color = YearColor4
                        ElseIf tmp = 5 Then
                            gSelect.Color = YearColor5
                        ElseIf tmp = 6 Then
                            gSelect.Color = YearColor6
                        ElseIf tmp = 7 Then
                            gSelect.Color = YearColor7
                        ElseIf tmp = 8 Then
                            gSelect.Color = YearColor8
                        ElseIf tmp = 9 Then
                            gSelect.Color = YearColor9
                        ElseIf tmp = 10 Then
                            gSelect.Color = YearColor10
                        ElseIf tmp = 11 Then
                            gSelect.Color = YearColor11
                        ElseIf tmp = 12 Then
                            gSelect.Color = YearColor12
                        ElseIf tmp = 13 Then
                            gSelect.Color = YearColor13
                        ElseIf tmp = 14 Then
                            gSelect.Color = YearColor14
                        ElseIf tmp = 15 Then
                            gSelect.Color = YearColor15
                        ElseIf tmp = 16 Then
                            gSelect.Color = YearColor16
                        ElseIf tmp = 17 Then
                            gSelect.Color = YearColor17
                        ElseIf tmp = 18 Then
                            gSelect.Color = YearColor18
                        ElseIf tmp = 19 Then
                            gSelect.Color = YearColor19
                        ElseIf tmp = 20 Then
                            gSelect.Color = YearColor20
                        Else
                            gSelect.Color = YearColorDefalut
                        End If

                    End If
                    ' Drawn before the text, so the name and fiscal-year labels are painted on top
                    ' of the bar.
                    gSelect.DrawGroupSeries(g, bMode3D)

                    ' The name is centred under the bar. The fiscal-year end, when shown, sits one
                    ' text line above the bar's top.
                    g.DrawString(gSelect.Name, m_Font, br, LeftNext + WidthSeries / 2, rctChart.Height + TopBase, strFormat)
                    If bShowFiscalYearEnd = True Then
                        g.DrawString(gSelect.FiscalYearEnd, m_Font, br, LeftNext + WidthSeries / 2, gSelect.Top - HeigthString, strFormat)
                    End If

                Next
                '
                '   Draw zero point axix
                '
                If MinValue < 0 AndAlso MaxValue > 0 Then
                    ' The zero line is drawn last, over the bars, and only when both signs are
                    ' present; otherwise the zero line is a border of the rectangle.
                    g.DrawLine(PScale, LeftBase, VScaleBase, LeftBase + rctChart.Width, VScaleBase)
                End If

                ' Each charting branch releases the pens, formats and fonts at its end. The two
                ' branches have the same cleanup, so a change here should be made in both.
                PI.Dispose()
                PG.Dispose()
                strFormat.Dispose()
                strFormatLeft.Dispose()
                rctChart = Nothing
                m_Font.Dispose()
                m_FontQ.Dispose()
            Else 'Quarter
                Dim LeftNext As Single = 0.0
                Dim WidthSeries, WidthGroupSeries, BarLeft As Single
                Dim BarTop, BarHeight, TopTitleMoneySymbole As Single
                WidthSeries = CSng(0)
                WidthGroupSeries = CSng(0)
                BarLeft = CSng(0)
                BarTop = CSng(0)
                BarHeight = CSng(0)
                TopTitleMoneySymbole = CSng(0)
                Dim quarterNumber As Byte = 0

                Dim groupLabelLeft As Single = 0.0
                For Each gSelect As clsGroup In ListGroup
                    ' The slot width is recomputed per group from that group's series count.
                    ' Example: 700 pixels, 4 quarters of 3 years gives 700 / 17 = 41. The extra 5
                    ' slots cover the leading offset and the gaps between quarters.
                    WidthSeries = CSng(Math.Round(rctChart.Width / ((ListGroup.Count * gSelect.ListSeries.Count) + 5)))
                    WidthGroupSeries = gSelect.ListSeries.Count * (WidthSeries)

                    Dim BarValue As Single
                    BarValue = CSng(0)
                    Dim YMaxPositionBar As Single
                    YMaxPositionBar = CSng(0)
                    ' Counts the groups already drawn. It labels the quarter ("1Q", "2Q", ...) and
                    ' tells the separator logic when the last group is reached.
                    quarterNumber += 1
                    For j As Byte = 0 To (gSelect.ListSeries.Count - 1)
                        Dim o As clsSeries = gSelect.ListSeries(j)

                        BarValue = CSng(0)
                        Dim fThisGrouoTotal As Single = CSng(0)


                        ' Bars within a quarter are packed with no gap. The first bar of the whole
                        ' chart starts one slot in from the left margin.
                        If LeftNext = 0 Then
                            LeftNext = CSng(Math.Round(LeftBase + (WidthSeries)))
                        Else
                            LeftNext = CSng(Math.Round(LeftNext + (WidthSeries)))
                        End If
                        o.Width = WidthSeries
                        o.Left = LeftNext
                        ' Same bar geometry as the year branch, except that mixed-sign bars are
                        ' trimmed by two pixels instead of one.
                        If MinValue >= 0 Then
                            If MaxValue > 1000000 Then
                                BarValue = CSng(Math.Round(((((o(Type) / 1000000) / VScaleStart)) * ScaleHeigth)))
                            Else
                                BarValue = CSng(Math.Round(((o(Type) / VScaleStart)) * ScaleHeigth))
                            End If

                            YMaxPositionBar = CSng(Math.Round(TopBase + rctChart.Height - BarValue))
                            o.Top = YMaxPositionBar
                            o.Height = CSng(Math.Round((TopBase + rctChart.Height - YMaxPositionBar)))


                        ElseIf o(Type) >= 0 Then
                            BarValue = CSng(Math.Round((o(Type) / VScaleStart) * ScaleHeigth))
                            If BarValue <= 0 Then
                                YMaxPositionBar = CSng(Math.Round(VScaleBase))
                            Else
                                YMaxPositionBar = CSng(Math.Round(VScaleBase - BarValue))
                            End If
                            o.Top = YMaxPositionBar + 1
                            o.Height = CSng((Math.Round(VScaleBase - YMaxPositionBar)) - 1 - 1)
                        Else
                            BarValue = CSng(Math.Round((o(Type) / VScaleStart) * ScaleHeigth))
                            YMaxPositionBar = CSng(Math.Round(VScaleBase - BarValue))
                            o.Top = VScaleBase + 1
                            o.Height = CSng((Math.Round((YMaxPositionBar - VScaleBase))) - 1 - 1)
                        End If

                        ' Colour rules match the year branch, but here the year is taken from the
                        ' series name rather than the group name.
                        If ModeColor = 1 Then
                            If o(Type) > 0 Then
                                If bMode3D Then
                                    o.Color = Color.LimeGreen

                                Else
                                    o.Color = Color.Green

                                End If
                            Else
                                o.Color = Color.Red
                            End If
                        Else
                            Dim tmp = uc.YearCurrent - CDbl(o.Name)
                            If tmp = 0 Then
                                o.Color = YearColor0
                            ElseIf tmp = 1 Then
                                o.Color = YearColor1
                            ElseIf tmp = 2 Then
                                o.Color = YearColor2
                            ElseIf tmp = 3 Then
                                o.Color = YearColor3
                            ElseIf tmp = 4 Then
                                o.Color = YearColor4
                            ElseIf tmp = 5 Then
                                o.Color = YearColor5
                            ElseIf tmp = 6 Then
                                o.Color = YearColor6
                            ElseIf tmp = 7 Then
                                o.Color = YearColor7
                            ElseIf tmp = 8 Then
                                o.Color = YearColor8
                            ElseIf tmp = 9 Then
                                o.Color = YearColor9
                            ElseIf tmp = 10 Then
                                o.Color = YearColor10
                            ElseIf tmp = 11 Then
                                o.Color = YearColor11
                            ElseIf tmp = 12 Then
                                o.Color = YearColor12
                            ElseIf tmp = 13 Then
                                o.Color = YearColor13
                            ElseIf tmp = 14 Then
                                o.Color = YearColor14
                            ElseIf tmp = 15 Then
                                o.Color = YearColor15
                            ElseIf tmp = 16 Then
                                o.Color = YearColor16
                            ElseIf tmp = 17 Then
                                o.Color = YearColor17
                            ElseIf tmp = 18 Then
                                o.Color = YearColor18
                            ElseIf tmp = 19 Then
                                o.Color = YearColor19
                            ElseIf tmp = 20 Then
                                o.Color = YearColor20
                            Else
                                o.Color = YearColorDefalut
                            End If
                        End If
                        Dim barThisValue As Single = o(Type)

                        ' The series' own draw method uses the Left, Top, Width, Height and Color
                        ' assigned above.
                        o.DrawSeries(g, bMode3D)


                        ' Takes the third and fourth characters of the name, for example "15" from
                        ' "2015". A name shorter than four characters throws here.
                        Dim shortYear As String = o.Name.Substring(2, 2)

                        Dim FontX As New Font(m_FontName, m_FontSize - 2, FontStyle.Regular)
                        Dim wText As Object = Math.Round(CDbl(g.MeasureString(shortYear, FontX).Width))
                        Dim hText As Object = Math.Round(CDbl(g.MeasureString(shortYear, FontX).Height))

                        ' The label frame's height becomes its horizontal extent after rotation,
                        ' so it is capped at the bar width to keep the label within its bar.
                        If hText > o.Width Then
                            hText = o.Width
                        End If

                        Dim rFrame As New Rectangle(0, 0, wText + 5, hText)
                        Dim strStringFormat As New StringFormat
                        strStringFormat.LineAlignment = StringAlignment.Center
                        strStringFormat.Alignment = StringAlignment.Center
                        gText.Graphics.ResetTransform()
                        ' After the -90° rotation a point (x, y) lands at (y + ty, -(x + tx)). The
                        ' negative x offset therefore places the text from the plot's bottom edge
                        ' down by its width plus 5, centred near the bar's middle, reading bottom
                        ' to top.
                        gText.Graphics.TranslateTransform(-CInt(rctChart.Height + TopBase + (wText + 5)), CInt(LeftNext + WidthSeries / 2 - (hText / 3)))

                        ' Append applies the rotation after the translation, which is what makes
                        ' the mapping above hold. The transform is reset after drawing so later
                        ' drawing on that surface is unaffected.
                        gText.Graphics.RotateTransform(-90, Drawing2D.MatrixOrder.Append)

                        gText.Graphics.DrawString(shortYear, FontX, br, rFrame, strStringFormat)
                        gText.Graphics.ResetTransform()

                        If bShowFiscalYearEnd = True Then
                            Dim sMDate As String = o.FiscalYearEnd
                            Dim FontC As New Font(m_FontName, m_FontSize - 2, FontStyle.Regular)
                            Dim wTextC As Object = Math.Round(CDbl(g.MeasureString(sMDate, FontC).Width))
                            Dim hTextC As Object = Math.Round(CDbl(g.MeasureString(sMDate, FontC).Height))
                            ' If the fiscal-year text is taller than the bar is wide, it is
                            ' remeasured in a fixed 8-point Arial to fit the bar.
                            If (hTextC > o.Width) Then
                                FontC = New Font("Arial", 8, FontStyle.Regular)
                                wTextC = Math.Round(CDbl(g.MeasureString(sMDate, FontC).Width))
                                hTextC = Math.Round(CDbl(g.MeasureString(sMDate, FontC).Height))
                            End If


                            Dim rFrames As New Rectangle(0, 0, wTextC + 5, hTextC)
                            Dim strStringFormats As New StringFormat
                            strStringFormats.LineAlignment = StringAlignment.Center
                            strStringFormats.Alignment = StringAlignment.Center
                            gText.Graphics.ResetTransform()

                            ' A bar whose top is one pixel under TopBase reaches the top of the
                            ' plot, leaving no room above it. The rotated text is then shifted
                            ' down so it runs inside the bar from just below its top.
                            If o.Top - TopBase = 1 Then
                                gText.Graphics.TranslateTransform(-CInt(o.Top + wTextC + 2), CInt(LeftNext + WidthSeries / 2 - (hTextC / 3)))
                            Else
                                ' Otherwise the text ends 3 pixels below the bar's top and extends
                                ' upward above the bar.
                                gText.Graphics.TranslateTransform(-CInt(o.Top + 3), CInt(LeftNext + WidthSeries / 2 - (hTextC / 3)))
                            End If

                            gText.Graphics.RotateTransform(-90, Drawing2D.MatrixOrder.Append)

                            gText.Graphics.DrawString(sMDate, FontC, br, rFrames, strStringFormats)
                            gText.Graphics.ResetTransform()

                        End If

                    Next
                    ' groupLabelLeft + WidthSeries / 2 is the centre of this group's bars. Example: five
                    ' 20-pixel bars whose last bar starts at 200 span 120 to 220, and 200 - (100 -
                    ' 20) / 2 + 10 = 170.
                    groupLabelLeft = LeftNext - (WidthGroupSeries - WidthSeries) / 2
                    g.DrawString(quarterNumber & "Q", m_FontQ, Brushes.WhiteSmoke, groupLabelLeft + WidthSeries / 2, rctChart.Height + TopBase + HeigthString + 5, strFormat)
                    ' Advancing one extra slot after a quarter's last bar leaves an empty slot as
                    ' the gap between quarters.
                    LeftNext = CSng(Math.Round(LeftNext + (WidthSeries)))
                    ' The dashed separator goes in the middle of that gap, and is left out after
                    ' the last quarter.
                    If quarterNumber < ListGroup.Count Then
                        g.DrawLine(PI, LeftNext + WidthSeries / 2, TopBase + 1, LeftNext + WidthSeries / 2, rctChart.Height + 23)
                    End If
                Next
                ' Drawn only when both signs are present, like the year branch.
                If MinValue < 0 AndAlso MaxValue > 0 Then g.DrawLine(PScale, LeftBase, VScaleBase, LeftBase + rctChart.Width, VScaleBase)
                PI.Dispose()
                PG.Dispose()
                strFormat.Dispose()
                strFormatLeft.Dispose()
                rctChart = Nothing
                m_Font.Dispose()
                m_FontQ.Dispose()
            End If
        Catch ex As Exception
            ' Any failure in layout, conversion or drawing reaches the caller as an
            ' ApplicationException whose message starts with this method's name.
            Throw New ApplicationException("Exception Occured Sub DrawAxis - " & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Draws txt in black, centred in a fixed 600 × 20 rectangle at (10, 20).
    ''' </summary>
    Private Sub DrawArrow(ByVal gr As Graphics, ByVal txt As String, ByVal strFont As Font)
        Dim strRect As New RectangleF(10F, 20F, 600F, 20F)
        Dim sf As New StringFormat
        sf.LineAlignment = StringAlignment.Center
        sf.Alignment = StringAlignment.Center
        gr.DrawString(txt, strFont, Brushes.Black, strRect, sf)

    End Sub
    ''' <summary>
    ''' Returns the largest plotted value, or 0 if every value is negative or the list is empty. It
    ''' reads group totals in year mode and individual series otherwise, so it must be called with
    ''' the same TypeCompare as the drawing.
    ''' </summary>
    Public Function GetMaxValue(ByVal Type As DisplayValue, ByVal TypeCompare As CompareBy) As Single
        Dim maxV As Single = 0
        If TypeCompare = CompareBy.Year Then
            For Each g As clsGroup In ListGroup
                If g(Type) > maxV Then
                    maxV = g(Type)
                End If
            Next
        Else
            For Each g As clsGroup In ListGroup
                For Each s As clsSeries In g.ListSeries
                    If s(Type) > maxV Then
                        maxV = s(Type)
                    End If
                Next
            Next
        End If
        Return maxV
    End Function
    ''' <summary>
    ''' Mirror of GetMaxValue: returns the most negative plotted value, or 0 if none is negative.
    ''' </summary>
    Public Function GetMinValue(ByVal Type As DisplayValue, ByVal TypeCompare As CompareBy) As Single

        Dim minV As Single = 0

        If TypeCompare = CompareBy.Year Then
            For Each g As clsGroup In ListGroup
                If g(Type) < minV Then
                    minV = g(Type)
                End If
            Next
        Else 'Quarter
            For Each g As clsGroup In ListGroup
                For Each s As clsSeries In g.ListSeries
                    If s(Type) < minV Then
                        minV = s(Type)
                    End If
                Next
            Next
        End If
        Return minV
    End Function
    ''' <summary>
    ''' Picks the up, down or unchanged colour by comparing InputValue with CompareValue.
    ''' </summary>
    Private Function GetCompareColor(ByVal CompareValue As Double, ByVal InputValue As Double) As Color
        If InputValue > CompareValue Then
            Return m_ColorUp
        ElseIf InputValue < CompareValue Then
            Return m_ColorDown
        Else
            Return m_ColorNoChg
        End If
    End Function
    ''' <summary>
    ''' Returns the value per division for a span: a rounded full-scale value chosen for the span's
    ''' band, divided by ScaleNum. Spans above one million are scaled to millions first, so the step
    ''' is then in millions. Example: 250,000,000 becomes 250, which falls in 230 to 330, so the
    ''' step is 400 / 10 = 40.
    ''' </summary>
    Private Function CalculateMaxScale(Optional ByVal Val As Double = 10) As Single
        Try
            Val = Math.Abs(Val)
            ' Converting through two-decimal text and back into the Double rounds the span to two
            ' decimal places before the band lookup.
            Val = Val.ToString("#,##0.00")
            If Val > 1000000 Then
                Val = Val / 1000000
            End If
            ' Adjacent ranges share their endpoints, and Select Case takes the first match, so a
            ' boundary value such as 1.7 or 18 belongs to the lower band.
            Select Case Val
                Case Is < 980 'scale M
                    Select Case Val
                        Case 0 To 1.7
                            Return CSng(2 / ScaleNum)
                        Case 1.7 To 2.7
                            Return CSng(3 / ScaleNum)
                        Case 2.7 To 4.7
                            Return CSng(5 / ScaleNum)
                        Case 4.7 To 9.7
                            Return CSng(10 / ScaleNum)
                        Case 9.7 To 18
                            Return CSng(20 / ScaleNum)
                        Case 18 To 28
                            Return CSng(30 / ScaleNum)
                        Case 28 To 40
                            Return CSng(50 / ScaleNum)
                        Case 40 To 80
                            Return CSng(100 / ScaleNum)
                        Case 80 To 180
                            Return CSng(200 / ScaleNum)
                        Case 180 To 230
                            Return CSng(300 / ScaleNum)
                        Case 230 To 330
                            Return CSng(400 / ScaleNum)
                        Case 330 To 450
                            Return CSng(500 / ScaleNum)
                        Case 450 To 980
                            Return CSng(1000 / ScaleNum)
                    End Select
                Case Is < 45001
                    Select Case Val
                        Case 980 To 2700
                            Return CSng(3000 / ScaleNum)
                        Case 2700 To 4700
                            Return CSng(5000 / ScaleNum)
                        Case 4700 To 6500
                            Return CSng(8000 / ScaleNum)
                        Case 6500 To 8000
                            Return CSng(10000 / ScaleNum)
                        Case 8000 To 15000
                            Return CSng(20000 / ScaleNum)
                        Case 15000 To 25000
                            Return CSng(30000 / ScaleNum)
                        Case 25000 To 35000
                            Return CSng(40000 / ScaleNum)
                        Case 35000 To 45000
                            Return CSng(50000 / ScaleNum)
                    End Select
                Case Else
                    Select Case Val
                        Case 45000 To 95000
                            Return CSng(100000 / ScaleNum)
                        Case 95000 To 190000
                            Return CSng(200000 / ScaleNum)
                        Case 190000 To 290000
                            Return CSng(300000 / ScaleNum)
                        Case 290000 To 490000
                            Return CSng(500000 / ScaleNum)
                        Case 490000 To 999999
                            Return CSng(1000000 / ScaleNum)
                        ' A span above every listed band falls back to a step of 100 / ScaleNum.
                        Case Else
                            Return CSng(100 / ScaleNum)
                    End Select
            End Select
        Catch ex As Exception
            Throw New ApplicationException("Exception Occured Function CalculateMaxScale - " & ex.Message)
        End Try

    End Function
End Class
