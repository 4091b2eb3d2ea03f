' Flashes one grid cell once: each timer tick either paints the cell in the flash color or
' restores its saved background, redrawing it through the grid. Errors are reported through
' SendErrorMsg rather than thrown.
Option Explicit On
Imports System.Drawing
Imports System.Timers
Imports clsGridList
Public Class clsFlash
    Private oGridList As clsGridList.clsGridList = Nothing
    ''' <summary>
    ''' Row and column are held as Byte, so values outside 0 to 255 fail conversion in the
    ''' constructor and go to its Catch.
    ''' </summary>
    Private m_Row As Byte = 0
    Private m_Col As Byte = 0
    Private m_BgColor As Color
    Private gDC As Graphics = Nothing
    Private m_FlashColor As Color
    Public Event SendErrorMsg(ByVal SubName As String, ByVal ErrorMsg As String)
    Public Sub New(ByVal GridList_ As clsGridList.clsGridList, ByVal Row_ As Integer, ByVal Col_ As Integer, _
                   ByVal BgColor_ As Color, ByVal gDC_ As Graphics, ByVal FlashColor As Color)
        Try
            oGridList = GridList_
            m_Row = Row_
            m_Col = Col_
            m_BgColor = BgColor_
            gDC = gDC_
            m_FlashColor = FlashColor
        Catch ex As Exception
            RaiseEvent SendErrorMsg("Sub New clsFlash", ex.Message)
        End Try
    End Sub
    Public Sub ActiveFlash(ByVal sender As Object, ByVal e As ElapsedEventArgs)
        Try
            ' A cell not yet in the flash color means this tick starts the flash; otherwise this
            ' tick ends it.
            If oGridList.BackColorMatrix(m_Row, m_Col) <> m_FlashColor Then
                oGridList.BackColorMatrix(m_Row, m_Col) = m_FlashColor
                oGridList.DrawCell(m_Row, m_Col, gDC)
                Exit Sub
            Else
                oGridList.BackColorMatrix(m_Row, m_Col) = m_BgColor
                oGridList.DrawCell(m_Row, m_Col, gDC)
                ' Stopping the timer (late bound through sender) limits the flash to one on/off
                ' cycle.
                sender.Stop()
            End If
        Catch ex As Exception
            RaiseEvent SendErrorMsg("Sub ActiveFlash", ex.Message)
        End Try
    End Sub
End Class
