''' <summary>
''' Copies the news control's filter settings into obj, builds pipe-delimited parameter strings from
''' them and formats date-range text. SetValueStrTemp reads every filter from the wcNews passed to
''' the constructor, updates Label_date and the frmOptionsNews radio buttons, and adjusts the date
''' range, so GetStrtemp and GetParam should run after it. SetSearch, SetLanguage and Setpage change
''' single fields between builds. Most methods swallow exceptions, so a failure leaves obj partly
''' updated.
''' </summary>
Public Class clsTopicNews
    ''' <summary>
    ''' obj is a structure, changed in place through this field. GetStrtemp and GetParam also leave
    ''' their result in obj.strTmp.
    ''' </summary>
    Public obj As strNews
    ''' <summary>
    ''' SetValueStrTemp replaces this with oNews.oPage. Only GetStrtemp sends it; GetParam sends
    ''' oNews.initLimitNewsForNewTab instead.
    ''' </summary>
    Private Page As String = "50"
    Private oNews As wcNews
    ''' <summary>
    ''' When SupportTfexOnly is set, no category is chosen and dictAllNewsCategory is not empty,
    ''' joins all its keys with commas (keys A and B give "A,B"). Otherwise returns oNews.Category.
    ''' </summary>
    Function InitialNewsCategory() As String
        Dim strcategory As String = ""
        Try
            If oNews.SupportTfexOnly AndAlso oNews.Category = "" AndAlso oNews.dictAllNewsCategory.Count > 0 Then
                For Each k As String In oNews.dictAllNewsCategory.Keys
                    strcategory &= k & ","
                Next
                If strcategory = "" Then
                    Return strcategory
                Else
                    Return strcategory.Substring(0, strcategory.Length - 1)
                End If
            Else
                Return oNews.Category
            End If
        Catch ex As Exception

        End Try
        Return strcategory
    End Function

    ''' <summary>
    ''' Sets Label_date according to obj.intWheredate: 0 shows the stored start and end dates, 2
    ''' shows the current date twice, and any other value shows the previous count and unit.
    ''' NormalizeFormatDate is used when CheckDisplayDate throws.
    ''' </summary>
    Sub SetDisplayHistoryNews()
        Try
            If obj.intWheredate = 0 Then
                Try
                    oNews.Label_date.Text = CheckDisplayDate(obj.strStartdate) & " - " & CheckDisplayDate(obj.strEnddate) & " (dd/mm/yy)"
                Catch ex As Exception
                    oNews.Label_date.Text = NormalizeFormatDate(obj.strStartdate) & " - " & NormalizeFormatDate(obj.strEnddate) & " (dd/mm/yy)"
                End Try

            ElseIf obj.intWheredate = 2 Then
                Try
                    oNews.Label_date.Text = CheckDisplayDate(oNews.CurrentDate) & " - " & CheckDisplayDate(oNews.CurrentDate) & " (dd/mm/yy)"
                Catch ex As Exception
                    oNews.Label_date.Text = NormalizeFormatDate(oNews.CurrentDate) & " - " & NormalizeFormatDate(oNews.CurrentDate) & " (dd/mm/yy)"
                End Try


            Else
                oNews.Label_date.Text = "Previous " & obj.strPrevnum & " " & SetPrevDate(obj.strPrevtype)
                ' This runs after the label text is built. The label therefore shows the old unit,
                ' while later builds send the first character of the options form's time combo.
                obj.strPrevtype = Mid(frmOptionsNews.ComboBox_time.Text, 1, 1)
            End If

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' oNews.SetIndexZone runs before any value is read from oNews.
    ''' </summary>
    Sub SetValueStrTemp()
        Try
            oNews.SetIndexZone()
            obj.strTmp = ""
            obj.strTopic = oNews.Topic
            obj.strSource = oNews.Source
            obj.strSector = oNews.Sector
            obj.strCategory = InitialNewsCategory()
            obj.strStartdate = oNews.StartDate
            obj.strEnddate = oNews.EndDate
            obj.strNewssource = oNews.NewsSource
            obj.intWheredate = oNews.WhereDate
            obj.strPrevtype = oNews.PrevTypeDate
            obj.strPrevnum = oNews.PrevNum
            obj.strLanguage = GetLang(oNews.Language)
            obj.intMultimedia = oNews.MultimediaType
            obj.intGdirect = oNews.CurrentPage
            obj.strFiltersymbol = oNews.FilterSymbol
            Page = oNews.oPage
            ' A newly active tab drops the source and sector filters and forces the language to
            ' "L".
            If oNews.bNewTabActive Then
                obj.strSource = ""
                obj.strSector = ""
                obj.strLanguage = GetLang(explLanguage.explAll)
            End If
            SetDisplayHistoryNews()
            ' Previous mode ends the range at oNews.CurrentDate, Current mode sets both start and
            ' end to that date, and any other mode takes the end from the options form's end
            ' picker. If CurrentDate does not parse, CDate throws and the remaining steps are
            ' skipped.
            If obj.intWheredate = wcNews.TypeDate.Previous Then
                obj.strEnddate = CDate(oNews.CurrentDate).ToString("yyyy-MM-dd")
                frmOptionsNews.RadioButton_date_previous.Checked = True
            ElseIf obj.intWheredate = wcNews.TypeDate.Current Then
                obj.strStartdate = CDate(oNews.CurrentDate).ToString("yyyy-MM-dd")
                obj.strEnddate = obj.strStartdate
                frmOptionsNews.RadioButton_date_Today.Checked = True
            Else
                obj.strEnddate = frmOptionsNews.DateTimePicker_end.Value.ToString("yyyy-MM-dd")
                frmOptionsNews.RadioButton_date_between.Checked = True
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Reorders an 8 to 10 character date split by "-" or "/" into yyyy-MM-dd, subtracting 543 from
    ''' years above 2500. A two-digit part above 12 is taken as the day and the other as the month.
    ''' For example, "15/03/2566" gives day 15, month 03 and year 2023, returning "2023-03-15".
    ''' </summary>
    Private Function NormalizeFormatDate(ByVal strDate As String) As String
        Dim strDay As String = ""
        Dim strMonth As String = ""
        Dim strYear As String = ""
        Dim toknonDate() As String = Nothing

        strDate = Trim(strDate)
        Try
            If strDate.Length > 10 OrElse strDate.Length < 8 Then
                Return strDate
            End If

            ' If neither separator is present, toknonDate stays Nothing, the Length check throws,
            ' and the trimmed input is returned.
            If InStr(strDate, "-") <> 0 Then
                toknonDate = strDate.Split(CChar("-"))
            ElseIf InStr(strDate, "/") <> 0 Then
                toknonDate = strDate.Split(CChar("/"))
            End If
            If toknonDate.Length = 3 Then
                For i As Integer = 0 To toknonDate.Length - 1
                    Try

                        If toknonDate(i).Length = 1 Then
                            toknonDate(i) = "0" & toknonDate(i)
                        End If

                        If toknonDate(i).Length = 4 Then
                            If CDbl(toknonDate(i)) > 2500 Then
                                strYear = CDbl(toknonDate(i)) - 543
                            Else
                                strYear = toknonDate(i)
                            End If
                        ElseIf toknonDate(i).Length = 2 Then
                            If CInt(toknonDate(i)) > 12 Then
                                strDay = toknonDate(i)
                            Else

                                If strDay = "" AndAlso strMonth <> "" Then
                                    strDay = toknonDate(i)
                                ElseIf strMonth = "" AndAlso strDay <> "" Then
                                    strMonth = toknonDate(i)
                                ElseIf strDay = "" AndAlso strMonth = "" Then
                                    ' When neither day nor month is known yet, a following
                                    ' two-digit token above 12 makes this token the month and that
                                    ' one the day. For example, "03/15/2023" gives month 03 and
                                    ' day 15.
                                    Try
                                        If toknonDate(i + 1).Length = 2 AndAlso CInt(toknonDate(i + 1)) > 12 Then
                                            strDay = toknonDate(i + 1)
                                            strMonth = toknonDate(i)

                                        End If
                                    Catch ex As Exception
                                        strDay = toknonDate(i)
                                        strMonth = toknonDate(i - 1)
                                    End Try
                                    If strDay <> "" AndAlso strMonth <> "" AndAlso strYear <> "" Then
                                        Return strYear & "-" & strMonth & "-" & strDay
                                    End If
                                End If
                            End If
                        End If
                    Catch ex As Exception

                    End Try
                Next
            End If
        Catch ex As Exception

        End Try

        If strDay <> "" AndAlso strMonth <> "" AndAlso strYear <> "" Then
            Return strYear & "-" & strMonth & "-" & strDay
        End If
        ' Day and month were both 12 or less, so neither was placed; the first token is taken as
        ' the day. For example, "3/4/2023" is padded to 03 and 04 and gives "2023-04-03".
        If strYear <> "" AndAlso strDay = "" AndAlso strMonth = "" Then
            Try
                strDay = toknonDate(0)
                strMonth = toknonDate(1)
                Return strYear & "-" & strMonth & "-" & strDay
            Catch ex As Exception
                Return strDate
            End Try
        End If


        Return strDate
    End Function

    ''' <summary>
    ''' Maps H, D or M to a plural unit label and anything else to an empty string. No return type
    ''' is declared, so it returns Object.
    ''' </summary>
    Private Function SetPrevDate(ByVal Str As String)
        Dim strtmp As String = ""
        If Str = "H" Then
            strtmp = "Hour(s)"
        ElseIf Str = "D" Then
            strtmp = "Day(s)"
        ElseIf Str = "M" Then
            strtmp = "Month(s)"
        End If
        Return strtmp
    End Function
    ''' <summary>
    ''' Joins the obj fields in a fixed order: topic, source, category, sector, start, end, news
    ''' source, date mode, previous unit and count, language, multimedia, page number, symbol and
    ''' Page. It then adds an empty field and oNews.strLimitData.
    ''' </summary>
    Function GetStrtemp()
        Try
            obj.strTmp = ""
            obj.strTmp = obj.strTopic & "|" & obj.strSource & "|" & obj.strCategory
            obj.strTmp = obj.strTmp & "|" & obj.strSector & "|" & obj.strStartdate & "|" & obj.strEnddate
            obj.strTmp = obj.strTmp & "|" & obj.strNewssource & "|" & obj.intWheredate & "|" & obj.strPrevtype
            obj.strTmp = obj.strTmp & "|" & obj.strPrevnum & "|" & obj.strLanguage & "|" & obj.intMultimedia
            obj.strTmp = obj.strTmp & "|" & obj.intGdirect & "|" & obj.strFiltersymbol & "|" & Page & "||" & oNews.strLimitData

        Catch ex As Exception

        End Try
        Return obj.strTmp
    End Function
    ''' <summary>
    ''' Uses the same layout as GetStrtemp, except that fields 3 and 4 hold a zone and an index list
    ''' taken from the active page ID.
    ''' </summary>
    Function GetParam()
        Dim strTmpIndex As String
        Dim strZone As String
        Try
            obj.strTmp = ""

            strZone = ""
            strTmpIndex = ""
            If oNews.PageActive.ID <> "" AndAlso IsNumeric(oNews.PageActive.ID) Then

                strTmpIndex = obj.strSector
                strZone = oNews.PageActive.ID
                ' Quotes each comma-separated ID unless a quote is already present, so 12 becomes
                ' '12'.
                If InStr(strZone, "'", CompareMethod.Text) <= 0 Then
                    strZone = "'" & strZone.Replace(",", "','") & "'"
                End If
            Else

                ' For a non-numeric ID, the zone stays empty and the index list comes from
                ' dictIndustry. Each entry is quoted with every occurrence of strSectorPreFix
                ' removed, so prefix "S_" turns S_A and S_B into 'A','B'. An ID not in the
                ' dictionary leaves both empty.
                strTmpIndex = ""
                strZone = ""
                If dictIndustry.ContainsKey(oNews.PageActive.ID) Then
                    For Each s As String In dictIndustry(oNews.PageActive.ID)
                        If strSectorPreFix = "" Then
                            strTmpIndex &= "'" & s & "',"
                        Else
                            strTmpIndex &= "'" & s.Replace(strSectorPreFix, "") & "',"
                        End If

                    Next
                    If strTmpIndex <> "" Then
                        strTmpIndex = strTmpIndex.Substring(0, strTmpIndex.Length - 1)
                    End If
                End If
            End If
            obj.strTmp = obj.strTopic & "|" & obj.strSource & "|" & strZone
            obj.strTmp = obj.strTmp & "|" & strTmpIndex & "|" & obj.strStartdate & "|" & obj.strEnddate
            obj.strTmp = obj.strTmp & "|" & obj.strNewssource & "|" & obj.intWheredate & "|" & obj.strPrevtype
            obj.strTmp = obj.strTmp & "|" & obj.strPrevnum & "|" & obj.strLanguage & "|" & obj.intMultimedia
            obj.strTmp = obj.strTmp & "|" & obj.intGdirect & "|" & obj.strFiltersymbol & "|" & oNews.initLimitNewsForNewTab & "||" & oNews.strLimitData

        Catch ex As Exception

        End Try
        Return obj.strTmp
    End Function
    ''' <summary>
    ''' Builds the date-range text as SetDisplayHistoryNews does, but formats dates with Format and
    ''' "dd/MM/yy". It does not change the label or obj.strPrevtype.
    ''' </summary>
    Function GetTextDateTme() As String
        Dim strTmp As String
        If obj.intWheredate = 0 Then
            Try
                strTmp = Format(CDate(obj.strStartdate), "dd/MM/yy") & " - " & Format(CDate(obj.strEnddate), "dd/MM/yy") & " (dd/mm/yy)"
            Catch ex As Exception
                strTmp = NormalizeFormatDate(obj.strStartdate) & " - " & NormalizeFormatDate(obj.strEnddate) & " (dd/mm/yy)"
            End Try
        ElseIf obj.intWheredate = 2 Then
            Try
                strTmp = Format(CDate(oNews.CurrentDate), "dd/MM/yy") & " - " & Format(CDate(oNews.CurrentDate), "dd/MM/yy") & " (dd/mm/yy)"
            Catch ex As Exception
                strTmp = NormalizeFormatDate(oNews.CurrentDate) & " - " & NormalizeFormatDate(oNews.CurrentDate) & " (dd/mm/yy)"
            End Try
        Else
            strTmp = "Previous " & obj.strPrevnum & " " & SetPrevDate(obj.strPrevtype)
        End If
        Return strTmp
    End Function
    ''' <summary>
    ''' The trimmed search text goes to obj.strTopic in upper case and to oNews.Topic as typed.
    ''' There is no Try block here, so exceptions reach the caller.
    ''' </summary>
    Sub SetSearch()
        obj.strTopic = Trim(oNews.TextBox_search.Text).ToUpper
        oNews.Topic = Trim(oNews.TextBox_search.Text)
        ' The placeholder "Symbol" or a blank box means no symbol filter, and the placeholder is
        ' written back into the box.
        If Trim(oNews.Box_searchsymbol.Text) = "Symbol" OrElse Trim(oNews.Box_searchsymbol.Text) = "" Then
            obj.strFiltersymbol = ""
            oNews.FilterSymbol = ""
            oNews.Box_searchsymbol.Text = "Symbol"
        Else
            obj.strFiltersymbol = Trim(oNews.Box_searchsymbol.Text)
            oNews.FilterSymbol = Trim(oNews.Box_searchsymbol.Text)

        End If
        oNews.SetFixBugSearchNews()

        SetDisplayHistoryNews()
    End Sub

    Sub SetLanguage()
        obj.strLanguage = GetLang(oNews.Language)
    End Sub
    Sub Setpage(ByVal page As Integer)
        obj.intGdirect = page
    End Sub
    ''' <summary>
    ''' Maps explAll, explEng and explTh to L, E and T; any other value gives an empty string.
    ''' </summary>
    Private Function GetLang(ByVal lang As Integer) As String
        Dim strTmp As String = ""

        If lang = explLanguage.explAll Then
            strTmp = "L"
        ElseIf lang = explLanguage.explEng Then
            strTmp = "E"
        ElseIf lang = explLanguage.explTh Then
            strTmp = "T"
        End If
        Return strTmp
    End Function
    ''' <summary>
    ''' Every other method reads this reference, so news must not be Nothing.
    ''' </summary>
    Public Sub New(ByRef news As wcNews)
        oNews = news
    End Sub


    Public Structure strNews
        Public strTmp As String
        Public strTopic As String
        Public strSource As String
        Public strSector As String
        Public strCategory As String
        Public strStartdate As String
        Public strEnddate As String
        Public strNewssource As String
        Public intWheredate As Integer
        Public strPrevtype As String
        Public strLanguage As String
        Public strPrevnum As String
        Public intMultimedia As Integer
        Public intGdirect As Integer
        Public strFiltersymbol As String
    End Structure

End Class
