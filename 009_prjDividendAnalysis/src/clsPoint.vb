' Carries one dividend record between the processing and drawing code: clsProcessPoint computes
' its yield into PDividend, groups records by the Year key and sets Color from neighbouring
' yields, and clsPointList.Draw writes the marker position into xPoint and yPoint. Dividend and
' PriceOnXDate are kept as text and converted where used, so both need numeric text on any point
' marked IsComplete before yields are computed. The setters only store the value.
Imports System.Drawing

Public Class clsPoint
    Dim strOperationPeriodEnding As String
    ''' <summary>
    ''' Starts as "0" so a point whose dividend is never set converts to 0 in CDbl and in the yearly
    ''' sums.
    ''' </summary>
    Dim strDividend As String = "0"
    Dim dblPDividend As Double
    Dim strPaymentDate As String
    Dim strXdate As String = ""
    ''' <summary>
    ''' Starts as "-", which the PriceOnXDate getter hands back unchanged because it is not numeric.
    ''' </summary>
    Dim strPriceOnXDate As String = "-"
    Dim dblXPoint As Double
    Dim dblYPoint As Double
    ''' <summary>
    ''' Default marker colour; GroupPerDividendByYear replaces it on every year point after the
    ''' first when there is more than one point.
    ''' </summary>
    Dim oColor As Color = Color.DimGray
    Dim bIsComplete As Boolean
    Dim strBoardDate As String = ""
    Dim strRangDateData As String = ""
    Property BoardDate() As String
        Get
            Return strBoardDate
        End Get
        Set(ByVal value As String)
            strBoardDate = value
        End Set
    End Property
    Property RangDateData() As String
        Get
            Return strRangDateData
        End Get
        Set(ByVal value As String)
            strRangDateData = value
        End Set
    End Property
    Property IsComplete() As Boolean
        Get
            Return bIsComplete
        End Get
        Set(ByVal value As Boolean)
            If bIsComplete <> value Then
                bIsComplete = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Year key for grouping and labels: an OperationPeriodEnding that IsDate accepts gives its
    ''' four-digit year, anything else gives "", so all undated points fall into one group.
    ''' </summary>
    ReadOnly Property Year() As String
        Get
            If strOperationPeriodEnding <> "" Then
                If IsDate(strOperationPeriodEnding) = True Then
                    Return Format(CDate(strOperationPeriodEnding), "yyyy")
                End If
            End If
            Return ""
        End Get
    End Property
    Property XDate() As String
        Get
            Return strXdate
        End Get
        Set(ByVal value As String)
            If strXdate <> value Then
                strXdate = value
            End If
        End Set
    End Property
    Property Color() As Color
        Get
            Return oColor
        End Get
        Set(ByVal value As Color)
            If oColor <> value Then
                oColor = value
            End If
        End Set
    End Property
    Property yPoint() As Double
        Get
            Return dblYPoint
        End Get
        Set(ByVal value As Double)
            If dblYPoint <> value Then
                dblYPoint = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Left edge of the marker box in chart pixels; Draw recomputes it on every paint from the
    ''' current Width.
    ''' </summary>
    Property xPoint() As Double
        Get
            Return dblXPoint
        End Get
        Set(ByVal value As Double)
            If dblXPoint <> value Then
                dblXPoint = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Numeric text is re-rendered with two decimals, e.g. "25.5" becomes "25.50"; other text, such
    ''' as the "-" default, comes back as stored.
    ''' </summary>
    Property PriceOnXDate() As String
        Get
            If IsNumeric(strPriceOnXDate) = True Then
                Return Format(CDbl(strPriceOnXDate), "###0.00")
            Else
                Return strPriceOnXDate
            End If
        End Get
        Set(ByVal value As String)
            If strPriceOnXDate <> value Then
                strPriceOnXDate = value
            End If
        End Set
    End Property
    Property PaymentDate() As String
        Get
            Return strPaymentDate
        End Get
        Set(ByVal value As String)
            If strPaymentDate <> value Then
                strPaymentDate = value
            End If
        End Set
    End Property
    Property Dividend() As String
        Get
            Return strDividend
        End Get
        Set(ByVal value As String)
            If strDividend <> value Then
                strDividend = value
            End If
        End Set
    End Property
    Property PDividend() As Double
        Get
            Return dblPDividend
        End Get
        Set(ByVal value As Double)
            If dblPDividend <> value Then
                dblPDividend = value
            End If
        End Set
    End Property
    Property OperationPeriodEnding() As String
        Get
            Return strOperationPeriodEnding
        End Get
        Set(ByVal value As String)
            If strOperationPeriodEnding <> value Then
                strOperationPeriodEnding = value
            End If
        End Set
    End Property
End Class
