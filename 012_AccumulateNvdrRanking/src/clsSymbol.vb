''' <summary>
''' Holds one symbol's quote and accumulated figures and writes them into one row of the grid on a
''' ucAccumulateNvdrRanking control. AddDataToGridlist fills the text of columns 1 to 7 for the row
''' held in Row, while RefreshTextData rewrites only the Last column and recolors columns 1 to 3 and
''' 7 by comparing prices with Ceiling, Floor and Prev. Row must be set to a valid grid row before
''' either call, and both methods rethrow any failure as a new exception naming the method.
''' </summary>
Public Class clsSymbol

    Private strSymbol As String
    ''' <summary>
    ''' Grid row this symbol is written to; both grid methods use it as the row index, so it must be
    ''' set before either is called.
    ''' </summary>
    Private intRow As Integer
    ''' <summary>
    ''' Number shown in column 1; it is kept apart from Row, so the displayed number need not match
    ''' the grid position.
    ''' </summary>
    Private intNo As Integer
    Private dblClosePriceBefore As Double
    Private dblCostAvg As Double
    ''' <summary>
    ''' Kept as Decimal while the prices are Double; it is written only to column 6.
    ''' </summary>
    Private decNvdrAccVal As Decimal
    Private dblLast As Double
    Private dblCeiling As Double
    Private dblFloor As Double
    Private dblPrev As Double
    Private dblChg As Double
    Private dblPChg As Double

    ''' <summary>
    ''' Every figure starts at zero, so until prices are set, RefreshTextData picks the no-change
    ''' color for both Last and CostAvg.
    ''' </summary>
    Public Sub New()
        strSymbol = ""
        intRow = 0
        intNo = 0
        dblClosePriceBefore = 0
        dblCostAvg = 0
        decNvdrAccVal = 0
        dblLast = 0
        dblCeiling = 0
        dblFloor = 0
        dblPrev = 0
        dblChg = 0
        dblPChg = 0

    End Sub

    Public Property PChg() As Double
        Get
            Return dblPChg
        End Get
        Set(ByVal value As Double)
            dblPChg = value
        End Set
    End Property

    Public Property Chg() As Double
        Get
            Return dblChg
        End Get
        Set(ByVal value As Double)
            dblChg = value
        End Set
    End Property

    Public Property Prev() As Double
        Get
            Return dblPrev
        End Get
        Set(ByVal value As Double)
            dblPrev = value
        End Set
    End Property

    Public Property Floor() As Double
        Get
            Return dblFloor
        End Get
        Set(ByVal value As Double)
            dblFloor = value
        End Set
    End Property

    Public Property Ceiling() As Double
        Get
            Return dblCeiling
        End Get
        Set(ByVal value As Double)
            dblCeiling = value
        End Set
    End Property

    Public Property Last() As Double
        Get
            Return dblLast
        End Get
        Set(ByVal value As Double)
            dblLast = value
        End Set
    End Property

    Public Property NvdrAccVal() As Decimal
        Get
            Return decNvdrAccVal
        End Get
        Set(ByVal value As Decimal)
            decNvdrAccVal = value
        End Set
    End Property

    Public Property CostAvg() As Double
        Get
            Return dblCostAvg
        End Get
        Set(ByVal value As Double)
            dblCostAvg = value
        End Set
    End Property

    Public Property ClosePriceBefore() As Double
        Get
            Return dblClosePriceBefore
        End Get
        Set(ByVal value As Double)
            dblClosePriceBefore = value
        End Set
    End Property

    Public Property No() As Integer
        Get
            Return intNo
        End Get
        Set(ByVal value As Integer)
            intNo = value
        End Set
    End Property

    Public Property Row() As Integer
        Get
            Return intRow
        End Get
        Set(ByVal value As Integer)
            intRow = value
        End Set
    End Property


    Public Property Symbol() As String
        Get
            Return strSymbol
        End Get
        Set(ByVal value As String)
            strSymbol = value
        End Set
    End Property

    ''' <summary>
    ''' Writes the current Last into column 3, then picks one color for columns 1 to 3 from Last and
    ''' another for column 7 from CostAvg, all through the control's RefreshTextMatrix and
    ''' RefreshFontColor.
    ''' </summary>
    Public Sub RefreshTextData(ByVal wcMain As ucAccumulateNvdrRanking)
        Try
            With wcMain
                'Last
                .RefreshTextMatrix(Row, 3, CStr(Last))
                Dim oColor As Color = .NoChgColor
                ' The checks run in order, so zero wins over everything, then Ceiling, then Floor,
                ' then the comparison with Prev; for example, Last 10.5 with Ceiling 10.5 and Prev
                ' 9 gets CeilingColor, not UpColor. If Last equals Prev and touches no limit, the
                ' no-change color stays.
                If Last = 0 Then
                    oColor = .NoChgColor
                ElseIf Last = Ceiling Then
                    oColor = .CeilingColor
                ElseIf Last = Floor Then
                    oColor = .FloorColor
                ElseIf Last < Prev Then
                    oColor = .DownColor
                ElseIf Last > Prev Then
                    oColor = .UpColor
                End If
                .RefreshFontColor(Row, 1, oColor)
                .RefreshFontColor(Row, 2, oColor)
                .RefreshFontColor(Row, 3, oColor)

                'CostAvg
                Dim oCostAvgColor As Color = .NoChgColor
                ' CostAvg uses the same order as Last, except that the up test comes before the
                ' down test; the two exclude each other, so for example CostAvg 8 with Prev 9 and
                ' no limit hit still gives DownColor.
                If CostAvg = 0 Then
                    oCostAvgColor = .NoChgColor
                ElseIf CostAvg = Ceiling Then
                    oCostAvgColor = .CeilingColor
                ElseIf CostAvg = Floor Then
                    oCostAvgColor = .FloorColor
                ElseIf CostAvg > Prev Then
                    oCostAvgColor = .UpColor
                ElseIf CostAvg < Prev Then
                    oCostAvgColor = .DownColor
                End If
                .RefreshFontColor(Row, 7, oCostAvgColor)
            End With
        Catch ex As Exception
            ' Only the message of the caught exception is kept, prefixed with the method name; its
            ' type and stack trace are lost.
            Throw New Exception("Sub RefreshTextData " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Writes all seven display columns of Row straight into oGridlist's text matrix without
    ''' setting any color; colors come only from RefreshTextData.
    ''' </summary>
    Public Sub AddDataToGridlist(ByVal wcMain As ucAccumulateNvdrRanking)
        Try
            ' Numbers are turned into text with CStr, so they follow the current culture's number
            ' format.
            With wcMain

                'no
                .oGridlist.TextMatrix(Row, 1) = CStr(No)

                'symbol
                .oGridlist.TextMatrix(Row, 2) = " " & Symbol 'using space to show Symbol

                '.last
                .oGridlist.TextMatrix(Row, 3) = CStr(Last)

                '.chg
                .oGridlist.TextMatrix(Row, 4) = CStr(Chg)

                '.pchg
                .oGridlist.TextMatrix(Row, 5) = CStr(PChg)

                'nvdr_acc. val
                .oGridlist.TextMatrix(Row, 6) = CStr(NvdrAccVal)

                '.cost avg
                .oGridlist.TextMatrix(Row, 7) = CStr(CostAvg)
            End With
        Catch ex As Exception
            ' As in RefreshTextData, the failure is rethrown as a plain exception carrying only
            ' the method name and the original message.
            Throw New Exception("Sub AddDataToGridlist " & ex.Message)
        End Try
    End Sub

End Class
