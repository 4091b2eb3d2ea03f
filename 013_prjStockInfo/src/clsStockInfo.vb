' Holds one symbol's quote and statistics and paints them into rows 1 to 20 of column 2 of the
' grid owned by a wcStockInfo, choosing each row's text and fore color. AddDataToGrid writes
' straight into the grid's ForeColorMatrix, TextMatrix and TextUnderlineMatrix. RefreshTextMatrix
' fills the same cells through the wcStockInfo's RefreshFontColor and RefreshTextMatrix methods,
' so a change to one row's rule has to be made in both. Prices are colored against IPO when it is
' nonzero and against Prev otherwise, and zero values and the 99999 Ceiling and Floor defaults are
' shown as "N/A". Both methods may overwrite Chg and PChg with "N/A", and that state carries into
' later calls.
Option Explicit On
''' <summary>
''' Properties only store values; every display string and color is worked out when AddDataToGrid or
''' RefreshTextMatrix runs.
''' </summary>
Public Class clsSymbol
    Private m_Symbol As String = ""
    Private m_Last As Double = 0.0
    ''' <summary>
    ''' Chg and PChg are strings so they can hold "N/A"; the grid methods check them with IsNumeric
    ''' before they format or color them.
    ''' </summary>
    Private m_Chg As String = "0"
    Private m_PChg As String = "0"
    Private m_Open As Double = 0.0
    Private m_High As Double = 0.0
    Private m_Low As Double = 0.0
    Private m_Prev As Double = 0.0
    Private m_Avg As Double = 0.0
    Private m_AccVol As Long = 0
    Private m_AccVal As Double = 0.0
    ''' <summary>
    ''' 99999.0 means Ceiling or Floor is not set, and the grid then shows "N/A". A price that
    ''' happens to equal 99999.0 would still match it and take the ceiling or floor color.
    ''' </summary>
    Private m_Ceiling As Double = 99999.0
    Private m_Floor As Double = 99999.0
    Private m_Pe As Double = 0.0
    Private m_Pbv As Double = 0.0
    Private m_Dps As Double = 0.0
    Private m_Yieid As Double = 0.0
    Private m_ListedShare As Double = 0.0
    Private m_Flag As String = ""
    Private m_Eps As Double = 0.00
    Private m_BookNetVal As Double = 0.00
    Private m_PFluct As Double = 0.00
    Private m_MktCap As Double = 0.00
    Private m_Secnum As Integer = 0
    ''' <summary>
    ''' Defaults to 1, so when the grid multiplies AccVol by BoardLot, an unset board lot leaves the
    ''' volume unscaled.
    ''' </summary>
    Private m_BoardLot As Integer = 1
    Private m_IPO As Double = 0
    Private strEndOfDay As String = ""
    ''' <summary>
    ''' Shown in place of any value that is zero, unset or has no reference price. It is also
    ''' written into Chg and PChg when there is no reference price.
    ''' </summary>
    Private strNA As String = "N/A"
    Private m_DateDPS As String = ""
    Private m_OrderBookStateCode As String = ""

    Public Property OrderBookStateCode() As String
        Get
            Return m_OrderBookStateCode
        End Get
        Set(ByVal value As String)
            m_OrderBookStateCode = value
        End Set
    End Property

    Public Property DateDPS() As String
        Get
            Return m_DateDPS
        End Get
        Set(ByVal value As String)
            m_DateDPS = value
        End Set
    End Property

    Public Property EndOfDay() As String
        Get
            Return strEndOfDay
        End Get
        Set(ByVal value As String)
            strEndOfDay = value
        End Set
    End Property
    Public Property IPO() As Double
        Get
            Return m_IPO
        End Get

        Set(ByVal value As Double)
            ' Assigns only when the value differs, which gives the same result as a plain
            ' assignment.
            If m_IPO <> value Then
                m_IPO = value
            End If
        End Set
    End Property
    Public Property Symbol() As String
        Get
            Return m_Symbol
        End Get
        Set(ByVal value As String)
            m_Symbol = value
        End Set
    End Property

    Public Property Last() As Double
        Get
            Return m_Last
        End Get
        Set(ByVal value As Double)
            m_Last = value
        End Set
    End Property

    Public Property Chg() As String
        Get
            Return m_Chg
        End Get
        Set(ByVal value As String)
            m_Chg = value
        End Set
    End Property

    Public Property PChg() As String
        Get
            Return m_PChg
        End Get
        Set(ByVal value As String)
            m_PChg = value
        End Set
    End Property

    Public Property Open() As Double
        Get
            Return m_Open
        End Get
        Set(ByVal value As Double)
            m_Open = value
        End Set
    End Property

    Public Property High() As Double
        Get
            Return m_High
        End Get
        Set(ByVal value As Double)
            m_High = value
        End Set
    End Property

    Public Property Low() As Double
        Get
            Return m_Low
        End Get
        Set(ByVal value As Double)
            m_Low = value
        End Set
    End Property

    Public Property Prev() As Double
        Get
            Return m_Prev
        End Get
        Set(ByVal value As Double)
            m_Prev = value
        End Set
    End Property

    Public Property Avg() As Double
        Get
            Return m_Avg
        End Get
        Set(ByVal value As Double)
            m_Avg = value
        End Set
    End Property

    Public Property AccVol() As Long
        Get
            Return m_AccVol
        End Get
        Set(ByVal value As Long)
            m_AccVol = value
        End Set
    End Property

    Public Property AccVal() As Double
        Get
            Return m_AccVal
        End Get
        Set(ByVal value As Double)
            m_AccVal = value
        End Set
    End Property

    Public Property Ceiling() As Double
        Get
            Return m_Ceiling
        End Get
        Set(ByVal value As Double)
            m_Ceiling = value
        End Set
    End Property

    Public Property Floor() As Double
        Get
            Return m_Floor
        End Get
        Set(ByVal value As Double)
            m_Floor = value
        End Set
    End Property

    Public Property Pe() As Double
        Get
            Return m_Pe
        End Get
        Set(ByVal value As Double)
            m_Pe = value
        End Set
    End Property

    Public Property Pbv() As Double
        Get
            Return m_Pbv
        End Get
        Set(ByVal value As Double)
            m_Pbv = value
        End Set
    End Property

    Public Property Dps() As Double
        Get
            Return m_Dps
        End Get
        Set(ByVal value As Double)
            m_Dps = value
        End Set
    End Property

    Public Property Yieid() As Double
        Get
            Return m_Yieid
        End Get
        Set(ByVal value As Double)
            m_Yieid = value
        End Set
    End Property
    Public Property ListedShare() As Double
        Get
            Return m_ListedShare
        End Get
        Set(ByVal value As Double)
            m_ListedShare = value
        End Set
    End Property

    Public Property Flag() As String
        Get
            Return m_Flag
        End Get
        Set(ByVal value As String)
            m_Flag = value
        End Set
    End Property

    Public Property Eps() As Double
        Get
            Return m_Eps
        End Get
        Set(ByVal value As Double)
            m_Eps = value
        End Set
    End Property

    Public Property BookNetVal() As Double
        Get
            Return m_BookNetVal
        End Get
        Set(ByVal value As Double)
            m_BookNetVal = value
        End Set
    End Property

    Public Property PFluct() As Double
        Get
            Return m_PFluct
        End Get
        Set(ByVal value As Double)
            m_PFluct = value
        End Set
    End Property

    Public Property MktCap() As Double
        Get
            Return m_MktCap
        End Get
        Set(ByVal value As Double)
            m_MktCap = value
        End Set
    End Property

    Public Property Secnum() As Integer
        Get
            Return m_Secnum
        End Get
        Set(ByVal value As Integer)
            m_Secnum = value
        End Set
    End Property

    Public Property BoardLot() As Integer
        Get
            Return m_BoardLot
        End Get
        Set(ByVal value As Integer)
            m_BoardLot = value
        End Set
    End Property


    ''' <summary>
    ''' Writes every row of column 2 directly into oProperty.oGridList: colors first, then text. The
    ''' color and text rules match RefreshTextMatrix row for row.
    ''' </summary>
    Public Sub AddDataToGrid(ByVal oProperty As wcStockInfo)
        'Set text color in grid 
        Dim com1 As System.Drawing.Color
        With oProperty
            'For Last
            If Last = 0.0 OrElse (Prev = 0.0 AndAlso IPO = 0.0) Then    '/// no change
                com1 = .NoChgColor
            ElseIf Last = Ceiling Then  '/// ceiling
                com1 = .CeilingColor
            ElseIf Last = Floor Then    '/// floor
                com1 = .FloorColor
            Else
                ' IPO takes precedence over Prev as the reference. With IPO 5 and Prev 10, Last is
                ' compared with 5.
                If IPO <> 0.0 Then
                    com1 = .GetCompareColor(IPO, Last)
                Else
                    com1 = .GetCompareColor(Prev, Last)
                End If
            End If
            ' The symbol cell takes the same color as the last price.
            .oGridList.ForeColorMatrix(1, 2) = com1 'Symbol
            .oGridList.ForeColorMatrix(2, 2) = com1 'Last

            ' With no reference price, Chg and PChg are replaced on this object. Because this
            ' happens before rows 3 and 4 are colored, they get NoChgColor, and the replacement
            ' stays for later calls.
            If Prev = 0.0 AndAlso IPO = 0.0 Then
                Chg = strNA
                PChg = strNA
            End If
    
            'For Chg
            Dim strValue As String
            If IsNumeric(Chg) Then
                ' Compares the change with zero, so its sign decides the color. Non-numeric text
                ' such as "N/A" falls through to NoChgColor.
                com1 = .GetCompareColor(0, Chg)
            Else
                com1 = .NoChgColor
            End If
            .oGridList.ForeColorMatrix(3, 2) = com1

            'For PChg
            If IsNumeric(PChg) Then
                com1 = .GetCompareColor(0, PChg)
            Else
                com1 = .NoChgColor
            End If
            .oGridList.ForeColorMatrix(4, 2) = com1

            'For Open
            If Open = 0.0 OrElse (Prev = 0.0 AndAlso IPO = 0.0) Then    '/// no change
                com1 = .NoChgColor
            ElseIf Open = Ceiling Then  ' '/// ceiling
                com1 = .CeilingColor
            ElseIf Open = Floor Then    '/// floor
                com1 = .FloorColor
            Else
                If IPO <> 0.0 Then
                    com1 = .GetCompareColor(IPO, Open)
                Else
                    com1 = .GetCompareColor(Prev, Open)
                End If
            End If
            .oGridList.ForeColorMatrix(5, 2) = com1 'Open

            'For High
            If High = 0.0 OrElse (Prev = 0.0 AndAlso IPO = 0.0) Then    ''/// no change
                com1 = .NoChgColor
            ElseIf High = Ceiling Then  ''/// ceiling
                com1 = .CeilingColor
            ElseIf High = Floor Then    ''/// floor
                com1 = .FloorColor
            Else
                If IPO <> 0.0 Then
                    com1 = .GetCompareColor(IPO, High)
                Else
                    com1 = .GetCompareColor(Prev, High)
                End If
            End If
            .oGridList.ForeColorMatrix(6, 2) = com1    'High

            'For Low
            If Low = 0.0 OrElse (Prev = 0.0 AndAlso IPO = 0.0) Then    '/// no change
                com1 = .NoChgColor
            ElseIf Low = Ceiling Then  '/// ceiling
                com1 = .CeilingColor
            ElseIf Low = Floor Then    '/// floor
                com1 = .FloorColor
            Else
                If IPO <> 0.0 Then
                    com1 = .GetCompareColor(IPO, Low)
                Else
                    com1 = .GetCompareColor(Prev, Low)
                End If
            End If
            .oGridList.ForeColorMatrix(7, 2) = com1 'Low

            'For Prev
            .oGridList.ForeColorMatrix(8, 2) = .PrevColor

            'For Avg
            com1 = .NoChgColor
            If Avg = 0.0 OrElse (Prev = 0.0 AndAlso IPO = 0.0) Then    '/// no change
                com1 = .NoChgColor
            ElseIf Avg = Ceiling Then  ''/// ceiling
                com1 = .CeilingColor
            ElseIf Avg = Floor Then    ''/// floor
                com1 = .FloorColor
            Else
                If IPO <> 0.0 Then
                    com1 = .GetCompareColor(IPO, Avg)
                Else
                    com1 = .GetCompareColor(Prev, Avg)
                End If
            End If
            .oGridList.ForeColorMatrix(9, 2) = com1 'Avg

            ' Rows 10 to 20 use fixed colors from oProperty, whatever their values.
            .oGridList.ForeColorMatrix(10, 2) = .VolumeColor
            .oGridList.ForeColorMatrix(11, 2) = .ValueColor
            .oGridList.ForeColorMatrix(12, 2) = .CeilingColor
            .oGridList.ForeColorMatrix(13, 2) = .FloorColor
            .oGridList.ForeColorMatrix(14, 2) = .AvgColor
            .oGridList.ForeColorMatrix(15, 2) = .ValueColor
            .oGridList.ForeColorMatrix(16, 2) = .ValueColor
            .oGridList.ForeColorMatrix(17, 2) = .ValueColor
            .oGridList.ForeColorMatrix(18, 2) = .ValueColor
            .oGridList.ForeColorMatrix(19, 2) = .ValueColor
            .oGridList.ForeColorMatrix(20, 2) = .VolumeColor

            ' Row 1 shows Flag, then five spaces, then Symbol.
            .oGridList.TextMatrix(1, 2) = Flag & "     " & Symbol
            ' The Last cell is always underlined. The Chg cell is underlined only when Chg holds a
            ' number.
            .oGridList.TextUnderlineMatrix(2, 2) = True
            .oGridList.TextMatrix(2, 2) = CStr(Last)
            If IsNumeric(Chg) Then
                .oGridList.TextUnderlineMatrix(3, 2) = True
                .oGridList.TextMatrix(3, 2) = Format(CDbl(Chg), "#,##0.00")
            Else
                .oGridList.TextUnderlineMatrix(3, 2) = False
                .oGridList.TextMatrix(3, 2) = Chg
            End If

            If IsNumeric(PChg) Then
                .oGridList.TextMatrix(4, 2) = Format(CDbl(PChg), "#,##0.00")
            Else
                .oGridList.TextMatrix(4, 2) = PChg
            End If

            .oGridList.TextMatrix(5, 2) = CStr(Open)
            .oGridList.TextMatrix(6, 2) = CStr(High)
            .oGridList.TextMatrix(7, 2) = CStr(Low)

            ' When Prev is zero the previous-price row shows IPO instead; if both are zero it
            ' shows 0.
            If Prev <> 0.0 Then
                .oGridList.TextMatrix(8, 2) = CStr(Prev)
            Else
                .oGridList.TextMatrix(8, 2) = CStr(IPO)
            End If
            If Avg = 0.0 Then   'Update by request
                .oGridList.TextMatrix(9, 2) = strNA
            Else
                .oGridList.TextMatrix(9, 2) = CStr(Avg)
            End If

            Dim lVol As Long
            ' When DisplayVolume is False the volume is AccVol times BoardLot. Example: AccVol 250
            ' and BoardLot 100 show "25,000". A zero in either factor shows 0.
            If .DisplayVolume = False Then
                If AccVol <> 0 AndAlso BoardLot <> 0 Then
                    ' Long arithmetic, so a product beyond the Long range raises an
                    ' OverflowException that nothing here catches.
                    lVol = AccVol * BoardLot
                Else
                    lVol = 0
                End If
                .oGridList.TextMatrix(10, 2) = Format(CDbl(lVol), "#,##0")
            Else
                .oGridList.TextMatrix(10, 2) = Format(CDbl(AccVol), "#,##0")
            End If

            Dim dblVal As Double
            If AccVal <> 0 Then
                dblVal = AccVal
            Else
                dblVal = 0
            End If

            ' These symbols show AccVal with two decimals and all others round to whole units.
            ' Example: 1234567.891 shows "1,234,567.89" for "SET" but "1,234,568" otherwise.
            If Symbol = "SET" OrElse Symbol = "SET50" OrElse Symbol = "SET100" OrElse Symbol = "MAI" OrElse Symbol = "SETHD" Then
                .oGridList.TextMatrix(11, 2) = Format(CDbl(dblVal), "#,##0.00")
            Else
                .oGridList.TextMatrix(11, 2) = Format(CDbl(dblVal), "#,##0")
            End If
            ' Compares against the 99999.0 default given to m_Ceiling, not against any market
            ' data.
            If Ceiling = 99999.0 Then 'Update by request
                strValue = strNA
            Else
                strValue = Format(CDbl(Ceiling), "#,##0.00")
            End If
            .oGridList.TextMatrix(12, 2) = strValue

            If Floor = 99999.0 Then 'Update by request
                strValue = strNA
            Else
                strValue = Format(CDbl(Floor), "#,##0.00")
            End If
            .oGridList.TextMatrix(13, 2) = strValue

            'Add Spot Price
            If PFluct = 0 Then 'Update by request
                strValue = strNA
            Else
                strValue = Format(CDbl(PFluct), "#,##0.00")
            End If
            ' Row 14 shows PFluct, with zero shown as "N/A".
            .oGridList.TextMatrix(14, 2) = strValue


            ' For Pe, Pbv, Dps and Yieid, exactly zero counts as missing. Negative values are
            ' still formatted to two decimals.
            If Pe = 0 Then 'Update by request
                strValue = strNA
            Else
                strValue = Format(CDbl(Pe), "#,##0.00")
            End If
            .oGridList.TextMatrix(15, 2) = strValue

            If Pbv = 0 Then 'Update by request
                strValue = strNA
            Else
                strValue = Format(CDbl(Pbv), "#,##0.00")
            End If
            .oGridList.TextMatrix(16, 2) = strValue

            If Dps = 0 Then 'Update by request
                strValue = strNA
            Else
                strValue = Format(CDbl(Dps), "#,##0.00")
            End If
            .oGridList.TextMatrix(17, 2) = strValue

            If Yieid = 0 Then 'Update by request
                strValue = strNA
            Else
                strValue = Format(CDbl(Yieid), "#,##0.00")
            End If
            .oGridList.TextMatrix(18, 2) = strValue

            If Eps = 0 Then 'Update by request
                strValue = strNA
            Else
                ' Eps is a Double passed to a String parameter, so it is converted to text before
                ' SetFormatEps parses it back.
                strValue = SetFormatEps(Eps)    'Update by request
            End If
            .oGridList.TextMatrix(19, 2) = strValue

            ' Market cap is shown as a whole number with thousands separators, and zero shows
            ' "N/A".
            Dim dblValue As Double = MktCap
            If dblValue <> 0 Then
                .oGridList.TextMatrix(20, 2) = Format(CDbl(dblValue), "#,##0")
            Else
                .oGridList.TextMatrix(20, 2) = strNA
            End If
        End With
    End Sub
 
    ''' <summary>
    ''' Formats an EPS value with thousands separators in the integer part and at most five decimals
    ''' with trailing zeros dropped. Zero or non-numeric input comes back unchanged.
    ''' </summary>
    Private Function SetFormatEps(ByVal strRet As String) As String


        Dim strTemp As String = strRet
        Try
            ' Zero and non-numeric text skip all formatting, so strTemp stays equal to the input.
            If IsNumeric(strRet) = True AndAlso CDec(strRet) <> 0 Then
                Dim decValue As Decimal = CDec(strRet)
                Dim strvalue As String = CStr(decValue)
                If InStr(strvalue, ".", CompareMethod.Text) > 0 Then
                    ' Rounds to five decimals through a format string and parses the result back.
                    ' Example: 1234.5 becomes "1234.50000", and the Decimal keeps those five
                    ' places, so CStr gives "1234.50000".
                    Dim decResult As Decimal = CDec(CDec(strvalue).ToString("###0.00000"))
                    Dim strAfter As String = CStr(decResult)

                    Dim strSps() As String = Split(strAfter, ".", , CompareMethod.Text)
                    ' The integer part is formatted from its absolute value and the sign is
                    ' re-added from the text, so the sign survives when the integer part is zero.
                    ' Example: "-0.50000" splits to "-0" and "50000", Math.Abs gives "0", and the
                    ' prefix restores "-0".
                    Dim first As String = If(strSps(0).StartsWith("-"), "-", "") & Math.Abs(CDec(strSps(0))).ToString("#,##0")
                    Dim second As String = strSps(1)
                    ' Joins the integer part to the trimmed decimals. Example: "1,234" and "50000"
                    ' become "1,234.5".
                    Dim fullString As String = first & "." & RemoveZero(second)
                    strTemp = fullString
                Else
                    strTemp = decValue.ToString("#,##0")
                End If

            End If

        Catch ex As Exception
            Try
                If strRet <> "" AndAlso IsNumeric(strRet) Then
                    strRet = CDec(strRet).ToString("#,##0.00000")
                End If
            Catch ex2 As Exception

            End Try

        End Try
        ' If an exception is thrown before strTemp is reassigned, it still holds the input text,
        ' and that text is returned.
        Return strTemp
    End Function

    ''' <summary>
    ''' Removes trailing "0" characters from a digit string. Example: "12300" becomes "123", "50000"
    ''' becomes "5", and "00000" becomes an empty string.
    ''' </summary>
    Private Function RemoveZero(ByVal strRet As String) As String
        Dim strTemp As String = strRet
        Dim strChar As String
        Dim intLast As Integer = strRet.Length
        Try
            For i As Integer = (strRet.Length - 1) To 0 Step -1
                strChar = strRet(i)
                ' Each character is parsed as a number, so a non-digit throws. The Catch then
                ' returns the input unchanged.
                If CDbl(strChar) <> 0.0 Then
                    Exit For
                Else
                    intLast -= 1
                End If
            Next
            ' intLast has been reduced by one for each trailing zero, so the substring keeps
            ' everything up to the last nonzero digit.
            strTemp = strRet.Substring(0, intLast)
        Catch ex As Exception

        End Try
        Return strTemp
    End Function

    ''' <summary>
    ''' Applies the same colors and texts as AddDataToGrid through oProperty.RefreshFontColor and
    ''' oProperty.RefreshTextMatrix instead of writing the matrices directly. Underlines are still
    ''' set on oGridList directly.
    ''' </summary>
    Public Sub RefreshTextMatrix(ByVal oProperty As wcStockInfo)
        Dim com1 As System.Drawing.Color
        With oProperty
            'For Last
            If Last = 0.0 OrElse (Prev = 0.0 AndAlso IPO = 0.0) Then    '/// no change
                com1 = .NoChgColor
            ElseIf Last = Ceiling Then  '/// ceiling
                com1 = .CeilingColor
            ElseIf Last = Floor Then    '/// floor
                com1 = .FloorColor
            Else
                If IPO <> 0.0 Then
                    com1 = .GetCompareColor(IPO, Last)
                Else
                    com1 = .GetCompareColor(Prev, Last)
                End If
            End If
            ' Symbol and Last share one color, as in AddDataToGrid.
            .RefreshFontColor(1, 2, com1)
            .RefreshFontColor(2, 2, com1)

            'For Chg
            Dim strValue As String
            If IsNumeric(Chg) Then
                ' Chg and PChg are colored from their values as they stand here, before the "N/A"
                ' replacement further down. This differs from the order used in AddDataToGrid.
                com1 = .GetCompareColor(0, Chg)
            Else
                com1 = .NoChgColor
            End If
            .RefreshFontColor(3, 2, com1)

            'For PChg
            If IsNumeric(PChg) Then
                com1 = .GetCompareColor(0, PChg)
            Else
                com1 = .NoChgColor
            End If
            .RefreshFontColor(4, 2, com1)

            'For Open
            If Open = 0.0 OrElse (Prev = 0.0 AndAlso IPO = 0.0) Then    '/// no change
                com1 = .NoChgColor
            ElseIf Open = Ceiling Then  ' '/// ceiling
                com1 = .CeilingColor
            ElseIf Open = Floor Then    '/// floor
                com1 = .FloorColor
            Else
                If IPO <> 0.0 Then
                    com1 = .GetCompareColor(IPO, Open)
                Else
                    com1 = .GetCompareColor(Prev, Open)
                End If
            End If
            .RefreshFontColor(5, 2, com1)

            'For High
            If High = 0.0 OrElse (Prev = 0.0 AndAlso IPO = 0.0) Then    ''/// no change
                com1 = .NoChgColor
            ElseIf High = Ceiling Then  ''/// ceiling
                com1 = .CeilingColor
            ElseIf High = Floor Then    ''/// floor
                com1 = .FloorColor
            Else
                If IPO <> 0.0 Then
                    com1 = .GetCompareColor(IPO, High)
                Else
                    com1 = .GetCompareColor(Prev, High)
                End If
            End If
            .RefreshFontColor(6, 2, com1)
            'For Low
            If Low = 0.0 OrElse (Prev = 0.0 AndAlso IPO = 0.0) Then    '/// no change
                com1 = .NoChgColor
            ElseIf Low = Ceiling Then  '/// ceiling
                com1 = .CeilingColor
            ElseIf Low = Floor Then    '/// floor
                com1 = .FloorColor
            Else
                If IPO <> 0.0 Then
                    com1 = .GetCompareColor(IPO, Low)
                Else
                    com1 = .GetCompareColor(Prev, Low)
                End If
            End If
            .RefreshFontColor(7, 2, com1)

            'For Prev
            .RefreshFontColor(8, 2, .PrevColor)

            'For Avg
            com1 = .NoChgColor
            If Avg = 0.0 OrElse (Prev = 0.0 AndAlso IPO = 0.0) Then    '/// no change
                com1 = .NoChgColor
            ElseIf Avg = Ceiling Then  ''/// ceiling
                com1 = .CeilingColor
            ElseIf Avg = Floor Then    ''/// floor
                com1 = .FloorColor
            Else
                If IPO <> 0.0 Then
                    com1 = .GetCompareColor(IPO, Avg)
                Else
                    com1 = .GetCompareColor(Prev, Avg)
                End If
            End If
            .RefreshFontColor(9, 2, com1)
            .RefreshFontColor(10, 2, .VolumeColor)
            .RefreshFontColor(11, 2, .ValueColor)
            .RefreshFontColor(12, 2, .CeilingColor)
            .RefreshFontColor(13, 2, .FloorColor)
            .RefreshFontColor(14, 2, .AvgColor)
            .RefreshFontColor(15, 2, .ValueColor)
            .RefreshFontColor(16, 2, .ValueColor)
            .RefreshFontColor(17, 2, .ValueColor)
            .RefreshFontColor(18, 2, .ValueColor)
            .RefreshFontColor(19, 2, .ValueColor)
            .RefreshFontColor(20, 2, .VolumeColor)


            .RefreshTextMatrix(1, 2, Flag & "     " & Symbol)
            .oGridList.TextUnderlineMatrix(2, 2) = True
            .RefreshTextMatrix(2, 2, CStr(Last))

            ' Rewrites Chg and PChg on this object when neither Prev nor IPO is set. The next
            ' refresh then finds "N/A" and colors those rows with NoChgColor.
            If Prev = 0.0 AndAlso IPO = 0.0 Then
                Chg = strNA
                PChg = strNA
            End If
            If IsNumeric(Chg) Then
                .oGridList.TextUnderlineMatrix(3, 2) = True
                .RefreshTextMatrix(3, 2, Format(CDbl(Chg), "#,##0.00"))
            Else
                .oGridList.TextUnderlineMatrix(3, 2) = False
                .RefreshTextMatrix(3, 2, Chg)
            End If

            If IsNumeric(PChg) Then
                .RefreshTextMatrix(4, 2, Format(CDbl(PChg), "#,##0.00"))
            Else
                .RefreshTextMatrix(4, 2, PChg)
            End If

            .RefreshTextMatrix(5, 2, CStr(Open))
            .RefreshTextMatrix(6, 2, CStr(High))
            .RefreshTextMatrix(7, 2, CStr(Low))
            If Prev <> 0.0 Then
                .RefreshTextMatrix(8, 2, CStr(Prev))
            Else
                .RefreshTextMatrix(8, 2, CStr(IPO))
            End If
            If Avg = 0.0 Then 'Update by request
                .RefreshTextMatrix(9, 2, strNA)
            Else
                .RefreshTextMatrix(9, 2, CStr(Avg))
            End If


            Dim lVol As Long
            ' Same volume rule as AddDataToGrid: lots times board lot unless DisplayVolume is
            ' True.
            If .DisplayVolume = False Then
                If AccVol <> 0 AndAlso BoardLot <> 0 Then
                    lVol = AccVol * BoardLot
                Else
                    lVol = 0
                End If
                .RefreshTextMatrix(10, 2, Format(CDbl(lVol), "#,##0"))
            Else
                .RefreshTextMatrix(10, 2, Format(CDbl(AccVol), "#,##0"))
            End If

            Dim dblVal As Double
            If AccVal <> 0 Then
                dblVal = AccVal
            Else
                dblVal = 0
            End If

            If Symbol = "SET" OrElse Symbol = "SET50" OrElse Symbol = "SET100" OrElse Symbol = "MAI" OrElse Symbol = "SETHD" Then
                .RefreshTextMatrix(11, 2, Format(CDbl(dblVal), "#,##0.00"))
            Else
                .RefreshTextMatrix(11, 2, Format(CDbl(dblVal), "#,##0"))
            End If

            ' The 99999.0 default again means not set and shows "N/A".
            If Ceiling = 99999.0 Then 'Update by request
                strValue = strNA
            Else
                strValue = Format(CDbl(Ceiling), "#,##0.00")
            End If
            .RefreshTextMatrix(12, 2, strValue)

            If Floor = 99999.0 Then 'Update by request
                strValue = strNA
            Else
                strValue = Format(CDbl(Floor), "#,##0.00")
            End If
            .RefreshTextMatrix(13, 2, strValue)

            'Add spot price
            If PFluct = 0 Then 'Update by request
                strValue = strNA
            Else
                strValue = Format(CDbl(PFluct), "#,##0.00")
            End If
            .RefreshTextMatrix(14, 2, strValue)

            If Pe = 0 Then 'Update by request
                strValue = strNA
            Else
                strValue = Format(CDbl(Pe), "#,##0.00")
            End If
            .RefreshTextMatrix(15, 2, strValue)

            If Pbv = 0 Then 'Update by request
                strValue = strNA
            Else
                strValue = Format(CDbl(Pbv), "#,##0.00")
            End If
            .RefreshTextMatrix(16, 2, strValue)

            If Dps = 0 Then 'Update by request
                strValue = strNA
            Else
                strValue = Format(CDbl(Dps), "#,##0.00")
            End If
            .RefreshTextMatrix(17, 2, strValue)

            If Yieid = 0 Then 'Update by request
                strValue = strNA
            Else
                strValue = Format(CDbl(Yieid), "#,##0.00")
            End If
            .RefreshTextMatrix(18, 2, strValue)

            If Eps = 0 Then 'Update by request
                strValue = strNA
            Else
                ' Goes through the same EPS formatter as AddDataToGrid.
                strValue = SetFormatEps(Eps)
            End If
            .RefreshTextMatrix(19, 2, strValue)

            Dim dblValue As Double = MktCap
            ' The condition is inverted compared with AddDataToGrid, but the output is the same:
            ' "N/A" for zero, otherwise a whole number with separators.
            If dblValue = 0 Then
                .RefreshTextMatrix(20, 2, strNA)
            Else
                .RefreshTextMatrix(20, 2, Format(CDbl(dblValue), "#,##0"))
            End If
        End With
    End Sub

End Class

Friend Module mdlFunction
    ''' <summary>
    ''' Returns "0.00" for empty or non-numeric text, and otherwise two decimals with thousands
    ''' separators. Example: "1234.567" gives "1,234.57".
    ''' </summary>
    Public Function ChkVal(ByVal Value As String) As String
        If Value = "" OrElse Not IsNumeric(Value) Then
            Value = "0.00"
        Else
            Value = Format(CDbl(Value), "#,##0.00")
        End If
        Return Value
    End Function
End Module
