' Collects the report targets chosen on the form and runs the selected report over them, plus
' small key and text handlers for the inputs. GetTreeElements builds server and domain arrays from
' the single-server box, the checked nodes in tvwDomServers, or every root domain node. It then
' hands those arrays to StoreCriteriaSelections and PrepareReport, and fills the grid from the
' resulting query. The form-level fields iServerCounter and iDomainCounter are the shared state:
' GetTreeElements must set them before each PrepareReport call, because PrepareReport reads only
' these counters to decide which arrays reach Collect.
Option Strict Off
Option Explicit On
Imports ARKManager70
Partial Friend Class frmARKBuiltinReport
    Inherits System.Windows.Forms.Form
    ' Form is being used for builtin reports via menu and contextmenu
    ' Form is also being used for user created reports from menu


    Private Sub txtDomName_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtDomName.KeyPress
        ' Each typed character is replaced by its upper-case form in place; the keystroke is
        ' marked handled only when the resulting code is 0.
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        KeyAscii = Asc(UCase(Chr(KeyAscii)))
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If

    End Sub


    Private Sub txtFolderPath_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtFolderPath.TextChanged
        ' CBool of the trimmed length is True for any non-zero length, so a path of only spaces,
        ' e.g. "   ", trims to length 0 and leaves the Add button disabled.
        cmdAddFolder.Enabled = CBool(Len(Trim(txtFolderPath.Text)))
    End Sub


    Private Sub txtFolderPath_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtFolderPath.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        ' Enter runs the same code as clicking the Add button; the key code is then written back
        ' unchanged, so the keystroke itself still reaches the box.
        If KeyAscii = System.Windows.Forms.Keys.Return Then cmdAddFolder_Click(cmdAddFolder, New System.EventArgs())
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If

    End Sub

    Private Sub txtServerName_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtServerName.TextChanged
        ' Same length-to-Boolean test as the folder box: Cancel is enabled only while the server
        ' name holds non-blank text.
        cmdCancel.Enabled = CBool(Len(Trim(txtServerName.Text)))
    End Sub
    ''' <summary>
    ''' Passing True hides the single-server option and its name box; False shows them.
    ''' </summary>
    Private Sub SetVisible(ByRef blnShow As Boolean)
        optDomServers2.Visible = Not blnShow
        txtServerName.Visible = Not blnShow
    End Sub

    ''' <summary>
    ''' Counts only the root-level checked nodes of tvwCriteria1 into the form field iCriteria1Cnt,
    ''' resetting it first so repeated calls do not accumulate.
    ''' </summary>
    Private Sub SetCriteria1Count()

        Dim i As Short
        iCriteria1Cnt = 0
        For i = 0 To tvwCriteria1.Nodes.Count - 1
            If tvwCriteria1.Nodes.Item(i).Checked Then iCriteria1Cnt = iCriteria1Cnt + 1

        Next i

    End Sub

    ''' <summary>
    ''' Same root-level checked count as SetCriteria1Count, for whichever tree is passed, stored in
    ''' iCriteria2Cnt.
    ''' </summary>
    Private Sub SetCriteria2Count(ByRef ATree As TreeView)
        Dim J As Short
        iCriteria2Cnt = 0
        For J = 0 To ATree.Nodes.Count - 1
            If ATree.Nodes.Item(J).Checked Then iCriteria2Cnt = iCriteria2Cnt + 1

        Next J
    End Sub

    ''' <summary>
    ''' Keeps the second criteria frame and its tree visible or hidden together.
    ''' </summary>
    Private Sub EnableInputFrame(ByVal blnEnable As Boolean)
        frCriteria2.Visible = blnEnable
        tvwCriteria2.Visible = blnEnable
    End Sub

    Public Sub GetTreeElements()
        ' Errors are suppressed for the whole method, so a failing step is skipped and the cursor
        ' reset and window unlock at the end still run.
        On Error Resume Next
        Dim blnGroupsRequired As Boolean
        Dim intServerCounter As Short
        Dim intDomainCounter As Short ' Local variables to hold domain and Search depth abd wether to use 1 server , multiple servers or entire domain
        Dim MyArr(0) As String
        Dim MyReports As Object
        Dim MyTask As Object
        Dim MyAccount As Object
        Dim sDomainFriendlyName, sTmpValue As String
        Dim MyServer, MyDomain As Object
        Dim NodX As System.Windows.Forms.TreeNode
        Dim NodY As System.Windows.Forms.TreeNode
        Dim tmpArray() As String
        Dim strTmpAccDesc As String
        Me.Refresh()
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        Dim tmp_hWnd As IntPtr
        tmp_hWnd = Me.Handle
        ' Suspends repainting of the form while trees are walked and data collected; released by
        ' the call with 0 at the end of the method.
        LockWindowUpdate(tmp_hWnd.ToInt32)
        '******** Decide flow of processing
        If optDomServers2.Checked Then
            '##########"Single Server"################
            iServerCounter = 1
            iDomainCounter = 0
            ' All backslashes are removed before one UNC prefix is added, e.g. " \\SRV1 " trims to
            ' "\\SRV1", becomes "SRV1", then "\\SRV1".
            sTmpValue = "\\" & Replace(Trim(txtServerName.Text), "\", "")
            ' ReDim with upper bound equal to the count gives count+1 slots, so the array ends
            ' with one empty trailing element; the same pattern recurs in the tree walks below.
            ReDim MyServer(iServerCounter)
            ReDim MyDomain(iDomainCounter)
            '##########"Store Servername as 1st array item
            MyServer(iServerCounter - 1) = sTmpValue
            Call Zap("tblReportConfig", mMain.GObj_DataHandler.DBName("Reports"), "[TaskName] is null")
            ' The numeric part of the selected report node name decides the flag passed on, e.g.
            ' "Report250" gives 250 and True, "Report310" gives 310 and False.
            intServerCounter = Replace(tvwInput.SelectedNode.Name, "Report", "")
            StoreCriteriaSelections(tvwInput.SelectedNode.Name, (intServerCounter < 300), MyServer)
            ' Pay attention to groups for single server -- ok.
        ElseIf optDomServers1.Checked Then
            iDomainCounter = 0
            iServerCounter = 0
            ReDim MyServer(iServerCounter)
            ReDim MyDomain(iDomainCounter)
            ' Walks root (domain) nodes and their child (server) nodes by sibling links; a domain
            ' whose image key is "checked" is taken whole and its servers are skipped. This branch
            ' neither calls Zap nor stores criteria selections.
            NodY = tvwDomServers.Nodes(0)
            intServerCounter = 0
            intDomainCounter = 0
            Do Until NodY Is Nothing
                NodX = NodY.FirstNode
                If NodY.ImageKey = "checked" Then
                    'Note that this branch will never be executed since a domain is not check marked
                    'by default !
                    iDomainCounter = iDomainCounter + 1
                    ReDim Preserve MyDomain(iDomainCounter)
                    MyDomain(iDomainCounter - 1) = NodY.Text
                    intDomainCounter = intDomainCounter + 1

                Else

                    Do Until NodX Is Nothing
                        If NodX.ImageKey = "checked" Then
                            iServerCounter = iServerCounter + 1
                            ReDim Preserve MyServer(iServerCounter)
                            MyServer(iServerCounter - 1) = "\\" & NodX.Text
                            intServerCounter = intServerCounter + 1
                        End If
                        NodX = NodX.NextNode
                    Loop
                End If
                NodY = NodY.NextNode
            Loop

        Else
            'Entire Domain retrieval is coded here
            iServerCounter = 0
            iDomainCounter = 0

            ' Every root node of the domain tree becomes a domain target, regardless of its image
            ' key.
            NodY = tvwDomServers.Nodes(0)

            Do Until NodY Is Nothing
                iDomainCounter = iDomainCounter + 1
                ReDim Preserve MyDomain(iDomainCounter)
                MyDomain(iDomainCounter - 1) = NodY.Text
                NodY = NodY.NextNode
            Loop
            Call Zap("tblReportConfig", mMain.GObj_DataHandler.DBName("Reports"), "TaskName is null")
            intDomainCounter = Replace(tvwInput.SelectedNode.Name, "Report", "")
            ' Criteria selections are stored only if the tree had at least one root node.
            If iDomainCounter > 0 Then
                '##########'Store domainnames as array items
                StoreCriteriaSelections(tvwInput.SelectedNode.Name, (intDomainCounter < 300), MyDomain)
            End If

        End If
        MyReports = New Reports
        With MyReports
            .GObj_DataHandler = mMain.GObj_DataHandler
            mMain.GObj_DataHandler.GStr_Tab = "Reports" & "-" & tvwInput.SelectedNode.Name

            ' When the report needs account criteria, each checked root node of tvwAccounts
            ' triggers its own PrepareReport call; intServerCounter is reused here as the loop
            ' index.
            blnGroupsRequired = .IsCriteriaRequiredToCollect(tvwInput.SelectedNode.Name)
            If blnGroupsRequired Then
                intDomainCounter = 0
                For intServerCounter = 0 To tvwAccounts.Nodes.Count - 1
                    sDomainFriendlyName = ""
                    If tvwAccounts.Nodes.Item(intServerCounter).Checked Then
                        ReDim tmpArray(1)
                        tmpArray(0) = ""
                        strTmpAccDesc = CStr(tvwAccounts.Nodes.Item(intServerCounter).Tag)
                        If strTmpAccDesc = "" Then
                            sDomainFriendlyName = tvwAccounts.Nodes.Item(intServerCounter).Text
                        Else
                            ' With a Tag, only the text after the first backslash is kept, e.g.
                            ' "CORP\Admins" gives "Admins"; tmpArray(0) then becomes Tag plus
                            ' name, such as "DAdmins", or ".." plus the full text when Tag is
                            ' empty.
                            sDomainFriendlyName = Mid(tvwAccounts.Nodes.Item(intServerCounter).Text, InStr(tvwAccounts.Nodes(intServerCounter).Text, "\") + 1)
                        End If
                        tmpArray(0) = IIf(strTmpAccDesc = "", ".." & sDomainFriendlyName, strTmpAccDesc & sDomainFriendlyName)
                        'pass description flag to PrepareReport function
                        If Strings.Left(strTmpAccDesc, "1") = "D" Then
                            iDomainCounter = 0
                            iServerCounter = 0 ' Dont delete this as its used further down in code
                            ' The text before the first backslash is the domain, e.g.
                            ' "CORP\Admins" gives "CORP"; GetDCName's result, if non-blank,
                            ' becomes the single server target, otherwise the domain name itself
                            ' becomes the single domain target.
                            MyArr(0) = Mid(tvwAccounts.Nodes.Item(intServerCounter).Text, 1, InStr(tvwAccounts.Nodes(intServerCounter).Text, "\") - 1)
                            MyArr(0) = GetDCName(MyArr(0))
                            'If an AD domain selected
                            If Len(Trim(MyArr(0))) Then
                                iServerCounter = 1
                                ReDim MyServer(iServerCounter - 1)
                                MyServer(0) = "\\" & MyArr(0)
                                StoreCriteriaSelections(tvwInput.SelectedNode.Name, False, MyServer)
                            Else
                                'If NT 4.0 domain selected
                                iDomainCounter = 1
                                iServerCounter = 0 ' Dont delete this as its used further down in code
                                ReDim MyDomain(iDomainCounter - 1)
                                MyDomain(0) = Mid(tvwAccounts.Nodes.Item(intServerCounter).Text, 1, InStr(tvwAccounts.Nodes(intServerCounter).Text, "\") - 1)
                                StoreCriteriaSelections(tvwInput.SelectedNode.Name, False, MyDomain)
                            End If
                        ElseIf Strings.Left(strTmpAccDesc, "1") = "S" Then

                            ' A Tag starting with "S" makes the text before the backslash the one
                            ' server target, with counters set so PrepareReport takes the
                            ' server-only call.
                            iDomainCounter = 0
                            iServerCounter = 1 ' Dont delete this as its used further down in code
                            ReDim MyServer(iServerCounter - 1)
                            MyServer(0) = "\\" & Mid(tvwAccounts.Nodes.Item(intServerCounter).Text, 1, InStr(tvwAccounts.Nodes(intServerCounter).Text, "\") - 1)
                            StoreCriteriaSelections(tvwInput.SelectedNode.Name, False, MyServer)


                        End If
                        intDomainCounter = intDomainCounter + 1
                        ' Tags starting with neither "D" nor "S" leave the arrays and counters
                        ' from the previous iteration or the earlier target selection in effect
                        ' for this call.
                        If tmpArray(0) <> "" Then Call PrepareReport(True, MyDomain, MyServer, tmpArray)
                    End If
                Next intServerCounter
            Else
                ' Without account criteria, one collection run uses the targets and counters set
                ' by the chosen option above.
                PrepareReport(False, MyDomain, MyServer)
            End If
            mMain.gblnSortColumn2 = .MergeColumn2
            ' The grid is filled from the query and header exposed by the same Reports object, and
            ' the query and database name are kept on the form for the report viewer.
            FillDGrid(mMain.GObj_DataHandler.GGrid, .Query, mMain.GObj_DataHandler.DBName("Reports"), .GetGridHeader, gblnSortColumn2, True)
            Me.ReportViewerSQLQuery = .Query
            Me.ReportDBName = mMain.GObj_DataHandler.DBName("Reports")
        End With
        MyReports = Nothing
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        ' Array.Clear blanks the elements but keeps the array lengths.
        System.Array.Clear(MyServer, 0, MyServer.Length)
        System.Array.Clear(MyDomain, 0, MyDomain.Length)
        LockWindowUpdate(0&)
    End Sub
    ''' <summary>
    ''' Builds a fresh Reports object and chooses the Collect argument set only from the form fields
    ''' iServerCounter and iDomainCounter, not from the arrays' contents: both above 0 passes
    ''' domains and servers, otherwise only the non-zero side is passed, and when both are 0 Collect
    ''' is not called. Groups are appended only when blnGroupsRequired is True.
    ''' </summary>
    Private Sub PrepareReport(ByRef blnGroupsRequired As Boolean, ByRef vardomain As Object, ByRef varServer As Object, Optional ByRef varGroups As Object = Nothing)
        Dim MyReports As Object
        MyReports = New Reports
        With MyReports
            .GObj_DataHandler = mMain.GObj_DataHandler
            mMain.GObj_DataHandler.GStr_Tab = "Reports" & "-" & tvwInput.SelectedNode.Name
            ' For example, the single-server path sets iServerCounter to 1 and iDomainCounter to
            ' 0, so it reaches the server-only branch.
            If iServerCounter > 0 And iDomainCounter > 0 Then
                If Not blnGroupsRequired Then
                    .Collect(tvwInput.SelectedNode.Name, Me.Handle.ToInt32, mbRefresh, vardomain, varServer)
                Else
                    .Collect(tvwInput.SelectedNode.Name, Me.Handle.ToInt32, mbRefresh, vardomain, varServer, varGroups)
                End If
            ElseIf iDomainCounter > 0 Then
                If Not blnGroupsRequired Then
                    .Collect(tvwInput.SelectedNode.Name, Me.Handle.ToInt32, mbRefresh, vardomain)
                Else
                    .Collect(tvwInput.SelectedNode.Name, Me.Handle.ToInt32, mbRefresh, vardomain, , varGroups)
                End If
            ElseIf iServerCounter > 0 Then
                If Not blnGroupsRequired Then
                    .Collect(tvwInput.SelectedNode.Name, Me.Handle.ToInt32, mbRefresh, , varServer)
                Else
                    .Collect(tvwInput.SelectedNode.Name, Me.Handle.ToInt32, mbRefresh, , varServer, varGroups)
                End If
            End If
        End With
        MyReports = Nothing
    End Sub
End Class
