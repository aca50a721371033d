' Keeps named scan profiles in a database file under the application path and lets callers create,
' list, read, preview and delete them, either in code or through modal forms that receive this
' object. Initialize must run first; until then the other public methods raise
' spErrorObjectNotInitialized. A profile is one header row in tblSavedProfiles plus detail rows in
' tblSavedProfileDetails: one row per domain for OS filter profiles and one row per host for list
' profiles. The Create methods validate, write details through SaveProfileDetailsInDB, then add
' the header only for new profiles. Argument errors are raised, while database and file helpers
' log and return False.
Option Explicit On

Imports System.Runtime.InteropServices
Imports System.Windows.Forms

''' <summary>
''' The ProgID lets COM clients create this class by name through late binding, the same way the
''' class creates its domain helper with CreateObject.
''' </summary>
<ProgIdAttribute("ScanProfile_NET.ScanProfile")> _
Public Class ScanProfile

    ''' <summary>
    ''' Passed to the creation methods and InvokeDialog, and IsValidCreationDisposition accepts only
    ''' these two values. CreateNew adds a duplicate-name check and a header row after the details
    ''' are saved. EditExisting only replaces the detail rows, and in InvokeDialog it also requires
    ''' that the profile already exists.
    ''' </summary>
    Enum ScanProfileCreationDispositionEnum
        spDispositionCreateNew = 1
        spDispositionEditExisting = 2
    End Enum

    ''' <summary>
    ''' mDialogResult is reset to spDialogResultCancel before each dialog, so a dialog method
    ''' returns profile details only after an explicit Apply has been written back through the
    ''' DialogResult property.
    ''' </summary>
    Enum ScanProfileDialogResultEnum
        spDialogResultCancel = 0
        spDialogResultApply = 1
    End Enum

    ''' <summary>
    ''' The button layout handed to the profile manager form. IsValidDialogStyle accepts these three
    ''' values, and ShowProfileMgrDialog uses spDialogStyleApplyCancel, the zero value, for anything
    ''' else.
    ''' </summary>
    Enum ScanProfileDialogStyleEnum
        spDialogStyleApplyCancel = 0
        spDialogStyleOKCancel = 1
        spDialogStyleClose = 2
    End Enum

    ''' <summary>
    ''' Codes raised with Err.Raise, with MODULE_NAME as the source. Callers tell failures apart by
    ''' Err.Number, so these values must stay fixed.
    ''' </summary>
    Enum ScanProfileErrorConstants
        spErrorObjectNotInitialized = _
                    &H80040065
        spErrorInvalidArgument = _
                    &H80040066
        spErrorDatabaseCreationFailed = _
                    &H80040067
        spErrorProfileNotFound = _
                    &H80040068
        spErrorProfileSaveFailed = _
                    &H80040069
        spErrorImportFailed = _
                    &H8004006A
        spErrorProfileAlreadyExists = _
                    &H8004006B
        spErrorProfileComputerListReadFailed = _
                    &H8004006C
        spErrorProfileDomainListReadFailed = _
                    &H8004006D
        spErrorProfileOSVersionMaskReadFailed = _
                    &H8004006E
        spErrorProfileTypeImmutable = _
                    &H8004006F
    End Enum

    ''' <summary>
    ''' Stored as a number in the Profile Type column of both tables, so saved databases depend on
    ''' these values staying fixed. spTypeUnknown is never saved. It marks a lookup that found no
    ''' header row, or a dialog that applied no profile.
    ''' </summary>
    Enum ScanProfileTypeEnum
        spTypeUnknown = 0
        spTypeImportedComputerList = 1
        spTypeSelectedComputerList = 2
        spTypeGenericOSFilterWithDomains = 3
        spTypeGenericOSFilterWithoutDomains = 4
        spTypeImportedIPAddressList = 5
    End Enum

    ''' <summary>
    ''' The Flags property setter accepts only 0 and 1, which are exactly these two values. A new
    ''' instance starts with SP_FLAG_TEST_COMPUTER_EXISTENCE.
    ''' </summary>
    Enum ScanProfileFlagsEnum
        SP_FLAG_DONT_CHECK_COMPUTER_EXISTENCE = 0
        SP_FLAG_TEST_COMPUTER_EXISTENCE = 1
    End Enum

    ''' <summary>
    ''' CurrentPath joins this name to the application path. IsInitialized treats the object as
    ''' unusable while this file is missing.
    ''' </summary>
    Private Const ENTERPRISE_PROFILE_DATABASE_NAME As String = "SavedProfiles.dat"
    Private Const MODULE_NAME As String = "ScanProfile"
    Private Const MAX_HOST_NAME_LENGTH As Short = 255

    ''' <summary>
    ''' These descriptions are passed with the matching error codes, and several are shared by more
    ''' than one method. Rewording one changes the message that every method raising it shows.
    ''' </summary>
    Private Const ERROR_DESC_NOT_INITIALIZED As String = _
                        "Initialize has not been called."
    Private Const ERROR_DESC_INVALID_LOG_PATH As String = _
                        "An invalid log file pathname was passed."
    Private Const ERROR_DESC_INVALID_APP_PATH As String = _
                        "An invalid app pathname was passed."
    Private Const ERROR_DESC_DATABASE_CREATION_FAILED As String = _
                        "Unable to create profile database."
    Private Const ERROR_DESC_INVALID_PROFILE_NAME As String = _
                        "An invalid profile name was passed."
    Private Const ERROR_DESC_INVALID_DISPOSITION As String = _
                        "Invalid disposition value."
    Private Const ERROR_DESC_INVALID_PROFILE_TYPE As String = _
                        "Invalid Profile Type."
    Private Const ERROR_DESC_INVALID_COMPUTER_LIST_PROFILE_INPUT As String = _
                        "Invalid argument. Expected computer list."
    Private Const ERROR_DESC_INVALID_IMPORT_FILE_PROFILE_INPUT As String = _
                        "Invalid input. Expected file name."
    Private Const ERROR_DESC_PROFILE_SAVE_FAILED As String = _
                        "Unable to save profile details."
    Private Const ERROR_DESC_IMPORT_FAILED As String = _
                        "Unable to import computer list. The file is either invalid or does not contain valid entries."
    Private Const ERROR_DESC_INVALID_DOMAIN_NAME As String = _
                        "Invalid domain name."
    Private Const ERROR_DESC_INVALID_WINDOWS_VERSION_MASK As String = _
                        "The Windows version mask is invalid."
    Private Const ERROR_DESC_CANNOT_CHANGE_PROFILE_TYPE As String = _
                        "Profile type cannot be modified in edit operation."
    Private Const ERROR_DESC_INVALID_WINDOWS_VERSION_INPUT As String = _
                        "An invalid OS version mask value was passed."
    Private Const ERROR_DESC_INVALID_DOMAIN_LIST As String = _
                        "An invalid domain list was passed."


    Private Structure SCAN_PROFILE_IMPORT_DATA
        Dim ProfileName As String
        Dim profileType As ScanProfileTypeEnum
        Dim DatbaseName As String
        Dim varProfileContents As Object
    End Structure

    ''' <summary>
    ''' The application folder under which CurrentPath places both database files. The AppPath
    ''' setter refuses blank values.
    ''' </summary>
    Private mstrAppPath As String
    ''' <summary>
    ''' Every error handler logs to this path and skips logging while it is empty. The helper
    ''' objects and the forms receive the same path.
    ''' </summary>
    Private mstrErrorLogFileName As String
    ''' <summary>
    ''' Written into the Version column of each new header row. The setter ignores blanks, so an
    ''' omitted version leaves the column unset.
    ''' </summary>
    Private mstrProductVersionNumber As String
    ''' <summary>
    ''' The name and type last stored by ApplyProfileInfo. The dialog methods read them after the
    ''' form closes to build the ProfileInfo they return.
    ''' </summary>
    Private mstrScanProfileName As String
    Private mScanProfileType As ScanProfileTypeEnum
    ''' <summary>
    ''' Holds the applied profile's mask for the OS filter types and -1 for every other type.
    ''' </summary>
    Private mlngWindowsVersionMask As Integer
    ''' <summary>
    ''' Copied into ProfileInfo.IsDirty when a dialog ends with Apply.
    ''' </summary>
    Private mblnIsDirty As Boolean

    ''' <summary>
    ''' Flags and the dialog style are only handed on to the forms; nothing else in this class acts
    ''' on them.
    ''' </summary>
    Private mlngFlags As Integer
    Private mDialogResult As ScanProfileDialogResultEnum
    Private mDialogStyle As ScanProfileDialogStyleEnum

    ''' <summary>
    ''' Set to True just before each form is shown and back to False after that form closes.
    ''' </summary>
    Private mblnIsInteractiveMode As Boolean

    Private mlngLastErrorNumber As Integer
    Private mstrLastErrorDesc As String

    Public Property ProfileDialogButtons() As ScanProfileDialogStyleEnum
        Get
            ProfileDialogButtons = mDialogStyle
        End Get

        Set(ByVal Value As ScanProfileDialogStyleEnum)
            mDialogStyle = Value
        End Set
    End Property

    Public Property Flags() As Integer
        Get
            Flags = mlngFlags
        End Get

        Set(ByVal Value As Integer)
            ' Values outside 0..1 are dropped without error. For example, Flags = 2 keeps the
            ' previous value, so the caller cannot tell that the assignment was ignored.
            If Value >= 0 And Value <= 1 Then
                mlngFlags = Value
            End If
        End Set
    End Property


    Friend Property AppPath() As String
        Get
            AppPath = mstrAppPath
        End Get

        Set(ByVal Value As String)
            ' Initialize assigns this. A value that is blank after trimming raises
            ' spErrorInvalidArgument, so Initialize stops before any file is checked or created.
            If Not ISEmpty(Trim(Value)) Then
                mstrAppPath = Value
            Else
                Err.Raise(ScanProfileErrorConstants.spErrorInvalidArgument, MODULE_NAME, ERROR_DESC_INVALID_APP_PATH)
            End If
        End Set
    End Property

    Friend Property ErrorLogFileName() As String
        Get
            ErrorLogFileName = mstrErrorLogFileName
        End Get

        Set(ByVal Value As String)
            ' Same rule as AppPath: a blank log path raises, which also stops Initialize before
            ' any file work.
            If Not ISEmpty(Trim(Value)) Then
                mstrErrorLogFileName = Value
            Else
                Err.Raise(ScanProfileErrorConstants.spErrorInvalidArgument, MODULE_NAME, ERROR_DESC_INVALID_LOG_PATH)
            End If
        End Set
    End Property

    Friend Property ProductVersion() As String
        Get
            ProductVersion = mstrProductVersionNumber
        End Get

        Set(ByVal Value As String)
            ' Blank versions are ignored without raising. The optional empty default of Initialize
            ' therefore leaves the field as it was.
            If Not ISEmpty(Trim(Value)) Then
                mstrProductVersionNumber = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The dialog methods compare this with spDialogResultApply after ShowDialog returns. Nothing
    ''' else in this class sets it to Apply.
    ''' </summary>
    Friend Property DialogResult() As ScanProfileDialogResultEnum
        Get
            DialogResult = mDialogResult
        End Get

        Set(ByVal Value As ScanProfileDialogResultEnum)
            mDialogResult = Value
        End Set
    End Property

    Friend Property ScanProfileName() As String
        Get
            ScanProfileName = mstrScanProfileName
        End Get

        Set(ByVal Value As String)
            mstrScanProfileName = Value
        End Set
    End Property

    Friend Property ScanProfileType() As ScanProfileTypeEnum
        Get
            ScanProfileType = mScanProfileType
        End Get

        Set(ByVal Value As ScanProfileTypeEnum)
            mScanProfileType = Value
        End Set
    End Property

    Friend Property WindowsVersionMask() As Integer
        Get
            WindowsVersionMask = mlngWindowsVersionMask
        End Get

        Set(ByVal Value As Integer)
            mlngWindowsVersionMask = Value
        End Set
    End Property

    Friend Property IsDirty() As Boolean
        Get
            IsDirty = mblnIsDirty
        End Get

        Set(ByVal Value As Boolean)
            mblnIsDirty = Value
        End Set
    End Property

    Friend Property InteractiveMode() As Boolean
        Get
            InteractiveMode = mblnIsInteractiveMode
        End Get

        Set(ByVal Value As Boolean)
            mblnIsInteractiveMode = Value
        End Set
    End Property

    ''' <summary>
    ''' Shows the profile manager form modally, with this object attached. If the form ends with
    ''' Apply after a usable profile was applied, that profile's name, type and dirty flag are
    ''' returned in a new ProfileInfo. The return value is the dialog result in every case.
    ''' </summary>
    Public Function ShowProfileMgrDialog( _
                    ByRef varProfileInfo As Object) As ScanProfileDialogResultEnum

        Dim dialogButtonStyle As ScanProfileDialogStyleEnum
        Dim frmProfile As frmScanProfileMgr
        Dim retVal As ScanProfileDialogResultEnum = ScanProfileDialogResultEnum.spDialogResultCancel

        ' Both outputs are reset first. A form closed without Apply then reads as Cancel, and no
        ' ProfileInfo from an earlier call is left behind.
        mDialogResult = ScanProfileDialogResultEnum.spDialogResultCancel
        varProfileInfo = Nothing

        '   validate
        If Not IsInitialized() Then

            Dim strDesc As String = _
                ERROR_DESC_NOT_INITIALIZED

            Err.Raise(ScanProfileErrorConstants.spErrorObjectNotInitialized, MODULE_NAME, ERROR_DESC_NOT_INITIALIZED)

        End If

' The handler is installed only after validation, so the not-initialized error reaches the caller.
' Failures from here on are logged and end with the current dialog result.
On Error GoTo ErrHandler

        ' Cleared again in Cleanup, which runs on both the normal path and the error path.
        mblnIsInteractiveMode = True

        '   style
        If IsValidDialogStyle(mDialogStyle) Then
            dialogButtonStyle = mDialogStyle
        End If

        frmProfile = New frmScanProfileMgr

        frmProfile.AppPath = AppPath
        frmProfile.ErrorLogFileName = ErrorLogFileName
        frmProfile.DialogStyle = dialogButtonStyle
        ' The form gets this instance. Any call it makes to ApplyProfileInfo or to the
        ' DialogResult property changes the fields read after ShowDialog.
        frmProfile.ProfileObject = Me       'pass the host object
        frmProfile.Flags = Flags            'additional flags
        ' ShowDialog is modal, so the checks below run only after the form has closed.
        frmProfile.ShowDialog()

        If mDialogResult = ScanProfileDialogResultEnum.spDialogResultApply Then
            ' Apply alone is not enough. A blank applied name or spTypeUnknown leaves
            ' varProfileInfo as Nothing, while the method still returns Apply.
            If Not ISEmpty(Trim(mstrScanProfileName)) And Not mScanProfileType = ScanProfileTypeEnum.spTypeUnknown Then
                varProfileInfo = New ProfileInfo
                varProfileInfo.ProfileName = mstrScanProfileName
                varProfileInfo.profileType = mScanProfileType
                varProfileInfo.IsDirty = mblnIsDirty
            End If
        End If

' Reached either by falling through or by Resume Cleanup. The result is taken from mDialogResult
' in both cases.
Cleanup:

        retVal = mDialogResult

        frmProfile = Nothing
        mblnIsInteractiveMode = False

        ShowProfileMgrDialog = retVal
        Exit Function

ErrHandler:

        ' Without a log path the error is dropped, and the caller sees only the dialog result.
        If Not ISEmpty(mstrErrorLogFileName) Then
            WriteToLogFile(mstrErrorLogFileName, _
                            Err.Number, _
                            Err.Description, _
                            MODULE_NAME, _
                            "ShowProfileMgrDialog")
        End If

        ' Resume clears the error, so the caller never sees it. A form that fails before setting
        ' Apply makes the method return Cancel.
        Resume Cleanup

    End Function

    ''' <summary>
    ''' Opens the single-profile form to create a new profile or edit an existing one, and returns
    ''' the applied profile in a ProfileInfo. The disposition, the name and the profile's existence
    ''' are checked before the error handler is installed, so those failures are raised to the
    ''' caller rather than logged.
    ''' </summary>
    Public Function InvokeDialog( _
                    ByVal creationDisposition As ScanProfileCreationDispositionEnum, _
                    ByVal strProfileName As String, _
                    ByRef varProfileInfo As Object) As ScanProfileDialogResultEnum

        Dim blnIsProfileExists As Boolean
        Dim retVal As ScanProfileDialogResultEnum
        Dim objProfileInfo As Object = Nothing
        Dim frmProfile As frmScanProfile
        Dim strDesc As String

        ' The result and the output are reset, so closing the form without Apply reads as Cancel.
        mDialogResult = ScanProfileDialogResultEnum.spDialogResultCancel
        retVal = ScanProfileDialogResultEnum.spDialogResultCancel

        varProfileInfo = Nothing

        '   validate
        If Not IsInitialized() Then

            strDesc = ERROR_DESC_NOT_INITIALIZED

            Err.Raise(ScanProfileErrorConstants.spErrorObjectNotInitialized, MODULE_NAME, ERROR_DESC_NOT_INITIALIZED)

        End If

        '   creation disposition
        If Not IsValidCreationDisposition(creationDisposition) Then

            ' Only the two enum values pass. For example, a disposition of 0 or 3 raises
            ' spErrorInvalidArgument.
            strDesc = ERROR_DESC_INVALID_DISPOSITION

            Err.Raise(ScanProfileErrorConstants.spErrorInvalidArgument, MODULE_NAME, strDesc)

        End If

        '   validate profile name
        If creationDisposition = ScanProfileCreationDispositionEnum.spDispositionEditExisting Then

            ' A name is required only for EditExisting. For CreateNew, any name, including a blank
            ' one, is passed to the form unchecked.
            If ISEmpty(Trim(strProfileName)) Then

                strDesc = ERROR_DESC_INVALID_PROFILE_NAME

                Err.Raise(ScanProfileErrorConstants.spErrorInvalidArgument, MODULE_NAME, strDesc)

            End If

            ' ScanProfileExists looks only for a header row, so a profile that has detail rows but
            ' no header row counts as missing here.
            blnIsProfileExists = ScanProfileExists(strProfileName)

            '       if profile does not exists, return
            If Not blnIsProfileExists Then

                strDesc = "The profile " & _
                            Quotes(strProfileName) & _
                            " was not found."

                Err.Raise(ScanProfileErrorConstants.spErrorProfileNotFound, MODULE_NAME, strDesc)

            End If

        End If

On Error GoTo ErrHandler

        ' Set for the lifetime of the form and cleared in Cleanup.
        mblnIsInteractiveMode = True

        frmProfile = New frmScanProfile

        frmProfile.AppPath = AppPath
        frmProfile.creationDisposition = creationDisposition
        frmProfile.ProfileName = strProfileName
        frmProfile.ErrorLogFileName = ErrorLogFileName
        frmProfile.Flags = Flags
        frmProfile.ProfileObject = Me       'pass the host object
        frmProfile.ShowDialog()

        ' The name and type come from what was applied, not from strProfileName, so the returned
        ' name can differ from the one passed in.
        If mDialogResult = ScanProfileDialogResultEnum.spDialogResultApply Then
            If Not IsNothing(Trim(mstrScanProfileName)) And Not mScanProfileType = ScanProfileTypeEnum.spTypeUnknown Then
                varProfileInfo = New ProfileInfo
                varProfileInfo.ProfileName = mstrScanProfileName
                varProfileInfo.profileType = mScanProfileType
                varProfileInfo.IsDirty = mblnIsDirty
            End If
        End If

Cleanup:

        If Not IsNothing(objProfileInfo) Then
            objProfileInfo = Nothing
        End If

        ' The return value is the last dialog result. This also holds on the error path, where an
        ' Apply already set through the form is kept.
        retVal = mDialogResult

        frmProfile = Nothing
        mblnIsInteractiveMode = False

        InvokeDialog = retVal
        Exit Function

ErrHandler:

        If Not ISEmpty(mstrErrorLogFileName) Then
            WriteToLogFile(mstrErrorLogFileName, _
                            Err.Number, _
                            Err.Description, _
                            MODULE_NAME, _
                            "InvokeDialog")
        End If

        Resume Cleanup

    End Function

    ''' <summary>
    ''' Stores the paths and the version, then creates the profile database and the Hosts.lst file
    ''' when either is missing. It either returns True or raises. A failed creation raises
    ''' spErrorDatabaseCreationFailed, and a blank path raises from the property setters before any
    ''' file is touched.
    ''' </summary>
    Public Function Initialize(ByVal strAppPath As String, _
                                ByVal strLogFilePathName As String, _
                                Optional ByVal strProductVersionNumber As String = "") As Boolean

        Dim retVal As Boolean = False
        Dim strDesc As String

        'store everything
        AppPath = strAppPath
        ErrorLogFileName = strLogFilePathName
        ProductVersion = strProductVersionNumber

        ' Dir returns an empty string when no matching file is found. A zero length therefore
        ' means the profile database has to be created.
        If Len(Dir(CurrentPath(ENTERPRISE_PROFILE_DATABASE_NAME), _
                FileAttribute.ReadOnly Or FileAttribute.Hidden Or FileAttribute.System)) = 0 Then  'file may not exist in first run...checking for FileAttribute.Archive will fail
            ' CreateSavedProfilesDatabase builds the file and both profile tables, and returns
            ' False if any step fails.
            retVal = CreateSavedProfilesDatabase(CurrentPath(ENTERPRISE_PROFILE_DATABASE_NAME))
            If Not retVal Then
                strDesc = ERROR_DESC_DATABASE_CREATION_FAILED
                Err.Raise(ScanProfileErrorConstants.spErrorDatabaseCreationFailed, MODULE_NAME, ERROR_DESC_DATABASE_CREATION_FAILED)
            End If
        Else
            retVal = True
        End If

        ' Hosts.lst gets the same treatment and receives the tblServers and tblDomains tables.
        ' Nothing else in this class opens that file.
        If Len(Dir(CurrentPath("Hosts.lst"), _
                FileAttribute.ReadOnly Or FileAttribute.Hidden Or FileAttribute.System)) = 0 Then  'file may not exist in first run...checking for FileAttribute.Archive will fail
            retVal = CreateHostListDatabase(CurrentPath("Hosts.lst"))
            If Not retVal Then
                strDesc = ERROR_DESC_DATABASE_CREATION_FAILED
                Err.Raise(ScanProfileErrorConstants.spErrorDatabaseCreationFailed, MODULE_NAME, ERROR_DESC_DATABASE_CREATION_FAILED)
            End If
        Else
            ' retVal is overwritten here. Reaching this point already means the profile database
            ' existed or was created, because a failure there raised.
            retVal = True
        End If

        Initialize = retVal

    End Function

    ''' <summary>
    ''' Saves a profile of type spTypeSelectedComputerList from an array of DOMAIN\host strings. It
    ''' either creates a new profile or replaces the hosts of an existing one. Validation failures,
    ''' a duplicate name on CreateNew and a failed detail save all raise. The return value is the
    ''' result of the last save step.
    ''' </summary>
    Public Function CreateProfileFromComputerList( _
                        ByVal strProfileName As String, _
                        ByVal profileType As ScanProfileTypeEnum, _
                        ByVal creationDisposition As ScanProfileCreationDispositionEnum, _
                        ByVal varComputerList As Object) As Boolean

        Dim blnIsValidInput As Boolean
        Dim blnIsProfileExists As Boolean
        Dim retVal As Boolean = False
        Dim blnSuccess As Boolean = False
        Dim strDesc As String
        Dim errConst As ScanProfileErrorConstants
        Dim strProfileDBPath As String
        Dim dwWindowsVersion As Object

        'validate
        If Not IsInitialized() Then

            strDesc = ERROR_DESC_NOT_INITIALIZED

            Err.Raise(ScanProfileErrorConstants.spErrorObjectNotInitialized, MODULE_NAME, ERROR_DESC_NOT_INITIALIZED)

        End If

        '   validate profile name
        If ISEmpty(Trim(strProfileName)) Then

            strDesc = ERROR_DESC_INVALID_PROFILE_NAME

            Err.Raise(ScanProfileErrorConstants.spErrorInvalidArgument, MODULE_NAME, strDesc)

        End If

        ' Only the selected-list type is accepted here. OS filter and imported profiles go through
        ' CreateProfileFromOSFilter and CreateProfileFromImportedList, which CreateProfile chooses
        ' by type.
        If Not profileType = ScanProfileTypeEnum.spTypeSelectedComputerList Then

            strDesc = ERROR_DESC_INVALID_PROFILE_TYPE

            Err.Raise(ScanProfileErrorConstants.spErrorInvalidArgument, MODULE_NAME, strDesc)

        End If

        '   validate input data: computer list
        dwWindowsVersion = Nothing
        ' The third argument is read only for OS filter types, so Nothing is enough. For this type
        ' the check raises unless varComputerList is an array of Object or String, so it never
        ' comes back False.
        blnIsValidInput = IsValidProfileInputData(profileType, varComputerList, dwWindowsVersion)

        strProfileDBPath = CurrentPath(ENTERPRISE_PROFILE_DATABASE_NAME)

        If blnIsValidInput Then

            ' The duplicate check applies only to CreateNew. With EditExisting, the detail rows
            ' are replaced without checking that a header row exists.
            If creationDisposition = ScanProfileCreationDispositionEnum.spDispositionCreateNew Then

                '           check if profile name already exists
                blnIsProfileExists = ScanProfileExists(strProfileName)

                If blnIsProfileExists Then

                    strDesc = "A Profile called " & _
                                Quotes(strProfileName) & _
                                " already exists."

                    Err.Raise(ScanProfileErrorConstants.spErrorProfileAlreadyExists, MODULE_NAME, strDesc)

                End If

            End If

            '       save data
            blnSuccess = SaveProfileDetailsInDB(strProfileDBPath, _
                                strProfileName, _
                                profileType, _
                                varComputerList, _
                                Nothing, _
                                Nothing)

            ' Details are written before the header row. If the header save then fails, the method
            ' returns False without raising, and the detail rows stay in the table.
            If blnSuccess Then

                '           save profile name and type
                If creationDisposition = ScanProfileCreationDispositionEnum.spDispositionCreateNew Then 'if it's a new profile, save name and type

                    ' The version recorded is the one given to Initialize, which may be empty.
                    blnSuccess = SaveProfileInDB(strProfileDBPath, _
                                                strProfileName, _
                                                profileType, _
                                                mstrProductVersionNumber)
                End If


            Else

                strDesc = ERROR_DESC_PROFILE_SAVE_FAILED

                errConst = ScanProfileErrorConstants.spErrorProfileSaveFailed

                Err.Raise(errConst, MODULE_NAME, strDesc)

            End If

        End If

        ' For EditExisting this is the result of the detail save alone, because the header row is
        ' left unchanged.
        retVal = blnSuccess
        CreateProfileFromComputerList = retVal

    End Function

    ''' <summary>
    ''' Saves an OS filter profile from a non-negative Windows version mask. For
    ''' spTypeGenericOSFilterWithDomains it also needs an array of domain names without backslashes.
    ''' The ordering and failure behaviour match CreateProfileFromComputerList, except that one
    ''' detail row is written per domain, or a single row when the type has no domains.
    ''' </summary>
    Friend Function CreateProfileFromOSFilter( _
                            ByVal strProfileName As String, _
                            ByVal profileType As ScanProfileTypeEnum, _
                            ByVal creationDisposition As ScanProfileCreationDispositionEnum, _
                            ByVal lngOSFilter As Integer, _
                            Optional ByVal varDomainList As Object = Nothing) As Boolean

        Dim blnIsValidInput As Boolean
        Dim blnIsProfileExists As Boolean
        Dim retVal As Boolean = False
        Dim blnSuccess As Boolean = False
        Dim strDesc As String
        Dim errConst As ScanProfileErrorConstants
        Dim strProfileDBPath As String


        'validate
        If Not IsInitialized() Then

            strDesc = ERROR_DESC_NOT_INITIALIZED

            Err.Raise(ScanProfileErrorConstants.spErrorObjectNotInitialized, MODULE_NAME, strDesc)

        End If

        '   validate profile name
        If ISEmpty(Trim(strProfileName)) Then

            strDesc = ERROR_DESC_INVALID_PROFILE_NAME

            Err.Raise(ScanProfileErrorConstants.spErrorInvalidArgument, MODULE_NAME, strDesc)

        End If


        '   check profile type
        If Not profileType = ScanProfileTypeEnum.spTypeGenericOSFilterWithDomains And Not profileType = ScanProfileTypeEnum.spTypeGenericOSFilterWithoutDomains Then

            strDesc = ERROR_DESC_INVALID_PROFILE_TYPE

            Err.Raise(ScanProfileErrorConstants.spErrorInvalidArgument, MODULE_NAME, strDesc)

        End If

        '   validate input data: OS filter
        blnIsValidInput = IsValidProfileInputData(profileType, lngOSFilter, varDomainList)

        ' The mask arrives as an Integer, which passes the Short-or-Integer test. The preceding
        ' validation therefore raises only for a negative mask such as -1, or, with domains, for a
        ' list that is not a String or Object array or that contains a backslash.
        strProfileDBPath = CurrentPath(ENTERPRISE_PROFILE_DATABASE_NAME)

        If blnIsValidInput Then

            If creationDisposition = ScanProfileCreationDispositionEnum.spDispositionCreateNew Then

                '           check if profile name already exists
                blnIsProfileExists = ScanProfileExists(strProfileName)

                If blnIsProfileExists Then

                    strDesc = "A Profile called " & _
                                Quotes(strProfileName) & _
                                " already exists."

                    Err.Raise(ScanProfileErrorConstants.spErrorProfileAlreadyExists, MODULE_NAME, strDesc)

                End If

            End If

            '   save data
            blnSuccess = SaveProfileDetailsInDB(strProfileDBPath, _
                                                strProfileName, _
                                                profileType, _
                                                lngOSFilter, _
                                                varDomainList, _
                                                Nothing)

            If blnSuccess Then

                '           save profile name and type
                If creationDisposition = ScanProfileCreationDispositionEnum.spDispositionCreateNew Then 'if it's a new profile, save name and type

                    blnSuccess = SaveProfileInDB(strProfileDBPath, _
                                                strProfileName, _
                                                profileType, _
                                                mstrProductVersionNumber)
                End If

            Else

                strDesc = ERROR_DESC_PROFILE_SAVE_FAILED

                errConst = ScanProfileErrorConstants.spErrorProfileSaveFailed

                Err.Raise(errConst, MODULE_NAME, strDesc)

            End If

        End If

        retVal = blnSuccess
        CreateProfileFromOSFilter = retVal

    End Function

    'internal function to hide scanprofile interfaces from api
    Friend Function CreateProfile( _
                            ByVal strProfileName As String, _
                            ByVal profileType As ScanProfileTypeEnum, _
                            ByVal creationDisposition As ScanProfileCreationDispositionEnum, _
                            ByVal varProfileData As Object, _
                            ByVal varDomainList As Object, _
                            ByRef objHostInfoMgr As Object) As Boolean

        Dim blnSuccess As Boolean = False
        Dim strDesc As String
        Dim retVal As Boolean = False

        ' Routes to the matching creator by type. The two imported types treat varProfileData as a
        ' file name and pass the host manager through. The OS types convert it with CInt, which
        ' throws for non-numeric data before anything is saved, and only the with-domains type
        ' forwards varDomainList. Any other type, including spTypeUnknown, raises
        ' spErrorInvalidArgument.
        Select Case profileType
            Case ScanProfileTypeEnum.spTypeImportedComputerList
                blnSuccess = CreateProfileFromImportedList(strProfileName, profileType, creationDisposition, CStr(varProfileData), objHostInfoMgr)

            Case ScanProfileTypeEnum.spTypeSelectedComputerList
                blnSuccess = CreateProfileFromComputerList(strProfileName, profileType, creationDisposition, varProfileData)

            Case ScanProfileTypeEnum.spTypeGenericOSFilterWithDomains
                blnSuccess = CreateProfileFromOSFilter(strProfileName, profileType, creationDisposition, CInt(varProfileData), varDomainList)

            Case ScanProfileTypeEnum.spTypeGenericOSFilterWithoutDomains
                blnSuccess = CreateProfileFromOSFilter(strProfileName, profileType, creationDisposition, CInt(varProfileData))

            Case ScanProfileTypeEnum.spTypeImportedIPAddressList
                blnSuccess = CreateProfileFromImportedList(strProfileName, profileType, creationDisposition, CStr(varProfileData), objHostInfoMgr)

            Case Else
                strDesc = ERROR_DESC_INVALID_PROFILE_TYPE
                Err.Raise(ScanProfileErrorConstants.spErrorInvalidArgument, MODULE_NAME, strDesc)

        End Select

        retVal = blnSuccess

        CreateProfile = retVal

    End Function


    ''' <summary>
    ''' Returns the hosts a profile names, with their count in varEntriesRead. List profiles read
    ''' their stored rows. OS filter profiles enumerate the given domain live through the helper,
    ''' filtered by the stored mask, and the with-domains type first requires the domain to be one
    ''' of the profile's saved domains. A missing profile, an unreadable list or mask, or a blank
    ''' domain for an OS type raises.
    ''' </summary>
    Public Function GetProfileComputerList(ByVal strProfileName As String, _
                                            ByVal strDomainName As String, _
                                            ByRef varComputerList As Object, _
                                            ByRef varEntriesRead As Object) As Boolean

        Dim blnIsProfileExists As Boolean = False
        Dim lngOSTypeMask As Integer
        Dim retVal As Boolean = False
        Dim retVal1 As Boolean = False
        Dim blnIsDomainExistsInProfile As Boolean
        Dim profileType As ScanProfileTypeEnum
        Dim strDesc As String
        Dim blnOSMaskRcvd As Boolean

        ' The outputs are reset before validation, so a raise leaves the caller with a zero count
        ' and no list.
        varEntriesRead = 0

        If Not IsNothing(varComputerList) Then
            varComputerList = Nothing
        End If

        '   validate
        If Not IsInitialized() Then

            strDesc = ERROR_DESC_NOT_INITIALIZED

            Err.Raise(ScanProfileErrorConstants.spErrorObjectNotInitialized, MODULE_NAME, ERROR_DESC_NOT_INITIALIZED)

        End If

        '   if profile name is blank, return
        If IsNothing(Trim(strProfileName)) Then

            strDesc = ERROR_DESC_INVALID_PROFILE_NAME

            Err.Raise(ScanProfileErrorConstants.spErrorInvalidArgument, MODULE_NAME, strDesc)

        End If

        '   if the profile does not exist, return
        blnIsProfileExists = ScanProfileExists(strProfileName)

        If Not blnIsProfileExists Then

            strDesc = "The profile " & _
                        Quotes(strProfileName) & _
                        " was not found."

            Err.Raise(ScanProfileErrorConstants.spErrorProfileNotFound, MODULE_NAME, strDesc)

        End If

        '   get the profile type
        If GetProfileType(strProfileName, profileType) Then

            '       if profile type is an enumerated computer list
            If profileType = ScanProfileTypeEnum.spTypeSelectedComputerList Or _
                            profileType = ScanProfileTypeEnum.spTypeImportedComputerList _
                            Or profileType = ScanProfileTypeEnum.spTypeImportedIPAddressList Then

                ' When strDomainName is not Nothing, the query filters on that domain and returns
                ' bare host names. With Nothing, each entry is DOMAIN\host. For a row with CORP
                ' and PC1, passing CORP gives PC1 and passing Nothing gives CORP\PC1.
                retVal1 = GetProfileSelectedComputerList(strProfileName, _
                                                            profileType, _
                                                            strDomainName, _
                                                            varComputerList, mVariables.ScanProfileAdditionalInfoTypeEnum.SP_ADDL_INFO_UNSPECIFIED)

                If retVal1 Then

                    ' The array is sized from the record count and indexed from zero. Three rows
                    ' give UBound 2 and a count of 3.
                    varEntriesRead = (UBound(varComputerList) + 1)

                Else

                    'if profile was enumerate type
                    If IsNothing(Trim(strDomainName)) Then

                        strDesc = "Unable to retrieve computer list for" & _
                               Quotes(strProfileName) & " profile."
                    Else
                        strDesc = "Unable to retrieve computer list for " & _
                                    Quotes(strDomainName) & _
                                    " domain in " & _
                                    Quotes(strProfileName) & _
                                    " profile."
                    End If

                    ' An empty list also ends up here, because GetProfileSelectedComputerList
                    ' returns False when its query finds no rows.
                    Err.Raise(ScanProfileErrorConstants.spErrorProfileComputerListReadFailed, MODULE_NAME, strDesc)

                End If

            ElseIf profileType = ScanProfileTypeEnum.spTypeGenericOSFilterWithDomains Then

                ' OS filter profiles need a domain to enumerate. A blank one raises
                ' spErrorInvalidArgument instead of scanning anything.
                If Not ISEmpty(strDomainName) Then

                    '               validate domain name
                    blnIsDomainExistsInProfile = IsDomainExistsInProfile(strProfileName, _
                                                                            profileType, _
                                                                            strDomainName)

                    ' The domain must match a saved detail row with this profile name and type.
                    ' Any other domain raises a computer-list read failure.
                    If blnIsDomainExistsInProfile Then


                        ' Every row of an OS profile carries the same mask, which
                        ' GetProfileOSVersionMask returns. A Null mask or no rows raises
                        ' spErrorProfileOSVersionMaskReadFailed.
                        blnOSMaskRcvd = GetProfileOSVersionMask(strProfileName, lngOSTypeMask)

                        If blnOSMaskRcvd Then

                            ' Negative masks are refused before the helper is called.
                            If lngOSTypeMask >= 0 Then

                                ' EnumerateDomain fills varComputerList and varEntriesRead from
                                ' the helper. If the helper call fails, it returns False without
                                ' raising.
                                retVal1 = EnumerateDomain(strDomainName, varComputerList, varEntriesRead, lngOSTypeMask)

                            Else

                                strDesc = ERROR_DESC_INVALID_WINDOWS_VERSION_MASK

                                Err.Raise(ScanProfileErrorConstants.spErrorInvalidArgument, MODULE_NAME, strDesc)
                            End If

                        Else

                            strDesc = "Unable to retrieve OS version mask for " & _
                                        Quotes(strProfileName) & " profile."

                            Err.Raise(ScanProfileErrorConstants.spErrorProfileOSVersionMaskReadFailed, MODULE_NAME, strDesc)
                        End If

                    Else

                        If IsNothing(Trim(strDomainName)) Then

                            strDesc = "Unable to retrieve computer list for" & _
                                   Quotes(strProfileName) & " profile."
                        Else
                            strDesc = "Unable to retrieve computer list for " & _
                                        Quotes(strDomainName) & _
                                        " domain in " & _
                                        Quotes(strProfileName) & _
                                        " profile."
                        End If

                        Err.Raise(ScanProfileErrorConstants.spErrorProfileComputerListReadFailed, MODULE_NAME, strDesc)

                    End If

                Else

                    strDesc = ERROR_DESC_INVALID_DOMAIN_NAME

                    Err.Raise(ScanProfileErrorConstants.spErrorInvalidArgument, MODULE_NAME, strDesc)

                End If

            ElseIf profileType = ScanProfileTypeEnum.spTypeGenericOSFilterWithoutDomains Then

                ' Profiles without domains store no domain list, so any named domain is enumerated
                ' with the stored mask.
                If Not ISEmpty(strDomainName) Then

                    blnOSMaskRcvd = GetProfileOSVersionMask(strProfileName, lngOSTypeMask)

                    If blnOSMaskRcvd Then

                        If lngOSTypeMask >= 0 Then

                            retVal1 = EnumerateDomain(strDomainName, varComputerList, varEntriesRead, lngOSTypeMask)

                        Else

                            strDesc = ERROR_DESC_INVALID_WINDOWS_VERSION_MASK

                            Err.Raise(ScanProfileErrorConstants.spErrorInvalidArgument, MODULE_NAME, strDesc)
                        End If

                    Else

                        strDesc = "Unable to retrieve OS version mask for " & _
                                    Quotes(strProfileName) & " profile."

                        Err.Raise(ScanProfileErrorConstants.spErrorProfileOSVersionMaskReadFailed, MODULE_NAME, strDesc)

                    End If

                Else

                    strDesc = ERROR_DESC_INVALID_DOMAIN_NAME

                    Err.Raise(ScanProfileErrorConstants.spErrorInvalidArgument, MODULE_NAME, strDesc)

                End If

            End If

        End If

        ' A False result without a raise comes from GetProfileType returning False, from
        ' EnumerateDomain failing, or from a type that none of the branches handle.
        retVal = retVal1
        GetProfileComputerList = retVal

    End Function

    ''' <summary>
    ''' Records the profile a form applied. These fields are what the dialog methods return after
    ''' ShowDialog. The mask is reset to -1 first and kept only for OS filter types, so applying a
    ''' selected list with mask 5 still leaves -1.
    ''' </summary>
    Friend Sub ApplyProfileInfo( _
                        ByVal strProfileName As String, _
                        ByVal profileType As ScanProfileTypeEnum, _
                        ByVal blnProfileUpdated As Boolean, _
                        ByVal lngOSTypeMask As Integer)

        mstrScanProfileName = strProfileName
        mScanProfileType = profileType
        mlngWindowsVersionMask = -1
        mblnIsDirty = blnProfileUpdated

        '   if profile is OS type, set the version number
        If profileType = ScanProfileTypeEnum.spTypeGenericOSFilterWithDomains Or _
                profileType = ScanProfileTypeEnum.spTypeGenericOSFilterWithoutDomains Then

            mlngWindowsVersionMask = lngOSTypeMask

        End If

    End Sub

    ''' <summary>
    ''' Hands back the name last stored by ApplyProfileInfo through the ByRef argument. When the
    ''' name check fails, it returns False and Nothing.
    ''' </summary>
    Friend Function GetProfileInfoApplied( _
                        ByRef strProfileName As String) As Boolean

        Dim retVal As Boolean

        If Not IsNothing(Trim(mstrScanProfileName)) Then

            strProfileName = mstrScanProfileName
            retVal = True

        Else
            strProfileName = Nothing
            retVal = False

        End If

        GetProfileInfoApplied = retVal

    End Function

    ''' <summary>
    ''' Reads a saved profile's settings in the shape the creation methods take. That is the mask
    ''' for OS types, the data source path for imported types, or the DOMAIN\host array for selected
    ''' lists, plus the domain list for OS profiles with domains. Unlike GetProfileComputerList, it
    ''' logs every error and returns False instead of raising.
    ''' </summary>
    Friend Function GetProfileSettings( _
                        ByVal strProfileName As String, _
                        ByRef profileType As ScanProfileTypeEnum, _
                        ByRef varProfileData As Object, _
                        Optional ByRef varDomainList As Object = "Nothing") As Boolean

        ' The handler also covers the raises from GetProfileType, so a missing or unknown profile
        ' is logged and gives False instead of reaching the caller.
        On Error GoTo ErrHandler

        Dim strDataSourceName As String = ""
        Dim retVal As Boolean = False
        Dim lngDwordVal As Integer

        ' Only a Nothing name is skipped here. An empty name goes on to GetProfileType, which
        ' raises into this method's handler.
        If Not IsNothing(strProfileName) Then

            If GetProfileType(strProfileName, profileType) Then

                Select Case profileType

                    Case ScanProfileTypeEnum.spTypeGenericOSFilterWithDomains, ScanProfileTypeEnum.spTypeGenericOSFilterWithoutDomains
                        ' The mask is read for both OS types. The domain list is fetched only when
                        ' that read succeeded, and its result then becomes the return value.
                        retVal = GetProfileOSVersionMask(strProfileName, lngDwordVal)
                        varProfileData = lngDwordVal

                        If profileType = ScanProfileTypeEnum.spTypeGenericOSFilterWithDomains Then
                            If retVal Then
                                ' The optional argument defaults to the string "Nothing", so a
                                ' caller that omits it is recognised here and the domain query is
                                ' skipped. Any other value, including a real Nothing, is replaced
                                ' by the stored domain list.
                                If Not (TypeOf varDomainList Is String AndAlso CStr(varDomainList) = "Nothing") Then
                                    retVal = GetProfileSelectedDomainList(strProfileName, varDomainList)
                                End If
                            End If
                        End If

                    Case ScanProfileTypeEnum.spTypeImportedComputerList
                        ' Imported types return only the stored source path, not the hosts read
                        ' from it.
                        If GetProfileDataSourceName(strProfileName, strDataSourceName) Then
                            varProfileData = strDataSourceName
                            retVal = True
                        End If

                    Case ScanProfileTypeEnum.spTypeSelectedComputerList
                        ' Passing Nothing as the domain returns entries in DOMAIN\host form, which
                        ' is the form CreateProfileFromComputerList accepts.
                        retVal = GetProfileSelectedComputerList(strProfileName, _
                                                                profileType, _
                                                                Nothing, _
                                                                varProfileData, _
                                                                mVariables.ScanProfileAdditionalInfoTypeEnum.SP_ADDL_INFO_UNSPECIFIED)

                    Case ScanProfileTypeEnum.spTypeImportedIPAddressList
                        If GetProfileDataSourceName(strProfileName, strDataSourceName) Then
                            varProfileData = strDataSourceName
                            retVal = True
                        End If
                End Select

            End If

        End If

Cleanup:

        GetProfileSettings = retVal

        Exit Function

ErrHandler:

        If Not ISEmpty(mstrErrorLogFileName) Then
            WriteToLogFile(mstrErrorLogFileName, _
                            Err.Number, _
                            Err.Description, _
                            MODULE_NAME, _
                            "GetProfileSettings")
        End If

        Resume Cleanup

    End Function

    ''' <summary>
    ''' Asks a late-bound helper object for the computers of one domain that match the OS filter
    ''' mask. It fills varComputers, and the count in varEntriesRead. It returns True whenever the
    ''' helper call completes. Any error, including a failed CreateObject when the helper is not
    ''' registered, is logged and gives False.
    ''' </summary>
    Friend Function EnumerateDomain(ByVal strDomainName As String, _
                                    ByRef varComputers As Object, _
                                    ByRef varEntriesRead As Object, _
                                    ByVal lngOSTypeFilter As Integer) As Boolean

        On Error GoTo ErrHandler

        Dim retVal As Boolean = False
        Dim objScanProfile As Object

        If Not IsNothing(varComputers) Then
            varComputers = Nothing
        End If

        ' A new helper is created on every call, and CreateObject resolves the ProgID at run time.
        objScanProfile = CreateObject("DomainScannerHelper70.ScanProfileHelper")

        ' The helper is given the same log path, but only when one is set.
        If Not ISEmpty(mstrErrorLogFileName) Then
            objScanProfile.ErrorLogFileName = mstrErrorLogFileName
        End If

        objScanProfile.GetComputerList(strDomainName, varEntriesRead, varComputers, lngOSTypeFilter)

        retVal = True

Cleanup:

        ' The helper is released on both the normal path and the error path.
        objScanProfile = Nothing

        EnumerateDomain = retVal

        Exit Function

ErrHandler:

        If Not ISEmpty(mstrErrorLogFileName) Then

            WriteToLogFile(mstrErrorLogFileName, _
                          Err.Number, _
                          Err.Description, _
                          MODULE_NAME, _
                          "EnumerateDomain")

        End If

        retVal = False

        Resume Cleanup

    End Function

    ''' <summary>
    ''' Fetches the list of all domains from a new helper object and returns the helper's own
    ''' result, or False after logging any error. GetProfileDomainList uses it for OS profiles that
    ''' store no domains.
    ''' </summary>
    Friend Function GetDomains( _
                        ByRef varDomains As Object, _
                        ByRef varEntriesRead As Object) As Boolean

        On Error GoTo ErrHandler

        Dim retVal As Boolean = False
        Dim objScanProfile As Object

        objScanProfile = CreateObject("DomainScannerHelper70.ScanProfileHelper")

        If Not ISEmpty(mstrErrorLogFileName) Then
            objScanProfile.ErrorLogFileName = mstrErrorLogFileName
        End If

        retVal = objScanProfile.GetDomainList(varDomains, varEntriesRead)


