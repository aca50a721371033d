' Dialog that creates or edits a named scan profile describing which computers to scan: a
' hand-built Domain\Computer list, a set of Windows versions optionally limited to chosen domains,
' or a computer-name or IP-address list imported from a text file. The caller sets ProfileObject,
' creationDisposition, ProfileName, AppPath, ErrorLogFileName and Flags before showing it, since
' Load and Activated read them. Load resets the controls and the local domain/server tables. The
' first Activated either checks the select-computers option or, in edit mode, fills the controls
' from the stored profile. Imported entries live in a late-bound host manager shared by import,
' verify, validation and save, and OK validates with IsValidInput, packs the controls with
' PrepareProfileData and hands the result to the profile object's CreateProfile.
Option Explicit On
Option Strict Off

Imports Pelvera.Office.Application
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Friend Class frmScanProfile
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Fixed texts assigned in Load to the banner label and the two file-format note labels.
	''' </summary>
	Private Const BANNER As String = "You can specify a computer list by using either the Import option or by selecting computers from the network. Or you may select specific versions of Windows."
	Private Const NOTE_COMPUTER_ENTRY As String = "Note: The file should contain computer names in the format 'Domain\Computer' with each entry in a separate line."
	Private Const NOTE_IPADDRESS_ENTRY As String = "Note: The file should contain valid IP addresses with each entry in a separate line."
	
	''' <summary>
	''' Option indices double as indices into fraProfileCriteria, so checking option N shows frame N
	''' in optProfileType_CheckedChanged; frames 2 and 3 hold the computer-list and IP-address
	''' import controls, as the sample-label positioning code shows.
	''' </summary>
	Private Const OPTION_SELECT_COMPUTERS_INDEX As Short = 0
	Private Const OPTION_WINDOWS_VERSIONS_INDEX As Short = 1
	Private Const OPTION_IMPORT_COMPUTERS_INDEX As Short = 2
	Private Const OPTION_IMPORT_IPADDRESSES_INDEX As Short = 3
	
	''' <summary>
	''' Shared index into the cmdBrowseFile, cmdImportEntries and cmdVerifyImportedList control
	''' arrays: 0 for the computer-list file, 1 for the IP-address file.
	''' </summary>
	Private Const INDEX_BROWSE_COMPUTER_LIST_FILE As Short = 0
	Private Const INDEX_BROWSE_IPADDRESS_LIST_FILE As Short = 1
	
    Private Const MODULE_NAME As String = "frmScanProfile"
	
	'KeyASCIICodes
	Private Const BACK_SPACE_KEY As Short = 8
	''' <summary>
	''' ASCII codes of the symbols txtProfileName_KeyPress lets through besides letters and digits;
	''' backspace (8) is in the set so deleting still works.
	''' </summary>
	Private Const SPACE_BAR_KEY As Short = 32
    Private Const OPEN_BRACKET_KEY As Short = 40
    Private Const CLOSE_BRACKET_KEY As Short = 41
    Private Const OPEN_SQUARE_BRACKET As Short = 91
    Private Const CLOSE_SQUARE_BRACKET As Short = 93
	Private Const HYPHEN_KEY As Short = 45
	Private Const UNDER_SCORE_KEY As Short = 95
	
	'Local variable(s) to hold property value(s)
    Private mProfileModeSetting As ScanProfile.ScanProfileCreationDispositionEnum   'Local copy
    ''' <summary>
    ''' Set only through ProfileObject and needed before the form loads, because Load passes it to
    ''' the Utility object and cancel, OK, import and edit-mode loading all call into it.
    ''' </summary>
    Private mobjScanProfile As ScanProfile 'Local copy
    Private mstrErrorLogFileName As String 'Local copy
	Private mstrAppPath As String 'Local copy
	''' <summary>
	''' Guard so the one-time setup in Activated runs on the first activation only; Load sets it
	''' back to False.
	''' </summary>
	Private mblnFormActivated As Boolean 'Local copy
	Private mstrScanProfileName As String 'Local copy
    ''' <summary>
    ''' Only bit 1 is read: when set, cmdAdd_Click checks a typed computer by ping and against the
    ''' domain and server tables before adding it.
    ''' </summary>
    Private mlngFlags As Integer 'Local copy
	
    ''' <summary>
    ''' Created in Load and released in FormClosed; it does the database work against Hosts.lst
    ''' (domain and server tables, record counts, membership checks).
    ''' </summary>
    Private mobjUtil As Utility 'Local variable(s) to hold property value(s)
	
	''' <summary>
	''' Late-bound holder of imported entries, read through TotalItemsCount and ErrorItemsCount. It
	''' is Nothing until an import or a database load, set back to Nothing when a new file is
	''' browsed, and emptied and released after a successful save, so Nothing here means nothing has
	''' been imported for the current file.
	''' </summary>
	Private mobjHostInfoManager As Object
	
	
	''' <summary>
	''' Enables the Import button of the checked import option when its file box holds a non-blank
	''' path, and the matching Verify button when the manager holds at least one entry. If neither
	''' import option is checked, indButton keeps its default 0, so the computer-list Verify button
	''' is the one updated.
	''' </summary>
	Private Sub EnableButtons()
		
		Dim indButton As Short
		
		If optProfileType(OPTION_IMPORT_COMPUTERS_INDEX).Checked = True Then
			indButton = INDEX_BROWSE_COMPUTER_LIST_FILE
			If Not ISEmpty(Trim(txtComputerListFileName.Text)) Then
				cmdImportEntries.Item(indButton).Enabled = True
			Else
				cmdImportEntries.Item(indButton).Enabled = False
			End If
		ElseIf optProfileType(OPTION_IMPORT_IPADDRESSES_INDEX).Checked = True Then 
			indButton = INDEX_BROWSE_IPADDRESS_LIST_FILE
			If Not ISEmpty(Trim(txtIPAddressListFileName.Text)) Then
				cmdImportEntries.Item(indButton).Enabled = True
			Else
				cmdImportEntries.Item(indButton).Enabled = False
			End If
		End If
		
		' The same indButton is used here, so the Verify button that changes belongs to the active
		' import option.
		If Not mobjHostInfoManager Is Nothing Then
			If mobjHostInfoManager.TotalItemsCount > 0 Then
				cmdVerifyImportedList.Item(indButton).Enabled = True
			Else
                cmdVerifyImportedList.Item(indButton).Enabled = False
			End If
		Else
			cmdVerifyImportedList.Item(indButton).Enabled = False
		End If
		
    End Sub

    ''' <summary>
    ''' Imports the file named in the active import option's box into the host manager through the
    ''' profile object's ImportData, then reports the outcome. When some entries failed it opens the
    ''' verify dialog at once, passing the Verify button with the same array index as the Import
    ''' button that was clicked.
    ''' </summary>
    Private Sub cmdImportEntries_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdImportEntries.Click
        Dim Index As Short = cmdImportEntries.GetIndex(eventSender)
        On Error GoTo ErrHandler

        'Controls on the Form
        'txtComputerListFileName
        'txtIPAddressListFileName

        Dim varSourceData As String = ""
        Dim strErrorMessage As String = ""
        Dim strProfileName As String = Trim(txtProfileName.Text)
        Dim profileType As ScanProfile.ScanProfileTypeEnum

        If optProfileType.Item(OPTION_IMPORT_COMPUTERS_INDEX).Checked = True Then
            profileType = ScanProfile.ScanProfileTypeEnum.spTypeImportedComputerList
            varSourceData = Trim(txtComputerListFileName.Text)
        ElseIf optProfileType.Item(OPTION_IMPORT_IPADDRESSES_INDEX).Checked = True Then
            profileType = ScanProfile.ScanProfileTypeEnum.spTypeImportedIPAddressList
            varSourceData = Trim(txtIPAddressListFileName.Text)

        End If

        ' The manager is created on the first import of a chosen file and reused after that, so it
        ' holds the entries for whichever import type is active.
        If mobjHostInfoManager Is Nothing Then
            mobjHostInfoManager = New HostInfoManager
        End If

        ' ImportData gets the profile name, the list type and the file path; on success the
        ' manager's error count picks the message. Example: a manager reporting ErrorItemsCount 2
        ' takes the second branch and shows the imported items for checking.
        If mobjScanProfile.ImportData(strProfileName, profileType, mobjHostInfoManager, mVariables.ImportDataSourceEnum.ImportDataFromTextFile, varSourceData) Then
            EnableButtons()
            If mobjHostInfoManager.ErrorItemsCount = 0 Then
                MsgBox("Imported successfully.", MsgBoxStyle.Information, "Scan Profile (Computers)")
            Else
                MsgBox("Few errrors were encountered during the import process.", MsgBoxStyle.Information, "Scan Profile (Computers)")
                Call cmdVerifyImportedList_Click(Me.cmdVerifyImportedList.Item(Index), New System.EventArgs())
            End If
        Else

            ' If neither import option is checked, profileType keeps its default and the message
            ' holds only the generic sentence.
            If profileType = ScanProfile.ScanProfileTypeEnum.spTypeImportedIPAddressList Then
                strErrorMessage = "Unable to import IP addresses. "
            ElseIf profileType = ScanProfile.ScanProfileTypeEnum.spTypeImportedComputerList Then
                strErrorMessage = "Unable to import computer list. "
            End If
            strErrorMessage = strErrorMessage & "The file is either invalid or does not contain valid entries."
            MsgBox(strErrorMessage, MsgBoxStyle.Exclamation, "Scan Profile (Computers)")
        End If

