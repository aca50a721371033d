' Holds the e-mail delivery settings and the source-selection logic of the export form. The e-mail
' check box switches a fixed group of controls on or off. The Additional Settings button copies
' the form-level mail strings (server, From, subject, body) and the To text into a dialog, and
' copies them back only when the dialog returns OK. The From-address helpers turn a typed value or
' a directory name into an address and filter it through IsValidMailAddress. The option and
' profile handlers keep cmdNext in step with the chosen source, and ValidateProfileAndStoreServers
' expands a scan profile into computer names that AddHostsFromProfileToDBUserEnumeration writes to
' a table, replacing the report's earlier rows. Most routines catch exceptions and log them
' through WriteToLog rather than rethrow.
Imports Microsoft.VisualBasic.Compatibility.VB6

Partial Friend Class frmPowerExport
    Inherits System.Windows.Forms.Form

    ''Show,hide Additional Settings Dialog

    Private Sub cmdAdditionalSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAdditionalSettings.Click
        Try

            Dim ret As DialogResult

            ' Outside Create mode the dialog is refilled from the form-level strings on every
            ' opening, so edits made in a cancelled dialog are thrown away and the last accepted
            ' values reappear.
            If gTaskSettings.Mode <> "Create" Then
                objadditonalsettings.txtSmtpServer.Text = strmailserver
                objadditonalsettings.txtfromaddress.Text = strfromaddress
                objadditonalsettings.txtmailsubject.Text = strmailsubject
                objadditonalsettings.rchmailbody.Text = strmailbody
                objadditonalsettings.txtToaddress.Text = txttoaddress.Text.Trim

                ' Only an OK result writes all five values back; any other result leaves the
                ' form-level strings and txttoaddress as they were.
                ret = objadditonalsettings.ShowDialog

                If ret = Windows.Forms.DialogResult.OK Then
                    strmailbody = objadditonalsettings.rchmailbody.Text
                    strmailsubject = objadditonalsettings.txtmailsubject.Text
                    strfromaddress = objadditonalsettings.txtfromaddress.Text
                    strmailserver = objadditonalsettings.txtSmtpServer.Text
                    txttoaddress.Text = objadditonalsettings.txtToaddress.Text.Trim
                End If
            Else
                ' In Create mode the dialog keeps its own text between openings. It is reloaded
                ' only when the server or From box is blank, first by handing those two text
                ' properties to GetPreviousSettings.
                If objadditonalsettings.txtSmtpServer.Text = "" Or objadditonalsettings.txtfromaddress.Text = "" Then
                    GetPreviousSettings(objadditonalsettings.txtSmtpServer.Text, objadditonalsettings.txtfromaddress.Text)
                End If
                ' If either box is still blank, all four dialog fields fall back to the form-level
                ' strings. This replaces subject and body too, even when they already held text.
                If objadditonalsettings.txtSmtpServer.Text = "" Or objadditonalsettings.txtfromaddress.Text = "" Then
                    objadditonalsettings.rchmailbody.Text = strmailbody
                    objadditonalsettings.txtmailsubject.Text = strmailsubject
                    objadditonalsettings.txtfromaddress.Text = strfromaddress
                    objadditonalsettings.txtSmtpServer.Text = strmailserver
                End If

                ' The To address is always taken from the main form, so the main form stays the
                ' source for recipients in both modes.
                objadditonalsettings.txtToaddress.Text = txttoaddress.Text.Trim

                ret = objadditonalsettings.ShowDialog

                If ret = Windows.Forms.DialogResult.OK Then
                    strmailbody = objadditonalsettings.rchmailbody.Text
                    strmailsubject = objadditonalsettings.txtmailsubject.Text
                    strfromaddress = objadditonalsettings.txtfromaddress.Text
                    strmailserver = objadditonalsettings.txtSmtpServer.Text
                    txttoaddress.Text = objadditonalsettings.txtToaddress.Text.Trim
                End If

            End If

        Catch ex As Exception
            ' Err.Number and Err.Description are set from the caught exception. The click then
            ' ends without changing any setting.
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "cmdAdditionalSettings_Click")
        End Try
    End Sub
    '-------------------------------------------------------------
    Private Sub chkemail_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkemail.CheckStateChanged
        Try

            Dim bEnable As Boolean

            ' These are the same seven controls that EmailControls sets. A control added to the
            ' e-mail group has to be added in both places. CheckStateChanged also fires when code
            ' changes the check state.
            If chkemail.Checked = True Then
                bEnable = True
            Else
                bEnable = False
            End If
            lbltoaddress.Enabled = bEnable
            txttoaddress.Enabled = bEnable
            cbofileformat.Enabled = bEnable
            lblexportformat.Enabled = bEnable
            cmdAdditionalSettings.Enabled = bEnable
            cmdcheckname.Enabled = bEnable
            chkcompress.Enabled = bEnable

        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "chkemail_CheckStateChanged")
        End Try
    End Sub
    '-------------------------------------------------------------
    Public Sub EmailControls(ByVal blnenable As Boolean)
        Try

            ' Lets callers set the group's enabled state directly. This does not touch chkemail,
            ' so the box and the controls can disagree until its next CheckStateChanged.
            lbltoaddress.Enabled = blnenable
            txttoaddress.Enabled = blnenable
            cbofileformat.Enabled = blnenable
            lblexportformat.Enabled = blnenable
            cmdAdditionalSettings.Enabled = blnenable
            cmdcheckname.Enabled = blnenable
            chkcompress.Enabled = blnenable

        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "EmailControls")
        End Try
    End Sub

    Public Sub SetInitialEmailSettings()
        Try

            ' Loads the stored server and From address, then resets subject and body to fixed
            ' defaults. Calling this after the user has edited them overwrites their edits.
            GetPreviousSettings(strmailserver, strfromaddress)
            strmailsubject = "Reports generated by ARK for Windows Enterprise (SELLETO)"
            strmailbody = "Please find the attached report generated by SELLETO"

        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "SetInitialEmailSettings")
        End Try
    End Sub

    '-------------------------------------------------------------

    Private Sub txttoaddress_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txttoaddress.GotFocus
        ' Removes the validation tip anchored to the To box once the user returns to it, so the
        ' message does not linger over the field.
        If ToolTip1.Active = True Then
            ToolTip1.Hide(txttoaddress)
        End If
    End Sub

    Private Function GetFromAddress(ByVal FromTextBox As TextBox, ByRef strFromAddress As String) As Boolean
        ' Returns True only when strFromAddress ends up non-empty and has passed
        ' IsValidMailAddress. For blank input, strFromAddress is left exactly as the caller passed
        ' it.
        Dim bValidMailAddress As Boolean = False

        Dim objADTool As Pelvera.DirectoryServices.ActiveDirectory
        Try
            If Not String.IsNullOrEmpty(FromTextBox.Text.Trim) Then
                If FromTextBox.Text.Contains(";") Then
                    strFromAddress = String.Empty
                ElseIf FromTextBox.Text.Contains("@") Then
                    strFromAddress = FromTextBox.Text.Trim
                Else
                    ' Text without "@" is treated as a directory object name. The lookup writes
                    ' its result into strFromAddress, and that result is then validated like a
                    ' typed address.
                    objADTool = New Pelvera.DirectoryServices.ActiveDirectory("Admin Report Kit for Windows Enterprise", "SELLETO", CurrentPath("SELLETOErrorLog.Log", True))
                    objADTool.GetEMailAddressForADObjects(FromTextBox.Text.Trim, strFromAddress)
                End If
                ' For example, "user@host" fails here because the part after "@" has no dot, so
                ' the result is blanked and the tip is shown.
                If Not IsValidMailAddress(strFromAddress) Then
                    strFromAddress = String.Empty
                End If
                bValidMailAddress = True
                If String.IsNullOrEmpty(strFromAddress) Then
                    ShowTip(ToolTip1, "Enter a valid From address in someone@example.com format.", FromTextBox, "E-mail", ToolTipIcon.Info)
                    ShowTip(ToolTip1, "Enter a valid From address in someone@example.com format.", FromTextBox, "E-mail", ToolTipIcon.Info)
                    bValidMailAddress = False
                End If
            Else
                ' Whitespace-only input also lands here, because the text is trimmed before the
                ' emptiness test.
                ShowTip(ToolTip1, "Enter a value for From address.", FromTextBox, "E-mail", ToolTipIcon.Info)
                ShowTip(ToolTip1, "Enter a value for From address.", FromTextBox, "E-mail", ToolTipIcon.Info)
                bValidMailAddress = False
            End If
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetFromAddress")
            bValidMailAddress = False
        Finally
            GetFromAddress = bValidMailAddress
        End Try
    End Function

    Private Function GetFromAddress_Check(ByVal FromTextBox As RichTextBox, ByRef strFromAddress As String) As Boolean
        ' Same resolution and validation rules as GetFromAddress, applied to a RichTextBox, so any
        ' change to one should be mirrored in the other.
        Dim bValidMailAddress As Boolean = False

        Dim objADTool As Pelvera.DirectoryServices.ActiveDirectory
        Try
            If Not String.IsNullOrEmpty(FromTextBox.Text.Trim) Then
                If FromTextBox.Text.Contains(";") Then
                    strFromAddress = String.Empty
                ElseIf FromTextBox.Text.Contains("@") Then
                    strFromAddress = FromTextBox.Text.Trim
                Else
                    objADTool = New Pelvera.DirectoryServices.ActiveDirectory("Admin Report Kit for Windows Enterprise", "SELLETO", CurrentPath("SELLETOErrorLog.Log", True))
                    objADTool.GetEMailAddressForADObjects(FromTextBox.Text.Trim, strFromAddress)
                End If
                If Not IsValidMailAddress(strFromAddress) Then
                    strFromAddress = String.Empty
                End If
                bValidMailAddress = True
                If String.IsNullOrEmpty(strFromAddress) Then
                    ShowTip(ToolTip1, "Enter a valid From address in someone@example.com format.", FromTextBox, "E-mail", ToolTipIcon.Info)
                    ShowTip(ToolTip1, "Enter a valid From address in someone@example.com format.", FromTextBox, "E-mail", ToolTipIcon.Info)
                    bValidMailAddress = False
                End If
            Else
                ShowTip(ToolTip1, "Enter a value for From address.", FromTextBox, "E-mail", ToolTipIcon.Info)
                ShowTip(ToolTip1, "Enter a value for From address.", FromTextBox, "E-mail", ToolTipIcon.Info)
                bValidMailAddress = False
            End If
        Catch ex As Exception
            ' Logs under the name GetFromAddress, so log entries from both helpers carry the same
            ' routine name.
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetFromAddress")
            bValidMailAddress = False
        Finally
            GetFromAddress_Check = bValidMailAddress
        End Try
    End Function

    Public Function IsValidMailAddress(ByVal EmailAddress As String) As Boolean
        ' Applies structural checks only: one "@", a dot in the domain, and no leading, trailing
        ' or doubled dots. Null or empty input returns False without logging.
        Dim bValidMailAddress As Boolean = False
        Dim strarrAddress(-1) As String
        Try
            If Not String.IsNullOrEmpty(EmailAddress) Then
                EmailAddress = EmailAddress.Trim

                If Not EmailAddress.Contains("@") Then
                    ' Exit Function inside Try still runs Finally, so each early exit assigns the
                    ' False held in bValidMailAddress.
                    Exit Function
                End If
                If EmailAddress.StartsWith(".") Then
                    Exit Function
                End If
                If EmailAddress.EndsWith(".") Then
                    Exit Function
                End If
                If EmailAddress.Contains("..") Then
                    Exit Function
                End If
                If EmailAddress.StartsWith("@") Then
                    Exit Function
                End If

                If EmailAddress.EndsWith("@") Then
                    Exit Function
                End If
                strarrAddress = EmailAddress.Split("@"c)
                If strarrAddress.GetUpperBound(0) > 1 Then
                    Exit Function
                End If
                ' A domain without a dot, such as "a@localhost", is rejected.
                If Not strarrAddress(1).Contains(".") Then
                    Exit Function
                End If
                If strarrAddress(1).StartsWith("-") Then
                    Exit Function
                End If
                If strarrAddress(0).EndsWith(".") Then
                    Exit Function
                End If
                bValidMailAddress = True
            End If
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "IsValidMailaddress")
            bValidMailAddress = False
        Finally
            IsValidMailAddress = bValidMailAddress
        End Try
    End Function

    Public Function IsRootNode(ByVal name As String) As Boolean
        Try
            ' Captions match only as whole strings through Select Case. Any name not listed,
            ' including one with extra spaces, returns False.
            Select Case name
                Case "Domain Reports", DOMAIN_REPORTS_NODE_KEY, "Network Configuration", "Operating System & Hot Fixes", "Printer Info", "Hardware Info", _
                     "Display Configuration", "Internet Explorer Configuration", "Current Status", "Environment Info", "Server Reports", "Users and Groups", _
                     "Policies", "Events", "Services", "Shares and Resources"
                    Return True
                Case Else
                    Return False
            End Select
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "IsRootNode")
        End Try
    End Function


    Public Function IsRootNode_Builtin(ByVal name As String) As Boolean
        Try
            ' Only three of IsRootNode's names count as built-in roots, so a name can be a root
            ' here without being built-in or the reverse.
            Select Case name
                Case DOMAIN_REPORTS_NODE_KEY, "Users and Groups", "Shares and Resources"
                    Return True
                Case Else
                    Return False
            End Select
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "IsRootNode_Builtin")
        End Try
    End Function


    Private Sub optSelectServer_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles optSelectScanProfile.CheckedChanged, optSelectServer.CheckedChanged, optProfUserGroup.CheckedChanged
        ' One handler serves all three option buttons. Each option enables only its own controls,
        ' and cmdNext follows whichever option is checked. Switching options raises CheckedChanged
        ' twice, and the second call sees the final state.
        Try

            cboSavedProfiles.Enabled = optSelectScanProfile.Checked
            cmdNewProfile.Enabled = optSelectScanProfile.Checked
            cmdEditProfile.Enabled = optSelectScanProfile.Checked
            ' IIf returns an Object that is converted to Boolean on assignment.
            txtUsersListServerName.Enabled = IIf(optSelectServer.Checked = True, True, False)
            cmdDomainList2.Enabled = IIf(optSelectServer.Checked = True, True, False)

            '------------------------------------------------------------------
            '-----------For Accounts-------------------
            cboSavedAccProfile.Enabled = optProfUserGroup.Checked
            cmdNewAccountProf.Enabled = optProfUserGroup.Checked
            cmdEditAccountProf.Enabled = optProfUserGroup.Checked
            '--------------------------------------------------------------


            If optSelectServer.Checked = True Then
                ' The server route needs a non-blank server name before Next is allowed.
                If Not String.IsNullOrEmpty(txtUsersListServerName.Text.Trim) Then
                    cmdNext.Enabled = True
                Else
                    cmdNext.Enabled = False
                End If
            ElseIf optSelectScanProfile.Checked = True Then
                ' Both profile routes require an item other than the placeholder. When nothing is
                ' selected, SelectedItem is Nothing, ToString throws, and the Catch logs it, so
                ' cmdNext keeps its previous state.
                If cboSavedProfiles.SelectedItem.ToString <> "--Select a Profile--" Then
                    cmdNext.Enabled = True
                Else
                    cmdNext.Enabled = False
                End If
            ElseIf optProfUserGroup.Checked = True Then
                If cboSavedAccProfile.SelectedItem.ToString <> "--Select a Profile--" Then
                    cmdNext.Enabled = True
                Else
                    cmdNext.Enabled = False
                End If
            End If

        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "optSelectServer_CheckedChanged")
        End Try
    End Sub

    Private Sub cmdNewProfile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNewProfile.Click

        Dim strCaption As String = String.Empty
        Dim strScanProfileName As String = String.Empty
        Try

            ' Opens the profile dialog in create-new mode seeded with the selected profile's name.
            ' With an empty list or no selection, nothing happens.
            If cboSavedProfiles.Items.Count > 0 Then
                If cboSavedProfiles.SelectedIndex >= 0 Then
                    strScanProfileName = GetItemString(cboSavedProfiles, cboSavedProfiles.SelectedIndex)
                    InvokeScanProfileDialog(cboSavedProfiles, strScanProfileName, ScanProfileCreationDispositionEnum.spDispositionCreateNew, strCaption, 1)
                End If
            End If
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "cmdNewProfile_Click")
        End Try
    End Sub

    Private Sub cmdEditProfile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEditProfile.Click
        Dim strCaption As String = String.Empty
        Dim strScanProfileName As String = String.Empty
        Try

            If cboSavedProfiles.Items.Count > 0 Then
                If cboSavedProfiles.SelectedIndex >= 0 Then
                    ' Entries whose item data is -1 are never opened for editing.
                    If GetItemData(cboSavedProfiles, cboSavedProfiles.SelectedIndex) <> -1 Then
                        strScanProfileName = GetItemString(cboSavedProfiles, cboSavedProfiles.SelectedIndex)
                        InvokeScanProfileDialog(cboSavedProfiles, strScanProfileName, ScanProfileCreationDispositionEnum.spDispositionEditExisting, strCaption, 1)
                    End If
                End If
            End If
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "cmdEditProfile_Click")
        End Try

    End Sub

    Private Sub fraServerSelForUserList_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles fraServerSelForUserList.Paint

    End Sub

    Private Function ValidateProfileAndStoreServers(ByVal strReportName As String) As Boolean
        Dim lstComp As New Generic.List(Of String)

        Dim bDone As Boolean = False
        Try
            ' When GB_FullVersion is False, the profile must be a real selection and pass
            ' IsValidScanProfileDomainList, or the function returns False without storing
            ' anything. The full version skips both checks.
            If GB_FullVersion = False Then
                If (cboSavedProfiles.SelectedItem.ToString <> "--Select a Profile--") And (cboSavedProfiles.SelectedItem.ToString <> String.Empty) Then
                    If IsValidScanProfileDomainList(cboSavedProfiles.SelectedItem.ToString) = False Then
                    Else
                        GetComputerListView(cboSavedProfiles.SelectedItem.ToString, lstComp)

                        ' A profile that expands to no computers still returns True, but no rows
                        ' are written and the report's earlier rows remain.
                        If lstComp.Count > 0 Then
                            ' Exceptions from the table write reach this Catch, so the function
                            ' then returns False.
                            Me.AddHostsFromProfileToDBUserEnumeration(strReportName, "Reports-Enumeration-UserGroups", lstComp, cboSavedProfiles.SelectedItem.ToString)
                        End If

                        bDone = True
                    End If
                End If
            Else
                GetComputerListView(cboSavedProfiles.SelectedItem.ToString, lstComp)

                If lstComp.Count > 0 Then
                    Me.AddHostsFromProfileToDBUserEnumeration(strReportName, "Reports-Enumeration-UserGroups", lstComp, cboSavedProfiles.SelectedItem.ToString)
                End If

                bDone = True

            End If

        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "ValidateProfileAndStoreServers")
        Finally
            ValidateProfileAndStoreServers = bDone
        End Try
    End Function

    Private Sub AddHostsFromProfileToDBUserEnumeration(ByVal ReportName As String, ByRef strEnumObjectType As String, _
                                    ByRef serverlist As List(Of String), ByVal strProfileName As String)
        Dim strName As String
        Dim strNameShort As String
        Dim strServer As String
        Dim cmdADODB As Object = Nothing
        Dim rsObj As Object = Nothing

        ' This routine has no Catch; failures here pass up to the caller's Catch after the
        ' Finally closes whatever is still open.
        Try
        ' Late-bound ADODB connection created through COM. Its member calls resolve at run time.
        cmdADODB = CreateObject("ADODB.Connection")
        If OpenConnection(cmdADODB, GObj_DataHandler.DBName("TempScheduleInfo")) = True Then
            strNameShort = ReportName
            ' Clear this report's rows for this object type first, so the profile's hosts replace
            ' the old list rather than add to it.
            cmdADODB.Execute("Delete from tblHostsListForObjectEnum where [Report Name] = " & Quotes(strNameShort) & " and [Enum Object Type] = " & Quotes(strEnumObjectType), , adExecuteNoRecords)
            rsObj = CreateObject("ADODB.Recordset")
            ' The "1=2" filter opens an empty recordset that carries the table's columns, used
            ' only to append new rows.
            If OpenRecordSet(rsObj, "Select * from tblHostsListForObjectEnum where 1=2", cmdADODB, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic) = True Then
                Dim strHostName As String

                For Each strServer In serverlist
                    strHostName = Nothing
                    strName = strServer
                    strHostName = Mid(strName, InStr(strName, "\") + 1)
                    rsObj.AddNew()
                    rsObj("Host Name") = strName
                    rsObj("Report Name") = strNameShort
                    rsObj("Enum Object Type") = strEnumObjectType
                    rsObj("HostOption") = 2
                    rsObj("ProfileName") = strProfileName
                    ' Each host is committed with its own Update call, so a failure partway
                    ' through leaves the earlier hosts stored.
                    rsObj.Update()

                Next
                ' The recordset and connection are closed here and again in Finally. On failure,
                ' Finally may also receive Nothing, so both helpers must accept already-closed or
                ' Nothing objects.
                CloseRecordset(rsObj, True)
            End If
            CloseConnection(cmdADODB)
        End If
        Finally
            CloseRecordset(rsObj, True)
            CloseConnection(cmdADODB)
        End Try
    End Sub

    Private Sub HostSelChangedForObjectEnumeration_Profile(ByVal Serverlist As List(Of String), ByRef strTabName As String, ByRef strDBName As String, ByRef DataCollectionList As List(Of String))
        Try
            Dim bHasData As Boolean
            Dim sqlStatus As String
            Dim ReportName As String
            Dim computername As String
            bHasData = False
            ' The report name is the text after the first hyphen: "Reports-Enumeration-UserGroups"
            ' gives "Enumeration-UserGroups". A tab name without a hyphen is used whole, because
            ' InStr returns 0.
            ReportName = Mid$(strTabName, InStr(strTabName, "-") + 1)

            If Serverlist.Count > 0 Then
                For Each computername In Serverlist
                    If Not (String.IsNullOrEmpty(computername)) Then
                        ' Status rows store the source with a leading "\\", so "PC01" is looked up
                        ' as "\\PC01".
                        sqlStatus = "Select * from tblStatus where [Src] = " & Quotes("\\" & computername) & "  And [ReportName] = " & Quotes(ReportName)
                        ' Computers with no status row for this report are queued for collection
                        ' once each. Existing entries are kept, so the caller's list grows across
                        ' calls.
                        If Not HasData(sqlStatus, strDBName) Then
                            If Not String.IsNullOrEmpty(computername) Then
                                If Not DataCollectionList.Contains(computername) Then
                                    DataCollectionList.Add(computername)
                                End If
                            End If
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "HostSelChangedForObjectEnumeration_Profile")
        End Try
    End Sub

    Private Sub cboSavedProfiles_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboSavedProfiles.SelectedIndexChanged
        ' Acts only when the scan-profile option is checked. Otherwise cmdNext keeps the state set
        ' by the option handler.
        If optSelectScanProfile.Checked Then
            If cboSavedProfiles.Items.Count > 0 Then
                If cboSavedProfiles.SelectedItem.ToString <> "--Select a Profile--" Then
                    cmdNext.Enabled = True
                Else
                    cmdNext.Enabled = False
                End If

            End If
        End If
    End Sub

End Class