Cleanup:

        ' The result is captured before the helper is released. On the error path it was already
        ' set to False.
        GetDomains = retVal

        objScanProfile = Nothing

        Exit Function

ErrHandler:

        If Not ISEmpty(mstrErrorLogFileName) Then

            WriteToLogFile(mstrErrorLogFileName, _
                          Err.Number, _
                          Err.Description, _
                          MODULE_NAME, _
                          "GetDomains")

        End If

        retVal = False

        Resume Cleanup

    End Function

    ''' <summary>
    ''' Checks initialization, then the name, then existence, and raises at the first check that
    ''' fails. Only after that does it read the stored mask.
    ''' </summary>
    Friend Function GetProfileWindowsVersionMask(ByVal strProfileName As String, _
                                                    ByRef lngWindowdsVersionMask As Integer) As Boolean

        Dim strDesc As String
        Dim retVal As Boolean = False
        Dim blnProfileExists As Boolean


        If IsInitialized() Then

            If Not IsNothing(Trim(strProfileName)) Then

                blnProfileExists = ScanProfileExists(strProfileName)

                '       if the profile does not exist, return

                If blnProfileExists Then

                    ' A profile without a stored mask returns False, with the mask left at 0.
                    retVal = GetProfileOSVersionMask(strProfileName, lngWindowdsVersionMask)

                Else

                    strDesc = "The " & _
                                Quotes(strProfileName) & _
                                " was not found."

                    Err.Raise(ScanProfileErrorConstants.spErrorProfileNotFound, MODULE_NAME, strDesc)

                End If

            Else

                strDesc = ERROR_DESC_INVALID_PROFILE_NAME

                Err.Raise(ScanProfileErrorConstants.spErrorInvalidArgument, MODULE_NAME, strDesc)

            End If

        Else

            strDesc = ERROR_DESC_NOT_INITIALIZED

            Err.Raise(ScanProfileErrorConstants.spErrorObjectNotInitialized, MODULE_NAME, strDesc)

        End If


        GetProfileWindowsVersionMask = retVal

    End Function

    ''' <summary>
    ''' Reads the mask stored for a profile. SaveOSTypeProfile writes the same mask on every domain
    ''' row, so DISTINCT reduces them to one row and the first row is taken. A missing profile, a
    ''' Null mask or any error leaves the mask at 0 and returns False.
    ''' </summary>
    Private Function GetProfileOSVersionMask(ByVal strProfileName As String, _
                                             ByRef lngOSVersionMask As Integer) As Boolean

        On Error GoTo ErrHandler

        Dim objCn As Object = Nothing
        Dim objRs As Object = Nothing
        Dim retVal As Boolean = False
        Dim strDatabaseName As String

        lngOSVersionMask = 0

        strDatabaseName = CurrentPath(ENTERPRISE_PROFILE_DATABASE_NAME)

        ' Each reader opens and closes its own connection, so none of them depends on a connection
        ' left open by another.
        If OpenConnection(objCn, strDatabaseName, mstrErrorLogFileName) Then

            If OpenRecordSet(objRs, _
                            "SELECT DISTINCT([OS Type Mask]) FROM [tblSavedProfileDetails] WHERE [Profile Name]=" & SqlLiteral(strProfileName), _
                            objCn, _
                            CursorTypeEnum.adOpenForwardOnly, _
                            LockTypeEnum.adLockReadOnly, _
                            CursorLocationEnum.adUseServer) Then


                ' A forward-only server cursor is enough here, because only EOF and the first row
                ' are used and RecordCount is not.
                If Not objRs.EOF Then

                    If Not IsDBNull(objRs("OS Type Mask").Value) Then

                        lngOSVersionMask = objRs("OS Type Mask").Value
                        retVal = True

                    End If

                End If

                CloseRecordset(objRs)

            End If

            CloseConnection(objCn, mstrErrorLogFileName)

        End If

Cleanup:

        GetProfileOSVersionMask = retVal

        ' CloseRecordset sets objRs to Nothing after a normal close, so this line acts only when
        ' an error jumped past that close. The connection is also closed here whenever objCn is
        ' still set.
        If Not objRs Is Nothing Then CloseRecordset(objRs)
        If Not objCn Is Nothing Then CloseConnection(objCn, mstrErrorLogFileName)

        Exit Function

ErrHandler:

        If Not ISEmpty(mstrErrorLogFileName) Then
            WriteToLogFile(mstrErrorLogFileName, _
                            Err.Number, _
                            Err.Description, _
                            MODULE_NAME, _
                            "GetProfileOSVersionMask")
        End If

        Resume Cleanup

    End Function

    ''' <summary>
    ''' Reads the Data Source path from a profile's first detail row.
    ''' SaveProfileFromHostInfoMgrObject writes the same path on every row of an imported profile,
    ''' so any row gives the file the list came from. No rows means False with a Nothing output.
    ''' </summary>
    Private Function GetProfileDataSourceName(ByVal strProfileName As String, _
                                        ByRef strExternalDataSourceName As String) As Boolean
        On Error GoTo ErrHandler

        Dim objCn As Object = Nothing
        Dim objRs As Object = Nothing
        Dim retVal As Boolean = False
        Dim strDatabaseName As String

        strExternalDataSourceName = Nothing

        strDatabaseName = CurrentPath(ENTERPRISE_PROFILE_DATABASE_NAME)

        If OpenConnection(objCn, strDatabaseName, mstrErrorLogFileName) Then

            If OpenRecordSet(objRs, _
                            "SELECT [Data Source] FROM [tblSavedProfileDetails] WHERE [Profile Name]=" & SqlLiteral(strProfileName), _
                            objCn, _
                            CursorTypeEnum.adOpenForwardOnly, _
                            LockTypeEnum.adLockReadOnly, _
                            CursorLocationEnum.adUseServer) Then


                If Not objRs.EOF Then

                    strExternalDataSourceName = (objRs("Data Source").Value)
                    retVal = True

                End If

                CloseRecordset(objRs)

            End If

            CloseConnection(objCn, mstrErrorLogFileName)

        End If

