' Creates or checks the Jet database file for a named resource and fills a new file with the table
' set that resource needs. DbNameWithCount turns the resource name and count into a file path. For
' five schedule and filter resources, a file already on disk gets only the IsDbNeedsToBeConverted
' check and CreatePrimaryKeysTable, and the function returns. Every other case asks
' GObj_General.CreateMDB for a file and then runs one block of Create Table statements chosen by
' the resource name. MakeDefaultTables, CreatePrimaryKeysTable and CreateArchiveHistory share the
' same open connection. Errors are skipped statement by statement, so the result reports only
' whether the file could be created.
Option Strict Off
Option Explicit On

Imports System.IO

Imports SELLETOCommon.clsGeneral
Imports Microsoft.Win32
Imports System.Security.Permissions
Imports IxtaVik.Constants
Imports IxtaVik.DataCom
Imports System.Data.OleDb


Partial Public Class DataHandler

    ''' <summary>
    ''' Returns True when an existing filter or schedule database was accepted, or after the
    ''' creation path has run. Returns False when CreateMDB reports that it could not create the
    ''' file.
    ''' </summary>
    Function CheckDbWithCount(ByVal AStr_Resource As String, ByVal Count As Integer) As Boolean
        ' Any runtime error jumps to ERR_RTN, and its Resume Next continues at the statement after
        ' the one that failed. A Create Table for a table name that already exists is therefore
        ' skipped silently, and the remaining statements still run. When two statements create the
        ' same name, the first definition stays and the later one is lost.
        On Error GoTo ERR_RTN
        ' "." stands for the current resource held in GStr_Resource. For example, "." with
        ' GStr_Resource set to "Filter" takes the Filter path below.
        If AStr_Resource = "." Then AStr_Resource = GStr_Resource
        Dim LoCn As Object
        Dim LStr_DbName As String
        ' Starts as True so that the early Exit Function in the existing-file branch reports
        ' success. It is lowered to False only when the creation path begins.
        CheckDbWithCount = True

        ' The path depends on both the resource and Count, so each count gets its own file for the
        ' same resource.
        LStr_DbName = DbNameWithCount(AStr_Resource, Count)

        ' Only these nine names are checked for an existing file. Names such as "Reports",
        ' "Archive" or "TempScheduleInfo" skip this block and always go on to CreateMDB.
        Select Case AStr_Resource
            Case "Filter", "CustomView", "CustomReport", "Favorites", "Schedule", "DomainList", "ServerList", "Power Search", "Domains"
                ' Dir returns the file name when the file exists and an empty string otherwise.
                ' With Option Strict Off, the non-zero Len counts as True, so this branch runs
                ' only for a file already on disk.
                If Len(Trim(Dir(LStr_DbName))) Then
                    LoCn = CreateObject("ADODB.Connection")
                    ' The connection is late bound through CreateObject. The Jet 4.0 OLE DB
                    ' provider is available only to 32-bit processes.
                    LoCn.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & LStr_DbName)
                    ' Runs while the connection is open. Its return value is not used here.
                    IsDbNeedsToBeConverted(LStr_DbName, AStr_Resource)
                    Select Case AStr_Resource
                        ' Only these five names can return early. For DomainList, ServerList,
                        ' Power Search and Domains, the connection is closed and control continues
                        ' into the creation path even though the file was found.
                        Case "Filter", "CustomView", "CustomReport", "Favorites", "Schedule"
                            ' The file is tested again after IsDbNeedsToBeConverted has run. If
                            ' the file is gone by then, the connection is closed and the creation
                            ' path runs instead of the early return.
                            If Len(Trim(Dir(LStr_DbName))) Then
                                ' On an existing filter or schedule database, only
                                ' CreatePrimaryKeysTable is applied. The other tables of the
                                ' matching creation block are not added to an older file here.
                                CreatePrimaryKeysTable(LoCn)
                                LoCn.Close()
                                LoCn = Nothing
                                ' Leaves with the True set before the lookup. For example,
                                ' "Filter" with its file present always ends here.
                                Exit Function
                            End If
                    End Select
                    ' Reached by DomainList, ServerList, Power Search and Domains, or when the
                    ' second file check failed. These then fall through to file creation.
                    LoCn.Close()
                    LoCn = Nothing
                End If
        End Select

        ' From here the result stays False until every statement has run. Since failing Create
        ' Table statements are skipped, a caller sees False only when CreateMDB fails.
        CheckDbWithCount = False

        ' File creation is handed to GObj_General. No tables are added unless it succeeds.
        If (GObj_General.CreateMDB(LStr_DbName) = False) Then
            Exit Function
        End If

        ' A fresh connection serves every Create Table statement and helper call below, and it is
        ' closed once after the Select.
        LoCn = CreateObject("ADODB.Connection")

        LoCn.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & LStr_DbName)

        ' Picks the table set by the same resource string. A name that matches no case leaves the
        ' new file without tables and still returns True.
        Select Case AStr_Resource
            ' Scheduled report settings. tblScheduledReports has the export, print and mail
            ' columns of tblScheduleMast in the Filter group, plus the CanValidate, SkipCollection
            ' and Vald* columns. Its rows are keyed by a 55-character [Report Name] rather than
            ' [Src Name].
            Case "TempScheduleInfo"
                'Added the below fields for storing the email settings
                LoCn.execute("Create Table [tblScheduledReports]  ([TaskName] Text(255), [Report Name] Text(55), [Export] Text(1), [Export Path] Text(255), [Export Format] Text(25), [Print] Text(1), [Printer] Text(255), [File Name] Text(255), [Report Title] Text(255),[Email] text(6),[Email Format] text(6),[To Address] memo,[From Address] memo,[Mail Subject] Text(255),[Mail Body] memo,[SMTP Server] text(50),[Is Zip] text(6),[Display Name] memo,[CanValidate] Text(6),[SkipCollection] Text(6),[ValdSMTPServer] Text(50),[ValdMailBody] memo,[ValdMailSubject] Text(255),[ValdFromAddress] memo,[ValdToAddress] memo)", , adExecuteNoRecords)
                ' Same definition as tblSchedules in the Filter group, so rows have the same
                ' layout in both files.
                LoCn.execute("Create Table [tblSchedules]     ([TaskName] Text(255), [Src Name] Text(255), [RLevel] Text(25), [STab] Text(50), [Option] Text(50), [Host Input Option] Number)", , adExecuteNoRecords)
                ' tblCriteria1 and tblCriteria2 share one layout: one criterion value per row,
                ' keyed by TaskName and ReportID.
                LoCn.execute("Create table tblCriteria1 (TaskName Text(255), ReportID Text(50), [Criteria1] Text (255))", , adExecuteNoRecords)
                LoCn.execute("Create table tblCriteria2 (TaskName Text(255), ReportID Text(50), [Criteria2] Text (255))", , adExecuteNoRecords)
                ''added 3.5
                LoCn.execute("Create table tbltCustomList (TaskName Text(255), ReportID Text(50), [NodeText] Text (255), [NodeTag] Text(50))", , adExecuteNoRecords)
                'added for the Domain Summary ReportType
                LoCn.execute("Create table tblDomainSummaryHostsList ([TaskName] Text(255), [Report Name] Text(80), [Domain Name] Text(255), [Host Name] Text(255))", , adExecuteNoRecords)
                ' Uses [Scan Option]. The Filter group also has a separate tblDomScanOption table
                ' that uses [Option Number] instead.
                LoCn.execute("Create table tblDomainScanOption ([TaskName] Text(255), [Report Name] Text(80), [Domain Name] Text(255), [Scan Option] Integer)", , adExecuteNoRecords)
                ' This definition of tblHostsListForObjectEnum is identical in the
                ' TempScheduleInfo, Filter, Reports and Power Search cases.
                LoCn.execute("Create Table [tblHostsListForObjectEnum]     ([TaskName] Text(255), [Host Name] Text(255), [Report Name] Text(50), [Enum Object Type] Text(40),[HostOption] Number,[ProfileName] text(255))", , adExecuteNoRecords)
                ' Here ReportID is the second column. In the Reports and Power Search versions of
                ' tblSharedFoldersList it comes after [Include subFolders], so code that reads
                ' these columns by position sees a different order.
                LoCn.execute("Create Table [tblSharedFoldersList] ([TaskName] Text(255), ReportID Text(50), ServerName TEXT(255),  [Folder Path] TEXT(255), [Folder Level] Integer, [Include subFolders] YesNo,[DomainName] text(255))", , adExecuteNoRecords)
                LoCn.execute("Create Table [tblAccountsList]        ([TaskName] Text(255), ReportID Text(50), ServerName TEXT(255),  [Account Name] TEXT(255))", , adExecuteNoRecords)
                ' The same eleven option and validation columns appear in the TempScheduleInfo,
                ' Filter and Reports versions. Power Search defines this table with a different
                ' option set.
                LoCn.execute("Create Table [tblFolderPermReportLevelOptions] ([TaskName] Text(255), ReportID Text(50), [Hide Identical Permissions] Text(3),[Include Membership] Text(3),[Include SID] Text(3),[CanValidate] Text(6),[SkipCollection] Text(6),[ValdSMTPServer] Text(50),[ValdMailBody] memo,[ValdMailSubject] Text(255),[ValdFromAddress] memo,[ValdToAddress] memo)", , adExecuteNoRecords)
                ' Column order is [Domain Name] then TaskName. Reports omits TaskName, and Power
                ' Search puts TaskName first.
                LoCn.execute("Create table [tblReportHostInputSettings] ([Domain Name] Text(255), [TaskName] Text(255), [Report Name] Text(55), [Host Input Option] Number, [Profile Name] Text(150), [Profile Type] Number)", , adExecuteNoRecords)

            ' All five resource names get this identical table set. It is the only group that can
            ' also be satisfied by an existing file.
            Case "Filter", "CustomView", "CustomReport", "Favorites", "Schedule"

                ' Each row holds one filter, numbered by Sno, with its conditions stored as free
                ' text in a Memo column.
                LoCn.execute("Create Table [tblFilter]        ([RLevel] Text(255), [Domain Name] Text(255), [Host Name] Text(255), [STab] Text(255), [Sno] Integer, [Conditions] Memo)", , adExecuteNoRecords)
                LoCn.execute("Create Table [tblCustomView]    ([RLevel] Text(255), [Domain Name] Text(255), [Host Name] Text(255), [STab] Text(255), [SFields] Memo )", , adExecuteNoRecords)
                ' Domain and host names are limited to 25 characters here, unlike the
                ' 255-character columns used elsewhere.
                LoCn.execute("Create Table [tblFavorites]     ([Domain Name] Text(25), [Host Name] Text(25))", , adExecuteNoRecords)
                LoCn.execute("Create Table [tblSchedules]     ([TaskName] Text(255), [Src Name] Text(255), [RLevel] Text(25), [STab] Text(50), [Option] Text(50), [Host Input Option] Number )", , adExecuteNoRecords)
                ' Holds the output and mail settings of a schedule, keyed by TaskName and [Src
                ' Name]. tblSchedules above holds the per-source rows.
                LoCn.execute("Create Table [tblScheduleMast]  ([TaskName] Text(255), [Src Name] Text(255), [Export] Text(1), [Export Path] Text(255), [Export Format] Text(25), [Print] Text(1), [Printer] Text(255), [File Name] Text(255), [Report Title] Text(255),[Email] text(6),[Email Format] text(6),[To Address] memo,[From Address] memo,[Mail Subject] Text(255),[Mail Body] memo,[SMTP Server] text(50),[Is Zip] text(6),[Display Name] memo)", , adExecuteNoRecords)
                LoCn.execute("Create Table [tblScheduleMain]  ([TaskName] Text(255), [TaskType] Text(50))", , adExecuteNoRecords)
                LoCn.execute("Create Table [tblRegKeyHistory] ([SNo] Number, [Key Root] Number, [Key Name] Memo)", , adExecuteNoRecords)
                LoCn.execute("Create Table [tblTipSetting]       ([ShowTips] Text(1))", , adExecuteNoRecords)
                LoCn.execute("Create Table [tblCustomPropertySettings]       ([Property Name] Text(50), [Property Value] Text(50))", , adExecuteNoRecords)
                LoCn.execute("create table [tblUsefulKeys] ([Key Name] Text(255))", , adExecuteNoRecords)

                LoCn.execute("Create table tblCriteria1 (TaskName Text(255), ReportID Text(50), [Criteria1] Text (255))", , adExecuteNoRecords)
                LoCn.execute("Create table tblCriteria2 (TaskName Text(255), ReportID Text(50), [Criteria2] Text (255))", , adExecuteNoRecords)
                ''added 3.5
                LoCn.execute("Create table tbltCustomList (TaskName Text(255), ReportID Text(50), [NodeText] Text (255), [NodeTag] Text(50))", , adExecuteNoRecords)
                ' Two pairs of tables are created: tblDomSummaryHostsList/tblDomScanOption with
                ' 25-character names and no report column, and
                ' tblDomainSummaryHostsList/tblDomainScanOption with [Report Name].
                LoCn.execute("Create table tblDomSummaryHostsList (TaskName Text(255),[Domain Name] Text(25), [Host Name] Text(25))", , adExecuteNoRecords)
                LoCn.execute("Create table tblDomScanOption (TaskName Text(255),[Domain Name] Text(25), [Option Number] Integer)", , adExecuteNoRecords)
                LoCn.execute("Create table tblDomainSummaryHostsList ([TaskName] Text(255), [Report Name] Text(80),[Domain Name] Text(255), [Host Name] Text(255))", , adExecuteNoRecords)
                LoCn.execute("Create table tblDomainScanOption ([TaskName] Text(255), [Report Name] Text(80), [Domain Name] Text(255), [Scan Option] Integer)", , adExecuteNoRecords)
                LoCn.execute("Create Table [tblHostsListForObjectEnum]     ([TaskName] Text(255), [Host Name] Text(255), [Report Name] Text(50), [Enum Object Type] Text(40),[HostOption] Number,[ProfileName] text(255))", , adExecuteNoRecords)
                LoCn.execute("Create Table [tblSharedFoldersList] ([TaskName] Text(255), ReportID Text(50), ServerName TEXT(255),  [Folder Path] TEXT(255), [Folder Level] Integer, [Include subFolders] YesNo,[DomainName] text(255))", , adExecuteNoRecords)
                LoCn.execute("Create Table [tblAccountsList]        ([TaskName] Text(255), ReportID Text(50), ServerName TEXT(255),  [Account Name] TEXT(255))", , adExecuteNoRecords)
                LoCn.execute("Create Table [tblFolderPermReportLevelOptions] ([TaskName] Text(255), ReportID Text(50), [Hide Identical Permissions] Text(3),[Include Membership] Text(3),[Include SID] Text(3),[CanValidate] Text(6),[SkipCollection] Text(6),[ValdSMTPServer] Text(50),[ValdMailBody] memo,[ValdMailSubject] Text(255),[ValdFromAddress] memo,[ValdToAddress] memo)", , adExecuteNoRecords)
                LoCn.execute("Create table [tblReportHostInputSettings] ([Domain Name] Text(255), [TaskName] Text(255), [Report Name] Text(55), [Host Input Option] Number, [Profile Name] Text(150), [Profile Type] Number)", , adExecuteNoRecords)
                ' CreatePrimaryKeysTable runs first, then tblPrimaryKeyList is created with Key1
                ' to Key7. The Archive case uses Key1 to Key10. If a table of that name already
                ' exists, the explicit Create fails and is skipped.
                CreatePrimaryKeysTable(LoCn)
                LoCn.execute("Create table [tblPrimaryKeyList] ([Report Name] Text(255),[Report Category] Text(255),[Key1] Text(255),[Key2] Text(255),[Key3] Text(255),[Key4] Text(255),[Key5] Text(255),[Key6] Text(255),[Key7] Text(255))", , adExecuteNoRecords)
                ' CreateArchiveHistory runs here before the explicit archive tables, but after
                ' them in the Archive case. Whichever statement creates a given table name first
                ' decides its columns.
                CreateArchiveHistory(LoCn)
                LoCn.execute("Create table [tblArchiveList] ([ArchiveName] Text(255),[ReportName] Text(255),[ServerReportName] Text(255),[ExportPath] Text(255),[ReportCategory] Text(255),[ArchivedDate] Text(255),[ArchivedTime] Text(255))", , adExecuteNoRecords)
                ' This tblArchiveHistory uses [ArchiveName]. The Archive case uses [Archive Name]
                ' with a space and adds [Exported Date] and [Source Name].
                LoCn.execute("Create table [tblArchiveHistory] ([ArchiveName] Text(255),[ServerReportName] Text(255),[ExportPath] Text(255),[ReportName] Text(255),[ReportCategory] Text(255))", , adExecuteNoRecords)
                LoCn.execute("Create table [tblConfigSettings] ([Server Name] Text(255),[Email Address] Text(255))", , adExecuteNoRecords)
            ' Both names share one table set. An existing file for either name has already fallen
            ' through the check above to reach this point.
            Case "DomainList", "ServerList"
                ' Plain and AD lists are kept in separate tables with the same narrow widths. The
                ' AD domain table adds [Forest Name].
                LoCn.execute("Create Table [tblDomains]       ([Domain Name] Text(25))", , adExecuteNoRecords)
                LoCn.execute("Create Table [tblServers]       ([Domain Name] Text(25), [Host Name] Text(65), [Server Type] Text(15))", , adExecuteNoRecords)
                LoCn.execute("Create Table [tblADDomains]       ([Domain Name] Text(25),[Forest Name] Text(100))", , adExecuteNoRecords)
                LoCn.execute("Create Table [tblADServers]       ([Domain Name] Text(25), [Host Name] Text(65), [Server Type] Text(15))", , adExecuteNoRecords)
            ' MakeDefaultTables runs before these statements. Unlike the Resources case, every
            ' table here carries a [Domain Name] column.
            Case "Domains"
                MakeDefaultTables(LoCn)
                LoCn.execute("Create Table [tblDomainSummary] ([Domain Name] Text(255), [Host Name] Text(255), [Attribute] Text(255))", , adExecuteNoRecords)
                ' Only two columns, unlike the four-column tblDomainSummaryHostsList of the
                ' schedule groups.
                LoCn.execute("Create table tblDomainSummaryHostsList ([Domain Name] Text(255), [Host Name] Text(255))", , adExecuteNoRecords)
                LoCn.execute("Create Table [tblServers]       ([Domain Name] Text(25), [Host Name] Text(65), [Server Type] Text(15))", , adExecuteNoRecords)
                ' The Domains version adds [Domain Name] and [IP Address] to the share columns
                ' used by the Resources case.
                LoCn.execute("Create Table [tblDisk]               ([Domain Name] Text(255),[Host Name] TEXT(255), [Share Name] TEXT(255), [Share Type] Text(30), Comment Memo, Provider TEXT(255), Path MEMO, [Current Uses] TEXT(15), [Maximum Uses] TEXT(15),[IP Address] TEXT(255))", , adExecuteNoRecords)
                LoCn.execute("Create Table [tblDiskSecurity]       ([Domain Name] Text(255),[Server Name] TEXT(255), [SecShareName] TEXT(255), [User Name] TEXT(255), [Security] TEXT(255))", , adExecuteNoRecords)
                LoCn.execute("Create Table [tblOther]              ([Domain Name] Text(255),[Host Name] TEXT(255), [Resource Name] TEXT(255), [Source Type] TEXT(100), [Maximum Uses] TEXT(100), Path MEMO)", , adExecuteNoRecords)
                LoCn.execute("Create Table [tblProfileComputerList] ([Profile Name] Text(150), [Profile Type] Number, [Domain Name] Text(255), [Host Name] Text(255))", , adExecuteNoRecords)

            ' Neither name appears in the existing-file check above, so every call reaches
            ' CreateMDB.
            Case "Resources", "Shares and Resources"
                MakeDefaultTables(LoCn)
                ' Same share tables as the Domains case, but without [Domain Name] or [IP
                ' Address].
                LoCn.execute("Create Table [tblDisk]               ([Host Name] TEXT(255), [Share Name] TEXT(255), [Share Type] Text(30), Comment Memo, Provider TEXT(255), Path MEMO, [Current Uses] TEXT(15), [Maximum Uses] TEXT(15))", , adExecuteNoRecords)
                LoCn.execute("Create Table [tblDiskSecurity]       ([Host Name] TEXT(255), [SecShareName] TEXT(255), [User Name] TEXT(255), [Security] TEXT(255))", , adExecuteNoRecords)
                LoCn.execute("Create Table [tblOther]              ([Host Name] TEXT(255), [Resource Name] TEXT(255), [Source Type] TEXT(100), [Maximum Uses] TEXT(100), Path MEMO)", , adExecuteNoRecords)
                ''added 3.5
                LoCn.execute("Create Table [tblPrinter]            ([Host Name] TEXT(255), [Printer Name] TEXT(255), [Port Name] TEXT(255), [Driver Name] TEXT(255), Comment TEXT(255), [Share Name] TEXT(255), Location MEMO)", , adExecuteNoRecords)
                ' Opens, Time and Idle Time are stored as Long numbers, not text.
                LoCn.execute("Create Table [tblCurrent]            ([Host Name] TEXT(255), [Client] TEXT(25), [User] TEXT(255), [Opens] LONG, [Time] LONG, [Idle Time] LONG)", , adExecuteNoRecords)
                LoCn.execute("Create Table [tblOpenFiles]          ([Host Name] TEXT(255), [Open File] TEXT(255), [Accessed By] TEXT(255), [Locks] Long, [Read] TEXT(3), [Write] TEXT(3), [Create] TEXT(3))", , adExecuteNoRecords)
                LoCn.execute("Create Table [tblShares]             ([Host Name] Text(255), [Shares Name] Text(255), [Shares Path] Text(255))", , adExecuteNoRecords)
                ' Each folder table pairs with a security table that shares [Host Name] and the
                ' share name column.
                LoCn.execute("Create Table [tblFolders]            ([Host Name] TEXT(255), [Share Name] Text(255), [Sub-Folders] TEXT(255), [Folder Path] Text(255), [Owner] Text(255))", , adExecuteNoRecords)
                LoCn.execute("Create Table [tblFolderSecurity]     ([Host Name] TEXT(255), [SecShareName] Text(255),[SecFolderName] TEXT(255), [SecFolderPath] Text(255),[User Name] TEXT(255), [Security] TEXT(255), [Inherited] Text(6), [Apply To] Text(255))", , adExecuteNoRecords)
                ' SNo gives each file row a number.
                LoCn.execute("Create Table [tblFiles]        ([Host Name] TEXT(255), [Share Name] Text(255), [Folder/File Name] TEXT(255), [Folder/File Type] TEXT(35), [Folder/File Path] Text(255), [Owner] Text(255), [SNo] Number)", , adExecuteNoRecords)
                LoCn.execute("Create Table [tblFileSecurity] ([Host Name] TEXT(255), [SecShareName] Text(255),[SecFolder/FileName] TEXT(255), [SecFolder/FilePath] Text(255), [User Name] TEXT(255), [Security] TEXT(255), [Inherited] Text(6), [Apply To] Text(255))", , adExecuteNoRecords)
                LoCn.execute("Create Table [tblProfileComputerList] ([Profile Name] Text(150), [Profile Type] Number, [Domain Name] Text(255), [Host Name] Text(255))", , adExecuteNoRecords)
            ' Here MakeDefaultTables runs last, after the account and share tables have been
            ' created.
            Case "Enumerator"
                LoCn.execute("Create Table [tblAllAccounts] ([DomainName] Text(255),[ServerName] Text(255), [Account Name] Text(255), [Account Type] Text(25),[Account SID] Text(255))", , adExecuteNoRecords)
                ' Same columns as tblAllAccounts, except [Account Name] is a Memo, so it can hold
                ' text longer than 255 characters.
                LoCn.execute("Create Table [tblDCAllAccounts] ([DomainName] Text(255),[ServerName] Text(255), [Account Name] memo, [Account Type] Text(25),[Account SID] Text(255))", , adExecuteNoRecords)
                ' Create report specific tables
                LoCn.execute("Create Table [tblShares]      ([DomainName] Text(255), [ServerName] Text(255), [Share Name] Text(255), [Share Path] Text(255))", , adExecuteNoRecords)

                MakeDefaultTables(LoCn)
            ' The largest set. Most report kinds come as a pair: a folder or file property table
            ' and a matching security table with the same host and share columns.
            Case "Reports"
                ' ErrorNumber is a Long, so a per-server failure code can be stored beside the
                ' server row.
                LoCn.execute("Create table tblDomainMaster (DomainName text(255),ServerName   text(255),ServerType text(255),OSType text(255), [ErrorNumber] long)", , adExecuteNoRecords)
                LoCn.execute("Create table tblOSDetails ( DomainName text(255),ServerName text(255), SPack text(255),BNumber text(255) )", , adExecuteNoRecords)
                LoCn.execute("Create table tblReportConfig (TaskName Text(255), ReportID text(50), Name text(255), Detail text(255), Detail1 text(255), [AccountName] Text(255))", , adExecuteNoRecords)
                LoCn.execute("Create table tblUser(DomainName text(255),ServerName text(255),GroupName memo,UserName text(255),Type text(50),Status text(100),AccountStatus text(100),Exist text(100),Profile text(100),PwdStatus text(100),Privilege Text(255), ReportID Text(50))", , adExecuteNoRecords)
                LoCn.execute("Create table tblAudit (DomainName text(255),ServerName   text(255),AuditStatus text(255))", , adExecuteNoRecords)
                ' Power Search defines tblStatus with an extra leading TaskName column.
                LoCn.execute("Create Table [tblStatus] (Src Text(255), ReportName Text(255), ReportStatus Text(2), [Folder Path] Memo,[CurrentWindowHandle] text(255),[ReportDate] Text(100))", , adExecuteNoRecords)
                LoCn.execute("Create Table [tblDomains]       ([Domain Name] Text(255))", , adExecuteNoRecords)
                ' This tblServers has only two 255-character columns. tblServers1 further down
                ' keeps the three-column 25/65/15 layout used in the other groups.
                LoCn.execute("Create Table [tblServers]       ([Domain Name] Text(255), [Host Name] Text(255))", , adExecuteNoRecords)
                LoCn.execute("Create Table [tblShare]               (DomainName text(255),ServerName text(255), [ShareName] TEXT(255), [ShareType] Text(30), Comment Memo, Path MEMO, [MaximumUses] TEXT(15))", , adExecuteNoRecords)
                LoCn.execute("Create Table [tblShareSecurity]       (DomainName text(255),ServerName text(255), [SecShareName] TEXT(255), [UserName] TEXT(255), [Security] TEXT(255))", , adExecuteNoRecords)
                LoCn.execute("Create Table [tblLoggedOnUsers]    (DomainName text(255), ServerName text(255), UserName text(255))", , adExecuteNoRecords)
                LoCn.execute("Create Table [tblPrinter]          (DomainName Text(255),  ServerName TEXT(255),  PrinterName TEXT(255), ShareName TEXT(255), PortName TEXT(255),  DriverName TEXT(255), Comment TEXT(255))", , adExecuteNoRecords)
                ' Capacity is a Single, while UsedSpace and FreeSpace are text.
                LoCn.execute("Create Table [tblDrive]([DomainName] Text(255), [ServerName] TEXT(255), [Drive] TEXT(255), [Capacity] SINGLE, [UsedSpace] Text(50), [FreeSpace] Text(50))", , adExecuteNoRecords)
                LoCn.execute("Create Table [tblPrivileges] ([DomainName] Text(255),[ServerName] Text(255), [Privilege] Text(255), [AccountName] Text(255))", , adExecuteNoRecords)
                ''added 3.5
                LoCn.execute("Create Table [tblUserGroups-Folders]            ([Host Name] TEXT(255), [Share Name] Text(255), [Sub-Folders] TEXT(255), [Folder Path] Text(255), [Owner] Text(255))", , adExecuteNoRecords)
                LoCn.execute("Create Table [tblUserGroups-FolderSecurity]     ([Host Name] TEXT(255), [SecShareName] Text(255),[SecFolderName] TEXT(255), [SecFolderPath] Text(255),[User Name] TEXT(255), [Security] TEXT(255), [Inherited] Text(6), [Apply To] Text(255),[Access Type] Text(255),[SID] Text(255),[Account Type] Text(255),[Member of] memo)", , adExecuteNoRecords)

                LoCn.execute("Create Table [tblFolders-UserGroups]([Host Name] TEXT(255), [Share Name] Text(255), [Sub-Folders] TEXT(255), [Folder Path] Text(255), [Owner] Text(255))", , adExecuteNoRecords)
                LoCn.execute("Create Table [tblFolders-UserGroups-FolderSecurity]([Host Name] TEXT(255), [SecShareName] Text(255),[SecFolderName] TEXT(255), [SecFolderPath] Text(255),[User Name] TEXT(255), [Security] TEXT(255), [Inherited] Text(6), [Apply To] Text(255),[Access Type] Text(255),[SID] Text(255),[Account Type] Text(255),[Member of] memo)", , adExecuteNoRecords)
                ' Here ReportID comes after [Include subFolders], the reverse of the order in the
                ' schedule and filter groups.
                LoCn.execute("Create Table [tblSharedFoldersList] ([TaskName] Text(255), ServerName TEXT(255),  [Folder Path] TEXT(255), [Folder Level] Integer, [Include subFolders] YesNo, ReportID Text(50),[DomainName] text(255))", , adExecuteNoRecords)
                LoCn.execute("Create Table [tblAccountsList]        ([TaskName] Text(255), ServerName TEXT(255),  [Account Name] TEXT(255), ReportID Text(50))", , adExecuteNoRecords)
                LoCn.execute("Create Table [tblFolders-Users-FolderPermissions] ([Host Name] TEXT(255), [Share Name] Text(255), [Sub-Folders] TEXT(255), [Folder Path] Text(255), [Owner] Text(255))", , adExecuteNoRecords)
                ' Column names that contain spaces, "&", parentheses or "/" must stay in brackets
                ' for Jet to accept them.
                LoCn.execute("Create Table [tblFolders-User-FolderPermissionsSecurity]([Host Name] TEXT(255), [SecShareName] Text(255),[SecFolderName] TEXT(255), [SecFolderPath] Text(255),[User Name] TEXT(255), [Security] TEXT(255), [Inherited] Text(6), [Apply To] Text(255),[Type(Inherited & Explicit)] memo)", , adExecuteNoRecords)

                LoCn.execute("Create Table [tblFolders-Specific-EffectivePermissions] ([Host Name] TEXT(255), [Share Name] Text(255), [Sub-Folders] TEXT(255), [Folder Path] Text(255), [Owner] Text(255))", , adExecuteNoRecords)
                LoCn.execute("Create Table [tblFolders-Specific-EffectivePermissionsSecurity]([Host Name] TEXT(255), [SecShareName] Text(255),[SecFolderName] TEXT(255), [SecFolderPath] Text(255),[User/Group Name] TEXT(255), [Effective Permissions] memo, [Inherited] Text(6), [Apply To] Text(255),[Type (Inherited & Explicit)] memo)", , adExecuteNoRecords)
                LoCn.execute("Create Table [tblFiles-Specific-EffectivePermissions] ([Host Name] TEXT(255), [Share Name] Text(255), [Folder/File Name] TEXT(255),[Folder/File Type] TEXT(35), [Folder/File Path] Text(255), [Owner] Text(255))", , adExecuteNoRecords)
                LoCn.execute("Create Table [tblFiles-Specific-EffectivePermissionsSecurity]([Host Name] TEXT(255), [SecShareName] Text(255),[SecFolder/FileName] TEXT(255), [SecFolder/FilePath] Text(255),[User/Group Name] TEXT(255), [Effective Permissions] memo,[Inherited] Text(6), [Apply To] Text(255),[Type (Inherited & Explicit)] memo)", , adExecuteNoRecords)

                LoCn.execute("Create Table [tblFolders-Users-EffectivePermissions] ([Host Name] TEXT(255), [Share Name] Text(255), [Sub-Folders] TEXT(255), [Folder Path] Text(255), [Owner] Text(255))", , adExecuteNoRecords)
                LoCn.execute("Create Table [tblFolders-User-EffectivePermissionsSecurity]([Host Name] TEXT(255), [SecShareName] Text(255),[SecFolderName] TEXT(255), [SecFolderPath] Text(255),[User/Group Name] TEXT(255), [Effective Permissions] memo, [Inherited] Text(6), [Apply To] Text(255),[Type (Inherited & Explicit)] memo)", , adExecuteNoRecords)
                LoCn.execute("Create Table [tblFiles-Users-EffectivePermissions] ([Host Name] TEXT(255), [Share Name] Text(255), [Folder/File Name] TEXT(255),[Folder/File Type] TEXT(35), [Folder/File Path] Text(255), [Owner] Text(255))", , adExecuteNoRecords)
                LoCn.execute("Create Table [tblFiles-User-EffectivePermissionsSecurity]([Host Name] TEXT(255), [SecShareName] Text(255),[SecFolder/FileName] TEXT(255), [SecFolder/FilePath] Text(255),[User/Group Name] TEXT(255), [Effective Permissions] memo,[Inherited] Text(6), [Apply To] Text(255),[Type (Inherited & Explicit)] memo)", , adExecuteNoRecords)

                ' tblServers1 and tblDomains1 give this file the narrow domain and server layouts
                ' alongside its own wider tblDomains and tblServers.
                LoCn.execute("Create Table [tblServers1]       ([Domain Name] Text(25), [Host Name] Text(65), [Server Type] Text(15))", , adExecuteNoRecords)
                LoCn.execute("Create Table [tblFolderPermReportLevelOptions] ([TaskName] Text(255), ReportID Text(50), [Hide Identical Permissions] Text(3),[Include Membership] Text(3),[Include SID] Text(3),[CanValidate] Text(6),[SkipCollection] Text(6),[ValdSMTPServer] Text(50),[ValdMailBody] memo,[ValdMailSubject] Text(255),[ValdFromAddress] memo,[ValdToAddress] memo)", , adExecuteNoRecords)
                LoCn.execute("Create Table [tblUserGroups-Files]        ([Host Name] TEXT(255), [Share Name] Text(255), [Folder/File Name] TEXT(255), [Folder/File Type] TEXT(35), [Folder/File Path] Text(255), [Owner] Text(255), [SNo] Number)", , adExecuteNoRecords)
                LoCn.execute("Create Table [tblUserGroups-FileSecurity] ([Host Name] TEXT(255), [SecShareName] Text(255),[SecFolder/FileName] TEXT(255), [SecFolder/FilePath] Text(255), [User Name] TEXT(255), [Security] TEXT(255), [Inherited] Text(6), [Apply To] Text(255),[Access Type] Text(255),[SID] Text(255),[Account Type] Text(255),[Member of] memo)", , adExecuteNoRecords)

                LoCn.execute("Create Table [tblFiles-UserGroups]        ([Host Name] TEXT(255), [Share Name] Text(255), [Folder/File Name] TEXT(255), [Folder/File Type] TEXT(35), [Folder/File Path] Text(255), [Owner] Text(255), [SNo] Number)", , adExecuteNoRecords)
                LoCn.execute("Create Table [tblFiles-UserGroups-FileSecurity] ([Host Name] TEXT(255), [SecShareName] Text(255),[SecFolder/FileName] TEXT(255), [SecFolder/FilePath] Text(255), [User Name] TEXT(255), [Security] TEXT(255), [Inherited] Text(6), [Apply To] Text(255),[Access Type] Text(255),[SID] Text(255),[Account Type] Text(255),[Member of] memo)", , adExecuteNoRecords)

                LoCn.execute("Create Table [tblDomains1]       ([Domain Name] Text(25))", , adExecuteNoRecords)
                ' This version of tblReportHostInputSettings has no TaskName column.
                LoCn.execute("Create table [tblReportHostInputSettings] ([Domain Name] Text(255), [Report Name] Text(55), [Host Input Option] Number, [Profile Name] Text(150), [Profile Type] Number)", , adExecuteNoRecords)
                LoCn.execute("Create Table [tblHostsListForObjectEnum]     ([TaskName] Text(255), [Host Name] Text(255), [Report Name] Text(50), [Enum Object Type] Text(40),[HostOption] Number,[ProfileName] text(255))", , adExecuteNoRecords)
                LoCn.execute("Create Table [tblProfileComputerList] ([Profile Name] Text(150), [Profile Type] Number, [Domain Name] Text(255), [Host Name] Text(255))", , adExecuteNoRecords)
            Case "EvalSettings"
                ' [Domain Name] is limited to 32 characters in tblEvalInfo, while
                ' tblEvalComputerInfo allows 255.
                LoCn.execute("Create Table [tblEvalInfo] ([Domain Name] Text(32), [Domain DNS Name] Text(255))", , adExecuteNoRecords)
                LoCn.execute("Create Table [tblEvalComputerInfo] ([Domain Name] Text(255), [Server Name] Text(255))", , adExecuteNoRecords)
            Case "Archive"
                ' Ten key columns, three more than the Filter group's tblPrimaryKeyList.
                LoCn.execute("Create table [tblPrimaryKeyList] ([Report Name] Text(255),[Report Category] Text(255),[Key1] Text(255),[Key2] Text(255),[Key3] Text(255),[Key4] Text(255),[Key5] Text(255),[Key6] Text(255),[Key7] Text(255),[Key8] Text(255),[Key9] Text(255),[Key10] Text(255))", , adExecuteNoRecords)
                LoCn.execute("Create table [tblArchiveList] ([ArchiveName] Text(255),[ReportName] Text(255),[ServerReportName] Text(255),[ExportPath] Text(255),[ReportCategory] Text(255),[ArchivedDate] Text(255),[ArchivedTime] Text(255))", , adExecuteNoRecords)
                LoCn.execute("Create table [tblArchiveHistory] ([Archive Name] Text(255),[ServerReportName] Text(255),[ExportPath] Text(255),[ReportName] Text(255),[ReportCategory] Text(255),[Exported Date] text(255),[Source Name] text(255))", , adExecuteNoRecords)
                ' Runs after the explicit archive tables, the reverse of the order in the Filter
                ' group.
                CreateArchiveHistory(LoCn)
            ' The existing-file check above passes this name through to creation. Every table
            ' created in this case carries a TaskName column.
            Case "Power Search"
                LoCn.execute("Create Table [tblSharedFoldersList] ([TaskName] Text(255), ServerName TEXT(255),  [Folder Path] TEXT(255), [Folder Level] Integer, [Include subFolders] YesNo, ReportID Text(50),[DomainName] text(255))", , adExecuteNoRecords)
                LoCn.execute("Create Table [tblAccountsList]        ([TaskName] Text(255), ServerName TEXT(255),  [Account Name] TEXT(255), ReportID Text(50))", , adExecuteNoRecords)
                ' This option set differs from the other groups: [Include Files] and [Show Exact
                ' Permissions] replace the membership, SID and validation columns.
                LoCn.execute("Create Table [tblFolderPermReportLevelOptions] ([TaskName] Text(255), ReportID Text(50), [Hide Identical Permissions] Text(3),[Include Files] Text(3),[Show Exact Permissions] Text(3))", , adExecuteNoRecords)
                LoCn.execute("Create table [tblReportHostInputSettings] ([TaskName] Text(255),[Domain Name] Text(255), [Report Name] Text(55), [Host Input Option] Number, [Profile Name] Text(150), [Profile Type] Number)", , adExecuteNoRecords)
                LoCn.execute("Create Table [tblHostsListForObjectEnum]     ([TaskName] Text(255), [Host Name] Text(255), [Report Name] Text(50), [Enum Object Type] Text(40),[HostOption] Number,[ProfileName] text(255))", , adExecuteNoRecords)
                ' Same as the Reports tblStatus, plus a leading TaskName.
                LoCn.execute("Create Table [tblStatus] ([TaskName] Text(255),Src Text(255), ReportName Text(255), ReportStatus Text(2), [Folder Path] Memo,[CurrentWindowHandle] text(255),[ReportDate] Text(100))", , adExecuteNoRecords)

                'User Input Parameters
                LoCn.execute("Create Table [tblError]  ([TaskName] Text(255),Src Text(255), ReportName Text(255), ErrorNumber Long, ErrorItemName Text(255), ErrorMessage Memo)", , adExecuteNoRecords)
                ' The tblSelected* tables each store one selected name per row for a task. The
                ' permission tables also keep a 5-character [Type].
                LoCn.execute("Create Table [tblSelectedAceTypes]    ([TaskName] Text(255), [Name] Text(25))", , adExecuteNoRecords)
                LoCn.execute("Create Table [tblSelectedCommonPermissions]    ([TaskName] Text(255), [Name] Text(255),[Type] Text(5))", , adExecuteNoRecords)
                LoCn.execute("Create Table [tblSelectedBasicPermissions]    ([TaskName] Text(255), [Name] Text(255),[Type] Text(5))", , adExecuteNoRecords)
                LoCn.execute("Create Table [tblSelectedAdvancedPermissions]    ([TaskName] Text(255), [Name] Text(255),[Type] Text(5))", , adExecuteNoRecords)
                LoCn.execute("Create Table [tblFolders-PowerSearch-Property] ([TaskName] text(255),[Host Name] TEXT(255), [Share Name] Text(255), [Folder/File Name] TEXT(255), [Folder/File Path] Text(255), [Owner] Text(255))", , adExecuteNoRecords)
                ' Permissions are split across four Memo columns, so long permission lists are not
                ' cut at 255 characters.
                LoCn.execute("Create Table [tblFolders-PowerSearch-Security]([TaskName] text(255),[Host Name] TEXT(255), [SecShareName] Text(255),[SecFolder/FileName] TEXT(255), [SecFolder/FilePath] Text(255),[User/Group Name] TEXT(255), [Permissions] memo,[Extra Permissions] memo,[Special Permissions] memo,[Special Extra Permissions] memo, [Access Control Type] Text(25),[Inherited] Text(6),[SID] Text(255),[Object Type] Text(10))", , adExecuteNoRecords)
                LoCn.execute("Create Table [tblAccountEnumerationInfo]([TaskName] text(255),[DCDomainName] TEXT(255), [DCServerName] Text(255),[DCOption] Number,[WkDomainName] TEXT(255), [WkServerName] Text(255),[WkOption] Number)", , adExecuteNoRecords)
                ' One row per search task. User, LocalGroup and GlobalGroup are 5-character text
                ' flags, and [Inheritance Mode] is an Integer.
                LoCn.Execute("Create Table [tblSearchReports]    ([TaskName] Text(255), [Description] Text(255),[Type] Text(5),[Inheritance Mode] Integer,[UserProfile] Text(255),[User] Text(5),[LocalGroup] Text(5),[GlobalGroup] Text(5),[ReportType] Text(10),[IsBasic] text(10))", , adExecuteNoRecords)
                LoCn.execute("Create Table [tblSelectedAuditTypes]    ([TaskName] Text(255), [Name] Text(25))", , adExecuteNoRecords)
                LoCn.execute("Create Table [tblAuditSelectedPermissions]    ([TaskName] Text(255), [Name] Text(255),[Type] Text(5))", , adExecuteNoRecords)
                LoCn.execute("Create Table [tblFolders-AuditPowerSearch-Property] ([TaskName] text(255),[Host Name] TEXT(255), [Share Name] Text(255), [Folder/File Name] TEXT(255), [Folder/File Path] Text(255), [Owner] Text(255))", , adExecuteNoRecords)
                ' The audit security table has [Permissions] and [Additional Permissions] in place
                ' of the four permission columns of the non-audit table.
                LoCn.execute("Create Table [tblFolders-AuditPowerSearch-Security]([TaskName] text(255),[Host Name] TEXT(255), [SecShareName] Text(255),[SecFolder/FileName] TEXT(255), [SecFolder/FilePath] Text(255),[User/Group Name] TEXT(255), [Permissions] memo,[Additional Permissions] memo, [Access Control Type] Text(25),[Inherited] Text(6),[SID] Text(255),[Object Type] Text(10))", , adExecuteNoRecords)
        End Select
        LoCn.Close()
        ' Reported even when some Create Table statements failed, because each failure was
        ' skipped.
        CheckDbWithCount = True
        Exit Function
ERR_RTN:
        ' Continues after the failing statement. If the Open fails, each later Execute also fails
        ' and is skipped, and the function still returns True.
        Resume Next
    End Function

End Class
