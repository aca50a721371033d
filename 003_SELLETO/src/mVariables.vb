' Holds the program-wide globals, constants and enumerations shared by the scan-profile,
' connection-manager, settings, report and permission-report code. It declares no procedures;
' other modules read these values. The resource-name and tab-name strings here are the keys that
' GetWMITables in mGlob matches against, so both files must change together. Many of the other
' constants are the fixed texts of dialog headers, descriptions and messages.
Option Strict Off
Option Explicit On

Module mVariables

    ''' <summary>
    ''' Late-bound as Object, so calls on it are resolved only at run time under Option Strict Off.
    ''' </summary>
    Public gobjConnectionMGR As Object

    ''' <summary>
    ''' Stored as Short, the same type as MAX_EVALUATION_DOMAINS, so the two compare without
    ''' conversion.
    ''' </summary>
    Public giAppEvaluationDomainCount As Short

    Public gvarAppEvaluationDomainList As Object

	Public Const MAX_EVALUATION_DOMAINS As Short = 1
	
	Public Const SYSTEM_INFO_REPORTS_NOTE As String = "Note: All System Info reports require WMI to be installed and enabled. Click here for more information..."
	Public Const REPORT_FIELD_LEN As Short = 90

#Region "ScanProfile Module Variables"
    Public Enum ScanOptionEnum
        SCAN_OPTION_ALL = 0
        SCAN_OPTION_SELECTED = 1
        SCAN_OPTION_FROM_SCAN_PROFILE = 2
    End Enum
    ''' <summary>
    ''' Fixed text for the profile list entry that means no profile is applied; code comparing
    ''' against it must match it exactly.
    ''' </summary>
    Public Const NO_SCAN_PROFILE_APPLIED As String = "--Select a Profile--"
    ''' <summary>
    ''' The value -1 is never a valid list position, so it can mark that no scan profile item is
    ''' selected.
    ''' </summary>
    Public Const INVALID_SCAN_PROFILE_IETM As Short = -1
#End Region

#Region "ScanProfileEnums"
    Public Enum ScanProfileDialogResultEnum
        spDialogResultCancel = 0
        spDialogResultApply = 1
    End Enum
    Public Enum ScanProfileTypeEnum
        ''' <summary>
        ''' Zero is reserved for Unknown, so a ScanProfileTypeEnum variable that was never assigned
        ''' reads as spTypeUnknown.
        ''' </summary>
        spTypeUnknown = 0
        spTypeImportedComputerList = 1
        spTypeSelectedComputerList = 2
        spTypeGenericOSFilterWithDomains = 3
        spTypeGenericOSFilterWithoutDomains = 4
    End Enum
    Public Enum ScanProfileDialogStyleEnum
        spDialogStyleApplyCancel = 0
        spDialogStyleOKCancel = 1
        spDialogStyleClose = 2
    End Enum
    ''' <summary>
    ''' Starts at 1, so the default value 0 of a fresh variable matches neither disposition.
    ''' </summary>
    Public Enum ScanProfileCreationDispositionEnum
        spDispositionCreateNew = 1
        spDispositionEditExisting = 2
    End Enum
    Public Enum SourceControlEnum
        SourceControlNothing = 0
        SourceControlTreeView = 1
        SourceControlGrid = 2
    End Enum
    Public Enum ScanProfileFlagsEnum
        ''' <summary>
        ''' Because this value is 0, it cannot be tested as a bit; it simply means
        ''' SP_FLAG_TEST_COMPUTER_EXISTENCE is not set.
        ''' </summary>
        SP_FLAG_DONT_CHECK_COMPUTER_EXISTENCE = 0
        SP_FLAG_TEST_COMPUTER_EXISTENCE = 1
    End Enum
#End Region