Cleanup:

        GetProfileDataSourceName = retVal

        If Not objRs Is Nothing Then CloseRecordset(objRs)
        If Not objCn Is Nothing Then CloseConnection(objCn, mstrErrorLogFileName)

        Exit Function

ErrHandler:

        If Not ISEmpty(mstrErrorLogFileName) Then
            WriteToLogFile(mstrErrorLogFileName, _
                            Err.Number, _
                            Err.Description, _
                            MODULE_NAME, _
                            "GetProfileDataSourceName")
        End If

        Resume Cleanup


    End Function


    ''' <summary>
    ''' Builds a string array of the hosts stored for a profile, optionally limited to one domain.
    ''' Entries are DOMAIN\host when no domain is passed and bare host names when one is. For
    ''' imported IP lists, the IP address is appended when the caller asks for it. The result is
    ''' False when no rows match, or on any logged error.
    ''' </summary>
    Private Function GetProfileSelectedComputerList(ByVal strProfileName As String, _
                                                    ByVal profileType As ScanProfileTypeEnum, _
                                                    ByVal strDomainName As String, _
                                                    ByRef varComputers As Object, _
                                                    ByVal AdditionalInfoToFetch As mVariables.ScanProfileAdditionalInfoTypeEnum) As Boolean
        On Error GoTo ErrHandler

        Dim objCn As Object = Nothing
        Dim objRs As Object = Nothing
        Dim strSQL As String
        Dim strDatabaseName As String
        Dim strHost As String
        Dim blnDomainSpecified As Boolean
        Dim lngCtr As Integer = 0
        Dim blnOk As Boolean = False
        Dim blnIpAddressRqd As Boolean

        If Not IsNothing(varComputers) Then
            varComputers = Nothing
        End If

        strDatabaseName = CurrentPath(ENTERPRISE_PROFILE_DATABASE_NAME)

        '   build initial query
        strSQL = "SELECT [Domain Name], [Host Name], [IP Address] FROM [tblSavedProfileDetails] WHERE [Profile Name]=" & _
                    SqlLiteral(strProfileName)

        ' A domain adds a second condition, quoted through SqlLiteral like the name.
        ' blnDomainSpecified is then False, which selects bare host names in the loop.
        If Not IsNothing(strDomainName) Then

            strSQL = strSQL & " AND [Domain Name] = " & SqlLiteral(strDomainName)
            blnDomainSpecified = False

        Else

            blnDomainSpecified = True

        End If

        ' The IP suffix applies only to imported IP list profiles. For other types,
        ' blnIpAddressRqd keeps its default of False.
        If profileType = ScanProfileTypeEnum.spTypeImportedIPAddressList Then
            ' The additional-info argument is tested as a bit flag. A value that combines
            ' SP_ADDL_INFO_IPADDRESS with other bits still adds the address.
            If (AdditionalInfoToFetch And ScanProfileAdditionalInfoTypeEnum.SP_ADDL_INFO_IPADDRESS) = ScanProfileAdditionalInfoTypeEnum.SP_ADDL_INFO_IPADDRESS Then
                blnIpAddressRqd = True
            Else
                blnIpAddressRqd = False
            End If
        End If

        If OpenConnection(objCn, strDatabaseName, mstrErrorLogFileName) Then

            ' A client-side cursor is used so that RecordCount holds the real row count for the
            ' ReDim below. A server-side forward-only cursor typically reports -1.
            If OpenRecordSet(objRs, _
                            strSQL, _
                            objCn, _
                            CursorTypeEnum.adOpenForwardOnly, _
                            LockTypeEnum.adLockReadOnly, _
                            CursorLocationEnum.adUseClient) Then


                If Not objRs.EOF Then

                    ' The zero-based array is sized exactly to the rows. For example, 4 rows give
                    ' indexes 0 to 3, so lngCtr never runs past the end.
                    ReDim varComputers(objRs.RecordCount - 1)

                    While Not objRs.EOF

                        'if domain is not specified in the query argument
                        If blnDomainSpecified Then

                            ' This is the same DOMAIN\host form that SaveSelectedComputerList
                            ' splits on save, so a list read here can be saved back unchanged.
                            strHost = (objRs("Domain Name").Value) & "\" & (objRs("Host Name").Value)
                        Else
                            strHost = objRs("Host Name").Value
                        End If

                        If blnIpAddressRqd Then
                            ' The entry reads as the host text, then a space, then the stored IP
                            ' Address inside square brackets.
                            strHost = strHost & " [" & objRs("IP Address").Value & "]"
                        End If

                        varComputers(lngCtr) = strHost

                        lngCtr = lngCtr + 1

                        objRs.MoveNext()

                    End While

                    ' blnOk becomes True only when at least one row was read. An empty profile, or
                    ' a domain with no rows, gives False.
                    blnOk = True

                End If

                CloseRecordset(objRs)

            End If

            CloseConnection(objCn, mstrErrorLogFileName)

        End If

