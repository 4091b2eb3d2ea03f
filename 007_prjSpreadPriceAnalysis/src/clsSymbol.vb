' Holds one symbol's quote values as plain read/write properties: a text symbol, several Double
' prices and the change, an Integer No, and an arrow string with its System.Drawing color. No
' setter validates its value or derives one value from another. Callers must therefore keep
' related values such as Last, Prev and Chg consistent themselves.
Imports System.Drawing

Public Class clsSymbol
    ''' <summary>
    ''' Stays Nothing until Symbol is assigned, because no constructor sets it.
    ''' </summary>
    Private strSymbol As String
    Private dblLast As Double
    Private dblCeiling As Double
    Private dblFloor As Double
    ''' <summary>
    ''' Stored exactly as given; Chg is never computed from Last and Prev here.
    ''' </summary>
    Private dblChg As Double
    Private intNo As Integer
    Private strArrow As String
    ''' <summary>
    ''' Color is a structure, so until ColorArrow is set this holds Color.Empty and draws nothing
    ''' visible.
    ''' </summary>
    Private oColorArrow As Color
    Private dblPrev As Double
    Private dblIPO As Double

    Public Property IPO() As Double
        Get
            Return dblIPO
        End Get
        Set(ByVal value As Double)
            dblIPO = value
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

    Public Property Symbol() As String
        Get
            Return strSymbol
        End Get
        Set(ByVal value As String)
            strSymbol = value
        End Set
    End Property

    Public Property ColorArrow() As Color
        Get
            Return oColorArrow
        End Get
        Set(ByVal value As Color)
            oColorArrow = value
        End Set
    End Property

    Public Property Arrow() As String
        Get
            Return strArrow
        End Get
        Set(ByVal value As String)
            strArrow = value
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

    Public Property Ceiling() As Double
        Get
            Return dblCeiling
        End Get
        Set(ByVal value As Double)
            dblCeiling = value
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

    Public Property Chg() As Double
        Get
            Return dblChg
        End Get
        Set(ByVal value As Double)
            dblChg = value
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

End Class
