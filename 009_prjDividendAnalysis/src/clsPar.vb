''' <summary>
''' Holds one par-value change record for clsProcessPoint.dictParChg: ComapreIsParChg matches a
''' point's X date against EffectDate, and CalculatePerDividend multiplies that point's dividend by
''' ParChg/OldPar, so OldPar 10 and ParChg 1 turn a dividend of 5 into 0.5.
''' </summary>
Public Class clsPar
    Dim strEffectDate As String
    Dim strCorpActType As String
    Dim dblOldPar As Double
    Dim dblParChg As Double

    Property EffectDate() As String
        Get
            Return strEffectDate
        End Get
        Set(ByVal value As String)
            strEffectDate = value
        End Set
    End Property
    Property CorpActType() As String
        Get
            Return strCorpActType
        End Get
        Set(ByVal value As String)
            strCorpActType = value
        End Set
    End Property
    Property OldPar() As Double
        Get
            Return dblOldPar
        End Get
        Set(ByVal value As Double)
            dblOldPar = value
        End Set
    End Property
    Property ParChg() As Double
        Get
            Return dblParChg
        End Get
        Set(ByVal value As Double)
            dblParChg = value
        End Set
    End Property
End Class