#Region "ConnectionMGR Module Variables"
    Public Const SETTINGS_FILE_NAME As String = "ARKWEEXPORTSETTINGS.XML"

    Public Const PRODUCT_VERSION_NUMBER As String = "07.4.01"
    Public Const ERROR_LOG_FILE_NAME As String = "SELLETOErrorLog.Log"
    Public Const HELP_FILE_NAME As String = "SELLETO7.chm"

    Public Enum DialogButtonStyleEnum
        DialogButtonClose = 0
        DialogButtonStart = 1
    End Enum
    Public Enum ReportHostTypeEnum
        ReportHostTypeDomain = 0
        ReportHostTypeComputer = 1
    End Enum
    Public Enum ReportHostInputOptionEnum
        HostInputOptionFromNetwork = 0
        HostInputOptionFromScanProfile = 1
    End Enum


#End Region
    Public Enum ConMGRConnectionStatusEnum
        ''' <summary>
        ''' The value -1 separates a status that has not been determined from 0, a confirmed
        ''' disconnection.
        ''' </summary>
        ConMGRConnectionStatusUnknown = -1
        ConMGRConnectionStatusNotConnected = 0
        ConMGRConnectionStatusConnected = 1
    End Enum
    ''' <summary>
    ''' Numbers the connection properties 0 through 6; inserting a member in the middle would
    ''' renumber every member after it.
    ''' </summary>
    Public Enum ConMGRPropertyEnum
        ConMGRPropertyDomainName = 0
        ConMGRPropertyHostName = 1
        ConMGRPropertyUserName = 2
        ConMGRPropertyPassword = 3
        ConMGRPropertyLoginCanceled = 4
        ConMGRPropertyConnectionID = 5
        ConMGRPropertyConnectionStatus = 6
    End Enum

#Region " Report Viewer related enums and Variables declarations"
    Public Enum ReportViewerShowTypeEnum
        ShowExportDialog = 0
        ShowReportViewWindow = 1
    End Enum

#End Region

#Region "Configure Settings Variables"

    Public Const CONFIG_SETTINGS_HEADER_STEP1 As String = "Welcome to SELLETO configuration settings"
	Public Const CONFIG_SETTINGS_SUBTITLE_STEP1 As String = "Select a setting from the list of settings to configure."
	Public Const CONFIG_SETTINGS_HEADER_STEP2 As String = "E-mail Settings"
	Public Const CONFIG_SETTINGS_SUBTITLE_STEP2 As String = "Specify the SMTP Server name and Sender (From) e-mail address to send the generated reports through e-mail."
	
	Public Const COMPOSE_MAIL_HEADER As String = "Specify SMTP Server name, From Address, To address, Subject, Body of the e-mail message, attachment format and option to attach the report as zip file format."
#End Region

    Public Enum ObjectTypeEnum
        ObjectTypeUnknown = 0
        ObjectTypeFolders = 1
        ObjectTypeFiles = 2

    End Enum
    Public Enum ConversionEnum
        ToUnicode = 0
        FromUniCode = 1
        TOLowerCase = 2
        ToUpperCase = 3
    End Enum

#Region "Forms Profile Manager Variables"
    Public Const PROFILE_MANAGER As String = "Connection Profiles"
	Public Const PROFILE_MANAG_DESCRIP As String = "SELLETO can store user credential information for domains as user profiles using Windows Stored User Names and Passwords applet / Credential Manager. To add a user profile, click Add. To delete a user profile, click Remove."
	Public Const PROFILE_FOLDER As String = "ProfileSettings"
	