' Reached both by falling through after a normal run and through Resume after an error, so the
' buttons are refreshed and the cursor reset either way.
ExitHandler:

        EnableButtons()

        Cursor.Current = Cursors.Default

        Exit Sub
ErrHandler:
        ' Errors are logged only when a log file name was supplied; nothing is shown to the user
        ' here.
        If Not ISEmpty(mstrErrorLogFileName) Then
            Call WriteToLogFile(mstrErrorLogFileName, Err.Number, Err.Description, MODULE_NAME, "cmdImportEntries_Click", Nothing)
        End If

        Resume ExitHandler

    End Sub

    ''' <summary>
    ''' Refills the host manager from the saved-profiles store (SavedProfiles.dat in the AppPath
    ''' folder) rather than a text file, for an imported profile opened for editing. It reads the
    ''' checked option and file box, so LoadProfileDetails must have checked the option and set the
    ''' box first.
    ''' </summary>
    Private Function LoadImportedEntriesFromDB() As Boolean
        Dim profileTypeValue As ScanProfile.ScanProfileTypeEnum
        Dim sourceData As String
        Dim strProfileName As String = Trim(txtProfileName.Text)

        If optProfileType.Item(OPTION_IMPORT_COMPUTERS_INDEX).Checked Then
            profileTypeValue = ScanProfile.ScanProfileTypeEnum.spTypeImportedComputerList
            sourceData = Trim(txtComputerListFileName.Text)
        ElseIf optProfileType.Item(OPTION_IMPORT_IPADDRESSES_INDEX).Checked Then
            profileTypeValue = ScanProfile.ScanProfileTypeEnum.spTypeImportedIPAddressList
            sourceData = Trim(txtIPAddressListFileName.Text)
        End If
        If mobjHostInfoManager Is Nothing Then mobjHostInfoManager = New HostInfoManager
        LoadImportedEntriesFromDB = mobjScanProfile.ImportData(strProfileName, profileTypeValue, mobjHostInfoManager, mVariables.ImportDataSourceEnum.ImportDataFromDatabase, CurrentPath("SavedProfiles.dat"))
    End Function

    ''' <summary>
    ''' Bit field supplied by the caller; see mlngFlags for the one bit this form reads.
    ''' </summary>
    Public Property Flags() As Integer
        Get
            Flags = mlngFlags
        End Get
        Set(ByVal Value As Integer)
            mlngFlags = Value

        End Set
    End Property

    Public Property ErrorLogFileName() As String
        Get
            ErrorLogFileName = mstrErrorLogFileName
        End Get
        Set(ByVal Value As String)
            mstrErrorLogFileName = Value
        End Set
    End Property

    ''' <summary>
    ''' Write-only: the form never returns the profile object; results reach the caller through its
    ''' IsDirty, DialogResult and ApplyProfileInfo members.
    ''' </summary>
    Public WriteOnly Property ProfileObject() As ScanProfile
        Set(ByVal Value As ScanProfile)
            mobjScanProfile = Value
        End Set
    End Property

    ''' <summary>
    ''' Selects create-new or edit-existing behaviour: the title, whether the name box is read-only,
    ''' the duplicate-name check in OK, and whether Activated loads stored settings.
    ''' </summary>
    Public Property creationDisposition() As ScanProfile.ScanProfileCreationDispositionEnum
        Get
            creationDisposition = mProfileModeSetting
        End Get
        Set(ByVal Value As ScanProfile.ScanProfileCreationDispositionEnum)
            mProfileModeSetting = Value
        End Set
    End Property

    Public Property AppPath() As String
        Get
            AppPath = mstrAppPath
        End Get
        Set(ByVal Value As String)
            mstrAppPath = Value
        End Set
    End Property

    ''' <summary>
    ''' Name of the profile loaded in edit mode; when saving, the name is always taken from
    ''' txtProfileName.
    ''' </summary>
    Public Property ProfileName() As String
        Get
            ProfileName = mstrScanProfileName
        End Get
        Set(ByVal Value As String)
            mstrScanProfileName = Value
        End Set
    End Property

    ''' <summary>
    ''' The domain list is usable only while this box is checked; cmdOK_Click also reads the box to
    ''' choose the with- or without-domains profile type.
    ''' </summary>
    Private Sub chkSelectDomains_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkSelectDomains.CheckStateChanged
        If chkSelectDomains.CheckState = System.Windows.Forms.CheckState.Checked Then
            lstDomainList.Enabled = True
        Else
            lstDomainList.Enabled = False
        End If


    End Sub

    ''' <summary>
    ''' Lets the user pick a text file and puts its path in the box of the matching import option
    ''' (button 0 computer list, button 1 IP addresses). FileName is cleared before showing, so a
    ''' cancelled dialog leaves it empty and nothing changes.
    ''' </summary>
    Private Sub cmdBrowseFile_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdBrowseFile.Click
        Dim Index As Short = cmdBrowseFile.GetIndex(eventSender)

        dlgOpenOpen.Title = "Select File"
        dlgOpenOpen.Filter = "Text Documents (*.txt)| *.txt"
        dlgOpenOpen.CheckFileExists = True
        dlgOpenOpen.CheckPathExists = True
        dlgOpenOpen.FileName = vbNullString
        dlgOpenOpen.ShowDialog()

        Dim strFileName As String = Trim(dlgOpenOpen.FileName)

        If Not ISEmpty(strFileName) Then
            
            If Index = 0 Then
                txtComputerListFileName.Text = strFileName
            ElseIf Index = 1 Then
                txtIPAddressListFileName.Text = strFileName
            End If
            ' Entries imported before came from another file, so the chosen one must be imported.
            mobjHostInfoManager = Nothing
            
            EnableButtons()
        End If

    End Sub


    ''' <summary>
    ''' Marks the profile as unchanged and reports a cancel result before closing, so the caller
    ''' applies nothing.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        Me.mobjScanProfile.IsDirty = False
        mobjScanProfile.DialogResult = ScanProfile.ScanProfileDialogResultEnum.spDialogResultCancel
        Me.Close()

    End Sub

    ''' <summary>
    ''' Saves the profile. The order matters: Enter in the computer box is turned into Add, the type
    ''' is derived from the checked option, the name is checked, then the input is validated, packed
    ''' and written by CreateProfile; on success the caller is told to apply the profile and the
    ''' form closes.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOk.Click
        On Error GoTo ErrHandler

        Dim strErrorMessage, strProfileName As String
        Dim varProfileData, varOSTypeProfileDomainList As Object
        Dim blnResult, blnProfileCriteriaChecked, blnStatus As Boolean
        Dim flgProfileTypeValue As ScanProfile.ScanProfileTypeEnum
        Dim OS_Filter As Integer

        varProfileData = vbNullString
        varOSTypeProfileDomainList = vbNullString
        strErrorMessage = ""

        blnStatus = True

        ' When OK fires while the computer box has focus and holds text, the text is added to the
        ' list instead and saving stops; the user presses OK again to save.
        If Not Me.ActiveControl Is Nothing Then
            If LCase(Me.ActiveControl.Name) = LCase("txtcomputer") Then
                ' Len serves as the condition: any non-zero length counts as True.
                If Len(Trim(txtComputer.Text)) Then
                    Call cmdAdd_Click(cmdAdd, New System.EventArgs())
                    blnStatus = False
                End If
            End If
        End If

        If Not blnStatus Then Exit Sub

        Me.mobjScanProfile.IsDirty = False

        strProfileName = Trim(txtProfileName.Text)

        ' The Windows-versions option maps to two types depending on chkSelectDomains; with no
        ' option checked the type becomes spTypeUnknown, which IsValidInput rejects.
        If optProfileType.Item(OPTION_IMPORT_COMPUTERS_INDEX).Checked = True Then
            flgProfileTypeValue = ScanProfile.ScanProfileTypeEnum.spTypeImportedComputerList
        ElseIf optProfileType.Item(OPTION_SELECT_COMPUTERS_INDEX).Checked Then
            flgProfileTypeValue = ScanProfile.ScanProfileTypeEnum.spTypeSelectedComputerList
        ElseIf optProfileType.Item(OPTION_WINDOWS_VERSIONS_INDEX).Checked Then
            If chkSelectDomains.CheckState = System.Windows.Forms.CheckState.Checked Then
                flgProfileTypeValue = ScanProfile.ScanProfileTypeEnum.spTypeGenericOSFilterWithDomains
            Else
                flgProfileTypeValue = ScanProfile.ScanProfileTypeEnum.spTypeGenericOSFilterWithoutDomains
            End If
        ElseIf optProfileType.Item(OPTION_IMPORT_IPADDRESSES_INDEX).Checked Then
            flgProfileTypeValue = ScanProfile.ScanProfileTypeEnum.spTypeImportedIPAddressList
        Else
            flgProfileTypeValue = ScanProfile.ScanProfileTypeEnum.spTypeUnknown
        End If

        If ISEmpty(strProfileName) Then
            MsgBox("Profile name cannot be empty.", MsgBoxStyle.Exclamation, "Scan Profile (Computers)")
            txtProfileName.Focus()
            Exit Sub
        End If

        ' Duplicate names are rejected only when creating; in edit mode the name box is read-only
        ' and keeps the stored name.
        If Me.mProfileModeSetting = ScanProfile.ScanProfileCreationDispositionEnum.spDispositionCreateNew Then
            If mobjScanProfile.ScanProfileExists(strProfileName) Then
                MsgBox("A Profile called " & Quotes(strProfileName) & " already exists.", MsgBoxStyle.Exclamation, "Scan Profile (Computers)")
                Exit Sub
            End If
        End If


        ' Freezes redrawing while saving; every path from here reaches LockWindowUpdate(0) in
        ' ExitHandler, errors included through Resume, and the earlier Exit Subs all come before
        ' the lock is taken.
        LockWindowUpdate(Me.Handle.ToInt32)

        Dim blnFormNeedsClosing As Boolean = False

        If IsValidInput(strProfileName, flgProfileTypeValue) Then
            Cursor.Current = Cursors.WaitCursor
            If PrepareProfileData(flgProfileTypeValue, varProfileData, varOSTypeProfileDomainList) Then
                blnResult = mobjScanProfile.CreateProfile(strProfileName, flgProfileTypeValue, Me.mProfileModeSetting, varProfileData, varOSTypeProfileDomainList, mobjHostInfoManager)
                If blnResult Then
                    If Me.mProfileModeSetting = ScanProfile.ScanProfileCreationDispositionEnum.spDispositionCreateNew Then
                        strErrorMessage = "Profile created successfully."
                    ElseIf Me.mProfileModeSetting = ScanProfile.ScanProfileCreationDispositionEnum.spDispositionEditExisting Then
                        strErrorMessage = Quotes(strProfileName) & " has been updated."
                    End If

                    ' For the Windows-version types varProfileData holds the summed version value,
                    ' which ApplyProfileInfo receives; for other types OS_Filter stays 0.
                    If flgProfileTypeValue = ScanProfile.ScanProfileTypeEnum.spTypeGenericOSFilterWithDomains Or flgProfileTypeValue = ScanProfile.ScanProfileTypeEnum.spTypeGenericOSFilterWithoutDomains Then
                        OS_Filter = varProfileData
                    End If

                    Cursor.Current = Cursors.Default

                    MsgBox(strErrorMessage, MsgBoxStyle.Information, "Scan Profile (Computers)")
                    mobjScanProfile.DialogResult = ScanProfile.ScanProfileDialogResultEnum.spDialogResultApply
                    mobjScanProfile.ApplyProfileInfo(strProfileName, flgProfileTypeValue, True, OS_Filter)
                    blnFormNeedsClosing = True
                End If
            End If
        End If

ExitHandler:

        ' Drops the packed arrays before leaving; this block runs on success, on validation
        ' failure and after errors.
        If flgProfileTypeValue = ScanProfile.ScanProfileTypeEnum.spTypeSelectedComputerList Then
            If Not IsNothing(varProfileData) Then
                varProfileData = Nothing
            End If
        End If

        If flgProfileTypeValue = ScanProfile.ScanProfileTypeEnum.spTypeGenericOSFilterWithDomains Then
            If Not IsNothing(varOSTypeProfileDomainList) Then
                varOSTypeProfileDomainList = Nothing
            End If
        End If

        ' The host manager is emptied and released only after a successful CreateProfile, so a
        ' failed save keeps the imported entries and the user can retry without importing again.
        If blnResult Then
            If Not mobjHostInfoManager Is Nothing Then
                Call mobjHostInfoManager.RemoveAll()
                mobjHostInfoManager = Nothing
            End If
        End If

        Cursor.Current = Cursors.Default
        LockWindowUpdate(0)

        ' The form is closed only after the redraw lock has been released.
        If blnFormNeedsClosing Then
            Me.Close()
        End If
        Exit Sub

ErrHandler:
        ' The error is captured before logging and showing it, then Resume goes through the
        ' cleanup path so the lock and cursor are restored.
        Dim lngErrNumber As Integer = Err.Number
        Dim strErrDescription As String = Err.Description

        If Not ISEmpty(mstrErrorLogFileName) Then
            Call WriteToLogFile(mstrErrorLogFileName, lngErrNumber, strErrDescription, MODULE_NAME, "cmdOK_Click", Nothing)
        End If

        Cursor.Current = Cursors.Default

        MsgBox("The following error occurred saving the profile:" & vbNewLine & strErrDescription, MsgBoxStyle.Exclamation, "Scan Profile (Computers)")
        Resume ExitHandler
    End Sub

    ''' <summary>
    ''' Fills lstDomainList with every domain: GetDomainList first stores the domains in Hosts.lst,
    ''' then tblDomains is read forward-only and read-only into the list. Returns True only when the
    ''' recordset opened and was read to its end.
    ''' </summary>
    Private Function LoadAllDomains() As Boolean
        Dim varConnection As Object
        Dim varRecordSet As Object

        LoadAllDomains = False    'Initialize to Failure

        On Error GoTo ErrHandler
        varConnection = vbNullString
        varRecordSet = vbNullString


        lstDomainList.Items.Clear()

        'Load List of domains
        If mobjUtil.GetDomainList(CurrentPath("Hosts.lst")) Then
            Cursor.Current = Cursors.WaitCursor
            'Connect the database
            If mobjUtil.OpenConnection(varConnection, CurrentPath("Hosts.lst")) Then
                'Open record set
                If mobjUtil.OpenRecordSet(varRecordSet, "SELECT [Domain Name] FROM [tblDomains]", varConnection, mVariables.CursorTypeEnum.adOpenForwardOnly, mVariables.LockTypeEnum.adLockReadOnly, mVariables.CursorLocationEnum.adUseServer) Then
                    Do While Not varRecordSet.EOF
                        Call lstDomainList.Items.Add(varRecordSet("Domain Name").Value)
                        Call varRecordSet.MoveNext()
                    Loop
                    LoadAllDomains = True
                End If
            End If
        End If

' Cleanup runs on success and on errors; an empty list, whatever the cause, triggers the warning,
' otherwise the first domain is selected.
ExitHandler:
        If Not varRecordSet Is Nothing Then Call mobjUtil.CloseRecordset(varRecordSet, True)
        If Not varConnection Is Nothing Then Call mobjUtil.CloseConnection(varConnection)
        If lstDomainList.Items.Count > 0 Then
            lstDomainList.SelectedIndex = 0
        Else
            MsgBox("No domains were found.", MsgBoxStyle.Exclamation, "Scan Profile (Computers)")
        End If
        Cursor.Current = Cursors.Default
        Exit Function

ErrHandler:
        If Not ISEmpty(mstrErrorLogFileName) Then
            WriteToLogFile(mstrErrorLogFileName, Err.Number, Err.Description, MODULE_NAME, "LoadAllDomains", Nothing)
        End If
        Resume ExitHandler
    End Function

    ''' <summary>
    ''' Opens the imported-items viewer modally for the active import type, handing it the current
    ''' host manager so it shows the entries from the last import or database load; the data source
    ''' is passed as unspecified.
    ''' </summary>
    Private Sub cmdVerifyImportedList_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdVerifyImportedList.Click
        Dim indButton As Short = cmdVerifyImportedList.GetIndex(eventSender)
        Dim frmViewItems As frmViewImportedItems

        Dim profileTypeValue As ScanProfile.ScanProfileTypeEnum
        Dim import_Source As mVariables.ImportDataSourceEnum
        Dim errMessage As String
        Const APP_NAME As String = "Scan Profile (Computers)"

        errMessage = ""

        If optProfileType.Item(OPTION_IMPORT_IPADDRESSES_INDEX).Checked = True Then
            profileTypeValue = ScanProfile.ScanProfileTypeEnum.spTypeImportedIPAddressList
        ElseIf optProfileType.Item(OPTION_IMPORT_COMPUTERS_INDEX).Checked = True Then
            profileTypeValue = ScanProfile.ScanProfileTypeEnum.spTypeImportedComputerList
        End If

        import_Source = mVariables.ImportDataSourceEnum.ImportDataSourceUnspecified

        frmViewItems = New frmViewImportedItems()
        frmViewItems.SetInfo(mstrAppPath, mstrErrorLogFileName, Trim(txtProfileName.Text), profileTypeValue, import_Source, errMessage, mobjScanProfile, mobjHostInfoManager)
        Call frmViewItems.ShowDialog()

        frmViewItems = Nothing
    End Sub

    ''' <summary>
    ''' Activated fires each time the form regains focus, so the setup is guarded to run once. In
    ''' edit mode it reads the stored type and data, fills the controls through LoadProfileDetails
    ''' and, for imported types, reloads the entries into the host manager; in create mode it checks
    ''' the select-computers option, which shows its frame through optProfileType_CheckedChanged.
    ''' </summary>
    Private Sub frmScanProfile_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
        Dim lngProfileTypeSetting As ScanProfile.ScanProfileTypeEnum
        Dim strProfileDetailsKey As String
        Dim varProfileData, varProfileDomainList As Object
        Dim blnCtrlsNeedToBeCleared, blnResult, blnStatus, blnArrayNeedsDeleting, blnArrayNeedsDeleting2 As Boolean

        varProfileData = vbNullString
        varProfileDomainList = vbNullString
        strProfileDetailsKey = ""

        If Not mblnFormActivated Then
            mblnFormActivated = True
            Me.Refresh()
            Cursor.Current = Cursors.WaitCursor

            LockWindowUpdate(Me.Handle.ToInt32)

            ' A failure at either step shows the same message and leaves the controls as they are.
            If Me.mProfileModeSetting = ScanProfile.ScanProfileCreationDispositionEnum.spDispositionEditExisting Then
                If mobjScanProfile.GetProfileSettings(Me.mstrScanProfileName, lngProfileTypeSetting, varProfileData, varProfileDomainList) Then
                    If LoadProfileDetails(Me.mstrScanProfileName, lngProfileTypeSetting, varProfileData, varProfileDomainList) Then
                        If lngProfileTypeSetting = ScanProfile.ScanProfileTypeEnum.spTypeImportedComputerList Or lngProfileTypeSetting = ScanProfile.ScanProfileTypeEnum.spTypeImportedIPAddressList Then
                            blnResult = LoadImportedEntriesFromDB()
                            If blnResult Then
                                EnableButtons()
                            Else
                                MsgBox("Unable to load imported list.", MsgBoxStyle.Exclamation, "Scan Profile (Computers)")
                            End If
                        End If
                    Else
                        MsgBox("Unable to load Profile Details.", MsgBoxStyle.Exclamation, "Scan Profile (Computers)")
                    End If
                Else
                    MsgBox("Unable to load Profile Details.", MsgBoxStyle.Exclamation, "Scan Profile (Computers)")
                End If
            Else
                optProfileType(OPTION_SELECT_COMPUTERS_INDEX).Checked = True
            End If
            Cursor.Current = Cursors.Default
            LockWindowUpdate(0)
        End If

        ' Releases the arrays returned by GetProfileSettings for the list-based types.
        If lngProfileTypeSetting = ScanProfile.ScanProfileTypeEnum.spTypeSelectedComputerList Then
            If Not IsNothing(varProfileData) Then
                varProfileData = Nothing
            End If
        End If

        If lngProfileTypeSetting = ScanProfile.ScanProfileTypeEnum.spTypeGenericOSFilterWithDomains Then
            If Not IsNothing(varProfileDomainList) Then
                varProfileDomainList = Nothing
            End If
        End If
    End Sub

    ''' <summary>
    ''' Resets the dialog before it is shown: labels, disabled Import and Verify buttons, empty
    ''' lists, all criteria frames hidden (the first Activated shows one), a Utility object built
    ''' from the caller-set properties, and a title and name box that follow the create or edit
    ''' mode.
    ''' </summary>
    Private Sub frmScanProfile_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim strBanner As String
        Dim lngIndex As Short
        Dim lngMaxIndex As Short
        Dim strInstallDir As String

        lblBanner.Text = BANNER
        lblComputerNote.Text = NOTE_COMPUTER_ENTRY
        lblIPAddrNote.Text = NOTE_IPADDRESS_ENTRY

        lblIPAddrListSample.Font = VB6.FontChangeUnderline(lblIPAddrListSample.Font, True)
        lblIPAddrListSample.ForeColor = System.Drawing.Color.Blue
        lblComputerListSample.Font = VB6.FontChangeUnderline(lblComputerListSample.Font, True)
        lblComputerListSample.ForeColor = System.Drawing.Color.Blue
        For lngIndex = 0 To cmdImportEntries.Count - 1
            cmdImportEntries.Item(lngIndex).Enabled = False
        Next
        For lngIndex = 0 To cmdVerifyImportedList.Count - 1
            cmdVerifyImportedList.Item(lngIndex).Enabled = False
        Next

        Me.Text = "Scan Profile (Computers)"
        Me.mblnFormActivated = False
        Me.txtComputerListFileName.ReadOnly = True

        txtComputer.Text = vbNullString
        lstDomainList.Items.Clear()
        lstComputers.Items.Clear()

        For lngIndex = 0 To fraProfileCriteria.Count - 1
            fraProfileCriteria.Item(lngIndex).Visible = False
        Next lngIndex

        ' Reads AppPath, ErrorLogFileName and the profile object, so the caller must set them
        ' before the form loads.
        mobjUtil = New Utility With {.AppPath = Me.AppPath, .ErrorLogFileName = Me.ErrorLogFileName, .ProfileObject = mobjScanProfile}

        If Me.mProfileModeSetting = ScanProfile.ScanProfileCreationDispositionEnum.spDispositionEditExisting Then
            Me.Text = "Scan Profile - " & Me.mstrScanProfileName
            Me.txtProfileName.ReadOnly = True
        ElseIf Me.mProfileModeSetting = ScanProfile.ScanProfileCreationDispositionEnum.spDispositionCreateNew Then
            Me.txtProfileName.ReadOnly = False
        End If

        ' The version list must exist before Activated, because LoadOSVersions re-checks its items
        ' for an edited profile.
        Call LoadWindowsVersions()

        ' Called directly so the domain list's enabled state matches the check box from the start.
        chkSelectDomains_CheckStateChanged(chkSelectDomains, New System.EventArgs()) 'sets lstDomainList.Enabled

        cmdAdd.Enabled = False
        If lstComputers.Items.Count = 0 Then
            cmdRemove.Enabled = False
        Else
            cmdRemove.Enabled = True
        End If
        ' Empties the server and domain tables in Hosts.lst each time the dialog opens, so the
        ' record counts in cmdAdd_Click start at zero and the tables are refilled on first use.
        mobjUtil.DeleteRecords("tblServers", CurrentPath("Hosts.lst"), "")
        mobjUtil.DeleteRecords("tblDomains", CurrentPath("Hosts.lst"), "")

    End Sub

    ''' <summary>
    ''' Releases the utility object and any imported entries on close; the profile object belongs to
    ''' the caller and is left alone.
    ''' </summary>
    Private Sub frmScanProfile_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        mobjUtil = Nothing
        mobjHostInfoManager = Nothing
    End Sub
	
    ''' <summary>
    ''' Shows a sample computer-list file near the clickable label. The position is computed in
    ''' twips (form top plus client height minus frame height plus label top minus label height, and
    ''' a 30-twip shift to the right) and converted back to pixels.
    ''' </summary>
    Private Sub lblComputerListSample_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblComputerListSample.Click
        Dim frmSample As frmSampleScreen

        frmSample = New frmSampleScreen
        frmSample.SetInfo(ScanProfile.ScanProfileTypeEnum.spTypeImportedComputerList)
        frmSample.Top = CInt(VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(Me.Top) + ((VB6.PixelsToTwipsY(Me.ClientRectangle.Height) - VB6.PixelsToTwipsY(fraProfileCriteria(2).Height)) + (VB6.PixelsToTwipsY(lblComputerListSample.Top) - VB6.PixelsToTwipsY(lblComputerListSample.Height)))))
        frmSample.Left = CInt(VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(Me.Left) + VB6.PixelsToTwipsX(fraProfileCriteria(2).Left) + VB6.PixelsToTwipsX(lblComputerListSample.Left) + 30))
        frmSample.ShowDialog()
        frmSample = Nothing

    End Sub
	
    ''' <summary>
    ''' Same placement as the computer-list sample, but computed directly in pixels from frame 3
    ''' with a 2-pixel shift.
    ''' </summary>
    Private Sub lblIPAddrListSample_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblIPAddrListSample.Click
        Dim frmSample As frmSampleScreen

        frmSample = New frmSampleScreen
        frmSample.SetInfo(ScanProfile.ScanProfileTypeEnum.spTypeImportedIPAddressList)
        frmSample.Top = Me.Top + Me.ClientRectangle.Height - fraProfileCriteria(3).Height + lblIPAddrListSample.Top - lblIPAddrListSample.Height
        frmSample.Left = Me.Left + fraProfileCriteria(3).Left + lblIPAddrListSample.Left + 2
        frmSample.ShowDialog()
        frmSample = Nothing

    End Sub

    ''' <summary>
    ''' Radio buttons raise CheckedChanged when checked and when unchecked, so only the newly
    ''' checked one acts: every frame is hidden, then the frame with the same index is shown and
    ''' brought to the front. Index 1 (Windows versions) loads the domains while the list is still
    ''' empty.
    ''' </summary>
    Private Sub optProfileType_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optProfileType.CheckedChanged
        'Makes corresponding frame visible
        Dim indControl, indIndex As Short
        If eventSender.Checked Then
            indIndex = optProfileType.GetIndex(eventSender)
            For indControl = 0 To fraProfileCriteria.Count - 1
                fraProfileCriteria.Item(indControl).Visible = False
            Next
            If indIndex = 1 Then
                If lstDomainList.Items.Count = 0 Then
                    LoadAllDomains()
                End If
            End If
            fraProfileCriteria.Item(indIndex).Visible = True
            fraProfileCriteria.Item(indIndex).BringToFront()
        End If
    End Sub

    ''' <summary>
    ''' Packs the controls into the two ByRef outputs for CreateProfile: a file path for imported
    ''' types, an array of list strings for selected computers, the summed version value for the
    ''' Windows-version types, and an array of checked domain names when domains are chosen. Returns
    ''' False for an empty selected list, for spTypeUnknown or after an error.
    ''' </summary>
    Private Function PrepareProfileData(ByVal profileTypeValue As ScanProfile.ScanProfileTypeEnum, ByRef varProfileData As Object, ByRef varOSTypeProfileDomainList As Object) As Boolean

        On Error GoTo ErrHandler

        'Profile Data will be hold on varProfileData and
        'Domain List for OS Dependent profile will be held on varOSTypeProfileDomainList

        Dim strProfileDetailsKey, strSelectedWinVersions As String
        Dim intListCount As Integer
        Dim lngIndex As Integer
        Dim shtIndex, shtTotalSelectedVersions, shtTotalList As Short
        Dim lngListIndex, lngCheckedListCount As Integer

        Dim blnCreateProfile As Boolean

        blnCreateProfile = False

        If Not IsNothing(varProfileData) Then
            varProfileData = Nothing
        End If

        If Not IsNothing(varOSTypeProfileDomainList) Then
            varOSTypeProfileDomainList = Nothing
        End If

        If profileTypeValue = ScanProfile.ScanProfileTypeEnum.spTypeImportedComputerList Then
            varProfileData = Trim(txtComputerListFileName.Text)
            blnCreateProfile = True
        ElseIf profileTypeValue = ScanProfile.ScanProfileTypeEnum.spTypeSelectedComputerList Then
            intListCount = lstComputers.Items.Count
            If intListCount > 0 Then
                lngListIndex = intListCount - 1
                ReDim varProfileData(lngListIndex)
                For lngIndex = 0 To lngListIndex
                    varProfileData(lngIndex) = VB6.GetItemString(lstComputers, lngIndex)
                Next
                blnCreateProfile = True
            End If

        ElseIf profileTypeValue = ScanProfile.ScanProfileTypeEnum.spTypeGenericOSFilterWithDomains Or profileTypeValue = ScanProfile.ScanProfileTypeEnum.spTypeGenericOSFilterWithoutDomains Then
            ' Each checked version adds its ItemData into a Short, and LoadOSVersions reads the
            ' total back with an And test per item. Example: checked items carrying 1 and 4 give
            ' 5; on reload 5 And 4 = 4 re-checks that item, while 5 And 2 = 0 leaves an item
            ' carrying 2 unchecked. A total above 32767 overflows and goes to ErrHandler.
            intListCount = lstOSVersions.Items.Count
            lngListIndex = intListCount - 1
            shtTotalSelectedVersions = 0
            For lngIndex = 0 To lngListIndex
                If lstOSVersions.GetItemChecked(lngIndex) Then
                    shtTotalSelectedVersions = shtTotalSelectedVersions + VB6.GetItemData(lstOSVersions, lngIndex)
                End If
            Next
            varProfileData = shtTotalSelectedVersions

            If profileTypeValue = ScanProfile.ScanProfileTypeEnum.spTypeGenericOSFilterWithDomains Then
                If (chkSelectDomains.CheckState = CheckState.Checked) Then
                    ' Sized from the checked count, so the array holds exactly the checked names
                    ' in list order; IsValidInput has already required at least one checked
                    ' domain.
                    ReDim varOSTypeProfileDomainList(lstDomainList.CheckedIndices.Count - 1)
                    lngCheckedListCount = 0
                    For lngIndex = 0 To lstDomainList.Items.Count - 1
                        If lstDomainList.GetItemChecked(lngIndex) Then
                            varOSTypeProfileDomainList(lngCheckedListCount) = VB6.GetItemString(lstDomainList, lngIndex)
                            lngCheckedListCount += 1
                        End If
                    Next

                End If
            End If
            blnCreateProfile = True

        ElseIf profileTypeValue = ScanProfile.ScanProfileTypeEnum.spTypeImportedIPAddressList Then
            varProfileData = Trim(txtIPAddressListFileName.Text)
            blnCreateProfile = True
        End If

ExitHandler:
        PrepareProfileData = blnCreateProfile
        Exit Function

ErrHandler:
        blnCreateProfile = False
        If Not ISEmpty(mstrErrorLogFileName) Then
            WriteToLogFile(mstrErrorLogFileName, Err.Number, Err.Description, MODULE_NAME, "PrepareProfileData", Nothing)
        End If
        Resume ExitHandler
    End Function

    ''' <summary>
    ''' Fills the version list with display names and stores each item's version constant as its
    ''' ItemData; the index passed to SetItemData must match the order of the Add calls.
    ''' </summary>
    Private Sub LoadWindowsVersions()

        lstOSVersions.Items.Clear()
        lstOSVersions.Items.Add("Windows Server 2008")
        VB6.SetItemData(lstOSVersions, 0, OS_TYPE_WINDOWS_2008_SERVER)
        lstOSVersions.Items.Add("Windows Vista")
        VB6.SetItemData(lstOSVersions, 1, OS_TYPE_WINDOWS_VISTA)
        lstOSVersions.Items.Add("Windows 2003 Server")
        VB6.SetItemData(lstOSVersions, 2, OS_TYPE_WINDOWS_2003_SERVER)
        lstOSVersions.Items.Add("Windows XP Professional")
        VB6.SetItemData(lstOSVersions, 3, OS_TYPE_WINDOWS_XP_PROFESSIONAL)
        lstOSVersions.Items.Add("Windows 2000 Professional")
        VB6.SetItemData(lstOSVersions, 4, OS_TYPE_WINDOWS_2000_PROFESSIONAL)
        lstOSVersions.Items.Add("Windows 2000 Server")
        VB6.SetItemData(lstOSVersions, 5, OS_TYPE_WINDOWS_2000_SERVER)
        lstOSVersions.Items.Add("Windows NT Workstation")
        VB6.SetItemData(lstOSVersions, 6, OS_TYPE_WINDOWS_NT_WORKSTATION)
        lstOSVersions.Items.Add("Windows NT Server")
        VB6.SetItemData(lstOSVersions, 7, OS_TYPE_WINDOWS_NT_SERVER)
        lstOSVersions.Items.Add("Windows 7 Enterprise")
        VB6.SetItemData(lstOSVersions, 8, OS_TYPE_WINDOWS_7_ENTERPRISE)
        lstOSVersions.Items.Add("Windows Server 2008 R2 Enterprise")
        VB6.SetItemData(lstOSVersions, 9, OS_TYPE_WINDOWS_2008_R2)

    End Sub

    ''' <summary>
    ''' Checks that the chosen type has what it needs, showing a message and moving focus at the
    ''' problem; returns True only when blnStatus ends True.
    ''' </summary>
    Private Function IsValidInput(ByVal strProfileName As String, ByVal profileType As ScanProfile.ScanProfileTypeEnum) As Boolean
        Dim blnResult, blnStatus, item_selected As Boolean
        Dim intIndex, intListCount As Short
        Dim lngTotalCount, lngErrorCount As Integer

        blnResult = False
        blnStatus = False
        item_selected = False

        If profileType = ScanProfile.ScanProfileTypeEnum.spTypeUnknown Then
            MsgBox("Select a profile type.", MsgBoxStyle.Exclamation, "Scan Profile (Computers)")
            Me.optProfileType.Item(OPTION_SELECT_COMPUTERS_INDEX).Focus()

        ElseIf profileType = ScanProfile.ScanProfileTypeEnum.spTypeImportedComputerList Then
            ' For imported types a file must be named and imported; with no host manager the
            ' status stays False.
            If ISEmpty(Trim(txtComputerListFileName.Text)) Then
                MsgBox("Specify file name to import computer list.", MsgBoxStyle.Exclamation, "Scan Profile (Computers)")
                cmdBrowseFile.Item(INDEX_BROWSE_COMPUTER_LIST_FILE).Focus()
            Else
                If mobjHostInfoManager Is Nothing Then
                    MsgBox("Click 'Import' to import computer list from the selected file.", MsgBoxStyle.Exclamation, "Scan Profile (Computers)")
                    If cmdImportEntries.Item(INDEX_BROWSE_COMPUTER_LIST_FILE).Enabled Then cmdImportEntries.Item(INDEX_BROWSE_COMPUTER_LIST_FILE).Focus()
                End If
            End If

            ' The import must yield at least one entry that is not an error. Example: 5 entries
            ' with 5 errors is rejected, 5 entries with 2 errors passes.
            If Not mobjHostInfoManager Is Nothing Then
                lngTotalCount = mobjHostInfoManager.TotalItemsCount
                lngErrorCount = mobjHostInfoManager.ErrorItemsCount
                If lngTotalCount > 0 And (lngTotalCount - lngErrorCount > 0) Then
                    blnStatus = True
                Else
                    MsgBox("No valid computer name entries found. The profile cannot be saved.", MsgBoxStyle.Exclamation, "Scan Profile (Computers)")
                End If
            End If

        ElseIf profileType = ScanProfile.ScanProfileTypeEnum.spTypeSelectedComputerList Then
            If lstComputers.Items.Count = 0 Then
                MsgBox("Select a computer.", MsgBoxStyle.Exclamation, "Scan Profile (Computers)")
                Me.txtComputer.Focus()
            Else
                blnStatus = True
            End If

        ElseIf profileType = ScanProfile.ScanProfileTypeEnum.spTypeGenericOSFilterWithDomains Or profileType = ScanProfile.ScanProfileTypeEnum.spTypeGenericOSFilterWithoutDomains Then
            intListCount = lstOSVersions.Items.Count - 1
            For intIndex = 0 To intListCount
                If lstOSVersions.GetItemChecked(intIndex) Then
                    item_selected = True
                    blnStatus = True
                End If
            Next

            If Not item_selected Then
                MsgBox("Select a Windows version.", MsgBoxStyle.Exclamation, "Scan Profile (Computers)")
                lstOSVersions.Focus()
            End If

            ' With domains, the domain check replaces the version result, so both a version and a
            ' domain must be checked.
            If profileType = ScanProfile.ScanProfileTypeEnum.spTypeGenericOSFilterWithDomains Then 'if option is select specific domain
                If item_selected Then ' Only if any Windows version is selected
                    item_selected = False
                    blnStatus = False
                    intListCount = lstDomainList.Items.Count - 1
                    For intIndex = 0 To intListCount
                        If lstDomainList.GetItemChecked(intIndex) Then
                            item_selected = True
                            blnStatus = True
                        End If
                    Next
                    If Not item_selected Then
                        MsgBox("Select a domain.", MsgBoxStyle.Exclamation, "Scan Profile (Computers)")
                        lstDomainList.Focus()
                    End If
                End If
            End If

        ElseIf profileType = ScanProfile.ScanProfileTypeEnum.spTypeImportedIPAddressList Then
            If ISEmpty(Trim(txtIPAddressListFileName.Text)) Then
                MsgBox("Specify file name to import IP addresses.", MsgBoxStyle.Exclamation, "Scan Profile (Computers)")
                cmdBrowseFile.Item(INDEX_BROWSE_IPADDRESS_LIST_FILE).Focus()
            Else
                If mobjHostInfoManager Is Nothing Then
                    MsgBox("Click 'Import' to import list of IP addresses from the selected file.", MsgBoxStyle.Exclamation, "Scan Profile (Computers)")
                    If cmdImportEntries.Item(INDEX_BROWSE_IPADDRESS_LIST_FILE).Enabled Then cmdImportEntries.Item(INDEX_BROWSE_IPADDRESS_LIST_FILE).Focus()
                End If
            End If
            If Not mobjHostInfoManager Is Nothing Then
                lngTotalCount = mobjHostInfoManager.TotalItemsCount
                lngErrorCount = mobjHostInfoManager.ErrorItemsCount
                If lngTotalCount > 0 And (lngTotalCount - lngErrorCount > 0) Then
                    blnStatus = True
                Else
                    MsgBox("No valid IP address entries found. The profile cannot be saved.", MsgBoxStyle.Exclamation, "Scan Profile (Computers)")
                End If
            End If
        End If
        blnResult = blnStatus
        IsValidInput = blnResult

    End Function

    ''' <summary>
    ''' Returns True when the file opens for input and is not already at its end, so an empty or
    ''' unopenable file counts as invalid.
    ''' </summary>
    Private Function IsValidFile(ByVal strFileName As String) As Boolean
        Dim shtFileHandle As Short
        On Error GoTo ErrHandler

        IsValidFile = False
        If Not IsNothing(Trim(strFileName)) Then
            shtFileHandle = FreeFile()
            FileOpen(shtFileHandle, strFileName, OpenMode.Input)
            If Not EOF(shtFileHandle) Then
                IsValidFile = True
            End If
        End If

ExitHandler:
        ' Closes the file whenever a handle number was obtained from FreeFile.
        If shtFileHandle Then
            FileClose(shtFileHandle)
        End If
        Exit Function

ErrHandler:
        If Not ISEmpty(mstrErrorLogFileName) Then
            Call WriteToLogFile(mstrErrorLogFileName, Err.Number, Err.Description, MODULE_NAME, "IsValidFile", Nothing)
        End If
        IsValidFile = False
        Resume ExitHandler

    End Function
    ''' <summary>
    ''' Adds a typed Domain\Computer name to the selected list. The text is upper-cased and checked
    ''' for format and duplicates and, when Flags bit 1 is set, by ping and against the domain and
    ''' server tables in Hosts.lst before it is added.
    ''' </summary>
    Private Sub cmdAdd_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAdd.Click
        Dim blnResult, blnIsOnline, blnStatus As Boolean
        Dim lngStatus, lngTotalRecordsInTable, lngIndex As Integer
        Dim varErrorInfo As Object
        Dim strComputer, strDomainName, strHostName, strWhereClause, strSysMsg As String

        On Error GoTo ErrHandler

        strSysMsg = ""
        varErrorInfo = vbNullString

        ' The text is selected first, so after any rejection the user can type straight over it.
        txtComputer.SelectionStart = 0
        txtComputer.SelectionLength = Len(txtComputer.Text)

        strComputer = UCase(Trim(txtComputer.Text))

        If Not IsValidHostName(strComputer) Then
            strSysMsg = "Enter a valid computer name in Domain\Computer format."
            MsgBox(strSysMsg, MsgBoxStyle.Exclamation, "Scan Profile (Computers)")
            If txtComputer.Enabled Then txtComputer.Focus()
            Exit Sub
        End If

        If IsItemExists(lstComputers, strComputer, lngIndex) Then
            strSysMsg = Quotes(strComputer) & " already added to the computer list"
            MsgBox(strSysMsg, MsgBoxStyle.Exclamation, "Scan Profile (Computers)")
            If txtComputer.Enabled Then txtComputer.Focus()
            Exit Sub
        End If

        ' Splits at the first backslash: "CORP\PC01" gives domain "CORP" and host "PC01".
        strDomainName = Mid(strComputer, 1, InStr(strComputer, "\") - 1)
        strHostName = Mid(strComputer, InStr(strComputer, "\") + 1)

        If (mlngFlags And 1) = 1 Then
            Cursor.Current = Cursors.WaitCursor
            ' A False return means the ping query itself failed; its error is logged and the
            ' checks go on. A True return with a status above 0 stops the add as host not found.
            blnIsOnline = IsHostAvailable(strHostName, lngStatus, varErrorInfo)
            If Not blnIsOnline Then
                If Not IsNothing(varErrorInfo) Then
                    If Not ISEmpty(mstrErrorLogFileName) Then
                        WriteToLogFile(mstrErrorLogFileName, varErrorInfo(0), varErrorInfo(1), MODULE_NAME, "cmdAdd_Click", "Ping: " & strHostName)
                    End If
                End If
            Else
                If lngStatus > 0 Then
                    strSysMsg = "The specified host was not found."
                    If Not ISEmpty(mstrErrorLogFileName) Then
                        WriteToLogFile(mstrErrorLogFileName, -1, strSysMsg, MODULE_NAME, "cmdAdd_Click", Nothing)
                    End If
                    MsgBox(strSysMsg, MsgBoxStyle.Exclamation, "Scan Profile (Computers)")
                    If txtComputer.Enabled Then txtComputer.Focus()
                    Cursor.Current = Cursors.Default
                    Exit Sub
                End If
            End If
            ' Hosts.lst works as a cache: domains are fetched only when tbldomains is empty, and
            ' servers for this domain only when tblServers holds none for it; Load empties both
            ' tables, so the first add after opening fills them.
            strWhereClause = "[Domain Name]=" & Quotes(strDomainName)
            lngTotalRecordsInTable = mobjUtil.GetRecordCount("tbldomains", CurrentPath("Hosts.lst"), "")
            If lngTotalRecordsInTable = 0 Then
                blnResult = mobjUtil.GetDomainList(CurrentPath("Hosts.lst"))
            End If
            lngTotalRecordsInTable = mobjUtil.GetRecordCount("tbldomains", CurrentPath("Hosts.lst"), strWhereClause)
            If lngTotalRecordsInTable = 0 Then
                MsgBox("The domain " & Quotes(strDomainName) & " was not found.", MsgBoxStyle.Exclamation, "Scan Profile (Computers)")
                If txtComputer.Enabled Then txtComputer.Focus()
                Cursor.Current = Cursors.Default
                Exit Sub
            End If
            lngTotalRecordsInTable = mobjUtil.GetRecordCount("tblServers", CurrentPath("Hosts.lst"), strWhereClause)
            If lngTotalRecordsInTable = 0 Then
                blnResult = mobjUtil.GetComputerList(CurrentPath("Hosts.lst"), strDomainName)
            End If

            ' Membership is decided by IsDomainMember against the server table; without Flags bit
            ' 1 any well-formed name not already listed is accepted.
            blnResult = mobjUtil.IsDomainMember(CurrentPath("Hosts.lst"), strDomainName, strHostName)
        Else
            blnResult = True
        End If

        If blnResult Then
            lstComputers.Items.Add((strComputer))
            txtComputer.Text = ""
        Else
            MsgBox("The specified host was not found in the " & Quotes(strDomainName) & " domain.", MsgBoxStyle.Exclamation, "Scan Profile (Computers)")
        End If
        If txtComputer.Enabled Then txtComputer.Focus()
        ' Moves the selection to the last item whether or not a name was added.
        lstComputers.SelectedIndex = lstComputers.Items.Count - 1

        If lstComputers.Items.Count > 0 Then
            cmdRemove.Enabled = True
        Else
            cmdRemove.Enabled = False
        End If

ExitHandler:
        If Not IsNothing(varErrorInfo) Then
            varErrorInfo = Nothing
        End If
        Cursor.Current = Cursors.Default
        Exit Sub

ErrHandler:
        If Not ISEmpty(mstrErrorLogFileName) Then
            Call WriteToLogFile(mstrErrorLogFileName, Err.Number, Err.Description, MODULE_NAME, "cmdAdd_Click", Nothing)
        End If
        Resume ExitHandler

    End Sub

    ''' <summary>
    ''' Opens the browse dialog and passes it lstComputers itself as SourceComputerListBox;
    ''' afterwards Remove is enabled from the list's count.
    ''' </summary>
    Private Sub cmdAddFrom_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAddFrom.Click
        Dim frmBrowse As frmBrowseComputers

        frmBrowse = New frmBrowseComputers
        frmBrowse.AppPath = Me.AppPath
        frmBrowse.ProfileName = Me.mstrScanProfileName
        frmBrowse.SourceComputerListBox = lstComputers
        frmBrowse.ErrorLogFileName = Me.mstrErrorLogFileName
        frmBrowse.ProfileObject = Me.mobjScanProfile
        frmBrowse.ShowDialog()
        frmBrowse = Nothing
        txtComputer.Focus()
        If lstComputers.Items.Count > 0 Then
            cmdRemove.Enabled = True
        Else
            cmdRemove.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Removes the selected computer and selects the item now at that position, or the new last
    ''' item when the last was removed. Example: removing index 2 of 3 items leaves 2 and selects
    ''' index 1.
    ''' </summary>
    Private Sub cmdRemove_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRemove.Click
        Dim intIndex As Short

        If lstComputers.SelectedIndex <> -1 Then
            intIndex = lstComputers.SelectedIndex
            Call lstComputers.Items.RemoveAt(intIndex)
            If lstComputers.Items.Count = 0 Then
                cmdRemove.Enabled = False
            Else
                If intIndex > (lstComputers.Items.Count - 1) Then
                    intIndex = lstComputers.Items.Count - 1
                End If
                lstComputers.SelectedIndex = intIndex
                lstComputers.SetSelected(intIndex, True)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Add is enabled only while the box holds non-blank text.
    ''' </summary>
    Private Sub txtComputer_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtComputer.TextChanged
        If Len(Trim(txtComputer.Text)) > 0 Then
            cmdAdd.Enabled = True
        Else
            cmdAdd.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Upper-cases each typed character, so "corp" arrives as "CORP"; a null character is
    ''' swallowed.
    ''' </summary>
    Private Sub txtComputer_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtComputer.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        KeyAscii = Asc(UCase(Chr(KeyAscii)))
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Case-insensitive linear search that returns True with the first matching index, or False
    ''' with lngIndex -1.
    ''' </summary>
    Private Function IsItemExists(ByRef objListBox As ListBox, ByVal strComputer As String, ByRef lngIndex As Integer) As Boolean
        Dim indControl As Short
        lngIndex = -1
        IsItemExists = False
        For indControl = 0 To objListBox.Items.Count - 1
            If UCase(VB6.GetItemString(objListBox, indControl)) = UCase(strComputer) Then
                lngIndex = indControl
                IsItemExists = True
                Exit For
            End If
        Next indControl
    End Function
    ''' <summary>
    ''' Turns any non-zero key code into 0, blocking every key passed to it.
    ''' </summary>
    Private Sub txtFileName_KeyPress(ByRef KeyAscii As Short)
        If KeyAscii Then
            KeyAscii = 0
        End If

    End Sub
    ''' <summary>
    ''' Limits profile names to letters, digits, backspace, space, parentheses, square brackets,
    ''' underscore and hyphen. Codes from "0" to "z" pass except the gaps 58-64 and 91-96, the
    ''' listed symbols are let through before the range test, and anything else becomes 0 and is
    ''' swallowed. Example: "@" (64) is rejected, "_" (95) kept.
    ''' </summary>
    Private Sub txtProfileName_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtProfileName.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii <> BACK_SPACE_KEY And KeyAscii <> SPACE_BAR_KEY And KeyAscii <> OPEN_BRACKET_KEY And KeyAscii <> CLOSE_BRACKET_KEY And KeyAscii <> OPEN_SQUARE_BRACKET And KeyAscii <> CLOSE_SQUARE_BRACKET And KeyAscii <> UNDER_SCORE_KEY And KeyAscii <> HYPHEN_KEY Then
            If KeyAscii >= Asc("0") And KeyAscii <= Asc("z") Then
                If KeyAscii > Asc("9") And KeyAscii < Asc("A") Then
                    KeyAscii = 0
                End If
                If KeyAscii > Asc("Z") And KeyAscii < Asc("a") Then
                    KeyAscii = 0
                End If
            Else
                KeyAscii = 0
            End If
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Pings the host through the WMI Win32_PingStatus class and returns its StatusCode in
    ''' lngStatusCode. True means a status was obtained, whatever its value, and the caller treats a
    ''' status above 0 as host not found; with no result rows the code stays -1 and the function
    ''' returns False.
    ''' </summary>
    Private Function IsHostAvailable(ByVal strTargetHostName As String, ByRef lngStatusCode As Integer, ByRef varErrorInfo As Object) As Boolean
        Dim colList, objList, objItem As Object
        Dim lngErrNumber As Integer
        Dim strErrDescription As String

        'Initialize
        On Error GoTo ErrHandler
        lngStatusCode = -1

        If WMIOpenObjectEx(vbNullString, "root\cimv2", vbNullString, vbNullString, objList, varErrorInfo) Then
            colList = objList.ExecQuery("SELECT * FROM Win32_PingStatus WHERE Address = " & Quotes(strTargetHostName))
            ' With several rows the status of the last one wins.
            For Each objItem In colList
                If Not IsDBNull(objItem.StatusCode) Then
                    lngStatusCode = objItem.StatusCode
                Else
                    lngStatusCode = 11003 'Invalid Host not found code.
                End If
            Next

            If lngStatusCode >= 0 Then
                IsHostAvailable = True
            End If
        End If

ExitHandler:
        objList = Nothing
        colList = Nothing
        Exit Function

ErrHandler:
        lngErrNumber = Err.Number
        strErrDescription = Err.Description
        If Not ISEmpty(mstrErrorLogFileName) Then
            Call WriteToLogFile(mstrErrorLogFileName, lngErrNumber, strErrDescription, MODULE_NAME, "IsHostAvailable", Nothing)
        End If
        ' On error the caller gets a two-element array of error number and description, which
        ' cmdAdd_Click writes to the log.
        varErrorInfo = New Object(1) {}
        varErrorInfo(0) = lngErrNumber
        varErrorInfo(1) = strErrDescription
        IsHostAvailable = False
        Resume ExitHandler
    End Function
    ''' <summary>
    ''' Joins the base folder and a file name, adding a backslash only when the base lacks one:
    ''' "D:\Data" and "Hosts.lst" give "D:\Data\Hosts.lst", and "D:\Data\" is not doubled.
    ''' </summary>
    Private Function CurrentPath(ByRef strFileName As String) As String
        Dim AppPath As String

        AppPath = Me.AppPath

        If IsNothing(Trim(AppPath)) Then
            CurrentPath = RetrieveDataFromInstallState("ProgramData") & IIf(Strings.Right(RetrieveDataFromInstallState("ProgramData"), 1) <> "\", "\", "") & strFileName
        Else
            CurrentPath = AppPath & IIf(Strings.Right(AppPath, 1) <> "\", "\", "") & strFileName
        End If
    End Function
    ''' <summary>
    ''' Puts a stored profile into the controls. Checking an option raises
    ''' optProfileType_CheckedChanged, which shows its frame and, for Windows versions, loads the
    ''' domains, so the option is checked before versions and domains are re-checked. Afterwards the
    ''' name box and every unchecked option are disabled, so the profile type cannot change while
    ''' editing.
    ''' </summary>
    Private Function LoadProfileDetails(ByVal strProfileName As Object, ByVal profileTypeValue As ScanProfile.ScanProfileTypeEnum, ByRef varProfileData As Object, ByRef varDomainList As Object) As Boolean
        On Error GoTo ErrHandler

        LoadProfileDetails = False 'Initialize to Failure

        txtProfileName.Text = strProfileName

        If profileTypeValue = ScanProfile.ScanProfileTypeEnum.spTypeImportedComputerList Then
            optProfileType.Item(OPTION_IMPORT_COMPUTERS_INDEX).Checked = True
            Call LoadExternalDataSource(varProfileData, profileTypeValue)
            EnableButtons()
            LoadProfileDetails = True

        ElseIf profileTypeValue = ScanProfile.ScanProfileTypeEnum.spTypeSelectedComputerList Then
            optProfileType.Item(OPTION_SELECT_COMPUTERS_INDEX).Checked = True
            Call LoadBrowsedComputersList(varProfileData)
            LoadProfileDetails = True

        ElseIf profileTypeValue = ScanProfile.ScanProfileTypeEnum.spTypeGenericOSFilterWithoutDomains Or profileTypeValue = ScanProfile.ScanProfileTypeEnum.spTypeGenericOSFilterWithDomains Then
            optProfileType.Item(OPTION_WINDOWS_VERSIONS_INDEX).Checked = True 'Note:- This will call optProfileType_CheckedChanged() event
            ' Disabling the box keeps the stored with- or without-domains choice.
            Me.chkSelectDomains.Enabled = False
            Call LoadOSVersions(varProfileData)

            If profileTypeValue = ScanProfile.ScanProfileTypeEnum.spTypeGenericOSFilterWithDomains Then
                Call LoadDomainList(varDomainList) 'Loads domain list for OS Dependent Scan Type
                chkSelectDomains.CheckState = CheckState.Checked
            End If
            LoadProfileDetails = True

        ElseIf profileTypeValue = ScanProfile.ScanProfileTypeEnum.spTypeImportedIPAddressList Then
            optProfileType.Item(OPTION_IMPORT_IPADDRESSES_INDEX).Checked = True 'Note:- This will call optProfileType_CheckedChanged() event
            Call LoadExternalDataSource(varProfileData, profileTypeValue)
            EnableButtons()
            LoadProfileDetails = True
        End If

        cmdAdd.Enabled = False
        If lstComputers.Items.Count = 0 Then
            cmdRemove.Enabled = False
        Else
            lstComputers.SelectedIndex = 0
            cmdRemove.Enabled = True
        End If
        txtProfileName.ReadOnly = True


        Dim s As Short

        ' Each option stays enabled only if it is the checked one.
        For s = 0 To optProfileType.UBound
            optProfileType(s).Enabled = optProfileType(s).Checked
        Next

ExitHandler:
        Exit Function

ErrHandler:
        If Not ISEmpty(mstrErrorLogFileName) Then
            WriteToLogFile(mstrErrorLogFileName, Err.Number, Err.Description, MODULE_NAME, "LoadProfileDetails", Nothing)
        End If
        LoadProfileDetails = False
        Resume ExitHandler
    End Function
    ''' <summary>
    ''' Re-checks the stored domain names found in lstDomainList; names no longer in the list are
    ''' skipped.
    ''' </summary>
    Private Sub LoadDomainList(ByRef varDomainList As Object)
        Dim lngListIndex As Integer
        Dim lngIndex As Integer

        On Error GoTo ErrHandler

        If Not IsNothing(varDomainList) Then
            For lngIndex = 0 To UBound(varDomainList)
                If IsItemExists(lstDomainList, varDomainList(lngIndex), lngListIndex) Then
                    lstDomainList.SetItemChecked(lngListIndex, True)
                End If
            Next lngIndex
        End If

Exit_LoadDomainList:
        Exit Sub

ErrHandler:
        If Not ISEmpty(mstrErrorLogFileName) Then
            WriteToLogFile(mstrErrorLogFileName, Err.Number, Err.Description, MODULE_NAME, "LoadDomainList", Nothing)
        End If
        Resume Exit_LoadDomainList

    End Sub

    ''' <summary>
    ''' Puts a stored file path into the box of the matching import option, clearing it first so a
    ''' missing path leaves it empty.
    ''' </summary>
    Private Sub LoadExternalDataSource(ByVal varProfileData As Object, ByVal profileType As ScanProfile.ScanProfileTypeEnum)
        If profileType = ScanProfile.ScanProfileTypeEnum.spTypeImportedComputerList Then
            txtComputerListFileName.Text = vbNullString
            If Not IsNothing(varProfileData) Then
                txtComputerListFileName.Text = varProfileData
            End If
        ElseIf profileType = ScanProfile.ScanProfileTypeEnum.spTypeImportedIPAddressList Then
            txtIPAddressListFileName.Text = vbNullString
            If Not IsNothing(varProfileData) Then
                txtIPAddressListFileName.Text = varProfileData
            End If
        End If
    End Sub
    ''' <summary>
    ''' Clears every version check, then re-checks the items whose ItemData bits are all present in
    ''' the stored total (see PrepareProfileData for the encoding).
    ''' </summary>
    Private Sub LoadOSVersions(ByVal varProfileData As Object)
        Dim shtIndex, shtListCount As Short
        Dim lngLoopIndex As Integer

        If Not IsNothing(varProfileData) Then
            shtListCount = lstOSVersions.Items.Count - 1
            For shtIndex = 0 To shtListCount
                lstOSVersions.SetItemChecked(shtIndex, False)
            Next
            For shtIndex = 0 To shtListCount
                If (varProfileData And VB6.GetItemData(lstOSVersions, shtIndex)) = VB6.GetItemData(lstOSVersions, shtIndex) Then
                    lstOSVersions.SetItemChecked(shtIndex, True)
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the selected-computer list from the stored array, keeping its order.
    ''' </summary>
    Private Sub LoadBrowsedComputersList(ByVal varProfileData As Object)
        If Not IsNothing(varProfileData) Then
            Dim lngLoopIndex, lngIndex As Integer

            lstComputers.Items.Clear()
            lngLoopIndex = UBound(varProfileData)

            For lngIndex = 0 To lngLoopIndex
                lstComputers.Items.Insert(lngIndex, varProfileData(lngIndex))
            Next

        End If
    End Sub
End Class