Cleanup:

        GetProfileSelectedComputerList = blnOk

        If Not objRs Is Nothing Then CloseRecordset(objRs)
        If Not objCn Is Nothing Then CloseConnection(objCn, mstrErrorLogFileName)

        Exit Function

ErrHandler:

        If Not ISEmpty(mstrErrorLogFileName) Then
            WriteToLogFile(mstrErrorLogFileName, _
                            Err.Number, _
                            Err.Description, _
                            MODULE_NAME, _
                            "GetProfileSelectedComputerList")
        End If

        Resume Cleanup

    End Function

    ''' <summary>
    ''' True only for spDispositionCreateNew (1) and spDispositionEditExisting (2). Zero or any
    ''' other number gives False.
    ''' </summary>
    Private Function IsValidCreationDisposition(ByVal dispositionVal As ScanProfileCreationDispositionEnum) As Boolean

        If Not dispositionVal = ScanProfileCreationDispositionEnum.spDispositionCreateNew And Not dispositionVal = ScanProfileCreationDispositionEnum.spDispositionEditExisting Then

            IsValidCreationDisposition = False

        Else

            IsValidCreationDisposition = True

        End If

    End Function

    ''' <summary>
    ''' Checks that a domain list is an array whose entries contain no backslash. Nothing gives
    ''' False. A zero-length array passes because the loop never runs. A non-array value makes
    ''' UBound fail, which is logged and gives False. For example, CORP and LAB pass, while CORP\PC1
    ''' fails.
    ''' </summary>
    Private Function IsValidDomainList(ByRef varDomainList As Object) As Boolean

        On Error GoTo ErrHandler

        Dim retVal As Boolean = False
        Dim lngCtr As Integer

        If IsNothing(varDomainList) Then Exit Function

        retVal = True

        For lngCtr = 0 To UBound(varDomainList)

            If InStr(varDomainList(lngCtr), "\") > 0 Then

                'error condition. domain name cannot have \ character
                retVal = False
                Exit For

            End If

        Next

Cleanup:

        IsValidDomainList = retVal

        Exit Function


ErrHandler:

        If Not ISEmpty(mstrErrorLogFileName) Then

            WriteToLogFile(mstrErrorLogFileName, _
                      Err.Number, _
                      Err.Description, _
                      MODULE_NAME, _
                      "IsValidDomainList")

        End If

        retVal = False

        Resume Cleanup

    End Function

    Private Function IsValidComputerList(ByRef varComputerList As Object) As Boolean

        On Error GoTo ErrHandler

        Dim retVal As Boolean = False
        Dim lngCtr As Integer

        If IsNothing(varComputerList) Then Exit Function

        retVal = True

        For lngCtr = 0 To UBound(varComputerList)

            If InStr(varComputerList(lngCtr), "\") = 0 Then

                'error condition. should be of the form domain\computername
                retVal = False
                Exit For

            End If

        Next

Cleanup:

        IsValidComputerList = retVal

        Exit Function


ErrHandler:

        If Not ISEmpty(mstrErrorLogFileName) Then

            WriteToLogFile(mstrErrorLogFileName, _
                      Err.Number, _
                      Err.Description, _
                      MODULE_NAME, _
                      "IsValidComputerList")

        End If

        retVal = False

        Resume Cleanup

    End Function

    ''' <summary>
    ''' Accepts the three defined styles, 0 to 2. ShowProfileMgrDialog uses it to decide whether to
    ''' keep mDialogStyle.
    ''' </summary>
    Private Function IsValidDialogStyle(ByVal DialogStyle As ScanProfileDialogStyleEnum) As Boolean
        If Not DialogStyle = ScanProfileDialogStyleEnum.spDialogStyleApplyCancel And Not DialogStyle = ScanProfileDialogStyleEnum.spDialogStyleClose And _
                    Not DialogStyle = ScanProfileDialogStyleEnum.spDialogStyleOKCancel Then
            IsValidDialogStyle = False
        Else
            IsValidDialogStyle = True
        End If
    End Function

    Private Function IsValidProfileType(ByVal profileType As ScanProfileTypeEnum) As Boolean

        Select Case profileType

            Case ScanProfileTypeEnum.spTypeGenericOSFilterWithDomains, _
                    ScanProfileTypeEnum.spTypeGenericOSFilterWithoutDomains, _
                    ScanProfileTypeEnum.spTypeImportedComputerList, _
                    ScanProfileTypeEnum.spTypeSelectedComputerList, _
                    ScanProfileTypeEnum.spTypeImportedIPAddressList

                IsValidProfileType = True

            Case Else

                IsValidProfileType = False

        End Select

    End Function

    ''' <summary>
    ''' Checks the shape of profile input by type, and raises spErrorInvalidArgument with a
    ''' type-specific message when it is wrong. OS filter types need a Short or Integer mask of 0 or
    ''' more, and the with-domains type also needs a String or Object array that IsValidDomainList
    ''' accepts. Selected lists need a String or Object array, and imported computer lists need a
    ''' String or an Object. Any other type returns False without raising.
    ''' </summary>
    Private Function IsValidProfileInputData(ByRef profileType As ScanProfileTypeEnum, _
                                                    ByRef varProfileData As Object, _
                                                    Optional ByRef varOSProfileDomainList As Object = Nothing) As Boolean
        Dim blnRetVal As Boolean
        Dim varVarType As VariantType
        Dim vntInputDatatype As VariantType = VarType(varProfileData)
        Dim blnIsOSTypeProfile As Boolean
        Dim strDesc As String

        blnIsOSTypeProfile = (profileType = ScanProfileTypeEnum.spTypeGenericOSFilterWithDomains Or _
                                profileType = ScanProfileTypeEnum.spTypeGenericOSFilterWithoutDomains)

        If blnIsOSTypeProfile Then

            blnRetVal = False

            ' VarType is checked before the value. A boxed Long such as 5L therefore fails even
            ' though its value is fine, while an Integer 5 passes.
            If vntInputDatatype = VariantType.Short Or vntInputDatatype = VariantType.Integer Then

                If (varProfileData >= CShort(0)) Then blnRetVal = True

            End If

            If Not blnRetVal Then

                strDesc = ERROR_DESC_INVALID_WINDOWS_VERSION_INPUT

                Err.Raise(ScanProfileErrorConstants.spErrorInvalidArgument, MODULE_NAME, strDesc)

            End If


            '   validate the domain list
            If profileType = ScanProfileTypeEnum.spTypeGenericOSFilterWithDomains Then

                If blnRetVal Then

                    blnRetVal = False

                    varVarType = VarType(varOSProfileDomainList)

                    ' VarType of an array adds VariantType.Array to the element type. A String()
                    ' or Object() passes, while a collection or a single string does not.
                    If varVarType = VariantType.Array + VariantType.Object Or _
                        varVarType = VariantType.Array + VariantType.String Then

                        blnRetVal = IsValidDomainList(varOSProfileDomainList)

                    End If

                End If

                If Not blnRetVal Then

                    strDesc = ERROR_DESC_INVALID_DOMAIN_LIST

                    Err.Raise(ScanProfileErrorConstants.spErrorInvalidArgument, MODULE_NAME, strDesc)

                End If

            End If

        Else

            If profileType = ScanProfileTypeEnum.spTypeSelectedComputerList Then

                ' Only the container type is checked here. SaveSelectedComputerList later skips
                ' entries that lack a backslash.
                If vntInputDatatype = VariantType.Array + VariantType.Object Or _
                        vntInputDatatype = VariantType.Array + VariantType.String Then
                    blnRetVal = True
                Else
                    blnRetVal = False
                    strDesc = ERROR_DESC_INVALID_COMPUTER_LIST_PROFILE_INPUT
                    Err.Raise(ScanProfileErrorConstants.spErrorInvalidArgument, MODULE_NAME, strDesc)
                End If

            Else

                If profileType = ScanProfileTypeEnum.spTypeImportedComputerList Then

                    ' A String or an Object passes, and the file itself is not opened here.
                    If vntInputDatatype = VariantType.String Or vntInputDatatype = VariantType.Object Then
                        blnRetVal = True
                    Else
                        blnRetVal = False
                        strDesc = ERROR_DESC_INVALID_IMPORT_FILE_PROFILE_INPUT
                        Err.Raise(ScanProfileErrorConstants.spErrorInvalidArgument, MODULE_NAME, strDesc)
                    End If

                End If

            End If

        End If

        IsValidProfileInputData = blnRetVal

    End Function

    ''' <summary>
    ''' Returns a profile's stored type from its header row. It raises when the object is not
    ''' initialized, when the name check fails, or when the profile is missing.
    ''' </summary>
    Public Function GetProfileType(ByVal strProfileName As String, _
                                    ByRef profileType As ScanProfileTypeEnum) As Boolean
        Dim blnIsProfileExists As Boolean = False
        Dim retVal As Boolean = False
        Dim strDesc As String

        profileType = ScanProfileTypeEnum.spTypeUnknown

        '   validate
        If Not IsInitialized() Then

            strDesc = ERROR_DESC_NOT_INITIALIZED

            Err.Raise(ScanProfileErrorConstants.spErrorObjectNotInitialized, MODULE_NAME, ERROR_DESC_NOT_INITIALIZED)

        End If

        '   if profile name is blank, return
        If IsNothing(Trim(strProfileName)) Then

            strDesc = ERROR_DESC_INVALID_PROFILE_NAME

            Err.Raise(ScanProfileErrorConstants.spErrorInvalidArgument, MODULE_NAME, strDesc)

        End If

        '   if the profile does not exist, return
        blnIsProfileExists = ScanProfileExists(strProfileName)

        If Not blnIsProfileExists Then

            strDesc = "The profile " & _
                        Quotes(strProfileName) & _
                        " was not found."

            Err.Raise(ScanProfileErrorConstants.spErrorProfileNotFound, MODULE_NAME, strDesc)

        End If

        retVal = GetProfileTypeFromDB(CurrentPath(ENTERPRISE_PROFILE_DATABASE_NAME), strProfileName, profileType)
        GetProfileType = retVal

    End Function

    ''' <summary>
    ''' Reads Profile Type from tblSavedProfiles. If there is no header row, the type stays
    ''' spTypeUnknown and the result is False. Errors are logged rather than raised.
    ''' </summary>
    Private Function GetProfileTypeFromDB(ByVal strDatabaseName As String, _
                                            ByVal strProfileName As String, _
                                            ByRef profileType As ScanProfileTypeEnum) As Boolean
        On Error GoTo ErrHandler

        Dim objCn As Object = Nothing
        Dim objRs As Object = Nothing
        Dim retVal As Boolean = False
        Dim retVal1 As Boolean = False

        profileType = ScanProfileTypeEnum.spTypeUnknown

        If OpenConnection(objCn, strDatabaseName, mstrErrorLogFileName) Then

            If OpenRecordSet(objRs, _
                            "SELECT [Profile Type] FROM [tblSavedProfiles] WHERE [Profile Name]=" & SqlLiteral(strProfileName), _
                            objCn, _
                            CursorTypeEnum.adOpenForwardOnly, _
                            LockTypeEnum.adLockReadOnly, _
                            CursorLocationEnum.adUseServer) Then

                If Not objRs.EOF Then
                    profileType = objRs("Profile Type").Value
                    retVal1 = True
                End If

                CloseRecordset(objRs)

            End If

            CloseConnection(objCn, mstrErrorLogFileName)

        End If

Cleanup:

        retVal = retVal1

        If Not objRs Is Nothing Then CloseRecordset(objRs)
        If Not objCn Is Nothing Then CloseConnection(objCn, mstrErrorLogFileName)

        GetProfileTypeFromDB = retVal

        Exit Function

ErrHandler:

        If Not ISEmpty(mstrErrorLogFileName) Then

            WriteToLogFile(mstrErrorLogFileName, _
                            Err.Number, _
                            Err.Description, _
                            MODULE_NAME, _
                            "GetProfileTypeFromDB")

        End If

        retVal1 = False

        Resume Cleanup

    End Function

    ''' <summary>
    ''' Removes a profile after checking initialization, the name and existence in that order, and
    ''' raises at the first check that fails. The result of the deletion is returned.
    ''' </summary>
    Public Function DeleteProfile(ByVal strProfileName As String) As Boolean
        Dim strDesc As String
        Dim retVal As Boolean = False


        If IsInitialized() Then

            If Not IsNothing(strProfileName) Then

                '           if the profile does not exist, return
                If ScanProfileExists(strProfileName) Then

                    retVal = DeleteProfileFromDB(CurrentPath(ENTERPRISE_PROFILE_DATABASE_NAME), strProfileName)

                Else

                    strDesc = "The profile " & _
                                Quotes(strProfileName) & _
                                " was not found."

                    Err.Raise(ScanProfileErrorConstants.spErrorProfileNotFound, MODULE_NAME, strDesc)

                End If

            Else

                strDesc = ERROR_DESC_INVALID_PROFILE_NAME

                Err.Raise(ScanProfileErrorConstants.spErrorInvalidArgument, MODULE_NAME, strDesc)

            End If

        Else

            strDesc = ERROR_DESC_NOT_INITIALIZED

            Err.Raise(ScanProfileErrorConstants.spErrorObjectNotInitialized, MODULE_NAME, strDesc)

        End If

        DeleteProfile = retVal

    End Function

    Private Function DeleteProfileFromDB(ByVal strDatabaseName As String, _
                                            ByVal strProfileName As String) As Boolean
        On Error GoTo ErrHandler

        Dim objCn As Object = Nothing
        Dim retVal As Boolean = False

        If OpenConnection(objCn, strDatabaseName, mstrErrorLogFileName) Then

            ' With adExecuteNoRecords, ADO builds no recordset for either delete. The profile
            ' row is removed first. If the second delete fails, the detail rows remain and False
            ' is returned.
            objCn.Execute("DELETE * FROM [tblSavedProfiles] WHERE [Profile Name]=" & SqlLiteral(strProfileName), , adExecuteNoRecords)
            objCn.Execute("DELETE * FROM [tblSavedProfileDetails] WHERE [Profile Name]=" & SqlLiteral(strProfileName), , adExecuteNoRecords)

            retVal = True

            CloseConnection(objCn, mstrErrorLogFileName)

        End If

Cleanup:

        DeleteProfileFromDB = retVal

        If Not objCn Is Nothing Then CloseConnection((objCn), mstrErrorLogFileName)

        Exit Function

ErrHandler:

        If Not ISEmpty(mstrErrorLogFileName) Then

            WriteToLogFile(mstrErrorLogFileName, _
                            Err.Number, _
                            Err.Description, _
                            MODULE_NAME, _
                            "DeleteProfileFromDB")

        End If

        retVal = False

        Resume Cleanup


    End Function

    ''' <summary>
    ''' Adds the header row for a new profile. WHERE 1=2 returns no rows but gives a recordset with
    ''' the table's columns, so AddNew can insert without reading existing data. The obsolete flag
    ''' defaults to False, which keeps the profile in GetSavedProfileListFromDB's list. Version is
    ''' set only when a non-empty version was given. Duplicate names are not checked here; the
    ''' callers do that for CreateNew.
    ''' </summary>
    Private Function SaveProfileInDB(ByVal strDatbaseName As String, _
                                        ByVal strProfileName As String, _
                                        ByVal profileType As ScanProfileTypeEnum, _
                                        ByVal strProductVersion As String, _
                                            Optional ByVal blnIsProfileObsolete As Boolean = False) As Boolean
        On Error GoTo ErrHandler

        Dim objCn As Object = Nothing
        Dim objRs As Object = Nothing
        Dim retVal As Boolean

        retVal = False

        If OpenConnection(objCn, strDatbaseName, mstrErrorLogFileName) Then

            If OpenRecordSet(objRs, _
                            "SELECT * FROM [tblSavedProfiles] WHERE 1=2", _
                            objCn, _
                            CursorTypeEnum.adOpenForwardOnly, _
                            LockTypeEnum.adLockOptimistic, _
                            CursorLocationEnum.adUseServer) Then

                objRs.AddNew()
                objRs("Profile Name") = strProfileName
                objRs("Profile Type") = profileType
                objRs("Obsolete") = blnIsProfileObsolete

                If Not ISEmpty(strProductVersion) Then
                    objRs("Version") = strProductVersion
                End If

                objRs.Update()

                retVal = True

                CloseRecordset(objRs)

            End If

            CloseConnection(objCn, mstrErrorLogFileName)

        End If

Cleanup:

        SaveProfileInDB = retVal

        If Not objRs Is Nothing Then CloseRecordset(objRs)
        If Not objCn Is Nothing Then CloseConnection(objCn, mstrErrorLogFileName)

        Exit Function

ErrHandler:

        If Not ISEmpty(mstrErrorLogFileName) Then

            WriteToLogFile(mstrErrorLogFileName, _
                            Err.Number, _
                            Err.Description, _
                            MODULE_NAME, _
                            "SaveProfileInDB")

        End If

        retVal = False

        Resume Cleanup

    End Function


    ''' <summary>
    ''' Replaces a profile's detail rows according to its type. For every type other than the three
    ''' list types, it deletes the old rows itself on a separate connection before saving. The list
    ''' types leave the deletion to their own savers, which delete on the connection they write
    ''' with. A type that no branch handles returns False.
    ''' </summary>
    Private Function SaveProfileDetailsInDB(ByVal strDatbaseName As String, _
                                            ByVal strProfileName As String, _
                                            ByVal profileTypeValue As ScanProfileTypeEnum, _
                                            ByVal varProfileContents As Object, _
                                            ByVal varDomainList As Object, _
                                            ByRef objHostInfoMgr As Object) As Boolean

        On Error GoTo ErrHandler

        Dim objCn As Object = Nothing

        Dim retVal As Boolean
        Dim retVal1 As Boolean

        retVal = False

        '   clean up old data
        If Not profileTypeValue = ScanProfileTypeEnum.spTypeImportedComputerList And Not profileTypeValue = ScanProfileTypeEnum.spTypeImportedIPAddressList And Not profileTypeValue = ScanProfileTypeEnum.spTypeSelectedComputerList Then

            If OpenConnection(objCn, strDatbaseName, mstrErrorLogFileName) Then

                objCn.Execute("DELETE * FROM [tblSavedProfileDetails] WHERE [Profile Name]=" & SqlLiteral(strProfileName))

                CloseConnection(objCn, mstrErrorLogFileName)

            End If

        End If

        ' Both imported types are saved from the host manager, not from the file.
        ' varProfileContents, the file path, is stored only as each row's Data Source.
        If profileTypeValue = ScanProfileTypeEnum.spTypeImportedComputerList Then

            retVal = SaveProfileFromHostInfoMgrObject(strDatbaseName, _
                                                strProfileName, _
                                                profileTypeValue, _
                                                varProfileContents, _
                                                objHostInfoMgr)

        Else

            If profileTypeValue = ScanProfileTypeEnum.spTypeGenericOSFilterWithDomains Then

                retVal = SaveOSTypeProfile(strDatbaseName, strProfileName, profileTypeValue, varProfileContents, varDomainList)

            Else

                If profileTypeValue = ScanProfileTypeEnum.spTypeGenericOSFilterWithoutDomains Then

                    retVal = SaveOSTypeProfile(strDatbaseName, strProfileName, profileTypeValue, varProfileContents)

                Else

                    If profileTypeValue = ScanProfileTypeEnum.spTypeSelectedComputerList Then

                        retVal = SaveSelectedComputerList(strDatbaseName, strProfileName, profileTypeValue, varProfileContents)

                    Else

                        If profileTypeValue = ScanProfileTypeEnum.spTypeImportedIPAddressList Then

                            retVal = SaveProfileFromHostInfoMgrObject(strDatbaseName, _
                                                                strProfileName, _
                                                                profileTypeValue, _
                                                                varProfileContents, _
                                                                objHostInfoMgr)
                        End If

                    End If

                End If

            End If

        End If


Cleanup:

        retVal1 = retVal

        If Not objCn Is Nothing Then CloseConnection(objCn, mstrErrorLogFileName)

        SaveProfileDetailsInDB = retVal1

        Exit Function

ErrHandler:

        If Not ISEmpty(mstrErrorLogFileName) Then

            WriteToLogFile(mstrErrorLogFileName, _
                            Err.Number, _
                            Err.Description, _
                            MODULE_NAME, _
                            "SaveProfileDetailsInDB")

        End If

        retVal = False

        Resume Cleanup

    End Function

    ''' <summary>
    ''' Counts header rows for the name through a Utility instance that receives the paths and this
    ''' object. Any nonzero count means the profile exists. Detail rows without a header row are not
    ''' counted.
    ''' </summary>
    Private Function IsSavedProfileExists(ByVal strDatabaseName As String, _
                                                ByVal strProfileName As String) As Boolean

        Dim utl As Utility
        Dim strCriteria As String

        utl = New Utility

        utl.AppPath = AppPath
        utl.ErrorLogFileName = ErrorLogFileName
        utl.ProfileObject = Me

        strCriteria = "[Profile Name]=" & SqlLiteral(strProfileName)

        If utl.GetRecordCount("tblSavedProfiles", strDatabaseName, strCriteria) <> 0 Then
            IsSavedProfileExists = True
        Else
            IsSavedProfileExists = False
        End If


    End Function

    ''' <summary>
    ''' The existence test that most public methods run before they read or write. It raises when
    ''' the object is not initialized or the name check fails; otherwise it reports whether a header
    ''' row exists.
    ''' </summary>
    Public Function ScanProfileExists(ByVal strProfileName As String) As Boolean

        Dim strDesc As String
        Dim retVal As Boolean = False

        If IsInitialized() Then

            '       if empty string, return 

            If Not IsNothing(Trim(strProfileName)) Then

                retVal = IsSavedProfileExists(CurrentPath(ENTERPRISE_PROFILE_DATABASE_NAME), strProfileName)
            Else

                strDesc = ERROR_DESC_INVALID_PROFILE_NAME

                Err.Raise(ScanProfileErrorConstants.spErrorInvalidArgument, MODULE_NAME, strDesc)

            End If

        Else

            strDesc = ERROR_DESC_NOT_INITIALIZED

            Err.Raise(ScanProfileErrorConstants.spErrorObjectNotInitialized, MODULE_NAME, strDesc)

        End If

        ScanProfileExists = retVal

    End Function

    ''' <summary>
    ''' Opens a query on the given connection, creating a Recordset object first when the caller
    ''' passes Nothing. It returns True unless ADO raises. Every call in this class passes explicit
    ''' cursor, lock and location values, so the defaults are not relied on.
    ''' </summary>
    Private Function OpenRecordSet(ByRef objRecordset As Object, _
                                    ByVal strQuery As String, _
                                    ByRef objConnection As Object, _
                                    Optional ByVal CursorType As mVariables.CursorTypeEnum = CursorTypeEnum.adOpenDynamic, _
                                    Optional ByVal LockType As mVariables.LockTypeEnum = LockTypeEnum.adLockPessimistic, _
                                    Optional ByVal CursorLocation As mVariables.CursorLocationEnum = CursorLocationEnum.adUseServer) As Boolean

        On Error GoTo ErrHandler

        Dim retVal As Boolean
        Dim objRs As Object

        retVal = True

        If objRecordset Is Nothing Then objRecordset = CreateObject("ADODB.Recordset")

        If Not objRecordset Is Nothing Then

            objRs = objRecordset

            'for efficiency
            With objRs
                ' These properties are set before Open because ADO fixes the cursor settings when
                ' the recordset opens.
                .LockType = LockType
                .CursorType = CursorType
                .CursorLocation = CursorLocation
                .ActiveConnection = objConnection
                .Open(strQuery)                                       'open the recordset
            End With

            ' Only the local alias is released. The caller's variable still holds the open
            ' recordset, and the caller must close it.
            objRs = Nothing

        End If

Cleanup:

        OpenRecordSet = retVal

        Exit Function

ErrHandler:

        If Not ISEmpty(mstrErrorLogFileName) Then

            WriteToLogFile(mstrErrorLogFileName, _
                            Err.Number, _
                            Err.Description, _
                            MODULE_NAME, _
                            "OpenRecordset")

        End If

        ' On failure, the caller's variable may hold a created but unopened recordset.
        ' CloseRecordset closes only when State is 1, so passing that recordset to it later skips
        ' the Close call.
        OpenRecordSet = False
        Exit Function

    End Function

    ''' <summary>
    ''' Closes a recordset only when State is 1, the ADO open state, and by default sets the
    ''' caller's variable to Nothing. That reset is what lets the Cleanup blocks elsewhere test
    ''' objRs Is Nothing and avoid closing twice. Errors are logged.
    ''' </summary>
    Private Sub CloseRecordset(ByRef objRecordset As Object, Optional ByRef blnSetNothing As Boolean = True)

        On Error GoTo ErrHandler

        If Not objRecordset Is Nothing Then

            If objRecordset.State = 1 Then

                objRecordset.Close()

                If Err.Number <> 0 Then
                    objRecordset.CancelUpdate()
                End If
            End If

        End If

Cleanup:

        If blnSetNothing Then objRecordset = Nothing

        Exit Sub

ErrHandler:

        If Not ISEmpty(mstrErrorLogFileName) Then

            WriteToLogFile(mstrErrorLogFileName, _
                        Err.Number, _
                        Err.Description, _
                        MODULE_NAME, _
                        "CloseRecordset")

        End If

        Resume Cleanup

    End Sub

    ''' <summary>
    ''' Creates the profile database with CreateMDB, then creates its two tables with DDL. The
    ''' header table holds name, type, version and obsolete flag. The detail table holds name, type,
    ''' mask, domain, host, IP address and data source. It returns True only when the file did not
    ''' already exist and every step succeeded. Errors are logged and give False.
    ''' </summary>
    Private Function CreateSavedProfilesDatabase(ByVal strDatabaseName As String) As Boolean

        On Error GoTo ErrHandler

        Dim lngErrNo As Integer
        Dim strErrDesc As String
        Dim objCn As Object = Nothing
        Dim retVal As Boolean
        Dim retVal1 As Boolean

        retVal = False

        'create the database file, if not exists
        If Len(Dir(strDatabaseName, FileAttribute.ReadOnly Or FileAttribute.Hidden)) = 0 Then

            ' CreateMDB makes the empty database file, and the tables are then added over a new
            ' connection.
            If CreateMDB(strDatabaseName, mstrErrorLogFileName) Then

                '       create object for tblSavedProfiles
                If OpenConnection(objCn, strDatabaseName, mstrErrorLogFileName) Then

                    ' No key or index is declared, and Profile Name is Text(150) in both tables.
                    ' The queries match header and detail rows by Profile Name alone.
                    objCn.Execute("Create table [tblSavedProfiles] ([Profile Name] Text(150), [Profile Type] Number, [Version] Text(20), [Obsolete] YesNo)")
                    objCn.Execute("Create table [tblSavedProfileDetails] ([Profile Name] Text(150), [Profile Type] Number, [OS Type Mask] Number, [Domain Name] Text(255), [Host Name] Text(255), [IP Address] Text(100), [Data Source] Text(255))")

                    retVal = True

                End If

            End If

        End If

Cleanup:

        retVal1 = retVal

        If Not objCn Is Nothing Then CloseConnection(objCn, mstrErrorLogFileName)

        CreateSavedProfilesDatabase = retVal1

        Exit Function

ErrHandler:

        lngErrNo = Err.Number
        strErrDesc = Err.Description

        If Not ISEmpty(mstrErrorLogFileName) Then

            WriteToLogFile(mstrErrorLogFileName, _
                            lngErrNo, _
                            strErrDesc, _
                            MODULE_NAME, _
                            "CreateSavedProfilesDatabase")

        End If

        retVal = False

        Resume Cleanup

    End Function

    ''' <summary>
    ''' Follows the same pattern as CreateSavedProfilesDatabase for the host list file. It creates
    ''' tblServers with domain and host columns, and tblDomains with a domain column.
    ''' </summary>
    Private Function CreateHostListDatabase(ByVal strDatabaseName As String) As Boolean

        On Error GoTo ErrHandler

        Dim lngErrNo As Integer
        Dim strErrDesc As String
        Dim objCn As Object = Nothing
        Dim retVal As Boolean
        Dim retVal1 As Boolean

        retVal = False

        '   create the database file, if not exists

        If Len(Dir(strDatabaseName, FileAttribute.ReadOnly Or FileAttribute.Hidden)) = 0 Then

            If CreateMDB(strDatabaseName, mstrErrorLogFileName) Then

                '       create tables for the host list
                If OpenConnection(objCn, strDatabaseName, mstrErrorLogFileName) Then

                    objCn.Execute("Create table [tblServers] ([Domain Name] Text(255), [Host Name] Text(255))")
                    objCn.Execute("Create table [tblDomains] ([Domain Name] Text(255))")

                    retVal = True

                End If

            End If

        End If

Cleanup:

        retVal1 = retVal

        If Not objCn Is Nothing Then CloseConnection(objCn, mstrErrorLogFileName)

        CreateHostListDatabase = retVal1

        Exit Function

ErrHandler:

        lngErrNo = Err.Number
        strErrDesc = Err.Description

        If Not ISEmpty(mstrErrorLogFileName) Then
            WriteToLogFile(mstrErrorLogFileName, _
                            lngErrNo, _
                            strErrDesc, _
                            MODULE_NAME, _
                            "CreateHostListDatabase")
        End If

        retVal = False

        Resume Cleanup

    End Function

    ''' <summary>
    ''' Builds a full path by joining the application path and a file name with exactly one
    ''' backslash. Both C:\App and C:\App\ give C:\App\SavedProfiles.dat. Until an app path has been
    ''' stored, it uses the value that RetrieveDataFromInstallState returns for ProgramData, because
    ''' the AppPath setter never stores a blank.
    ''' </summary>
    Private Function CurrentPath(ByRef strFileName As String) As String
        Dim strTempAppPath As String

        strTempAppPath = AppPath

        If ISEmpty(Trim(strTempAppPath)) Then
            CurrentPath = RetrieveDataFromInstallState("ProgramData") & IIf(Not Right(RetrieveDataFromInstallState("ProgramData"), 1) = "\", "\", "") & strFileName
        Else
            CurrentPath = strTempAppPath & IIf(Not Right(strTempAppPath, 1) = "\", "\", "") & strFileName
        End If

    End Function

    ''' <summary>
    ''' Wraps a value in single quotes and doubles any quote inside it, so Lab's PCs becomes 'Lab''s
    ''' PCs'. Every profile and domain name placed into SQL in this class goes through it.
    ''' </summary>
    Private Function SqlLiteral(ByVal varValue As Object) As String
        SqlLiteral = "'" & Replace(CStr(varValue), "'", "''") & "'"
    End Function

    ''' <summary>
    ''' Defaults for a new instance: a Cancel result, no open dialog, no applied profile, and
    ''' existence testing switched on.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()
        mDialogResult = ScanProfileDialogResultEnum.spDialogResultCancel
        mblnIsInteractiveMode = False
        mScanProfileType = ScanProfileTypeEnum.spTypeUnknown
        mlngFlags = ScanProfileFlagsEnum.SP_FLAG_TEST_COMPUTER_EXISTENCE
    End Sub

    ''' <summary>
    ''' The constructor applies those defaults. The object still stays unusable until Initialize is
    ''' called.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub


    ''' <summary>
    ''' Reads a text file of DOMAIN\host records into the host manager, replacing what it held. A
    ''' record must split on the backslash into exactly two parts that pass IsValidHost. Each such
    ''' host is then looked up. A domain that cannot be confirmed, or does not match, is stored as
    ''' an error with the host rather than dropped. The result is True when at least one AddHost
    ''' call succeeds.
    ''' </summary>
    Private Function ImportComputerListFromFile(ByVal varDataSource As Object, _
                                                ByRef objHostInfoMgr As Object) As Boolean

        On Error GoTo ErrHandler

        Dim strHosts() As String
        Dim retVal As Boolean
        Dim retVal1 As Boolean   '       return value
        Dim lngFile As Short
        Dim utl As Utility
        Dim strRecord As String = ""
        Dim strDomainName As String
        Dim strOwner As String = ""
        Dim varUserData As Object = True
        Dim strComputerName As String
        Dim lngErrNumber As Integer
        Dim strErrDesc As String

        retVal = False

        ' A blank source path or a missing manager returns False without touching the manager.
        If Len(Trim(varDataSource)) > 0 And Not objHostInfoMgr Is Nothing Then

            utl = New Utility
            utl.AppPath = AppPath
            utl.ErrorLogFileName = ErrorLogFileName

            'remove old data, if any
            objHostInfoMgr.RemoveAll()

            ' FreeFile gives an unused file number, which is never 0, so lngFile doubles as the
            ' opened flag in Cleanup.
            lngFile = FreeFile()

            FileOpen(lngFile, varDataSource, OpenMode.Input)

            While Not EOF(lngFile)

                ' Input reads one comma- or line-delimited field at a time, so a line holding two
                ' comma-separated entries is read as two records.
                Input(lngFile, strRecord)
                ' The error details are reset for each record, so one host's lookup error is not
                ' reported for the next.
                lngErrNumber = 0
                strErrDesc = Nothing

                strHosts = Split(strRecord, "\")

                ' Exactly one backslash is required. CORP\PC1 splits into two parts and is used,
                ' while PC1 and CORP\PC1\X give one and three parts and are skipped.
                If UBound(strHosts) = 1 Then

                    strDomainName = Trim(strHosts(0))
                    strComputerName = Trim(strHosts(1))

                    If IsValidHost(strDomainName) Then

                        If IsValidHost(strComputerName) Then

                            'if computer belongs to the domain specified in the record
                            If utl.GetComputerDomainName(strComputerName, _
                                    False, _
                                    "", _
                                    "", _
                                    strOwner, _
                                    varUserData) Then

                                'if owner can be identified (owner should be nothing as the query is against
                                'local computer when it is off-line
                                If Not ISEmpty(Trim(strOwner)) Then

                                    ' The comparison ignores case, so corp and CORP match. A
                                    ' mismatch records -1 and a message naming both in upper case.
                                    If LCase(strOwner) <> LCase(strDomainName) Then
                                        lngErrNumber = -1
                                        strErrDesc = "The computer " & _
                                                        Quotes(UCase(strComputerName)) & _
                                                        " does not belong to " & _
                                                        Quotes(UCase(strDomainName)) & _
                                                        " domain."
                                    End If
                                Else

                                    lngErrNumber = -1
                                    strErrDesc = "Unable to determine the domain name to which the computer belongs."

                                End If

                            Else

                                ' When the lookup fails, it may return an array holding an error
                                ' number and a description, which are stored with the host.
                                ' Otherwise the host is added with no error.
                                If Not IsNothing(varUserData) Then

                                    lngErrNumber = varUserData(0)
                                    strErrDesc = varUserData(1)

                                End If

                            End If

                            ' Hosts are added even with an error recorded.
                            ' SaveProfileFromHostInfoMgrObject later writes only those whose
                            ' ErrorNumber is 0.
                            If objHostInfoMgr.AddHost( _
                                            strDomainName, _
                                            strComputerName, _
                                            lngErrNumber, _
                                            strErrDesc) Then

                                retVal = True

                            End If

                        End If

                    End If

                End If

                If Not IsNothing(strHosts) Then
                    strHosts = Nothing
                End If

                strRecord = Nothing

            End While

        End If

Cleanup:

        retVal1 = retVal

        ' Closes the file on both the normal path and the error path. The test on lngFile skips
        ' the close when no file was opened.
        If lngFile Then FileClose(lngFile)
        If Not IsNothing(strHosts) Then strHosts = Nothing

        ImportComputerListFromFile = retVal1

        Exit Function

ErrHandler:

        If Not ISEmpty(mstrErrorLogFileName) Then

            WriteToLogFile(mstrErrorLogFileName, _
                            Err.Number, _
                            Err.Description, _
                            MODULE_NAME, _
                            "ImportComputerListFromFile")

        End If

        retVal = False

        Resume Cleanup


    End Function

    ''' <summary>
    ''' A host or domain part is valid when it has no space and no backslash. For example, PC1
    ''' passes, while PC 1 and CORP\PC1 fail.
    ''' </summary>
    Private Function IsValidHost(ByVal strComputerName As String) As Boolean

        Dim intPos As Short, retVal As Boolean
        retVal = False
        intPos = 0

        If IsNothing(Trim(strComputerName)) Then

            retVal = False

        Else

            intPos = InStr(strComputerName, " ")

            If Not intPos = 0 Then

                retVal = False

            Else

                intPos = 0

                intPos = InStr(strComputerName, "\")

                If Not intPos = 0 Then

                    retVal = False

                Else
                    retVal = True

                End If

            End If

        End If

        IsValidHost = retVal

    End Function

    ''' <summary>
    ''' Writes the detail rows of an OS filter profile, each with the same mask. The with-domains
    ''' type gets one row per domain; the other type gets a single row with no domain.
    ''' SaveProfileDetailsInDB deletes the old rows before calling it.
    ''' </summary>
    Private Function SaveOSTypeProfile( _
                            ByVal strDatabaseName As String, _
                            ByVal strProfileName As String, _
                            ByVal profileType As ScanProfileTypeEnum, _
                            ByVal varOSTypeMask As Object, _
                            Optional ByRef varDomainList As Object = Nothing) As Boolean

        On Error GoTo ErrHandler

        Dim lngCtr As Integer
        Dim noOfItems As Integer
        Dim objCn As Object = Nothing
        Dim objRs As Object = Nothing
        Dim retVal As Boolean = False
        Dim retVal1 As Boolean = False

        If OpenConnection(objCn, strDatabaseName, mstrErrorLogFileName) Then

            ' The query selects every detail row, but the recordset is used only to append, so the
            ' existing rows are not read.
            If OpenRecordSet(objRs, _
                                "SELECT * FROM [tblSavedProfileDetails]", _
                                objCn, _
                                CursorTypeEnum.adOpenForwardOnly, _
                                LockTypeEnum.adLockOptimistic, _
                                CursorLocationEnum.adUseServer) Then


                ' The loop runs from 0 to UBound inclusive. Three domains give noOfItems 2 and
                ' three rows, and the without-domains type gets exactly one row.
                If profileType = ScanProfileTypeEnum.spTypeGenericOSFilterWithDomains Then
                    noOfItems = UBound(varDomainList)
                Else
                    noOfItems = 0
                End If

                For lngCtr = 0 To noOfItems

                    objRs.AddNew()

                    objRs("Profile Name") = strProfileName
                    objRs("Profile Type") = profileType
                    ' A mask that CInt cannot convert raises into the handler, which returns
                    ' False.
                    objRs("OS Type Mask") = CInt(varOSTypeMask)

                    If profileType = ScanProfileTypeEnum.spTypeGenericOSFilterWithDomains Then
                        objRs("Domain Name") = varDomainList(lngCtr)
                    End If

                    objRs.Update()

                Next

                retVal = True

                CloseRecordset(objRs)

            End If

            CloseConnection(objCn, mstrErrorLogFileName)


        End If

Cleanup:

        retVal1 = retVal

        If Not objRs Is Nothing Then CloseRecordset(objRs)
        If Not objCn Is Nothing Then CloseConnection(objCn, mstrErrorLogFileName)

        SaveOSTypeProfile = retVal1

        Exit Function

ErrHandler:

        If Not ISEmpty(mstrErrorLogFileName) Then

            WriteToLogFile(mstrErrorLogFileName, _
                                Err.Number, _
                                Err.Description, _
                                MODULE_NAME, _
                            "SaveOSTypeProfile")

        End If

        retVal = False

        Resume Cleanup

    End Function

    ''' <summary>
    ''' Writes the detail rows of a selected computer list inside a transaction. Each entry is split
    ''' at its first backslash into the domain, held in strComputerList, and the host. CORP\PC1
    ''' gives CORP and PC1, and CORP\A\B gives CORP and A\B. Blank entries and entries without a
    ''' backslash are skipped.
    ''' </summary>
    Private Function SaveSelectedComputerList(ByVal strDatabaseName As String, _
                                                ByVal strProfileName As String, _
                                                ByVal profileType As ScanProfileTypeEnum, _
                                                ByRef varComputersList As Object) As Boolean

        On Error GoTo ErrHandler

        Dim intPos As Short, lngCtr As Integer
        Dim strComputerList As String, strComputerName As String
        Dim noOfItems As Integer
        Dim objCn As Object = Nothing
        Dim objRs As Object = Nothing
        Dim retVal As Boolean
        Dim retVal1 As Boolean
        Dim blnInTrans As Boolean = False

        retVal = False
        noOfItems = 0

        If Not IsNothing(varComputersList) Then

            ' UBound is taken before the connection opens. A non-array value raises here, is
            ' logged, and gives False.
            noOfItems = UBound(varComputersList)

            If OpenConnection(objCn, strDatabaseName, mstrErrorLogFileName) Then

                ' The old detail rows are removed in the same transaction as the new ones are
                ' written, so they are kept when nothing can be saved.
                objCn.BeginTrans()
                blnInTrans = True
                objCn.Execute("DELETE * FROM [tblSavedProfileDetails] WHERE [Profile Name]=" & SqlLiteral(strProfileName))

                If OpenRecordSet(objRs, _
                                "SELECT * FROM [tblSavedProfileDetails] WHERE 1=2", _
                                objCn, _
                                CursorTypeEnum.adOpenForwardOnly, _
                                LockTypeEnum.adLockOptimistic, _
                                CursorLocationEnum.adUseServer) Then

                    For lngCtr = 0 To noOfItems

                        ' Entries that are empty or hold only spaces are skipped without counting
                        ' as failures.
                        If Len(Trim(varComputersList(lngCtr))) > 0 Then


                            ' InStr gives the 1-based position of the first backslash. For
                            ' CORP\PC1 it is 5, so Mid takes characters 1 to 4 as the domain and
                            ' everything from character 6 as the host.
                            intPos = InStr(1, varComputersList(lngCtr), "\")

                            If intPos Then

                                strComputerList = Mid(varComputersList(lngCtr), 1, intPos - 1)
                                strComputerName = Mid(varComputersList(lngCtr), intPos + 1)

                                objRs.AddNew()

                                objRs("Profile Name") = strProfileName
                                objRs("Profile Type") = profileType
                                objRs("Domain Name") = strComputerList
                                objRs("Host Name") = strComputerName

                                objRs.Update()

                                retVal = True 'return true if atleast one computer entry is found

                            End If

                        End If

                    Next

                    CloseRecordset(objRs)

                End If

                ' The transaction is committed only when at least one row was written. A list
                ' holding only PC1, which has no backslash, rolls back and leaves the old rows as
                ' they were.
                If retVal Then objCn.CommitTrans() Else objCn.RollbackTrans()
                blnInTrans = False

                CloseConnection(objCn, mstrErrorLogFileName)

            End If

        End If

Cleanup:

        retVal1 = retVal

        If Not objRs Is Nothing Then CloseRecordset(objRs)
        ' blnInTrans is still True only when an error struck between BeginTrans and the commit
        ' line. The rollback here then undoes the delete and any rows that were added.
        If blnInTrans Then
            blnInTrans = False
            objCn.RollbackTrans()
        End If
        If Not objCn Is Nothing Then CloseConnection(objCn, mstrErrorLogFileName)

        SaveSelectedComputerList = retVal1

        Exit Function

ErrHandler:

        If Not ISEmpty(mstrErrorLogFileName) Then

            WriteToLogFile(mstrErrorLogFileName, _
                                Err.Number, _
                                Err.Description, _
                                MODULE_NAME, _
                            "SaveSelectedComputerList")

        End If

        retVal = False

        Resume Cleanup

    End Function

    ''' <summary>
    ''' Returns the names of all non-obsolete profiles in name order, and raises only when the
    ''' object is not initialized.
    ''' </summary>
    Public Function GetSavedProfiles(ByRef varListOfProfiles As Object) As Boolean

        Dim retVal As Boolean = False
        Dim strDesc As String

        If IsInitialized() Then

            retVal = GetSavedProfileListFromDB(CurrentPath(ENTERPRISE_PROFILE_DATABASE_NAME), varListOfProfiles)

        Else

            strDesc = ERROR_DESC_NOT_INITIALIZED

            Err.Raise(ScanProfileErrorConstants.spErrorObjectNotInitialized, MODULE_NAME, ERROR_DESC_NOT_INITIALIZED)

        End If

        GetSavedProfiles = retVal

    End Function

    ''' <summary>
    ''' Fills varListOfProfiles from a client-side cursor, so RecordCount can size the array. With
    ''' no matching profiles the list stays Nothing and the result is False, without any raise.
    ''' </summary>
    Private Function GetSavedProfileListFromDB(ByVal strDatabaseName As String, _
                                                ByRef varListOfProfiles As Object) As Boolean
        On Error GoTo ErrHandler

        Dim objCn As Object = Nothing
        Dim objRs As Object = Nothing
        Dim retVal As Boolean
        Dim lngCtr As Integer

        lngCtr = 0

        If Not IsNothing(varListOfProfiles) Then varListOfProfiles = Nothing
        retVal = False

        If OpenConnection(objCn, strDatabaseName, mstrErrorLogFileName) Then

            ' Obsolete profiles are left out. SaveProfileInDB writes False unless it is told
            ' otherwise, and no call in this class tells it otherwise.
            If OpenRecordSet(objRs, _
                            "SELECT [Profile Name] FROM [tblSavedProfiles] WHERE [Obsolete]=false ORDER BY [Profile Name]", _
                            objCn, _
                            CursorTypeEnum.adOpenForwardOnly, _
                            LockTypeEnum.adLockReadOnly, _
                            CursorLocationEnum.adUseClient) Then

                If Not objRs.EOF Then

                    ReDim varListOfProfiles(objRs.RecordCount - 1)
                    retVal = True

                End If

                While Not objRs.EOF

                    varListOfProfiles(lngCtr) = objRs("Profile Name").Value
                    lngCtr = lngCtr + 1

                    objRs.MoveNext()

                End While

                CloseRecordset(objRs)

            End If

            CloseConnection(objCn, mstrErrorLogFileName)

        End If

Cleanup:

        GetSavedProfileListFromDB = retVal

        If Not objRs Is Nothing Then CloseRecordset(objRs)
        If Not objCn Is Nothing Then CloseConnection(objCn, mstrErrorLogFileName)

        Exit Function

ErrHandler:

        If Not ISEmpty(mstrErrorLogFileName) Then

            WriteToLogFile(mstrErrorLogFileName, _
                            Err.Number, _
                            Err.Description, _
                            MODULE_NAME, _
                            "GetSavedProfileListFromDB")
        End If

        retVal = False

        Resume Cleanup

    End Function

    ''' <summary>
    ''' Returns the distinct domain names of a profile's detail rows in upper case, with Null
    ''' domains as empty strings. A client cursor supplies the RecordCount used for the ReDim. No
    ''' rows gives False and leaves varDomains as Nothing.
    ''' </summary>
    Private Function GetProfileSelectedDomainList(ByVal strProfileName As Object, _
                                                    ByRef varDomains As Object) As Boolean
        On Error GoTo ErrHandler

        Dim objCn As Object = Nothing
        Dim objRs As Object = Nothing
        Dim retVal As Boolean
        Dim lngCtr As Short
        Dim strDatabaseName As String
        Dim strSql As String
        Dim strDomainName As String

        retVal = False
        lngCtr = 0

        If Not IsNothing(varDomains) Then varDomains = Nothing
        strDatabaseName = CurrentPath(ENTERPRISE_PROFILE_DATABASE_NAME)
        strSql = "SELECT DISTINCT([Domain Name]) FROM [tblSavedProfileDetails] WHERE [Profile Name] = " & SqlLiteral(strProfileName)

        If OpenConnection(objCn, strDatabaseName, mstrErrorLogFileName) Then

            If OpenRecordSet(objRs, _
                            strSql, _
                            objCn, _
                            CursorTypeEnum.adOpenForwardOnly, _
                            LockTypeEnum.adLockReadOnly, _
                            CursorLocationEnum.adUseClient) Then

                If Not objRs.EOF Then

                    ReDim varDomains(objRs.RecordCount - 1)

                    While Not objRs.EOF

                        strDomainName = Nvl(UCase(objRs("Domain Name").Value), "")

                        varDomains(lngCtr) = strDomainName
                        lngCtr = lngCtr + 1

                        objRs.MoveNext()

                    End While

                    retVal = True

                End If

                CloseRecordset(objRs)

            End If

            CloseConnection(objCn, mstrErrorLogFileName)

        End If

Cleanup:

        GetProfileSelectedDomainList = retVal

        If Not objRs Is Nothing Then CloseRecordset(objRs)
        If Not objCn Is Nothing Then CloseConnection(objCn, mstrErrorLogFileName)

        Exit Function

ErrHandler:

        If Not ISEmpty(mstrErrorLogFileName) Then

            WriteToLogFile(mstrErrorLogFileName, _
                            Err.Number, _
                            Err.Description, _
                            MODULE_NAME, _
                            "GetProfileSelectedDomainList")
        End If

        Resume Cleanup

    End Function

    ''' <summary>
    ''' Returns the domains a profile covers, with their count. List profiles and OS profiles with
    ''' domains read the domains stored in their detail rows, and an empty result raises
    ''' spErrorProfileDomainListReadFailed. OS profiles without domains ask the helper for all
    ''' domains through GetDomains.
    ''' </summary>
    Public Function GetProfileDomainList(ByVal strProfileName As String, _
                                            ByRef varDomainList As Object, _
                                            ByRef varEntriesRead As Object) As Boolean

        Dim blnIsProfileExists As Boolean = False
        Dim retVal As Boolean = False
        Dim retVal1 As Boolean
        Dim profileType As ScanProfileTypeEnum
        Dim strDesc As String

        If Not IsNothing(varDomainList) Then varDomainList = Nothing

        '   validate
        If Not IsInitialized() Then

            strDesc = ERROR_DESC_NOT_INITIALIZED

            Err.Raise(ScanProfileErrorConstants.spErrorObjectNotInitialized, MODULE_NAME, strDesc)

        End If

        '   if profile name is blank, return
        If IsNothing(Trim(strProfileName)) Then

            strDesc = ERROR_DESC_INVALID_PROFILE_NAME

            Err.Raise(ScanProfileErrorConstants.spErrorInvalidArgument, MODULE_NAME, strDesc)

        End If

        '   if the profile does not exist, return
        blnIsProfileExists = ScanProfileExists(strProfileName)

        If Not blnIsProfileExists Then

            strDesc = "The profile " & _
                        Quotes(strProfileName) & _
                        " was not found."

            Err.Raise(ScanProfileErrorConstants.spErrorProfileNotFound, MODULE_NAME, strDesc)

        End If

        '   get the profile type
        retVal1 = GetProfileType(strProfileName, profileType)

        If retVal1 Then

            Select Case profileType

                Case ScanProfileTypeEnum.spTypeImportedComputerList, ScanProfileTypeEnum.spTypeSelectedComputerList, ScanProfileTypeEnum.spTypeGenericOSFilterWithDomains, ScanProfileTypeEnum.spTypeImportedIPAddressList
                    If GetProfileSelectedDomainList(strProfileName, _
                                                            varDomainList) Then

                        If Not IsNothing(varDomainList) Then

                            ' UBound plus one turns the zero-based array into a count. For
                            ' example, two domains give 2.
                            varEntriesRead = UBound(varDomainList) + 1
                            retVal = True

                        End If

                    Else

                        strDesc = "Unable to retrieve domain list for " & _
                                    Quotes(strProfileName) & _
                                    " profile."

                        Err.Raise(ScanProfileErrorConstants.spErrorProfileDomainListReadFailed, MODULE_NAME, strDesc)

                    End If

                Case ScanProfileTypeEnum.spTypeGenericOSFilterWithoutDomains
                    retVal = GetDomains(varDomainList, varEntriesRead)


            End Select

        End If

        GetProfileDomainList = retVal

    End Function

    ''' <summary>
    ''' Shows the preview form modally for an existing profile and returns True once it closes. A
    ''' missing initialization, a blank name and a missing profile are all raised before the form is
    ''' created.
    ''' </summary>
    Public Function ShowPreview(ByVal strProfileName As String) As Boolean
        Dim retVal As Boolean
        Dim bReturn As Boolean = False
        Dim preview As frmPreviewProfile
        Dim strDesc As String

        retVal = False

        '   validate
        If Not IsInitialized() Then

            strDesc = ERROR_DESC_NOT_INITIALIZED

            Err.Raise(ScanProfileErrorConstants.spErrorObjectNotInitialized, MODULE_NAME, ERROR_DESC_NOT_INITIALIZED)

        End If

        '   if profile name is blank, return
        If ISEmpty(Trim(strProfileName)) Then

            strDesc = ERROR_DESC_INVALID_PROFILE_NAME

            Err.Raise(ScanProfileErrorConstants.spErrorInvalidArgument, MODULE_NAME, strDesc)

        End If

        bReturn = ScanProfileExists(strProfileName)

        If bReturn Then

            mblnIsInteractiveMode = True

            preview = New frmPreviewProfile()
            preview.ProfileObject = Me      'pass a reference of ourselves
            preview.ProfileName = strProfileName
            preview.AppPath = AppPath
            preview.ErrorLogFileName = ErrorLogFileName
            preview.ShowDialog()

            retVal = True

        Else

            strDesc = "The profile " & _
                        Quotes(strProfileName) & _
                        " was not found."

            Err.Raise(ScanProfileErrorConstants.spErrorProfileNotFound, MODULE_NAME, strDesc)

        End If


        ShowPreview = retVal
        mblnIsInteractiveMode = False
        preview = Nothing

    End Function

    ''' <summary>
    ''' Counts the detail rows whose profile name, type and domain all match, through a Utility
    ''' instance. One or more rows means the domain belongs to the profile. Errors are logged and
    ''' give False.
    ''' </summary>
    Private Function IsDomainExistsInProfile(ByVal strProfileName As String, _
                                                ByVal profileType As ScanProfileTypeEnum, _
                                                ByVal strDomainName As String) As Boolean
        On Error GoTo ErrHandler

        Dim lngCtr As Integer
        Dim retVal As Boolean = False
        Dim retVal1 As Boolean
        Dim utl As Utility

        utl = New Utility

        utl.AppPath = AppPath
        utl.ErrorLogFileName = ErrorLogFileName
        utl.ProfileObject = Me

        lngCtr = utl.GetRecordCount("tblSavedProfileDetails", CurrentPath(ENTERPRISE_PROFILE_DATABASE_NAME), "[Profile Name] = " & _
                                    SqlLiteral(strProfileName) & " AND [Profile Type] = " & profileType & _
                                    " AND [Domain Name] = " & SqlLiteral(strDomainName))

        If lngCtr > 0 Then
            retVal = True
        Else
            retVal = False
        End If

Cleanup:

        utl = Nothing

        retVal1 = retVal

        IsDomainExistsInProfile = retVal1

        Exit Function

ErrHandler:

        If Not ISEmpty(mstrErrorLogFileName) Then

            WriteToLogFile(mstrErrorLogFileName, _
                            Err.Number, _
                            Err.Description, _
                            MODULE_NAME, _
                            "IsDomainExistsInProfile")

        End If

        retVal = False

        Resume Cleanup


    End Function

    ''' <summary>
    ''' Uses the same Dir attribute mask as Initialize. A missing file makes IsInitialized fail, so
    ''' the other public methods raise until Initialize runs again.
    ''' </summary>
    Private Function IsDatabaseExists() As Boolean
        If Not Len(Dir(CurrentPath(ENTERPRISE_PROFILE_DATABASE_NAME), FileAttribute.ReadOnly Or FileAttribute.Hidden Or FileAttribute.System)) = 0 Then
            IsDatabaseExists = True
        Else
            IsDatabaseExists = False 'need to be recreated
        End If

    End Function

    ''' <summary>
    ''' Requires a stored app path, a stored log path and an existing profile database file. Any
    ''' failed check exits with the default False.
    ''' </summary>
    Private Function IsInitialized() As Boolean
        Dim retVal As Boolean = False

        If IsNothing(Trim(mstrAppPath)) Then
            Exit Function
        End If

        If IsNothing(Trim(mstrErrorLogFileName)) Then
            Exit Function
        End If

        If Not IsDatabaseExists() Then
            Exit Function
        End If

        retVal = True

        IsInitialized = retVal

    End Function

    ''' <summary>
    ''' Loads a saved imported profile back into the host manager. It clears the manager, then adds
    ''' every detail row for the name with its IP address, domain and host, and no error.
    ''' strDatabaseName is the database path, and strTableName is placed into the SQL as given.
    ''' </summary>
    Private Function LoadImportedListFromDB( _
                        ByVal strProfileName As String, _
                        ByVal profileType As ScanProfileTypeEnum, _
                        ByVal strDatabaseName As String, _
                        ByVal strTableName As String, _
                        ByRef objHostInfoMgr As HostInfoManager) As Boolean
        On Error GoTo ErrHandler

        Dim retVal As Boolean
        Dim objCn As Object = Nothing
        Dim objRs As Object = Nothing
        Dim strDomain As String
        Dim strHost As String
        Dim strIPAddress As String
        Dim strSQL As String

        If OpenConnection(objCn, strDatabaseName, mstrErrorLogFileName) Then

            strSQL = "SELECT * FROM " & strTableName & " WHERE [Profile Name] = " & SqlLiteral(strProfileName)

            objHostInfoMgr.RemoveAll()

            If OpenRecordSet(objRs, strSQL, objCn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly, CursorLocationEnum.adUseServer) Then

                While Not objRs.EOF

                    ' A Null IP Address becomes Nothing, so rows without a stored address are
                    ' still added.
                    If Not IsDBNull(objRs("IP Address").Value) Then
                        strIPAddress = objRs("IP Address").Value
                    Else
                        strIPAddress = Nothing
                    End If

                    strDomain = objRs("Domain Name").Value
                    strHost = objRs("Host Name").Value

                    objHostInfoMgr.AddIPAddress( _
                    strIPAddress, _
                    strDomain, _
                    strHost, 0, Nothing)

                    objRs.MoveNext()

                End While

                ' True once the rows were read, including when there were none. An empty profile
                ' therefore gives an empty manager and True.
                retVal = True

            End If

        End If

Cleanup:

        ' CloseRecordset does nothing for a Nothing reference, so this line runs whether or not
        ' the recordset was opened.
        CloseRecordset(objRs)
        CloseConnection(objCn, mstrErrorLogFileName)

        LoadImportedListFromDB = retVal

        Exit Function

ErrHandler:

        If Not ISEmpty(mstrErrorLogFileName) Then

            WriteToLogFile(mstrErrorLogFileName, _
                            Err.Number, _
                            Err.Description, _
                            MODULE_NAME, _
                            "LoadImportedListFromDB")

        End If

        retVal = False

        Resume Cleanup

    End Function

    Private Function LoadComputerListFromDB(ByVal strProfileName As String, _
                            ByVal profileType As ScanProfileTypeEnum, _
                            ByVal strDatabaseName As String, _
                            ByVal strTableName As String, _
                            ByRef objHostInfoMgr As HostInfoManager) As Boolean
        On Error GoTo ErrHandler

        Dim retVal As Boolean
        Dim objCn As Object = Nothing
        Dim objRs As Object = Nothing
        Dim strDomain As String
        Dim strHost As String
        Dim strSQL As String

        If OpenConnection(objCn, strDatabaseName, mstrErrorLogFileName) Then

            strSQL = "SELECT * FROM " & strTableName & " WHERE [Profile Name] = " & SqlLiteral(strProfileName)

            objHostInfoMgr.RemoveAll()

            If OpenRecordSet(objRs, strSQL, objCn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly, CursorLocationEnum.adUseServer) Then

                While Not objRs.EOF

                    strDomain = objRs("Domain Name").Value
                    strHost = objRs("Host Name").Value

                    objHostInfoMgr.AddHost( _
                    strDomain, _
                    strHost, 0, Nothing)

                    objRs.MoveNext()

                End While

                retVal = True

            End If

        End If

Cleanup:

        CloseRecordset(objRs)
        CloseConnection(objCn, mstrErrorLogFileName)

        LoadComputerListFromDB = retVal

        Exit Function

ErrHandler:

        If Not ISEmpty(mstrErrorLogFileName) Then

            WriteToLogFile(mstrErrorLogFileName, _
                            Err.Number, _
                            Err.Description, _
                            MODULE_NAME, _
                            "LoadComputerListFromDB")

        End If

        retVal = False

        Resume Cleanup
    End Function

    ''' <summary>
    ''' Reads a text file of IP addresses into the host manager, replacing its contents. Each field
    ''' that Utility accepts as an IP address is looked up for its domain and host. A failed lookup
    ''' stores the returned error number and description with the address instead of dropping it.
    ''' Fields that are not valid addresses are skipped. The result is True when at least one
    ''' AddIPAddress call succeeds.
    ''' </summary>
    Private Function ImportIPAddressListFromFile(ByVal varDataSource As Object, _
                                            ByRef objHostInfoMgr As Object) As Boolean

        On Error GoTo ErrHandler

        Dim retVal As Boolean, retVal1 As Boolean
        Dim utl As Utility
        Dim lngFile As Short
        Dim strIPAddress As String = ""
        Dim strDomainName As String = ""
        Dim strHostName As String = ""
        Dim intErrNumber As Integer
        Dim strerrDesc As String
        Dim varUserData As Object = Nothing

        retVal = False

        If Len(Trim(varDataSource)) > 0 And Not objHostInfoMgr Is Nothing Then

            utl = New Utility
            utl.AppPath = AppPath
            utl.ErrorLogFileName = ErrorLogFileName

            'remove old data, if any
            objHostInfoMgr.RemoveAll()

            lngFile = FreeFile()

            FileOpen(lngFile, varDataSource, OpenMode.Input)

            While Not EOF(lngFile)

                Input(lngFile, strIPAddress)

                ' The domain, host and error fields are reset for each address, so one lookup's
                ' results do not carry over to the next.
                intErrNumber = 0
                strerrDesc = Nothing
                strDomainName = ""
                strHostName = ""

                If utl.IsValidIPAddress(strIPAddress) Then

                    If Not utl.LookupIPAddress(strIPAddress, _
                                                False, _
                                                strDomainName, _
                                                strHostName, varUserData) Then

                        If Not IsNothing(varUserData) Then

                            intErrNumber = varUserData(0)
                            strerrDesc = varUserData(1)

                            ' varUserData is cleared after use, so a later failed lookup cannot
                            ' pick up these error details again.
                            varUserData = Nothing

                        End If

                    End If

                    If objHostInfoMgr.AddIPAddress( _
                                                strIPAddress, _
                                                strDomainName, _
                                                strHostName, _
                                                intErrNumber, _
                                                strerrDesc) Then
                        retVal = True
                    End If

                End If

            End While

        End If

Cleanup:

        retVal1 = retVal

        utl = Nothing
        If Not IsNothing(varUserData) Then varUserData = Nothing
        If lngFile Then FileClose(lngFile)

        ImportIPAddressListFromFile = retVal1

        Exit Function

ErrHandler:

        If Not ISEmpty(mstrErrorLogFileName) Then

            WriteToLogFile(mstrErrorLogFileName, _
                            Err.Number, _
                            Err.Description, _
                            MODULE_NAME, _
                            "ImportIPAddressListFromFile")

        End If

        retVal = False

        Resume Cleanup

    End Function

    ''' <summary>
    ''' Fills the host manager for an imported profile type, either from a text file or from saved
    ''' detail rows, and shows the wait cursor while it works. The default cursor is restored in
    ''' Cleanup on both paths. Any other profile type or source leaves the manager alone and returns
    ''' False.
    ''' </summary>
    Friend Function ImportData(ByVal strProfileName As String, _
                       ByVal profileType As ScanProfileTypeEnum, _
                       ByRef objHostInfoMgr As Object, _
                       ByVal importDataFrom As mVariables.ImportDataSourceEnum, _
                       ByVal varDataSourcePathName As Object) As Boolean
        On Error GoTo ErrHandler

        Dim retVal As Boolean = False
        Dim strTableName As String

        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        Select Case profileType

            Case ScanProfileTypeEnum.spTypeImportedComputerList

                If importDataFrom = mVariables.ImportDataSourceEnum.ImportDataFromTextFile Then

                    retVal = ImportComputerListFromFile(varDataSourcePathName, objHostInfoMgr)

                Else

                    ' For the database source, varDataSourcePathName is the path of the database
                    ' file, not of a text file.
                    If importDataFrom = mVariables.ImportDataSourceEnum.ImportDataFromDatabase Then
                        strTableName = "[tblSavedProfileDetails]"
                        retVal = LoadImportedListFromDB(strProfileName, profileType, CStr(varDataSourcePathName), strTableName, objHostInfoMgr)
                    End If

                End If

            Case ScanProfileTypeEnum.spTypeImportedIPAddressList

                If importDataFrom = mVariables.ImportDataSourceEnum.ImportDataFromTextFile Then

                    retVal = ImportIPAddressListFromFile(varDataSourcePathName, objHostInfoMgr)

                Else

                    If importDataFrom = mVariables.ImportDataSourceEnum.ImportDataFromDatabase Then

                        strTableName = "[tblSavedProfileDetails]"

                        retVal = LoadImportedListFromDB(strProfileName, profileType, CStr(varDataSourcePathName), strTableName, objHostInfoMgr)
                    End If

                End If

        End Select

Cleanup:

        System.Windows.Forms.Cursor.Current = Cursors.Default

        ImportData = retVal

        Exit Function

ErrHandler:

        If Not ISEmpty(mstrErrorLogFileName) Then

            WriteToLogFile(mstrErrorLogFileName, _
                           Err.Number, _
                           Err.Description, _
                           MODULE_NAME, _
                           "ImportData")

        End If

        retVal = False

        Resume Cleanup


    End Function

    ''' <summary>
    ''' Saves an imported profile from hosts already held by objHostInfoMgr, such as those filled by
    ''' ImportData. strFileName is only recorded as the Data Source of each row. The checks and
    ''' ordering follow the other creators: validation errors and a duplicate name raise, and
    ''' details are written before the header row.
    ''' </summary>
    Friend Function CreateProfileFromImportedList( _
                        ByVal strProfileName As String, _
                        ByVal profileType As ScanProfileTypeEnum, _
                        ByVal creationDisposition As ScanProfileCreationDispositionEnum, _
                        ByVal strFileName As String, _
                        ByRef objHostInfoMgr As Object) As Boolean

        Dim blnIsProfileCreated As Boolean = False
        Dim retVal As Boolean = False
        Dim errConst As ScanProfileErrorConstants
        Dim strProfileDBPath As String
        Dim strDesc As String
        Dim blnResult As Boolean

        'validate
        If Not IsInitialized() Then

            strDesc = ERROR_DESC_NOT_INITIALIZED

            Err.Raise(ScanProfileErrorConstants.spErrorObjectNotInitialized, MODULE_NAME, strDesc)

        End If

        '   validate profile name
        If ISEmpty(Trim(strProfileName)) Then

            strDesc = ERROR_DESC_INVALID_PROFILE_NAME

            Err.Raise(ScanProfileErrorConstants.spErrorInvalidArgument, MODULE_NAME, strDesc)

        End If


        'check profile type
        If Not profileType = ScanProfileTypeEnum.spTypeImportedIPAddressList And Not profileType = ScanProfileTypeEnum.spTypeImportedComputerList Then

            strDesc = ERROR_DESC_INVALID_PROFILE_TYPE

            Err.Raise(ScanProfileErrorConstants.spErrorInvalidArgument, MODULE_NAME, strDesc)

        End If

        strProfileDBPath = CurrentPath(ENTERPRISE_PROFILE_DATABASE_NAME)

        If creationDisposition = ScanProfileCreationDispositionEnum.spDispositionCreateNew Then

            '   check if profile name already exists

            blnResult = ScanProfileExists(strProfileName)

            If blnResult Then

                strDesc = "A Profile called " & _
                            Quotes(strProfileName) & _
                            " already exists."

                Err.Raise(ScanProfileErrorConstants.spErrorProfileAlreadyExists, MODULE_NAME, strDesc)

            End If

        End If


        '   save data
        blnIsProfileCreated = SaveProfileDetailsInDB(strProfileDBPath, strProfileName, profileType, strFileName, Nothing, objHostInfoMgr)

        ' A False detail save covers a missing manager, an enumeration that could not be opened,
        ' and any database error. All of these are raised as spErrorImportFailed.
        If blnIsProfileCreated Then

            '           save profile name and type
            If creationDisposition = ScanProfileCreationDispositionEnum.spDispositionCreateNew Then  'if it's a new profile, save it
                blnIsProfileCreated = SaveProfileInDB(strProfileDBPath, strProfileName, profileType, mstrProductVersionNumber)
            End If
        Else

            strDesc = ERROR_DESC_IMPORT_FAILED

            errConst = ScanProfileErrorConstants.spErrorImportFailed

            Err.Raise(errConst, MODULE_NAME, strDesc)

        End If


        retVal = blnIsProfileCreated


        CreateProfileFromImportedList = retVal

    End Function

    ''' <summary>
    ''' Writes the hosts held by the manager as detail rows. The manager is walked with a position
    ''' handle: OpenHostInfoEnum starts it, and each GetNextHostInfoItem returns an item and moves
    ''' the handle on. Once the handle equals INVALID_HOSTINFO_HANDLE_VALUE, that item is not
    ''' written and the loop ends. Only hosts with ErrorNumber 0 are saved, and the IP column is
    ''' filled only for IP list profiles. True means the enumeration ran to its end, even if no row
    ''' was written.
    ''' </summary>
    Private Function SaveProfileFromHostInfoMgrObject(ByVal strDatbaseName As String, _
                                            ByVal strProfileName As String, _
                                            ByVal profileType As ScanProfileTypeEnum, _
                                            ByVal varDataSourcePathName As Object, _
                                            ByRef objHostInfoMgr As Object) As Boolean
        On Error GoTo ErrHandler

        Dim retVal As Boolean = False
        Dim objCn As Object = Nothing
        Dim objRs As Object = Nothing
        Dim lngPosInfo As Short
        Dim udtHostInfo As HostInfo

        If Not objHostInfoMgr Is Nothing Then


            If OpenConnection(objCn, strDatbaseName, mstrErrorLogFileName) Then

                ' The profile's old detail rows are removed on this same connection before the new
                ' ones are appended, so saving an edit replaces the list instead of adding to it.
                ' With adExecuteNoRecords, no recordset is built for the delete.
                objCn.Execute("DELETE FROM [tblSavedProfileDetails] WHERE [Profile Name] = " & SqlLiteral(strProfileName), , adExecuteNoRecords)

                If OpenRecordSet(objRs, _
                                "SELECT * FROM [tblSavedProfileDetails] WHERE 1=2", _
                                objCn, _
                                CursorTypeEnum.adOpenForwardOnly, _
                                LockTypeEnum.adLockOptimistic, _
                            CursorLocationEnum.adUseServer) Then


                    If objHostInfoMgr.OpenHostInfoEnum(lngPosInfo) Then


                        Do
                            udtHostInfo = objHostInfoMgr.GetNextHostInfoItem(lngPosInfo)

                            If Not lngPosInfo = INVALID_HOSTINFO_HANDLE_VALUE Then

                                ' Hosts whose domain or address lookup failed during import are
                                ' left out of the saved profile.
                                If udtHostInfo.ErrorNumber = 0 Then
                                    objRs.AddNew()
                                    objRs("Profile Name") = strProfileName
                                    objRs("Profile Type") = profileType
                                    objRs("Domain Name") = udtHostInfo.DomainName
                                    objRs("Host Name") = udtHostInfo.HostName
                                    objRs("Data Source") = varDataSourcePathName

                                    If profileType = ScanProfileTypeEnum.spTypeImportedIPAddressList Then
                                        objRs("IP Address") = udtHostInfo.IPAddress
                                    End If

                                    objRs.Update()
                                End If

                            End If

                            udtHostInfo = Nothing

                        Loop While Not lngPosInfo = INVALID_HOSTINFO_HANDLE_VALUE

                        retVal = True

                    End If

                End If

            End If

        End If

Cleanup:

        CloseRecordset(objRs)
        CloseConnection(objCn, mstrErrorLogFileName)

        SaveProfileFromHostInfoMgrObject = retVal

        Exit Function

ErrHandler:

        If Not ISEmpty(mstrErrorLogFileName) Then

            WriteToLogFile(mstrErrorLogFileName, _
                            Err.Number, _
                            Err.Description, _
                            MODULE_NAME, _
                        "SaveProfileFromHostInfoMgrObject")

        End If

        retVal = False

        Resume Cleanup

    End Function

    ''' <summary>
    ''' A variant of GetProfileComputerList for imported IP list profiles that passes the
    ''' additional-info flags through, so entries can carry their IP addresses. Other profile types
    ''' return False with a count of 0 and no raise. GetProfileType still raises for an
    ''' uninitialized object or a missing profile, and an empty list raises a read failure.
    ''' </summary>
    Friend Function GetProfileComputerListWithAddlInfo(ByVal strProfileName As String, _
                                            ByVal strDomainName As String, _
                                            ByRef varComputerList As Object, _
                                            ByRef varEntriesRead As Object, _
                                            ByVal AdditionalInfoToFetch As mVariables.ScanProfileAdditionalInfoTypeEnum) As Boolean

        Dim retVal As Boolean = False
        Dim retVal1 As Boolean = False
        Dim profileType As ScanProfileTypeEnum
        Dim strDesc As String

        varEntriesRead = 0

        If Not IsNothing(varComputerList) Then
            varComputerList = Nothing
        End If

        '   get the profile type
        If GetProfileType(strProfileName, profileType) Then

            '   if profile type is an imported IP address list
            If profileType = ScanProfileTypeEnum.spTypeImportedIPAddressList Then

                retVal1 = GetProfileSelectedComputerList(strProfileName, _
                                                            profileType, _
                                                            strDomainName, _
                                                            varComputerList, AdditionalInfoToFetch)

                If retVal1 Then

                    varEntriesRead = (UBound(varComputerList) + 1)

                Else

                    'if profile was enumerate type
                    If IsNothing(Trim(strDomainName)) Then

                        strDesc = "Unable to retrieve computer list for" & _
                               Quotes(strProfileName) & " profile."
                    Else
                        strDesc = "Unable to retrieve computer list for " & _
                                    Quotes(strDomainName) & _
                                    " domain in " & _
                                    Quotes(strProfileName) & _
                                    " profile."
                    End If

                    Err.Raise(ScanProfileErrorConstants.spErrorProfileComputerListReadFailed, MODULE_NAME, strDesc)

                End If

            End If

        End If

        retVal = retVal1

        GetProfileComputerListWithAddlInfo = retVal

    End Function
End Class
