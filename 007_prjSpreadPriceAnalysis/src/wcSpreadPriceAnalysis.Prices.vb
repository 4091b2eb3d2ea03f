' Drives the price side of the spread analysis control: it fetches spread data and last prices
' through two asynchronous web service calls, tracks mouse hover over three grids, and turns
' option changes into ItemChange notifications. Data flows from the wsGetSpread completion, which
' splits a pipe-delimited reply into oclsSpread.strItem, to GetWsLastPrice, whose completion hands
' its reply to AddLastPrice. FlagGetSpread gates requests: GetWsLastPrice sends only while it is
' True and clears it, and the completion handlers set it back. Replies containing "exception" are
' retried up to the shared limit intNumGetWs, with a separate counter per call. bIsGetWs
' suppresses hover cursor changes while UpdateLastPrice pushes prices in, and PictureBox1 redraws
' go through a one-shot timer marshalled onto the UI thread.
Imports OnlineAsset.Libraries

Partial Public Class wcSpreadPriceAnalysis
    Inherits System.Windows.Forms.UserControl

#Region " Khai bao bien GridList "
#End Region

    ''' <summary>
    ''' Pushes an externally supplied price string into oclsSpread; an empty string is ignored and
    ''' raises no LoadComplete. bIsGetWs is cleared while the update runs, so the grid hover
    ''' handlers skip their cursor changes during it.
    ''' </summary>
    Public Sub UpdateLastPrice(ByVal strRet As String)
        Try
            If strRet <> "" Then
                bIsGetWs = False
                Call oclsSpread.UpdateLastPrice(strRet)
                bIsGetWs = True
                RaiseEvent LoadComplete("", "")
            End If
        Catch ex As Exception
            ' Errors are logged with the declaring type and method signature as context and are
            ' not rethrown to the caller; most handlers below follow the same pattern.
            mdlFunctions.DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString() + ", " + System.Reflection.MethodBase.GetCurrentMethod().ToString(), ex, "")
        End Try
    End Sub
    ''' <summary>
    ''' Resets the control through ResetData, with no error handling of its own.
    ''' </summary>
    Private Sub btnDefault_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDefault.Click
        ResetData()
    End Sub

    ''' <summary>
    ''' MouseLeaveColumn(False) is raised first on every leave, even while bIsGetWs is False. The
    ''' cursor is then restored only for columns 3 and 4 of rows 2 and up whose column 2 holds text,
    ''' which are the same conditions under which MouseOver sets the hand cursor.
    ''' </summary>
    Private Sub oGridLeft_MouseLeave(ByVal Row As Long, ByVal Col As Long) Handles oGridLeft.MouseLeave
        Try
            RaiseEvent MouseLeaveColumn(False)
            If bIsGetWs = False Then Exit Sub
            If Me.oGridLeft Is Nothing = True Then Exit Sub
            If Row <= 1 Then Exit Sub
            If Col = 3 OrElse Col = 4 Then
                If Me.oGridLeft.TextMatrix(Row, 2) <> "" Then
                    Me.PictureBox1.Cursor = Cursors.Default
                End If
            End If
        Catch ex As Exception
            mdlFunctions.DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString() + ", " + System.Reflection.MethodBase.GetCurrentMethod().ToString(), ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' The hovered text is reported before any gate, so listeners receive it even during an update.
    ''' Columns 1 and 2 both report column 1: hovering row 5, column 2 sends TextMatrix(5, 1)
    ''' trimmed, while hovering column 3 sends TextMatrix(5, 3).
    ''' </summary>
    Private Sub oGridLeft_MouseOver(ByVal Row As Long, ByVal Col As Long, ByVal x As Single, ByVal y As Single) Handles oGridLeft.MouseOver
        Try
            If Col = 1 OrElse Col = 2 Then
                RaiseEvent MouseOverColumn(Me.oGridLeft.TextMatrix(Row, 1).Trim)
            Else
                RaiseEvent MouseOverColumn(Me.oGridLeft.TextMatrix(Row, Col).Trim)
            End If
            If bIsGetWs = False Then Exit Sub
            If Me.oGridLeft Is Nothing = True Then Exit Sub
            If Row <= 1 Then Exit Sub
            ' The hand cursor is set on PictureBox1, not on the grid, and only when column 2 of
            ' that row is non-empty, so rows without that value never look clickable.
            If Col = 3 OrElse Col = 4 Then
                If Me.oGridLeft.TextMatrix(Row, 2) <> "" Then
                    Me.PictureBox1.Cursor = Cursors.Hand
                End If
            End If
        Catch ex As Exception
            mdlFunctions.DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString() + ", " + System.Reflection.MethodBase.GetCurrentMethod().ToString(), ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Applies the same rules as the left grid's leave handler, to oGridCenter.
    ''' </summary>
    Private Sub oGridCenter_MouseLeave(ByVal Row As Long, ByVal Col As Long) Handles oGridCenter.MouseLeave
        Try
            RaiseEvent MouseLeaveColumn(False)
            If bIsGetWs = False Then Exit Sub
            If oGridCenter Is Nothing = True Then Exit Sub
            If Row <= 1 Then Exit Sub
            If Col = 3 OrElse Col = 4 Then
                If Me.oGridCenter.TextMatrix(Row, 2) <> "" Then
                    Me.PictureBox1.Cursor = Cursors.Default
                End If
            End If
        Catch ex As Exception
            mdlFunctions.DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString() + ", " + System.Reflection.MethodBase.GetCurrentMethod().ToString(), ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Applies the same rules as the left grid's hover handler, to oGridCenter.
    ''' </summary>
    Private Sub oGridCenter_MouseOver(ByVal Row As Long, ByVal Col As Long, ByVal x As Single, ByVal y As Single) Handles oGridCenter.MouseOver
        Try
            If Col = 1 OrElse Col = 2 Then
                RaiseEvent MouseOverColumn(Me.oGridCenter.TextMatrix(Row, 1).Trim)
            Else
                RaiseEvent MouseOverColumn(Me.oGridCenter.TextMatrix(Row, Col).Trim)
            End If
            If bIsGetWs = False Then Exit Sub
            If oGridCenter Is Nothing = True Then Exit Sub
            If Row <= 1 Then Exit Sub
            If Col = 3 OrElse Col = 4 Then
                If Me.oGridCenter.TextMatrix(Row, 2) <> "" Then
                    Me.PictureBox1.Cursor = Cursors.Hand
                End If
            End If
        Catch ex As Exception
            mdlFunctions.DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString() + ", " + System.Reflection.MethodBase.GetCurrentMethod().ToString(), ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Applies the same rules as the left grid's leave handler, to oGridRight.
    ''' </summary>
    Private Sub oGridRight_MouseLeave(ByVal Row As Long, ByVal Col As Long) Handles oGridRight.MouseLeave
        Try
            RaiseEvent MouseLeaveColumn(False)
            If bIsGetWs = False Then Exit Sub
            If oGridRight Is Nothing = True Then Exit Sub
            If Row <= 1 Then Exit Sub
            If Col = 3 OrElse Col = 4 Then
                If Me.oGridRight.TextMatrix(Row, 2) <> "" Then
                    Me.PictureBox1.Cursor = Cursors.Default
                End If
            End If
        Catch ex As Exception
            mdlFunctions.DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString() + ", " + System.Reflection.MethodBase.GetCurrentMethod().ToString(), ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Applies the same rules as the left grid's hover handler, to oGridRight.
    ''' </summary>
    Private Sub oGridRight_MouseOver(ByVal Row As Long, ByVal Col As Long, ByVal x As Single, ByVal y As Single) Handles oGridRight.MouseOver
        Try
            If Col = 1 OrElse Col = 2 Then
                RaiseEvent MouseOverColumn(Me.oGridRight.TextMatrix(Row, 1).Trim)
            Else
                RaiseEvent MouseOverColumn(Me.oGridRight.TextMatrix(Row, Col).Trim)
            End If
            If bIsGetWs = False Then Exit Sub
            If oGridRight Is Nothing = True Then Exit Sub
            If Row <= 1 Then Exit Sub
            If Col = 3 OrElse Col = 4 Then
                If Me.oGridRight.TextMatrix(Row, 2) <> "" Then
                    Me.PictureBox1.Cursor = Cursors.Hand
                End If
            End If
        Catch ex As Exception
            mdlFunctions.DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString() + ", " + System.Reflection.MethodBase.GetCurrentMethod().ToString(), ex, "")
        End Try
    End Sub
    ''' <summary>
    ''' Sends the last-price request only when FlagGetSpread is True, and clears the flag first.
    ''' Calls made while a request is outstanding therefore do nothing until a completion handler
    ''' sets the flag again. StartGetWs and EnableLoading are raised before the asynchronous call so
    ''' listeners can show progress.
    ''' </summary>
    Private Sub GetWsLastPrice()
        Try
            'Lay gia tri tu WS vao 
            If FlagGetSpread = True Then
                FlagGetSpread = False
                RaiseEvent StartGetWs("", "SET")
                RaiseEvent EnableLoading()
                ' The reply arrives in wsGetLastPrice_ReturnValueCompleted.
                Call wsGetLastPrice.ReturnValueAsync(Me.KeyAuth, "0117", "")
            End If
        Catch ex As Exception
            mdlFunctions.DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString() + ", " + System.Reflection.MethodBase.GetCurrentMethod().ToString(), ex, "")
        End Try
    End Sub
    Private Sub wsGetLastPrice_ReturnValueCompleted(ByVal sender As Object, ByVal e As OnlineAsset.Libraries.WebService.wsRef.ReturnValueCompletedEventArgs) Handles wsGetLastPrice.ReturnValueCompleted
        ' Reading e.Result throws when the asynchronous call failed or was cancelled, which is
        ' standard event-based async behaviour. The reply then becomes empty, so this initial
        ' value is always replaced.
        Dim strRet As String = "exception"
        Try
            Try
                strRet = e.Result
            Catch ex As Exception
                strRet = ""
            End Try
            ' The reply is lowercased for the matching below and later passed to AddLastPrice in
            ' upper case, so its original casing is not kept.
            If strRet <> "" Then strRet = strRet.ToLower

            ' While intCountGetLastPrice is at most intNumGetWs and the reply contains
            ' "exception", the counter grows and the request is resent. With intNumGetWs = 2,
            ' counts 0, 1 and 2 each retry, so the fourth such reply (count 3) falls through and
            ' is passed on like any other. An empty reply never matches and goes straight through.
            If intCountGetLastPrice <= intNumGetWs Then
                If InStr(strRet, "exception", CompareMethod.Text) > 0 Then
                    intCountGetLastPrice = intCountGetLastPrice + 1
                    ' FlagGetSpread must be True before calling GetWsLastPrice; otherwise its gate
                    ' would skip the resend.
                    FlagGetSpread = True
                    Call GetWsLastPrice()
                    Exit Sub
                End If
            End If

            'Day gia tri vao
            Call AddLastPrice(strRet.ToUpper)
            ' Success and exhausted retries both reset the counter and reopen FlagGetSpread.
            ' LoadComplete with "SET" and Disableloading then close the loading state opened by
            ' GetWsLastPrice.
            intCountGetLastPrice = 0
            FlagGetSpread = True            'Co load duoc gia cuoi
            RaiseEvent LoadComplete("", "SET")
            RaiseEvent Disableloading()
        Catch ex As Exception
            mdlFunctions.DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString() + ", " + System.Reflection.MethodBase.GetCurrentMethod().ToString(), ex, "")
        End Try

    End Sub
    Private Sub wsGetSpread_ReturnValueCompleted(ByVal sender As Object, ByVal e As OnlineAsset.Libraries.WebService.wsRef.ReturnValueCompletedEventArgs) Handles wsGetSpread.ReturnValueCompleted

        ' This default contains "exception", so when reading e.Result throws (the catch below is
        ' empty), the retry branch runs as if the service had reported an error.
        Dim strRet As String = "An exception occurred during the operation, making the result invalid.  Check InnerException for exception details."
        Dim strItem() As String
        Try
            Try
                strRet = e.Result
            Catch ex As Exception

            End Try
            If strRet <> "" Then strRet = strRet.ToLower

            ' Follows the same retry rule as the last-price handler, using intCountGetSpread and
            ' resending through GetSpread.
            If intCountGetSpread <= intNumGetWs Then      'Bien dem bi loi
                If InStr(strRet, "exception", CompareMethod.Text) > 0 Then
                    intCountGetSpread = intCountGetSpread + 1
                    FlagGetSpread = True
                    Call GetSpread()
                    Exit Sub
                End If
            End If

            ' After retries run out, an error reply reaches this point, so the check is repeated
            ' and only a non-empty reply without "exception" is split. For example, "a|b|c"
            ' becomes {"a", "b", "c"} in oclsSpread.strItem, while an empty or error reply goes
            ' out through SendErrorMsg and leaves strItem unchanged. The Binary compare matches
            ' the Text compare above because the text is already lowercased.
            If strRet <> "" AndAlso InStr(strRet, "exception", CompareMethod.Binary) <= 0 Then
                intCountGetSpread = 0
                strItem = strRet.Split("|"c)
                Me.oclsSpread.strItem = strItem
            Else
                RaiseEvent SendErrorMsg("Sub wsGetSpread_ReturnValueCompleted ", strRet)
            End If

            ' The counter and flag are reset whatever the outcome. FlagGetSpread must be True here
            ' because the GetWsLastPrice call that follows sends only while it is, which chains
            ' the last-price fetch after every spread reply.
            intCountGetSpread = 0
            FlagGetSpread = True
            RaiseEvent LoadComplete("", "SET")
            RaiseEvent Disableloading()

            'Lay gia gia cuoi cung
            Call GetWsLastPrice()
        Catch ex As Exception
            mdlFunctions.DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString() + ", " + System.Reflection.MethodBase.GetCurrentMethod().ToString(), ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Raises Activated before OpenHelpManual.
    ''' </summary>
    Private Sub btnHelp_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnHelp.Click
        RaiseEvent Activated()
        RaiseEvent OpenHelpManual()
    End Sub


    ''' <summary>
    ''' Unlike the radio and exclude handlers, this raises ItemChange even before bLoaded is set.
    ''' m_SetTime is converted to Single, and the three intDiff values fill Spread1 to Spread3.
    ''' </summary>
    Private Sub chkCon_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkCon.CheckedChanged
        Try
            ContinueCount = chkCon.Checked
            RaiseEvent ItemChange(CSng(m_SetTime), intDiffLeft, intDiffCenter, intDiffRight, ContinueCount, DisplayMode)
        Catch ex As Exception
            mdlFunctions.DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString() + ", " + System.Reflection.MethodBase.GetCurrentMethod().ToString(), ex, "")
        End Try
    End Sub
    ''' <summary>
    ''' The timer and its Elapsed handler are created only once, so repeated calls neither replace
    ''' the timer nor attach a second handler. The timer is left stopped, and 150 ms is the delay
    ''' between starting it and the redraw.
    ''' </summary>
    Private Sub InitialTimer()
        Try
            If tmRefresh Is Nothing Then
                tmRefresh = New Timers.Timer
                tmRefresh.Interval = 150
                AddHandler tmRefresh.Elapsed, AddressOf tmRefresh_Elapsed
            End If
            tmRefresh.Stop()
        Catch ex As Exception
            mdlFunctions.DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString() + ", " + System.Reflection.MethodBase.GetCurrentMethod().ToString(), ex, "")
        End Try
    End Sub
    ''' <summary>
    ''' System.Timers.Timer raises Elapsed on a thread-pool thread. Stopping first turns each start
    ''' into a single redraw, and RefreshPictureBox1 handles the thread switch.
    ''' </summary>
    Public Sub tmRefresh_Elapsed(ByVal sender As Object, ByVal e As Timers.ElapsedEventArgs)
        Try
            tmRefresh.Stop()
            RefreshPictureBox1()
        Catch ex As Exception
            mdlFunctions.DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString() + ", " + System.Reflection.MethodBase.GetCurrentMethod().ToString(), ex, "")
        End Try
    End Sub
    Private Delegate Sub RefreshPictureBox1Handler()
    ''' <summary>
    ''' When called off the UI thread, it re-enters itself through Invoke, so PictureBox1.Refresh
    ''' runs on the thread that owns the control.
    ''' </summary>
    Public Sub RefreshPictureBox1()
        Try
            If Me.InvokeRequired Then
                Call Invoke(New RefreshPictureBox1Handler(AddressOf RefreshPictureBox1))
            Else
                PictureBox1.Refresh()
            End If
        Catch ex As Exception
            mdlFunctions.DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString() + ", " + System.Reflection.MethodBase.GetCurrentMethod().ToString(), ex, "")
        End Try
    End Sub
    ''' <summary>
    ''' Both radio buttons share this handler. A Tag of 1 maps to REPLACE and 0 to WATERFALL,
    ''' matching the enumDisplayMode values; any other number leaves the mode unchanged, and a
    ''' missing Tag converts to 0. ItemChange is raised only once bLoaded is True, and it passes
    ''' oDisplayMode rather than DisplayMode.
    ''' </summary>
    Private Sub rdbReplace_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rdbReplace.CheckedChanged, rdbWaterfall.CheckedChanged
        Try
            If TypeOf (sender) Is RadioButton Then
                Select Case CInt(CType(sender, RadioButton).Tag)
                    Case 1
                        Me.DisplayMode = enumDisplayMode.REPLACE
                    Case 0
                        Me.DisplayMode = enumDisplayMode.WATERFALL
                End Select
                If Me.bLoaded = True Then
                    RaiseEvent ItemChange(CSng(m_SetTime), intDiffLeft, intDiffCenter, intDiffRight, ContinueCount, oDisplayMode)
                End If
            End If

        Catch ex As Exception
            mdlFunctions.DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString() + ", " + System.Reflection.MethodBase.GetCurrentMethod().ToString(), ex, "")
        End Try
    End Sub
    Private Delegate Sub SetCheckBoxFontHandler()
    ''' <summary>
    ''' Marshals to the UI thread the same way RefreshPictureBox1 does. It then shows each set
    ''' exclusion in bold 9-point m_FontName and the others in regular, following the Exclude
    ''' properties rather than reading the checkboxes.
    ''' </summary>
    Private Sub SetCheckedFont()
        Try
            If Me.InvokeRequired Then
                Call Invoke(New SetCheckBoxFontHandler(AddressOf SetCheckedFont))
            Else
                Dim normalFont As New System.Drawing.Font(m_FontName, 9, FontStyle.Regular)
                Dim boldFont As New System.Drawing.Font(m_FontName, 9, FontStyle.Bold)

                Me.chkExcludeDW.Font = normalFont
                Me.chkExcludeDR.Font = normalFont
                Me.chkExcludeW.Font = normalFont
                Me.chkExcludeETF.Font = normalFont

                If ExcludeDR = True Then
                    Me.chkExcludeDR.Font = boldFont
                Else
                    Me.chkExcludeDR.Font = normalFont
                End If
                If ExcludeDW = True Then
                    Me.chkExcludeDW.Font = boldFont
                Else
                    Me.chkExcludeDW.Font = normalFont
                End If
                If ExcludeW = True Then
                    Me.chkExcludeW.Font = boldFont
                Else
                    Me.chkExcludeW.Font = normalFont
                End If
                If ExcludeETF = True Then
                    Me.chkExcludeETF.Font = boldFont
                Else
                    Me.chkExcludeETF.Font = normalFont
                End If
            End If
        Catch ex As Exception
            mdlFunctions.DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString() + ", " + System.Reflection.MethodBase.GetCurrentMethod().ToString(), ex, "")
        End Try
    End Sub
    ''' <summary>
    ''' All four checkboxes share this handler, and changes made before bLoaded is True are ignored,
    ''' so initial setup raises nothing. Otherwise all four Exclude properties are re-read together,
    ''' ItemChange is raised, and the fonts are refreshed afterwards to match.
    ''' </summary>
    Private Sub chkExcludeDR_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkExcludeDR.CheckedChanged, chkExcludeDW.CheckedChanged, chkExcludeETF.CheckedChanged, chkExcludeW.CheckedChanged
        Try
            If Me.bLoaded = False Then Exit Sub
            Me.ExcludeDR = chkExcludeDR.Checked
            Me.ExcludeDW = chkExcludeDW.Checked
            Me.ExcludeW = chkExcludeW.Checked
            Me.ExcludeETF = chkExcludeETF.Checked
            RaiseEvent ItemChange(CSng(m_SetTime), intDiffLeft, intDiffCenter, intDiffRight, ContinueCount, oDisplayMode)
            SetCheckedFont()
        Catch ex As Exception
            mdlFunctions.DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString() + ", " + System.Reflection.MethodBase.GetCurrentMethod().ToString(), ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Declares the signatures of the events raised above and of callbacks used for cross-thread
    ''' calls.
    ''' </summary>
    Public Delegate Sub ActivatedEventHandler()
    Public Delegate Sub DataInHandle(ByVal Text As String)
    Public Delegate Sub DisableloadingEventHandler()
    Public Delegate Sub DoubleClickColumnEventHandler(ByVal Symbol As String, ByVal Row As Integer, ByVal Col As Integer)
    Public Delegate Sub DragEventHandler(ByVal Symbol As String, ByVal Color As System.Drawing.Color)
    Public Delegate Sub EnableLoadingEventHandler()
    ''' <summary>
    ''' Carries the time setting, the left, center and right intDiff values, the continue-count flag
    ''' and the display mode, in that order.
    ''' </summary>
    Public Delegate Sub ItemChangeEventHandler(ByVal Time As Single, ByVal Spread1 As Single, ByVal Spread2 As Single, ByVal Spread3 As Single, ByVal bContinueCount As Boolean, ByVal DisplayStyle As enumDisplayMode)
    Public Delegate Sub LoadCompleteEventHandler(ByVal Symbol As String, ByVal TypeSymbol As String)
    Public Delegate Sub MouseLeaveColumnEventHandler(ByVal bTooltimActive As Boolean)
    Public Delegate Sub MouseOverColumnEventHandler(ByVal strColumn As String)
    Public Delegate Sub OpenHelpManualEventHandler()
    Public Delegate Sub OpenWithEventHandler(ByVal strSymbol As String)
    Public Delegate Sub SendErrorMsgEventHandler(ByVal SubName As String, ByVal ErrorMsg As String)
    Private Delegate Sub SetBgColorHandler()
    Private Delegate Sub SetControlPositionHandler()
    Private Delegate Sub SetFilterExcludeHandler()
    Private Delegate Sub SetFontHeaderColorHandler()
    Private Delegate Sub SetGridColorHandler()
    Private Delegate Sub SetSubHeaderBgColorHandler()
    Public Delegate Sub SetTextCallBack()
    Public Delegate Sub StartGetWsEventHandler(ByVal Symbol As String, ByVal TypeSymbol As String)
    Public Delegate Sub TimerTickCallBack()
End Class
''' <summary>
''' These numeric values match the radio button Tags read in rdbReplace_CheckedChanged, so changing
''' them alters that mapping.
''' </summary>
Public Enum enumDisplayMode
    WATERFALL = 0
    REPLACE = 1
End Enum
Public Structure strSpread
    Dim nSpread As Double
    Dim nNumber As Double
    Dim nMax As Double
    Dim nMin As Double
End Structure
