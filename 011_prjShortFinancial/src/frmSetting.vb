''' <summary>
''' Lets the user choose which rows the wcShortFinancial display shows, using the CheckBoxes in
''' GroupBox1, each of whose Tag is looked up as a row name. Box states are read from wcShort's
''' displayed-row list in the constructor and again on Load, and only rows that
''' ChkDisplayRowByPackage allows stay enabled. Each change writes the checked rows back to
''' ListRowDisplay and asks wcShort to rebuild, recolour and repaint. chkAll sets every allowed box
''' at once, and bChkAll holds off the per-box redraw until one final redraw.
''' </summary>
Public Class frmSetting
    Private wcShort As wcShortFinancial
    ''' <summary>
    ''' Built by ChkHiddenRow as row numbers joined with semicolons, e.g. checked boxes mapping to
    ''' rows 2 and 5 give "2;5".
    ''' </summary>
    Private strListRowDisplay As String
    ''' <summary>
    ''' True only during chkAll_Click, so the per-box handler skips its redraw and a single
    ''' DisplayRow runs at the end.
    ''' </summary>
    Private bChkAll As Boolean
    Public Sub New(ByVal _wcShort As wcShortFinancial)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        wcShort = _wcShort
        ' This runs before Load attaches the CheckedChanged handlers, so setting Checked here does
        ' not trigger a redraw.
        SetValueToChkBox()
    End Sub
    ''' <summary>
    ''' chkAll ends up checked only when every box allowed by ChkDisplayRowByPackage is checked;
    ''' boxes for other rows do not count.
    ''' </summary>
    Private Sub SetDisplayChkALL()
        Try
            Dim ch As CheckBox
            Dim bFlg As Boolean = True
            For Each ctrl As Control In GroupBox1.Controls
                If TypeOf ctrl Is CheckBox Then
                    ch = DirectCast(ctrl, CheckBox)
                    ' The first allowed box that is unchecked settles the answer, so the loop
                    ' stops there.
                    If wcShort.ChkDisplayRowByPackage(CType(ch.Tag, String)) AndAlso Not ch.Checked Then
                        bFlg = False
                        Exit For
                    End If
                End If
            Next
            ' chkAll handles Click, not CheckedChanged, so setting it in code does not run
            ' chkAll_Click.
            chkAll.Checked = bFlg
        Catch ex As Exception
            Throw New Exception("frmSetting Sub SetValueToChkBox " & ex.Message)
        End Try
    End Sub
    Private Sub SetValueToChkBox()
        Try
            Dim ch As CheckBox
            Dim intRowNo As Integer
            Dim bFlg As Boolean = True
            If wcShort.ListRowDisplay <> "" Then
                For Each ctrl As Control In GroupBox1.Controls
                    If TypeOf ctrl Is CheckBox Then
                        ch = DirectCast(ctrl, CheckBox)
                        If wcShort.ChkDisplayRowByPackage(CType(ch.Tag, String)) Then
                            ch.Enabled = True
                            intRowNo = wcShort.dictKeepRowByName(CType(ch.Tag, String))
                            ' Row numbers in listOfDisplayRow are compared as strings, hence CStr.
                            ' A box is only ever set to checked here, so one that is already
                            ' checked stays checked.
                            If wcShort.listOfDisplayRow.Contains(CStr(intRowNo)) Then
                                ch.Checked = True
                            End If
                            If Not ch.Checked Then
                                bFlg = False
                            End If
                        Else
                            ch.Checked = False
                            ch.Enabled = False
                        End If
                    End If
                Next
            Else
                ' With no rows recorded as displayed, chkAll starts unchecked.
                bFlg = False
                For Each ctrl As Control In GroupBox1.Controls
                    If TypeOf ctrl Is CheckBox Then
                        ch = DirectCast(ctrl, CheckBox)
                        If wcShort.ChkDisplayRowByPackage(CType(ch.Tag, String)) Then
                            ch.Checked = False
                            ch.Enabled = False

                        End If
                    End If
                Next
            End If
            chkAll.Checked = bFlg
        Catch ex As Exception
            Throw New Exception("frmSetting Sub SetValueToChkBox " & ex.Message)
        End Try
    End Sub
    Private Sub DisplayRow()
        Try
            ' ChkHiddenRow must run first so that ListRowDisplay matches the boxes before rows are
            ' removed and rebuilt. The colour setters run after DrawRow, once the rows exist.
            ChkHiddenRow()
            wcShort.RemoveAllRow()
            wcShort.SetDisplayRow()
            wcShort.DrawRow()
            wcShort.SetVisibleColumn()

            wcShort.SetBgColor()
            wcShort.SetGridColor()
            wcShort.SetHeaderBgColor()
            wcShort.SetSubHeaderBgColor()
            wcShort.SetFontHeaderColor()

            ' Page values are repainted only when a page is active.
            If Not wcShort.oPages.ActivePage Is Nothing Then
                wcShort.oPages.ActivePage.PaintValue(wcShort)
            End If

            wcShort.RefreshFormFinanceDetail()
        Catch ex As Exception
            Throw New Exception("frmSetting btnApply_Click " & ex.Message)
        End Try
    End Sub
    Private Sub ChkHiddenRow()
        Try
            strListRowDisplay = ""
            Dim ch As CheckBox
            Dim intRowNo As Integer
            For Each ctrl As Control In GroupBox1.Controls
                If TypeOf ctrl Is CheckBox Then
                    ch = DirectCast(ctrl, CheckBox)
                    If ch.Checked = True Then
                        intRowNo = wcShort.dictKeepRowByName(CType(ch.Tag, String))
                        ' Each checked row adds its number and a ";", e.g. "2;5;".
                        strListRowDisplay = strListRowDisplay & intRowNo & ";"
                    End If
                End If
            Next
            If strListRowDisplay <> "" Then
                ' Mid is 1-based, so this drops only the trailing ";", turning "2;5;" into "2;5".
                ' With nothing checked, the empty string is stored.
                strListRowDisplay = Mid(strListRowDisplay, 1, Len(strListRowDisplay) - 1)
            End If
            wcShort.ListRowDisplay = strListRowDisplay

        Catch ex As Exception
            Throw New Exception("frmSetting ChkHiddenRow " & ex.Message)
        End Try
    End Sub

    Private Sub CheckBox_CheckedChanged(ByVal sender As System.Object, _
                                        ByVal e As System.EventArgs)
        Try
            If bChkAll = False Then
                DisplayRow()
                ' After a single box changes, chkAll is brought back in line with the boxes.
                SetDisplayChkALL()
                wcShort.PictureBox1.Refresh()
            End If

        Catch ex As Exception
            Throw New Exception("frmSetting chkAll_CheckedChanged " & ex.Message)
        End Try
    End Sub

    Private Sub frmSetting_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Dim ch As CheckBox
            Dim intRowNo As Integer
            Dim bFlg As Boolean = True
            For Each ctrl As Control In GroupBox1.Controls
                If TypeOf ctrl Is CheckBox Then
                    ch = DirectCast(ctrl, CheckBox)

                    ' The handler is attached before this box's Checked is set below, so a box
                    ' that becomes checked here fires CheckedChanged and redraws during Load.
                    AddHandler ch.CheckedChanged, AddressOf CheckBox_CheckedChanged
                    If wcShort.ChkDisplayRowByPackage(CType(ch.Tag, String)) Then
                        ch.Enabled = True
                        intRowNo = wcShort.dictKeepRowByName(CType(ch.Tag, String))
                        If wcShort.listOfDisplayRow.Contains(CStr(intRowNo)) Then
                            ch.Checked = True
                        End If
                        If Not ch.Checked Then
                            bFlg = False
                        End If
                    Else
                        ch.Checked = False
                        ch.Enabled = False
                    End If
                End If
            Next
            chkAll.Checked = bFlg
        Catch ex As Exception
            Throw New Exception("frmSetting frmSetting_Load " & ex.Message)
        End Try
    End Sub

    Private Sub chkAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAll.Click
        Try
            ' Set before any box changes, so each CheckedChanged raised in the loop skips its own
            ' redraw.
            bChkAll = True
            Dim ch As CheckBox
            For Each ctrl As Control In GroupBox1.Controls
                If TypeOf ctrl Is CheckBox Then
                    ch = DirectCast(ctrl, CheckBox)
                    ' Only boxes for allowed rows follow chkAll; disabled boxes are left as they
                    ' are.
                    If wcShort.ChkDisplayRowByPackage(CType(ch.Tag, String)) Then
                        ch.Checked = chkAll.Checked
                    End If
                End If
            Next
            DisplayRow()

            wcShort.PictureBox1.Refresh()
        Catch ex As Exception
            Throw New Exception("frmSetting chkAll_CheckedChanged " & ex.Message)
        Finally
            ' Cleared in Finally so a failed redraw cannot leave per-box redraws switched off.
            bChkAll = False
        End Try
    End Sub

End Class
