' A wizard dialog hosts its steps in pnlHolder through a navigator, then on Finish replaces a
' saved user profile in a database. The navigator's ViewActivated event drives the step caption,
' the description and which buttons are enabled. Finish first deletes any rows stored under the
' profile name. It then writes one row per selected server into tblUserSavedProfiles and one row
' per selected account into tblUserSavedProfileDetails, each through its own connection and an
' empty recordset opened for adding. The UserProfileInfo object is state shared by the navigator,
' the save routines and error logging, so it must be set before the form loads.
Imports Pelvera.Office.Application
Imports Pelvera.Office.Application.UI
Imports System.Collections.Generic

Public Class frmAccountProfile
    Public Const STEP1 As String = "Select servers to view users and groups."
    Public Const STEP2 As String = "Select User/Group Account(s)"
    Public Const DESCRIPTION2 As String = "Select the user and/or group accounts for which you would like to view the permissions on files/folders." & vbNewLine & "To view only a desired set of accounts, select the account type using the checkboxes given below and then click Refresh Accounts."
    Dim mstrProductVersionNumber As String
    Private mstrScanProfileName As String
    Private mobjUserProfile As UserProfile
    ''' <summary>
    ''' Declared WithEvents so _navigator_ViewActivated is wired to it. It is created only by the
    ''' constructor that takes a UserProfileInfo, and Load starts it, so the form depends on that
    ''' constructor.
    ''' </summary>
    Private WithEvents _navigator As NavigatorBase

    'Variables for Saving the Profile
    Private objUserProfInfoObject As UserProfileInfo

#Region "Form Events"
    Private Sub frmAccountProfile_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' Starts navigation over the views in pnlHolder once the form's controls exist.
        _navigator.StartNavigation()
    End Sub

    Private Sub cmdNext_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdNext.Click
        ' Next and Back pass a command string to the navigator, which decides which view becomes
        ' active.
        _navigator.Navigate("next")
    End Sub

    Private Sub cmdBack_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdBack.Click
        _navigator.Navigate("back")
    End Sub

    Private Sub cmdFinish_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdFinish.Click
        ' Navigate returns a Boolean, and only True lets the save go ahead, so the navigator can
        ' veto Finish.
        If _navigator.Navigate("finish") Then
            ' Clears earlier rows for this profile name so that saving replaces the profile
            ' instead of adding duplicate rows.
            Call Zap(UserProfInfoObject.ProfileName, UserProfInfoObject.DatabasePath, UserProfInfoObject.ErrorLogFileName)
            Dim blnSaved As Boolean = True
            ' Each key is passed as the domain name and its value as the host name. For example,
            ' key "CORP" with value "SRV01" gives a row with Host Name SRV01 and Domain Name CORP.
            ' Entries with an empty value are skipped.
            For Each strServerKey As String In UserProfInfoObject.SelectedServers.Keys
                Dim strServerName As String = String.Empty
                UserProfInfoObject.SelectedServers.TryGetValue(strServerKey, strServerName)
                If Not String.IsNullOrEmpty(strServerName) Then
                    ' A failed row does not stop the loop: the remaining rows are still tried, and
                    ' only blnSaved records the failure.
                    If Not SaveUserProfileInDB(UserProfInfoObject, strServerName, strServerKey) Then blnSaved = False
                End If
            Next

            ' Each account name maps to a list. SaveUserProfileDetails reads item 0 as the account
            ' type and item 1 as the host name. Entries with an empty key are skipped.
            For Each strUserkey As String In UserProfInfoObject.SelectedUserAccounts.Keys
                Dim arrString As New List(Of String)
                ' The keys come from the dictionary itself, so each lookup succeeds and the stored
                ' list replaces the new one.
                UserProfInfoObject.SelectedUserAccounts.TryGetValue(strUserkey, arrString)
                If Not String.IsNullOrEmpty(strUserkey) Then
                    Dim strHostName As String = String.Empty
                    If arrString.Count > 0 Then
                        strHostName = arrString(0).ToString
                    End If
                    If Not SaveUserProfileDetails(UserProfInfoObject.ProfileName, UserProfInfoObject, strUserkey, arrString) Then blnSaved = False
                End If
            Next
            ' Reached only when the navigator accepts finish. On a dialog shown with ShowDialog,
            ' setting DialogResult closes it with OK; a row that failed to save leaves it open.
            If blnSaved Then Me.DialogResult = DialogResult.OK
        End If
    End Sub

    ''' <summary>
    ''' Creates a late-bound ADODB.Recordset when none is passed in. It sets lock type, cursor type
    ''' and location, then binds the connection before Open, because these properties must be set
    ''' before the recordset opens. It returns True unless any step raises an error.
    ''' </summary>
    Private Function OpenRecordSet(ByRef objRecordset As Object, ByVal strQuery As String, ByRef objConnection As Object, Optional ByVal CursorType As mVariables.CursorTypeEnum = mVariables.CursorTypeEnum.adOpenDynamic, Optional ByVal LockType As mVariables.LockTypeEnum = mVariables.LockTypeEnum.adLockPessimistic, Optional ByVal CursorLocation As mVariables.CursorLocationEnum = mVariables.CursorLocationEnum.adUseServer) As Boolean
        On Error GoTo ErrHandle

        OpenRecordSet = True

        If objRecordset Is Nothing Then
            objRecordset = CreateObject("ADODB.Recordset")
        End If

        If Not objRecordset Is Nothing Then
            With objRecordset
                .LockType = LockType
                .CursorType = CursorType
                .CursorLocation = CursorLocation
                .ActiveConnection = objConnection
                .Open(strQuery)
            End With
        End If

        Exit Function
