Imports OnlineAsset.Libraries.EncryptCharacter.clsEncrypt
Imports OnlineAsset.Libraries.WebService
Imports OnlineAsset.Libraries.WebService.wsVb
Imports OnlineAsset.Libraries.WebService.wsRef

Partial Public Class wcSpreadPriceAnalysis
    Inherits System.Windows.Forms.UserControl

#Region "Event"

#End Region

#Region "Member"

    ''' <summary>
    ''' Two instances of the same service type. As WithEvents fields, each can have its own Handles
    ''' methods.
    ''' </summary>
    Private WithEvents wsGetSpread As wsRef.Service
    Private WithEvents wsGetLastPrice As wsRef.Service
    ''' <summary>
    ''' There is one grid per list, in the same left, center and right order as the tbDiff and
    ''' lbSpread controls.
    ''' </summary>
    Private WithEvents oGridLeft As clsGridList.clsGridList
    Private WithEvents oGridCenter As clsGridList.clsGridList
    Private WithEvents oGridRight As clsGridList.clsGridList

#End Region

#Region "Public Property"

    Public Property DisplayMode() As enumDisplayMode
        Get
            Return oDisplayMode
        End Get
        Set(ByVal value As enumDisplayMode)
            Me.oDisplayMode = value
            ' Before the control has loaded, only the value is stored and nothing is cleared. Once
            ' loaded, every assignment clears the lists, even when the mode is unchanged.
            If Me.bLoaded Then
                ' Rows laid out under the previous mode are dropped before the picture box
                ' repaints, so the repaint starts from empty lists.
                Me.ClearGrid()
                Me.PictureBox1.Refresh()
            End If
        End Set
    End Property

    Public Property ExcludeDW() As Boolean
        Get
            Return bExcludeDW
        End Get
        Set(ByVal value As Boolean)
            ' This only stores the flag. Unlike DisplayMode, setting it neither clears nor
            ' repaints anything.
            bExcludeDW = value
        End Set
    End Property

#End Region

End Class
