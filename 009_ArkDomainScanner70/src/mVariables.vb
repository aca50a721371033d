' Shared enums and constants for several forms: numeric values matching ADO's cursor location,
' cursor type, lock type and execute options, selectors for the import source and extra profile
' info, profile change flags, the saved-profile and host list file names, a message box caption,
' Windows OS type bit flags and a report field length. Option Strict Off lets code here use
' implicit narrowing conversions.
Option Strict Off
Option Explicit On

Module mVariables
    Public Enum CursorLocationEnum
        adUseNone = 1
        adUseServer = 2
        adUseClient = 3
    End Enum

    Public Enum CursorTypeEnum
        adOpenForwardOnly = 0
        adOpenKeyset = 1
        adOpenDynamic = 2
        adOpenStatic = 3
    End Enum

    Public Enum LockTypeEnum
        adLockReadOnly = 1
        adLockPessimistic = 2
        adLockOptimistic = 3
        adLockBatchOptimistic = 4
    End Enum

    Public Const adExecuteNoRecords As Short = 128

    Public Enum ImportDataSourceEnum
        ImportDataSourceUnspecified = -1        ' -1 = not specified / uninitialized
        ImportDataFromDatabase = 0
        ImportDataFromTextFile = 1
    End Enum

    Public Enum ScanProfileAdditionalInfoTypeEnum
        SP_ADDL_INFO_UNSPECIFIED = 0
        SP_ADDL_INFO_IPADDRESS = 1
    End Enum

    '   *********************************************************************************************************************************************
    '   mVariables: Global Variables used in several forms
    '   *********************************************************************************************************************************************

    Public Const FLAG_PROFILE_CHANGED As Short = 1
    ''' <summary>
    ''' Paired with FLAG_PROFILE_CHANGED as a 1 or 0 change marker.
    ''' </summary>
    Public Const FLAG_PROFILE_UNCHANGED As Short = 0
    ''' <summary>
    ''' -1 marks a host info handle that refers to no host.
    ''' </summary>
    Public Const INVALID_HOSTINFO_HANDLE_VALUE As Short = -1

    Public Const ENTERPRISE_PROFILE_DB_NAME As String = "SavedProfiles.dat" ' Enterprise profiles database file
    Public Const ENTERPRISE_PROFILE_HOSTS_DB_NAME As String = "Hosts.lst" ' Enterprise guru profile hosts (computers) database file

    Public Const MsgBoxCaption As String = "Scan Profile (Computers)"
    '
    Public Const OS_TYPE_ALL As Short = 0
    ''' <summary>
    ''' Each OS type is its own power-of-two bit, so types combine with Or: XP Professional plus
    ''' 2003 Server is 16 Or 32 = 48, and 48 And 32 = 32 shows 2003 Server is included; OS_TYPE_ALL
    ''' is 0, so an And test can never find it.
    ''' </summary>
    Public Const OS_TYPE_WINDOWS_NT_SERVER As Short = 1
    Public Const OS_TYPE_WINDOWS_NT_WORKSTATION As Short = 2
    Public Const OS_TYPE_WINDOWS_2000_SERVER As Short = 4
    Public Const OS_TYPE_WINDOWS_2000_PROFESSIONAL As Short = 8
    Public Const OS_TYPE_WINDOWS_XP_PROFESSIONAL As Short = 16
    Public Const OS_TYPE_WINDOWS_2003_SERVER As Short = 32
    Public Const OS_TYPE_WINDOWS_VISTA As Short = 64
    Public Const OS_TYPE_WINDOWS_2008_SERVER As Short = 128
    Public Const OS_TYPE_WINDOWS_7_ENTERPRISE As Short = 256          ' new constant 
    Public Const OS_TYPE_WINDOWS_2008_R2 As Short = 512               ' new constant

    '   Define a generic "Report" Length that must be less than the "Address"
    '   Database Field Length, ... otherwise strings will be truncated!
    Public Const REPORT_FIELD_LEN As Short = 90
End Module