' Any error, including a failed CreateObject, lands here. It is logged only when a log file name
' is set, and the function returns False.
ErrHandle:
        If Not ISEmpty(objUserProfInfoObject.ErrorLogFileName) Then
            WriteToLogFile(objUserProfInfoObject.ErrorLogFileName, Err.Number, Err.Description, "mfunctions-DomainScanner", "OpenRecordset", Nothing)
        End If
        OpenRecordSet = False
    End Function

    ''' <summary>
    ''' Deletes the detail rows before the profile rows. The second statement takes the name from
    ''' UserProfInfoObject rather than the parameter; from cmdFinish both hold the same value. There
    ''' is no error handler, so an Execute error reaches the caller.
    ''' </summary>
    Private Function Zap(ByVal strProfileName As String, ByVal DbPath As String, ByVal strErrorLogFileName As String) As Boolean
        Dim objConnection As Object = Nothing
        If OpenConnection(objConnection, DbPath, strErrorLogFileName) Then
            'Delete details from the tblUserSavedProfileDetails
            objConnection.Execute("DELETE FROM [tblUserSavedProfileDetails] WHERE [Profile Name] = " & Quotes(strProfileName), , adExecuteNoRecords)
            'Delete the record from the tblUserSavedProfiles
            objConnection.execute("DELETE FROM [tblUserSavedProfiles] WHERE [Profile Name] = " & Quotes(UserProfInfoObject.ProfileName), , adExecuteNoRecords)
        End If
        ' Runs whether or not OpenConnection succeeded.
        Call CloseConnection(objConnection, objUserProfInfoObject.ErrorLogFileName)
    End Function

    ''' <summary>
    ''' Runs the given statement, which is expected to return no rows, on a connection opened just
    ''' for it, then closes that connection.
    ''' </summary>
    Private Function DeleteTable(ByVal DbPath As String, ByVal strErrorLogFileName As String, ByVal strQuery As String) As Boolean
        Dim objConnection As Object = Nothing
        If OpenConnection(objConnection, DbPath, strErrorLogFileName) Then
            objConnection.Execute(strQuery, , adExecuteNoRecords)
        End If
        Call CloseConnection(objConnection, objUserProfInfoObject.ErrorLogFileName)
    End Function

    ''' <summary>
    ''' Adds one detail row for an account. The connection uses DatabasePath from the shared field,
    ''' while logging for the connection and recordset uses the passed object's log file name.
    ''' </summary>
    Private Function SaveUserProfileDetails(ByVal strProfileName As String, ByVal objUserProfileobject As UserProfileInfo, ByVal StrAccountName As String, ByVal AccountType As List(Of String)) As Boolean
        On Error GoTo ErrHandle
        Dim objConnection As Object = Nothing
        Dim objRecordSet As Object = Nothing
        ' Stays False until Update has run, so any earlier exit or error reports failure.
        SaveUserProfileDetails = False
        If OpenConnection(objConnection, objUserProfInfoObject.DatabasePath, objUserProfileobject.ErrorLogFileName) Then
            ' WHERE 1=2 matches no rows, but it yields a recordset with the table's columns on
            ' which AddNew can build a new row.
            If OpenRecordSet(objRecordSet, "SELECT * FROM [tblUserSavedProfileDetails] WHERE 1=2", objConnection, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic, CursorLocationEnum.adUseServer) Then
                Dim strAccountType As String = String.Empty
                Dim strHostName As String = String.Empty
                Dim strGroupType As String = String.Empty

                With objRecordSet
                    .AddNew()

                    .Fields("Profile Name") = objUserProfileobject.ProfileName
                    .Fields("Profile Type") = objUserProfileobject.ScanProfileMode
                    If Not String.IsNullOrEmpty(objUserProfileobject.SelectedScanProfileName) Then
                        .Fields("Scan Profile Name") = objUserProfileobject.SelectedScanProfileName
                    Else
                        .Fields("Scan Profile Name") = String.Empty
                    End If

                    .Fields("Account Name") = StrAccountName

                    ' A list with one item gives only the account type, and the host name stays
                    ' empty. A leading "\\" is stripped, so "\\SRV01" is stored as "SRV01".
                    If AccountType.Count > 0 Then
                        strAccountType = AccountType(0).ToString
                        If AccountType.Count >= 2 Then
                            strHostName = AccountType(1).ToString
                        End If

                        If strHostName.StartsWith("\\") Then
                            strHostName = strHostName.Remove(0, 2)
                        End If
                    End If

                    ' Empty or missing values are written as String.Empty rather than left unset.
                    If Not String.IsNullOrEmpty(strAccountType) Then
                        .Fields("Account Type") = strAccountType
                    Else
                        .Fields("Account Type") = String.Empty
                    End If

                    If Not String.IsNullOrEmpty(strHostName) Then
                        .Fields("Host Name") = strHostName
                    Else
                        .Fields("Host Name") = String.Empty
                    End If
                    .Update()
                    SaveUserProfileDetails = True
                End With
            End If
        End If
        ' On the normal path, control falls through into Exitproc, so the cleanup below runs after
        ' both success and error.
        Call CloseConnection(objConnection, objUserProfInfoObject.ErrorLogFileName)
Exitproc:
        If Not objRecordSet Is Nothing Then
            Call CloseRecordset(objRecordSet, objUserProfileobject.ErrorLogFileName, True)
        End If
        If Not objConnection Is Nothing Then
            Call CloseConnection(objConnection, objUserProfInfoObject.ErrorLogFileName)
        End If

        Exit Function

ErrHandle:
        If Not ISEmpty(objUserProfInfoObject.ErrorLogFileName) Then
            WriteToLogFile(objUserProfInfoObject.ErrorLogFileName, Err.Number, Err.Description, "mfunctions-DomainScanner", "SaveUserProfileDetails", Nothing)
        End If
        SaveUserProfileDetails = False
        ' Resume clears the error and continues at the cleanup, and the function returns False.
        Resume Exitproc
    End Function

    ''' <summary>
    ''' Adds one profile row per server, storing the version, the three account-type flags, the host
    ''' name and the domain name, with the same empty-recordset pattern as SaveUserProfileDetails.
    ''' </summary>
    Private Function SaveUserProfileInDB(ByVal objUserProfileobject As UserProfileInfo, ByVal Servername As String, ByVal DomainName As String) As Boolean
        On Error GoTo ErrHandle
        Dim objConnection As Object = Nothing
        Dim objRecordSet As Object = Nothing
        SaveUserProfileInDB = False
        If OpenConnection(objConnection, objUserProfileobject.DatabasePath, objUserProfileobject.ErrorLogFileName) Then
            ' As in SaveUserProfileDetails, a query that matches nothing gives an empty, updatable
            ' recordset with the table's columns.
            If OpenRecordSet(objRecordSet, "SELECT * FROM [tblUserSavedProfiles] WHERE 1=2", objConnection, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic, CursorLocationEnum.adUseServer) Then
                With objRecordSet
                    .AddNew()

                    .Fields("Profile Name") = objUserProfileobject.ProfileName
                    .Fields("Profile Type") = objUserProfileobject.ScanProfileMode
                    If Not String.IsNullOrEmpty(objUserProfileobject.SelectedScanProfileName) Then
                        .Fields("Scan Profile Name") = objUserProfileobject.SelectedScanProfileName
                    Else
                        .Fields("Scan Profile Name") = String.Empty
                    End If

                    .Fields("Version") = objUserProfileobject.ProductVersion

                    .Fields("Is UserAccount") = objUserProfileobject.IsUserAccount
                    .Fields("Is LocalGroup") = objUserProfileobject.IsLocalGroup
                    .Fields("Is GlobalGroup") = objUserProfileobject.IsGlobalGroup

                    .Fields("Host Name") = Servername
                    .Fields("Domain Name") = DomainName
                    .Update()
                    SaveUserProfileInDB = True

                End With
            End If
        End If
        ' The normal path falls through into Exitproc, so the recordset and connection cleanup
        ' there runs on both paths.
        Call CloseConnection(objConnection, objUserProfInfoObject.ErrorLogFileName)
Exitproc:
        If Not objRecordSet Is Nothing Then
            Call CloseRecordset(objRecordSet, objUserProfileobject.ErrorLogFileName, True)
        End If
        If Not objConnection Is Nothing Then
            Call CloseConnection(objConnection, objUserProfInfoObject.ErrorLogFileName)
        End If

        Exit Function

ErrHandle:
        If Not ISEmpty(objUserProfInfoObject.ErrorLogFileName) Then
            WriteToLogFile(objUserProfInfoObject.ErrorLogFileName, Err.Number, Err.Description, "mfunctions-DomainScanner", "SaveProfileInDB", Nothing)
        End If
        SaveUserProfileInDB = False
        ' Logs under the name "SaveProfileInDB", returns False and resumes into the shared
        ' cleanup.
        Resume Exitproc
    End Function

    Private Sub cmdClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub


#End Region


    ''' <summary>
    ''' Parameterless constructor for the designer. It sets neither the profile info nor the
    ''' navigator.
    ''' </summary>
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

#Region "Specific Functions"
    Public Property UserProfInfoObject() As UserProfileInfo
        Get
            Return objUserProfInfoObject
        End Get
        Set(ByVal value As UserProfileInfo)
            objUserProfInfoObject = value
        End Set
    End Property

    ''' <summary>
    ''' The profile is assigned before InitializeComponent. The navigator is created after it,
    ''' because it needs pnlHolder to exist.
    ''' </summary>
    Public Sub New(ByVal objUserInfoObject As UserProfileInfo)
        UserProfInfoObject = objUserInfoObject
        InitializeComponent()
        _navigator = New ExportWizardNavigator(pnlHolder, UserProfInfoObject)
    End Sub

    Private Sub _navigator_ViewActivated(ByVal sender As Object, ByVal e As ViewActivatedEventArgs) Handles _navigator.ViewActivated
        Dim step_title As String = String.Empty
        Dim frmview As FormView
        ' Steps are zero-based, so CurrentStep 0 with MaxStep 2 gives "Step 1 of 3: ". Space(1)
        ' then adds a second space before the view title.
        step_title = "Step " + (e.CurrentStep + 1).ToString() + " of " + (e.MaxStep + 1).ToString() + ": "
        frmview = CType(e.View, FormView)
        Me.lblStep.Text = step_title + Space(1) + frmview.Title
        Me.lblDescription.Text = frmview.Description
        step_title = String.Empty
        If frmview IsNot Nothing Then
            Dim obj As IWizardViewTransition
            ' The view's IWizardViewTransition flags decide which of Finish, Close, Back and Next
            ' are enabled for this step.
            obj = e.View
            Me.cmdFinish.Enabled = obj.SupportsFinish
            Me.cmdClose.Enabled = obj.SupportsCancel
            Me.cmdBack.Enabled = obj.SupportsBack
            Me.cmdNext.Enabled = obj.SupportsNext
        Else
            ' With no FormView, only Next stays enabled.
            Me.cmdFinish.Enabled = False
            Me.cmdClose.Enabled = False
            Me.cmdBack.Enabled = False
            Me.cmdNext.Enabled = True
        End If
    End Sub

#End Region


End Class
