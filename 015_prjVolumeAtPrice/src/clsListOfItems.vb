' Wraps a list of clsGraphItem that starts empty on construction and can be read or replaced whole
' through Items.
Imports System.Windows.Forms

Public Class clsListOfItems

    Private m_Items As List(Of clsGraphItem)
    Public Sub New()
        m_Items = New List(Of clsGraphItem)
    End Sub
    Public Property Items() As List(Of clsGraphItem)
        Get
            Return m_Items
        End Get
        Set(ByVal value As List(Of clsGraphItem))
            m_Items = value
        End Set
    End Property

End Class
