' Holds the points to chart together with the fonts, colours and size that Draw uses. Draw needs
' List, Width, Height and wcDividend set, and takes its title from m_SymbolList and
' strSymbollistFullName. GetMaxPercent feeds CalCulateMaxScale for the top of the scale, and
' Cal_y_Point turns each yield into a pixel offset. Draw writes marker positions back into the
' same clsPoint instances, so those instances carry layout state after painting.
Imports System.Drawing
Public Class clsPointList
    Dim oList As New List(Of clsPoint)
    Dim sngWidth As Single
    Dim sngHeight As Single
    Dim oRect As Rectangle
    Public wcDividend As wcDividendAnalysis
    Public m_GridColor As Color = Color.DimGray
    Public m_FontName As String = "Arial"
    Public m_FontSize As Integer = 10
    Public m_SymbolList As String = ""
    Public m_UpColor As Color = Color.Lime
    Public m_NoChgColor As Color = Color.Yellow
    Public m_DownColor As Color = Color.Red
    Public m_Point_Width As Single
    Public m_Point_Height As Single
    Public m_LineColor As Color = ColorTranslator.FromHtml("#333333")
    Public m_NormalColor As Color = Color.Yellow
    Public m_PointColor As Color = Color.Gray
    Public m_HiLightColor As Color = Color.DimGray
    Public strSymbollistFullName As String
    Property List() As List(Of clsPoint)
        Get
            Return oList
        End Get
        Set(ByVal value As List(Of clsPoint))
            oList = value
        End Set
    End Property
    Property Width() As Single
        Get
            Return sngWidth
        End Get
        Set(ByVal value As Single)
            sngWidth = value
        End Set
    End Property
    Property Height() As Single
        Get
            Return sngHeight
        End Get
        Set(ByVal value As Single)
            sngHeight = value
        End Set
    End Property

    ''' <summary>
    ''' Finds the largest PDividend but keeps it in an Integer, so each candidate is rounded: yields
    ''' 4.6 and 3.2 give 5, and CalCulateMaxScale(5) then puts the scale top at 10. The search
    ''' starts from 0, so an empty list or only negative yields give 0.
    ''' </summary>
    Public Function GetMaxPercent() As Single
        Try
            Dim bMax As Integer = 0
            For Each oPoint As clsPoint In oList
                If oPoint.PDividend > bMax Then
                    bMax = oPoint.PDividend
                End If
            Next
            Return bMax
        Catch ex As System.Exception
            Throw New ArgumentException("Function GetMaxPercent " & ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Draws the yield chart in the band that SetGridPosition leaves above the header table: a title
    ''' line below the top bar, then a plot a third of the picture high with its scale from 0 to
    ''' CalCulateMaxScale(GetMaxPercent) in five steps, then the year labels. Each point is a box in
    ''' its own colour with its yield above it, joined by a line. Sets xPoint/yPoint (the box's
    ''' top-left corner) and m_Point_Width/m_Point_Height, which PictureBox1_MouseUp hit-tests.
    ''' </summary>
    Public Sub Draw(ByVal g As Graphics)
        Try
            If oList.Count = 0 OrElse wcDividend Is Nothing Then Exit Sub
            Using oFont As New Font(m_FontName, m_FontSize - 2, FontStyle.Bold), _
                  oTextBrush As New SolidBrush(m_NormalColor), oLinePen As New Pen(m_LineColor), oPointPen As New Pen(m_PointColor, 2)
                Dim sngLine As Single = g.MeasureString("I", oFont).Height
                Dim sngPanel As Single = wcDividend.pnlTop.Height
                Dim dblMaxScale As Double = CalCulateMaxScale(GetMaxPercent())
                ' Left margin is the width of the scale top with its digits turned to zeros plus
                ' ".0%", plus 4 pixels; for example, a top of 10 is measured as "00.0%".
                Dim sngLeft As Single = g.MeasureString(PackString(CStr(dblMaxScale), "0") & ".0%", oFont).Width + 4
                ' The plot starts two panel heights plus one text line from the top and is a third
                ' of Height tall.
                oRect = New Rectangle(sngLeft, sngPanel * 2 + sngLine, sngWidth - sngLeft - 10, sngHeight / 3)
                g.DrawString(m_SymbolList & " " & strSymbollistFullName & "  % Dividend Yield", oFont, oTextBrush, 4, sngPanel + (sngPanel - sngLine) / 2)
                Dim oRight As New StringFormat With {.Alignment = StringAlignment.Far, .LineAlignment = StringAlignment.Center}
                Dim oCenter As New StringFormat With {.Alignment = StringAlignment.Center}
                ' Six gridlines run from 0 to the top inclusive; a top of 10 gives labels 0%, 2%,
                ' 4%, 6%, 8% and 10%, and Cal_y_Point places 0 at the plot's bottom edge.
                For iStep As Integer = 0 To 5
                    Dim dblValue As Double = dblMaxScale * iStep / 5
                    Dim sngY As Single = oRect.Top + Cal_y_Point(dblValue, dblMaxScale, oRect.Height)
                    g.DrawLine(oLinePen, oRect.Left, sngY, oRect.Right, sngY)
                    g.DrawString(Format(dblValue, "0.#") & "%", oFont, oTextBrush, sngLeft - 2, sngY, oRight)
                Next
                m_Point_Width = 8
                m_Point_Height = 8
                ' Each point gets an equal slot and sits at its middle: a 600-pixel plot with four
                ' points has centres 75, 225, 375 and 525 pixels from its left edge.
                Dim sngStep As Single = oRect.Width / oList.Count
                Dim oPrev As PointF = Nothing
                For i As Integer = 0 To oList.Count - 1
                    Dim oPoint As clsPoint = oList(i)
                    Dim oCentre As New PointF(oRect.Left + sngStep * (i + 0.5), oRect.Top + Cal_y_Point(oPoint.PDividend, dblMaxScale, oRect.Height))
                    ' The joining line is drawn in this first pass so the boxes painted in the
                    ' next loop cover its ends; oPrev is only read from the second point on.
                    If i > 0 Then g.DrawLine(oPointPen, oPrev, oCentre)
                    oPoint.xPoint = oCentre.X - m_Point_Width / 2
                    oPoint.yPoint = oCentre.Y - m_Point_Height / 2
                    oPrev = oCentre
                Next
                For Each oPoint As clsPoint In oList
                    Using oBrush As New SolidBrush(oPoint.Color)
                        g.FillRectangle(oBrush, CSng(oPoint.xPoint), CSng(oPoint.yPoint), m_Point_Width, m_Point_Height)
                        g.DrawString(Format(oPoint.PDividend, "#,##0.00") & "%", oFont, oBrush, CSng(oPoint.xPoint + m_Point_Width / 2), CSng(oPoint.yPoint - sngLine), oCenter)
                    End Using
                    g.DrawString(wcDividend.CompareToYearBE(oPoint.Year), oFont, oTextBrush, CSng(oPoint.xPoint + m_Point_Width / 2), oRect.Bottom + 2, oCenter)
                Next
            End Using
        Catch ex As System.Exception
            ' Only the message of the original exception survives, prefixed with the method name,
            ' in the ArgumentException that callers receive.
            Throw New ArgumentException("Sub Draw " & ex.Message)
        End Try
    End Sub
End Class
