' Works out which servers or domains apply to each report in the wizard's report grid, and
' maintains the two tree views used to choose reference and compared time periods. ApplyServers
' matches the user's chosen names against the names each report actually has data for. For domain
' reports those names come from an ADODB query on the archive history table; otherwise they come
' from an XML export-settings file. The reference tree holds report nodes, each with one server
' child and at most one selected period beneath it, while the compared tree can hold many servers
' and periods. Node keys are a fixed prefix joined to the report, server or period text, and the
' button handlers tell node kinds apart by rebuilding those keys.
Partial Public Class frmArchiveComparisonwizard
    Inherits System.Windows.Forms.Form

#Region "private members"
#End Region

    Public Sub ApplyServers(ByVal itemlist As List(Of String))
        ' commondictionary is emptied at the start of every call, even when the grid has no rows
        ' or the loop later fails.
        commondictionary.Clear()
        Try
            '-----> The server name to be applied is actually the domain name passed by the user.
            '-----> For item in list, used to iterate thru the server names selected. One item at a time.
            '-----> Thus, each iteration of the list item actually means 1 more domain (for "Domain reports")

            For index As Integer = 0 To dgServerSelByreports.Rows.Count - 1

                ' Fresh collections are made for each row, so names found for one report never
                ' carry over to the next.
                Dim ApplicableServerlist As New List(Of String)
                Dim ApplicableDictionary As New Dictionary(Of String, String)
                Dim applicableitem As String = String.Empty

                ' Only the exact text "Domain reports" uses archive domains; any other combo
                ' selection falls to the server branch.
                If CboRepSelByreports.SelectedItem = "Domain reports" Then
                    ' The cell is reset before rebuilding, so applying again replaces the previous
                    ' list instead of appending to it.
                    dgServerSelByreports.Rows(index).Cells("Compdomain").Value = ""

                    '-----> Get the list of domains with contents present
                    GetDomians_ForSelectedReport(dgServerSelByreports.Rows(index).Cells("ReportName").Value, ApplicableServerlist)
                    '-----> Load the domain list to the datagrid
                    For Each itemString As String In itemlist
                        ' Matching ignores case, and the output keeps the order of itemlist. For
                        ' example, itemlist {"a","B"} with applicable {"b"} leaves the cell as "B"
                        ' followed by a newline.
                        If ISItemPresent_InList(itemString, ApplicableServerlist) Then
                            ' Each match is appended with a trailing vbNewLine, so the cell text
                            ' ends with a line break after the last name.
                            dgServerSelByreports.Rows(index).Cells("Compdomain").Value = _
                            dgServerSelByreports.Rows(index).Cells("Compdomain").Value & itemString & vbNewLine
                        End If
                    Next
                Else
                    ' The Compserver cell is cleared for the same reason as Compdomain in the
                    ' other branch.
                    dgServerSelByreports.Rows(index).Cells("Compserver").Value = ""

                    GetServersForSelectedReport(dgServerSelByreports.Rows(index).Cells("ReportName").Value, ApplicableDictionary)

                    For Each itemString As String In itemlist
                        ' Only dictionary values are searched. GetServersForSelectedReport stores
                        ' each name as both key and value.
                        If IsitemPresent_InDictionary(itemString, ApplicableDictionary) Then
                            dgServerSelByreports.Rows(index).Cells("Compserver").Value = _
                            dgServerSelByreports.Rows(index).Cells("Compserver").Value & itemString & vbNewLine
                        End If
                    Next
                End If

            Next

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Linear scan that upper-cases both strings and stops at the first equal pair. An empty list
    ''' returns False without touching itemname. A Nothing item or list entry makes ToUpper throw,
    ''' which shows a message box and returns False.
    ''' </summary>
    Public Function ISItemPresent_InList(ByVal itemname As String, ByVal listtocheck As List(Of String)) As Boolean
        Dim isItemPresent As Boolean = False
        Try
            For Each listitem As String In listtocheck

                Dim firstitem As String = String.Empty
                Dim seconditem As String = String.Empty
                firstitem = itemname
                ' ToUpper uses the current culture, so "server1" and "SERVER1" compare equal.
                firstitem = firstitem.ToUpper
                seconditem = listitem.ToUpper
                If String.Equals(firstitem, seconditem) = True Then

                    isItemPresent = True
                    Exit For

                End If
            Next
        Catch ex As Exception
            MessageBox.Show(ex.Message, "IsitemPresent_InList")
        End Try
        Return isItemPresent
    End Function

    ''' <summary>
    ''' Same case-insensitive scan as ISItemPresent_InList, but over the dictionary's values, and
    ''' errors are discarded silently with a False result.
    ''' </summary>
    Public Function IsitemPresent_InDictionary(ByVal itemname As String, ByVal listtocheck As Dictionary(Of String, String)) As Boolean

        Dim isItemPresent As Boolean = False
        Try
            For Each listitem As String In listtocheck.Values

                Dim firstitem As String = String.Empty
                Dim seconditem As String = String.Empty
                firstitem = itemname
                firstitem = firstitem.ToUpper
                seconditem = listitem.ToUpper
                If String.Equals(firstitem, seconditem) = True Then

                    isItemPresent = True
                    Exit For

                End If
            Next
        Catch ex As Exception

        End Try
        Return isItemPresent
    End Function

    ''' <summary>
    ''' Adds a ListView group named after the report to the validation dialog, then adds one item
    ''' per server under it. ShowInvalidreportgroup is set even when serverlist is empty.
    ''' </summary>
    Public Sub AddItemsAsGroup(ByVal rptname As String, ByVal serverlist As List(Of String), ByVal validationdlg As ValidationDialog)
        ' The report name is used as both the group key and its header text.
        Dim _lvlgroup As New ListViewGroup(rptname, rptname)
        Try
            validationdlg.ListView1.Groups.Add(_lvlgroup)

            ShowInvalidreportgroup = True
            For Each itemservername As String In serverlist

                ' Item keys join report and server, so "R1" with "S1" gives "R1S1". The same
                ' server can therefore appear under different reports, while a repeat within one
                ' report is skipped.
                If validationdlg.ListView1.Items.ContainsKey(rptname & itemservername) = False Then
                    ' Items.Add returns the new ListViewItem, so the group is set on that item
                    ' directly; the empty image key leaves it without an icon.
                    validationdlg.ListView1.Items.Add(rptname & itemservername, itemservername, "").Group = _lvlgroup
                End If
            Next

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Checks the first checklist entry equal to the trimmed item, then stops. Object.Equals on
    ''' strings compares values case-sensitively, and only the sought item is trimmed, not the list
    ''' entries.
    ''' </summary>
    Public Sub CheckPreviousItemsReference(ByVal itemtocheck As String, ByVal objdialog As frmServerSelection)
        Try
            For loopvar As Integer = 0 To objdialog.chklstServer.Items.Count - 1

                If Object.Equals(itemtocheck.Trim, objdialog.chklstServer.Items(loopvar)) Then
                    objdialog.chklstServer.SetItemChecked(loopvar, True)
                    Exit For

                End If
            Next
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Re-checks every previously chosen name in the dialog's checklist by exact, case-sensitive
    ''' match, without trimming, checking at most one entry per name.
    ''' </summary>
    Public Sub CheckPreviousItems_Compared(ByVal itemstocheck As List(Of String), ByVal objdialog As frmServerSelection)
        Try
            '----------> If the item was previously selected, check them when user invokes the server table select dialog
            For Each _itemtocheck As String In itemstocheck

                For listchkcount As Integer = 0 To objdialog.chklstServer.Items.Count - 1

                    If Object.Equals(_itemtocheck, objdialog.chklstServer.Items(listchkcount)) Then
                        objdialog.chklstServer.SetItemChecked(listchkcount, True)
                        Exit For
                    End If

                Next listchkcount

            Next

            ' Runs after the programmatic checks; its return value is ignored here.
            IsAllListitemSelected(objdialog)

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Reads the checked-item collection and sets the dialog's IsUserInput_Checkbox flag to False.
    ''' </summary>
    Public Function IsAllListitemSelected(ByVal objtocheck As frmServerSelection) As Boolean

        Try
            Dim objcoll As CheckedListBox.CheckedItemCollection = objtocheck.chklstServer.CheckedItems
            objtocheck.IsUserInput_Checkbox = False
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Fills the caller's list with the distinct source names archived for the report. The list is
    ''' cleared first, so a failed connection or query leaves it empty or partly filled.
    ''' </summary>
    Public Sub GetDomians_ForSelectedReport(ByVal rptname As String, ByRef ApplicableDomainList As List(Of String))
        Dim objConnection = Nothing
        Dim objRecordset = Nothing
        Dim tmpSQL As String = String.Empty
        Try
            ApplicableDomainList.Clear()
            '---------> Create Connection and recordset object
            objConnection = CreateObject("ADODB.Connection")
            objRecordset = CreateObject("ADODB.RecordSet")
            '----------> Open Connection with Archive.src

            If OpenConnection(objConnection, CurrentPath("Archive.src", True)) = True Then

                ' The report name is embedded in the SQL text after passing through Quotes.
                tmpSQL = "Select distinct [Source Name] from [tblArchiveHistory] where [ReportName]=" & Quotes(rptname)

                ' A forward-only, read-only cursor is enough because rows are read once, in order.
                If OpenRecordSet(objRecordset, tmpSQL, objConnection, _
                                mGlob.CursorTypeEnum.adOpenForwardOnly, mGlob.LockTypeEnum.adLockReadOnly) = True Then

                    While Not objRecordset.eof

                        '-----> Ensure that there are no duplicate items added to collection
                        If ApplicableDomainList.Contains(objRecordset("Source Name").Value) = False Then
                            ' DISTINCT already removes repeats in SQL; the case-sensitive Contains
                            ' check guards the list as well.
                            ApplicableDomainList.Add(objRecordset("Source Name").Value)
                        End If
                        objRecordset.MoveNext()
                    End While

                End If

                ' The recordset is closed here only when the connection opened; the Finally block
                ' covers the other paths.
                CloseRecordset(objRecordset, True)
            End If

            ' On the normal path both objects are closed here, so the Finally checks then find
            ' nothing left open.
            CloseConnection(objConnection)

        Catch ex As Exception
            ' Err.Number and Err.Description reflect the exception just caught, and are written to
            ' the log with the method name.
            mMain.WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetDomians_ForSelectedReport")
        Finally
            '---------> Cleanup all the connection objects here
            If Not objRecordset Is Nothing AndAlso objRecordset.State <> 0 Then CloseRecordset(objRecordset, True)
            ' ADO State 0 means closed, so these calls act only on objects left open when an
            ' exception skipped the normal close.
            If Not objConnection Is Nothing AndAlso objConnection.State <> 0 Then CloseConnection(objConnection)
            If Not objConnection Is Nothing Then objConnection = Nothing
            If Not objRecordset Is Nothing Then objRecordset = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Builds a name-to-name dictionary from rows of the first table in the export-settings XML
    ''' whose ReportName matches. The dictionary is cleared first, and errors are discarded, leaving
    ''' it empty or partly filled.
    ''' </summary>
    Public Sub GetServersForSelectedReport(ByVal rptname As String, ByRef ApplicableDictionary As Dictionary(Of String, String))
        Dim xmlset As New DataSet("Test")
        Dim entityname As String = String.Empty

        Try
            ApplicableDictionary.Clear()
            '----------> Read the export settings
            xmlset.ReadXml(CurrentPath("ARKWEEXPORTSETTINGS.XML", True))
            ' Apostrophes are doubled for the DataTable filter syntax, so "Q1's" becomes
            ' [ReportName]='Q1''s'.
            Dim selectedrows As DataRow() = xmlset.Tables(0).Select("[ReportName]='" & Replace(rptname, "'", "''") & "'")
            '----------> if ReportServerName-ActualReportName exists, load the details of the column Entity Name
            ' Read the values present in the above column based on the header's as it is created with the report name and distinct server name
            For Each r As DataRow In selectedrows
                'r(1) means complete entity name ie server-category

                entityname = String.Empty
                ' Column 1 is taken by position, so the result depends on the column order in the
                ' XML file.
                entityname = r(1).ToString()
                ' The same variable is passed as both arguments, so the value used as the key
                ' below is whatever it holds after the call.
                GetRootCategory_ForServerReports(entityname, entityname) '--------------> Get the server name

                If ApplicableDictionary.ContainsKey(entityname) = False Then
                    ' Key and value are identical; the ContainsKey check keeps each name once.
                    ApplicableDictionary.Add(entityname, entityname)
                End If

            Next
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Rebuilds the reference tree from the grid. It first drops report nodes no longer in
    ''' _validreportlist, then adds or updates each row's report and reference domain or server,
    ''' then selects the first node and expands everything. A row with an empty cell throws on
    ''' ToString, and the exception ends the load silently.
    ''' </summary>
    Public Sub LoadReports_For_RefTimePeriodSelection()
        Try
            If dgServerSelByreports.RowCount > 0 Then



                ' Pruning compares node text (the report name) against the valid list, ignoring
                ' case.
                CleanupReports_ForRefTimePeriodSelction(_validreportlist)
                If CboRepSelByreports.SelectedItem = "Domain reports" Then


                    For Each r As DataGridViewRow In dgServerSelByreports.Rows

                        ' The Refdomain cell supplies the single reference name for each report in
                        ' domain mode.
                        LoadItemsReferenceServerByreports(r.Cells("ReportName").Value.ToString, r.Cells("Refdomain").Value.ToString)
                    Next

                    ' Nodes(0) is a report node, so selecting it raises AfterSelect, which
                    ' disables both Add and Remove until a child is chosen.
                    trvRefServerTimeSelByreports.SelectedNode = trvRefServerTimeSelByreports.Nodes(0)

                    trvRefServerTimeSelByreports.ExpandAll()

                ElseIf CboRepSelByreports.SelectedItem = "Server reports" Then

                    For Each r As DataGridViewRow In dgServerSelByreports.Rows


                        ' In server mode the RefServer cell is used instead of Refdomain.
                        LoadItemsReferenceServerByreports(r.Cells("ReportName").Value.ToString, _
                       r.Cells("RefServer").Value.ToString)

                    Next

                    trvRefServerTimeSelByreports.SelectedNode = trvRefServerTimeSelByreports.Nodes(0)

                    trvRefServerTimeSelByreports.ExpandAll()

                End If
            End If
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Removes top-level nodes of the reference tree whose text is not in itemlist, ignoring case.
    ''' </summary>
    Public Sub CleanupReports_ForRefTimePeriodSelction(ByVal itemlist As List(Of String))

        Try
            '------> check if an item is present in the tree view, if it is not present ,then remove it from tree
            If trvRefServerTimeSelByreports.Nodes.Count > 0 Then


                ' Walking backwards keeps removals from shifting nodes not yet visited. Going
                ' forward, removing node 1 of 3 would skip the node that moved into slot 1.
                For nodeindex As Integer = trvRefServerTimeSelByreports.Nodes.Count - 1 To 0 Step -1
                    Dim item As TreeNode = trvRefServerTimeSelByreports.Nodes(nodeindex)
                    If ISItemPresent_InList(item.Text, itemlist) = False Then
                        item.Remove()
                    End If
                Next
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Same pruning as the reference version, applied to the compared tree's report nodes.
    ''' </summary>
    Public Sub CleanupReports_ForCompTimePeriodSelction(ByVal itemlist As List(Of String))
        Try
            '------> check if an item is present in the tree view, if it is not present ,then remove it from tree
            If trvCompTimeSelection.Nodes.Count > 0 Then
                For nodeindex As Integer = trvCompTimeSelection.Nodes.Count - 1 To 0 Step -1
                    Dim item As TreeNode = trvCompTimeSelection.Nodes(nodeindex)
                    If ISItemPresent_InList(item.Text, itemlist) = False Then
                        item.Remove()
                    End If
                Next
            End If
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Ensures a report node exists and holds exactly one server child. If the server changed, the
    ''' old server and any period chosen under it are discarded. If the server is unchanged, the
    ''' existing children and chosen period are kept.
    ''' </summary>
    Public Sub LoadItemsReferenceServerByreports(ByVal rptname As String, ByVal servername As String)
        Try
            '----------> Check for the existing report & if not present, add the report to the tree.

            If trvRefServerTimeSelByreports.Nodes.ContainsKey("Reftimeperiodreport" & rptname) = False Then
                ' The key is a prefix joined to the report name, and the text is the bare name,
                ' which is how the handlers recognise report nodes.
                trvRefServerTimeSelByreports.Nodes.Add("Reftimeperiodreport" & rptname, rptname)
            End If
            '----------> Add Server to the report node
            '----------> Check whether the reports node contains the server 
            If trvRefServerTimeSelByreports.Nodes("Reftimeperiodreport" & rptname).Nodes.ContainsKey("Reftimeperiodserver" & servername) = False Then

                '----------> Since there is only one server, check if any items are present, if yes, clear them and add the new server
                trvRefServerTimeSelByreports.Nodes("Reftimeperiodreport" & rptname).Nodes.Clear()
                ' The key uses the untrimmed server name, but the text is trimmed.
                trvRefServerTimeSelByreports.Nodes("Reftimeperiodreport" & rptname).Nodes.Add("Reftimeperiodserver" & servername, servername.Trim)

            End If
        Catch ex As Exception
            mMain.WriteToLog(Err.Number, Err.Description, MODULE_NAME, "LoadItemsReferenceServerByreports")
        End Try
    End Sub

    ''' <summary>
    ''' Unlike the reference tree, servers are only ever added here, so a report can collect
    ''' several; existing server nodes are left in place.
    ''' </summary>
    Public Sub LoadItems_ComapredServer_byreports(ByVal rptname As String, ByVal serverlist As List(Of String))
        Try
            '----------> Check for the existing report & if not present, add the report to the tree.            
            If trvCompTimeSelection.Nodes.ContainsKey("Comptimeperiodreport" & rptname) = False Then
                trvCompTimeSelection.Nodes.Add("Comptimeperiodreport" & rptname, rptname)
            End If
            '----------> Add Server to the report node
            For Each servername As String In serverlist
                ' Keys use the untrimmed name, so " S1" and "S1" become two nodes that both
                ' display "S1".
                If trvCompTimeSelection.Nodes("Comptimeperiodreport" & rptname).Nodes.ContainsKey("Comptimeperiodserver" & servername) = False Then
                    trvCompTimeSelection.Nodes("Comptimeperiodreport" & rptname).Nodes.Add("Comptimeperiodserver" & servername, servername.Trim)
                End If
            Next
        Catch ex As Exception

        End Try
    End Sub

    Private Sub RemoveunwantedServers(ByVal reportnametocheck As String, ByVal serverlist As List(Of String))
        Try

        Catch ex As Exception

        End Try
    End Sub

#Region "TreeView_TimeperiodSelection events"


    ''' <summary>
    ''' Sets button state by node kind, identified by rebuilding the key from its prefix and text.
    ''' Report nodes disable both buttons, a selected period allows only Remove, and a server node
    ''' allows only Add. Other nodes leave the buttons as they were.
    ''' </summary>
    Private Sub TreeView_RefServerTimeperiodSelection_byreports_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles trvRefServerTimeSelByreports.AfterSelect
        Try

            If e.Node.Name = "Reftimeperiodreport" & e.Node.Text Then
                cmdRemoveRefServerTimeByreports.Enabled = False
                cmdAddRefServerTimeByreports.Enabled = False


            ElseIf e.Node.Name = "RefTimePeriodSelected" & e.Node.Text Then

                cmdAddRefServerTimeByreports.Enabled = False
                cmdRemoveRefServerTimeByreports.Enabled = True

            ElseIf e.Node.Name = "Reftimeperiodserver" & e.Node.Text Then


                cmdRemoveRefServerTimeByreports.Enabled = False
                cmdAddRefServerTimeByreports.Enabled = True
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' AfterSelect does not fire when an already-selected node is clicked again, so this handler
    ''' refreshes button state on every click.
    ''' </summary>
    Private Sub TreeView_RefServerTimeperiodSelection_byreports_NodeMouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles trvRefServerTimeSelByreports.NodeMouseClick
        Try
            ' A click on a selected-period node enables Remove; a click on any other
            ' non-report node enables Add.
            If e.Node.Name = "Reftimeperiodreport" & e.Node.Text Then
                cmdRemoveRefServerTimeByreports.Enabled = False
                cmdAddRefServerTimeByreports.Enabled = False

            ElseIf e.Node.Name = "RefTimePeriodSelected" & e.Node.Text Then
                cmdAddRefServerTimeByreports.Enabled = False
                cmdRemoveRefServerTimeByreports.Enabled = True

            Else
                cmdRemoveRefServerTimeByreports.Enabled = False
                cmdAddRefServerTimeByreports.Enabled = True

            End If

        Catch ex As Exception

        End Try
    End Sub


