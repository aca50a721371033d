Option Strict Off
Option Explicit On
''' <summary>
''' Selection dialog of a built-in report that is not a permission report (Domains, Users and
''' Groups, Shares and Resources). It takes the report (from the action pane, or picked from the
''' category when IsInputFromActionPane is False), the targets (all domains, the checked domains
''' or one server) and the report's criteria, fills BRSelectionInfoObject with them and clears
''' its IsDialogCancelled flag on OK.
''' </summary>
Friend Class frmBRWizard
    Inherits System.Windows.Forms.Form

    Private Const MODULE_NAME As String = "SELLETO-BuiltinReportSelection"

    Public BRSelectionInfoObject As BuiltinReportSelectionInfo
    ''' <summary>
    ''' True when the report name and key are already set from the action pane tree.
    ''' </summary>
    Public IsInputFromActionPane As Boolean

    Private mcolReportKeys As New List(Of String)

    Private Sub frmBRWizard_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim objReports As Object
        Dim vtTitles As Object
        Dim i As Short
        Try
            Me.Cursor = Cursors.WaitCursor
            Me.Text = "Built-in Reports - " & BRSelectionInfoObject.ReportCategory
            GObj_DataHandler.CheckDB("Reports")
            lstReports.Items.Clear()
            mcolReportKeys.Clear()
            If IsInputFromActionPane Then
                lstReports.Items.Add(BRSelectionInfoObject.ReportName)
                mcolReportKeys.Add(BRSelectionInfoObject.ReportKey)
                lstReports.Enabled = False
            Else
                objReports = New ARKManager70.Reports
                objReports.GObj_DataHandler = GObj_DataHandler
                ' GetReportTitles reads the category from GStr_Tab. Each title is "Title;ReportID".
                GObj_DataHandler.GStr_Tab = "Reports-" & BRSelectionInfoObject.ReportCategory
                vtTitles = objReports.GetReportTitles
                For i = 0 To UBound(vtTitles)
                    lstReports.Items.Add(Mid(vtTitles(i), 1, InStr(vtTitles(i), ";") - 1))
                    mcolReportKeys.Add(Mid(vtTitles(i), InStr(vtTitles(i), ";") + 1))
                Next
                objReports = Nothing
            End If
            tvwDomServers.CheckBoxes = True
            FillTreeWithDomains(tvwDomServers, True, False)
            optDomServers0.Checked = True
            If lstReports.Items.Count > 0 Then lstReports.SelectedIndex = 0
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "frmBRWizard_Load")
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub lstReports_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstReports.SelectedIndexChanged
        If lstReports.SelectedIndex >= 0 Then LoadCriteria(mcolReportKeys(lstReports.SelectedIndex))
    End Sub

    ''' <summary>
    ''' Lists the report's criteria, all checked. For reports 101 to 299 the second list holds
    ''' accounts, and only the first one is checked.
    ''' </summary>
    Private Sub LoadCriteria(ByVal strReportID As String)
        Dim objReports As Object
        Dim strCriteria() As String
        Dim blnAccounts As Boolean
        Dim intReportNo As Short
        objReports = New ARKManager70.Reports
        objReports.GObj_DataHandler = GObj_DataHandler
        GObj_DataHandler.GStr_Tab = "Reports-" & strReportID
        intReportNo = CShort(Replace(strReportID, "Report", ""))
        blnAccounts = (intReportNo > 100 And intReportNo < 300)
        txtDescription.Text = objReports.GetReportDescription(strReportID)

        lstCriteria1.Items.Clear()
        strCriteria = objReports.GetCriteria1
        If Not IsNothing(strCriteria) Then
            For Each strItem As String In strCriteria
                lstCriteria1.Items.Add(strItem, True)
            Next
        End If
        lblCriteria1.Text = objReports.GetCriteria1Caption

        lstCriteria2.Items.Clear()
        If objReports.IsCriteria2Required(strReportID) Then
            strCriteria = objReports.GetCriteria2
            If Not IsNothing(strCriteria) Then
                For Each strItem As String In strCriteria
                    lstCriteria2.Items.Add(strItem, Not blnAccounts Or lstCriteria2.Items.Count = 0)
                Next
            End If
            lblCriteria2.Text = objReports.GetCriteria2Caption
        Else
            lblCriteria2.Text = ""
        End If
        lstCriteria1.Visible = lstCriteria1.Items.Count > 0
        lstCriteria2.Visible = lstCriteria2.Items.Count > 0
        objReports = Nothing
    End Sub

    Private Sub optDomServers_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optDomServers0.CheckedChanged, optDomServers1.CheckedChanged, optDomServers2.CheckedChanged
        tvwDomServers.Enabled = optDomServers1.Checked
        txtServerName.Enabled = optDomServers2.Checked
    End Sub

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        Dim colDomains As New List(Of Object)
        Dim sDomain As String = ""
        Dim sComputerOU As String = ""
        Dim oErrorStackArrayObject As Object = Nothing
        Dim objReports As Object = New ARKManager70.Reports
        Try
            If lstReports.SelectedIndex < 0 Then
                MsgBox("Please select a report.", MsgBoxStyle.Information, "SELLETO")
                Exit Sub
            End If
            If (lstCriteria1.Visible And lstCriteria1.CheckedItems.Count = 0) Or (lstCriteria2.Visible And lstCriteria2.CheckedItems.Count = 0) Then
                MsgBox("Please select the report criteria.", MsgBoxStyle.Information, "SELLETO")
                Exit Sub
            End If
            ' The evaluation edition reports on its own domain only: "All" is refused, and a
            ' selection or a single server must pass the evaluation domain checks.
            If mMain.GB_FullVersion = False Then
                If optDomServers0.Checked Then
                    ShowAppEvalDomainRestrictionMessage()
                    Exit Sub
                End If
                If optDomServers1.Checked And EnumerateAndValidateHostSelection(tvwDomServers, False) = False Then
                    ShowAppEvalDomainRestrictionMessage()
                    Exit Sub
                End If
            End If

            If optDomServers2.Checked Then
                If IsValidServerName(Trim(txtServerName.Text)) = False Then
                    MsgBox("Please check the server name.", MsgBoxStyle.Information, "SELLETO")
                    Exit Sub
                End If
                If mMain.GB_FullVersion = False Then
                    If GetComputerDomainName(Trim(txtServerName.Text), vbNullString, vbNullString, True, Me.Handle.ToInt32, sDomain, sComputerOU, oErrorStackArrayObject) = False OrElse mGlob.ISEmpty(sDomain) Then
                        MsgBox("Unable to determine the domain to which the computer belongs.", MsgBoxStyle.Exclamation, "SELLETO")
                        Exit Sub
                    End If
                End If
                BRSelectionInfoObject.Servers = New Object() {"\\" & Replace(Trim(txtServerName.Text), "\", "")}
                BRSelectionInfoObject.Domains = Nothing
            Else
                For Each objNode As TreeNode In tvwDomServers.Nodes
                    If optDomServers0.Checked Or objNode.Checked Then colDomains.Add(objNode.Text)
                Next
                If colDomains.Count = 0 Then
                    MsgBox("Please select one or more domains.", MsgBoxStyle.Information, "SELLETO")
                    Exit Sub
                End If
                BRSelectionInfoObject.Domains = colDomains.ToArray()
                BRSelectionInfoObject.Servers = Nothing
            End If

            With BRSelectionInfoObject
                .ReportName = CStr(lstReports.SelectedItem)
                .ReportKey = mcolReportKeys(lstReports.SelectedIndex)
                .Criteria1 = CheckedItems(lstCriteria1)
                .Criteria2 = CheckedItems(lstCriteria2)
                .Groups = Nothing
                ' Groups are collected one by one. A built-in group name gets the ".." prefix.
                If objReports.IsCriteriaRequiredToCollect(.ReportKey) Then
                    Dim colGroups As New List(Of Object)
                    For Each objItem As Object In lstCriteria2.CheckedItems
                        colGroups.Add(".." & CStr(objItem))
                    Next
                    .Groups = colGroups.ToArray()
                End If
                .IsDialogCancelled = False
            End With
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "cmdOK_Click")
        End Try
    End Sub

    Private Function CheckedItems(ByVal objList As CheckedListBox) As Object()
        Dim colItems As New List(Of Object)
        If objList.Visible Then
            For Each objItem As Object In objList.CheckedItems
                colItems.Add(CStr(objItem))
            Next
        End If
        Return colItems.ToArray()
    End Function

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