#End Region
#Region "Conection Manager Constants"
	''' <summary>
	''' The dashes set this placeholder apart from real domain names, so code can recognise it when
	''' it appears in a domain list.
	''' </summary>
	Public Const SELECT_DOMAIN As String = "------SELECT A DOMAIN------"
	Public Const CONNECTED As String = "Connected"
	Public Const DISCONNECTED As String = "Not Connected"
    Public Const CONNECTION_MANAGER_FILE As String = "ConnectionDetails.xml"
	Public Const DOM_ENUMERATION As String = "Enumeration Settings"
	Public Const DOM_ENUM_DECRIP As String = "Select an option for enumerating servers in a domain using Browser service or ADSI."
	Public Const CONNECTION_MAN_HEADER As String = "Use the Connection Manager to manage domains through SELLETO. Click Add to add a new domain. Select a domain in the list to Edit/Delete/Verify connection and connect to the domain."
	Public Const APPLICABLE_DESCRIPTION As String = "This option is applicable only for enumerating servers in a domain using ADSI."
	Public Const CONNECTION_MAN As String = "Connection Manager"
    Public Const DOMAIN_NAME As String = "Domain Name"
    Public Const USER_NAME As String = "User Name"
    Public Const PASSWORD_N As String = "Password"
    Public Const IS_LOCAL As String = "IsLocal"
    Public Const OPTION_SELECTED As String = "Option Selected"
    Public Const IS_LOGON_CONTEXT As String = "Is LogonContext"
    Public Const IS_CREDENTIAL_SAVED As String = "Is Credential Saved"
    Public Const CONNECTION_STATUS As String = "Connection Status"

#End Region

    ''' <summary>
    ''' The two vbCrLf pairs leave a blank line between the warning and the closing question.
    ''' </summary>
    Public Const PERM_REPORT_WARNING_MSG As String = "You have chosen to include files that have the same permissions as that of the parent folder for viewing. This may consume significantly high memory resources depending on the number of files processed." & vbCrLf & vbCrLf & "Do you wish to proceed?"


#Region "For Modularization"

    ''' <summary>
    ''' These constants have no As clause, so each takes the String type of its literal. Their
    ''' values must stay equal to the outer Case labels in GetWMITables, or the table lookup returns
    ''' Nothing.
    ''' </summary>
    Public Const RESOURCE_NAME_NETWORK_CONFIGURATION = "NetworkConfigurations"
    Public Const RESOURCE_NAME_OS_HOTFIXES = "OSInfos"
    Public Const RESOURCE_NAME_PRINTER_INFO = "PrinterInfos"
    Public Const RESOURCE_NAME_HARDWARE_INFO = "HardwareInfos"
    Public Const RESOURCE_NAME_IE_CONFIGURATION = "IEConfigurations"
    Public Const RESOURCE_NAME_DISPLAY_CONFIGURATION = "DisplayConfigurations"
    Public Const RESOURCE_NAME_COMPUTER_STATUS_INFO = "ComputerStatusInfos"

    Public Const RESOURCE_NAME_ENVIRONMENT_INFO = "EnvironmentInfos"
    ''' <summary>
    ''' GetWMITables has no case for this value, so passing it there returns Nothing.
    ''' </summary>
    Public Const RESOURCE_NAME_EVALUATION_SETTINGS = "EvalSettings"

    ''' <summary>
    ''' Text shown to users; the internal RESOURCE_NAME_* values above are what the lookups use.
    ''' </summary>
    Public Const RESOURCE_DISPLAY_NAME_NETWORK_CONFIGURATION = "Network Configuration"
    Public Const RESOURCE_DISPLAY_NAME_OS_HOTFIXES = "Operating System & Hot Fixes"
    Public Const RESOURCE_DISPLAY_NAME_PRINTER_INFO = "Printer Info"
    Public Const RESOURCE_DISPLAY_NAME_HARDWARE_INFO = "Hardware Info"
    Public Const RESOURCE_DISPLAY_NAME_IE_CONFIGURATION = "Internet Explorer Configuration"
    Public Const RESOURCE_DISPLAY_NAME_DISPLAY_CONFIGURATION = "Display Configuration"
    Public Const RESOURCE_DISPLAY_NAME_COMPUTER_STATUS_INFO = "Current Status"
    Public Const RESOURCE_DISPLAY_NAME_ENVIRONMENT_INFO = "Environment Info"

    'Database Name

    Public Const DB_NAME_ENUMERATION_DATABASE As String = "ARKMain.lst"
    Public Const DB_NAME_SETTINGS_DATABASE As String = "ARKInfo.src"
    Public Const DB_NAME_TEMP_SCHEDULE_DATABASE As String = "tmpSchduleInfo.ark"
    Public Const DB_NAME_EVAL_SETTINGS_DATABASE As String = "ARKevn.dat"

    ''' <summary>
    ''' Each TAB_NAME_* value equals an inner Case label in GetWMITables after the text up to the
    ''' first hyphen has been removed.
    ''' </summary>
    Public Const TAB_NAME_IP_CONFIGURATION As String = "IP Configuration"
    Public Const TAB_NAME_LOGIN_PROFILES As String = "Login Profiles"
    Public Const TAB_NAME_NETWORK_ADAPTERS As String = "Network Adapters"
    Public Const TAB_NAME_NETWORK_PROTOCOLS As String = "Network Protocols"

    Public Const TAB_NAME_OPERATINGSYSTEM_CONFIGURATION As String = "Operating System Configuration"
    Public Const TAB_NAME_HOTFIXES As String = "Hot Fixes"

    Public Const TAB_NAME_PRINTERS As String = "Printers"

    Public Const TAB_NAME_SUMMARY As String = "Summary"
	
	Public Const TAB_NAME_BIOS_INFO As String = "BIOS Info"
	Public Const TAB_NAME_PHYSICAL_MEMORY As String = "Physical Memory"
	Public Const TAB_NAME_PROCESSORS As String = "Processors"
	Public Const TAB_NAME_DISK_DRIVES As String = "Disk Drives"
	
	Public Const TAB_NAME_MONITOR_INFO As String = "Monitor Info"
	Public Const TAB_NAME_VIDEO_ADAPTER_INFO As String = "Video Adapter Info"
		
	
	''' <summary>
	''' Same text as TAB_NAME_SUMMARY; only the resource name passed alongside it tells GetWMITables
	''' to choose tblEnvironmentInfo.
	''' </summary>
	Public Const TAB_NAME_ENVIRONMENT_INFO As String = "Summary"
	
