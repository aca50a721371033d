' Handles the report-selection part of the export form. It covers the schedule radio buttons and
' the standard-versus-other report-type choice, and builds the standard report tree. It checks
' tree nodes listed in the TempScheduleInfo database and tests the tree for checked reports. It
' also fills a one-column grid with the domains, servers or scan profile stored for a report. The
' report-type handler clears the two report trees and resets blnIsReportLoaded and iMaxSteps,
' which the rest of the form reads. The grid loaders read tblSchedules rows keyed by the STab
' column.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Partial Friend Class frmPowerExport
	Inherits System.Windows.Forms.Form

	Private Sub OptDay_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptDay.CheckedChanged
		
		' Ignores the event until blnFormInitialized is set, so buttons checked while the form is
		' being set up do not change the controls.
		If blnFormInitialized Then

			If eventSender.Checked Then
				
				Call PrepareLabel()
				
				' Day-of-month mode greys out the weekday and week combos and enables UDMonthDay;
				' OptThe_CheckedChanged does the reverse.
				cboday.Enabled = False
				cboday.BackColor = System.Drawing.SystemColors.Control
                cboWeek.Enabled = False
                cboWeek.BackColor = System.Drawing.SystemColors.Control
				UDMonthDay.Enabled = True
				
			End If
			
		End If
		
	End Sub
	
	Private Sub optReportType_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optReportType1.CheckedChanged, optReportType0.CheckedChanged
		
		Dim IntCounter As Short
		Dim blnChecked As Boolean
		
		
		blnChecked = eventSender.Checked
		If blnChecked Then
			' The two buttons are told apart by TabIndex: 82 is the standard choice and 84 the
			' other. Any other TabIndex changes no report state, but Next is still enabled and
			' iMaxSteps becomes 7.
			IntCounter = eventSender.TabIndex
			If IntCounter = 82 Then
				' optReportType0.Tag holds the text of the last applied choice. Re-checking the
				' same button keeps the loaded trees, while switching clears both trees and resets
				' blnIsReportLoaded so they are reloaded.
				If optReportType0.Tag <> optReportType0.Text Then
					optReportType0.Tag = optReportType0.Text
					blnIsStandardReport = CBool(IntCounter = 82)
					tvwDomainReports.Nodes.Clear()
					tvwServerReports.Nodes.Clear()
					blnIsReportLoaded = False
				End If
			ElseIf IntCounter = 84 Then 
				If optReportType0.Tag <> optReportType1.Text Then
					optReportType0.Tag = optReportType1.Text
					' IntCounter is 84 in this branch, so blnIsStandardReport is always set to
					' False here.
					blnIsStandardReport = CBool(IntCounter = 82)
					tvwDomainReports.Nodes.Clear()
					tvwServerReports.Nodes.Clear()
					blnIsReportLoaded = False
				End If
			End If
			Me.cmdNext.Enabled = True
			' Standard reports take 6 steps and the other type takes 7.
			iMaxSteps = VB.IIf(IntCounter = 82, 6, 7)
		End If
		
	End Sub
	
	Private Sub LoadStandardReports()
		
		Dim UI_Node As System.Windows.Forms.TreeNode
		
		' Rebuilds tvwReports from scratch with two roots. LoadCategoriesEx fills the domain root
		' when passed True and the server root when passed False, and the first root ends up
		' visible and selected.
		tvwReports.Nodes.Clear()
        UI_Node = tvwReports.Nodes.Add(DOMAIN_REPORTS_NODE_KEY, "Domain Reports")
        LoadCategoriesEx(tvwReports, UI_Node, True)
        UI_Node = tvwReports.Nodes.Add(SERVER_REPORTS_NODE_KEY, "Server Reports")
        LoadCategoriesEx(tvwReports, UI_Node, False)
        tvwReports.ExpandAll()
        tvwReports.Nodes.Item(0).EnsureVisible()
        tvwReports.SelectedNode = tvwReports.Nodes.Item(0)
		
	End Sub
	
	
	'SPILIT THE STANDARD REPORT  IN TREE VIEW EXTERNALY
	Private Sub SelectReportsInTree(Optional ByRef strNodeImage As String = "unchecked")
		
		' Any failing statement is skipped and the next one runs, so one bad row does not stop the
		' rest of the loop.
		On Error Resume Next
        Dim ADOConn As Object = Nothing
        Dim ADORst As Object = Nothing
		Dim RSReports As System.Windows.Forms.TreeNode
		
		ADOConn = VB.CreateObject("ADODB.Connection")
		If OpenConnection(ADOConn, GObj_DataHandler.DBName("TempScheduleInfo")) Then

			ADORst = VB.CreateObject("ADODB.Recordset")
			' Each row of tblScheduledReports names a report through its "Report Name" field,
			' which is matched against node keys in tvwReports.
			If OpenRecordSet(ADORst, "Select * from tblScheduledReports", ADOConn) Then
				
				Do While Not ADORst.EOF
					' Find matches the node key (Name) at every depth, so a report key stored
					' under a category node is found; only the first match is used. With no match
					' the empty result raises an error that is skipped.
					RSReports = Nothing
					RSReports = tvwReports.Nodes.Find(ADORst.Fields("Report Name").Value, True)(0)
					If RSReports Is Nothing Then
						WriteToLog(0, "Scheduled report not found in tree: " & ADORst.Fields("Report Name").Value, MODULE_NAME, "SelectReportsInTree")
					Else
						RSReports.Checked = True
						' Passing synthetic click arguments runs the same handling a user click on
						' the node would, once for each scheduled report found.
						tvwReports_NodeClick(tvwReports, New System.Windows.Forms.TreeNodeMouseClickEventArgs(RSReports, Windows.Forms.MouseButtons.None, 0, 0, 0))
					End If
					ADORst.MoveNext()
				Loop 
				CloseRecordset(ADORst)
			End If
			CloseConnection(ADOConn)
		End If
		
	End Sub
	
	'This will indicate whether any node is selected in the tree since collapsing the root
	'will show a + even though no nodes are selected
	Private Function IsNodeSelectedInTree_BuiltinReports(ByRef TreeView As System.Windows.Forms.TreeView) As Boolean
		'This function will check if any node is selected in the tree.
		Dim RootNode As System.Windows.Forms.TreeNode
		Dim SubNode As System.Windows.Forms.TreeNode
		Dim blnNodeSelected As Boolean
		
		blnNodeSelected = False
		
		' Roots accepted by IsRootNode_Builtin are never counted as selections, but their subtrees
		' are still searched. The loop stops at the first checked non-root node, and an empty tree
		' gives False.
		For	Each RootNode In TreeView.Nodes
			If Not IsRootNode_Builtin(RootNode.Text) Then
				If RootNode.Checked Then
					blnNodeSelected = True
					Exit For
				End If
			End If
			
			' The search re-tests this node and then walks its descendants depth first.
			SearchInSubNodes_BuiltinReports(RootNode, blnNodeSelected)
			
			If blnNodeSelected Then Exit For
		Next RootNode
		
		IsNodeSelectedInTree_BuiltinReports = blnNodeSelected
		
	End Function
	
	'This will indicate whether any node is selected in the tree since collapsing the root
	'will show a + even though no nodes are selected
	Private Function IsNodeSelectedInTree(ByRef TreeView As System.Windows.Forms.TreeView) As Boolean
		'This function will check if any node is selected in the tree.
        Dim RootNode As System.Windows.Forms.TreeNode
		Dim SubNode As System.Windows.Forms.TreeNode
		Dim blnNodeSelected As Boolean
		
		blnNodeSelected = False
		
		' Same walk as IsNodeSelectedInTree_BuiltinReports, but IsRootNode decides which top-level
		' nodes are only headings.
		For	Each RootNode In TreeView.Nodes
			If Not IsRootNode(RootNode.Text) Then
				If RootNode.Checked Then
					blnNodeSelected = True
					Exit For
				End If
			End If
			
			SearchInSubNodes(RootNode, blnNodeSelected)
			
			If blnNodeSelected Then Exit For
		Next RootNode
		
		IsNodeSelectedInTree = blnNodeSelected
		
	End Function
	
    Private Sub SearchInSubNodes(ByVal SubNode As System.Windows.Forms.TreeNode, ByRef blnNodeSelected As Boolean)
		
		'This function will search for the selected node in the sub nodes
		'of the passed node. On finding, it will set blnNodeSelected to
		'True.
        Dim TempSubNode As System.Windows.Forms.TreeNode
		
		
		' blnNodeSelected is a shared ByRef flag that this method only ever sets to True, so
		' callers must pass False. Once it is True, each level exits its loop and the recursion
		' unwinds.
		If Not IsRootNode(SubNode.Text) Then
			If SubNode.Checked Then
				blnNodeSelected = True
				Exit Sub
			End If
		End If
		
        For	Each TempSubNode In SubNode.Nodes
			SearchInSubNodes(TempSubNode, blnNodeSelected)
			If blnNodeSelected Then Exit For
		Next TempSubNode
		
	End Sub
	
    Private Sub SearchInSubNodes_BuiltinReports(ByVal SubNode As System.Windows.Forms.TreeNode, ByRef blnNodeSelected As Boolean)
		
		'This function will search for the selected node in the sub nodes
		'of the passed node. On finding, it will set blnNodeSelected to
		'True.
        Dim TempSubNode As System.Windows.Forms.TreeNode
		
		' Identical to SearchInSubNodes except that headings are recognised by IsRootNode_Builtin.
		If Not IsRootNode_Builtin(SubNode.Text) Then
			If SubNode.Checked Then
				blnNodeSelected = True
				Exit Sub
			End If
		End If
		
        For	Each TempSubNode In SubNode.Nodes
			SearchInSubNodes_BuiltinReports(TempSubNode, blnNodeSelected)
			If blnNodeSelected Then Exit For
		Next TempSubNode
		
	End Sub
	
	Private Function IsChildReportSelected(ByVal RootNode As System.Windows.Forms.TreeNode, Optional ByVal iLevel As Short = 3) As Boolean
		
        Dim FirstLevelNode As System.Windows.Forms.TreeNode
		Dim SecondLevelNode As System.Windows.Forms.TreeNode
		Dim blnNodeSelected As Boolean
		
        ' iLevel sets the depth. With 1, only RootNode's direct children are tested. With 2 or
        ' more, grandchildren are tested too, and RootNode's following siblings with their
        ' descendants are scanned as well; any value above 2 behaves like 2.
        If RootNode.Checked Then
            IsChildReportSelected = True
        Else
            blnNodeSelected = False
            Do While RootNode IsNot Nothing And Not blnNodeSelected
                If RootNode.GetNodeCount(0) > 0 And iLevel >= 1 Then
                    FirstLevelNode = RootNode.FirstNode
                    Do While FirstLevelNode IsNot Nothing And Not blnNodeSelected
                        blnNodeSelected = FirstLevelNode.Checked
                        ' Example: an unchecked root has an unchecked child A whose child B is
                        ' checked. With iLevel 2 this branch reaches B and the result is True;
                        ' with iLevel 1 the Else branch re-reads only A and the result is False.
                        If Not blnNodeSelected And FirstLevelNode.GetNodeCount(0) > 0 And iLevel >= 2 Then
                            SecondLevelNode = FirstLevelNode.FirstNode
                            Do While SecondLevelNode IsNot Nothing And Not blnNodeSelected
                                blnNodeSelected = SecondLevelNode.Checked
                                SecondLevelNode = SecondLevelNode.NextNode
                            Loop
                        Else
                            blnNodeSelected = FirstLevelNode.Checked
                        End If

                        FirstLevelNode = FirstLevelNode.NextNode
                    Loop
                Else
                    ' When the current node has no children, its own Checked value decides. On
                    ' sibling passes this tests the sibling itself.
                    blnNodeSelected = RootNode.Checked
                End If

                If iLevel >= 2 Then
                    RootNode = RootNode.NextNode
                Else
                    Exit Do
                End If
            Loop
            IsChildReportSelected = blnNodeSelected
        End If
		
	End Function
	
	
	Private Sub SetGridProperties(ByRef Grid As Object, ByRef blnForDomainReport As Boolean, Optional ByRef strColHeader As String = "")
		'This sub will set basic Grid properties
		With Grid
            ' Setting ColumnCount to 0 first discards any previous columns, so the grid restarts
            ' with one fresh column.
            .ColumnCount = 0
			.ColumnCount = 1
			' A header passed in wins; otherwise the header depends on blnForDomainReport.
			If ISEmpty(strColHeader) Then
				If blnForDomainReport Then
					.Columns(0).HeaderText = "Domain Name"
				Else
					.Columns(0).HeaderText = "Server Name"
				End If
			Else
				.Columns(0).HeaderText = strColHeader
			End If
		End With
		
	End Sub
	
	Private Sub LoadSelectedDomainsForReport(ByRef Grid As System.Windows.Forms.DataGridView, ByRef strReportName As String, ByRef blnStandardReport As Boolean)
		
		Dim blnEof As Boolean
		Dim strSQL As String
		Dim sTab As String
		Dim strDomain As String
		Dim iOption As Short
		
		Dim ADOConn As Object = Nothing
		Dim ADORst As Object = Nothing
		
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
		' Repainting of the grid is suspended while rows are added and resumed by
		' LockWindowUpdate(0) at the end.
		Call LockWindowUpdate(Grid.Handle.ToInt32)
		Call SetGridProperties(Grid, True)
		
		ADOConn = VB.CreateObject("ADODB.Connection")
		' The display name is mapped to the internal tab name stored in the STab column of
		' tblSchedules.
		sTab = GetInternalTabNameFromDisplayTabName(strReportName)
		strSQL = "Select * from tblSchedules where [STab] = " & Quotes(sTab)
		
		If OpenConnection(ADOConn, GObj_DataHandler.DBName("TempScheduleInfo")) Then

			ADORst = VB.CreateObject("ADODB.Recordset")
			If OpenRecordSet(ADORst, strSQL, ADOConn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly) Then
				
				' blnEof is True only when the query opened and returned no rows, which adds the
				' placeholder row. If the connection or recordset fails to open, the flag stays
				' False and the grid keeps only its header.
				blnEof = ADORst.EOF
				Do While Not ADORst.EOF
					If blnStandardReport Then
						strDomain = ADORst("Src Name").Value
						iOption = GetDomainScanOption(strDomain, sTab, "", True)
						' For standard reports each domain gets a scope label from
						' GetDomainScanOption, except Domains-Trust rows. Example: "CORP" with
						' option 0 becomes "CORP " & SCAN_SCOPE_ALL, and any non-zero option gives
						' SCAN_SCOPE_RESTRICTED.
						If ADORst("STab").Value <> "Domains-Trust" Then
							strDomain = strDomain & " " & VB.IIf(iOption = 0, SCAN_SCOPE_ALL, SCAN_SCOPE_RESTRICTED)
						End If
						Grid.RowCount = Grid.RowCount + 1
						Grid.Rows(Grid.RowCount - 1).Cells(0).Value = strDomain
					Else
						Grid.RowCount = Grid.RowCount + 1
						Grid.Rows(Grid.RowCount - 1).Cells(0).Value = ADORst("Src Name").Value
					End If
					ADORst.MoveNext()

				Loop 
                CloseRecordset(ADORst, True)
			End If
            CloseConnection(ADOConn)
		End If
		
		If blnEof Then
			Grid.RowCount = Grid.RowCount + 1
			Grid.Rows(Grid.RowCount - 1).Cells(0).Value = "No Domain Selected"
		End If

        Call LockWindowUpdate(0)
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
		
	End Sub
	
    Private Sub PrepareLoadSelectedHostsForReport(ByRef Grid As Object, ByRef strReportName As String, ByRef blnStandardReport As Boolean, ByRef ReportHostType As ReportHostTypeEnum)
		
		On Error GoTo ERRH
		Dim sTab As String
		Dim sProfile As String
		Dim ProfileType As ScanProfileTypeEnum
		Dim lValue As Short
		
		sTab = ""
		sProfile = ""
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        Call LockWindowUpdate(Grid.Handle.ToInt32)
		sTab = GetInternalTabNameFromDisplayTabName(strReportName)
		' GetReportHostInputOption also fills sProfile and ProfileType ByRef. A result of 0 lists
		' domains or servers by ReportHostType, 1 shows the profile name, and any other value
		' leaves the grid untouched.
		lValue = GetReportHostInputOption(sTab, "", True, sProfile, ProfileType)
		
		If lValue = 0 Then
			If ReportHostType = ReportHostTypeEnum.ReportHostTypeDomain Then
				LoadSelectedDomainsForReport(Grid, sTab, blnStandardReport)
			ElseIf ReportHostType = ReportHostTypeEnum.ReportHostTypeComputer Then 
				LoadSelectedServersForReport(Grid, sTab, blnStandardReport)
			End If
		ElseIf lValue = 1 Then 
			LoadSelectedScanProfileForReport(Grid, sTab, blnStandardReport, sProfile, ProfileType)
		End If
		
