' Holds the program's shared constants, enumerations and one global path variable: OS version
' strings, registry paths, WMI flag values, error codes, report tab captions, data file names and
' cursor and lock option numbers. It also declares GetInputState from user32, which reports
' whether mouse or keyboard input is waiting.
Option Strict Off
Option Explicit On
Imports System.IO

Module mVariables
    'Version Numbers Of Various Windows O/S
    Public Const OS_VERSION_WINDOWS_NT As String = "4.0"
    ''' <summary>
    ''' Written as "major.minor" text, whereas GetOSType works from the same numbers as separate
    ''' integers.
    ''' </summary>
    Public Const OS_VERSION_WINDOWS_2000 As String = "5.0"
    Public Const OS_VERSION_WINDOWS_XP As String = "5.1"
    Public Const OS_VERSION_WINDOWS_SERVER_2003 As String = "5.2"
    Public Const OS_VERSION_WINDOWS_VISTA As String = "6.0"
    'NAME Of The Error Log File
    Public Const ERROR_LOG_FILE_NAME As String = "SELLETOErrorLog.Log"
    Public Const DONT_EXPIRE_PASSWORD As Short = 16
    Public Const PASSWORD_EXPIRED As Short = 23
    ''' <summary>
    ''' This is the predefined handle value for HKEY_LOCAL_MACHINE, used where raw registry API
    ''' calls take a root key as an integer.
    ''' </summary>
    Public Const HKEY_LOCAL_MACHINE As Integer = &H80000002
    Public Const REGISTRY_KEY_UPDATES As String = "SOFTWARE\Microsoft\Updates"
    Public Const REGISTRY_KEY_LOCALE_ID_INFO As String = "SOFTWARE\Classes\MIME\Database\Rfc1766"
    Public Const REGISTRY_KEY_WINDOWS_2000 As String = "Windows 2000"
    Public Const REGISTRY_KEY_WINDOWS_XP As String = "Windows XP"
    Public Const REGISTRY_KEY_WINDOWS_2003 As String = "Windows Server 2003"
    Public Const OS_CAPTION_WINDOWS_2000 As String = "windows 2000"
    Public Const OS_CAPTION_WINDOWS_XP As String = "windows xp"
    Public Const OS_CAPTION_WINDOWS_2003 As String = "windows(r) server 2003"
    ''' <summary>
    ''' This is the same Uninstall path that the server-access routines use as their access probe.
    ''' </summary>
    Public Const DEFAULT_REGISTRY_PATH As String = "SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall"
    ''' <summary>
    ''' These are WMI query flag values; the Forward-only and ReturnImmediately flags are meant to
    ''' be combined with Or, and the zero-valued ones stand for the default behavior.
    ''' </summary>
    Public Const wbemFlagForwardOnly As Short = &H20s
    Public Const wbemFlagBidirectional As Short = &H0s
    Public Const wbemFlagReturnImmediately As Short = &H10s
    Public Const wbemFlagReturnWhenComplete As Short = &H0s

    Public Const wbemQueryFlagPrototype As Short = &H2s
    Public Const wbemFlagUseAmendedQualifiers As Integer = &H20000
    ''' <summary>
    ''' These are HRESULT-style codes held as Integer, so the high bit makes them negative values;
    ''' comparisons must use the same typed constants.
    ''' </summary>
    Public Const ERROR_ACCESS_DENIED As Integer = &H80070000
    Public Const ERROR_ACCESS_IS_DENIED As Integer = &H80041003
    ''' <summary>
    ''' The value 1223 pairs with DESC_ERROR_CANCELLED, giving one code and its message text for an
    ''' operation the user cancelled.
    ''' </summary>
    Public Const ERROR_CANCELLED As Short = 1223
    Public Const ERROR_INVALID_NAMESPACE As Integer = &H8004100E
    Public Const ERROR_CLASS_NOT_REGISTERED As Integer = &H80040154
    Public Const DESC_ERROR_CANCELLED As String = "The operation was canceled by the user."
    ''' <summary>
    ''' These are single-letter status codes stored with a report: "D" means collected and "C" means
    ''' cancelled.
    ''' </summary>
    Public Const DB_REPORT_STATUS_COLLECTED As String = "D"
    Public Const DB_REPORT_STATUS_CANCELLED As String = "C"
    Public Const DISK_TYPE_LOCAL_DISK As Short = 3
    Public Const LOGON_TYPE_INTERACTIVE As Short = 2
    Public Const LOGON_TYPE_REMOTE_INTERACTIVE As Short = 10
    Public Const DISK_TYPE_NETWORK_DRIVE As Short = 4


    Public Const TAB_NAME_IP_CONFIGURATION As String = "IP Configuration"
    Public Const TAB_NAME_LOGIN_PROFILES As String = "Login Profiles"
    Public Const TAB_NAME_NETWORK_ADAPTERS As String = "Network Adapters"
    Public Const TAB_NAME_NETWORK_PROTOCOLS As String = "Network Protocols"
    Public Const TAB_NAME_OPERATINGSYSTEM As String = "Operating System Configuration"
    Public Const TAB_NAME_HOT_FIXES As String = "Hot Fixes"
    ''' <summary>
    ''' Three tab constants share the caption "Summary", so a lookup by caption alone cannot tell
    ''' those tabs apart.
    ''' </summary>
    Public Const TAB_NAME_ENVIRONMENT_INFO As String = "Summary"
    Public Const TAB_NAME_PRINTER As String = "Printers"
    Public Const TAB_NAME_PASSWORD_POLICY As String = "Password"
    Public Const TAB_NAME_SUMMARY As String = "Summary"
    Public Const TAB_NAME_BIOS_INFO As String = "BIOS Info"
    Public Const TAB_NAME_DISK_DRIVES As String = "Disk Drives"
    Public Const TAB_NAME_PROCESSORS As String = "Processors"
    Public Const TAB_NAME_PHYSICAL_MEMORY As String = "Physical Memory"
    Public Const TAB_NAME_MONITOR_INFO As String = "Monitor Info"
    Public Const TAB_NAME_VIDEO_ADAPTER_INFO As String = "Video Adapter Info"
    Public Const TAB_NAME_INSTALLEDAPPLICATIONS As String = "Applications"
    Public Const TAB_NAME_DOMAINSUMARY As String = "Summary"

    '''''''''DB Names
    Public Const DB_NAME_ENUMERATION_DATABASE As String = "ARKMain.lst"
    Public Const DB_NAME_SETTINGS_DATABASE As String = "ARKInfo.src"

    ''''Enumerations
    Public Enum ScanOptionEnum
        SCAN_OPTION_ALL
        SCAN_OPTION_SELECTED
        SCAN_OPTION_FROM_SCAN_PROFILE
    End Enum
    ''' <summary>
    ''' The values are implicit, from 0 (DomainName) to 8 (LastConnectionErrorDesc); inserting a
    ''' member shifts every later number.
    ''' </summary>
    Public Enum ConMGRPropertyEnum
        ConMGRPropertyDomainName
        ConMGRPropertyHostName
        ConMGRPropertyUserName
        ConMGRPropertyPassword
        ConMGRPropertyLoginCanceled
        ConMgrPropertyConnectionID
        ConMGRPropertyConnectionStatus
        ConMgrPropertyLastConnectionError
        ConMgrPropertyLastConnectionErrorDesc
    End Enum
    ''' <summary>
    ''' Unknown is -1, so the implicit members that follow become 0 (NotConnected), 1 (Connected)
    ''' and 2 (Cancelled).
    ''' </summary>
    Public Enum ConMGRConnectionStatusEnum
        ConMGRConnectionStatusUnknown = -1
        ConMGRConnectionStatusNotConnected
        ConMGRConnectionStatusConnected
        ConMGRConnectionStatusCancelled
    End Enum
    ''' <summary>
    ''' The cursor, lock and execute values are fixed explicitly because they are passed as raw
    ''' numbers to a data-access layer.
    ''' </summary>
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

    'Global Variables
    '*********************************
    Public gstrAppPath As String      'Remembers The Path of The ARK Data Collection Main .EXE
    '*********************************

    '*********************************
    ''''''''Product Name Information''''''''''''''''
    Public Const VersionNumber As String = "7.4.1"
    'This is the Product's Full Name
    Public Const gstrProductLongName As String = "Admin Report Kit for Windows Enterprise"
    'This is the Product's Short Name Without The Version Number
    Public Const gstrProductShortName As String = "SELLETO"
    'This is the Product's Default Caption
    Public Const DefaultCaption As String = "Admin Report Kit for Windows Enterprise (SELLETO) v7.4.1"
    'This Information Is Added At The End Of Every Message Box Displayed
    Public Const CopyRight As String = "Copyright © 1999-2011 Pelvera Software Systems Private Limited. All Rights Reserved."
    'Default Window handle capttion for Error Message Boxes
    Public Const gstrMsgCap As String = "SELLETO"
    ''''''''Product Name Information''''''''''''''''
    '*********************************
    Public Const adExecuteNoRecords As Short = &H80s
    Public Const REPORT_FIELD_LEN As Short = 90
    ''' <summary>
    ''' The function returns nonzero when mouse or keyboard input is waiting in the calling thread's
    ''' queue, which lets long loops check for user activity.
    ''' </summary>
    Declare Function GetInputState Lib "user32" () As Integer
End Module
