''' <summary>
''' A list box of saved user and group scan profiles, with buttons to create, edit, preview and
''' delete them, all working on one shared UserProfileInfo object passed into the constructor. That
''' object supplies the database path and error log file name used for every database call. Before
''' each create or edit, ResetPreviousItems puts the object back to create-mode defaults, then it is
''' handed to frmAccountProfile, which works on the same instance. After a create or delete,
''' ReLoadProfiles re-reads the profile names from the database, refills the list and re-runs
''' EnableButtons. When no profiles exist, the list holds a single placeholder sentence, and while
''' it is selected the Delete, Edit and Preview buttons are disabled.
''' </summary>
Public Class frmUserProfiles

#Region "    Variable Declaration    "
    ''' <summary>
    ''' Module name passed to WriteToLogFile with each logged error so the log entry can be traced
    ''' back to this form.
    ''' </summary>
    Public Const MODULE_NAME As String = "frmUserProfiles"""
    ''' <summary>
    ''' Backing field for UserProfileInfoObject; the Catch blocks in several handlers read it
    ''' directly instead of going through the property.
    ''' </summary>
    Private objProfObject As UserProfileInfo
#End Region

    Public Const CAPTION As String = "Scan Profile (Users/Groups)"

#Region "    Property    "

    Public Property UserProfileInfoObject() As UserProfileInfo
        Get
            Return objProfObject
        End Get
        Set(ByVal value As UserProfileInfo)
            objProfObject = value
        End Set
    End Property

#End Region

#Region "    Form Activated Event    "

    ''' <summary>
    ''' Picks the first entry whenever the list has items, or shows the placeholder when it is
    ''' empty, so EnableButtons always has a selected item to test.
    ''' </summary>
    Private Sub frmUserProfiles_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If lstProfiles.Items.Count > 0 Then
            lstProfiles.SelectedIndex = 0
        End If
        If lstProfiles.Items.Count = 0 Then
            lstProfiles.Items.Add("No profiles available. Please Click New to create a profile...")
            lstProfiles.SelectedIndex = 0
        End If
        EnableButtons()
    End Sub

    '''''' Function to enable/disable the delete, edit and preview button
    '''''' according to the profile availability.
    Public Sub EnableButtons()
        ' Stays False unless a real profile is selected, so the buttons start disabled.
        Dim blnEnable As Boolean = False
        Try
            If lstProfiles.Items.Count = 0 Then
                lstProfiles.Items.Add("No profiles available. Please Click New to create a profile...")
                lstProfiles.SelectedIndex = 0
            End If
            If lstProfiles.Items.Count > 0 Then
                ' The placeholder is detected by exact text match, so this string must stay
                ' identical to the one added in Form Load, in LoadExistingProfiles and above. With
                ' items but no selection, SelectedItem is Nothing, ToString throws, and the Catch
                ' logs the error without changing the buttons.
                If lstProfiles.SelectedItem.ToString = "No profiles available. Please Click New to create a profile..." Then
                    blnEnable = False
                Else
                    blnEnable = True
                End If
            End If
            cmdDelete.Enabled = blnEnable
            cmdPreview.Enabled = blnEnable
            cmdEdit.Enabled = blnEnable
        Catch ex As Exception
            WriteToLogFile(UserProfileInfoObject.ErrorLogFileName, Err.Number, Err.Description, MODULE_NAME, "EnableButtons", String.Empty)
        End Try
    End Sub

#End Region

