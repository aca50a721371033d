' Shared helpers for the program's forms. SetDomain_Host reads the selected tree node and,
' depending on the resource kind, splits its text and name into the domain and host kept on
' GObj_DataHandler. The other routines validate file and server names (IsValidServerName relies on
' Occurs), filter key presses, remove report entries from a tree or grid by name, check or find
' list items, and fill a ScheduleInfo with defaults before testing that the scheduling component
' can be created. The validation functions return False through the default Boolean value whenever
' they exit early.
Partial Module mGlob


    Public Sub SetDomain_Host(ByRef ATree As TreeView, ByRef AStr_Resource As String)

        ' Any runtime error, such as a missing SelectedNode or Parent, skips the remaining
        ' assignments and is only logged.
        On Error GoTo Err_Renamed

        ' Check whether the Node is Nothing
        If ATree Is Nothing Then
            Exit Sub
        End If

        With ATree
            Select Case AStr_Resource
                Case "Registrys"
                    ' These defaults stand unless the node matches one of the two image keys
                    ' below.
                    GObj_DataHandler.GStr_Domain = .SelectedNode.Text
                    GObj_DataHandler.gstr_host = ""
                    If .SelectedNode.Name = "" And .SelectedNode.ImageKey = "computers" Then
                        GObj_DataHandler.GStr_Domain = .SelectedNode.Text
                        GObj_DataHandler.gstr_host = ""
                    ElseIf .SelectedNode.ImageKey = "greencomputer" Then
                        ' The host is the part after the first backslash of the node text, so
                        ' "CORP\PC01" gives "PC01"; text without a backslash is used whole.
                        GObj_DataHandler.gstr_host = IIf(InStr(.SelectedNode.Text, "\") = 0, .SelectedNode.Text, Mid(.SelectedNode.Text, InStr(.SelectedNode.Text, "\") + 1))
                        ' The domain is taken from the node Name, skipping its first character and
                        ' stopping before the first backslash, so "xCORP\PC01" gives Mid(Name, 2,
                        ' 6 - 2) = "CORP". A Name without a backslash gives a negative length and
                        ' goes to the error handler.
                        GObj_DataHandler.GStr_Domain = Mid(.SelectedNode.Name, 2, InStr(.SelectedNode.Name, "\") - 2)
                    End If
                Case "Domains", "NetworkConfigurations", "OSInfos", "PrinterInfos", "HardwareInfos", "IEConfigurations", "DisplayConfigurations", "ComputerStatusInfos", "EnvironmentInfos"
                    GObj_DataHandler.GStr_Domain = .SelectedNode.Text
                    GObj_DataHandler.gstr_host = ""

                Case "Policies"
                    ' The parent node supplies the domain and the selected node the host; a root
                    ' node has no parent, so this branch ends in the error handler.
                    GObj_DataHandler.GStr_Domain = .SelectedNode.Parent.Text
                    GObj_DataHandler.gstr_host = .SelectedNode.Text
                Case "Users"
                    ' On a root node, both values keep whatever they held before.
                    If .SelectedNode.Parent IsNot Nothing Then
                        GObj_DataHandler.GStr_Domain = .SelectedNode.Parent.Text
                        GObj_DataHandler.gstr_host = .SelectedNode.Text
                    End If
                Case Else
                    ' Unlisted resource kinds treat the node as a host, using the same backslash
                    ' split, and clear the domain.
                    GObj_DataHandler.gstr_host = IIf(InStr(.SelectedNode.Text, "\") = 0, .SelectedNode.Text, Mid(.SelectedNode.Text, InStr(.SelectedNode.Text, "\") + 1))
                    GObj_DataHandler.GStr_Domain = ""
            End Select
        End With
        Exit Sub
Err_Renamed:
        WriteToLog((Err.Number), (Err.Description), "mGlob", "SetDomain_Host")
    End Sub

    '----------------------------------------------------------------------------------------
    ' Procedure Name:Occurs
    ' Purpose       :This Function counts the occurrence of a sub string in a given string.
    '                   
    ' Inputs        :Source string and the sub string to search for.
    ' Returns       :
    ' Date          : 6 Feb 2006
    ' Notes         :
    '----------------------------------------------------------------------------------------
    Public Function Occurs(ByVal AStr_Source As String, ByVal AStr_Search As String) As Short

        Dim Int_pos As Short
        Dim Int_Occur As Short

        Do
            ' The first search starts at 1 because Int_pos begins at 0. Each later search starts
            ' one character past the previous hit, so overlapping matches count too: "aa" in "aaa"
            ' is found at 1 and 2.
            Int_pos = InStr(Int_pos + 1, AStr_Source, AStr_Search)
            ' The final failed search is also counted, which is why one is subtracted afterwards;
            ' "a\b\c" with "\" hits at 2 and 4 and then gets 0, so the count is 3 and the result
            ' 2.
            Int_Occur = Int_Occur + 1
        Loop While Int_pos <> 0

        Occurs = Int_Occur - 1
    End Function

    Public Function IsValidFileName(ByRef strFileName As String) As Boolean

        Dim blnFlag As Boolean

        ' An empty name returns False, the default value.
        If Len(strFileName) = 0 Then
            Exit Function
        End If

        If InStr(strFileName, "\") <> 0 Then
            Exit Function
        End If
        If InStr(strFileName, "/") <> 0 Then
            Exit Function
        End If

        If InStr(strFileName, ":") <> 0 Then
            Exit Function
        End If

        If InStr(strFileName, "*") <> 0 Then
            Exit Function
        End If

        If InStr(strFileName, "?") <> 0 Then
            Exit Function
        End If

        If InStr(strFileName, Chr(34)) <> 0 Then
            Exit Function
        End If

        If InStr(strFileName, "<") <> 0 Then
            Exit Function
        End If

        If InStr(strFileName, ">") <> 0 Then
            Exit Function
        End If

        If InStr(strFileName, "|") <> 0 Then
            Exit Function
        End If
        ' This is reached only when none of the nine characters \ / : * ? " < > | is present.
        blnFlag = True

        IsValidFileName = blnFlag
    End Function

    Public Function IsValidServerName(ByVal AStr_ServerName As String) As Boolean
        Dim bln_Flag As Boolean
        Dim Ashort_SearchBackSlash As Short
        Dim Ashort_SearchForwardSlash As Short
        Dim AShort_pos As Short

        AStr_ServerName = Trim(AStr_ServerName)
        If Len(AStr_ServerName) = 0 Then
            Exit Function
        End If

        ' Up to two backslashes, as in "\\SERVER", are accepted, but any forward slash rejects the
        ' name.
        Ashort_SearchBackSlash = Occurs(AStr_ServerName, "\")
        Ashort_SearchForwardSlash = Occurs(AStr_ServerName, "/")
        If Ashort_SearchBackSlash > 2 Or Ashort_SearchForwardSlash > 0 Then
            Exit Function
        Else
            ' Only the first backslash is tested: "SERVER\" has it at 7, equal to the length, and
            ' is rejected, while "\\SERVER" has it at 1 and passes.
            AShort_pos = InStr(AStr_ServerName, "\")
            If AShort_pos = Len(AStr_ServerName) Then
                Exit Function
            End If
            bln_Flag = True
        End If
        IsValidServerName = bln_Flag
    End Function


    Public Function IgnoreKeyboardInputForNodeSelection(ByRef KeyCode As Short) As Boolean

        Dim blnValue As Boolean

        ' Key codes 13 (Enter) and 32 (Space) return False, meaning they are not ignored; every
        ' other key returns True.
        Select Case KeyCode
            Case 13, 32
                blnValue = False
            Case Else
                blnValue = True
        End Select
        Return blnValue
    End Function


    Public Sub RemoveReportFromTree(ByRef TreeView As Object, ByRef strReportName As String)

        Dim iNum As Short
        Dim strText As String
        With TreeView
            ' After a removal the scan restarts at index 0, because later nodes shift down. Every
            ' top-level node whose text matches exactly (case-sensitive) is removed; child nodes
            ' are not searched.
            While iNum <= .Nodes.Count() - 1
                strText = .Nodes(iNum).Text
                If strText = strReportName Then
                    .Nodes.Remove(iNum)
                    iNum = 0
                Else
                    iNum = iNum + 1
                End If
            End While
        End With
    End Sub

    Public Sub RemoveReportFromGrid(ByRef Grd As Object, ByRef strReportName As String)

        Dim iNum As Short
        With Grd
            ' Row 0 is never compared, and only column 0 is matched. The scan restarts at row 1
            ' after each removal, because later rows shift up.
            iNum = 1
            While iNum < .Rows
                If (.TextMatrix(iNum, 0) = strReportName) Then
                    .RemoveItem(iNum)
                    iNum = 1
                Else
                    iNum = iNum + 1
                End If
            End While
        End With
    End Sub

    '----------------------------------------------------------------------------------------
    ' Procedure Name:SetSelected
    ' Purpose       :Select or deselects all items in a list box.
    '                   
    ' Inputs        :Listbox whose items are to be selected or unselected.
    '                 Boolean variable stating whether to select or unselect
    ' Returns       :
    ' Date          : 6 Feb 2006
    ' Notes         :
    '----------------------------------------------------------------------------------------
    Public Sub SetSelected(ByRef ListBox As Object, ByRef blnSelect As Boolean)

        Dim intListIndex As Short

        ' An empty list gives 0 To -1, so the loop does not run.
        For intListIndex = 0 To CShort(ListBox.Items.Count() - 1)
            ListBox.SetItemChecked(intListIndex, blnSelect)
        Next intListIndex
    End Sub

    Public Function IsItemPresentInList(ByRef SourceControl As Object, ByVal strItem As String, Optional ByRef varIndex As Object = Nothing) As Boolean

        Dim blnFlag As Boolean
        Dim shtIndex As Short

        blnFlag = True
        ' Items are compared case-insensitively via UCase, and the first match wins.
        For shtIndex = 0 To CShort(SourceControl.Items.Count() - 1)
            If UCase(SourceControl.Items(shtIndex).ToString()) = UCase(strItem) Then
                ' The index is written back only when the caller passed a non-Nothing varIndex.
                If Not IsNothing(varIndex) Then
                    varIndex = shtIndex
                End If
                IsItemPresentInList = blnFlag
                Exit Function
            End If
        Next shtIndex

        blnFlag = False
        IsItemPresentInList = blnFlag
    End Function


    Public Function GetDefaultSchedule(ByRef ATaskInfo As ScheduleInfo) As Boolean

        ' Failures while filling defaults are passed over; the only error that is checked is the
        ' one from CreateObject.
        On Error Resume Next

        Dim Int_count As Short
        Dim obj_schedule As Object
        Dim var_months As Object
        Dim int_Month As Short

        ' A Nothing argument returns False without touching anything.
        If ATaskInfo Is Nothing Then
            Exit Function
        End If

        With ATaskInfo
            .m_strRunAs = Environ("USERDOMAIN") & "\" & Environ("USERNAME")
            ' The start time is set 300 seconds, that is five minutes, after the current time.
            .m_strStartTime = DateAdd(DateInterval.Second, 300, Now)
            .m_strStartDate = FormatDateTime(Today, DateFormat.GeneralDate)
            .m_blnEndDate = False
            .m_blnRepeat = False
            .m_varMonthsSel = ""
            .m_lScheduleType = 0

            ' Set the month names
            var_months = GetMonthNames()

            ' All twelve months are selected by default.
            If Not IsNothing(var_months) Then
                ' UBound gives the last index, so the loop includes it. The upper-cased names are
                ' joined with " | " and no separator after the last, so names a and b give "A |
                ' B".
                int_Month = UBound(var_months)
                For Int_count = 0 To int_Month
                    .m_varMonthsSel = .m_varMonthsSel & UCase(var_months(Int_count))
                    If Int_count < int_Month Then
                        .m_varMonthsSel = .m_varMonthsSel & " | "
                    End If
                Next
            End If
            .m_strPassword = "."
        End With

        ' Reset the error hadling.
        Err.Clear()

        ' Create the schedule component.
        obj_schedule = CreateObject("VSSSCHEDULEMGR.JobScheduler")

        ' ATaskInfo has already been filled at this point, so a False result still leaves the
        ' defaults in place.
        If Err.Number <> 0 Then

            MsgBox("Unable to create schedule component.", MsgBoxStyle.Critical, "SELLETO")

            ' Write the error to the error log
            WriteToLog((Err.Number), (Err.Description), "ModGlob", "GetDefaultSchedule")

            ' Reset the error hadling.
            Err.Clear()
            GetDefaultSchedule = False
            Exit Function
        End If

        ' Set the schedule object so that the Tool can access it.
        obj_schedule.ScheduleHandle = "VSSSCHEDULEMGRLIB_1286"

        ' Reset the error hadling.
        Err.Clear()

        ' Release the schedule object.
        obj_schedule = Nothing

        ' True means the component could be created; the object is released rather than handed
        ' back to the caller.
        GetDefaultSchedule = True

    End Function


End Module
