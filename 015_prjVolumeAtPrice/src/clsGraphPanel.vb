''' <summary>
''' The volume-at-price chart of wcVolumeAtPrice: one row per price level, highest price on top, the
''' price label in a left column (under the symbol box) coloured against prev / ceiling / floor, and
''' a bar split into buy, sell and ATO/C (SET) or MP (TFEX) volume. Volumes are kept as the server
''' and the feed give them (board lots for SET, contracts for TFEX).
''' </summary>
Public Class clsGraphPanel

    Public strSymbolList As String = ""
    Public bGetWs As Boolean = True
    Public bException As Boolean
    Public bBoardLot As Boolean
    Public m_DisplayVolume As Boolean
    Public oActiveSET As New clsPermission
    Public oActiveTFEX As New clsPermission
    Public dictIPO As New Dictionary(Of String, Single)
    Public oSymbolType As enumType = enumType.eSet

    Public m_CeilingColor As Color = Color.Cyan
    Public m_FloorColor As Color = Color.HotPink
    Public m_GridColor As Color = Color.DimGray
    Public m_BgColor As Color = Color.Black
    Public m_VolumeColor As Color = Color.Orange
    Public m_UpColor As Color = Color.Lime
    Public m_DownColor As Color = Color.Red
    Public m_NoChgColor As Color = Color.Yellow
    Public m_BuyColor As Color = Color.LimeGreen
    Public m_SellColor As Color = Color.Crimson
    Public m_ValueColor As Color = Color.White
    Public intBoardLot As Integer = 1
    Public m_FontName As String = "Tahoma"
    Public m_FontSize As Integer = 8

    Public Width As Integer
    Public Height As Integer
    Public Last As Double
    Public Prev As Double
    Public Ceiling As Double
    Public Floor As Double
    Public strDecimal As String = "#,##0.00"
    ''' <summary>Row of the last traded price in GraphItems.</summary>
    Public intLastIndex As Integer
    ''' <summary>The highlight of the selected range before the last click (to be repainted).</summary>
    Public oldRect As Rectangle
    Public GraphItems As New clsListOfItems
    Public GraphGroupItems As clsListOfItems

    ' Layout of the last Draw: rows start at rowTop, rowHeight apart; the price column is priceWidth wide
    ' (its labels', at least columnWidth: the symbol box above it).
    Private lastItems As clsListOfItems
    Private rowTop As Single
    Private rowHeight As Single = 1
    Private priceWidth As Integer = 100
    Private columnWidth As Integer = 100
    ' The selected price range; bOpenRange: one click made, the next one extends the range.
    Private bSelected As Boolean
    Private bOpenRange As Boolean
    Private selStart As Decimal
    Private selEnd As Decimal

    Public Property SymbolList() As String
        Get
            Return strSymbolList
        End Get
        Set(ByVal value As String)
            strSymbolList = value
        End Set
    End Property

    Public ReadOnly Property ActiveType() As clsPermission
        Get
            If oSymbolType = enumType.eTfex Then Return oActiveTFEX
            Return oActiveSET
        End Get
    End Property

    ''' <summary>IPO price of the symbol when the platform lists it (first trading day), else 0.</summary>
    Public ReadOnly Property IPO() As Double
        Get
            If dictIPO IsNot Nothing AndAlso dictIPO.ContainsKey(strSymbolList) Then Return dictIPO(strSymbolList)
            Return 0
        End Get
    End Property

    Public Sub Clear()
        strSymbolList = ""
        GraphItems = New clsListOfItems
        GraphGroupItems = Nothing
        lastItems = Nothing
        Last = 0
        Prev = 0
        Ceiling = 0
        Floor = 0
        intLastIndex = 0
        bSelected = False
        bOpenRange = False
        oldRect = Rectangle.Empty
    End Sub

    ''' <summary>Adds volume at a price (a row of the server's reply).</summary>
    Public Sub Add(ByVal price As Double, ByVal buy As Decimal, ByVal sell As Decimal, ByVal atoc As Decimal)
        Dim item As clsGraphItem = ItemAt(CDec(price))
        item.BuyVol += buy
        item.SellVol += sell
        item.AtoCVol += atoc
        item.AccVol += buy + sell + atoc
    End Sub

    ''' <summary>A live trade: vol at last, buyVol / sellVol by the side that started it; a trade without a side is auction (ATO/C, MP) volume.</summary>
    Public Sub Update(ByVal last As Double, ByVal vol As Double, ByVal buyVol As Double, ByVal sellVol As Double)
        Add(last, CDec(buyVol), CDec(sellVol), CDec(vol - buyVol - sellVol))
        intLastIndex = GraphItems.Items.FindIndex(Function(i) i.Price = CDec(last))
    End Sub

    ''' <summary>The row of a price, made when missing; rows stay in descending price order.</summary>
    Private Function ItemAt(ByVal price As Decimal) As clsGraphItem
        Dim items As List(Of clsGraphItem) = GraphItems.Items
        Dim i As Integer = 0
        Do While i < items.Count AndAlso items(i).Price > price
            i += 1
        Loop
        If i < items.Count AndAlso items(i).Price = price Then Return items(i)
        Dim item As New clsGraphItem With {.Price = price, .StartPrice = price, .EndPrice = price}
        items.Insert(i, item)
        Return item
    End Function

    ''' <summary>
    ''' Groups the rows into steps of the given price: a group holds the prices from k * step up to
    ''' (k + 1) * step, shown as its lowest to highest traded price. No step above 0: no groups.
    ''' </summary>
    Public Sub GroupPriceByPeriod(ByVal text As String)
        Dim stepPrice As Decimal = CDec(Val(text))
        If stepPrice <= 0 Then
            GraphGroupItems = Nothing
            Exit Sub
        End If
        Dim groups As New clsListOfItems
        Dim group As clsGraphItem = Nothing
        Dim groupStart As Decimal
        For Each item As clsGraphItem In GraphItems.Items
            Dim start As Decimal = Math.Floor(item.Price / stepPrice) * stepPrice
            If group Is Nothing OrElse start <> groupStart Then
                groupStart = start
                group = New clsGraphItem With {.EndPrice = item.Price}
                groups.Items.Add(group)
            End If
            group.Price = item.Price
            group.StartPrice = item.Price
            group.BuyVol += item.BuyVol
            group.SellVol += item.SellVol
            group.AtoCVol += item.AtoCVol
            group.AccVol += item.AccVol
        Next
        For Each group In groups.Items
            group.PriceShow = Format(group.StartPrice, strDecimal)
            If group.EndPrice <> group.StartPrice Then group.PriceShow &= " - " & Format(group.EndPrice, strDecimal)
        Next
        GraphGroupItems = groups
    End Sub

    ''' <summary>
    ''' A click on a row selects its prices; the next click extends the selection to the row clicked,
    ''' the one after starts a new one. A click above or below the rows clears it. width: the symbol box's, the
    ''' least width of the price column beneath it.
    ''' </summary>
    Public Sub OnMouseClick(ByVal g As Graphics, ByVal x As Integer, ByVal y As Integer, ByVal width As Integer, ByVal items As clsListOfItems)
        oldRect = SelectionRect()
        columnWidth = width
        Dim index As Integer = CInt(Math.Floor((y - rowTop) / rowHeight))
        If items Is Nothing OrElse y < rowTop OrElse index >= items.Items.Count Then
            bSelected = False
            bOpenRange = False
            Exit Sub
        End If
        Dim item As clsGraphItem = items.Items(index)
        If bSelected AndAlso bOpenRange Then
            selStart = Math.Min(selStart, item.StartPrice)
            selEnd = Math.Max(selEnd, item.EndPrice)
            bOpenRange = False
        Else
            selStart = item.StartPrice
            selEnd = item.EndPrice
            bSelected = True
            bOpenRange = True
        End If
    End Sub

    ''' <summary>The rows of the last Draw that lie in the selected range, as one rectangle.</summary>
    Private Function SelectionRect() As Rectangle
        Dim rect As Rectangle = Rectangle.Empty
        If bSelected AndAlso lastItems IsNot Nothing Then
            For i As Integer = 0 To lastItems.Items.Count - 1
                If lastItems.Items(i).EndPrice >= selStart AndAlso lastItems.Items(i).StartPrice <= selEnd Then
                    Dim row As New Rectangle(0, CInt(rowTop + i * rowHeight), Width, CInt(Math.Max(1, rowHeight)))
                    rect = If(rect.IsEmpty, row, Rectangle.Union(rect, row))
                End If
            Next
        End If
        Return rect
    End Function

    ''' <summary>The prices of the selected range, highest first: "price;buy;sell;atoc|...", or "" without a selection.</summary>
    Public Function GenerateExpandPrice() As String
        If Not bSelected Then Return ""
        Dim rows As New List(Of String)
        For Each item As clsGraphItem In GraphItems.Items
            If item.Price >= selStart AndAlso item.Price <= selEnd AndAlso item.AccVol > 0 Then
                rows.Add(item.Price & ";" & item.BuyVol & ";" & item.SellVol & ";" & item.AtoCVol)
            End If
        Next
        Return String.Join("|", rows)
    End Function

    Public Function GetCompareColor(ByVal compare As Double, ByVal value As Double) As Color
        If value > compare Then Return m_UpColor
        If value < compare Then Return m_DownColor
        Return m_NoChgColor
    End Function

    ''' <summary>Colour of a price label: no reference, ceiling, floor, then against IPO or prev.</summary>
    Private Function PriceColor(ByVal price As Double) As Color
        If price = 0 OrElse (Prev = 0 AndAlso IPO = 0) Then Return m_NoChgColor
        If price = Ceiling Then Return m_CeilingColor
        If price = Floor Then Return m_FloorColor
        Return GetCompareColor(If(IPO <> 0, IPO, Prev), price)
    End Function

    ''' <summary>Volume as shown: SET board lots in shares unless the platform shows lots.</summary>
    Private Function ShownVolume(ByVal vol As Decimal) As Decimal
        If oSymbolType = enumType.eSet AndAlso Not m_DisplayVolume Then Return vol * intBoardLot
        Return vol
    End Function

    Public Sub Draw(ByVal g As Graphics, ByVal items As clsListOfItems)
        g.Clear(m_BgColor)
        Using font As New Font(m_FontName, m_FontSize), boldFont As New Font(m_FontName, m_FontSize, FontStyle.Bold)
            Dim fontHeight As Single = font.GetHeight(g)
            Dim wording As String = ActiveType.WordingType
            If wording = "" Then wording = If(oSymbolType = enumType.eTfex, "MP", "ATO/C")

            ' Header: symbol, last and change, then the totals of each side.
            Dim buy, sell, atoc, maxVol As Decimal
            If items IsNot Nothing Then
                For Each item As clsGraphItem In items.Items
                    buy += item.BuyVol
                    sell += item.SellVol
                    atoc += item.AtoCVol
                    maxVol = Math.Max(maxVol, item.AccVol)
                Next
            End If
            Dim total As Decimal = buy + sell + atoc
            Dim x As Single = 2
            Dim header As New List(Of KeyValuePair(Of String, Color))
            header.Add(New KeyValuePair(Of String, Color)(strSymbolList, m_ValueColor))
            If Last <> 0 Then header.Add(New KeyValuePair(Of String, Color)(Format(Last, strDecimal) & " (" & Format(Last - Prev, "+" & strDecimal & ";-" & strDecimal & ";0") & ")", GetCompareColor(Prev, Last)))
            For Each part As KeyValuePair(Of String, Decimal) In {New KeyValuePair(Of String, Decimal)("Buy", buy), New KeyValuePair(Of String, Decimal)("Sell", sell), New KeyValuePair(Of String, Decimal)(wording, atoc)}
                Dim percent As String = If(total = 0, "", " (" & Format(part.Value * 100 / total, "0.00") & "%)")
                header.Add(New KeyValuePair(Of String, Color)(part.Key & " " & Format(ShownVolume(part.Value), "#,##0") & percent, If(part.Key = "Buy", m_BuyColor, If(part.Key = "Sell", m_SellColor, m_VolumeColor))))
            Next
            For Each part As KeyValuePair(Of String, Color) In header
                Using brush As New SolidBrush(part.Value)
                    g.DrawString(part.Key, boldFont, brush, x, 2)
                End Using
                x += g.MeasureString(part.Key, boldFont).Width + 12
            Next
            rowTop = fontHeight + 6
            priceWidth = columnWidth
            If items IsNot Nothing Then
                For Each item As clsGraphItem In items.Items
                    priceWidth = Math.Max(priceWidth, CInt(g.MeasureString(If(item.PriceShow <> "", item.PriceShow, Format(item.Price, strDecimal)), font).Width) + 6)
                Next
            End If
            Using gridPen As New Pen(m_GridColor)
                g.DrawLine(gridPen, 0, rowTop - 2, Width, rowTop - 2)
                g.DrawLine(gridPen, priceWidth, rowTop - 2, priceWidth, Height)
            End Using

            lastItems = items
            If items Is Nothing OrElse items.Items.Count = 0 Then
                Dim message As String = If(Not bGetWs, "Loading ...", If(strSymbolList <> "", "No Data", ""))
                Using brush As New SolidBrush(m_ValueColor)
                    g.DrawString(message, font, brush, priceWidth + 10, rowTop + 10)
                End Using
                Exit Sub
            End If

            ' Rows: as high as the text when they fit, else squeezed; labels then skip rows.
            Dim count As Integer = items.Items.Count
            rowHeight = Math.Max(1, Math.Min(fontHeight + 4, (Height - rowTop - 2) / count))
            Dim labelEvery As Integer = CInt(Math.Ceiling(fontHeight / rowHeight))
            Dim barLeft As Single = priceWidth + 4
            Dim barWidth As Single = Math.Max(10, Width - barLeft - g.MeasureString("9,999,999,999", font).Width - 8)
            Dim volumes As New List(Of clsVolumeItem)
            Dim right As New StringFormat With {.Alignment = StringAlignment.Far}

            Dim selection As Rectangle = SelectionRect()
            If Not selection.IsEmpty Then
                Using pen As New Pen(m_ValueColor, 2)
                    g.DrawRectangle(pen, selection.X + 1, selection.Y, selection.Width - 2, selection.Height)
                End Using
            End If

            For i As Integer = 0 To count - 1
                Dim item As clsGraphItem = items.Items(i)
                Dim top As Single = rowTop + i * rowHeight
                Dim barHeight As Single = Math.Max(1, rowHeight - 2)
                Dim left As Single = barLeft
                For Each part As KeyValuePair(Of Decimal, Color) In {New KeyValuePair(Of Decimal, Color)(item.BuyVol, m_BuyColor), New KeyValuePair(Of Decimal, Color)(item.SellVol, m_SellColor), New KeyValuePair(Of Decimal, Color)(item.AtoCVol, m_VolumeColor)}
                    Dim length As Single = If(maxVol = 0, 0, CSng(part.Key / maxVol) * barWidth)
                    Using brush As New SolidBrush(part.Value)
                        g.FillRectangle(brush, left, top + 1, length, barHeight)
                    End Using
                    left += length
                Next
                item.Left = barLeft
                item.Right = left
                If i Mod labelEvery = 0 Then
                    Dim label As String = If(item.PriceShow <> "", item.PriceShow, Format(item.Price, strDecimal))
                    Using brush As New SolidBrush(PriceColor(item.Price))
                        g.DrawString(label, font, brush, New RectangleF(0, top + (rowHeight - fontHeight) / 2, priceWidth - 4, fontHeight), right)
                    End Using
                    volumes.Add(New clsVolumeItem(left + 4, top + (rowHeight - fontHeight) / 2, ShownVolume(item.AccVol)))
                End If
                If item.Price <= CDec(Last) AndAlso item.EndPrice >= CDec(Last) AndAlso Last <> 0 Then
                    Using pen As New Pen(m_ValueColor)
                        g.DrawRectangle(pen, 0, top, priceWidth - 2, Math.Max(1, rowHeight - 1))
                    End Using
                End If
            Next
            Using brush As New SolidBrush(m_ValueColor)
                For Each v As clsVolumeItem In volumes
                    g.DrawString(Format(v.Volume, "#,##0"), font, brush, v.x, v.y)
                Next
            End Using
        End Using
    End Sub

End Class
