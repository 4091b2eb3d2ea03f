''' <summary>
''' Dialog that lets the user choose how a return analysis is bounded: a whole-number period, a
''' start and end date, or intraday. On Shown it reads the current mode and dates from RefReturn and
''' sets the radio buttons, calendars and text boxes to match. OK checks the chosen mode, writes the
''' mode, period and dates back to RefReturn, then sets bClickOK and closes. Dates are held as
''' yyyy/MM/dd strings, shown as dd/MM/yy through RefReturn.ConvertShowDate, and picked on two
''' pop-up calendars that are centred on the form and kept in start-not-after-end order. RefReturn
''' must be assigned before the form is shown or any date property is set.
''' </summary>
Public Class frmSetting
    ''' <summary>
    ''' Shared with the caller: it is read on Shown for the starting state and written on OK or
    ''' Cancel. The date setters also use it to format the text boxes, so it must be set first.
    ''' </summary>
    Public RefReturn As wcReturnAnalysis = Nothing

    Private strInput As String
    Private bLoaded As Boolean
    Private strStartDate As String
    Private strEndDate As String
    ''' <summary>
    ''' Default period of 2, which Shown copies into CtrlPeriod. OK writes the chosen period to
    ''' RefReturn, not back to this field.
    ''' </summary>
    Private dblPeriod As Double = 2

    Public Property Period() As Double
        Get
            Return dblPeriod
        End Get
        Set(ByVal value As Double)
            dblPeriod = value
        End Set
    End Property
    Public Property Input() As String
        Get
            Return strInput
        End Get
        Set(ByVal value As String)
            strInput = value
        End Set
    End Property

    Public Property StartDate() As String
        Get
            Return strStartDate
        End Get
        Set(ByVal value As String)
            ' Text that is not a date is ignored, leaving the stored value, the text box and the
            ' calendar as they were. A valid value is normalized to yyyy/MM/dd, so input with
            ' dashes or a time is stored in one fixed form. It is then mirrored into the text box
            ' as dd/MM/yy and into the calendar as a single selected day.
            If IsDate(value) Then
                strStartDate = CDate(value).ToString("yyyy/MM/dd")
                txtStartDate.Text = RefReturn.ConvertShowDate(strStartDate, "dd/MM/yy")
                mcStartDate.SelectionRange.Start = CDate(strStartDate)
                mcStartDate.SelectionRange.End = CDate(strStartDate)
            End If
        End Set
    End Property
    Public Property EndDate() As String
        Get
            Return strEndDate
        End Get
        Set(ByVal value As String)
            ' Same as StartDate: non-dates are ignored, and valid ones are normalized, shown in
            ' the text box and selected on the end calendar.
            If IsDate(value) Then
                strEndDate = CDate(value).ToString("yyyy/MM/dd")
                txtEndDate.Text = RefReturn.ConvertShowDate(strEndDate, "dd/MM/yy")
                mcEndDate.SelectionRange.Start = CDate(strEndDate)
                mcEndDate.SelectionRange.End = CDate(strEndDate)
            End If
        End Set
    End Property

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Clearing bClickOK lets the caller tell a cancel from an OK. Setting DialogResult closes
        ' a form shown with ShowDialog.
        RefReturn.bClickOK = False
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            ' Exactly one mode is written. A failed check exits before anything in RefReturn
            ' changes, so the dialog stays open and RefReturn keeps its earlier values.
            If rdoPeriod.Checked Then
                ' Convert.ToInt32 rounds a fractional value to the nearest integer with ties to
                ' even, e.g. 2.5 becomes 2 and 3.5 becomes 4.
                Dim iPeriod As Integer = Convert.ToInt32(CtrlPeriod.Value)
                If iPeriod > CtrlPeriod.Maximum OrElse iPeriod < CtrlPeriod.Minimum Then
                    MsgBox("Invalid Period (Integer only between " & CtrlPeriod.Value.ToString("#,##0") & " to " & CtrlPeriod.Value.ToString("#,##0") & ")", MsgBoxStyle.Exclamation, "Alert Warning")
                    CtrlPeriod.Focus()
                    Exit Sub
                Else
                    RefReturn.Mode = wcReturnAnalysis.enumMode.Period
                    ' The same whole number goes to both PeriodTemp and Period.
                    RefReturn.PeriodTemp = Convert.ToInt32(CtrlPeriod.Value)
                    RefReturn.Period = Convert.ToInt32(CtrlPeriod.Value)
                End If
            ElseIf rdoBetween.Checked Then
                ' Only emptiness is checked here. A date typed in the shown dd/MM/yy form replaces
                ' the picked one; text that is no such date is ignored, as the setters ignore it.
                Dim dtTyped As Date
                If txtStartDate.Text <> RefReturn.ConvertShowDate(StartDate, "dd/MM/yy") AndAlso Date.TryParseExact(txtStartDate.Text, "d/M/yy", Nothing, Globalization.DateTimeStyles.None, dtTyped) Then StartDate = dtTyped.ToString("yyyy/MM/dd")
                If txtEndDate.Text <> RefReturn.ConvertShowDate(EndDate, "dd/MM/yy") AndAlso Date.TryParseExact(txtEndDate.Text, "d/M/yy", Nothing, Globalization.DateTimeStyles.None, dtTyped) Then EndDate = dtTyped.ToString("yyyy/MM/dd")
                ' Emptiness is judged on the text boxes. The setters fill them whenever a date is
                ' stored, so an empty box means that date was never set or the user cleared it.
                If txtStartDate.Text = "" Then
                    MsgBox("Please Select StartDate.", MsgBoxStyle.Exclamation, "Alert Warning")
                    txtStartDate.Focus()
                    Exit Sub
                ElseIf txtEndDate.Text = "" Then
                    MsgBox("Please Select EndDate.", MsgBoxStyle.Exclamation, "Alert Warning")
                    txtEndDate.Focus()
                    Exit Sub
                End If
                RefReturn.Mode = wcReturnAnalysis.enumMode.Between
                RefReturn.StartDate = StartDate
                RefReturn.EndDate = EndDate
                ' Period is reset to 0 in the date and intraday modes; only the period mode sets
                ' it from CtrlPeriod.
                RefReturn.Period = 0
            Else
                RefReturn.Mode = wcReturnAnalysis.enumMode.Intraday
                RefReturn.Period = 0
            End If
            ' Reached only after a mode has been stored. An exception inside the Try is discarded,
            ' so neither bClickOK nor DialogResult is set and the dialog stays open.
            RefReturn.bClickOK = True
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Catch ex As Exception

        End Try
    End Sub
    Private Sub txtInput_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.Return Then
            btnOK_Click(Me.btnOK, Nothing)
        End If
    End Sub
    Private Sub frmInput_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
            ' Both input areas start disabled, and only the one for the stored mode is enabled
            ' again below. Any mode other than Between or Period is treated as Intraday.
            pnlBetween.Enabled = False
            CtrlPeriod.Enabled = False
            CtrlPeriod.Minimum = dblPeriodMininum
            CtrlPeriod.Maximum = dblPeriodMaxinum
            ' The label follows the limits just applied, e.g. limits of 1 and 1000 show "(Integer
            ' only between 1 to 1,000)".
            lblPeriodLimit.Text = "(Integer only between " & CtrlPeriod.Minimum.ToString("#,##0") & " to " & CtrlPeriod.Maximum.ToString("#,##0") & ")"
            If RefReturn.Mode = wcReturnAnalysis.enumMode.Between Then
                rdoBetween.Checked = True
                pnlBetween.Enabled = True
                mcStartDate.Visible = False
                ' Stored dates are shown only when they are non-empty and parse as dates;
                ' otherwise the box and the calendar keep their designer state.
                If Not RefReturn.StartDate = "" Then
                    If IsDate(RefReturn.StartDate) Then
                        StartDate = CDate(RefReturn.StartDate).ToString("yyyy/MM/dd")
                        mcStartDate.SelectionRange.Start = CDate(StartDate)
                        mcStartDate.SelectionRange.End = CDate(StartDate)
                        mcStartDate.SelectionStart = CDate(StartDate)
                        mcStartDate.SelectionEnd = CDate(StartDate)
                        txtStartDate.Text = RefReturn.ConvertShowDate(StartDate, "dd/MM/yy")
                    End If
                End If
                If Not RefReturn.EndDate = "" Then
                    If IsDate(RefReturn.EndDate) Then
                        EndDate = CDate(RefReturn.EndDate).ToString("yyyy/MM/dd")
                        mcEndDate.SelectionRange.Start = CDate(EndDate)
                        mcEndDate.SelectionRange.End = CDate(EndDate)
                        mcEndDate.SelectionStart = CDate(EndDate)
                        mcEndDate.SelectionEnd = CDate(EndDate)
                        txtEndDate.Text = RefReturn.ConvertShowDate(EndDate, "dd/MM/yy")
                    End If
                End If
            ElseIf RefReturn.Mode = wcReturnAnalysis.enumMode.Period Then
                rdoPeriod.Checked = True
                CtrlPeriod.Enabled = True
            Else
                rdoIntraday.Checked = True
            End If
            ' Set in every mode, so the period control shows Period (2 unless changed through the
            ' property) even while it is disabled.
            CtrlPeriod.Value = Period

    End Sub
    Public Sub TestDebug()
        Dim i As Integer = 9
    End Sub
    Private Sub SetShowCalendarEndDate()
        Try
            ' Each call toggles the calendar: a visible one is hidden, and a hidden one is centred
            ' and shown.
            If mcEndDate.Visible = True Then
                mcEndDate.Visible = False
            Else
                ' Centres the calendar on the form. The divisions give Doubles that are rounded
                ' when stored in Top and Left, e.g. a form 400 high and a calendar 162 high give
                ' 200 - 81 = 119.
                mcEndDate.Top = (Me.Height / 2) - (mcEndDate.Height / 2)
                mcEndDate.Left = (Me.Width / 2) - (mcEndDate.Width / 2)
                mcEndDate.Visible = True
            End If
        Catch ex As Exception

        End Try
    End Sub
    Private Sub SetShowCalendarStartDate()
        Try
            If mcStartDate.Visible = True Then
                mcStartDate.Visible = False
            Else
                mcStartDate.Top = (Me.Height / 2) - (mcStartDate.Height / 2)
                mcStartDate.Left = (Me.Width / 2) - (mcStartDate.Width / 2)
                mcStartDate.Visible = True
            End If
        Catch ex As Exception

        End Try
    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Hiding the other calendar first keeps at most one calendar open, since both are placed
        ' at the centre of the form.
        mcEndDate.Visible = False
        SetShowCalendarStartDate()
    End Sub
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        mcStartDate.Visible = False
        SetShowCalendarEndDate()
    End Sub
    Private Sub mcStartDate_DateSelected(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DateRangeEventArgs) Handles mcStartDate.DateSelected
        Try
            ' The pick has already moved this calendar's selection, so IsValidStartEndDate
            ' compares the new start day with the end calendar's current selection. An accepted
            ' day goes through the StartDate setter. A rejected one is undone by restoring the
            ' calendar and the box from the stored StartDate.
            mcStartDate.Visible = False
            If IsValidStartEndDate() Then
                StartDate = mcStartDate.SelectionRange.Start.ToString("yyyy/MM/dd")
            Else
                If IsDate(StartDate) Then
                    mcStartDate.SelectionRange.Start = CDate(StartDate)
                    mcStartDate.SelectionRange.End = CDate(StartDate)
                    mcStartDate.SelectionStart = CDate(StartDate)
                    mcStartDate.SelectionEnd = CDate(StartDate)
                End If
                txtStartDate.Text = RefReturn.ConvertShowDate(StartDate, "dd/MM/yy")
            End If
        Catch ex As Exception

        End Try
    End Sub
    Private Sub mcEndDate_DateSelected(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DateRangeEventArgs) Handles mcEndDate.DateSelected
        Try
            ' Mirror of the start handler: the new end day is accepted only if the start
            ' calendar's selection is not after it.
            mcEndDate.Visible = False
            If IsValidStartEndDate() Then
                EndDate = mcEndDate.SelectionRange.Start.ToString("yyyy/MM/dd")
            Else
                If IsDate(EndDate) Then
                    mcEndDate.SelectionRange.Start = CDate(EndDate)
                    mcEndDate.SelectionRange.End = CDate(EndDate)
                    mcEndDate.SelectionStart = CDate(EndDate)
                    mcEndDate.SelectionEnd = CDate(EndDate)
                End If
                txtEndDate.Text = RefReturn.ConvertShowDate(EndDate, "dd/MM/yy")
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Formats a date string for display. With RefReturn.bIsBuddhist set and a non-empty format,
    ''' the given format is used only for output. The input is parsed with the invariant culture: as
    ''' yyyy-MM-dd HH:mm:ss when it holds a space, a colon and a dash, as yyyy-MM-dd when it holds a
    ''' dash and no space, and otherwise with the given format itself. The result is written with
    ''' the th-TH culture, whose default Thai Buddhist calendar makes years come out 543 higher.
    ''' Text that fails to parse is returned trimmed but otherwise unchanged.
    ''' </summary>
    Public Function FormatDateForDateTime(ByVal strTempDate As String, ByVal strFormat As String) As String
        Dim strOutput As String = ""
        Dim ParseDteValue As DateTime = New DateTime
        Dim strResult As String = ""
        Dim strDisplayFormat As String = ""
        Dim dtDate As DateTime
        Dim aryDate() As String = Nothing
        Dim strDate As String = ""
        Dim strTime As String = ""
        Try

            ' Nothing and blank input both yield an empty string.
            If strTempDate Is Nothing Then
                strTempDate = ""
            End If
            strTempDate = strTempDate.Trim

            If Not strTempDate = "" Then
                strOutput = strTempDate
                If RefReturn.bIsBuddhist Then
                    If Not strFormat = "" Then
                        strDisplayFormat = strFormat
                        If Not InStr(strTempDate, " ", CompareMethod.Text) <= 0 AndAlso Not InStr(strTempDate, ":", CompareMethod.Text) <= 0 AndAlso Not InStr(strTempDate, "-", CompareMethod.Text) <= 0 Then
                            strFormat = "yyyy-MM-dd HH:mm:ss"
                        ElseIf Not InStr(strTempDate, "-", CompareMethod.Text) <= 0 AndAlso InStr(strTempDate, " ", CompareMethod.Text) <= 0 Then
                            strFormat = "yyyy-MM-dd"
                        End If
                        ' Only the first two space-separated parts can survive, and the time part
                        ' is kept only when the parse format contains a space.
                        aryDate = Split(strTempDate, " ", -1, CompareMethod.Text)
                        strDate = aryDate(0).Trim
                        If InStr(strFormat, " ", CompareMethod.Text) > 0 Then
                            strTempDate = aryDate(0).Trim
                            If aryDate.Length >= 2 Then
                                strTime = aryDate(1).Trim
                                strTempDate = strTempDate & " " & strTime
                            End If
                        Else
                            strTempDate = aryDate(0).Trim
                        End If
                        Dim bParsed As Boolean = False
                        If DateTime.TryParseExact(strTempDate, strFormat, System.Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, dtDate) Then
                            If Not strDisplayFormat = "" Then
                                strOutput = dtDate.ToString(strDisplayFormat, New System.Globalization.CultureInfo("th-TH"))
                            Else
                                strOutput = dtDate.ToString
                            End If
                            bParsed = True
                        End If
                    End If
                Else
                    ' Without the Buddhist setting, CDate parses with the current culture and any
                    ' failure is rethrown below. With bIsBuddhist set and an empty format, the
                    ' trimmed input is returned as it is.
                    strOutput = CDate(strTempDate).ToString(strFormat)
                End If

            End If
        Catch ex As Exception
            ' Failures are rethrown with the function name prefixed to the message.
            Throw New Exception("Function FormatDateForDateTime " & ex.Message)
        End Try
        Return strOutput
    End Function
    Private Function IsValidStartEndDate() As Boolean
        Dim IsValid As Boolean = True
        Try
            ' Compares only the first selected day of each calendar, so equal days pass. The
            ' warning is shown here, so callers only need to undo the pick.
            If mcStartDate.SelectionRange.Start > mcEndDate.SelectionRange.Start Then
                MsgBox("Invalid Selection Range Date.", MsgBoxStyle.Exclamation, "Alert Warning")
                IsValid = False
            End If

        Catch ex As Exception

        End Try
        Return IsValid
    End Function
    Private Sub rdoBetween_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoBetween.CheckedChanged
        Try
            ' The date panel and the period control follow their radio buttons, so only the chosen
            ' mode's inputs can be edited.
            pnlBetween.Enabled = rdoBetween.Checked
        Catch ex As Exception

        End Try
    End Sub
    Private Sub rdoPeriod_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoPeriod.CheckedChanged
        Try
            CtrlPeriod.Enabled = rdoPeriod.Checked
        Catch ex As Exception

        End Try
    End Sub
    Private Sub txtStartDate_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtStartDate.KeyPress, txtEndDate.KeyPress
        Try
            ' Applies to both date boxes. Only digits, the slash and Backspace get through,
            ' matching the d/M/yy form that OK parses; every other key is swallowed.
            If Not Char.IsDigit(e.KeyChar) AndAlso Not e.KeyChar = "/"c AndAlso Not e.KeyChar = ChrW(Keys.Back) Then e.Handled = True
        Catch ex As Exception

        End Try
    End Sub
End Class
