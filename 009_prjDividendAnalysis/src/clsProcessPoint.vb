' Turns the raw dividend records of a wcDividendAnalysis into chart data. Points and ShowPoints
' are parallel lists: CalculatePerDividend adjusts dividends for par changes and computes yields
' in Points, copying each result into ShowPoints at the same index. It therefore has to run before
' GroupPerDividendByYear collapses Points to one point per year. RemoveInComplete copies Points as
' it stands into DrawPoints without incomplete entries, and GetDividendDetialByYear reads
' per-payment detail from ShowPoints.
Imports System.Drawing
Public Class clsProcessPoint
    Dim wcDividend As wcDividendAnalysis
    Dim oPoints As New List(Of clsPoint)
    Dim dictPointYear As New Dictionary(Of String, List(Of clsPoint))
    Public dictParChg As New Dictionary(Of String, clsPar)
    Dim oShowPoints As New List(Of clsPoint)
    Dim oDrawPoints As New List(Of clsPoint)
    Property DrawPoints() As List(Of clsPoint)
        Get
            Return oDrawPoints
        End Get
        Set(ByVal value As List(Of clsPoint))
            oDrawPoints = value
        End Set
    End Property
    Property Points() As List(Of clsPoint)
        Get
            Return oPoints
        End Get
        Set(ByVal value As List(Of clsPoint))
            oPoints = value
        End Set
    End Property
    Property ShowPoints() As List(Of clsPoint)
        Get
            Return oShowPoints
        End Get
        Set(ByVal value As List(Of clsPoint))
            oShowPoints = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the first record, in the dictionary's enumeration order, whose EffectDate is on or
    ''' after strDate, or Nothing for a non-date or no match. Dates are compared as yyyy-MM-dd text,
    ''' which sorts chronologically.
    ''' </summary>
    Private Function ComapreIsParChg(ByVal strDate As String) As clsPar
        ComapreIsParChg = Nothing
        If Not IsDate(strDate) Then Return ComapreIsParChg
        For Each oPar As clsPar In dictParChg.Values
            If Format(CDate(oPar.EffectDate), "yyyy-MM-dd") >= Format(CDate(strDate), "yyyy-MM-dd") Then
                Return oPar
            End If
        Next
        Return ComapreIsParChg
    End Function

    ''' <summary>
    ''' Rebuilds DrawPoints from new copies of each point, so changing them leaves Points alone,
    ''' then drops the incomplete ones; BoardDate and RangDateData are not copied. An exception is
    ''' swallowed and leaves DrawPoints however far it got.
    ''' </summary>
    Public Sub RemoveInComplete()
        Try
            Dim oDuplicatePoints As New Dictionary(Of clsPoint, clsPoint)
            Dim oPoint As clsPoint
            DrawPoints.Clear()
            For Each oPointList In Points
                oPoint = New clsPoint
                With oPointList
                    oPoint.Color = .Color
                    oPoint.Dividend = .Dividend
                    oPoint.IsComplete = .IsComplete
                    oPoint.OperationPeriodEnding = .OperationPeriodEnding
                    oPoint.PaymentDate = .PaymentDate
                    oPoint.PDividend = .PDividend
                    oPoint.PriceOnXDate = .PriceOnXDate
                    oPoint.XDate = .XDate
                    oPoint.xPoint = .xPoint
                    oPoint.yPoint = .yPoint
                End With
                If oPoint.IsComplete = False Then
                    oDuplicatePoints.Add(oPoint, oPoint)
                End If
                DrawPoints.Add(oPoint)
            Next
            For Each dupPoint As clsPoint In oDuplicatePoints.Values
                DrawPoints.Remove(dupPoint)
            Next
        Catch ex As System.Exception
        End Try
    End Sub

    ''' <summary>
    ''' Merges Points into one point per Year and recolours them; with fewer than two points it
    ''' returns without changing anything, colours included.
    ''' </summary>
    Public Sub GroupPerDividendByYear()
        If Points.Count <= 1 Then Exit Sub
        Dim dictTempDrawPoints As New Dictionary(Of String, clsPoint)
        For i As Integer = 0 To Points.Count - 1
            If i <= Points.Count - 1 Then
                If Not Points(i) Is Nothing Then
                    If dictTempDrawPoints.ContainsKey(Points(i).Year) Then
                        ' A second point for a year becomes a new merged point: it is complete if
                        ' either side is, takes its dates from the later point, and leaves Color
                        ' and PriceOnXDate at their defaults. Two complete payments of 0.5 and
                        ' 0.75 at yields 2.0% and 3.1% merge into Dividend 1.25 and PDividend 5.1.
                        Dim oPoint As New clsPoint
                        Dim oEndPoint As New clsPoint
                        Dim oToPoint As New clsPoint
                        oEndPoint = Points(i)
                        oToPoint = dictTempDrawPoints.Item(oEndPoint.Year)
                        Dim bTotalDiv As Double
                        Dim obTotalDiv As Double
                        With oPoint
                            If oEndPoint.IsComplete = True OrElse oToPoint.IsComplete = True Then
                                .IsComplete = True
                            Else
                                .IsComplete = False
                            End If
                            If oEndPoint.IsComplete = True Then
                                bTotalDiv = oEndPoint.Dividend
                            Else
                                bTotalDiv = 0
                            End If
                            If oToPoint.IsComplete = True Then
                                obTotalDiv = oToPoint.Dividend
                            Else
                                obTotalDiv = 0
                            End If
                            ' Only complete sides add to Dividend, while PDividend adds both; an
                            ' incomplete side's yield is 0 after CalculatePerDividend.
                            .Dividend = obTotalDiv + bTotalDiv
                            .PDividend = oEndPoint.PDividend + oToPoint.PDividend
                            .OperationPeriodEnding = oEndPoint.OperationPeriodEnding
                            .PaymentDate = oEndPoint.PaymentDate
                            .XDate = oEndPoint.XDate
                        End With
                        dictTempDrawPoints.Item(Points(i).Year) = oPoint
                    Else
                        If Not Points(i) Is Nothing Then
                            dictTempDrawPoints.Add(Points(i).Year, Points(i))
                        End If
                    End If
                End If
            End If
        Next
        ' Points is rebuilt from the merged values in the dictionary's enumeration order; every
        ' point after the first takes the colour GetCompareColor gives for its yield against the
        ' previous one, and the first keeps its own colour.
        Points.Clear()
        Dim pos As Integer = 0
        Dim _LastColor As Color = Nothing
        Dim previousPoint As clsPoint = Nothing
        For Each oPoint As clsPoint In dictTempDrawPoints.Values
            If pos > 0 Then
                oPoint.Color = wcDividend.GetCompareColor(previousPoint.PDividend, oPoint.PDividend)
            End If
            Points.Add(oPoint)
            previousPoint = oPoint
            pos += 1
        Next
    End Sub

    Public Function GetDividendDetialByYear(ByVal strYear As String) As List(Of clsPoint)
        GetDividendDetialByYear = New List(Of clsPoint)
        Try
            Dim pos As Integer
            Dim oPoint As clsPoint = Nothing
            ' Walks ShowPoints backwards, so matches come out in reverse list order; an exception
            ' ends the search and returns whatever was collected.
            For pos = ShowPoints.Count - 1 To 0 Step -1
                oPoint = Nothing
                oPoint = ShowPoints(pos)
                If oPoint.Year = strYear Then
                    GetDividendDetialByYear.Add(oPoint)
                End If
            Next
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' A par change on or after a point's X date multiplies its Dividend by ParChg/OldPar and
    ''' overwrites it, so a second call scales it again. Complete points then get
    ''' Dividend*100/PriceOnXDate (e.g. 0.5 on 25.00 gives 2.0), and other points get 0. Each result
    ''' is copied to ShowPoints(i), which needs at least as many entries as Points.
    ''' </summary>
    Public Sub CalculatePerDividend()
        For i As Integer = 0 To Points.Count - 1
            Dim oPar As clsPar = Nothing
            oPar = ComapreIsParChg(Points(i).XDate)
            If Not oPar Is Nothing Then
                Dim bDiv As Double = 0
                bDiv = oPar.ParChg / oPar.OldPar
                Points(i).Dividend = CDbl(Points(i).Dividend) * bDiv
                ShowPoints(i).Dividend = Points(i).Dividend
                If Points(i).IsComplete = True Then
                    Points(i).PDividend = ((CDbl(Points.Item(i).Dividend) * 100) / CDbl(Points.Item(i).PriceOnXDate))
                    ShowPoints(i).PDividend = Points(i).PDividend
                Else
                    Points(i).PDividend = 0
                    ShowPoints(i).PDividend = 0
                End If
            Else
                If Points(i).IsComplete = True Then
                    Points(i).PDividend = ((CDbl(Points.Item(i).Dividend) * 100) / CDbl(Points.Item(i).PriceOnXDate))
                    ShowPoints(i).PDividend = Points(i).PDividend
                Else
                    Points(i).PDividend = 0
                    ShowPoints(i).PDividend = 0
                End If
            End If
        Next
    End Sub

    Sub New(ByRef Dividend As wcDividendAnalysis)
        wcDividend = Dividend
    End Sub
End Class
