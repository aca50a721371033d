Friend Module mVariables

    ''' <summary>
    ''' Appended directly to the application path in NetworkConfiguration.Collect, so that path must
    ''' already end with a separator.
    ''' </summary>
    Public Const ERROR_LOG_FILE_NAME As String = "SELLETOErrorLog.Log"

    ''' <summary>
    ''' Used as the message box title in NetworkConfiguration.Collect.
    ''' </summary>
    Public Const gCStrProductLongName = "Admin Report Kit for Windows Enterprise"
    Public Const gCStrProductShortName = "SELLETO"

    Public Const CopyRight As String = "Copyright © 1999-2010 Pelvera Software Systems. All Rights Reserved."

    ''' <summary>
    ''' The four network tab names must match, character for character, the Categories list and the
    ''' Select Case branches in NetworkConfiguration, or those views get no query.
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
    ''' Each resource name below pairs with the display name of the same suffix further down.
    ''' </summary>
    Public Const RESOURCE_NAME_NETWORK_CONFIGURATION As String = "NetworkConfigurations"

    Public Const RESOURCE_NAME_OS_HOTFIXES As String = "OSInfos"

    Public Const RESOURCE_NAME_PRINTER_INFO As String = "PrinterInfos"

    Public Const RESOURCE_NAME_HARDWARE_INFO As String = "HardwareInfos"

    Public Const RESOURCE_NAME_IE_CONFIGURATION As String = "IEConfigurations"

    Public Const RESOURCE_NAME_DISPLAY_CONFIGURATION As String = "DisplayConfigurations"

    Public Const RESOURCE_NAME_COMPUTER_STATUS_INFO As String = "ComputerStatusInfos"

    Public Const RESOURCE_NAME_ENVIRONMENT_INFO As String = "EnvironmentInfos"

    ''' <summary>
    ''' Has the same text as TAB_NAME_SUMMARY, so a lookup by tab text cannot tell the two apart.
    ''' </summary>
    Public Const TAB_NAME_ENVIRONMENT_INFO As String = "Summary"

    Public Const RESOURCE_NAME_EVALUATION_SETTINGS As String = "EvalSettings"

    Public Const RESOURCE_DISPLAY_NAME_NETWORK_CONFIGURATION As String = "Network Configuration"

    Public Const RESOURCE_DISPLAY_NAME_OS_HOTFIXES As String = "Operating System & Hot Fixes"

    Public Const RESOURCE_DISPLAY_NAME_PRINTER_INFO As String = "Printer Info"

    Public Const RESOURCE_DISPLAY_NAME_HARDWARE_INFO As String = "Hardware Info"

    Public Const RESOURCE_DISPLAY_NAME_IE_CONFIGURATION As String = "Internet Explorer Configuration"

    Public Const RESOURCE_DISPLAY_NAME_DISPLAY_CONFIGURATION As String = "Display Configuration"

    Public Const RESOURCE_DISPLAY_NAME_COMPUTER_STATUS_INFO As String = "Current Status"
    Public Const RESOURCE_DISPLAY_NAME_ENVIRONMENT_INFO As String = "Environment Info"
    Public Const ARCHIVE_COMPARISON As String = "Archive"
End Module