#Region "    User Defined Function    "

    ''' <summary>
    ''' Function to load the list of new profiles into listbox
    ''' </summary>
    Public Sub LoadExistingProfiles(ByVal VarProfile As List(Of String))
        ' Clears the list first, then adds the names in the order given. For example, the list
        ' {"Admins", "Sales"} shows those two with "Admins" selected, and an empty list shows only
        ' the placeholder. A Nothing list makes For Each throw after the clear, which the Catch
        ' logs.
        Dim sProfile As String
        Try
            lstProfiles.Items.Clear()
            For Each sProfile In VarProfile
                lstProfiles.Items.Add(sProfile)
            Next

            If lstProfiles.Items.Count = 0 Then
                lstProfiles.Items.Add("No profiles available. Please Click New to create a profile...")
                lstProfiles.SelectedIndex = 0
            End If

            ' Runs after the placeholder step as well, so the first entry is selected in every
            ' case, whether it is a real profile or the placeholder.
            If lstProfiles.Items.Count > 0 Then
                lstProfiles.SelectedIndex = 0
            End If
        Catch ex As Exception
            WriteToLogFile(UserProfileInfoObject.ErrorLogFileName, Err.Number, Err.Description, MODULE_NAME, "LoaDExistingProfiles", String.Empty)
        End Try
    End Sub

    ''''by default this control will be in non edit mode
    ''''=========================================================================
    Private Sub CmdNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdNew.Click
        Try
            ' Resets the shared object before the dialog opens, so values left over from an
            ' earlier edit do not carry into the new profile.
            ResetPreviousItems(UserProfileInfoObject)
            Dim objProfile As New frmAccountProfile(UserProfileInfoObject)
            objProfile.ShowDialog()
            If objProfile.DialogResult = Windows.Forms.DialogResult.OK Then
                MessageBox.Show("Profile created successfully.", CAPTION, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            objProfile = Nothing
            ' The list is reloaded whatever the dialog result, so a cancelled dialog also
            ' refreshes the names from the database.
            ReLoadProfiles()

        Catch ex As Exception
            WriteToLogFile(objProfObject.ErrorLogFileName, Err.Number, Err.Description, MODULE_NAME, "CmdNew_Click", String.Empty)
        End Try
    End Sub

    ''''=========================================================================
    ''''    Sub Procedure       :   CreateNewAccountProfile
    ''''    Description         :   Function opens the AccountProfile form
    ''''=========================================================================
    Public Sub CreateNewAccountProfile(ByRef strNewProfileName As String)
        Try
            ' Does the same as the New button, but hands the created name back to the caller
            ' instead of showing a message.
            ResetPreviousItems(UserProfileInfoObject)
            Dim objProfile As New frmAccountProfile(UserProfileInfoObject)
            If objProfile.ShowDialog = Windows.Forms.DialogResult.OK Then
                ' ProfileName was emptied by the reset above, so the value read here is whatever
                ' the dialog stored in the shared object. On Cancel, the caller's variable keeps
                ' its previous value.
                strNewProfileName = UserProfileInfoObject.ProfileName
            End If
            objProfile = Nothing
            ReLoadProfiles()
        Catch ex As Exception
            WriteToLogFile(objProfObject.ErrorLogFileName, Err.Number, Err.Description, MODULE_NAME, "CreateNewAccountProfile", String.Empty)
        End Try
    End Sub

    ''''=========================================================================
    ''''    Sub Procedure       :   EditProfile
    ''''    Argument(s)         :   String
    ''''    Description         :   Procedure opens the AccountProfile form in 
    ''''                            edit mode
    ''''=========================================================================
    Public Function EditProfile(ByVal profileName As String) As Boolean
        Dim objUserAcc As New Dictionary(Of String, List(Of String))
        Dim EditProfileForm As frmAccountProfile
        ' Returns False for a null or empty name, a cancelled dialog, or any logged exception, and
        ' True only when the dialog returns OK.
        Dim bOK As Boolean = False
        Try
            If String.IsNullOrEmpty(profileName) = False Then
                ' Reset must come before loading, because it clears SelectedServers and
                ' SelectedUserAccounts in place and restores create mode. Doing it afterwards
                ' would wipe the profile just read.
                ResetPreviousItems(UserProfileInfoObject)
                GetUserProfileSavedAccounts(profileName, UserProfileInfoObject.DatabasePath, objUserAcc, UserProfileInfoObject.ErrorLogFileName)

                ' A fresh dictionary is filled for each call, so the object never keeps an account
                ' collection shared with an earlier edit.
                UserProfileInfoObject.SelectedUserAccounts = objUserAcc
                UserProfileInfoObject.OperationMode = UserProfileInfo.Modes.Edit
                UserProfileInfoObject.ProfileName = profileName

                ' Filled after the mode and name are set, so the saved details overwrite the
                ' defaults put in by the reset.
                GetSavedUserProfilesDetails(profileName, UserProfileInfoObject.DatabasePath, UserProfileInfoObject, UserProfileInfoObject.ErrorLogFileName)

                EditProfileForm = New frmAccountProfile(UserProfileInfoObject)
                EditProfileForm.Text = CAPTION & "-" & Space(1) & profileName
                Dim objresult As DialogResult = EditProfileForm.ShowDialog()
                If objresult = DialogResult.OK Then
                    bOK = True
                End If
                EditProfileForm = Nothing
            End If
        Catch ex As Exception
            WriteToLogFile(objProfObject.ErrorLogFileName, Err.Number, Err.Description, MODULE_NAME, "EditProfile", String.Empty)
        End Try
        Return bOK
    End Function

    ''''=========================================================================
    ''''    Sub Procedure       :   ResetPreviousitems
    ''''=========================================================================
    Public Sub ResetPreviousItems(ByVal objUserProfileInfoObject As UserProfileInfo)
        Try
            ' Defaults for a new profile: all three account kinds on, create mode, no name, scan
            ' profile mode 0, and nothing selected. The empty Catch means a failure here, for
            ' example on a Nothing collection, stops the reset silently with the earlier fields
            ' already set.
            objUserProfileInfoObject.IsGlobalGroup = True
            objUserProfileInfoObject.IsLocalGroup = True
            objUserProfileInfoObject.IsUserAccount = True
            objUserProfileInfoObject.OperationMode = UserProfileInfo.Modes.Create
            objUserProfileInfoObject.ProfileName = String.Empty
            objUserProfileInfoObject.ScanProfileMode = 0
            objUserProfileInfoObject.SelectedScanProfileName = String.Empty
            objUserProfileInfoObject.SelectedServers.Clear()
            objUserProfileInfoObject.SelectedUserAccounts.Clear()
        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region "    Reload State Management    "

    ''''=========================================================================
    ''''    Sub Procedure       :   ReLoadProfiles
    ''''    Argument(s)         :   NA
    ''''    Description         :   Procedure is called to populate the number
    ''''=========================================================================
    Public Sub ReLoadProfiles()
        ' There is no Try here, so a database exception goes up to the calling handler's Catch.
        ' The list box is then left as it was before the call.
        Dim objNewProfilesList As New List(Of String)
        ''''====================================================================
        ''''OBTAIN THE LIST OF SAVED PROFILES
        GetUserSavedProfileListFromDB(UserProfileInfoObject.DatabasePath, objNewProfilesList, UserProfileInfoObject.ErrorLogFileName)
        ''''Load the list of new profiles into the list box
        LoadExistingProfiles(objNewProfilesList)
        ' LoadExistingProfiles does not set the buttons itself, so this call brings them in line
        ' with the new selection.
        EnableButtons()
    End Sub

