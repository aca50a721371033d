Option Strict Off
Option Explicit On

Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Imports ValroTro

Partial Public Class Reports

	'********************************************************************************************************
	'********************************************************************************************************
	'INTERFACE
	'********************************************************************************************************
	'********************************************************************************************************
	

    '********************************************************************************************
    'Procedure to retrive the list of criteria 1
    '
    'Created : 2002/03/27
    '*********************************************************************************************
    Public ReadOnly Property GetCriteria1() As String()
        Get
            ' Returns the first set of filter choices for the report named by the current tab. A
            ' tab with no Case here leaves arr_strList as Nothing when it is copied.
            Dim arr_strList() As String

            ' Replace removes every "Reports-" in the tab name, not only a leading one, so
            ' "Reports-Report3" becomes "Report3". The rest must match a Case label exactly.
            ' MObj_DataHandler must refer to an object before this or any other property here is
            ' read, or reading GStr_Tab throws.
            Select Case Replace(MObj_DataHandler.GStr_Tab, "Reports-", "")
                Case "Report1"
                    'OS details for the domain controller
                    ReDim arr_strList(1)
                    arr_strList(0) = "Trusted"
                    arr_strList(1) = "Trusting"

                Case "Report2"
                    'Display service pack, build number
                    ReDim arr_strList(3)
                    ' These four entries are in the same order as OSType, ServerType, SPack and
                    ' BNumber, which Fields passes for Report2. Reordering one list without the
                    ' other breaks that match.
                    arr_strList(0) = "OS type (e.g. Windows 2000 Server)"
                    arr_strList(1) = "Server type (e.g. Domain Controller, Member Server)"
                    arr_strList(2) = "Service Pack"
                    arr_strList(3) = "Build Number"

                Case "Report3"
                    'Total number of servers
                    ReDim arr_strList(8)
                    ' Reports 3, 6 and 7 offer the same nine OS names. Reports 4 and 5 offer only
                    ' the first four, the server ones. Change these lists together if they are
                    ' meant to stay alike.
                    arr_strList(0) = "Windows 2008 Server"
                    arr_strList(1) = "Windows 2003 Server"
                    arr_strList(2) = "Windows 2000 Server"
                    arr_strList(3) = "Windows NT Server"
                    arr_strList(4) = "Windows Vista"
                    arr_strList(5) = "Windows 7 Enterprise"
                    arr_strList(6) = "Windows 2000 Professional"
                    arr_strList(7) = "Windows XP Professional"
                    arr_strList(8) = "Windows NT Workstation"

                Case "Report4"
                    'List of domain controllers
                    ReDim arr_strList(3)
                    arr_strList(0) = "Windows 2008 Server"
                    arr_strList(1) = "Windows 2003 Server"
                    arr_strList(2) = "Windows 2000 Server"
                    arr_strList(3) = "Windows NT Server"

                Case "Report5"
                    'List of application servers
                    ReDim arr_strList(3)
                    arr_strList(0) = "Windows 2008 Server"
                    arr_strList(1) = "Windows 2003 Server"
                    arr_strList(2) = "Windows 2000 Server"
                    arr_strList(3) = "Windows NT Server"

                Case "Report6"
                    'List of servers with a service
                    ReDim arr_strList(8)
                    arr_strList(0) = "Windows 2008 Server"
                    arr_strList(1) = "Windows 2003 Server"
                    arr_strList(2) = "Windows 2000 Server"
                    arr_strList(3) = "Windows NT Server"
                    arr_strList(4) = "Windows Vista"
                    arr_strList(5) = "Windows 7 Enterprise"
                    arr_strList(6) = "Windows 2000 Professional"
                    arr_strList(7) = "Windows XP Professional"
                    arr_strList(8) = "Windows NT Workstation"

                Case "Report7"
                    'List of servers with audit setting enabled
                    ReDim arr_strList(8)
                    arr_strList(0) = "Windows 2008 Server"
                    arr_strList(1) = "Windows 2003 Server"
                    arr_strList(2) = "Windows 2000 Server"
                    arr_strList(3) = "Windows NT Server"
                    arr_strList(4) = "Windows Vista"
                    arr_strList(5) = "Windows 7 Enterprise"
                    arr_strList(6) = "Windows 2000 Professional"
                    arr_strList(7) = "Windows XP Professional"
                    arr_strList(8) = "Windows NT Workstation"

                Case "Report8"
                    'Number of accounts on each server
                    ReDim arr_strList(3)
                    ' Report8 is the only report here that mixes user and group kinds in one list.
                    ' Its Fields text takes USERNAME or GROUPNAME for the Account Name column.
                    arr_strList(0) = "Built-in User"
                    arr_strList(1) = "Custom User"
                    arr_strList(2) = "Local Group"
                    arr_strList(3) = "Global Group"

                Case "Report9"
                    '   number of accounts on the domain controller
                    ReDim arr_strList(1)
                    arr_strList(0) = "Built-in User"
                    arr_strList(1) = "Custom User"

                Case "Report10"
                    'number of groups on each server
                    ReDim arr_strList(1)
                    arr_strList(0) = "Local Group"
                    arr_strList(1) = "Global Group"

                Case "Report11"
                    'number of disabled accounts on each server
                    ReDim arr_strList(1)
                    arr_strList(0) = "Built-in User"
                    arr_strList(1) = "Custom User"

                Case "Report12"
                    'Locked accounts
                    ReDim arr_strList(1)
                    arr_strList(0) = "Built-in User"
                    arr_strList(1) = "Custom User"

                Case "Report13"
                    'accounts with some password settings
                    ReDim arr_strList(1)
                    arr_strList(0) = "Built-in User"
                    arr_strList(1) = "Custom User"

                Case "Report15"
                    'account rights
                    ReDim arr_strList(1)
                    arr_strList(0) = "User"
                    arr_strList(1) = "Group"


                    'List of folder shares / admin shares for account information report
                Case "Report16", "Report17"
                    ' Report16 and Report17 share one Case, so both get the same two share types.
                    ' GetCriteria1Caption also joins them, but Fields gives each report its own
                    ' column list.
                    ReDim arr_strList(1)
                    arr_strList(0) = "Folder Share"
                    arr_strList(1) = "Admin Share"


                Case "Report114"
                    'Global Group Membership
                    ReDim arr_strList(1)
                    arr_strList(0) = "User"
                    arr_strList(1) = "Group"
            End Select

            GetCriteria1 = VB6.CopyArray(arr_strList)

        End Get
    End Property
	
	'********************************************************************************************
	'Procedure to retrive the list of criteria 2
	'
	'Created : 2002/03/27
	'*********************************************************************************************
    Public ReadOnly Property GetCriteria2() As String()
        Get
            ' Returns the second set of filter choices. Only the reports listed here have one. For
            ' any other tab, arr_strList is still Nothing when it is copied.
            Dim arr_strList() As String
            Select Case Replace(MObj_DataHandler.GStr_Tab, "Reports-", "")
                Case "Report4"
                    'List of domain controllers
                    ReDim arr_strList(1)
                    arr_strList(0) = "Primary Domain Controller"
                    arr_strList(1) = "Backup Domain Controller"

                Case "Report5"
                    'List of application servers 
                    ReDim arr_strList(2)
                    ' Same order as IIS, EXCH and SQLServer, which Fields passes for Report5.
                    arr_strList(0) = "IIS Server"
                    arr_strList(1) = "Exchange Server"
                    arr_strList(2) = "SQL Server"

                Case "Report6"
                    'List of servers with services
                    ReDim arr_strList(2)
                    ' Same order as TCPService, TelnetService and FTPService, which Fields passes
                    ' for Report6.
                    arr_strList(0) = "TCP/IP Services"
                    arr_strList(1) = "Telnet Services"
                    arr_strList(2) = "FTP Servcies"

                Case "Report7"
                    'List of servers with audit setting enabled
                    ReDim arr_strList(1)
                    arr_strList(0) = "Enabled"
                    arr_strList(1) = "Disabled"

                Case "Report11"
                    '  number of disabled accounts on each server
                    ReDim arr_strList(1)
                    arr_strList(0) = "Disabled"
                    arr_strList(1) = "Active"

                Case "Report12"
                    'Locked accounts
                    ReDim arr_strList(1)
                    arr_strList(0) = "Locked Out"
                    arr_strList(1) = "Not Locked Out"

                Case "Report13"
                    '  accounts with some password settings
                    ReDim arr_strList(2)
                    arr_strList(0) = "Password never expires"
                    arr_strList(1) = "User must change password at next logon"
                    arr_strList(2) = "User cannot change password"


                Case "Report114"
                    'Global Group Membership
                    ReDim arr_strList(16)
                    arr_strList(0) = "Administrators"
                    arr_strList(1) = "Account Operators"
                    arr_strList(2) = "Backup Operators"
                    arr_strList(3) = "Domain Admins"
                    arr_strList(4) = "Domain Computers"
                    arr_strList(5) = "Domain Controllers"
                    arr_strList(6) = "Domain Guests"
                    arr_strList(7) = "Domain Users"
                    arr_strList(8) = "Enterprise Admins"
                    arr_strList(9) = "Guests"
                    arr_strList(10) = "Power Users"
                    arr_strList(11) = "Pre-Windows 2000 Compatible Access"
                    arr_strList(12) = "Print Operators"
                    arr_strList(13) = "Replicator"
                    arr_strList(14) = "Schema Admins"
                    arr_strList(15) = "Server Operators"
                    arr_strList(16) = "Users"

                ' These entries are logon rights. They go with the "Rights:" caption and the
                ' [Privilege] column in Fields.
                Case "Report15"

                    ReDim arr_strList(2)
                    arr_strList(0) = "Log on locally"
                    arr_strList(1) = "Log on as a service"
                    arr_strList(2) = "Log on as a batch job"


            End Select
            GetCriteria2 = VB6.CopyArray(arr_strList)
        End Get
    End Property


	
	'********************************************************************************************
	'Function to retrieve teh display fields
	'
	'Created : 2002/03/09
	'Modified: 2002/09/03
	'*********************************************************************************************
    Public ReadOnly Property GetCriteria1Caption() As String
        Get
            ' Caption shown beside the first filter list. Case Else sets "", so every tab without
            ' a first list gets an empty caption.
            Dim lstr_strCaption As String

            Select Case Replace(MObj_DataHandler.GStr_Tab, "Reports-", "")

                Case "Report1"
                    'OS details for domain controller
                    lstr_strCaption = "Trusted/Trusting Domains:"

                Case "Report2"
                    'Display service pack, build number
                    lstr_strCaption = "Properties:"

                Case "Report3"
                    'Total number of servers
                    lstr_strCaption = "OS Type:"

                Case "Report4"
                    'List of domain controllers
                    lstr_strCaption = "OS Type:"

                Case "Report5"
                    'List of application servers
                    lstr_strCaption = "OS Type:"

                Case "Report6"
                    'List of servers with a service
                    lstr_strCaption = "OS Type:"

                Case "Report7"
                    'List of servers with audit setting enabled
                    lstr_strCaption = "OS Type:"

                Case "Report8"
                    'Number of accounts on each server
                    lstr_strCaption = "Account Type:"

                Case "Report9"
                    'number of accounts on the domain controller
                    lstr_strCaption = "User Type:"

                Case "Report10"
                    'number of groups on each server
                    lstr_strCaption = "Group Type:"

                Case "Report11"
                    'disabled accounts
                    lstr_strCaption = "User Type:"

                Case "Report12"
                    'Locked accounts
                    lstr_strCaption = "User Type:"

                Case "Report13"
                    '  accounts with some password settings
                    lstr_strCaption = "User Type:"

                ' Report114 and Report15 pair "Account Type:" with the User/Group entries of
                ' GetCriteria1. Report8 pairs the same caption with four account kinds.
                Case "Report114"
                    'Global Group Membership
                    lstr_strCaption = "Account Type:"

                Case "Report15"
                    'Account Rights Information report
                    lstr_strCaption = "Account Type:"

                Case "Report16", "Report17"
                    'List of shares / admin shares on distinct servers in the enterprise
                    lstr_strCaption = "Share Type:"

                Case Else
                    lstr_strCaption = ""
            End Select

            GetCriteria1Caption = lstr_strCaption
        End Get
    End Property
	
	
	'********************************************************************************************
	'Function to retrieve teh display fields
	'
	'Created : 2002/03/09
	'Modified: 2002/09/03
	'*********************************************************************************************
    Public ReadOnly Property GetCriteria2Caption() As String
        Get
            ' Caption for the second filter list. It starts as "", so a tab with no Case here gets
            ' an empty caption. The Cases cover the same reports that GetCriteria2 fills.
            Dim lstr_strCaption As String = ""

            Select Case Replace(MObj_DataHandler.GStr_Tab, "Reports-", "")

                Case "Report4"
                    'List of domain controllers
                    lstr_strCaption = "Domain Controller type:"

                Case "Report5"
                    lstr_strCaption = "Application Server Type:"

                Case "Report6"
                    ' List of servers with services
                    lstr_strCaption = "Running Service:"

                Case "Report7"

                    lstr_strCaption = "Audit Setting:"


                Case "Report11"
                    '  number of disabled accounts on each server
                    lstr_strCaption = "Account Status:"

                Case "Report12"
                    'Locked accounts
                    lstr_strCaption = "Account Status:"

                Case "Report13"
                    '  accounts with some password settings
                    lstr_strCaption = "Password Settings:"

                Case "Report114"
                    'Global Group Membership
                    lstr_strCaption = "Groups:"

                Case "Report15"
                    'Account Rights Information report
                    lstr_strCaption = "Rights:"

            End Select

            GetCriteria2Caption = lstr_strCaption
        End Get
    End Property


	
	'********************************************************************************************
	'Function to retrieve teh display fields
	'
	'Created : 2002/03/09
	'Modified: 2002/09/03
	'2003/02/09 - Added Reports 16 & 17
	'2004/02/02 - Modified the code to display the server name along with the domain name. Actually
	'the code is modified in SP.
	'            - DomainName is modified as : iif([DomainName] =' ', [ServerName] , [DomainName] & '\' & [ServerName]) as [Domain_ServerName]
	'*********************************************************************************************
    Public ReadOnly Property Fields() As String
        Get
            ' Returns a comma-separated list of column names and expressions for the current
            ' report. Brackets let names hold spaces, slashes, parentheses and & that would
            ' otherwise not read as one name. Case Else returns "", so a tab with no Case here
            ' gets an empty list.
            Dim lstr_strFields As String
            Dim arr_strValueFilter() As String

            Select Case Replace(MObj_DataHandler.GStr_Tab, "Reports-", "")
                Case "Report1"
                    'OS details for the domain controller
                    lstr_strFields = GetDisplayFields("[DomainName], [DomainNames]", Nothing)

                Case "Report2"
                    'DisplayOS Information report
                    ReDim arr_strValueFilter(3)
                    arr_strValueFilter(0) = "OSType"
                    arr_strValueFilter(1) = "ServerType"
                    arr_strValueFilter(2) = "SPack"
                    arr_strValueFilter(3) = "BNumber"
                    ' Columns are prefixed with tblOSDetails so that DomainName and ServerName
                    ' mean that table's columns when another source has columns of the same name.
                    ' The prefixes tblAppServers, tblService, tblAudit and tblShare below serve
                    ' the same purpose.
                    lstr_strFields = GetDisplayFields("tblOSDetails.[DomainName], tblOSDetails.[ServerName]", arr_strValueFilter)
                    ' Erase drops the array once GetDisplayFields has returned. Only one Case runs
                    ' per read, so the name is not used again in this call.
                    Erase arr_strValueFilter

                Case "Report3"
                    'Total number of servers
                    lstr_strFields = "[DomainName], [ServerName], [OSType]"

                Case "Report4"
                    'List of domain controllers
                    lstr_strFields = "[DomainName], [ServerName], [ServerType], [OSType]"

                Case "Report5"
                    'List of application servers
                    ReDim arr_strValueFilter(2)
                    arr_strValueFilter(0) = "IIS"
                    arr_strValueFilter(1) = "EXCH"
                    arr_strValueFilter(2) = "SQLServer"
                    lstr_strFields = GetDisplayFields("tblAppServers.[DomainName], tblAppServers.[ServerName], [OSType]", arr_strValueFilter)
                    Erase arr_strValueFilter

                Case "Report6"
                    'List of servers with a service
                    ReDim arr_strValueFilter(2)
                    arr_strValueFilter(0) = "TCPService"
                    arr_strValueFilter(1) = "TelnetService"
                    arr_strValueFilter(2) = "FTPService"
                    lstr_strFields = GetDisplayFields("tblService.[DomainName], tblService.[ServerName], [OSType]", arr_strValueFilter)
                    Erase arr_strValueFilter

                Case "Report7"
                    'List of servers with audit setting enabled
                    lstr_strFields = "tblAudit.[DomainName], tblAudit.[ServerName], [OSType], [AuditStatus]"

                Case "Report8"
                    'Number of accounts on each server
                    lstr_strFields = "iif([DomainName] =' ', [ServerName] , [DomainName] & '\' & [ServerName]),iif(USERNAME is null, GROUPNAME,USERNAME) as [Account Name], [TYPE]"

                Case "Report9"
                    '   number of accounts on the domain controller
                    lstr_strFields = "iif([DomainName] =' ', [ServerName] , [DomainName] & '\' & [ServerName]), [UserName], [Type]"

                Case "Report10"
                    'number of groups on each server
                    lstr_strFields = "iif([DomainName] =' ', [ServerName] , [DomainName] & '\' & [ServerName]), [GroupName], [Type]"

                Case "Report11"
                    '  number of disabled accounts on each server
                    lstr_strFields = "iif([DomainName] =' ', [ServerName] , [DomainName] & '\' & [ServerName]), [UserName], [Type], [Status]"

                Case "Report12"
                    'Locked accounts
                    lstr_strFields = "iif([DomainName] =' ', [ServerName] , [DomainName] & '\' & [ServerName]), [UserName], [Type], [AccountStatus]"

                Case "Report13"
                    '  accounts with some password settings
                    lstr_strFields = "iif([DomainName] =' ', [ServerName] , [DomainName] & '\' & [ServerName]), [UserName], [Type], [PwdStatus]"

                Case "Report114"
                    'Global Group Membership
                    lstr_strFields = "iif([DomainName] =' ', [ServerName] , [DomainName] & '\' & [ServerName]), [GroupName], [UserName], [Type]"

                Case "Report15"
                    'List of users with a account logon right
                    lstr_strFields = "iif([DomainName] =' ', [ServerName]  , [DomainName] & '\' & [ServerName]), [UserName], [Type], [Privilege]"


                Case "Report16"
                    'List of folder shares / admin shares for account information report
                    lstr_strFields = "iif([DomainName] =' ', [ServerName] , [DomainName] & '\' & [ServerName]), [ShareName],[Path], [MaximumUses], [Comment]"
		Case "Report17"
                    'List of folder shares / admin shares with user or group names for account information report
                    lstr_strFields = "iif(tblShare.[DomainName] =' ', tblShare.[ServerName] , tblShare.[DomainName] & '\' & tblShare.[ServerName]), [ShareName],[Path], [UserName], [Security], [MaximumUses], [Comment]"

                    ''''for reports 222/223/213/214/211/215/212/224/
		Case "Report222"
                    'User Name	Folder Path	Sub-Folders	Owner	Security	Inherited	Apply To
                    lstr_strFields = "[User Name], [Folder Path], [Sub-Folders], [Owner], [Security], [Inherited], [Apply To]"

                ' Report211 holds the same seven columns as Report222. Only the place of [User
                ' Name] differs: first in 222, fourth in 211. Reports 223 and 212 differ the same
                ' way.
                Case "Report211"
                    'Folder Path	Sub-Folders	Owner	User Name	Security	Inherited	Apply To
                    lstr_strFields = "[Folder Path], [Sub-Folders], [Owner], [User Name], [Security], [Inherited], [Apply To]"

		Case "Report223"
                    'User Name	Folder/File Path  Folder/File Name Folder/File Type  Owner	Security	Inherited	Apply To
                    lstr_strFields = "[User Name], [Folder/File Path], [Folder/File Name], [Folder/File Type], [Owner], [Security], [Inherited], [Apply To]"

                Case "Report212"
                    'Folder/File Path  Folder/File Name Folder/File Type  Owner	User Name	Security	Inherited	Apply To
                    lstr_strFields = "[Folder/File Path], [Folder/File Name], [Folder/File Type], [Owner], [User Name], [Security], [Inherited], [Apply To]"

                Case "Report213"
                    'Folder Path Sub-Folders Owner User Name Security Inherited Apply To Type(Inherited & Explicit)
                    lstr_strFields = "[Folder Path], [Sub-Folders], [Owner], [User Name], [Security], [Inherited], [Apply To],[Type(Inherited & Explicit)]"

                Case "Report214"
                    'Folder Path	Sub-Folders	Owner	User/Group Name	Type (Inherited & Explicit)	Effective Permissions
                    lstr_strFields = "[Folder Path], [Sub-Folders], [Owner], [User/Group Name],[Type (Inherited & Explicit)],[Effective Permissions]"

		' Report224 returns the same list as Report214, and Report225 the same list as Report215.
		' A change to one of a pair does not carry over to the other.
		Case "Report224"
                    'Folder Path	Sub-Folders	Owner	User/Group Name	Type (Inherited & Explicit)	Effective Permissions
                    lstr_strFields = "[Folder Path], [Sub-Folders], [Owner], [User/Group Name],[Type (Inherited & Explicit)],[Effective Permissions]"

                Case "Report215"
                    'Folder/File Path Folder/File Name	Folder/File Type  Owner	User/Group Name	Type (Inherited & Explicit)	Effective Permissions
                    lstr_strFields = "[Folder/File Path], [Folder/File Name], [Folder/File Type], [Owner], [User/Group Name], [Type (Inherited & Explicit)],[Effective Permissions]"

                Case "Report225"
                    'Folder/File Path Folder/File Name	Folder/File Type  Owner	User/Group Name	Type (Inherited & Explicit)	Effective Permissions
                    lstr_strFields = "[Folder/File Path], [Folder/File Name], [Folder/File Type], [Owner], [User/Group Name], [Type (Inherited & Explicit)],[Effective Permissions]"
                    '''''''''''''''''''''''''''''end of reports 222/223/213/214/211/215/212/224/

                Case "Report301"
                    'Enterprise Summary Report
                    lstr_strFields = "iif([DomainName] =' ', [ServerName] , [DomainName] & '\' & [ServerName]), [UserName]"

                Case "Report302"
                    'Print Devices
                    'Enterprise Summary Report
                    lstr_strFields = "iif([DomainName] =' ', [ServerName] , [DomainName] & '\' & [ServerName]), [PrinterName], [ShareName], [PortName],  [DriverName], [Comment]"

                Case "Report303"
                    'Disk Drives
                    'Enterprise Summary Report
                    lstr_strFields = "iif([DomainName] =' ', [ServerName] , [DomainName] & '\' & [ServerName]), [Drive], [Capacity], [UsedSpace], [FreeSpace]"

                Case "Report304"
                    'Scheduled Tasks
                    'Enterprise Summary Report
                    lstr_strFields = "iif([DomainName] =' ', [ServerName] , [DomainName] & '\' & [ServerName]), [TaskName], [Application], [RunAs], [ScheduleDescription], [Status],[Delete If Not Scheduled Again],[Start If Idle] ,[Stop If Ceases To Idle],[Dont Start If On Batteries],[Stop If Going On Batteries],[Wake Computer To Run Task]"
            
                Case "Report305"
                    'Installed Software
                    lstr_strFields = "iif([DomainName] =' ', [ServerName] , [DomainName] & '\' & [ServerName]), [ApplicationName], [Version], [Path], [InstalledDate]"
		Case "Report318"
                    ' Report318 starts with [Privilege]. Every other list that uses the combined
                    ' server name puts that name first.
                    lstr_strFields = "[Privilege], iif([DomainName] =' ', [ServerName] , [DomainName] & '\' & [ServerName]), [AccountName]"
                Case Else
                    lstr_strFields = ""

            End Select

            Fields = lstr_strFields
        End Get
    End Property
End Class
