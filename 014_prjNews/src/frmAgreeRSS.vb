' Shows a web page inside a modal dialog and returns OK or Cancel depending on which button closes
' it. The constructor stores the page path. On Load, if the path is not empty, the form sets up
' the URL label, creates the embedded WebView2 control in Panel1 and navigates to the path. When
' the browser raises ItemChanged, the current URL is written into the label, and clicking the
' label copies that URL to the clipboard. SetControlVisibled and SetControlText switch to the UI
' thread through Invoke before they change a control.
Imports efinTools.Utillities

Public Class frmAgreeRSS

    ''' <summary>
    ''' Checked by LoadWebBrowser, which skips navigation when this is True.
    ''' </summary>
    Private bLoaded As Boolean = False
    ''' <summary>
    ''' Declared WithEvents so that the ItemChanged handler attaches as soon as InitialWebBrowser
    ''' assigns an instance.
    ''' </summary>
    Private WithEvents wcWebBrowserWebView2 As efinTools.Utillities.WebBrowser.ucWebBrowserWebView2 = Nothing
    ''' <summary>
    ''' When this is empty, Load returns early, so no browser is created and Panel1 stays blank.
    ''' </summary>
    Private strURL As String = ""

    Private Sub btAgree_Click(sender As System.Object, e As System.EventArgs) Handles btAgree.Click
        ' ShowDialog returns this value, which lets the caller tell agreement apart from cancel.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btCancle_Click(sender As System.Object, e As System.EventArgs) Handles btCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub frmAgreeRSS_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' With no path, the label setup and the browser are both skipped, but the two buttons
        ' still close the dialog.
        If strURL = "" Then
            Return
        End If

        ' The order matters. LoadWebBrowser calls Navigate on the control that InitialWebBrowser
        ' creates, so swapping these calls would throw inside LoadWebBrowser's Catch.
        SetControlsProperties()
        InitialWebBrowser()
        LoadWebBrowser()
    End Sub

    Private Delegate Sub SetControlVisibledHandler(oitem As Object, bRet As Boolean)
    Private Sub SetControlVisibled(oitem As Object, bRet As Boolean)
        Try
            ' When called from a non-UI thread, the method calls itself again on the UI thread
            ' with the same arguments. Types that are not listed below are ignored without any
            ' error.
            If Me.InvokeRequired Then
                Dim d As New SetControlVisibledHandler(AddressOf SetControlVisibled)
                Me.Invoke(d, New Object() {oitem, bRet})
            Else
                If TypeOf oitem Is Label Then
                    CType(oitem, Label).Visible = bRet
                ElseIf TypeOf oitem Is ToolStripStatusLabel Then
                    CType(oitem, ToolStripStatusLabel).Visible = bRet
                ElseIf TypeOf oitem Is Form Then
                    CType(oitem, Form).Visible = bRet
                ElseIf TypeOf oitem Is ToolStripLabel Then
                    CType(oitem, ToolStripLabel).Visible = bRet
                ElseIf TypeOf oitem Is TabPage Then
                    CType(oitem, TabPage).Visible = bRet
                ElseIf TypeOf oitem Is Button Then
                    CType(oitem, Button).Visible = bRet
                ElseIf TypeOf oitem Is Panel Then
                    CType(oitem, Panel).Visible = bRet
                ElseIf TypeOf oitem Is TextBox Then
                    CType(oitem, TextBox).Visible = bRet
                ElseIf TypeOf oitem Is ComboBox Then
                    CType(oitem, ComboBox).Visible = bRet
                ElseIf TypeOf oitem Is DateTimePicker Then
                    CType(oitem, DateTimePicker).Visible = bRet
                End If
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodInfo.GetCurrentMethod().DeclaringType.ToString() + ", " + System.Reflection.MethodInfo.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub

    Public Sub New(ByVal Path As String)
        Try
            ' This call is required by the designer.
            strURL = Path

            InitializeComponent()

            ' Add any initialization after the InitializeComponent() call.
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodInfo.GetCurrentMethod().DeclaringType.ToString() + ", " + System.Reflection.MethodInfo.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub

    Private Sub SetControlsProperties()
        Try
            ' The label starts hidden and is shown only when the trimmed, lowercased user id
            ' contains one of the five substrings. InStr returns a 1-based position or 0, so for
            ' example "x98-user3" gives 2, which is greater than 0.
            SetControlVisibled(lblUrlInfo, False)

            If InStr(frmMainApp.UserId.Trim.ToLower(), "98-user1", CompareMethod.Text) > 0 OrElse
                    InStr(frmMainApp.UserId.Trim.ToLower(), "98-user2", CompareMethod.Text) > 0 OrElse
                    InStr(frmMainApp.UserId.Trim.ToLower(), "98-user3", CompareMethod.Text) > 0 OrElse
                    InStr(frmMainApp.UserId.Trim.ToLower(), "98-user4", CompareMethod.Text) > 0 OrElse
                    InStr(frmMainApp.UserId.Trim.ToLower(), "98-user5", CompareMethod.Text) > 0 Then
                SetControlVisibled(lblUrlInfo, True)
            End If

        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodInfo.GetCurrentMethod().DeclaringType.ToString() + ", " + System.Reflection.MethodInfo.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub

    Private Sub oWebBrowser_ItemChanged(url As String, title As String, uc As UserControl) Handles wcWebBrowserWebView2.ItemChanged
        Try
            ' Label treats a single & as a mnemonic prefix, so each & is doubled to display
            ' literally; for example "a?x=1&y=2" is shown unchanged.
            SetControlText(lblUrlInfo, url.Replace("&", "&&"))
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodInfo.GetCurrentMethod().DeclaringType.ToString() + ", " + System.Reflection.MethodInfo.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub

    Private Sub lblUrlInfo_Click(sender As Object, e As EventArgs) Handles lblUrlInfo.Click
        Try
            ' The & doubling is reversed so the clipboard receives the original URL.
            ' Clipboard.SetText throws on an empty string, which the Catch below reports.
            Clipboard.SetText(CType(sender, Label).Text.Replace("&&", "&"))
            MsgBox("Copy url link is successfully.", vbInformation, "Information")
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodInfo.GetCurrentMethod().DeclaringType.ToString() + ", " + System.Reflection.MethodInfo.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub

    Private Sub InitialWebBrowser()
        Try
            ' The label is cleared before any page loads so no stale URL is shown.
            SetControlText(lblUrlInfo, "")

            ' Because of the Nothing check, the control is created and added only once, even if
            ' this method runs again.
            If wcWebBrowserWebView2 Is Nothing Then
                wcWebBrowserWebView2 = New efinTools.Utillities.WebBrowser.ucWebBrowserWebView2
                wcWebBrowserWebView2.Dock = DockStyle.Fill
                ' The toolbar, zoom, context menu and dev tools are all turned off, and script
                ' errors are suppressed, leaving only the page content.
                wcWebBrowserWebView2.ShowToolStrip = False
                wcWebBrowserWebView2.AllowZoom = False
                wcWebBrowserWebView2.AllowRightClick = False
                wcWebBrowserWebView2.AllowDevToolsEnabled = False
                wcWebBrowserWebView2.AreScriptErrorsSuspended = True

                ' Docked with Fill inside Panel1, the browser resizes along with the panel.
                Panel1.Controls.Add(wcWebBrowserWebView2)
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodInfo.GetCurrentMethod().DeclaringType.ToString() + ", " + System.Reflection.MethodInfo.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub

    Private Sub LoadWebBrowser()
        If bLoaded Then
            Return
        End If

        Try
            If strURL <> "" Then
                wcWebBrowserWebView2.Navigate(strURL)
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodInfo.GetCurrentMethod().DeclaringType.ToString() + ", " + System.Reflection.MethodInfo.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub

    Private Delegate Sub SetControlTextHandler(oitem As Object, strRet As String)
    Private Sub SetControlText(oitem As Object, strRet As String)
        Try
            ' The text is normalized before the thread switch: Nothing becomes "", and anything
            ' else is trimmed. This way the re-invoked call receives text that is already clean.
            If oitem Is Nothing Then
                Exit Sub
            ElseIf strRet Is Nothing Then
                strRet = ""
            Else
                strRet = strRet.Trim
            End If

            If Me.InvokeRequired Then
                Dim d As New SetControlTextHandler(AddressOf SetControlText)
                Me.Invoke(d, New Object() {oitem, strRet})
            Else
                If TypeOf oitem Is Label Then
                    CType(oitem, Label).Text = strRet
                ElseIf TypeOf oitem Is ToolStripStatusLabel Then
                    CType(oitem, ToolStripStatusLabel).Text = strRet
                ElseIf TypeOf oitem Is Form Then
                    CType(oitem, Form).Text = strRet
                    ' Refresh repaints the form right away so the new title appears at once.
                    CType(oitem, Form).Refresh()
                ElseIf TypeOf oitem Is ToolStripLabel Then
                    CType(oitem, ToolStripLabel).Text = strRet
                ElseIf TypeOf oitem Is TabPage Then
                    CType(oitem, TabPage).Text = strRet
                ElseIf TypeOf oitem Is Button Then
                    CType(oitem, Button).Text = strRet
                ElseIf TypeOf oitem Is TextBox Then
                    CType(oitem, TextBox).Text = strRet
                ElseIf TypeOf oitem Is ComboBox Then
                    ' Setting SelectedItem takes effect only if a matching item already exists in
                    ' the list.
                    CType(oitem, ComboBox).SelectedItem = strRet
                ElseIf TypeOf oitem Is DateTimePicker Then
                    ' Only parseable dates are applied. The round trip through a "yyyy-MM-dd"
                    ' string with oGlobalCulture drops the time part, so "2020-01-05 13:40"
                    ' becomes midnight of that day.
                    If strRet <> "" AndAlso IsDate(strRet) Then
                        CType(oitem, DateTimePicker).Value = CDate(CType(strRet, Date).ToString("yyyy-MM-dd", oGlobalCulture))
                    End If
                End If
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodInfo.GetCurrentMethod().DeclaringType.ToString() + ", " + System.Reflection.MethodInfo.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub

End Class