#End Region

#Region "    Private Method"

    ''''=========================================================================
    ''''    Sub Procedure       :   Close
    ''''=========================================================================
    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

#End Region

#Region "Constructors"

    ''''=========================================================================
    ''''    Function            :   New
    ''''    Argument(s)         :   None
    ''''    Description         :   This function is called to initialize the 
    ''''=========================================================================
    Public Sub New()
        ' With this constructor UserProfileInfoObject stays Nothing, and it must be set before any
        ' handler runs, since they read DatabasePath and ErrorLogFileName from it.
        MyBase.New()
        InitializeComponent()
    End Sub

    Public Sub New(ByVal objuserprof As UserProfileInfo)
        MyBase.New()
        ' The shared object is stored before InitializeComponent runs, so it is already in place
        ' when the form's events start firing.
        UserProfileInfoObject = objuserprof
        InitializeComponent()

    End Sub

#End Region

    Private Sub cmdDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelete.Click
        Try
            ' Each check guards the next: there must be items, one must be selected, and its text
            ' must not be empty. The button is disabled while the placeholder is selected, so
            ' normally only a real profile name gets this far.
            If lstProfiles.Items.Count > 0 Then
                If Not lstProfiles.SelectedItem Is Nothing Then
                    If String.IsNullOrEmpty(lstProfiles.SelectedItem.ToString) = False Then
                        If MessageBox.Show("Do you want to delete profile" & Space(1) & "'" & lstProfiles.SelectedItem.ToString & "'?", CAPTION, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                            ' Deletes only after the user answers Yes, then reloads the list so
                            ' the removed name disappears and the selection returns to the first
                            ' entry.
                            DeleteProfileFormDB(UserProfileInfoObject.DatabasePath, lstProfiles.SelectedItem.ToString, UserProfileInfoObject.ErrorLogFileName)
                            ReLoadProfiles()
                        End If
                    End If
                End If
            End If
            EnableButtons()
        Catch ex As Exception
            WriteToLogFile(UserProfileInfoObject.ErrorLogFileName, Err.Number, Err.Description, MODULE_NAME, "SaveProfileInDB", Nothing)
        End Try

    End Sub

    ''''=========================================================================
    ''''    Function            :   DeleteProfileFormDB
    ''''    Return              :   Result (Boolean)
    ''''    Description         :   This function will delete the selected profile
    ''''                            form database files
    ''''=========================================================================
    Private Function DeleteProfileFormDB(ByVal strDatbaseName As String, ByVal strProfileName As String, ByVal mstrErrorLogFileName As String) As Boolean
        ' Any error jumps to L1, which logs it when a log file name is given and resumes at L0.
        ' The cleanup there then runs on both the normal path and the error path.
        On Error GoTo L1
        Dim bResult As Boolean
        ' Both are declared as Nothing so the checks at L0 can tell whether a connection or
        ' recordset was ever opened.
        Dim objConnection = Nothing
        Dim objRecordset = Nothing
        bResult = False

        If OpenConnection(objConnection, strDatbaseName, mstrErrorLogFileName) = True Then
            ' Both statements match rows on the same name. The detail rows are removed first, then
            ' the row in the profile list table.
            ExecuteProfileDelete(objConnection, "DELETE FROM [tblUserSavedProfileDetails] WHERE [Profile Name] = ?", strProfileName)
            ExecuteProfileDelete(objConnection, "DELETE FROM [tblUserSavedProfiles] WHERE [Profile Name] = ?", strProfileName)
            CloseConnection(objConnection, mstrErrorLogFileName)
        End If
L0:
        DeleteProfileFormDB = bResult
        If (objRecordset Is Nothing) = False Then
            CloseRecordset(objRecordset, mstrErrorLogFileName, True)
        End If
        If (objConnection Is Nothing) = False Then
            CloseConnection(objConnection, mstrErrorLogFileName)
        End If
        Exit Function
L1:
        If ISEmpty(mstrErrorLogFileName) = False Then
            WriteToLogFile(mstrErrorLogFileName, Err.Number, Err.Description, MODULE_NAME, "SaveProfileInDB", Nothing)
        End If
        bResult = False
        Resume L0
    End Function

    Private Sub ExecuteProfileDelete(ByVal objConnection As Object, ByVal strSql As String, ByVal strProfileName As String)
        ' The command is created late-bound through COM, so member names are resolved only at run
        ' time.
        Dim objCommand As Object = CreateObject("ADODB.Command")
        objCommand.ActiveConnection = objConnection
        objCommand.CommandText = strSql
        ' The name is bound to the ? placeholder as a parameter value, so a name containing a
        ' quote, such as O'Brien, does not change the SQL text. Its size is the name's length but
        ' at least 1: "Sales" gives 5, and an empty name gives 1 instead of 0.
        objCommand.Parameters.Append(objCommand.CreateParameter("ProfileName", 202, 1, Math.Max(1, Len(strProfileName)), strProfileName))
        ' adExecuteNoRecords runs the DELETE without building a recordset.
        objCommand.Execute(, , adExecuteNoRecords)
    End Sub

    Private Sub cmdPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPreview.Click
        ' Preview only reads the saved accounts into this local dictionary, leaving the shared
        ' UserProfileInfo object as it is.
        Dim objUserAcc As New Dictionary(Of String, List(Of String))
        Dim PreviewReportForm As frmReportHosts
        Try
            If lstProfiles.Items.Count > 0 Then
                If Not lstProfiles.SelectedItem Is Nothing Then
                    If String.IsNullOrEmpty(lstProfiles.SelectedItem.ToString) = False Then

                        GetUserProfileSavedAccounts(lstProfiles.SelectedItem.ToString, UserProfileInfoObject.DatabasePath, objUserAcc, UserProfileInfoObject.ErrorLogFileName)

                        PreviewReportForm = New frmReportHosts()
                        PreviewReportForm.Text = "Preview -" & Space(1) & lstProfiles.SelectedItem.ToString
                        ' The accounts and the profile name are loaded into the report form before
                        ' it is shown modally.
                        PreviewReportForm.LoadSelectedUserAccounts(objUserAcc, lstProfiles.SelectedItem.ToString)

                        PreviewReportForm.ShowDialog()
                        PreviewReportForm = Nothing
                    End If
                End If
            End If

        Catch ex As Exception
            WriteToLogFile(objProfObject.ErrorLogFileName, Err.Number, Err.Description, MODULE_NAME, "CmdNew_Click", String.Empty)
        Finally
            ' Runs on both success and error, dropping the reference to the report form.
            PreviewReportForm = Nothing
        End Try
    End Sub

    Private Sub cmdEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEdit.Click
        ' Repeats the steps of EditProfile for the selected list entry, but reports success with a
        ' message instead of returning a Boolean.
        Dim objUserAcc As New Dictionary(Of String, List(Of String))
        Try
            If lstProfiles.Items.Count > 0 Then
                If Not lstProfiles.SelectedItem Is Nothing Then
                    If String.IsNullOrEmpty(lstProfiles.SelectedItem.ToString) = False Then
                        ' Same order as in EditProfile: reset first, then load the accounts, mode
                        ' and name, then the saved details, so the dialog opens showing only this
                        ' profile's data.
                        ResetPreviousItems(UserProfileInfoObject)
                        GetUserProfileSavedAccounts(lstProfiles.SelectedItem.ToString, UserProfileInfoObject.DatabasePath, objUserAcc, UserProfileInfoObject.ErrorLogFileName)

                        UserProfileInfoObject.SelectedUserAccounts = objUserAcc
                        UserProfileInfoObject.OperationMode = UserProfileInfo.Modes.Edit
                        UserProfileInfoObject.ProfileName = lstProfiles.SelectedItem.ToString

                        GetSavedUserProfilesDetails(lstProfiles.SelectedItem.ToString, UserProfileInfoObject.DatabasePath, UserProfileInfoObject, UserProfileInfoObject.ErrorLogFileName)

                        Dim EditProfileForm = New frmAccountProfile(UserProfileInfoObject)
                        EditProfileForm.Text = CAPTION & "-" & Space(1) & lstProfiles.SelectedItem.ToString
                        Dim objresult As DialogResult = EditProfileForm.ShowDialog()
                        If objresult = DialogResult.OK Then
                            MessageBox.Show("'" & lstProfiles.SelectedItem.ToString & "'" & Space(1) & "has been updated.", CAPTION, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        End If
                        ' The list is not reloaded after an edit, so the displayed names stay as
                        ' they were before the dialog.
                        EditProfileForm = Nothing
                    End If
                End If
            End If
        Catch ex As Exception
            WriteToLogFile(objProfObject.ErrorLogFileName, Err.Number, Err.Description, MODULE_NAME, "CmdNew_Click", String.Empty)
        End Try
    End Sub

End Class
