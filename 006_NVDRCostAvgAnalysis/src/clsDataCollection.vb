' Holds quote data for each symbol and writes it into rows of the grid on a ucNVDRCostAvgAnalysis
' control. clsDataCollection maps symbol strings to clsSymbol objects, and each clsSymbol knows
' its grid Row and draws itself there. AddDataToGrid fills all seven columns of a row, while
' RefreshTextData rewrites only the last-price and difference columns and then starts the
' control's Timer1. Both methods choose the price color by the same rules.
Imports System.Drawing
Imports Microsoft.VisualBasic

Public Class clsDataCollection
    Public ListOfSymbols As New Dictionary(Of String, clsSymbol)
    Public Property RowActive As Single

End Class

Public Class clsSymbol
    Property Symbol As String
    Property Last As Double
    Property Chg As Double
    Property PChg As Double
    Property CostAvg As Double
    Property PDiffLast As Double
    Property AccVal As Decimal
    Property Ceiling As Double
    Property Floor As Double
    ''' <summary>
    ''' Grid row this symbol is drawn on; both methods index TextMatrix and ForeColorMatrix with it,
    ''' so it must be set before either is called.
    ''' </summary>
    Public Property Row As Single
    Public Property Prev As Double


    Sub RefreshTextData(ByVal wcNVDRA As ucNVDRCostAvgAnalysis)
        Try
            With wcNVDRA

                Dim DColor As Color
                ' Checks run in priority order with exact Double equality: a zero Last or Prev
                ' wins first, then ceiling, then floor. For example, Last = Ceiling = 12.5 with
                ' Prev = 12 gives CeilingColor, not the up color.
                If Last = 0 OrElse Prev = 0 Then
                    DColor = .NoChgColor
                ElseIf Last = Ceiling Then
                    DColor = .CeilingColor
                ElseIf Last = Floor Then
                    DColor = .FloorColor
                Else
                    DColor = .GetCompareColor(Prev, Last)
                End If
                ' Colors the difference column by comparing the current price against the cost
                ' average.
                Dim DColorAvg As Color = .GetCompareColor(CostAvg, Last)

                .oGridList.ForeColorMatrix(Row, 1) = DColor
                .oGridList.ForeColorMatrix(Row, 2) = DColor
                .oGridList.ForeColorMatrix(Row, 6) = DColorAvg

                .oGridList.TextMatrix(Row, 2) = Format(Last, "#,##0.00")
                ' Shows "N/A" only when both values are zero; a zero difference with a nonzero
                ' average still prints 0.00.
                If PDiffLast = 0 AndAlso CostAvg = 0 Then
                    .oGridList.TextMatrix(Row, 6) = "N/A"
                Else
                    .oGridList.TextMatrix(Row, 6) = Format(PDiffLast, "#,##0.00")
                End If

                .Timer1.Start()
            End With
        Catch ex As Exception
            ' Prefixes the method name to the message so the caller can tell which grid update
            ' failed.
            Throw New Exception("Sub RefreshTextData " & ex.Message)
        End Try
    End Sub


    Sub AddDataToGrid(ByVal wcNVDRA As ucNVDRCostAvgAnalysis)
        Try
            ' An empty symbol leaves the grid row untouched.
            If Symbol = "" Then Exit Sub

            With wcNVDRA
                Dim DColor As Color
                If Last = 0 OrElse Prev = 0 Then
                    DColor = .NoChgColor
                ElseIf Last = Ceiling Then
                    DColor = .CeilingColor
                ElseIf Last = Floor Then
                    DColor = .FloorColor
                Else
                    DColor = .GetCompareColor(Prev, Last)
                End If
                ' Columns 3 to 5 are colored by the sign of Chg against zero.
                Dim DColorChg As Color = .GetCompareColor(0, Chg)
                Dim DColorAvg As Color = .GetCompareColor(CostAvg, Last)

                .oGridList.ForeColorMatrix(Row, 1) = DColor
                .oGridList.ForeColorMatrix(Row, 2) = DColor
                .oGridList.ForeColorMatrix(Row, 3) = DColorChg
                .oGridList.ForeColorMatrix(Row, 4) = DColorChg
                .oGridList.ForeColorMatrix(Row, 5) = DColorChg
                .oGridList.ForeColorMatrix(Row, 6) = DColorAvg
                .oGridList.ForeColorMatrix(Row, 7) = .ValueColor

                .oGridList.TextMatrix(Row, 1) = Symbol
                .oGridList.TextMatrix(Row, 2) = Format(Last, "#,##0.00")
                .oGridList.TextMatrix(Row, 3) = Format(Chg, "#,##0.00")
                .oGridList.TextMatrix(Row, 4) = Format(PChg, "#,##0.00")
                ' Must run after the color set above, because it overrides column 5 with
                ' NoChgColor when there is no average.
                If CostAvg = 0 Then
                    .oGridList.ForeColorMatrix(Row, 5) = .NoChgColor
                    .oGridList.TextMatrix(Row, 5) = "N/A"
                Else
                    .oGridList.TextMatrix(Row, 5) = Format(CostAvg, "#,##0.00")
                End If
                If PDiffLast = 0 AndAlso CostAvg = 0 Then
                    .oGridList.ForeColorMatrix(Row, 6) = .NoChgColor
                    .oGridList.TextMatrix(Row, 6) = "N/A"
                Else
                    .oGridList.TextMatrix(Row, 6) = Format(PDiffLast, "#,##0.00")
                End If
                ' For example, an AccVal of 1234567.891 is shown as "1,234,567.89".
                .oGridList.TextMatrix(Row, 7) = Format(AccVal, "#,##0.00")
            End With
        Catch ex As Exception
            Throw New Exception("Sub AddDataToGrid " & ex.Message)
        End Try
    End Sub

End Class