#End Region

#Region "For Folder and FileAccess Permission Reports"

    ''' <summary>
    ''' Unlike the WMI tab names, this one contains a hyphen, and GetWMITables cuts captions at the
    ''' first hyphen, so it would not pass through that lookup intact.
    ''' </summary>
    Public Const TAB_NAME_GROUP_MEMBERS As String = "Group-Members"
	Public Const TAB_NAME_FOLDERS As String = "Folders"
	Public Const TAB_NAME_FILES As String = "Files"
	
	''' <summary>
	''' Bracketed so the names can go straight into SQL; the brackets quote the slash and space in
	''' "[Folder/File Path]".
	''' </summary>
	Public Const DB_DESCRIPTION_FIELD As String = "[Description]"
	Public Const DB_FILE_PATH_FIELD As String = "[Folder/File Path]"
	''' <summary>
	''' In Windows Forms control text, the ampersand makes the next letter, D, the access key and is
	''' not displayed.
	''' </summary>
	Public Const OPTION_FILES As String = "&Do not display files that have the same permissions as the parent folder"
	Public Const OPTION_FOLDERS As String = "&Do not display folders that have the same permissions as the parent folder"
	
    'Report Name of permission reports
    Public Const PERMS_FILE_FOR_SPECIFIC_ACCOUNT As String = "Report223"
    Public Const PERMS_FILE_FOR_FILES As String = "Report212"
    Public Const PERMS_FOLDER_FOR_FOLDERS_ALLUSERS As String = "Report213"
    Public Const PERMS_FOLDER_FOR_SPECIFIC_ACCOUNT As String = "Report222"
    Public Const PERMS_FOLDER_FOR_FOLDERS As String = "Report211"
    Public Const PERMS_FOLDER_FOR_EFFECTIVE As String = "Report214"
    Public Const PERMS_FILE_FOR_EFFECTIVE As String = "Report215"
    Public Const PERMS_FOLDER_FOR_EFFECTIVE_SPECIFIC_ACCOUNT As String = "Report224"
    Public Const PERMS_FILE_FOR_EFFECTIVE_SPECIFIC_ACCOUNT As String = "Report225"

#End Region

End Module
