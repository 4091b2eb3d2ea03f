''' <summary>
''' Keeps a flat list of category records (Thai and English names, an ID, a parent ID and a selected
''' flag) and mirrors it into a two-level checkbox TreeView. Add derives each child's parent ID from
''' its own ID, and AddToTreeview attaches each child to the most recently added root, so records
''' must be added with every parent before its children. Checkbox states flow into the Selected
''' flags through NodeCheckOK and CheckStartValueProperty, and ClearArr resets them. Selected IDs
''' travel as quoted comma-separated strings, which NodeCheckOK and GetStrArr build and
''' CheckShowTreeviewSource and CheckStartValueProperty search. Because Data is a structure, each
''' method that changes a record stores the modified copy back into the list.
''' </summary>
Public Class clsNode
    ''' <summary>
    ''' Holds boxed Data values in insertion order, which AddToTreeview relies on to place children
    ''' under their roots.
    ''' </summary>
    Private mArray As New ArrayList
    Private Structure Data
        Public ThaiName As String
        Public EngName As String
        Public SymbolName As String
        Public StringID As String
        Public StringIDParent As String
        Public Selected As Boolean
    End Structure

    Public Function ClearArr()
        Dim Obj As New Data
        Dim i As Integer
        For i = 0 To mArray.Count - 1
            Obj = CType(mArray.Item(i), Data)
            If Obj.Selected Then
                Obj.Selected = False
                ' Obj is an unboxed copy, so the cleared flag only takes effect once the copy is
                ' written back at index i.
                mArray.Item(i) = Obj
            End If
        Next
        Obj = Nothing
        Return ""
    End Function

    ''' <summary>
    ''' Linear search by ID that returns the Thai name of the first match, or an empty string when
    ''' no record matches.
    ''' </summary>
    Public Function CheckSource(ByVal source As String) As String
        Dim Obj As New Data
        Dim i As Integer
        For i = 0 To mArray.Count - 1
            Obj = CType(mArray.Item(i), Data)
            If Obj.StringID = source Then
                Return Obj.ThaiName
            End If
        Next
        Obj = Nothing
        Return ""
    End Function

    Public Sub Add(ByVal ThaiName As String, ByVal EngName As String, ByVal StringID As String, ByVal StringIDParent As String, Optional ByVal SymbolName As String = "")
        Dim i As Integer
        Dim Obj As New Data
        Try
            Obj.ThaiName = ThaiName
            Obj.EngName = EngName
            Obj.StringID = StringID
            Obj.SymbolName = SymbolName
            ' Any non-empty parent argument is ignored apart from marking a child; the parent ID
            ' is the child ID rounded down to a multiple of 100, e.g. "1234" gives 1234 \ 100 =
            ' 12, then 12 * 100 = 1200, stored as "1200". A non-numeric ID throws, so the message
            ' box appears and the record is not added.
            If StringIDParent <> "" Then
                i = CType(StringID, Long) \ 100
                i = i * 100
                Obj.StringIDParent = CType(i, String)
            Else
                Obj.StringIDParent = StringIDParent
            End If
            mArray.Add(Obj)
        Catch ex As Exception
            MsgBox("Sub Add Have Error" & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Used when a node is toggled: children of Key take node's checked state, and unchecking a
    ''' child record also unchecks its parent node.
    ''' </summary>
    Public Sub ArrCategory(ByVal Key As String, ByVal Checked As Boolean, ByRef node As TreeNode)
        Dim i As Integer
        Dim Obj As New Data
        Try
            For i = 0 To mArray.Count - 1
                Obj = CType(mArray.Item(i), Data)
                If Obj.StringIDParent = Key Then
                    node.Nodes(Obj.StringID).Checked = node.Checked
                ElseIf Obj.StringID = Key AndAlso Checked = False AndAlso Obj.StringIDParent <> "" Then
                    node.Parent.Checked = False
                End If
            Next
            Obj = Nothing
        Catch ex As Exception
            MsgBox("Sub ArrCategory Have Error" & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the tree from scratch, using Thai names for Language.Thai and English names
    ''' otherwise.
    ''' </summary>
    Public Sub AddToTreeview(ByRef treeview As TreeView, ByVal Lang As Language, Optional ByVal FilterCategory As List(Of String) = Nothing)
        Dim i As Integer
        Dim Obj As New Data
        Dim strID As String
        Dim strName As String
        Dim node As TreeNode
        Try
            treeview.Nodes.Clear()
            node = Nothing
            strName = ""
            strID = ""
            i = 0
            For i = 0 To mArray.Count - 1
                Obj = CType(mArray.Item(i), Data)

                If Lang = Language.Thai Then
                    strName = Obj.ThaiName
                Else
                    strName = Obj.EngName
                End If
                strID = Obj.StringID
                ' Roots go to the top level and are remembered in node; each later child is added
                ' under that last root, so a child appearing before any root leaves node as
                ' Nothing and the loop ends in the catch.
                If Obj.StringIDParent = "" Then
                    node = treeview.Nodes.Add(strID, strName)
                    ' IDs listed in FilterCategory stay in the tree but are shown struck out, grey
                    ' and with "(Optional)" appended to the text.
                    If FilterCategory IsNot Nothing Then
                        If FilterCategory.Contains(strID) = True Then
                            node.NodeFont = New Drawing.Font(treeview.Font.Name, treeview.Font.Size, Drawing.FontStyle.Strikeout)
                            node.ForeColor = Drawing.Color.DimGray
                            node.Text = node.Text & "(Optional)"
                        End If
                    End If
                Else
                    node.Nodes.Add(strID, strName)
                    If FilterCategory IsNot Nothing Then
                        If FilterCategory.Contains(strID) = True Then
                            node.Nodes(strID).NodeFont = New Drawing.Font(treeview.Font.Name, treeview.Font.Size, Drawing.FontStyle.Strikeout)
                            node.Nodes(strID).ForeColor = Drawing.Color.DimGray
                            node.Nodes(strID).Text = node.Nodes(strID).Text & "(Optional)"
                        End If
                    End If
                End If

            Next
            Obj = Nothing
        Catch ex As Exception
            MsgBox("Sub AddToTreeview Have Error" & ex.Message)
        End Try
    End Sub

    Public Function NodeCheckOK(ByRef treeview As TreeView) As String
        Dim i As Integer
        Dim HaveStringFlag As String = ""
        Dim Obj As New Data
        For i = 0 To mArray.Count - 1
            Obj = CType(mArray.Item(i), Data)
            ' Roots are found at the top level and children under their parent's key; a record
            ' whose node is missing is treated as unselected.
            If Obj.StringIDParent = "" Then
                If treeview.Nodes.ContainsKey(Obj.StringID) Then
                    If treeview.Nodes(Obj.StringID).Checked Then
                        Obj.Selected = True
                    Else
                        Obj.Selected = False
                    End If
                Else
                    Obj.Selected = False
                End If
            Else
                If treeview.Nodes.ContainsKey(Obj.StringIDParent) Then
                    If treeview.Nodes(Obj.StringIDParent).Nodes.ContainsKey(Obj.StringID) Then
                        If treeview.Nodes(Obj.StringIDParent).Nodes(Obj.StringID).Checked Then
                            Obj.Selected = True
                        Else
                            Obj.Selected = False
                        End If
                    Else
                        Obj.Selected = False
                    End If
                Else
                    Obj.Selected = False
                End If
            End If
            mArray.Item(i) = Obj
            ' Builds the quoted list of selected IDs, e.g. "100" and "105" selected gives
            ' "'100','105'", or an empty string when nothing is checked.
            If HaveStringFlag = "" AndAlso Obj.Selected Then
                HaveStringFlag = "'" & Obj.StringID & "'"
            ElseIf HaveStringFlag <> "" AndAlso Obj.Selected Then
                HaveStringFlag = HaveStringFlag & ",'" & Obj.StringID & "'"
            End If
            Obj = Nothing
        Next
        Return HaveStringFlag
    End Function

    ''' <summary>
    ''' Returns True when no record is selected, including when the list is empty.
    ''' </summary>
    Public Function CheckAllRadioButton() As Boolean
        Dim i As Integer
        Dim Obj As New Data
        For i = 0 To mArray.Count - 1
            Obj = mArray.Item(i)
            If Obj.Selected = True Then
                Return False
            End If
        Next
        Obj = Nothing
        Return True
    End Function

    Public Sub CheckShowTreeviewSource(ByRef treeview As TreeView, ByVal strTemp As String)
        Dim Obj As New Data
        Dim i As Integer
        Try
            ' Removes every node whose quoted ID is absent from strTemp; quoting keeps "10" from
            ' matching inside "'100'". Removing a root also removes its children, so their later
            ' lookups are skipped by the parent ContainsKey check. A missing root node throws, and
            ' the empty catch ends the loop without processing later records.
            For i = 0 To mArray.Count - 1
                Obj = mArray.Item(i)
                If Obj.StringIDParent = "" Then
                    If InStr(strTemp, "'" & Obj.StringID & "'") = 0 Then
                        treeview.Nodes(Obj.StringID).Remove()
                    End If
                Else
                    If InStr(strTemp, "'" & Obj.StringID & "'") = 0 AndAlso treeview.Nodes.ContainsKey(Obj.StringIDParent) Then
                        treeview.Nodes(Obj.StringIDParent).Nodes(Obj.StringID).Remove()
                    End If
                End If
                mArray.Item(i) = Obj
            Next
        Catch ex As Exception

        End Try

    End Sub

    Public Sub CheckStartValueProperty(ByRef treeview As TreeView, ByVal strTemp As String)
        Dim i As Integer
        Dim Obj As New Data
        Try
            ' An empty strTemp turns checkboxes off entirely and leaves the Selected flags
            ' unchanged.
            If strTemp <> "" Then
                treeview.CheckBoxes = True
                For i = 0 To mArray.Count - 1
                    Obj = CType(mArray.Item(i), Data)
                    ' Check state and Selected follow whether the quoted ID occurs in strTemp;
                    ' records whose root node is absent keep their previous flag.
                    If Obj.StringIDParent = "" Then
                        If treeview.Nodes.ContainsKey(Obj.StringID) Then
                            If InStr(strTemp, "'" & Obj.StringID & "'") > 0 Then
                                treeview.Nodes(Obj.StringID).Checked = True
                                Obj.Selected = True
                            Else
                                treeview.Nodes(Obj.StringID).Checked = False
                                Obj.Selected = False
                            End If
                        End If
                    Else
                        If treeview.Nodes.ContainsKey(Obj.StringIDParent) Then
                            If InStr(strTemp, "'" & Obj.StringID & "'") > 0 Then
                                treeview.Nodes(Obj.StringIDParent).Nodes(Obj.StringID).Checked = True
                                Obj.Selected = True
                            Else
                                treeview.Nodes(Obj.StringIDParent).Nodes(Obj.StringID).Checked = False
                                Obj.Selected = False
                            End If
                        End If
                    End If
                    mArray.Item(i) = Obj
                Next
            Else
                treeview.CheckBoxes = False
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Reverse lookup from a displayed name to its ID: Eng and ThaiEng compare English names, any
    ''' other language compares Thai names; the first match wins and no match gives an empty string.
    ''' </summary>
    Public Function GetStrSector(ByVal str As String, ByVal lan As Language)
        Dim i As Integer
        Dim Obj As New Data
        Dim Temp As String = ""
        For i = 0 To mArray.Count - 1
            Obj = CType(mArray.Item(i), Data)
            If lan = Language.Eng OrElse lan = Language.ThaiEng Then
                If Obj.EngName = str Then
                    Temp = Obj.StringID
                    Exit For
                End If
            Else
                If Obj.ThaiName = str Then
                    Temp = Obj.StringID
                    Exit For
                End If
            End If
        Next
        Return Temp
    End Function

    Public Function GetStrArr()
        Dim i As Integer
        Dim Temp As String = ""
        Dim Obj As New Data
        Try
            ' Produces the same quoted list format as NodeCheckOK but from the stored flags,
            ' appending a comma after each ID and then dropping the final one, e.g. "'100','105',"
            ' becomes "'100','105'".
            For i = 0 To mArray.Count - 1
                Obj = mArray.Item(i)
                If Obj.Selected = True Then
                    Temp = Temp & "'" & Obj.StringID & "',"
                End If
            Next
            If Temp <> "" Then
                Temp = Temp.Remove(Temp.Length - 1, 1)
            End If
            Return Temp
        Catch ex As Exception
            MsgBox("Function GetStrArr have Error" & ex.Message)
            Return ""
        End Try

    End Function
End Class
