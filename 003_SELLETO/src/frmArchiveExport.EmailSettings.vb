' Manages the e-mail delivery settings and the scan-profile choices of the archive export form.
' The mail server, sender, subject and body are kept in form-level string fields.
' SetInitialEmailSettings seeds those fields. cmdAdditionalSettings_Click copies them into a
' reused settings dialog and copies them back only when that dialog returns OK, while the To
' address stays in this form's own textbox. Sender input is checked by GetFromAddress or
' GetFromAddress_Check: when the text has no "@", the name is resolved through an Active Directory
' lookup, and the result is then screened by IsValidMailAddress. ValidateProfileAndStoreServers
' writes the selected profile's hosts to a temporary database through
' AddHostsFromProfileToDBUserEnumeration, and most routines log errors through WriteToLog instead
' of rethrowing them.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.Win32
Imports System.Net.Mail
Imports ARKManager70
Imports System.ComponentModel
Imports ArkDomainScanner70
Imports Microsoft.VisualBasic.Compatibility.VB6

Partial Friend Class frmArchiveExport
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Opens the additional mail settings dialog, and how it is filled depends on
    ''' gTaskSettings.Mode. Changes are copied back to the form fields only on OK, so Cancel leaves
    ''' the server, sender, subject, body and To address as they were. The To address is trimmed
    ''' both on the way in and on the way out.
    ''' </summary>
    Private Sub cmdAdditionalSettings_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAdditionalSettings.Click

        Try
            Dim dlgret As DialogResult

            ' Any mode other than "Create" always loads the dialog from the saved fields, so
            ' values left in the dialog from an earlier opening are replaced.
            If gTaskSettings.Mode <> "Create" Then

                objadditonalsettings.txtSmtpServer.Text = strmailserver
                objadditonalsettings.txtfromaddress.Text = strfromaddress
                objadditonalsettings.txtmailsubject.Text = strmailsubject
                objadditonalsettings.rchmailbody.Text = strmailbody
                objadditonalsettings.txtToaddress.Text = txttoaddress.Text.Trim


                dlgret = objadditonalsettings.ShowDialog()
                If dlgret = Windows.Forms.DialogResult.OK Then

                    strmailbody = objadditonalsettings.rchmailbody.Text
                    strmailsubject = objadditonalsettings.txtmailsubject.Text
                    strfromaddress = objadditonalsettings.txtfromaddress.Text
                    strmailserver = objadditonalsettings.txtSmtpServer.Text

                    txttoaddress.Text = objadditonalsettings.txtToaddress.Text.Trim

                End If
            Else
                ' In Create mode the dialog keeps its own text between openings, because the same
                ' instance is reused and ShowDialog hides a form instead of disposing it. Previous
                ' settings are looked up only when the server or the sender is still blank.
                If objadditonalsettings.txtSmtpServer.Text = "" Or objadditonalsettings.txtfromaddress.Text = "" Then


                    GetPreviousSettings(objadditonalsettings.txtSmtpServer.Text, objadditonalsettings.txtfromaddress.Text)

                End If
                ' If either value is still blank after the lookup, all four values are reset from
                ' the form fields, which replaces any subject or body already edited in the
                ' dialog. For example, a filled server with an empty sender still resets all four.
                If objadditonalsettings.txtSmtpServer.Text = "" Or objadditonalsettings.txtfromaddress.Text = "" Then

                    objadditonalsettings.rchmailbody.Text = strmailbody
                    objadditonalsettings.txtmailsubject.Text = strmailsubject
                    objadditonalsettings.txtfromaddress.Text = strfromaddress
                    objadditonalsettings.txtSmtpServer.Text = strmailserver

                End If
                ' The To address is always taken from this form, so the main textbox is the single
                ' source for recipients.
                objadditonalsettings.txtToaddress.Text = txttoaddress.Text.Trim

                dlgret = objadditonalsettings.ShowDialog()

                If dlgret = Windows.Forms.DialogResult.OK Then

                    strmailbody = objadditonalsettings.rchmailbody.Text
                    strmailsubject = objadditonalsettings.txtmailsubject.Text
                    strfromaddress = objadditonalsettings.txtfromaddress.Text
                    strmailserver = objadditonalsettings.txtSmtpServer.Text

                    txttoaddress.Text = objadditonalsettings.txtToaddress.Text.Trim

                End If
            End If
        Catch ex As Exception
            ' Err.Number and Err.Description hold the caught exception's details through the
            ' Visual Basic Err object, and the handler returns without showing a message.
            WriteToLog(Err.Number, Err.Description, Me.MODULE_NAME, "cmdAdditionalSettings_Click")
            Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' Enables or disables the same seven controls that EmailControls sets, so both lists must
    ''' change together when an e-mail control is added.
    ''' </summary>
    Private Sub chkemail_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkemail.CheckStateChanged
        Try
            Dim blnenable As Boolean
            If chkemail.Checked Then
                blnenable = True
            Else
                blnenable = False
            End If

            Me.lbltoaddress.Enabled = blnenable
            Me.txttoaddress.Enabled = blnenable
            Me.cbofileformat.Enabled = blnenable
            Me.lblexportformat.Enabled = blnenable
            Me.cmdAdditionalSettings.Enabled = blnenable
            Me.cmdcheckname.Enabled = blnenable
            Me.chkcompress.Enabled = blnenable
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, Me.MODULE_NAME, "chkemail_CheckStateChanged")
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Sets the enabled state of the e-mail controls from outside code without touching the
    ''' checkbox, so chkemail and these controls can differ if callers pass a different state.
    ''' </summary>
    Public Sub EmailControls(ByVal blnenable As Boolean)
        Try
            Me.lbltoaddress.Enabled = blnenable
            Me.txttoaddress.Enabled = blnenable
            Me.cbofileformat.Enabled = blnenable
            Me.lblexportformat.Enabled = blnenable
            Me.cmdAdditionalSettings.Enabled = blnenable
            Me.cmdcheckname.Enabled = blnenable
            Me.chkcompress.Enabled = blnenable
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, Me.MODULE_NAME, "EmailControls")
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Seeds the form fields that the Create-mode fallback in cmdAdditionalSettings_Click copies
    ''' into the dialog. If this has not run, that fallback uses whatever the fields already hold.
    ''' </summary>
    Public Sub SetInitialEmailSettings()
        Try


            ' Server and sender come from previously stored settings. The subject and body are
            ' always reset to fixed defaults, whatever was used before.
            GetPreviousSettings(strmailserver, strfromaddress)
            strmailsubject = "Reports generated by ARK for Windows Enterprise (SELLETO)"
            strmailbody = "Please find the attached report generated by SELLETO"


        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, Me.MODULE_NAME, "SetInitialEmailSettings")
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Hides any validation balloon tip still shown on the To box once the user returns to correct
    ''' it.
    ''' </summary>
    Private Sub txttoaddress_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txttoaddress.GotFocus

        If Me.ToolTip1.Active Then
            Me.ToolTip1.Hide(txttoaddress)

        End If

    End Sub

    ''' <summary>
    ''' Returns True only when strFromAddress holds a usable sender address, and otherwise shows a
    ''' balloon tip on the textbox. A list containing ";" is rejected. Text with "@" is used as
    ''' typed. Any other text is treated as a directory name and resolved to an address, so typing
    ''' "admin" looks up that object's e-mail attribute.
    ''' </summary>
    Private Function GetFromAddress(ByVal FromTextBox As System.Windows.Forms.TextBox, ByRef strFromAddress As String) As Boolean

        Dim bReturnValue As Boolean = False
        Try

            Dim objADScanner As Pelvera.DirectoryServices.ActiveDirectory

            If Not String.IsNullOrEmpty(FromTextBox.Text.Trim) Then
                ' A semicolon means several addresses were entered, and a single sender is
                ' required, so the address is cleared and later reported as invalid.
                If FromTextBox.Text.Contains(";") Then
                    strFromAddress = String.Empty
                ElseIf FromTextBox.Text.Contains("@") Then
                    strFromAddress = FromTextBox.Text.Trim

                Else
                    ' A new scanner object is built for each lookup and writes its errors to the
                    ' log file under CurrentPath. The resolved address comes back through
                    ' strFromAddress.
                    objADScanner = New Pelvera.DirectoryServices.ActiveDirectory("Admin Report Kit for Windows Enterprise", "SELLETO", CurrentPath("SELLETOErrorLog.Log", True))
                    objADScanner.GetEMailAddressForADObjects(FromTextBox.Text.Trim, strFromAddress)
                End If
                ' Typed and looked-up addresses both pass through the same validation, so a failed
                ' lookup ends up as an empty address and a False result.
                If Not IsValidMailAddress(strFromAddress) Then
                    strFromAddress = String.Empty
                End If
                bReturnValue = True
                If String.IsNullOrEmpty(strFromAddress) Then
                    ShowTip(Me.ToolTip1, "Enter a valid From address in someone@example.com format.", FromTextBox, "E-mail", ToolTipIcon.Info)
                    ShowTip(Me.ToolTip1, "Enter a valid From address in someone@example.com format.", FromTextBox, "E-mail", ToolTipIcon.Info)
                    bReturnValue = False
                End If
            Else
                ShowTip(Me.ToolTip1, "Enter a value for From address.", FromTextBox, "E-mail", ToolTipIcon.Info)

                ShowTip(Me.ToolTip1, "Enter a value for From address.", FromTextBox, "E-mail", ToolTipIcon.Info)
                bReturnValue = False
            End If
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, Me.MODULE_NAME, "GetFromAddress")
            bReturnValue = False
        Finally
            ' Assigning the result in Finally means the function still returns False after an
            ' exception is logged.
            GetFromAddress = bReturnValue
        End Try

    End Function

    ''' <summary>
    ''' Applies the same rules as GetFromAddress to a RichTextBox source. Any change to the rules in
    ''' one function has to be made in the other as well.
    ''' </summary>
    Private Function GetFromAddress_Check(ByVal FromTextBox As System.Windows.Forms.RichTextBox, ByRef strFromAddress As String) As Boolean

        Dim bReturnValue As Boolean = False
        Try

            Dim objADScanner As Pelvera.DirectoryServices.ActiveDirectory

            If Not String.IsNullOrEmpty(FromTextBox.Text.Trim) Then
                If FromTextBox.Text.Contains(";") Then
                    strFromAddress = String.Empty
                ElseIf FromTextBox.Text.Contains("@") Then
                    strFromAddress = FromTextBox.Text.Trim

                Else
                    objADScanner = New Pelvera.DirectoryServices.ActiveDirectory("Admin Report Kit for Windows Enterprise", "SELLETO", CurrentPath("SELLETOErrorLog.Log", True))
                    objADScanner.GetEMailAddressForADObjects(FromTextBox.Text.Trim, strFromAddress)
                End If
                If Not IsValidMailAddress(strFromAddress) Then
                    strFromAddress = String.Empty
                End If
                bReturnValue = True
                If String.IsNullOrEmpty(strFromAddress) Then
                    ShowTip(Me.ToolTip1, "Enter a valid From address in someone@example.com format.", FromTextBox, "E-mail", ToolTipIcon.Info)
                    ShowTip(Me.ToolTip1, "Enter a valid From address in someone@example.com format.", FromTextBox, "E-mail", ToolTipIcon.Info)
                    bReturnValue = False
                End If
            Else
                ShowTip(Me.ToolTip1, "Enter a value for From address.", FromTextBox, "E-mail", ToolTipIcon.Info)

                ShowTip(Me.ToolTip1, "Enter a value for From address.", FromTextBox, "E-mail", ToolTipIcon.Info)
                bReturnValue = False
            End If
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, Me.MODULE_NAME, "GetFromAddress")
            bReturnValue = False
        Finally
            GetFromAddress_Check = bReturnValue
        End Try

    End Function

    Public Function IsValidMailAddress(ByVal EmailAddress As String) As Boolean

        Dim bReturnValue As Boolean = False
        Dim arrADD() As String = New String() {}

        Try

            If Not String.IsNullOrEmpty(EmailAddress) Then

                EmailAddress = EmailAddress.Trim

                ' Exit Try skips straight to Finally with bReturnValue still False, so every
                ' rejected check returns False.
                If Not EmailAddress.Contains("@") Then Exit Try
                If EmailAddress.StartsWith(".") Then Exit Try
                If EmailAddress.EndsWith(".") Then Exit Try
                If EmailAddress.Contains("..") Then Exit Try
                If EmailAddress.StartsWith("@") Then Exit Try
                If EmailAddress.EndsWith("@") Then Exit Try
                ' By this point there is at least one "@" and it is at neither end, so the split
                ' gives at least two parts and arrADD(1) always exists.
                arrADD = EmailAddress.Split("@"c)
                ' An upper bound above 1 means more than one "@" was present.
                If arrADD.GetUpperBound(0) > 1 Then Exit Try
                If Not arrADD(1).Contains(".") Then Exit Try
                If arrADD(1).StartsWith("-") Then Exit Try
                ' Rejects a local part that ends with a dot directly before the "@".
                If arrADD(0).EndsWith(".") Then Exit Try
                bReturnValue = True
            End If
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, Me.MODULE_NAME, "IsValidMailaddress")
            bReturnValue = False
        Finally
            IsValidMailAddress = bReturnValue
        End Try

    End Function

    ''' <summary>
    ''' Returns True when the name matches one of the top-level report category nodes, including
    ''' DOMAIN_REPORTS_NODE_KEY. Any other name returns False.
    ''' </summary>
    Public Function IsRootNode(ByVal name As String) As Boolean
        Try
            Select Case name
                Case "Domain Reports", DOMAIN_REPORTS_NODE_KEY, "Network Configuration", "Operating System & Hot Fixes", "Printer Info", "Hardware Info", "Display Configuration", "Internet Explorer Configuration", "Current Status", "Environment Info", "Server Reports", "Users and Groups", "Policies", "Events", "Services", "Shares and Resources"
                    Return True
                Case Else
                    Return False
            End Select
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, Me.MODULE_NAME, "IsRootNode")
        End Try
    End Function
    ''' <summary>
    ''' Matches a narrower set of three root names than IsRootNode, which is used for built-in
    ''' report nodes.
    ''' </summary>
    Public Function IsRootNode_Builtin(ByVal name As String) As Boolean
        Try
            Select Case name
                Case DOMAIN_REPORTS_NODE_KEY, "Users and Groups", "Shares and Resources"
                    Return True
                Case Else
                    Return False
            End Select
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, Me.MODULE_NAME, "IsRootNode_Builtin")
        End Try
    End Function
    ''' <summary>
    ''' Handles both radio buttons. The profile controls follow the scan-profile option, and the
    ''' server textbox and browse button follow the server option. Next is enabled only when the
    ''' chosen source has a value. If no profile item is selected, SelectedItem is Nothing, the
    ''' error is logged, and cmdNext keeps its previous state.
    ''' </summary>
    Private Sub optSelectServer_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optSelectScanProfile.CheckedChanged, optSelectServer.CheckedChanged
        Try
            Me.cboSavedProfiles.Enabled = Me.optSelectScanProfile.Checked
            Me.cmdNewProfile.Enabled = Me.optSelectScanProfile.Checked
            Me.cmdEditProfile.Enabled = Me.optSelectScanProfile.Checked
            ' IIf returns Object, and it converts to Boolean here because Option Strict is off.
            Me.txtUsersListServerName.Enabled = IIf(Me.optSelectServer.Checked, True, False)
            Me.cmdDomainList2.Enabled = IIf(Me.optSelectServer.Checked, True, False)
            If Me.optSelectServer.Checked Then
                If Not String.IsNullOrEmpty(Me.txtUsersListServerName.Text.Trim) Then
                    Me.cmdNext.Enabled = True
                Else
                    Me.cmdNext.Enabled = False
                End If
            ElseIf Me.optSelectScanProfile.Checked Then
                If Not (Me.cboSavedProfiles.SelectedItem.ToString = "--Select a Profile--") Then
                    Me.cmdNext.Enabled = True
                Else
                    Me.cmdNext.Enabled = False
                End If
            End If
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "optSelectServer_CheckedChanged")
            Exit Sub
        End Try
    End Sub


    ''' <summary>
    ''' Only a non-negative SelectedIndex is required, so any listed item, including the
    ''' placeholder, can start creating a new profile.
    ''' </summary>
    Private Sub cmdNewProfile_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdNewProfile.Click
        Dim lstrSpExe As String = String.Empty
        Dim lstrProfile As String = String.Empty
        Try
            If Me.cboSavedProfiles.Items.Count > 0 Then
                If Not Me.cboSavedProfiles.SelectedIndex < 0 Then
                    lstrSpExe = GetItemString(Me.cboSavedProfiles, Me.cboSavedProfiles.SelectedIndex)
                    InvokeScanProfileDialog(Me.cboSavedProfiles, lstrSpExe, ScanProfileCreationDispositionEnum.spDispositionCreateNew, lstrProfile, 1)
                End If
            End If
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "cmdNewProfile_Click")
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Editing also requires item data other than -1, so list entries tagged with -1 never open the
    ''' edit dialog.
    ''' </summary>
    Private Sub cmdEditProfile_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdEditProfile.Click

        Dim lstrSpExe As String = String.Empty
        Dim lstrProfile As String = String.Empty
        Try
            If Me.cboSavedProfiles.Items.Count > 0 Then
                If Not Me.cboSavedProfiles.SelectedIndex < 0 Then
                    If Not GetItemData(Me.cboSavedProfiles, Me.cboSavedProfiles.SelectedIndex) = -1 Then
                        lstrSpExe = GetItemString(Me.cboSavedProfiles, Me.cboSavedProfiles.SelectedIndex)
                        InvokeScanProfileDialog(Me.cboSavedProfiles, lstrSpExe, ScanProfileCreationDispositionEnum.spDispositionEditExisting, lstrProfile, 1)
                    End If
                End If
            End If
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "cmdEditProfile_Click")
            Exit Sub
        End Try
    End Sub

    Private Sub fraServerSelForUserList_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles fraServerSelForUserList.Paint

    End Sub


    ''' <summary>
    ''' Returns True when the selection was accepted. Without the full version, the placeholder or
    ''' an empty selection returns False, as does a profile that fails IsValidScanProfileDomainList.
    ''' The full version skips those checks. A profile with no hosts still returns True, but
    ''' AddHostsFromProfileToDBUserEnumeration is not called, so earlier rows for the report stay in
    ''' the table.
    ''' </summary>
    Private Function ValidateProfileAndStoreServers(ByVal strReportName As String) As Boolean
        Dim lstrProfiles As New List(Of String)
        Dim bReturnValue As Boolean = False
        Try
            If Not mMain.GB_FullVersion Then

                If Not (Me.cboSavedProfiles.SelectedItem.ToString = "--Select a Profile--") And Not (Me.cboSavedProfiles.SelectedItem.ToString = String.Empty) Then
                    If Not IsValidScanProfileDomainList(Me.cboSavedProfiles.SelectedItem.ToString) Then

                        Exit Try

                    End If

                    GetComputerListView(Me.cboSavedProfiles.SelectedItem.ToString, lstrProfiles)
                    If lstrProfiles.Count > 0 Then

                        AddHostsFromProfileToDBUserEnumeration(strReportName, "Reports-Enumeration-UserGroups", lstrProfiles, Me.cboSavedProfiles.SelectedItem.ToString)
                    End If


                    bReturnValue = True

                End If
            Else

                GetComputerListView(Me.cboSavedProfiles.SelectedItem.ToString, lstrProfiles)
                If lstrProfiles.Count > 0 Then

                    AddHostsFromProfileToDBUserEnumeration(strReportName, "Reports-Enumeration-UserGroups", lstrProfiles, Me.cboSavedProfiles.SelectedItem.ToString)
                End If

                bReturnValue = True

            End If
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, Me.MODULE_NAME, "ValidateProfileAndStoreServers")
            ' Exit Function inside Catch still runs Finally, so the function returns False after
            ' an error.
            Exit Function
        Finally
            ValidateProfileAndStoreServers = bReturnValue
        End Try
    End Function

    ''' <summary>
    ''' Replaces this report's host rows of the given enumeration type in the temporary schedule
    ''' database with one row per host from the profile. There is no Catch block, so errors reach
    ''' the caller after Finally closes the recordset and connection, and
    ''' ValidateProfileAndStoreServers then logs them.
    ''' </summary>
    Private Sub AddHostsFromProfileToDBUserEnumeration(ByVal ReportName As String, ByRef strEnumObjectType As String, ByRef serverlist As List(Of String), ByVal strProfileName As String)
        Dim strComp As String
        Dim strCompClause As String
        Dim strCompName As String
        Dim strHostname As String
        Dim objRSCompList As Object
        Dim objConnLocal As Object
        objConnLocal = Nothing
        objRSCompList = Nothing

        ' The connection object is created before Try so that Finally always has an object to pass
        ' to CloseConnection.
        objConnLocal = CreateObject("ADODB.Connection")
        Try


        If OpenConnection(objConnLocal, mMain.GObj_DataHandler.DBName("TempScheduleInfo")) Then
            strComp = ReportName


            ' The old rows for this report and type are deleted first, so saving the same profile
            ' again does not duplicate hosts.
            objConnLocal.Execute("Delete from tblHostsListForObjectEnum where [Report Name] = " & Quotes(strComp) & " and [Enum Object Type] = " & Quotes(strEnumObjectType), , adExecuteNoRecords)
            '' Create a recordset and mark status = 2 to specify that host is from a profile
            objRSCompList = CreateObject("ADODB.Recordset")
            ' The condition 1=2 matches no rows, which gives an empty but updatable recordset with
            ' the table's columns, ready for AddNew.
            If OpenRecordSet(objRSCompList, "Select * from tblHostsListForObjectEnum where 1=2", objConnLocal, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic) Then
                For Each strHostname In serverlist

                    strCompName = Nothing
                    strCompClause = strHostname
                    strCompName = Mid(strCompClause, InStr(strCompClause, "\") + 1)
                    objRSCompList.AddNew()
                    ' The host string is stored exactly as it appears in the profile list,
                    ' including any domain prefix before a backslash.
                    objRSCompList("Host Name") = strCompClause
                    objRSCompList("Report Name") = strComp
                    objRSCompList("Enum Object Type") = strEnumObjectType
                    objRSCompList("HostOption") = 2
                    objRSCompList("ProfileName") = strProfileName
                    objRSCompList.Update()

                Next
                CloseRecordset(objRSCompList, True)
            End If
            CloseConnection(objConnLocal)
        End If
        Finally
            CloseRecordset(objRSCompList, True)
            CloseConnection(objConnLocal)
        End Try
    End Sub

    '' Added to accommodate Collection of Host names from Profiles

    Private Sub HostSelChangedForObjectEnumeration_Profile(ByVal Serverlist As List(Of String), ByRef strTabName As String, ByRef strDBName As String, ByRef DataCollectionList As List(Of String))
        Dim blnResult As Boolean = False
        Dim strReportName As String
        Dim strCompClause As String
        Dim strHostname As String
        Try

            ' Adds to DataCollectionList each non-empty host that has no tblStatus row for this
            ' report, and skips hosts already in the list. The report name is the tab name after
            ' the first "-", so "Reports-Users" gives "Users". A name without "-" makes InStr
            ' return 0, and Mid then keeps the whole name.
            strReportName = Mid(strTabName, InStr(strTabName, "-") + 1)
            If Serverlist.Count > 0 Then

                For Each strHostname In Serverlist
                    If Not String.IsNullOrEmpty(strHostname) Then
                        ' Status rows store the source in UNC form, so the host is prefixed with
                        ' two backslashes before it is compared.
                        strCompClause = "Select * from tblStatus where [Src] = " & Quotes("\\" & strHostname) & "  And [ReportName] = " & Quotes(strReportName)
                        ' The lookup runs against strDBName. Hosts that already have a status row
                        ' are left out, so only hosts without data are queued.
                        If Not HasData(strCompClause, strDBName) Then
                            If Not String.IsNullOrEmpty(strHostname) Then
                                If Not DataCollectionList.Contains(strHostname) Then
                                    DataCollectionList.Add(strHostname)
                                End If

                            End If
                        End If
                    End If

                Next
            End If


        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "HostSelChangedForObjectEnumeration_Profile")
            Exit Sub

        End Try
    End Sub

    Private Sub cboSavedProfiles_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSavedProfiles.SelectedIndexChanged
        ' AndAlso checks for a missing selection first, so clearing the list disables Next instead
        ' of raising an error.
        If Me.cboSavedProfiles.SelectedItem IsNot Nothing AndAlso Not (Me.cboSavedProfiles.SelectedItem.ToString = "--Select a Profile--") Then
            Me.cmdNext.Enabled = True
        Else
            Me.cmdNext.Enabled = False
        End If
    End Sub
End Class
