Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.Win32
Imports System.Security.Principal
Imports ARKManager70.Reports
Imports Microsoft.VisualBasic.Compatibility
Partial Friend Class frmArchiveExport1
	Inherits System.Windows.Forms.Form
	'' Variable to hold colExportSettings collections.
	'' Variable to hold the report settings.
	'' Boolean variable to ignore Keyboard input in the TreeView control.
	'' Boolean variable to ignore click event in a Treeview onDblClick event..
	'' Variable to hold the current step.
	'' Variable to hold the count of selected reports.
	'' Variable used to enable or disable the treeview control w.r.t the user.
	'' Variable to hold the status of the Report Selection change

        ''' <summary>
        ''' If strReportName is not a key in colExportSettings, Item raises under Resume Next. The
        ''' text box then keeps "Not Applicable" and objReportSettings holds only the name.
        ''' </summary>
        Private Sub LoadCriteriaForReportFromCollection(ByRef strReportName As String, ByRef Collection As Collection)

            Dim strCriteriaDesc As String ' Criteria Description for the Report.
            '' Initialize the error Handler.
            On Error Resume Next

            '' Set the Criteria Description to a default value.
            Me.txtCriteriaDesc.Text = "Not Applicable"

            '' Clear the Criteria Setting Object
            objReportSettings.Initialize()

            '' Set the Report Name
            objReportSettings.ReportName = strReportName

            '' Get The Report Settings for the specified Report
            strCriteriaDesc = colExportSettings.Item(strReportName).CriteriaDesc

            '' Display in the Text Control
            If Len(Trim(strCriteriaDesc)) > 0 Then
                ' A blank or whitespace-only description leaves "Not Applicable" showing and
                ' CriteriaDesc as Initialize left it.
                Me.txtCriteriaDesc.Text = strCriteriaDesc
                objReportSettings.CriteriaDesc = strCriteriaDesc
            End If

        End Sub

	'' Sub to be used when a selected report node is double clicked in the
	'' Tree.
	Private Sub tvwDomainReports_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tvwDomainReports.DoubleClick

		'' If the Ignore Reports variable is set then
		'' do nothing.
		If blnIgnoreReportClick Then Exit Sub

		'' Call the Host LIst Selection Subroutine.
		cmdDomainList_Click(Me.cmdDomainList0, New System.EventArgs())


	End Sub

	Private Sub tvwDomainReports_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles tvwDomainReports.MouseDown
		' MouseButtons.Right is &H200000, so integer division gives 2, and Left gives 1. Modifier
		' keys divided by &H10000 give Shift 1, Control 2 and Alt 4. Coordinates are converted to
		' twips.
		Dim Button As Short = eventArgs.Button \ &H100000
		Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
		Dim X As Single = VB6.PixelsToTwipsX(eventArgs.X)
		Dim Y As Single = VB6.PixelsToTwipsY(eventArgs.Y)

		'' If the user clicked the right mouse button, then
		'' ignore the report click
		If Button = 2 Then
			' MouseDown fires before NodeMouseClick and DoubleClick, so a right click makes both
			' of those handlers return early. The flag stays set until the next MouseDown with
			' another button.
			blnIgnoreReportClick = True
		Else
			blnIgnoreReportClick = False
		End If

	End Sub

	'' Event Fired when a Node in the Tree Control is clicked...

	Private Sub tvwDomainReports_NodeClick(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles tvwDomainReports.NodeMouseClick
		Dim Node As System.Windows.Forms.TreeNode = eventArgs.Node

		'' If Ignore Reports variable is Set then
		'' do Nothing
		If blnIgnoreReportClick Then Exit Sub

		' Standard reports are passed by node Text, other reports by node Name.
		If blnIsStandardReport Then
			Call PrepareLoadSelectedHostsForReport(grdDomains, CStr(Node.Text), blnIsStandardReport, mVariables.ReportHostTypeEnum.ReportHostTypeDomain)
		Else
			Call PrepareLoadSelectedHostsForReport(grdDomains, CStr(Node.Name), blnIsStandardReport, mVariables.ReportHostTypeEnum.ReportHostTypeDomain)
		End If

	End Sub

	'' Sub to be used when a selected report node is double clicked in the
	'' Tree.
	Private Sub tvwServerReports_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tvwServerReports.DoubleClick

		'' If the Ignore Reports variable is set then
		'' do nothing.
		If blnIgnoreReportClick Then Exit Sub

		'' Call the Host LIst Selection Subroutine.
		cmdDomainList_Click(Me.cmdDomainList1, New System.EventArgs())


	End Sub

	Private Sub tvwServerReports_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles tvwServerReports.MouseDown
		Dim Button As Short = eventArgs.Button \ &H100000
		Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
		Dim X As Single = VB6.PixelsToTwipsX(eventArgs.X)
		Dim Y As Single = VB6.PixelsToTwipsY(eventArgs.Y)

		'' If the user clicked the right mouse button, then
		'' ignore the report click
		If Button = 2 Then
			blnIgnoreReportClick = True
		Else
			blnIgnoreReportClick = False
		End If

	End Sub

	'' Event Fired when a Node in the Tree Control is clicked...

	Private Sub tvwserverReports_NodeClick(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles tvwServerReports.NodeMouseClick
		Dim Node As System.Windows.Forms.TreeNode = eventArgs.Node

		'' If Ignore Reports variable is Set then
		'' do Nothing
		If blnIgnoreReportClick Then Exit Sub

		If blnIsStandardReport Then
			Call PrepareLoadSelectedHostsForReport(grdServers, CStr(Node.Text), blnIsStandardReport, mVariables.ReportHostTypeEnum.ReportHostTypeComputer)
		Else
			Call PrepareLoadSelectedHostsForReport(grdServers, CStr(Node.Name), blnIsStandardReport, mVariables.ReportHostTypeEnum.ReportHostTypeComputer)
		End If

	End Sub

	'' Event fired when the Check Box adjoining a checked is checked (or unchecked).

	Private Sub tvwReports_AfterCheck(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvwReports.AfterCheck
		' AfterCheck also fires when Checked is set in code, so cascades from SetChildNodes and
		' SetParentNode re-evaluate Next too.
		Me.cmdNext.Enabled = IsNodeSelectedInTree(tvwReports)
	End Sub

	'' KeyDown event fired whenever a user presses a key on the
	'' keyboard when Tvwobjects has the focus. tvwreports are
	'' designed to show a checked or unchecked box adjoining each
	'' report, thus allowing the user to check one or more nodes.

	Private Sub tvwReports_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles tvwReports.KeyDown
		Dim iKeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000

		Dim iChildRptCount As Short
		Dim iNodeCountCtr As Short
		Dim blnState As Boolean
		'' Define the variable objects to the iterate throuhg the report node list.
		Dim objNode As System.Windows.Forms.TreeNode

		'' Specify that the Keyboard input is not valid.
		blnIgnoreKeyBoardInput = False

		'' If no node is selected then exit this routine.
		If Not tvwReports.SelectedNode Is Nothing Then

			'' If the user presses any key then process it only if:
			'' 1. The node is a Diagnostic report.
			'' 2. The node selected is not a Table name (if it is, then exit
			'' the routine)
			''
			If tvwReports.SelectedNode.ImageKey <> "Report" Then

				'' Check for keys that need to be ignored.
				blnIgnoreKeyBoardInput = IgnoreKeyboardInputForNodeSelection(iKeyCode)

				'' If Ignore Keyboard input then exit.

				If Not blnIgnoreKeyBoardInput Then
					'' Set the KeyCode to Zero.  This will mean that the
					'' UpArrow and Down Arrow Key will be nullified.
					'' They will be processed.

					iKeyCode = 0

					'' Get the current Source Node Object.
					objNode = tvwReports.SelectedNode

					'' Set the Node State, i.e Checked or UnChecked.
                    objNode.Checked = IIf(objNode.Checked, False, True)
                    ' A leaf only updates its parent. A branch pushes its new state to its
                    ' children first, then updates its own parent.
                    If objNode.GetNodeCount(False) = 0 Then
                        Call SetParentNode(objNode)
                    Else

                        ' The state is read after the toggle above, so the children receive the
                        ' new value.
                        blnState = objNode.Checked

                        Call SetChildNodes(objNode, blnState)

                        '' If the Source node has a Parent node, then
                        '' set its state to the state of its children.
                        If Not objNode.Parent Is Nothing Then
                            Call SetParentNode(objNode)
                        End If

                    End If

                    '' Toggle the SelectedNode Object.
                    objNode.Checked = IIf(objNode.Checked, False, True)

				End If

			End If

		End If
		' No NodeMouseClick follows a key, so the flag must not make the next mouse click exit.
		blnIgnoreKeyBoardInput = False

	End Sub

	'' Event fired when a node in the Tree object is clicked by the user.
	'' after the click has been evaluated by the system. i.e the event
	'' is fired after the OS checks whether the checkbox adjoining to
	'' the node has been checked or not.

	Private Sub tvwReports_NodeClick(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles tvwReports.NodeMouseClick
		Dim Node As System.Windows.Forms.TreeNode = eventArgs.Node

		'' Variable to hold the node object when it is selected.
		Dim objNode As System.Windows.Forms.TreeNode
		'' Variable to hold the Child Node Count.
		Dim iChildNodeCount As Short
		'' Variable to hold the boolean node state.
		Dim blnState As Boolean

		'' If blnIgnoreKeyboardInput is Valid then
		'' suppress this node click event
		If blnIgnoreKeyBoardInput Then
			' KeyDown clears the flag before it returns, so no key makes a node click skip.
			blnIgnoreKeyBoardInput = False
			Exit Sub
		End If

		'' Initialize the Changed variable to True.
		blnReportSelChanged = True

		'' If the Current Node object is not a Report then
		'' process its check state.
		If Node.ImageKey <> "Report" Then

			'' This case occurs for every Table node selected by
			'' the user.
			''
            If Node.GetNodeCount(False) = 0 Then
                ' iSelReportCtr moves by 1 for a leaf node. For a branch it moves by whatever
                ' SetChildNodes returns. Parent states are set after the children so that they
                ' reflect them.
                Call SetParentNode(Node)
                If Node.Checked Then
                    iSelReportCtr = iSelReportCtr + 1
                Else
                    iSelReportCtr = iSelReportCtr - 1
                End If
            Else

                blnState = Node.Checked
                iChildNodeCount = SetChildNodes(Node, blnState)

                '' Set the nodes parent node to the value of the node's state.
                If Not Node.Parent Is Nothing Then
                    Call SetParentNode(Node)
                End If

                '' Account for the number of child nodes selected by the user.
                If Node.Checked Then
                    iSelReportCtr = iSelReportCtr + iChildNodeCount
                Else
                    iSelReportCtr = iSelReportCtr - iChildNodeCount
                End If
            End If

        Else
            '' An array of reports have been clicked... show the
            '' Corresponding Criteria information in the PreviewScreen
            tvwReports.Focus()
            ' Report-image nodes leave check states and iSelReportCtr alone and are only made the
            ' selected node.
            tvwReports.SelectedNode = Node
        End If

        '' Enable the next Button based on a set of conditions.
        Call EnableNextButton()

    End Sub

    ''' <summary>
    ''' iCurrentStep is one-based here. Step 1 maps to case 0, and steps 2 through 7 always enable
    ''' Next. Any other step leaves the button as it is.
    ''' </summary>
    Private Sub EnableNextButton()

        '' Variable to hold the Category ID for all custom created reports.
        Dim iCurrReportCategory As BuiltinReportCategoryEnum

        '' Based on the Step Count enable or disable the next button.
        Select Case iCurrentStep - 1
            Case 0 '' This is step 0.
                '' No Selection Options Here.
                '' Check if a node is selected in the child treeview control.
                '' Get the Report Group from the Child control.
                '' For Example if the Child control is the DomainUser control, then get the DomainUser Reports and display
                If Not blnIsStandardReport Then

                    '' Get the Current report Category ID
                    iCurrReportCategory = GetCurrentReportCategoryID()

                    '' Disable the Button.
                    Me.cmdNext.Enabled = False

                    '' Get the Next button state from the child control.
                    If iCurrReportCategory = BuiltinReportCategoryEnum.BuiltinReportCategory_DOMAIN_USER_RESOURCE_REPORTS Then
                        ' For custom reports Next starts disabled. Only domain-user resource
                        ' reports with a checked node, or permissions reports, turn it back on.
                        ' Every other category keeps it off.
                        Me.cmdNext.Enabled = IsNodeSelectedInTree(tvwReports)

                        '' If the Category is Permissions, then Enable the Next Button.
                    ElseIf iCurrReportCategory = BuiltinReportCategoryEnum.BuiltinReportCategory_PERMISSIONS_REPORTS Then
                        Me.cmdNext.Enabled = True
                    End If
                Else
                    ' Standard reports need at least one checked node before Next is enabled.
                    Me.cmdNext.Enabled = IsNodeSelectedInTree(tvwReports)

                End If
            Case 1 To 6 '' This is step 1.
                '' Enable the Next Button with the state of tvObjects selection.
                '' Check if a node is selected in the child treeview control.
                Me.cmdNext.Enabled = True
        End Select

    End Sub

	'' Save The Criteria Settings for the Selected Reports.
	Private Sub SaveCriteriaSettingsForSelectedReports(ByRef TreeView As Object)

		'' Local Variables.
        Dim iIndex As Short
		Dim strReportName As String
		Dim iReportNumber As Short ' Variable to hold the Report Number.
        Dim blnDefaultValue As Boolean
        Dim blnIsDefault As Boolean
        Dim blnLateRetWithCriteria2 As Boolean
        Dim blnMultiCriteria As Boolean
        Dim intRetVal As Short
		Dim objCN As Object = Nothing
        Dim strSQL As String
		Dim strCriteriaDesc As String
        Dim objReport As Object
        Dim varCriteria1 As Object = Nothing
        Dim varCriteria2 As Object = Nothing
        Dim strDBName, strTempSql As String
        Dim rsTemp As Object
        Dim blnSetCustomGroup As Boolean

        '' Assign the Connection object and open it.
        objCN = CreateObject("ADODB.Connection")

        ' If the connection cannot be opened, nothing is saved and no error is raised.
        If OpenConnection(objCN, GObj_DataHandler.DBName("TempScheduleInfo")) Then

            '' Create object for iterating through the subreport selection.
            objReport = New ARKManager70.Reports

            '' Set the DataHandler object.
            objReport.GObj_DataHandler = GObj_DataHandler

            '' Gather a Report and its associated subreport settings
            '' and store them in the selected Reports collection.
            For iIndex = 0 To TreeView.Nodes.Count - 1
                ' Only top-level nodes are walked. Child nodes are never read here.
                strReportName = TreeView.Nodes(iIndex).Name

                ' Every top-level node Name must be "Report" followed by digits that fit a Short.
                ' For example, "Report215" gives 215. Anything else makes CShort throw, and this
                ' method has no error handler to catch it.
                iReportNumber = CShort(Replace(strReportName, "Report", ""))
                blnMultiCriteria = False
                ' Only 101 through 299 count as multi-criteria, since both bounds are exclusive.
                ' Reports numbered 300 and above skip the whole criteria block below.
                If iReportNumber > 100 And iReportNumber < 300 Then blnMultiCriteria = True

                '' Actually, since there are criteria settings that do not need
                '' the settings, then we need to determine what reportnames these
                '' should apply for, otherwise the series of if then else's
                '' will cause unnessary latency in the routine.
                If iReportNumber < 300 Then

                    '' Query the database to check for the existence
                    '' of the criteria settings.  These values are read from the DB
                    '' The reports and their criteria's if not already existing in the DB are
                    '' stored in the DB.
                    GObj_DataHandler.GStr_Tab = "Reports-" & strReportName
                    ' Whether this report already has rows in tblCriteria1 decides the source of
                    ' the criteria. With no rows, the Reports defaults are used and the save is
                    ' flagged as default. With rows, the stored values are reloaded.
                    strSQL = "Select * from tblCriteria1 where [ReportID] = " & Quotes(strReportName)

                    '' Set a variable to hold the existence of the Criteria Settings R.S.
                    blnDefaultValue = HasData(strSQL, GObj_DataHandler.DBName("TempScheduleInfo"))

                    '' Store the value of the IsDefault variable.
                    blnIsDefault = Not blnDefaultValue

                    '' Assign the value of the Criteria variable accordingly.
                    If Not blnDefaultValue Then
                        varCriteria1 = VB6.CopyArray(objReport.GetCriteria1)
                    Else
                        Call GetCriteriaSettings(strReportName, varCriteria1, Nothing, "2")
                    End If
                    '' 2. Criteria2 if it applies to the report
                    blnLateRetWithCriteria2 = False

                    If objReport.IsCriteria2Required(strReportName) Then
                        ' This flag decides whether varCriteria2 is passed on to
                        ' SaveCriteriaSettingsInDB below.
                        blnLateRetWithCriteria2 = True
                        ' Criteria2 follows the same default-or-stored choice as Criteria1, but
                        ' only for reports that require it.
                        If Not blnDefaultValue Then
                            varCriteria2 = VB6.CopyArray(objReport.GetCriteria2)
                            ' For multi-criteria reports the default Criteria2 gets ".." in front
                            ' of its first element. For example, "X" becomes "..X". Stored values
                            ' are not prefixed.
                            If blnMultiCriteria Then varCriteria2(0) = ".." & varCriteria2(0)
                        Else
                            Call GetCriteriaSettings(strReportName, Nothing, varCriteria2, "1")
                        End If
                    End If

                    '' 4.Criteria setting Description.
                    If Not blnLateRetWithCriteria2 Then

                        strCriteriaDesc = objReport.GetCriteriaDescription(strReportName, varCriteria1, varCriteria2, blnIsDefault)

                        '' Save the criteria settings for the DB Record.
                        Call SaveCriteriaSettingsInDB(objCN, strReportName, varCriteria1, blnIsDefault, strCriteriaDesc)

                    Else

                        strCriteriaDesc = objReport.GetCriteriaDescription(strReportName, varCriteria1, varCriteria2, blnIsDefault)

                        '' Save the criteria settings for the DB Record.
                        Call SaveCriteriaSettingsInDB(objCN, strReportName, varCriteria1, blnIsDefault, strCriteriaDesc, varCriteria2)

                    End If

                End If

            Next iIndex

            '' Close the connection
            Call CloseConnection(objCN)

            '' Cleanup
            objReport = Nothing
            varCriteria1 = Nothing
            varCriteria2 = Nothing

        End If

    End Sub

    '' This procedure save the report settings for the specified report in
    '' the DB. Any existing records for the report in the specified table
    '' are deleted first before a fresh one is entered
    Private Sub SaveCriteriaSettingsInDB(ByRef objCn As Object, ByRef strReportName As String, ByRef varCriteria1 As Object, _
                                        ByRef blnDefaultValue As Boolean, ByRef strCriteriaDesc As String, Optional ByRef varCriteria2 As Object = Nothing, Optional ByRef varCustomGroups As Object = Nothing)

        '' Define a variable to hold the report Settings object.
        ' Object variable for Criteria settings.
        Dim objCriteria As ReportSettings

        '' Variables to handle processing.
        Dim iFromIndex As Short
        Dim iToIndex As Short
        Dim iColonIndex As Short
        Dim iIndex As Short
        Dim rsTemp As Object
        Dim sSQL As String
        Dim sNodeText, sNodeTag As String
        Dim strDBName As String

        '' Initialize the error handler.
        On Error Resume Next

        '' Assign the Object.
        objCriteria = New ReportSettings

        '' Validate if the object state is active.
        If objCn.state = 0 Then Exit Sub

        ' blnDefaultValue here is the caller's blnIsDefault, which is True when tblCriteria1 had
        ' no rows. In that case nothing is deleted, and only element 0 of each criteria array is
        ' inserted.
        If blnDefaultValue Then
            iFromIndex = 0
            iToIndex = 0
        Else
            '' Delete the Existing Record for the specified report Name from
            '' the specified tables in the DB.
            '' Set the TO INDEX for the criteria Table
            iFromIndex = UBound(varCriteria1)
            ' With stored rows, all elements up to UBound are rewritten. The old rows for this
            ' report are deleted first, so the inserts below are not blocked by HasData.
            If Not IsNothing(varCriteria2) Then iToIndex = UBound(varCriteria2)

            ' With adExecuteNoRecords, Execute returns no recordset. Under On
            ' Error Resume Next a failed delete or insert is skipped silently.
            objCn.Execute("Delete from tblCriteria1 where [ReportID] = " & Quotes(strReportName), , adExecuteNoRecords)
            objCn.Execute("Delete from tblCriteria2 where [ReportID] = " & Quotes(strReportName), , adExecuteNoRecords)

        End If

        '' Enter the Criteria 1 information in the DB.

        '' Check if Records already exist.  If Not
        '' create new ones.

        sSQL = "Select [Criteria1] from tblCriteria1 where ReportID = " & Quotes(strReportName)
        ' Inserts happen only when the report has no Criteria1 rows left. This means a failed
        ' delete leaves the old rows in place.
        If Not HasData(sSQL, GObj_DataHandler.DBName("TempScheduleInfo")) Then

            For iIndex = 0 To iFromIndex
                ' Insert s new table cell.
                objCn.Execute("Insert into tblCriteria1 ([ReportID], [Criteria1]) values(" _
                              & Quotes(strReportName) & "," _
                              & Quotes(varCriteria1(iIndex)) & ")", , adExecuteNoRecords)
            Next iIndex

        End If

        '' Save the Criteria 2 Information.
        If Not IsNothing(varCriteria2) Then
            '' Check if the Details already exists.  If not
            '' go ahead and add the new ones.
            If varCriteria2(0) <> "" Then

                ' Criteria2 rows are written only when the first element is non-empty. They are
                ' also skipped when rows for the report already exist.
                sSQL = "Select [Criteria2] from tblCriteria2 where ReportID = " & Quotes(strReportName)

                If Not HasData(sSQL, GObj_DataHandler.DBName("TempScheduleInfo")) Then

                    For iIndex = 0 To iToIndex
                        ' Insert s new table cell.
                        objCn.Execute("Insert into tblCriteria2 ([ReportID],[Criteria2]) values(" _
                                   & Quotes(strReportName) & "," _
                                   & Quotes(varCriteria2(iIndex)) & ")", , adExecuteNoRecords)
                    Next iIndex
                End If

            End If

        End If

        '' Save the customized Group Setting.
        If Not IsNothing(varCustomGroups) Then

            ' Each custom group entry is "text|tag" and is split at the first "|". For example,
            ' "A|B" gives NodeText "A" and NodeTag "B". The whole list is skipped when its first
            ' element is an empty string.
            If varCustomGroups(0) <> "" Then

                '' Delete the existing records.
                objCn.Execute("Delete from tbltCustomList where ReportID = " & Quotes(strReportName), , adExecuteNoRecords)

                ' Insert the new records in the table.
                For iIndex = 0 To UBound(varCustomGroups)

                    '' Get the colon seaparator index..
                    iColonIndex = InStr(varCustomGroups(iIndex), "|")

                    '' Set the Tag values.
                    sNodeText = Mid(varCustomGroups(iIndex), 1, iColonIndex - 1)

                    '' Set the Node values.
                    sNodeTag = Mid(varCustomGroups(iIndex), iColonIndex + 1)

                    ' Insert s new table cell.
                    objCn.Execute("Insert into tbltCustomList ([ReportID],[NodeText],[NodeTag]) values(" _
                                & Quotes(strReportName) & "," _
                                & Quotes(sNodeText) & "," _
                                & Quotes(sNodeTag) & " )", , adExecuteNoRecords)
                Next iIndex
            End If
        End If

        '' Populate the Common Setting Values.
        objCriteria.ReportName = strReportName
        ' The collection entry keeps only the name and description.
        ' LoadCriteriaForReportFromCollection reads CriteriaDesc back from it.
        objCriteria.CriteriaDesc = strCriteriaDesc

        '' Add the Record to the Collection.
        '' Clear any existing error objects.
        Call Err.Clear()
        ' Collection.Add raises on a key that already exists, so the old entry is removed first.
        ' Removing a missing key raises too, and Err.Clear discards that error. The last save for
        ' a report name wins.
        colExportSettings.Remove(strReportName)

        Call Err.Clear()
        colExportSettings.Add(objCriteria, strReportName)

        '' Reset the Criteria Object.
        objCriteria = Nothing

    End Sub
End Class