#End Region

    ''' <summary>
    ''' Add is enabled only on server nodes, so SelectedNode is a server and its Parent is the
    ''' report. The period dialog is filled from that pair, shown modally, and in domain mode the
    ''' first checked period replaces the server's current one.
    ''' </summary>
    Private Sub Button_AddReferenceserver_Timeperiod_byreports_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddRefServerTimeByreports.Click
        Try

            If CboRepSelByreports.SelectedItem = "Domain reports" Then

                objtimeperiodselection.chlTimeSelection.Items.Clear()
                Dim exportedTimeoutputPeriods As New List(Of String)
                Dim exportedTimeoutputPeriodsDict As New Dictionary(Of String, String)
                '---- Since we get the output time period for display, we need to map the time period further
                exportedTimeoutputPeriodsDict = GetExportedTimeperiodsUsingDictionary(trvRefServerTimeSelByreports.SelectedNode.Text & "-" & trvRefServerTimeSelByreports.SelectedNode.Parent.Text, exportedTimeoutputPeriods)

                For Each timeperiod As String In exportedTimeoutputPeriods
                    objtimeperiodselection.chlTimeSelection.Items.Add(timeperiod)
                Next

                ' Select-all and clear-all are hidden, and IsReferenceTimePeriod is set, before
                ' the dialog is shown.
                objtimeperiodselection.Button_Selectall_Timeperiod.Visible = False
                objtimeperiodselection.Button_clearall_Timeperiod.Visible = False
                objtimeperiodselection.IsReferenceTimePeriod = True
                objtimeperiodselection.Text = trvRefServerTimeSelByreports.SelectedNode.Parent.Text
                objtimeperiodselection.ToolStripLabel1.Text = "Select time periods for" + Space(1) + trvRefServerTimeSelByreports.SelectedNode.Text

                objtimeperiodselection.ShowDialog()

                If objtimeperiodselection.DialogResult = Windows.Forms.DialogResult.OK Then

                    Dim fileoutputpath As String = String.Empty
                    ' CheckedItems.Item(0) throws when nothing is checked, and that exception is
                    ' discarded. On a lookup miss, TryGetValue sets fileoutputpath to Nothing.
                    exportedTimeoutputPeriodsDict.TryGetValue(objtimeperiodselection.chlTimeSelection.CheckedItems.Item(0).ToString, fileoutputpath)
                    ' Only the first checked period is used, which fits the single reference
                    ' period per server.
                    AddTimePeriodtoDomainReferenceTest(trvRefServerTimeSelByreports.SelectedNode, objtimeperiodselection.chlTimeSelection.CheckedItems.Item(0).ToString, fileoutputpath)

                End If

            ElseIf CboRepSelByreports.SelectedItem = "Server reports" Then

                objtimeperiodselection.chlTimeSelection.Items.Clear()
                Dim exportedTimeoutputPeriods As New List(Of String)
                ' Server mode uses the same key format but gets only a list, without a dictionary.
                exportedTimeoutputPeriods = GetExportedTimeperiods(trvRefServerTimeSelByreports.SelectedNode.Text & "-" & trvRefServerTimeSelByreports.SelectedNode.Parent.Text)
                For Each timeperiod As String In exportedTimeoutputPeriods
                    objtimeperiodselection.chlTimeSelection.Items.Add(timeperiod)
                Next
                objtimeperiodselection.Button_Selectall_Timeperiod.Visible = False
                objtimeperiodselection.Button_clearall_Timeperiod.Visible = False
                objtimeperiodselection.IsReferenceTimePeriod = True
                objtimeperiodselection.Text = trvRefServerTimeSelByreports.SelectedNode.Parent.Text
                objtimeperiodselection.ToolStripLabel1.Text = "Select time periods for" + Space(1) + trvRefServerTimeSelByreports.SelectedNode.Text


                objtimeperiodselection.ShowDialog()
                If objtimeperiodselection.DialogResult = Windows.Forms.DialogResult.OK Then

                End If

            End If
        Catch ex As Exception

        End Try

    End Sub


    ''' <summary>
    ''' Replaces whatever is under the node with one period child keyed "RefTimePeriodSelected" plus
    ''' the period text, with no Tag.
    ''' </summary>
    Public Sub AddTimePeriodtoDomain_Reference(ByVal currentnode As TreeNode, ByVal itemtoadd As String)
        '---------> Since there is only one list, clear the time period list
        '-----> when user selects the reference reports list.
        Try


            currentnode.Nodes.Clear()
            If currentnode.Nodes.ContainsKey("RefTimePeriodSelected" & itemtoadd) = False Then
                currentnode.Nodes.Add("RefTimePeriodSelected" & itemtoadd, itemtoadd)
            End If
            currentnode.ExpandAll()
        Catch ex As Exception

        End Try

    End Sub


    ''' <summary>
    ''' Same replacement as AddTimePeriodtoDomain_Reference, but stores itemtag on the new node's
    ''' Tag and logs errors.
    ''' </summary>
    Public Sub AddTimePeriodtoDomainReferenceTest(ByVal currentnode As TreeNode, ByVal itemtoadd As String, ByVal itemtag As String)
        '---------> Since there is only one list, clear the time period list
        '-----> when user selects the reference reports list.
        Try

            ' Clearing first keeps at most one selected period under the server node.
            currentnode.Nodes.Clear()

            If currentnode.Nodes.ContainsKey("RefTimePeriodSelected" & itemtoadd) = False Then

                ' Nodes.Add returns the new TreeNode, so Tag is set on the period child itself.
                currentnode.Nodes.Add("RefTimePeriodSelected" & itemtoadd, itemtoadd).Tag = itemtag

            End If
            currentnode.ExpandAll()
        Catch ex As Exception
            mMain.WriteToLog(Err.Number, Err.Description, MODULE_NAME, "AddTimePeriodtoDomainReferenceTest")
        End Try

    End Sub


    ''' <summary>
    ''' Replaces the node's children with one node per distinct period; repeats collapse by key, so
    ''' {"P1","P1","P2"} gives two nodes.
    ''' </summary>
    Public Sub AddTimePeriodtoDomainCompared(ByVal currentnode As TreeNode, ByVal itemtoadd As List(Of String))
        '---------> Since there is only one list, clear the time period list
        '-----> when user selects the reference reports list.
        Try
            currentnode.Nodes.Clear()

            For Each iteminlist As String In itemtoadd
                If currentnode.Nodes.ContainsKey("CompTimePeriodSelected" & iteminlist) = False Then

                    currentnode.Nodes.Add("CompTimePeriodSelected" & iteminlist, iteminlist)

                End If
            Next
            ' Expanding after the rebuild shows the new periods straight away.
            currentnode.ExpandAll()
        Catch ex As Exception
            mMain.WriteToLog(Err.Number, Err.Description, MODULE_NAME, "AddTimePeriodtoDomainCompared")
        End Try

    End Sub
End Class