LERR: 
        Call LockWindowUpdate(0)
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
		
		Exit Sub
		
' Errors are logged, then execution resumes at LERR so window updates and the cursor are always
' restored. The loaders called above also release the lock themselves.
ERRH: 
		Call WriteToLog(Err.Number, Err.Description, MODULE_NAME, "PrepareLoadSelectedHostsForReport")
		Resume LERR
		
	End Sub
	
    Private Sub LoadSelectedScanProfileForReport(ByRef Grid As Object, ByRef strReportName As String, ByRef blnStandardReport As Boolean, ByRef strProfileName As String, ByRef ProfileType As ScanProfileTypeEnum)
		
		Dim ADOConn As Object = Nothing
		Dim ADORst As Object = Nothing
		
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        Call LockWindowUpdate(Grid.Handle.ToInt32)
        ' The grid is reduced to a single row holding the profile name under an "Applied Scan
        ' Profile" header.
        Call SetGridProperties(Grid, False, "Applied Scan Profile")
		Grid.RowCount = Grid.RowCount + 1
		Grid.Rows(Grid.RowCount - 1).Cells(0).Value = strProfileName
		
        Call LockWindowUpdate(0)
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
	End Sub
	
    Private Sub LoadSelectedServersForReport(ByRef Grid As Object, ByRef strReportName As String, ByRef blnStandardReport As Boolean)
		
		Dim blnEof As Boolean
		Dim strSQL As String
		Dim sTab As String
		Dim strHost As String
		
		Dim ADOConn As Object = Nothing
		Dim ADORst As Object = Nothing
		
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        Call LockWindowUpdate(Grid.Handle.ToInt32)
        Call SetGridProperties(Grid, False)
		
		ADOConn = VB.CreateObject("ADODB.Connection")
		' Unlike the domain loader, strReportName is used directly as the STab value, with no
		' display-to-internal mapping.
		strSQL = "Select * from tblSchedules where [STab] = " & Quotes(strReportName)

		If OpenConnection(ADOConn, GObj_DataHandler.DBName("TempScheduleInfo")) Then

			ADORst = VB.CreateObject("ADODB.Recordset")
			If OpenRecordSet(ADORst, strSQL, ADOConn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly) Then

				blnEof = ADORst.EOF
				Do While Not ADORst.EOF
					strHost = ADORst("Src Name").Value
					' The first character of each stored source name is dropped, so a value "ABC"
					' is shown as "BC".
					strHost = Mid(strHost, 2)
					Grid.RowCount = Grid.RowCount + 1
					Grid.Rows(Grid.RowCount - 1).Cells(0).Value = strHost
					ADORst.MoveNext()
				Loop 
				CloseRecordset(ADORst, True)
			End If
			CloseConnection(ADOConn)
		End If
		If blnEof Then
			Grid.RowCount = Grid.RowCount + 1
			Grid.Rows(Grid.RowCount - 1).Cells(0).Value = "No Server Selected"
		End If

        Call LockWindowUpdate(0)
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

    End Sub
	
	Private Sub OptThe_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptThe.CheckedChanged
		
		' Unlike OptDay_CheckedChanged, this handler has no blnFormInitialized guard, so it also
		' runs while the form is being set up.
		If eventSender.Checked Then
			
			Call PrepareLabel()
			
			UDMonthDay.Enabled = False
			cboday.Enabled = True
			cboday.BackColor = System.Drawing.SystemColors.Window
			cboWeek.Enabled = True
			cboWeek.BackColor = System.Drawing.SystemColors.Window
			
		End If
		
	End Sub
	
	End Class
