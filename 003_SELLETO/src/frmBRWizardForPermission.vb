Option Strict Off
Option Explicit On
''' <summary>
''' Selection dialog of a built-in permission report. It takes the report (from the action pane,
''' or picked from the Permissions category), the user/group accounts for the reports that need
''' them (Report222 to Report225) and the shared folders ("\\server\share\folder"). On OK it
''' stores the folders, accounts and options the collector reads (tblSharedFoldersList,
''' tblAccountsList, tblFolderPermReportLevelOptions in the Reports database), fills
''' BRSelectionInfoObject and clears its IsDialogCancelled flag.
''' </summary>
Friend Class frmBRWizardForPermission
    Inherits System.Windows.Forms.Form

    Private Const MODULE_NAME As String = "SELLETO-BuiltinPermissionReportSelection"

    Public BRSelectionInfoObject As BuiltinReportSelectionInfo
    ''' <summary>
    ''' True when the report name and key are already set from the action pane tree.
    ''' </summary>
    Public IsInputFromActionPane As Boolean

    Private mcolReportKeys As New List(Of String)

    Private Sub frmBRWizardForPermission_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim objReports As Object
        Dim vtTitles As Object
        Dim i As Short
        Try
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
            If lstReports.Items.Count > 0 Then lstReports.SelectedIndex = 0
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "frmBRWizardForPermission_Load")
        End Try
    End Sub

    Private Sub lstReports_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstReports.SelectedIndexChanged
        Dim objReports As Object = New ARKManager70.Reports
        If lstReports.SelectedIndex < 0 Then Exit Sub
        txtDescription.Text = objReports.GetReportDescription(mcolReportKeys(lstReports.SelectedIndex))
        frSelectAccounts.Enabled = objReports.IsUsersListSelectionRequired(mcolReportKeys(lstReports.SelectedIndex))
    End Sub

    Private Sub cmdAddAccntToList_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAddAccntToList.Click
        Dim strAccount As String = Trim(txtAcctName.Text)
        ' An account is given as "domain\name" or "server\name".
        If InStr(strAccount, "\") < 2 Or InStr(strAccount, "\") = Len(strAccount) Then
            MsgBox("Enter the account as domain\name or server\name.", MsgBoxStyle.Exclamation, "SELLETO")
            Exit Sub
        End If
        If Not lvwSelectedAccounts.Items.ContainsKey(LCase(strAccount)) Then lvwSelectedAccounts.Items.Add(LCase(strAccount), strAccount, "")
        txtAcctName.Text = ""
    End Sub

    Private Sub cmdRemoveAccntFromList_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRemoveAccntFromList.Click
        For Each objItem As ListViewItem In lvwSelectedAccounts.SelectedItems
            objItem.Remove()
        Next
    End Sub

    Private Sub cmdAddFolder_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAddFolder.Click
        Dim strPath As String = Trim(txtFolderPath.Text)
        ' Only UNC paths with a server and a share, e.g. \\SERVER\share\folder, are taken.
        If Not strPath.StartsWith("\\") Or InStr(3, strPath, "\") = 0 Then
            MsgBox("Enter the folder as a UNC path (\\server\share\folder).", MsgBoxStyle.Exclamation, "SELLETO")
            Exit Sub
        End If
        If Not lvwFolders.Items.ContainsKey(LCase(strPath)) Then lvwFolders.Items.Add(LCase(strPath), strPath, "").Checked = True
        txtFolderPath.Text = ""
    End Sub

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        Dim strReportID As String
        Dim strDBName As String
        Dim colFolders As New List(Of Object)
        Try
            If lstReports.SelectedIndex < 0 Then
                MsgBox("Please select a report.", MsgBoxStyle.Information, "SELLETO")
                Exit Sub
            End If
            strReportID = mcolReportKeys(lstReports.SelectedIndex)
            If frSelectAccounts.Enabled And lvwSelectedAccounts.Items.Count = 0 Then
                MsgBox("Please add one or more user/group accounts.", MsgBoxStyle.Information, "SELLETO")
                Exit Sub
            End If
            For Each objItem As ListViewItem In lvwFolders.CheckedItems
                colFolders.Add(objItem.Text)
            Next
            If colFolders.Count = 0 Then
                MsgBox("Please add and check one or more shared folders.", MsgBoxStyle.Information, "SELLETO")
                Exit Sub
            End If

            strDBName = GObj_DataHandler.DBName("Reports")
            If frSelectAccounts.Enabled Then
                ' The accounts are listed for the domain or server of the first one.
                SaveAccountsList(lvwSelectedAccounts, String.Empty, strReportID, Split(lvwSelectedAccounts.Items(0).Text, "\")(0), strDBName)
            End If
            SaveSharedFoldersList(colFolders, strReportID, strDBName)
            SaveFolderPermBuiltinReportLevelOptions(strDBName, strReportID, chkHideIdenticalPermissions.Checked)

            With BRSelectionInfoObject
                .ReportName = CStr(lstReports.SelectedItem)
                .ReportKey = strReportID
                .SharedFolders = colFolders.ToArray()
                .IsDialogCancelled = False
            End With
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "cmdOK_Click")
        End Try
    End Sub

    ''' <summary>
    ''' Replaces the report's rows of tblSharedFoldersList with the given folders, each with the
    ''' sub-folder option; a level of 0 means every level.
    ''' </summary>
    Private Sub SaveSharedFoldersList(ByVal colFolders As List(Of Object), ByVal strReportID As String, ByVal strDBName As String)
        Dim objConn As Object = CreateObject("ADODB.Connection")
        Dim objRS As Object = CreateObject("ADODB.Recordset")
        If OpenConnection(objConn, strDBName) Then
            If OpenRecordSet(objRS, "Select * from [tblSharedFoldersList]", objConn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic) Then
                Do While Not objRS.EOF
                    If CStr(objRS("ReportID").Value & "") = strReportID Then objRS.Delete()
                    objRS.MoveNext()
                Loop
                For Each objFolder As Object In colFolders
                    objRS.AddNew()
                    ' "\\FS01\Share\Data" gives the server "FS01".
                    objRS("ServerName").Value = Mid(objFolder, 3, InStr(3, objFolder, "\") - 3)
                    objRS("Folder Path").Value = objFolder
                    objRS("Include subFolders").Value = chkIncludeSubFolders.Checked
                    objRS("Folder Level").Value = 0
                    objRS("ReportID").Value = strReportID
                    objRS.Update()
                Next
                CloseRecordset(objRS, True)
            End If
            CloseConnection(objConn)
        End If
    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
