' Builds or refreshes the Jet database file behind one named resource: a settings store, a domain
' or server list, collected host data or a report set. CheckDb gets the file path from DbName. For
' the settings and domain-list resources, an existing file is first passed to UpdateTable, and
' existing settings files also get AddSettingsTables and return at once. Every other path asks the
' shared CreateMDB helper for the file, opens it through ADO and issues that resource's Create
' Table statements, often with MakeDefaultTables or AddArchiveTables adding shared tables. Errors
' are skipped one statement at a time, so a file that already has some tables is tolerated.
Imports ADODB
Imports System.IO
Imports System.Text.RegularExpressions
Imports SELLETOComDataObject
Imports System.Threading
Imports System.Data.SqlClient
Imports Microsoft.Win32
Imports System.Security.AccessControl
Imports System.Security
Imports System.Runtime.InteropServices

Partial Public Class DataHandler

    ''' <summary>
    ''' Makes sure the database file for AStr_Resource exists and has its tables, and returns True
    ''' when the pass completes. Filter, CustomView, CustomReport, Favorites and Schedule files that
    ''' already exist are updated in place and returned at once. Existing DomainList, ServerList and
    ''' Domains files are updated and still go through creation. Any other name always goes through
    ''' CreateMDB and its Create Table list. False comes back when CreateMDB reports failure.
    ''' </summary>
    Public Function CheckDb(ByVal AStr_Resource As String) As Boolean
        ' Any runtime error jumps to ErrHandler, which resumes at the statement after the failing
        ' one. A Create Table for a table that already exists, or a failed Open, therefore does
        ' not stop the method: later statements still run and the method can still return True.
        On Error GoTo ErrHandler
        ' "." stands for the current resource held in GStr_Resource, so DbName and every Select
        ' Case below see the resolved name. Example: with GStr_Resource = "Reports", CheckDb(".")
        ' builds the Reports tables.
        If AStr_Resource = "." Then AStr_Resource = GStr_Resource
        ' Declared as Object and filled by CreateObject, so Open, Execute and Close are late-bound
        ' and resolved through COM at run time; this needs Option Strict Off.
        Dim LObj_Con As Object
        Dim LStr_DbName As String

        ' Default result for the path where an existing settings file only needs updating; that
        ' path exits without assigning CheckDb again.
        CheckDb = True

        ' The same path is used for the existence test, both Jet connection strings and CreateMDB,
        ' so all of them act on one file.
        LStr_DbName = DbName(AStr_Resource)
        ' Only these eight names get the existing-file check. Any other resource, for example
        ' "Reports" or "TempScheduleInfo", skips it and always goes to CreateMDB and the Create
        ' Table list.
        Select Case AStr_Resource
            Case "Filter", "CustomView", "CustomReport", "Favorites", "Schedule", "DomainList", _
                                               "ServerList", "Domains"
                ' Dir returns the file name when the path matches a file and an empty string when
                ' it does not. The length of the trimmed result converts to Boolean, so any
                ' nonzero length counts as the file existing.
                If Len(Trim(Dir(LStr_DbName))) Then
                    LObj_Con = CreateObject("ADODB.Connection")
                    ' Jet 4.0 OLE DB provider, so the file is an Access-format database; the path
                    ' is appended as the Data Source value.
                    LObj_Con.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & LStr_DbName)
                    ' UpdateTable gets the file path and resource name rather than this
                    ' connection, and it runs while this connection is still open on the same
                    ' file.
                    UpdateTable(LStr_DbName, AStr_Resource)

                    ' The eight names split here. The five settings resources can stop at this
                    ' point, while DomainList, ServerList and Domains close the connection and
                    ' carry on to the creation path even though their file exists.
                    Select Case AStr_Resource
                        Case "Filter", "CustomView", "CustomReport", "Favorites", "Schedule"
                            ' File existence is tested again after UpdateTable has run; the
                            ' settings tables are added and the method ended only if the file is
                            ' still there.
                            If Len(Trim(Dir(LStr_DbName))) Then
                                ' AddSettingsTables is also called when a new settings file is
                                ' built, so new and existing settings files both receive whatever
                                ' tables it adds.
                                AddSettingsTables(LObj_Con)
                                LObj_Con.Close()
                                LObj_Con = Nothing
                                ' Leaves with CheckDb still True from its default, skipping
                                ' CreateMDB and the Create Table list for an existing settings
                                ' file.
                                Exit Function
                            End If
                    End Select
                    ' Reached for DomainList, ServerList and Domains, or when the second existence
                    ' check found no file. The connection is released before CreateMDB is called
                    ' on the same path. Example: CheckDb("Domains") on an existing file runs
                    ' UpdateTable, closes here, then issues the Domains Create Table statements;
                    ' any of them that raises, such as for a table already present, is passed over
                    ' by the error handler.
                    LObj_Con.Close()
                    LObj_Con = Nothing
                End If
        End Select

        ' Set before CreateMDB so that the early exit below reports failure. It is set back to
        ' True only after the Create Table list has been run.
        CheckDb = False
        ' A False result from CreateMDB ends the method here with False, before any connection to
        ' the new file is opened.
        If Not Globals.GObj_Common.CreateMDB(LStr_DbName) Then Exit Function
        LObj_Con = CreateObject("ADODB.Connection")
        ' Fresh connection to the file CreateMDB handled; every Create Table in the branches below
        ' runs on it.
        LObj_Con.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & LStr_DbName)
        ' Each branch holds the schema for one resource file. Table names repeat across files with
        ' different columns: tblServers has a Text(15) Server Type in most files but not in the
        ' Reports file, so code reading a table must know which file it came from. A name with no
        ' branch opens and closes the file without creating tables and still returns True.
        Select Case AStr_Resource
            Case "TempScheduleInfo"
                ' Every Execute passes 128 as Options, the ADO adExecuteNoRecords flag, because
                ' Create Table returns no rows and no Recordset is needed. TempScheduleInfo is
                ' outside the existing-file check, so these statements are issued on every
                ' successful call; each table here carries a TaskName column.
                LObj_Con.execute("Create Table [tblScheduledReports]  ([TaskName] Text(255), [Report Name] Text(55), [Export] Text(1), [Export Path] Text(255), [Export Format] Text(25), [Print] Text(1), [Printer] Text(255), [File Name] Text(255), [Report Title] Text(255),[Email] text(6),[Email Format] text(6),[To Address] memo,[From Address] memo,[Mail Subject] Text(255),[Mail Body] memo,[SMTP Server] text(50),[Is Zip] text(6),[Display Name] memo,[CanValidate] Text(6),[SkipCollection] Text(6),[ValdSMTPServer] Text(50),[ValdMailBody] memo,[ValdMailSubject] Text(255),[ValdFromAddress] memo,[ValdToAddress] memo)", , 128)
                ' Same column list as the tblSchedules created for the settings resources.
                LObj_Con.execute("Create Table [tblSchedules]     ([TaskName] Text(255), [Src Name] Text(255), [RLevel] Text(25), [STab] Text(50), [Option] Text(50), [Host Input Option] Number)", , 128)
                LObj_Con.execute("Create table tblCriteria1 (TaskName Text(255), ReportID Text(50), [Criteria1] Text (255))", , 128)
                LObj_Con.execute("Create table tblCriteria2 (TaskName Text(255), ReportID Text(50), [Criteria2] Text (255))", , 128)
                LObj_Con.execute("Create table tbltCustomList (TaskName Text(255), ReportID Text(50), [NodeText] Text (255), [NodeTag] Text(50))", , 128)
                LObj_Con.execute("Create table tblDomainSummaryHostsList ([TaskName] Text(255), [Report Name] Text(80), [Domain Name] Text(255), [Host Name] Text(255))", , 128)
                LObj_Con.execute("Create table tblDomainScanOption ([TaskName] Text(255), [Report Name] Text(80), [Domain Name] Text(255), [Scan Option] Integer)", , 128)
                LObj_Con.execute("Create Table [tblHostsListForObjectEnum]     ([TaskName] Text(255), [Host Name] Text(255), [Report Name] Text(50), [Enum Object Type] Text(40),[HostOption] Number,[ProfileName] text(255))", , 128)
                ' [Include subFolders] is a YesNo (Boolean) column, and [Folder Level] is an
                ' Integer; the other columns are text.
                LObj_Con.execute("Create Table [tblSharedFoldersList] ([TaskName] Text(255), ReportID Text(50), ServerName TEXT(255),  [Folder Path] TEXT(255), [Folder Level] Integer, [Include subFolders] YesNo,[DomainName] text(255))", , 128)
                LObj_Con.execute("Create Table [tblAccountsList]        ([TaskName] Text(255), ReportID Text(50), ServerName TEXT(255),  [Account Name] TEXT(255))", , 128)
                ' Carries the same CanValidate, SkipCollection and Vald* columns as
                ' tblScheduledReports, identified by TaskName plus ReportID.
                LObj_Con.execute("Create Table [tblFolderPermReportLevelOptions] ([TaskName] Text(255), ReportID Text(50), [Hide Identical Permissions] Text(3),[Include Membership] Text(3),[Include SID] Text(3),[CanValidate] Text(6),[SkipCollection] Text(6),[ValdSMTPServer] Text(50),[ValdMailBody] memo,[ValdMailSubject] Text(255),[ValdFromAddress] memo,[ValdToAddress] memo)", , 128)
                LObj_Con.execute("Create table [tblReportHostInputSettings] ([Domain Name] Text(255), [TaskName] Text(255), [Report Name] Text(55), [Host Input Option] Number, [Profile Name] Text(150), [Profile Type] Number)", , 128)

            ' These five names reach here only when neither existence check found a file. A new
            ' settings file then gets the full set: filters, custom views, favorites, schedules,
            ' registry key history, criteria, host and folder lists, archive lists and config
            ' settings.
            Case "Filter", "CustomView", "CustomReport", "Favorites", "Schedule"
                LObj_Con.execute("Create Table [tblFilter]        ([RLevel] Text(255), [Domain Name] Text(255), [Host Name] Text(255), [STab] Text(255), [Sno] Integer, [Conditions] Memo)", , 128)
                LObj_Con.execute("Create Table [tblCustomView]    ([RLevel] Text(255), [Domain Name] Text(255), [Host Name] Text(255), [STab] Text(255), [SFields] Memo )", , 128)
                ' Favorites limits domain and host names to 25 characters, narrower than the 255
                ' used by tblFilter and tblCustomView.
                LObj_Con.execute("Create Table [tblFavorites]     ([Domain Name] Text(25), [Host Name] Text(25))", , 128)
                LObj_Con.execute("Create Table [tblSchedules]     ([TaskName] Text(255), [Src Name] Text(255), [RLevel] Text(25), [STab] Text(50), [Option] Text(50), [Host Input Option] Number )", , 128)
                LObj_Con.execute("Create Table [tblScheduleMast]  ([TaskName] Text(255), [Src Name] Text(255), [Export] Text(1), [Export Path] Text(255), [Export Format] Text(25), [Print] Text(1), [Printer] Text(255), [File Name] Text(255), [Report Title] Text(255),[Email] text(6),[Email Format] text(6),[To Address] memo,[From Address] memo,[Mail Subject] Text(255),[Mail Body] memo,[SMTP Server] text(50),[Is Zip] text(6),[Display Name] memo)", , 128)
                LObj_Con.execute("Create Table [tblScheduleMain]  ([TaskName] Text(255), [TaskType] Text(50))", , 128)
                ' Key Root and SNo are numeric and the key path is Memo, so long registry paths
                ' are not cut at 255 characters.
                LObj_Con.execute("Create Table [tblRegKeyHistory] ([SNo] Number, [Key Root] Number, [Key Name] Memo)", , 128)
                LObj_Con.execute("Create Table [tblTipSetting]       ([ShowTips] Text(1))", , 128)
                LObj_Con.execute("Create Table [tblCustomPropertySettings]       ([Property Name] Text(50), [Property Value] Text(50))", , 128)
                LObj_Con.execute("create table [tblUsefulKeys] ([Key Name] Text(255))", , 128)
                LObj_Con.execute("Create table tblCriteria1 (TaskName Text(255), ReportID Text(50), [Criteria1] Text (255))", , 128)
                LObj_Con.execute("Create table tblCriteria2 (TaskName Text(255), ReportID Text(50), [Criteria2] Text (255))", , 128)
                LObj_Con.execute("Create table tbltCustomList (TaskName Text(255), ReportID Text(50), [NodeText] Text (255), [NodeTag] Text(50))", , 128)
                ' tblDomSummaryHostsList and tblDomScanOption are separate tables from
                ' tblDomainSummaryHostsList and tblDomainScanOption created just after. The
                ' longer-named pair adds Report Name and widens the name columns to 255.
                LObj_Con.execute("Create table tblDomSummaryHostsList (TaskName Text(255),[Domain Name] Text(25), [Host Name] Text(25))", , 128)
                LObj_Con.execute("Create table tblDomScanOption (TaskName Text(255),[Domain Name] Text(25), [Option Number] Integer)", , 128)
                LObj_Con.execute("Create table tblDomainSummaryHostsList ([TaskName] Text(255), [Report Name] Text(80),[Domain Name] Text(255), [Host Name] Text(255))", , 128)
                LObj_Con.execute("Create table tblDomainScanOption ([TaskName] Text(255), [Report Name] Text(80), [Domain Name] Text(255), [Scan Option] Integer)", , 128)
                LObj_Con.execute("Create Table [tblHostsListForObjectEnum]     ([TaskName] Text(255), [Host Name] Text(255), [Report Name] Text(50), [Enum Object Type] Text(40),[HostOption] Number,[ProfileName] text(255))", , 128)
                LObj_Con.execute("Create Table [tblSharedFoldersList] ([TaskName] Text(255), ReportID Text(50), ServerName TEXT(255),  [Folder Path] TEXT(255), [Folder Level] Integer, [Include subFolders] YesNo,[DomainName] text(255))", , 128)
                LObj_Con.execute("Create Table [tblAccountsList]        ([TaskName] Text(255), ReportID Text(50), ServerName TEXT(255),  [Account Name] TEXT(255))", , 128)
                LObj_Con.execute("Create Table [tblFolderPermReportLevelOptions] ([TaskName] Text(255), ReportID Text(50), [Hide Identical Permissions] Text(3),[Include Membership] Text(3),[Include SID] Text(3),[CanValidate] Text(6),[SkipCollection] Text(6),[ValdSMTPServer] Text(50),[ValdMailBody] memo,[ValdMailSubject] Text(255),[ValdFromAddress] memo,[ValdToAddress] memo)", , 128)
                LObj_Con.execute("Create table [tblReportHostInputSettings] ([Domain Name] Text(255), [TaskName] Text(255), [Report Name] Text(55), [Host Input Option] Number, [Profile Name] Text(150), [Profile Type] Number)", , 128)
                AddSettingsTables(LObj_Con)
                ' This tblPrimaryKeyList has Key1 to Key7; the Archive resource file defines the
                ' same table with Key1 to Key10.
                LObj_Con.execute("Create table [tblPrimaryKeyList] ([Report Name] Text(255),[Report Category] Text(255),[Key1] Text(255),[Key2] Text(255),[Key3] Text(255),[Key4] Text(255),[Key5] Text(255),[Key6] Text(255),[Key7] Text(255))", , 128)
                AddArchiveTables(LObj_Con)
                ' tblArchiveHistory here names its first column ArchiveName. The Archive file's
                ' version uses [Archive Name] instead and adds Exported Date and Source Name.
                LObj_Con.execute("Create table [tblArchiveList] ([ArchiveName] Text(255),[ReportName] Text(255),[ServerReportName] Text(255),[ExportPath] Text(255),[ReportCategory] Text(255),[ArchivedDate] Text(255),[ArchivedTime] Text(255))", , 128)
                LObj_Con.execute("Create table [tblArchiveHistory] ([ArchiveName] Text(255),[ServerReportName] Text(255),[ExportPath] Text(255),[ReportName] Text(255),[ReportCategory] Text(255))", , 128)
                LObj_Con.execute("Create table [tblConfigSettings] ([Server Name] Text(255),[Email Address] Text(255))", , 128)

            ' DomainList and ServerList build the same four tables. An existing file for either
            ' has already been passed to UpdateTable before it reaches here.
            Case "DomainList", "ServerList"
                ' In these four tables, domain names are limited to 25 characters, host names to
                ' 65 and server types to 15.
                LObj_Con.execute("Create Table [tblDomains]       ([Domain Name] Text(25))", , 128)
                LObj_Con.execute("Create Table [tblServers]       ([Domain Name] Text(25), [Host Name] Text(65), [Server Type] Text(15))", , 128)
                LObj_Con.execute("Create Table [tblADDomains]       ([Domain Name] Text(25),[Forest Name] Text(100))", , 128)
                LObj_Con.execute("Create Table [tblADServers]       ([Domain Name] Text(25), [Host Name] Text(65), [Server Type] Text(15))", , 128)

            Case "Domains"
                ' MakeDefaultTables runs first here, and its tables are added on the same
                ' connection as the Domains-specific ones.
                MakeDefaultTables(LObj_Con)
                LObj_Con.execute("Create Table [tblDomainSummary] ([Domain Name] Text(255), [Host Name] Text(255), [Attribute] Text(255))", , 128)
                LObj_Con.execute("Create table tblDomainSummaryHostsList ([Domain Name] Text(255), [Host Name] Text(255))", , 128)
                LObj_Con.execute("Create Table [tblServers]       ([Domain Name] Text(25), [Host Name] Text(65), [Server Type] Text(15))", , 128)
                ' Unlike the Resources file, tblDisk, tblDiskSecurity and tblOther here carry a
                ' Domain Name column, and tblDisk also has an IP Address column.
                LObj_Con.execute("Create Table [tblDisk]               ([Domain Name] Text(255),[Host Name] TEXT(255), [Share Name] TEXT(255), [Share Type] Text(30), Comment Memo, Provider TEXT(255), Path MEMO, [Current Uses] TEXT(15), [Maximum Uses] TEXT(15), [IP Address] TEXT(255))", , 128)
                LObj_Con.execute("Create Table [tblDiskSecurity]       ([Domain Name] Text(255),[Server Name] TEXT(255), [SecShareName] TEXT(255), [User Name] TEXT(255), [Security] TEXT(255))", , 128)
                LObj_Con.execute("Create Table [tblOther]              ([Domain Name] Text(255),[Host Name] TEXT(255), [Resource Name] TEXT(255), [Source Type] TEXT(100), [Maximum Uses] TEXT(100), Path MEMO)", , 128)
                LObj_Con.execute("Create Table [tblProfileComputerList] ([Profile Name] Text(150), [Profile Type] Number, [Domain Name] Text(255), [Host Name] Text(255))", , 128)
                LObj_Con.execute("Create table [tblApplicationSummary] ([Domain Name] TEXT(255), [Host Name] TEXT(255), [Application Name] TEXT(255), [Version] TEXT(255), [Path] Memo, [Installed Date] Text(50),[Publisher] TEXT(100),[Readme] TEXT(100), [Size (KB)] Integer , [IP Address] TEXT(255))", , 128)
                LObj_Con.execute("Create Table [tblTrust] ([Domain Name] TEXT(255), [Domain Names] TEXT(255), [Trusted] Text(3), [Trusting] Text(3))", , 128)
                LObj_Con.execute("Create Table [tblADServers]       ([Domain Name] Text(25), [Host Name] Text(65), [Server Type] Text(15))", , 128)

            ' Two resource names share one schema; whether they map to the same file depends on
            ' DbName.
            Case "Resources", "Shares and Resources"
                MakeDefaultTables(LObj_Con)
                LObj_Con.execute("Create Table [tblDisk]               ([Host Name] TEXT(255), [Share Name] TEXT(255), [Share Type] Text(30), Comment Memo, Provider TEXT(255), Path MEMO, [Current Uses] TEXT(15), [Maximum Uses] TEXT(15))", , 128)
                LObj_Con.execute("Create Table [tblDiskSecurity]       ([Host Name] TEXT(255), [SecShareName] TEXT(255), [User Name] TEXT(255), [Security] TEXT(255))", , 128)
                LObj_Con.execute("Create Table [tblOther]              ([Host Name] TEXT(255), [Resource Name] TEXT(255), [Source Type] TEXT(100), [Maximum Uses] TEXT(100), Path MEMO)", , 128)
                LObj_Con.execute("Create Table [tblPrinter]            ([Host Name] TEXT(255), [Printer Name] TEXT(255), [Port Name] TEXT(255), [Driver Name] TEXT(255), Comment TEXT(255), [Share Name] TEXT(255), Location MEMO)", , 128)
                ' Opens, Time and Idle Time are stored as Long numbers rather than as text.
                LObj_Con.execute("Create Table [tblCurrent]            ([Host Name] TEXT(255), [Client] TEXT(25), [User] TEXT(255), [Opens] LONG, [Time] LONG, [Idle Time] LONG)", , 128)
                LObj_Con.execute("Create Table [tblOpenFiles]          ([Host Name] TEXT(255), [Open File] TEXT(255), [Accessed By] TEXT(255), [Locks] Long, [Read] TEXT(3), [Write] TEXT(3), [Create] TEXT(3))", , 128)
                LObj_Con.execute("Create Table [tblShares]             ([Host Name] Text(255), [Shares Name] Text(255), [Shares Path] Text(255))", , 128)
                LObj_Con.execute("Create Table [tblFolders]            ([Host Name] TEXT(255), [Share Name] Text(255), [Sub-Folders] TEXT(255), [Folder Path] Text(255), [Owner] Text(255))", , 128)
                LObj_Con.execute("Create Table [tblFolderSecurity]     ([Host Name] TEXT(255), [SecShareName] Text(255),[SecFolderName] TEXT(255), [SecFolderPath] Text(255),[User Name] TEXT(255), [Security] TEXT(255), [Inherited] Text(6), [Apply To] Text(255))", , 128)
                ' Besides the text columns, file rows carry a numeric SNo; the tblUserGroups-Files
                ' and tblFiles-UserGroups tables of the Reports file share this layout.
                LObj_Con.execute("Create Table [tblFiles]        ([Host Name] TEXT(255), [Share Name] Text(255), [Folder/File Name] TEXT(255), [Folder/File Type] TEXT(35), [Folder/File Path] Text(255), [Owner] Text(255), [SNo] Number)", , 128)
                LObj_Con.execute("Create Table [tblFileSecurity] ([Host Name] TEXT(255), [SecShareName] Text(255),[SecFolder/FileName] TEXT(255), [SecFolder/FilePath] Text(255), [User Name] TEXT(255), [Security] TEXT(255), [Inherited] Text(6), [Apply To] Text(255))", , 128)
                LObj_Con.execute("Create Table [tblProfileComputerList] ([Profile Name] Text(150), [Profile Type] Number, [Domain Name] Text(255), [Host Name] Text(255))", , 128)

            Case "Enumerator"
                ' tblAllAccounts and tblDCAllAccounts differ only in Account Name, which is
                ' Text(255) in the first and Memo in the second.
                LObj_Con.execute("Create Table [tblAllAccounts] ([DomainName] Text(255),[ServerName] Text(255), [Account Name] Text(255), [Account Type] Text(25),[Account SID] Text(255))", , 128)
                LObj_Con.execute("Create Table [tblDCAllAccounts] ([DomainName] Text(255),[ServerName] Text(255), [Account Name] memo, [Account Type] Text(25),[Account SID] Text(255))", , 128)
                LObj_Con.execute("Create Table [tblShares]      ([DomainName] Text(255), [ServerName] Text(255), [Share Name] Text(255), [Share Path] Text(255))", , 128)
                ' MakeDefaultTables comes after the Enumerator tables here. If it creates a table
                ' with one of these names, the definition above stands, because its own Create
                ' Table would fail and be skipped.
                MakeDefaultTables(LObj_Con)

            Case "Reports"
                ' ErrorNumber is a Long, the only numeric column in tblDomainMaster.
                LObj_Con.execute("Create table tblDomainMaster (DomainName text(255),ServerName   text(255),ServerType text(255),OSType text(255), [ErrorNumber] long)", , 128)
                LObj_Con.execute("Create table tblOSDetails (DomainName text(255),ServerName text(255), SPack text(255),BNumber text(255) )", , 128)
                LObj_Con.execute("Create table tblReportConfig (TaskName Text(255), ReportID text(50), Name text(255), Detail text(255), Detail1 text(255), [AccountName] Text(255))", , 128)
                LObj_Con.execute("Create table tblUser(DomainName text(255),ServerName text(255),GroupName memo,UserName text(255),Type text(50),Status text(100),AccountStatus text(100),Exist text(100),Profile text(100),PwdStatus text(100),Privilege Text(255), ReportID Text(50))", , 128)
                LObj_Con.execute("Create table tblAudit (DomainName text(255),ServerName   text(255),AuditStatus text(255))", , 128)
                LObj_Con.execute("Create table tblService(DomainName text(255),ServerName   text(255),TCPService  text(255),TelnetService  text(255),FTPService  text(255))", , 128)
                LObj_Con.execute("Create table tblAppServers(DomainName text(255),ServerName text(255),SQLServer text(255),IIS text(255),EXCH Text(255))", , 128)
                LObj_Con.execute("Create Table [tblTrust]         ([DomainName] TEXT(255), [DomainNames] TEXT(255), [Trusted] Text(3), [Trusting] Text(3))", , 128)
                LObj_Con.execute("Create Table [tblStatus] (Src Text(255), ReportName Text(255), ReportStatus Text(2), [Folder Path] Memo,[CurrentWindowHandle] text(255),[ReportDate] Text(100))", , 128)
                LObj_Con.execute("Create Table [tblDomains]       ([Domain Name] Text(255))", , 128)
                ' This tblServers has only Domain Name and Host Name at 255 characters. The
                ' narrower three-column layout used in other files is created below as
                ' tblServers1.
                LObj_Con.execute("Create Table [tblServers]       ([Domain Name] Text(255), [Host Name] Text(255))", , 128)
                LObj_Con.execute("Create Table [tblShare]               (DomainName text(255),ServerName text(255), [ShareName] TEXT(255), [ShareType] Text(30), Comment Memo, Path MEMO, [MaximumUses] TEXT(15))", , 128)
                LObj_Con.execute("Create Table [tblShareSecurity]       (DomainName text(255),ServerName text(255), [SecShareName] TEXT(255), [UserName] TEXT(255), [Security] TEXT(255))", , 128)
                LObj_Con.execute("Create Table [tblLoggedOnUsers]    (DomainName text(255), ServerName text(255), UserName text(255))", , 128)
                LObj_Con.execute("Create Table [tblPrinter]          (DomainName Text(255),  ServerName TEXT(255),  PrinterName TEXT(255), ShareName TEXT(255), PortName TEXT(255),  DriverName TEXT(255), Comment TEXT(255))", , 128)
                LObj_Con.execute("Create Table [tblDrive]([DomainName] Text(255), [ServerName] TEXT(255), [Drive] TEXT(255), [Capacity] SINGLE, [UsedSpace] Text(50), [FreeSpace] Text(50))", , 128)
                LObj_Con.execute("Create Table [tblScheduledTasks]([DomainName] TEXT(255),[ServerName] TEXT(255),[TaskName] Text(255),[Application] Text(255),[Startin] Text(255),[Comments] Memo,[RunAs] Text(255),[Enabled] Text(3),[ScheduleDescription] Memo,[NextRunTime] Date,[LastRunTime] Date,[Status] Text(255),[LastResult] Text(100),[Creator] Text(255),[Delete If Not Scheduled Again] Text(5),[Start If Idle] Text(5),[Stop If Ceases To Idle]Text(5),[Dont Start If On Batteries]Text(5),[Stop If Going On Batteries]Text(5),[Wake Computer To Run Task]Text(5) )", , 128)
                LObj_Con.execute("Create Table [tblInstalledApps]  ([DomainName] TEXT(255),[ServerName] TEXT(255), [ApplicationName] TEXT(255), [Version] TEXT(255), [Path] TEXT(255), [InstalledDate] Date,[Publisher] TEXT(100),[Read Me] TEXT(100),[Size] Long)", , 128)
                LObj_Con.execute("Create Table [tblPrivileges] ([DomainName] Text(255),[ServerName] Text(255), [Privilege] Text(255), [AccountName] Text(255))", , 128)
                ' Folder and file tables come in pairs. A listing table holds Host Name, Share
                ' Name, path and Owner, and a matching Security table uses its Sec* columns to
                ' name the share and the folder or file each permission row belongs to.
                LObj_Con.execute("Create Table [tblUserGroups-Folders]            ([Host Name] TEXT(255), [Share Name] Text(255), [Sub-Folders] TEXT(255), [Folder Path] Text(255), [Owner] Text(255))", , 128)
                LObj_Con.execute("Create Table [tblUserGroups-FolderSecurity]     ([Host Name] TEXT(255), [SecShareName] Text(255),[SecFolderName] TEXT(255), [SecFolderPath] Text(255),[User Name] TEXT(255), [Security] TEXT(255), [Inherited] Text(6), [Apply To] Text(255),[Access Type] Text(255),[SID] Text(255),[Account Type] Text(255),[Member of] memo)", , 128)
                LObj_Con.execute("Create Table [tblFolders-UserGroups]([Host Name] TEXT(255), [Share Name] Text(255), [Sub-Folders] TEXT(255), [Folder Path] Text(255), [Owner] Text(255))", , 128)
                LObj_Con.execute("Create Table [tblFolders-UserGroups-FolderSecurity]([Host Name] TEXT(255), [SecShareName] Text(255),[SecFolderName] TEXT(255), [SecFolderPath] Text(255),[User Name] TEXT(255), [Security] TEXT(255), [Inherited] Text(6), [Apply To] Text(255),[Access Type] Text(255),[SID] Text(255),[Account Type] Text(255),[Member of] memo)", , 128)
                LObj_Con.execute("Create Table [tblSharedFoldersList] ([TaskName] Text(255), ServerName TEXT(255),  [Folder Path] TEXT(255), [Folder Level] Integer, [Include subFolders] YesNo, ReportID Text(50),[DomainName] text(255))", , 128)
                LObj_Con.execute("Create Table [tblAccountsList]        ([TaskName] Text(255), ServerName TEXT(255),  [Account Name] TEXT(255), ReportID Text(50))", , 128)
                LObj_Con.execute("Create Table [tblFolders-Users-FolderPermissions] ([Host Name] TEXT(255), [Share Name] Text(255), [Sub-Folders] TEXT(255), [Folder Path] Text(255), [Owner] Text(255))", , 128)
                ' The square brackets let Jet accept table and column names that contain '-', '&',
                ' parentheses and spaces.
                LObj_Con.execute("Create Table [tblFolders-User-FolderPermissionsSecurity]([Host Name] TEXT(255), [SecShareName] Text(255),[SecFolderName] TEXT(255), [SecFolderPath] Text(255),[User Name] TEXT(255), [Security] TEXT(255), [Inherited] Text(6), [Apply To] Text(255),[Type(Inherited & Explicit)] memo)", , 128)
                LObj_Con.execute("Create Table [tblFolders-Specific-EffectivePermissions] ([Host Name] TEXT(255), [Share Name] Text(255), [Sub-Folders] TEXT(255), [Folder Path] Text(255), [Owner] Text(255))", , 128)
                LObj_Con.execute("Create Table [tblFolders-Specific-EffectivePermissionsSecurity]([Host Name] TEXT(255), [SecShareName] Text(255),[SecFolderName] TEXT(255), [SecFolderPath] Text(255),[User/Group Name] TEXT(255), [Effective Permissions] memo, [Inherited] Text(6), [Apply To] Text(255),[Type (Inherited & Explicit)] memo)", , 128)
                LObj_Con.execute("Create Table [tblFiles-Specific-EffectivePermissions] ([Host Name] TEXT(255), [Share Name] Text(255), [Folder/File Name] TEXT(255),[Folder/File Type] TEXT(35), [Folder/File Path] Text(255), [Owner] Text(255))", , 128)
                LObj_Con.execute("Create Table [tblFiles-Specific-EffectivePermissionsSecurity]([Host Name] TEXT(255), [SecShareName] Text(255),[SecFolder/FileName] TEXT(255), [SecFolder/FilePath] Text(255),[User/Group Name] TEXT(255), [Effective Permissions] memo,[Inherited] Text(6), [Apply To] Text(255),[Type (Inherited & Explicit)] memo)", , 128)
                LObj_Con.execute("Create Table [tblFolders-Users-EffectivePermissions] ([Host Name] TEXT(255), [Share Name] Text(255), [Sub-Folders] TEXT(255), [Folder Path] Text(255), [Owner] Text(255))", , 128)
                LObj_Con.execute("Create Table [tblFolders-User-EffectivePermissionsSecurity]([Host Name] TEXT(255), [SecShareName] Text(255),[SecFolderName] TEXT(255), [SecFolderPath] Text(255),[User/Group Name] TEXT(255), [Effective Permissions] memo, [Inherited] Text(6), [Apply To] Text(255),[Type (Inherited & Explicit)] memo)", , 128)
                LObj_Con.execute("Create Table [tblFiles-Users-EffectivePermissions] ([Host Name] TEXT(255), [Share Name] Text(255), [Folder/File Name] TEXT(255),[Folder/File Type] TEXT(35), [Folder/File Path] Text(255), [Owner] Text(255))", , 128)
                LObj_Con.execute("Create Table [tblFiles-User-EffectivePermissionsSecurity]([Host Name] TEXT(255), [SecShareName] Text(255),[SecFolder/FileName] TEXT(255), [SecFolder/FilePath] Text(255),[User/Group Name] TEXT(255), [Effective Permissions] memo,[Inherited] Text(6), [Apply To] Text(255),[Type (Inherited & Explicit)] memo)", , 128)
                LObj_Con.execute("Create Table [tblServers1]       ([Domain Name] Text(25), [Host Name] Text(65), [Server Type] Text(15))", , 128)
                LObj_Con.execute("Create Table [tblFolderPermReportLevelOptions] ([TaskName] Text(255), ReportID Text(50), [Hide Identical Permissions] Text(3),[Include Membership] Text(3),[Include SID] Text(3),[CanValidate] Text(6),[SkipCollection] Text(6),[ValdSMTPServer] Text(50),[ValdMailBody] memo,[ValdMailSubject] Text(255),[ValdFromAddress] memo,[ValdToAddress] memo)", , 128)
                LObj_Con.execute("Create Table [tblUserGroups-Files]        ([Host Name] TEXT(255), [Share Name] Text(255), [Folder/File Name] TEXT(255), [Folder/File Type] TEXT(35), [Folder/File Path] Text(255), [Owner] Text(255), [SNo] Number)", , 128)
                LObj_Con.execute("Create Table [tblUserGroups-FileSecurity] ([Host Name] TEXT(255), [SecShareName] Text(255),[SecFolder/FileName] TEXT(255), [SecFolder/FilePath] Text(255), [User Name] TEXT(255), [Security] TEXT(255), [Inherited] Text(6), [Apply To] Text(255),[Access Type] Text(255),[SID] Text(255),[Account Type] Text(255),[Member of] memo)", , 128)
                LObj_Con.execute("Create Table [tblFiles-UserGroups]        ([Host Name] TEXT(255), [Share Name] Text(255), [Folder/File Name] TEXT(255), [Folder/File Type] TEXT(35), [Folder/File Path] Text(255), [Owner] Text(255), [SNo] Number)", , 128)
                LObj_Con.execute("Create Table [tblFiles-UserGroups-FileSecurity] ([Host Name] TEXT(255), [SecShareName] Text(255),[SecFolder/FileName] TEXT(255), [SecFolder/FilePath] Text(255), [User Name] TEXT(255), [Security] TEXT(255), [Inherited] Text(6), [Apply To] Text(255),[Access Type] Text(255),[SID] Text(255),[Account Type] Text(255),[Member of] memo)", , 128)
                ' tblDomains1 keeps the 25-character Domain Name of the DomainList file, next to
                ' the 255-character tblDomains created above.
                LObj_Con.execute("Create Table [tblDomains1]       ([Domain Name] Text(25))", , 128)
                ' This tblReportHostInputSettings has no TaskName column, unlike the versions in
                ' the settings and TempScheduleInfo files.
                LObj_Con.execute("Create table [tblReportHostInputSettings] ([Domain Name] Text(255), [Report Name] Text(55), [Host Input Option] Number, [Profile Name] Text(150), [Profile Type] Number)", , 128)
                LObj_Con.execute("Create Table [tblHostsListForObjectEnum]     ([TaskName] Text(255), [Host Name] Text(255), [Report Name] Text(50), [Enum Object Type] Text(40),[HostOption] Number,[ProfileName] text(255))", , 128)
                LObj_Con.execute("Create Table [tblProfileComputerList] ([Profile Name] Text(150), [Profile Type] Number, [Domain Name] Text(255), [Host Name] Text(255))", , 128)
                LObj_Con.execute("Create Table [tblGroupMembers] ([Domain Name] Text(255), [Host Name] nvarchar(255), [Group Name] Text(255), [Group SID] Text(255), [Members] Text(255), [Member SID] Text(255), [Member Type] Text(255), [Sub-group members] Text(255))", , 128)

            ' Only two tables and no MakeDefaultTables call; Domain Name in tblEvalInfo is limited
            ' to 32 characters.
            Case "EvalSettings"
                LObj_Con.execute("Create Table [tblEvalInfo] ([Domain Name] Text(32), [Domain DNS Name] Text(255))", , 128)
                LObj_Con.execute("Create Table [tblEvalComputerInfo] ([Domain Name] Text(255), [Server Name] Text(255))", , 128)

            Case "Archive"
                ' Key1 to Key10 here, against Key1 to Key7 in the settings file's
                ' tblPrimaryKeyList.
                LObj_Con.execute("Create table [tblPrimaryKeyList] ([Report Name] Text(255),[Report Category] Text(255),[Key1] Text(255),[Key2] Text(255),[Key3] Text(255),[Key4] Text(255),[Key5] Text(255),[Key6] Text(255),[Key7] Text(255),[Key8] Text(255),[Key9] Text(255),[Key10] Text(255))", , 128)
                LObj_Con.execute("Create table [tblArchiveList] ([ArchiveName] Text(255),[ReportName] Text(255),[ServerReportName] Text(255),[ExportPath] Text(255),[ReportCategory] Text(255),[ArchivedDate] Text(255),[ArchivedTime] Text(255))", , 128)
                LObj_Con.execute("Create table [tblArchiveHistory] ([Archive Name] Text(255),[ServerReportName] Text(255),[ExportPath] Text(255),[ReportName] Text(255),[ReportCategory] Text(255),[Exported Date] text(255),[Source Name] text(255))", , 128)
                ' Here AddArchiveTables runs after the three archive tables, while the settings
                ' branch calls it between tblPrimaryKeyList and tblArchiveList.
                AddArchiveTables(LObj_Con)

            ' The branches from here through ComputerStatusInfos each create tblServers,
            ' tblDomainSummaryHostsList (Domain Name and Host Name only), tblProfileComputerList
            ' and tblADServers and call MakeDefaultTables, besides their own data tables.
            Case "NetworkConfigurations"
                ' DHCP lease times are Date columns, while addresses are Text(60) and DHCP Enabled
                ' is text.
                LObj_Con.execute("Create table [tblIPConfiguration] ([Domain Name] Text(255), [Host Name] Text(255), [Network Adapter Name] Text(255), [IP Address] Text(60), [Subnet Mask] Text(60), [DHCP Enabled] Text(6), [Default Gateway] Text(60), [DHCP Server] Text(60), [DNS Domain] Text(255), [DNS Servers] Text(60), [DHCP Lease Obtained] Date, [DHCP Lease Expires] Date)", , 128)
                LObj_Con.execute("Create table [tblLoginProfiles] ([Domain Name] Text(255), [Host Name] Text(255), [Account Name] Text(255), [Last Logon to Computer] date)", , 128)
                LObj_Con.execute("Create table [tblNetworkAdapter] ([Domain Name] Text(255), [Host Name] Text(255), [Adapter Name] Text(255), [Adapter Type] Text(255), [Adapter ID] Text(255), [Description] Text(255), [Physical Address] Text(60))", , 128)
                LObj_Con.execute("Create table [tblNetworkProtocols] ([Domain Name] Text(255), [Host Name] Text(255), [Protocol Name] Text(255), [Description] Text(255), [Installed Date] Date)", , 128)
                ' This tblServers uses 255-character names with Server Type. The tblADServers
                ' created below keeps the narrow 25/65 layout of the DomainList file.
                LObj_Con.execute("Create Table [tblServers] ([Domain Name] Text(255), [Host Name] Text(255), [Server Type] Text(15))", , 128)
                LObj_Con.execute("Create table [tblDomainSummaryHostsList] ([Domain Name] Text(255), [Host Name] Text(255))", , 128)
                LObj_Con.execute("Create Table [tblProfileComputerList] ([Profile Name] Text(150), [Profile Type] Number, [Domain Name] Text(255), [Host Name] Text(255))", , 128)
                LObj_Con.execute("Create Table [tblADServers]       ([Domain Name] Text(25), [Host Name] Text(65), [Server Type] Text(15))", , 128)

                MakeDefaultTables(LObj_Con)

            Case "OSInfos"
                LObj_Con.execute("Create table [tblOperatingSystemConfiguration] ([Domain Name] Text(255), [Host Name] Text(255), [Operating System] Text(100), [Version] Text(55), [Build Type] Text(100), [Service Pack] Text(55), [Total Virtual Memory (MB)] Text(35), [Installed Date] Date, [Time Zone] Text(255), [Page File Location(s)] Text(255), [Product ID] Text(255))", , 128)
                ' Installed Date in tblHotFixes is Text(15), not Date as in
                ' tblOperatingSystemConfiguration, so these dates are kept as the text collected.
                LObj_Con.execute("Create table [tblHotFixes] ([Domain Name] Text(255), [Host Name] Text(255), [Hot Fix] Text(255), [Description] Text(255), [Installed By] Text(100), [Installed Date] Text(15),[Fix Comments] Text(255),[Service Pack] Text(55))", , 128)
                LObj_Con.execute("Create Table [tblServers]([Domain Name] Text(255), [Host Name] Text(255), [Server Type] Text(15))", , 128)
                LObj_Con.execute("Create table [tblDomainSummaryHostsList] ([Domain Name] Text(255), [Host Name] Text(255))", , 128)
                LObj_Con.execute("Create Table [tblProfileComputerList] ([Profile Name] Text(150), [Profile Type] Number, [Domain Name] Text(255), [Host Name] Text(255))", , 128)
                LObj_Con.execute("Create Table [tblADServers]       ([Domain Name] Text(25), [Host Name] Text(65), [Server Type] Text(15))", , 128)

                MakeDefaultTables(LObj_Con)

            Case "EnvironmentInfos"

                LObj_Con.execute("Create Table [tblServers]([Domain Name] Text(255), [Host Name] Text(255), [Server Type] Text(15))", , 128)
                LObj_Con.execute("Create table [tblDomainSummaryHostsList] ([Domain Name] Text(255), [Host Name] Text(255))", , 128)
                LObj_Con.execute("Create Table [tblProfileComputerList] ([Profile Name] Text(150), [Profile Type] Number, [Domain Name] Text(255), [Host Name] Text(255))", , 128)
                ' Values such as Path, Program Files and the temp folders are Memo, so they are
                ' not limited to 255 characters.
                LObj_Con.Execute("Create Table [tblEnvironmentInfo]([Domain Name] Text(255), [Host Name] Text(255),[OS] Text(50),[Path Extension] memo,[Temp(System)] memo,[Tmp(System)] memo,[Default User Domain] Text(100),[User DNS Domain]Text(100),[Common Program Files] memo,[Program Files] memo,[System Root]Text(55),[System Drive]text(50),[All Users APP Data]memo,[Computer Name] Text(200),[Path] memo,[All User Profile] memo,[Command Prompt Location] memo)", , 128)
                LObj_Con.execute("Create Table [tblADServers]       ([Domain Name] Text(25), [Host Name] Text(65), [Server Type] Text(15))", , 128)

                MakeDefaultTables(LObj_Con)

            Case "PrinterInfos"
                LObj_Con.execute("Create table [tblPrinters] ([Domain Name] Text(255), [Host Name] Text(255), [Printer Name] Text(255), [Description] Text(255), [Location] Text(255), [Share Name] Text(255), [Port Name] Text(255), [Driver Name] Text(255))", , 128)
                LObj_Con.execute("Create Table [tblServers]([Domain Name] Text(255), [Host Name] Text(255), [Server Type] Text(15))", , 128)
                LObj_Con.execute("Create table [tblDomainSummaryHostsList] ([Domain Name] Text(255), [Host Name] Text(255))", , 128)
                LObj_Con.execute("Create Table [tblProfileComputerList] ([Profile Name] Text(150), [Profile Type] Number, [Domain Name] Text(255), [Host Name] Text(255))", , 128)
                LObj_Con.execute("Create Table [tblADServers]       ([Domain Name] Text(25), [Host Name] Text(65), [Server Type] Text(15))", , 128)

                MakeDefaultTables(LObj_Con)

            Case "HardwareInfos"
                ' Processor and partition counts are Number columns, while memory and disk sizes
                ' are stored as text.
                LObj_Con.execute("Create table [tblHardwareSummary] ([Domain Name] Text(255), [Host Name] Text(255), [Number of Processor(s)] Number, [System Model] Text(255), [System Manufacturer] Text(255), [System type] Text(55), [Total Physical Memory (MB)] Text(55), [Processor(s)] Text(255), [BIOS Version] Text(55), [Network Adapter(s)] Text(255), [IP Address] Text(60), [Disk(s)] Text(255), [Number of Partitions in Disk] Number, [Disk Capacity (GB)] Text(25) , [Boot Device] Text(255), [Windows Directory] Text(255), [System Directory] Text(255), [System Locale] Text(255))", , 128)
                LObj_Con.execute("Create table [tblBIOSInfo] ([Domain Name] Text(255), [Host Name] Text(255), [BIOS Name] Text(255), [Version] Text(55), [Release Date] Date)", , 128)
                LObj_Con.execute("Create table [tblProcessors] ([Domain Name] Text(255), [Host Name] Text(255), [Processor] Text(255), [Type] Text(50), [Description] Text(255), [Version] Text(255), [Number Of Processors] Number)", , 128)
                LObj_Con.execute("Create table [tblPhysicalMemory] ([Domain Name] Text(255), [Host Name] Text(255), [Memory Identifier] Text(255), [Type] Text(55), [Capacity (MB)] Text(55), [Speed] Text(55), [Memory Bank] Text(55))", , 128)
                LObj_Con.execute("Create table [tblDiskDrives] ([Domain Name] Text(255), [Host Name] Text(255), [Drive] Text(55), [File System] Text(100), [Capacity (GB)] Text(25), [Space Used (GB)] Text(25), [Space Free (GB)] Text(25))", , 128)
                LObj_Con.execute("Create Table [tblServers]([Domain Name] Text(255), [Host Name] Text(255), [Server Type] Text(15))", , 128)
                LObj_Con.execute("Create table [tblDomainSummaryHostsList] ([Domain Name] Text(255), [Host Name] Text(255))", , 128)
                LObj_Con.execute("Create Table [tblProfileComputerList] ([Profile Name] Text(150), [Profile Type] Number, [Domain Name] Text(255), [Host Name] Text(255))", , 128)

                MakeDefaultTables(LObj_Con)

                ' In this branch and the next three, tblADServers is created after
                ' MakeDefaultTables rather than before it.
                LObj_Con.execute("Create Table [tblADServers]       ([Domain Name] Text(25), [Host Name] Text(65), [Server Type] Text(15))", , 128)

            Case "IEConfigurations"
                LObj_Con.execute("Create table [tblIESummary] ([Domain Name] Text(255), [Host Name] Text(255), [Build Number] Text(25), [Content Advisor] Text(15), [Location] Text(255), [Product ID] Text(100), [Version] Text(55), [Language] Text(255), [Cipher Strength] Text(25))", , 128)
                LObj_Con.execute("Create Table [tblServers]([Domain Name] Text(255), [Host Name] Text(255), [Server Type] Text(15))", , 128)
                LObj_Con.execute("Create table [tblDomainSummaryHostsList] ([Domain Name] Text(255), [Host Name] Text(255))", , 128)
                LObj_Con.execute("Create Table [tblProfileComputerList] ([Profile Name] Text(150), [Profile Type] Number, [Domain Name] Text(255), [Host Name] Text(255))", , 128)

                MakeDefaultTables(LObj_Con)

                LObj_Con.execute("Create Table [tblADServers]       ([Domain Name] Text(25), [Host Name] Text(65), [Server Type] Text(15))", , 128)

            Case "DisplayConfigurations"
                LObj_Con.execute("Create table [tblMonitorInfo] ([Domain Name] Text(255), [Host Name] Text(255), [Monitor Name] Text(255), [DPI Setting] Text(15), [Screen Resolution] Text(55), [Manufacturer] Text(255), [Screen Refresh Rate] Text(55) )", , 128)
                LObj_Con.execute("Create table [tblVideoAdapterInfo] ([Domain Name] Text(255), [Host Name] Text(255), [Adapter Name] Text(255), [Video Mode] Text(255), [Color Quality] Text(15), [DAC Type] Text(255), [Driver Date] Date, [Driver Version] Text(55), [Memory Size (MB)] Text(10) )", , 128)
                LObj_Con.execute("Create Table [tblServers]([Domain Name] Text(255), [Host Name] Text(255), [Server Type] Text(15))", , 128)
                LObj_Con.execute("Create table [tblDomainSummaryHostsList] ([Domain Name] Text(255), [Host Name] Text(255))", , 128)
                LObj_Con.execute("Create Table [tblProfileComputerList] ([Profile Name] Text(150), [Profile Type] Number, [Domain Name] Text(255), [Host Name] Text(255))", , 128)

                MakeDefaultTables(LObj_Con)

                LObj_Con.execute("Create Table [tblADServers]       ([Domain Name] Text(25), [Host Name] Text(65), [Server Type] Text(15))", , 128)

            Case "ComputerStatusInfos"
                ' Boot, logon and clock times are Date columns, while uptime, elapsed time and
                ' percentages are text.
                LObj_Con.execute("Create table [tblCurrentStatus] ([Domain Name] Text(255), [Host Name] Text(255), [Last Boot Up Time] Date, [System Uptime] Text(55), [Currently Logged on User] Text(255), [User Logged on Since] Date, [Time Elapsed Since Logon] Text(55), [Current Local Time] Date,[Status Recorded as on] Date,  [Percentage of Memory Used] Text(15), [CPU Busy (in percentage)] Text(15),[Logon Server] text(200))", , 128)
                LObj_Con.execute("Create Table [tblServers]([Domain Name] Text(255), [Host Name] Text(255), [Server Type] Text(15))", , 128)
                LObj_Con.execute("Create table [tblDomainSummaryHostsList] ([Domain Name] Text(255), [Host Name] Text(255))", , 128)
                LObj_Con.execute("Create Table [tblProfileComputerList] ([Profile Name] Text(150), [Profile Type] Number, [Domain Name] Text(255), [Host Name] Text(255))", , 128)

                MakeDefaultTables(LObj_Con)

                LObj_Con.execute("Create Table [tblADServers]       ([Domain Name] Text(25), [Host Name] Text(65), [Server Type] Text(15))", , 128)
            ' Services, Users, Policies and Events call MakeDefaultTables first and end with
            ' tblProfileComputerList; none of their data tables has a Domain Name column.
            Case "Services"
                MakeDefaultTables(LObj_Con)
                LObj_Con.execute("Create Table tblServices ([Host Name] TEXT(255), [Display Name] TEXT(255), [Service Name] TEXT(255), [StartUp] TEXT(255), [Service Type] TEXT(255), [Error Control] TEXT(255), [Path] MEMO, [Current State] TEXT(255), [Account] TEXT(255), [Group] TEXT(255))", , 128)
                LObj_Con.execute("Create Table tblDependencies ([Host Name] TEXT(255), [Display Name] TEXT(255), Dependencies Text(255))", , 128)
                LObj_Con.execute("Create Table [tblProfileComputerList] ([Profile Name] Text(150), [Profile Type] Number, [Domain Name] Text(255), [Host Name] Text(255))", , 128)

            Case "Users", "Users and Groups"
                MakeDefaultTables(LObj_Con)
                ' Most account properties, including expiry, last logon, password age and logon
                ' counts, are stored as text rather than as Date or Number.
                LObj_Con.execute("Create Table [tblUserMain]      ([Host Name] text(255), [User Name] Text(255), [Full Name] text(255), [Description] Memo, [User Type] Text(255), [Home Path] Text(255), [Logon Script] Text(255), [User Profile Path] Text(255), [Account Expiry] Text(30), [Password Editable] Text(3), [Password Age] Text(100), [Account Locked] Text(3), [Account Disabled] Text(5), [Logon Machines] Text(255), [Last Logon] Text(40), [Last Logoff] Text(40), [Logon Server] Text(255), [Logon Hours] memo, Groups Text(255),[Bad Password Count]Text(25),[Number of Logons]Text(50),[Max Space] Text(25),[SID] Text(255),[E-mail] Text(255),[Distinguished Name] Text(255))", , 128)
                LObj_Con.execute("Create Table [tblGroups]        ([Host Name] Text(255), [Member of] Text(255), [Membership Group Description] Memo, [Account Name] Text(255), [Display Name] Text(255), [Group Type] Text(10))", , 128)
                ' tblUserGroups has the same columns as tblGroups except Account Name.
                LObj_Con.execute("Create Table [tblUserGroups]        ([Host Name] Text(255), [Member of] Text(255), [Membership Group Description] Memo, [Display Name] Text(255), [Group Type] Text(10))", , 128)

                LObj_Con.execute("Create Table [tblPrivileges]    ([Host Name] Text(255), [Privilege] Text(255), [User Name] Text(255))", , 128)
                LObj_Con.execute("Create Table [tblUsers]      ([Server Name] Text(255), [User Name] Text(255))", , 128)
                LObj_Con.execute("Create Table [tblAllGroups]      ([Server Name] Text(255), [Group Name] Text(255), [Description] Memo)", , 128)
                LObj_Con.execute("Create Table [tblProfileComputerList] ([Profile Name] Text(150), [Profile Type] Number, [Domain Name] Text(255), [Host Name] Text(255))", , 128)

            Case "Policies"
                MakeDefaultTables(LObj_Con)
                ' Each column name is a password policy setting, so one row holds one host's
                ' values, all stored as text.
                LObj_Con.Execute("Create Table [tblPasswordPolicy] ([Host Name] TEXT(255), [Enforce password history (passwords remembered)] Text(25), [Maximum password age (days)] Text(25), [Minimum password age (days)] Text(25), [Minimum password length (characters)] Text(25), [Password must meet complexity requirements] Text(25), [Store password using reversible encryption for all domain users] Text(25))", , 128)
                LObj_Con.execute("Create Table [tblLockoutPolicy] ([Host Name] TEXT(255), [Account lockout duration (minutes)] Text(35), [Account lockout threshold (invalid logon attempts)] Text(25), [Reset Account Lockout Counter After (minutes)] Text(25))", , 128)
                LObj_Con.execute("Create Table [tblAuditPolicy]  ([Host Name] Text(255), [Policy Name] Text(255), [Log Success] Text(3), [Log Failure] Text(3))", , 128)
                ' Compared with tblPrivileges in the Users file, the account column here is named
                ' Account Name rather than User Name.
                LObj_Con.execute("Create Table [tblPrivileges]   ([Host Name] Text(255), Privilege Text(255), [Account Name] Text(255))", , 128)
                LObj_Con.execute("Create Table [tblIpPolicy]     ([Host Name] Text(255), [Policy Name] Text(255), [Description] Memo, [Policy Assigned] Text(4), [Last Modified] Text(40))", , 128)
                LObj_Con.Execute("create table [tblSecPolicy]          ([Host Name] TEXT(255), [Policy Name] Text(255), [Value] Memo)", , 128)
                LObj_Con.execute("Create Table [tblProfileComputerList] ([Profile Name] Text(150), [Profile Type] Number, [Domain Name] Text(255), [Host Name] Text(255))", , 128)

            Case "Events"
                MakeDefaultTables(LObj_Con)
                Dim Str_tblEvent As String
                ' One column list is shared by the four event log tables, so they always have the
                ' same layout, and editing this string changes all four.
                Str_tblEvent = "([Host Name] TEXT(255), [Source] TEXT(255), [Computer Name] TEXT(255), [User Name] TEXT(255), [Event Date] DATE, [Event Time] TEXT(15), [Event ID] Text(15), [Event Type] TEXT(15), Category TEXT(255), Description MEMO)"
                ' Example: this yields Create Table [tblApplication] ([Host Name] TEXT(255), ...
                ' Description MEMO). The padding spaces after the later bracketed names do not
                ' become part of the table names.
                LObj_Con.execute("Create Table [tblApplication] " & Str_tblEvent, , 128)
                LObj_Con.execute("Create Table [tblSecurity]    " & Str_tblEvent, , 128)
                LObj_Con.execute("Create Table [tblSystem]      " & Str_tblEvent, , 128)
                LObj_Con.execute("Create Table [tblSaved_Logs]  " & Str_tblEvent, , 128)
                LObj_Con.execute("Create Table [tblProfileComputerList] ([Profile Name] Text(150), [Profile Type] Number, [Domain Name] Text(255), [Host Name] Text(255))", , 128)
            ' Combines the host lists with a per-host software summary and with a
            ' tblHardwareSummary defined the same way as in the HardwareInfos file.
            Case "Inventory Summary"
                MakeDefaultTables(LObj_Con)
                LObj_Con.execute("Create Table [tblServers]([Domain Name] Text(255), [Host Name] Text(255), [Server Type] Text(15))", , 128)
                LObj_Con.execute("Create Table [tblADServers]       ([Domain Name] Text(25), [Host Name] Text(65), [Server Type] Text(15))", , 128)
                LObj_Con.execute("Create Table [tblProfileComputerList] ([Profile Name] Text(150), [Profile Type] Number, [Domain Name] Text(255), [Host Name] Text(255))", , 128)
                LObj_Con.execute("Create Table [tblInventorySoftwareReports] ([Domain Name] Text(255), [Host Name] Text(255), [Operating System information] Text(255), [Internet Explorer information] Text(255), [MS Office information] Text(255))", , 128)
                LObj_Con.execute("Create table [tblHardwareSummary] ([Domain Name] Text(255), [Host Name] Text(255), [Number of Processor(s)] Number, [System Model] Text(255), [System Manufacturer] Text(255), [System type] Text(55), [Total Physical Memory (MB)] Text(55), [Processor(s)] Text(255), [BIOS Version] Text(55), [Network Adapter(s)] Text(255), [IP Address] Text(60), [Disk(s)] Text(255), [Number of Partitions in Disk] Number, [Disk Capacity (GB)] Text(25) , [Boot Device] Text(255), [Windows Directory] Text(255), [System Directory] Text(255), [System Locale] Text(255))", , 128)
                LObj_Con.execute("Create table [tblDomainSummaryHostsList] ([Domain Name] Text(255), [Host Name] Text(255))", , 128)
        End Select
        ' Closes the connection after the branch runs. If no branch matched, the file was opened
        ' and closed with no tables created.
        LObj_Con.Close()

        ' Reached after every Create Table in the branch has been attempted. Because failures were
        ' skipped, True means the creation pass ran, not that every table exists.
        CheckDb = True
        Exit Function
' Resume Next returns to the statement after the one that raised, so the handler never ends the
' method itself, and a failed statement leaves the result as it was at that point.
ErrHandler:
        Resume Next
    End Function

End Class
