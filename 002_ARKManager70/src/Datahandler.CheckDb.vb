' Creates or checks the Jet database file that holds the tables for one named resource, opening
' every connection as a late-bound ADODB object. Because the connection variable is typed Object,
' calls such as Open and Execute are resolved at run time, and Option Strict Off is what lets them
' compile. CheckDb first maps the resource to a file path through DbName. For the filter and
' schedule group of resources, an existing file is brought up to date through CheckNewTables and
' InsertDefaultRows. In every other case the code goes on to CreateMDB and runs the Create Table
' statements chosen for that resource, calling MakeDefaultTables, InsertDefaultRows or
' InsertPrimaryKeys where a case needs them.
Option Strict Off
Option Explicit On

Imports System
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.IO
Imports Microsoft.Win32
Imports System.Runtime.Serialization.Formatters.Soap
Partial Public Class DataHandler

    ''' <summary>
    ''' Returns True once the resource's database is ready, and False when CreateMDB reports
    ''' failure. AStr_Resource is passed ByVal, so replacing "." below does not change the caller's
    ''' variable. Calls follow a fixed order: DbName supplies the path, an optional check of an
    ''' existing file comes next, then CreateMDB, one connection, the table set for the resource,
    ''' and a final Close. A resource name that matches no Case still passes through CreateMDB,
    ''' opens and closes a connection, and returns True without creating any table.
    ''' </summary>
    Public Function CheckDb(ByVal AStr_Resource As String) As Boolean
        ' Every run-time error jumps to ErrHandler, which resumes at the statement after the one
        ' that failed. As a result, one failing Create Table, for example on a table that already
        ' exists, does not stop the remaining statements in the same Case.
        On Error GoTo ErrHandler
        ' A lone "." stands for the current resource held in the shared field GStr_Resource. The
        ' replaced value drives both the DbName lookup and every Select Case below, so a caller
        ' passing "." gets the same result as passing that resource name directly.
        If AStr_Resource = "." Then AStr_Resource = GStr_Resource
        ' True is set first because the early Exit Function on the existing-file path returns
        ' whatever value CheckDb holds at that moment.
        CheckDb = True

        ' Declared as Object rather than a typed ADODB class, so the connection is created with
        ' CreateObject and every member call on it is late-bound.
        Dim LCon_MyCon As Object
        Dim LStr_DbName As String

        ' The value from DbName is used both as the pattern given to Dir and as the Jet Data
        ' Source, so it has to be a file path that Dir and the OLE DB provider can both accept.
        LStr_DbName = DbName(AStr_Resource)

        ' Only the seven resources listed in the next Case get an existence check here. Every
        ' other resource skips this block entirely and goes straight to CreateMDB and table
        ' creation.
        Select Case AStr_Resource
            Case "Filter", "CustomView", "CustomReport", "Favorites", "Schedule", "DomainList", "ServerList"
                ' Dir returns the file's name when a file matches the path and a zero-length
                ' string when none does. Trimming and testing the length therefore means "the
                ' database file already exists". When the file is missing, the block is skipped
                ' and the creation path below builds the database.
                If Len(Trim(Dir(LStr_DbName))) <> 0 Then
                    ' CreateObject builds the connection from its COM ProgID, so no design-time
                    ' reference to the ADO library is needed for this to compile.
                    LCon_MyCon = CreateObject("ADODB.Connection")
                    ' The connection string names the Jet 4.0 OLE DB provider and appends the path
                    ' from DbName unchanged. A path containing a semicolon would therefore split
                    ' the string into further keywords.
                    LCon_MyCon.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & LStr_DbName)
                    ' CheckNewTables receives the file path and the resource name, not the
                    ' connection opened above. It runs while that connection is still open, before
                    ' any default rows are inserted.
                    CheckNewTables(LStr_DbName, AStr_Resource)
                    ' The inner Select separates the five resources that end their work on an
                    ' existing file from DomainList and ServerList, which fall through to the
                    ' creation steps.
                    Select Case AStr_Resource
                        ' Filter, CustomView, CustomReport, Favorites and Schedule are the
                        ' resources whose existing file is only checked and seeded here, without
                        ' running any Create Table statement.
                        Case "Filter", "CustomView", "CustomReport", "Favorites", "Schedule"
                            ' Repeats the existence test after CheckNewTables has run. Only when
                            ' the file is still found do these five resources take the early exit.
                            ' Otherwise control drops to the Close below and on into creation.
                            If Len(Trim(Dir(LStr_DbName))) <> 0 Then
                                ' InsertDefaultRows runs on the already-open connection every time
                                ' one of these five resources is checked against an existing file.
                                ' It is not limited to the first time the file is created.
                                InsertDefaultRows(LCon_MyCon)
                                ' The connection is closed before Exit Function, because the final
                                ' Close at the end of the method is never reached on this path.
                                LCon_MyCon.Close()
                                LCon_MyCon = Nothing
                                ' Leaves with CheckDb still True from its first assignment, so a
                                ' check of an existing filter or schedule file reports success
                                ' without calling CreateMDB.
                                Exit Function
                            End If
                    End Select
                    ' Reached for DomainList and ServerList when their file exists, and for the
                    ' five schedule resources only if the second Dir test failed. After the Close,
                    ' execution continues past End Select into CreateMDB and the Create Table
                    ' statements, even though the file was found.
                    LCon_MyCon.Close()
                    LCon_MyCon = Nothing
                End If

        End Select
        ' From here on the result stays False until the very last assignment. An exit after a
        ' failed CreateMDB therefore reports failure to the caller.
        CheckDb = False
        ' CreateMDB is given the same path. When it returns False, the method returns False with
        ' no connection open, because the earlier connection, if one was opened, has already been
        ' closed.
        If Not CreateMDB(LStr_DbName) Then Exit Function
        ' A second, separate connection object is created for the creation phase. It must be
        ' opened only after CreateMDB has run, so that the Data Source names a file that CreateMDB
        ' has handled.
        LCon_MyCon = CreateObject("ADODB.Connection")
        ' If this Open raises an error, the handler resumes at the Select below. Each Execute on
        ' the unopened connection then fails and is skipped in turn, and the method still reaches
        ' the final True.
        LCon_MyCon.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & LStr_DbName)

        ' The resource name picks exactly one table set. Several table names, such as tblServers,
        ' tblProfileComputerList and tblDomainSummaryHostsList, appear in more than one Case with
        ' different columns. Any code that reads or writes them must match the version created for
        ' that resource's file.
        Select Case AStr_Resource
            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            Case "TempScheduleInfo"
                ' With adExecuteNoRecords the statement runs
                ' without building a recordset, which suits DDL that returns no rows.
                LCon_MyCon.execute("Create Table [tblScheduledReports]  ([TaskName] Text(255), [Report Name] Text(55), [Export] Text(1), [Export Path] Text(255), [Export Format] Text(25), [Print] Text(1), [Printer] Text(255), [File Name] Text(255), [Report Title] Text(255),[Email] text(6),[Email Format] text(6),[To Address] memo,[From Address] memo,[Mail Subject] Text(255),[Mail Body] memo,[SMTP Server] text(50),[Is Zip] text(6),[Display Name] memo)", , adExecuteNoRecords)
                ' Same column layout as the tblSchedules created for the filter and schedule group
                ' below, so task rows share one shape across both kinds of file.
                LCon_MyCon.execute("Create Table [tblSchedules]     ([TaskName] Text(255), [Src Name] Text(255), [RLevel] Text(25), [STab] Text(50), [Option] Text(50), [Host Input Option] Number)", , adExecuteNoRecords)
                ' tblCriteria1, tblCriteria2 and tbltCustomList are each keyed by TaskName plus
                ' ReportID. Each holds one criterion value or one tree node per row, so a task
                ' with three criteria stores three rows.
                LCon_MyCon.execute("Create table tblCriteria1 (TaskName Text(255), ReportID Text(50), [Criteria1] Text (255))", , adExecuteNoRecords)
                LCon_MyCon.execute("Create table tblCriteria2 (TaskName Text(255), ReportID Text(50), [Criteria2] Text (255))", , adExecuteNoRecords)
                LCon_MyCon.execute("Create table tbltCustomList (TaskName Text(255), ReportID Text(50), [NodeText] Text (255), [NodeTag] Text(50))", , adExecuteNoRecords)

                ' The task-level version of the domain host list and scan option tables, carrying
                ' TaskName and Report Name. The Domains and info resources create a two-column
                ' tblDomainSummaryHostsList instead.
                LCon_MyCon.execute("Create table tblDomainSummaryHostsList ([TaskName] Text(255), [Report Name] Text(80), [Domain Name] Text(255), [Host Name] Text(255))", , adExecuteNoRecords)
                LCon_MyCon.execute("Create table tblDomainScanOption ([TaskName] Text(255), [Report Name] Text(80), [Domain Name] Text(255), [Scan Option] Integer)", , adExecuteNoRecords)
                ' One row per host to enumerate for a task. HostOption and ProfileName record how
                ' the host list was chosen.
                LCon_MyCon.execute("Create Table [tblHostsListForObjectEnum]     ([TaskName] Text(255), [Host Name] Text(255), [Report Name] Text(50), [Enum Object Type] Text(40),[HostOption] Number,[ProfileName] text(255))", , adExecuteNoRecords)
                ' Folder Level and the YesNo flag Include subFolders describe how deep a folder
                ' scan reaches. Here ReportID follows TaskName, whereas the Reports file creates
                ' this table with ReportID placed after Include subFolders.
                LCon_MyCon.execute("Create Table [tblSharedFoldersList] ([TaskName] Text(255), ReportID Text(50), ServerName TEXT(255),  [Folder Path] TEXT(255), [Folder Level] Integer, [Include subFolders] YesNo,[DomainName] text(255))", , adExecuteNoRecords)
                LCon_MyCon.execute("Create Table [tblAccountsList]        ([TaskName] Text(255), ReportID Text(50), ServerName TEXT(255),  [Account Name] TEXT(255))", , adExecuteNoRecords)
                ' Hide Identical Permissions is stored in a three-character text column rather
                ' than a YesNo field.
                LCon_MyCon.execute("Create Table [tblFolderPermReportLevelOptions] ([TaskName] Text(255), ReportID Text(50), [Hide Identical Permissions] Text(3))", , adExecuteNoRecords)
                ' This version includes TaskName. The Reports version of
                ' tblReportHostInputSettings omits it, so a query that filters on TaskName works
                ' only against schedule-side files.
                LCon_MyCon.execute("Create table [tblReportHostInputSettings] ([Domain Name] Text(255), [TaskName] Text(255), [Report Name] Text(55), [Host Input Option] Number, [Profile Name] Text(150), [Profile Type] Number)", , adExecuteNoRecords)

                '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            Case "Filter", "CustomView", "CustomReport", "Favorites", "Schedule"
                ' Each of these five resources gets the same table set in whatever file DbName
                ' returns for it. Conditions is a Memo column because Jet Text columns are limited
                ' to 255 characters.
                LCon_MyCon.execute("Create Table [tblFilter]        ([RLevel] Text(255), [Domain Name] Text(255), [Host Name] Text(255), [STab] Text(255), [Sno] Integer, [Conditions] Memo)", , adExecuteNoRecords)
                ' SFields is Memo for the same reason: a saved field list for a custom view can
                ' exceed 255 characters.
                LCon_MyCon.execute("Create Table [tblCustomView]    ([RLevel] Text(255), [Domain Name] Text(255), [Host Name] Text(255), [STab] Text(255), [SFields] Memo )", , adExecuteNoRecords)
                ' tblFavorites limits domain and host names to 25 characters, much narrower than
                ' the 255 used for the same names in most other tables.
                LCon_MyCon.execute("Create Table [tblFavorites]     ([Domain Name] Text(25), [Host Name] Text(25))", , adExecuteNoRecords)

                ' Identical to the tblSchedules created for TempScheduleInfo, so rows can be moved
                ' between the two files column for column.
                LCon_MyCon.execute("Create Table [tblSchedules]     ([TaskName] Text(255), [Src Name] Text(255), [RLevel] Text(25), [STab] Text(50), [Option] Text(50), [Host Input Option] Number )", , adExecuteNoRecords)
                ' Same columns as tblScheduledReports in the TempScheduleInfo case, except that
                ' the second column here is [Src Name] Text(255) instead of [Report Name]
                ' Text(55). The address, subject and body fields are Memo so that long mail text
                ' fits.
                LCon_MyCon.execute("Create Table [tblScheduleMast]  ([TaskName] Text(255), [Src Name] Text(255), [Export] Text(1), [Export Path] Text(255), [Export Format] Text(25), [Print] Text(1), [Printer] Text(255), [File Name] Text(255), [Report Title] Text(255),[Email] text(6),[Email Format] text(6),[To Address] memo,[From Address] memo,[Mail Subject] Text(255),[Mail Body] memo,[SMTP Server] text(50),[Is Zip] text(6),[Display Name] memo)", , adExecuteNoRecords)
                ' One row per task. TaskType is stored here while the per-report details live in
                ' tblScheduleMast and tblSchedules, joined on TaskName.
                LCon_MyCon.execute("Create Table [tblScheduleMain]  ([TaskName] Text(255), [TaskType] Text(50))", , adExecuteNoRecords)
                ' Registry key history numbered by SNo, with Key Root stored as a number and the
                ' key path as Memo, since paths can exceed 255 characters.
                LCon_MyCon.execute("Create Table [tblRegKeyHistory] ([SNo] Number, [Key Root] Number, [Key Name] Memo)", , adExecuteNoRecords)
                ' Holds a one-character ShowTips flag, so a single row is enough for this setting.
                LCon_MyCon.execute("Create Table [tblTipSetting]       ([ShowTips] Text(1))", , adExecuteNoRecords)
                ' A general name and value store, each limited to 50 characters.
                LCon_MyCon.execute("Create Table [tblCustomPropertySettings]       ([Property Name] Text(50), [Property Value] Text(50))", , adExecuteNoRecords)
                LCon_MyCon.execute("create table [tblUsefulKeys] ([Key Name] Text(255))", , adExecuteNoRecords)
                LCon_MyCon.execute("Create table tblCriteria1 (TaskName Text(255), ReportID Text(50), [Criteria1] Text (255))", , adExecuteNoRecords)
                LCon_MyCon.execute("Create table tblCriteria2 (TaskName Text(255), ReportID Text(50), [Criteria2] Text (255))", , adExecuteNoRecords)
                LCon_MyCon.execute("Create table tbltCustomList (TaskName Text(255), ReportID Text(50), [NodeText] Text (255), [NodeTag] Text(50))", , adExecuteNoRecords)
                ' tblDomSummaryHostsList and tblDomScanOption are the short-named pair with
                ' 25-character domain and host columns. Lines that follow also create the
                ' longer-named tblDomainSummaryHostsList and tblDomainScanOption, so both pairs
                ' exist side by side in this file.
                LCon_MyCon.execute("Create table tblDomSummaryHostsList (TaskName Text(255),[Domain Name] Text(25), [Host Name] Text(25))", , adExecuteNoRecords)
                LCon_MyCon.execute("Create table tblDomScanOption (TaskName Text(255),[Domain Name] Text(25), [Option Number] Integer)", , adExecuteNoRecords)
                LCon_MyCon.execute("Create table tblDomainSummaryHostsList ([TaskName] Text(255), [Report Name] Text(80),[Domain Name] Text(255), [Host Name] Text(255))", , adExecuteNoRecords)
                LCon_MyCon.execute("Create table tblDomainScanOption ([TaskName] Text(255), [Report Name] Text(80), [Domain Name] Text(255), [Scan Option] Integer)", , adExecuteNoRecords)
                ' These schedule-side tables repeat the definitions used in the TempScheduleInfo
                ' case, so both files hold tables of the same shape under the same names.
                LCon_MyCon.execute("Create Table [tblHostsListForObjectEnum]     ([TaskName] Text(255), [Host Name] Text(255), [Report Name] Text(50), [Enum Object Type] Text(40),[HostOption] Number,[ProfileName] text(255))", , adExecuteNoRecords)
                LCon_MyCon.execute("Create Table [tblSharedFoldersList] ([TaskName] Text(255), ReportID Text(50), ServerName TEXT(255),  [Folder Path] TEXT(255), [Folder Level] Integer, [Include subFolders] YesNo,[DomainName] text(255))", , adExecuteNoRecords)
                LCon_MyCon.execute("Create Table [tblAccountsList]        ([TaskName] Text(255), ReportID Text(50), ServerName TEXT(255),  [Account Name] TEXT(255))", , adExecuteNoRecords)
                LCon_MyCon.execute("Create Table [tblFolderPermReportLevelOptions] ([TaskName] Text(255), ReportID Text(50), [Hide Identical Permissions] Text(3))", , adExecuteNoRecords)
                LCon_MyCon.execute("Create table [tblReportHostInputSettings] ([Domain Name] Text(255), [TaskName] Text(255), [Report Name] Text(55), [Host Input Option] Number, [Profile Name] Text(150), [Profile Type] Number)", , adExecuteNoRecords)

                ' InsertDefaultRows runs only after all the tables above exist, so rows it writes
                ' to them can succeed. tblConfigSettings is created after this call and does not
                ' yet exist while it runs.
                InsertDefaultRows(LCon_MyCon)
                ' Created last in this Case. A new file gets this table, but an existing file of
                ' this group takes the early exit and never reaches this line.
                LCon_MyCon.execute("Create table [tblConfigSettings] ([Server Name] Text(255),[Email Address] Text(255))", , adExecuteNoRecords)
                '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            Case "Registrys"
                ' MakeDefaultTables runs first here, before the registry tables. In several of the
                ' later cases it runs after the resource-specific tables instead.
                MakeDefaultTables(LCon_MyCon)
                ' Key Path and Value Data are Memo because registry paths and values can exceed
                ' the 255-character Text limit.
                LCon_MyCon.execute("Create table [tblRegistry] ([Host Name] Text(255), [Domain Name] Text(255), [Key Path] Memo, [Value Name] Text(255), [Value Data] Memo)", , adExecuteNoRecords)
                LCon_MyCon.execute("Create table [tblRegistrySecurity] ([Host Name] Text(255), [Domain Name] Text(255), [SecKey Name] Memo, [User Name] Text(35), [Permission] Text(35), [State] Text(20), [Security] Text(255))", , adExecuteNoRecords)
                ' Root Key and Sub Key are both Memo, with Key Type limited to 10 characters.
                LCon_MyCon.execute("Create table [tblRegistryEnum]( [Host Name] Text(255),  [Root Key] Memo,  [Sub Key] Memo,  [Key Type] Text(10))", , adExecuteNoRecords)
                LCon_MyCon.execute("Create Table [tblProfileComputerList] ([Profile Name] Text(150), [Profile Type] Number, [Domain Name] Text(255), [Host Name] Text(255))", , adExecuteNoRecords)

                '&&&&&&&&&&&&&&&&&&&&&&&&&&&&&&&&&&&&&&&&&&&&
            Case "DomainList", "ServerList"
                ' DomainList and ServerList get two parallel pairs of tables with identical
                ' columns, one plain and one prefixed AD. The domain name is capped at 25
                ' characters and the host name at 65.
                LCon_MyCon.execute("Create Table [tblDomains]       ([Domain Name] Text(25))", , adExecuteNoRecords)
                LCon_MyCon.execute("Create Table [tblServers]       ([Domain Name] Text(25), [Host Name] Text(65), [Server Type] Text(15))", , adExecuteNoRecords)

                LCon_MyCon.execute("Create Table [tblADDomains]       ([Domain Name] Text(25))", , adExecuteNoRecords)
                LCon_MyCon.execute("Create Table [tblADServers]       ([Domain Name] Text(25), [Host Name] Text(65), [Server Type] Text(15))", , adExecuteNoRecords)
                '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            Case "Domains"
                ' Unlike the Resources case, the Domains share and resource tables below carry a
                ' Domain Name column, so their rows can be filtered by domain.
                MakeDefaultTables(LCon_MyCon)
                LCon_MyCon.execute("Create Table [tblDomainSummary] ([Domain Name] Text(255), [Host Name] Text(255), [Attribute] Text(255))", , adExecuteNoRecords)
                LCon_MyCon.execute("Create Table [tblTrust]         ([Domain Name] TEXT(255), [Domain Names] TEXT(255), [Trusted] Text(3), [Trusting] Text(3))", , adExecuteNoRecords)
                ' Two-column version of tblDomainSummaryHostsList, without the TaskName and Report
                ' Name columns used in the schedule files.
                LCon_MyCon.execute("Create table tblDomainSummaryHostsList ([Domain Name] Text(255), [Host Name] Text(255))", , adExecuteNoRecords)
                ' Installed Date is kept as Text(15) here, while tblInstalledApps in the
                ' Applications and SystemInfos cases uses a Date column.
                LCon_MyCon.execute("Create table [tblApplicationSummary] ([Domain Name] TEXT(255), [Host Name] TEXT(255), [Application Name] TEXT(255), [Version] TEXT(255), [Path] Memo, [Installed Date] Text(15),[Publisher] TEXT(100),[Readme] TEXT(100),[Size (KB)] Text(100))", , adExecuteNoRecords)
                LCon_MyCon.execute("Create Table [tblServers]       ([Domain Name] Text(25), [Host Name] Text(65), [Server Type] Text(15))", , adExecuteNoRecords)

                ' tblDiskSecurity here names its host column [Server Name], while tblDisk uses
                ' [Host Name]. Joins between the two must pair those columns.
                LCon_MyCon.execute("Create Table [tblDisk]               ([Domain Name] Text(255),[Host Name] TEXT(255), [Share Name] TEXT(255), [Share Type] Text(30), Comment Memo, Provider TEXT(255), Path MEMO, [Current Uses] TEXT(15), [Maximum Uses] TEXT(15))", , adExecuteNoRecords)
                LCon_MyCon.execute("Create Table [tblDiskSecurity]       ([Domain Name] Text(255),[Server Name] TEXT(255), [SecShareName] TEXT(255), [User Name] TEXT(255), [Security] TEXT(255))", , adExecuteNoRecords)
                LCon_MyCon.execute("Create Table [tblOther]              ([Domain Name] Text(255),[Host Name] TEXT(255), [Resource Name] TEXT(255), [Source Type] TEXT(100), [Maximum Uses] TEXT(100), Path MEMO)", , adExecuteNoRecords)

                LCon_MyCon.execute("Create Table [tblProfileComputerList] ([Profile Name] Text(150), [Profile Type] Number, [Domain Name] Text(255), [Host Name] Text(255))", , adExecuteNoRecords)
                '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            Case "Users", "Users and Groups"
                MakeDefaultTables(LCon_MyCon)
                ' Dates such as Account Expiry, Last Logon and Last Logoff are stored as Text(20),
                ' and counters as text, so the values are kept as display strings rather than
                ' typed values. Logon Hours is Memo.
                LCon_MyCon.execute("Create Table [tblUserMain]      ([Host Name] text(255), [User Name] Text(255), [Full Name] text(255), [Description] Text(255), [User Type] Text(255), [Home Path] Text(255), [Logon Script] Text(255), [User Profile Path] Text(255), [Account Expiry] Text(20), [Password Editable] Text(3), [Password Age] Text(100), [Account Locked] Text(3), [Account Disabled] Text(5), [Logon Machines] Text(255), [Last Logon] Text(20), [Last Logoff] Text(20), [Logon Server] Text(255), [Logon Hours] memo, Groups Text(255),[Bad Password Count]Text(25),[Number of Logons]Text(50),[Max Space] Text(25))", , adExecuteNoRecords)
                ' tblGroups and tblGroups1 share an identical layout, as do tblAllGroups1 and
                ' tblAllGroups created below, so either table of a pair can receive the same rows.
                LCon_MyCon.execute("Create Table [tblGroups]        ([Host Name] Text(255), [Member of] Text(255), [Membership Group Description] Text(255), [Account Name] Text(255), [Display Name] Text(255), [Group Type] Text(10))", , adExecuteNoRecords)
                LCon_MyCon.execute("Create Table [tblAllGroups1]      ([Server Name] Text(255), [Group Name] Text(255), [Description] Text(255))", , adExecuteNoRecords)
                LCon_MyCon.execute("Create Table [tblGroups1]        ([Host Name] Text(255), [Member of] Text(255), [Membership Group Description] Text(255), [Account Name] Text(255), [Display Name] Text(255), [Group Type] Text(10))", , adExecuteNoRecords)

                ' Same three columns as the tblPrivileges created in the Policies case.
                LCon_MyCon.execute("Create Table [tblPrivileges]    ([Host Name] Text(255), [Privilege] Text(255), [User Name] Text(255))", , adExecuteNoRecords)
                LCon_MyCon.execute("Create Table [tblUsers]      ([Server Name] Text(255), [User Name] Text(255))", , adExecuteNoRecords)
                LCon_MyCon.execute("Create Table [tblAllGroups]      ([Server Name] Text(255), [Group Name] Text(255), [Description] Text(255))", , adExecuteNoRecords)

                LCon_MyCon.execute("Create Table [tblProfileComputerList] ([Profile Name] Text(150), [Profile Type] Number, [Domain Name] Text(255), [Host Name] Text(255))", , adExecuteNoRecords)
                '&&&&&&&&&&&&&&&&&&&&&&&&&&&&&&&&&&&&&&&&&&&&&
            Case "Policies"
                MakeDefaultTables(LCon_MyCon)
                ' Numeric policy settings are Long columns, while the complexity and
                ' reversible-encryption settings are Text(25). Execute and execute name the same
                ' method, because late-bound member lookup in Visual Basic ignores letter case.
                LCon_MyCon.Execute("Create Table [tblPasswordPolicy]([Host Name] TEXT(255), [Enforce password history (passwords remembered)] Long, [Maximum password age (days)] Long, [Minimum password age (days)] Long, [Minimum password length (characters)] Long, [Password must meet complexity requirements] Text(25), [Store password using reversible encryption for all domain users] Text(25))", , adExecuteNoRecords)
                ' Account lockout duration is text while threshold and reset time are Long, so a
                ' duration can hold a non-numeric display value.
                LCon_MyCon.execute("Create Table [tblLockoutPolicy] ([Host Name] TEXT(255), [Account lockout duration (minutes)] Text(35), [Account lockout threshold (invalid logon attempts)] Long, [Reset Account Lockout Counter After (minutes)] Long)", , adExecuteNoRecords)
                LCon_MyCon.execute("Create Table [tblAuditPolicy]  ([Host Name] Text(255), [Policy Name] Text(255), [Log Success] Text(3), [Log Failure] Text(3))", , adExecuteNoRecords)
                LCon_MyCon.execute("Create Table [tblPrivileges]   ([Host Name] Text(255), Privilege Text(255), [User Name] Text(255))", , adExecuteNoRecords)
                LCon_MyCon.execute("Create Table [tblSecurityPolicy]([Host Name] Text(255), [Policy Name] Text(255), [Policy Value] Text(255))", , adExecuteNoRecords)
                ' Expiration Date is a Date column and Intended Purpose is Memo, since certificate
                ' purpose lists can run long.
                LCon_MyCon.execute("Create Table [tblEncryptPolicy] ([Host Name] Text(255), [Issued To] Text(65), [Issued By] Text(65), [Expiration Date] Date, [Intended Purpose] Memo, [Friendly Name] Text(255), Status Text(10))", , adExecuteNoRecords)
                LCon_MyCon.execute("Create Table [tblIpPolicy]     ([Host Name] Text(255), [Policy Name] Text(255), [Description] Memo)", , adExecuteNoRecords)
                ' Policy values go into Memo, unlike tblSecurityPolicy above, whose values are
                ' limited to 255 characters.
                LCon_MyCon.Execute("create table [tblSecPolicy]          ([Host Name] TEXT(255), [Policy Name] Text(255), [Value] Memo)", , adExecuteNoRecords)
                LCon_MyCon.execute("Create Table [tblProfileComputerList] ([Profile Name] Text(150), [Profile Type] Number, [Domain Name] Text(255), [Host Name] Text(255))", , adExecuteNoRecords)
                '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            Case "Events"
                MakeDefaultTables(LCon_MyCon)
                ' Once the file exists the path is no longer needed, so the variable is reused to
                ' hold a column list shared by the four event log tables. For example, the next
                ' statement becomes "Create Table [tblApplication] " followed by this
                ' parenthesised list, giving all four tables the same columns.
                LStr_DbName = "([Host Name] TEXT(255), [Source Name] TEXT(255), [Computer Name] TEXT(255), [User Name] TEXT(255), [Event Date] DATE, [Event Time] DATE, [Event ID] Text(15), [Event Type] TEXT(15), Category TEXT(255), Description MEMO)"
                ' Event Date and Event Time are both Date columns, so date and time are stored as
                ' separate values.
                LCon_MyCon.execute("Create Table [tblApplication] " & LStr_DbName, , adExecuteNoRecords)
                LCon_MyCon.execute("Create Table [tblSecurity]    " & LStr_DbName, , adExecuteNoRecords)
                LCon_MyCon.execute("Create Table [tblSystem]      " & LStr_DbName, , adExecuteNoRecords)
                LCon_MyCon.execute("Create Table [tblSaved Logs]  " & LStr_DbName, , adExecuteNoRecords)
                ' Every event log table is created before tblProfileComputerList, and an error in
                ' any one of them is skipped without stopping the rest.
                LCon_MyCon.execute("Create Table [tblProfileComputerList] ([Profile Name] Text(150), [Profile Type] Number, [Domain Name] Text(255), [Host Name] Text(255))", , adExecuteNoRecords)
                '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

            Case "Services"
                MakeDefaultTables(LCon_MyCon)
                ' Every service attribute is Text(255) except Path, which is Memo.
                LCon_MyCon.execute("Create Table tblServices ([Host Name] TEXT(255), [Display Name] TEXT(255), [Service Name] TEXT(255), [StartUp] TEXT(255), [Service Type] TEXT(255), [Error Control] TEXT(255), [Path] MEMO, [Current State] TEXT(255), [Account] TEXT(255), [Group] TEXT(255))", , adExecuteNoRecords)
                ' Dependencies are stored one per row, linked to tblServices through Host Name and
                ' Display Name.
                LCon_MyCon.execute("Create Table tblDependencies ([Host Name] TEXT(255), [Display Name] TEXT(255), Dependencies Text(255))", , adExecuteNoRecords)
                LCon_MyCon.execute("Create Table [tblProfileComputerList] ([Profile Name] Text(150), [Profile Type] Number, [Domain Name] Text(255), [Host Name] Text(255))", , adExecuteNoRecords)
            Case "Applications"
                MakeDefaultTables(LCon_MyCon)
                ' The Applications case creates only MakeDefaultTables' tables and this one, with
                ' no tblProfileComputerList, unlike the neighbouring cases.
                LCon_MyCon.execute("Create Table tblInstalledApps  ([Host Name] TEXT(255), [Application Name] TEXT(255), [Version] TEXT(255), [Path] TEXT(255), [Installed Date] Date)", , adExecuteNoRecords)

                '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

            Case "Resources", "Shares and Resources"
                MakeDefaultTables(LCon_MyCon)
                ' Host-only version of tblDisk. The Domains case creates the same table with an
                ' extra leading Domain Name column, so column positions differ between the two
                ' files.
                LCon_MyCon.execute("Create Table [tblDisk]               ([Host Name] TEXT(255), [Share Name] TEXT(255), [Share Type] Text(30), Comment Memo, Provider TEXT(255), Path MEMO, [Current Uses] TEXT(15), [Maximum Uses] TEXT(15))", , adExecuteNoRecords)
                LCon_MyCon.execute("Create Table [tblDiskSecurity]       ([Host Name] TEXT(255), [SecShareName] TEXT(255), [User Name] TEXT(255), [Security] TEXT(255))", , adExecuteNoRecords)
                LCon_MyCon.execute("Create Table [tblOther]              ([Host Name] TEXT(255), [Resource Name] TEXT(255), [Source Type] TEXT(100), [Maximum Uses] TEXT(100), Path MEMO)", , adExecuteNoRecords)
                LCon_MyCon.execute("Create Table [tblPrinter]            ([Host Name] TEXT(255), [Printer Name] TEXT(255), [Port Name] TEXT(255), [Driver Name] TEXT(255), Comment TEXT(255), [Share Name] TEXT(255), Location MEMO)", , adExecuteNoRecords)
                ' Opens, Time and Idle Time are Long counters per connected client session.
                LCon_MyCon.execute("Create Table [tblCurrent]            ([Host Name] TEXT(255), [Client] TEXT(25), [User] TEXT(255), [Opens] LONG, [Time] LONG, [Idle Time] LONG)", , adExecuteNoRecords)
                ' Capacity is SINGLE while Space Used and Space Free are Text(50). Sums across
                ' drives therefore need those text values converted first.
                LCon_MyCon.execute("Create Table [tblDrive]              ([Host Name] TEXT(255), Drive TEXT(2), Capacity SINGLE, [Space Used (MB)] Text(50), [Space Free (MB)] Text(50), [File System] TEXT(5))", , adExecuteNoRecords)
                LCon_MyCon.execute("Create Table [tblReplication]        ([Host Name] TEXT(255), [Export Path] MEMO, [Export List] MEMO, [Import Path] MEMO, [Import List] MEMO)", , adExecuteNoRecords)
                ' Locks is numeric but Lock Time and Last Update are text, so ordering by those
                ' two columns is by string, not by time.
                LCon_MyCon.execute("Create Table [tblReplications]       ([Host Name] TEXT(255), [Type] Text(20), Path Memo, Locks LONG, [Lock Time] TEXT(20), Extent TEXT(10), Integrity TEXT(10), [Last Update] TEXT(20))", , adExecuteNoRecords)
                LCon_MyCon.execute("Create Table [tblReplicationGeneral] ([Host Name] TEXT(255), [Interval] LONG, [Pulse] LONG, [Guard Time] LONG, [Random] LONG)", , adExecuteNoRecords)
                LCon_MyCon.execute("Create Table [tblServerDiskSpace]    ([Host Name] TEXT(255), [Total Capacity] SINGLE, [Total SpaceUsed] SINGLE, [Total FreeSpace] SINGLE)", , adExecuteNoRecords)
                LCon_MyCon.execute("Create Table [tblOpenFiles]          ([Host Name] TEXT(255), [Open File] TEXT(255), [Accessed By] TEXT(255), [Locks] Long, [Read] TEXT(3), [Write] TEXT(3), [Create] TEXT(3))", , adExecuteNoRecords)
                LCon_MyCon.execute("Create Table [tblDsn]                ([Host Name] TEXT(255), [DSN Type] Text(10), [DSN Name] TEXT(255), [Description] TEXT(255), [Driver Name] TEXT(255), [Driver Version] TEXT(255))", , adExecuteNoRecords)
                ' Next Run Time and Last Run Time are Date columns, while the six trailing option
                ' flags are Text(5), sized for the words True and False.
                LCon_MyCon.execute("Create Table [tblScheduledTasks]     ([Host Name] TEXT(255), [Task Name] Text(255), [Application] Text(255), [Start in] Text(255), [Comments] Memo, [Run As] Text(255), [Enabled] Text(3), [Schedule Description] Memo, [Next Run Time] Date, [Last Run Time] Date, [Status] Memo, [Last Result] Text(100), [Creator] Text(255),[Delete if not scheduled again] Text(5),[Start if idle] Text(5),[Stop if ceases to idle]Text(5),[Dont start if on batteries]Text(5),[Stop if going on batteries]Text(5),[Wake computer to run task]Text(5) )", , adExecuteNoRecords)

                ' Two-column share listing per host. The Enumerator case creates a different
                ' tblShares keyed by DomainName and ServerName.
                LCon_MyCon.execute("Create Table [tblShares]             ([Host Name] Text(255), [Shares Name] Text(255), [Shares Path] Text(255))", , adExecuteNoRecords)
                LCon_MyCon.execute("Create Table [tblFolders]            ([Host Name] TEXT(255), [Share Name] Text(255), [Sub-Folders] TEXT(255), [Folder Path] Text(255), [Owner] Text(255))", , adExecuteNoRecords)
                ' Each row pairs one account with its access on one folder. Inherited is Text(6)
                ' and Apply To describes the scope.
                LCon_MyCon.execute("Create Table [tblFolderSecurity]     ([Host Name] TEXT(255), [SecShareName] Text(255),[SecFolderName] TEXT(255), [SecFolderPath] Text(255),[User Name] TEXT(255), [Security] TEXT(255), [Inherited] Text(6), [Apply To] Text(255))", , adExecuteNoRecords)
                ' SNo is a Number column kept alongside each file row, while the file security
                ' rows below carry no SNo.
                LCon_MyCon.execute("Create Table [tblFiles]        ([Host Name] TEXT(255), [Share Name] Text(255), [Folder/File Name] TEXT(255), [Folder/File Type] TEXT(35), [Folder/File Path] Text(255), [Owner] Text(255), [SNo] Number)", , adExecuteNoRecords)
                LCon_MyCon.execute("Create Table [tblFileSecurity] ([Host Name] TEXT(255), [SecShareName] Text(255),[SecFolder/FileName] TEXT(255), [SecFolder/FilePath] Text(255), [User Name] TEXT(255), [Security] TEXT(255), [Inherited] Text(6), [Apply To] Text(255))", , adExecuteNoRecords)

                LCon_MyCon.execute("Create Table [tblProfileComputerList] ([Profile Name] Text(150), [Profile Type] Number, [Domain Name] Text(255), [Host Name] Text(255))", , adExecuteNoRecords)
                '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            Case "SystemInfos"
                MakeDefaultTables(LCon_MyCon)
                ' Total and available physical memory are Text(20), while the virtual memory
                ' columns are wider text.
                LCon_MyCon.execute("Create table [tblSystemSummary]      ([Host Name] TEXT(255), [OS Name] Text(255),[Version] Text(255),[OS Manufacturer] Text(255),[System Name] Text(100),[System Manufacturer] Text(255),[System Model] Text(255),[System Type] Text(255),[Processor] Text(255),[BIOS Version] Text(255),[Windows Directory] Text(255),[System Directory] Text(255),[Boot Device] Text(255),[Locale] Text(255),[User Name] Text(255),[Total Physical Memory] Text(20),[Available Physical Memory] Text(20),[Total Virtual Memory] Text(255),[Available Virtual Memory] Text(30))", , adExecuteNoRecords)
                ' Same definition as tblInstalledApps in the Applications case, with Installed
                ' Date as a Date column.
                LCon_MyCon.execute("Create Table tblInstalledApps  ([Host Name] TEXT(255), [Application Name] TEXT(255), [Version] TEXT(255), [Path] TEXT(255), [Installed Date] Date )", , adExecuteNoRecords)
                '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            Case "Enumerator"
                ' Accounts are stored with their SID text and an Account Type of up to 25
                ' characters, keyed by DomainName and ServerName.
                LCon_MyCon.execute("Create Table [tblAllAccounts] ([DomainName] Text(255),[ServerName] Text(255), [Account Name] Text(255), [Account Type] Text(25),[Account SID] Text(255))", , adExecuteNoRecords)
                LCon_MyCon.execute("Create Table [tblShares]      ([DomainName] Text(255), [ServerName] Text(255), [Share Name] Text(255), [Share Path] Text(255))", , adExecuteNoRecords)


                ' MakeDefaultTables runs after the enumerator tables in this case, whereas
                ' Registrys through SystemInfos call it first.
                MakeDefaultTables(LCon_MyCon)

                '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            Case "NetworkConfigurations"
                ' IP address, mask, gateway and DNS server fields are Text(60), while DHCP lease
                ' times are Date columns.
                LCon_MyCon.execute("Create table [tblIPConfiguration] ([Domain Name] Text(255), [Host Name] Text(255), [Network Adapter Name] Text(255), [IP Address] Text(60), [Subnet Mask] Text(60), [DHCP Enabled] Text(6), [Default Gateway] Text(60), [DHCP Server] Text(60), [DNS Domain] Text(255), [DNS Servers] Text(60), [DHCP Lease Obtained] Date, [DHCP Lease Expires] Date)", , adExecuteNoRecords)
                LCon_MyCon.execute("Create table [tblLoginProfiles] ([Domain Name] Text(255), [Host Name] Text(255), [Account Name] Text(255), [Last Logon to Computer] date)", , adExecuteNoRecords)
                LCon_MyCon.execute("Create table [tblNetworkAdapter] ([Domain Name] Text(255), [Host Name] Text(255), [Adapter Name] Text(255), [Adapter Type] Text(255), [Adapter ID] Text(255), [Description] Text(255), [Physical Address] Text(60))", , adExecuteNoRecords)
                LCon_MyCon.execute("Create table [tblNetworkProtocols] ([Domain Name] Text(255), [Host Name] Text(255), [Protocol Name] Text(255), [Description] Text(255), [Installed Date] Date)", , adExecuteNoRecords)
                ' tblServers here allows 255-character names, while tblADServers created below
                ' keeps the 25 and 65 limits used by the DomainList and ServerList file.
                LCon_MyCon.execute("Create Table [tblServers] ([Domain Name] Text(255), [Host Name] Text(255), [Server Type] Text(15))", , adExecuteNoRecords)
                LCon_MyCon.execute("Create table [tblDomainSummaryHostsList] ([Domain Name] Text(255), [Host Name] Text(255))", , adExecuteNoRecords)
                LCon_MyCon.execute("Create Table [tblProfileComputerList] ([Profile Name] Text(150), [Profile Type] Number, [Domain Name] Text(255), [Host Name] Text(255))", , adExecuteNoRecords)

                ' Created after the shared host tables and before MakeDefaultTables, which runs
                ' last in this case.
                LCon_MyCon.execute("Create Table [tblADServers]       ([Domain Name] Text(25), [Host Name] Text(65), [Server Type] Text(15))", , adExecuteNoRecords)
                MakeDefaultTables(LCon_MyCon)
                '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            Case "OSInfos"
                ' Installed Date is a Date column here, while tblHotFixes below stores its
                ' Installed Date as Text(15).
                LCon_MyCon.execute("Create table [tblOperatingSystemConfiguration] ([Domain Name] Text(255), [Host Name] Text(255), [Operating System] Text(100), [Version] Text(55), [Build Type] Text(100), [Service Pack] Text(55), [Total Virtual Memory (MB)] Text(35), [Installed Date] Date, [Time Zone] Text(255), [Page File Location(s)] Text(255), [Product ID] Text(255))", , adExecuteNoRecords)
                ' Both this table and tblOperatingSystemConfiguration carry a Service Pack column
                ' of Text(55).
                LCon_MyCon.execute("Create table [tblHotFixes] ([Domain Name] Text(255), [Host Name] Text(255), [Hot Fix] Text(255), [Description] Text(255), [Installed By] Text(100), [Installed Date] Text(15),[Fix Comments] Text(255),[Service Pack] Text(55))", , adExecuteNoRecords)
                LCon_MyCon.execute("Create Table [tblServers]([Domain Name] Text(255), [Host Name] Text(255), [Server Type] Text(15))", , adExecuteNoRecords)
                LCon_MyCon.execute("Create table [tblDomainSummaryHostsList] ([Domain Name] Text(255), [Host Name] Text(255))", , adExecuteNoRecords)
                LCon_MyCon.execute("Create Table [tblProfileComputerList] ([Profile Name] Text(150), [Profile Type] Number, [Domain Name] Text(255), [Host Name] Text(255))", , adExecuteNoRecords)

                LCon_MyCon.execute("Create Table [tblADServers]       ([Domain Name] Text(25), [Host Name] Text(65), [Server Type] Text(15))", , adExecuteNoRecords)
                MakeDefaultTables(LCon_MyCon)
                '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            Case "EnvironmentInfos"
                ' The host-list tables come first, then tblEnvironmentInfo, then tblADServers, and
                ' MakeDefaultTables runs last.
                LCon_MyCon.execute("Create Table [tblServers]([Domain Name] Text(255), [Host Name] Text(255), [Server Type] Text(15))", , adExecuteNoRecords)
                LCon_MyCon.execute("Create table [tblDomainSummaryHostsList] ([Domain Name] Text(255), [Host Name] Text(255))", , adExecuteNoRecords)
                LCon_MyCon.execute("Create Table [tblProfileComputerList] ([Profile Name] Text(150), [Profile Type] Number, [Domain Name] Text(255), [Host Name] Text(255))", , adExecuteNoRecords)

                ' Path-like variables are Memo because environment paths can exceed 255
                ' characters, while names and drives use shorter Text columns.
                LCon_MyCon.Execute("Create Table [tblEnvironmentInfo]([Domain Name] Text(255), [Host Name] Text(255),[OS] Text(50),[Path Extension] memo,[Temp(System)] memo,[Tmp(System)] memo,[Default User Domain] Text(100),[User DNS Domain]Text(100),[Common Program Files] memo,[Program Files] memo,[System Root]Text(55),[System Drive]text(50),[All Users APP Data]memo,[Computer Name] Text(200),[Path] memo,[All User Profile] memo,[Command Prompt Location] memo)", , adExecuteNoRecords)
                LCon_MyCon.execute("Create Table [tblADServers]       ([Domain Name] Text(25), [Host Name] Text(65), [Server Type] Text(15))", , adExecuteNoRecords)
                MakeDefaultTables(LCon_MyCon)
                '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            Case "PrinterInfos"
                ' One row per printer per host, keyed by Domain Name and Host Name like the other
                ' info tables.
                LCon_MyCon.execute("Create table [tblPrinters] ([Domain Name] Text(255), [Host Name] Text(255), [Printer Name] Text(255), [Description] Text(255), [Location] Text(255), [Share Name] Text(255), [Port Name] Text(255), [Driver Name] Text(255))", , adExecuteNoRecords)
                LCon_MyCon.execute("Create Table [tblServers]([Domain Name] Text(255), [Host Name] Text(255), [Server Type] Text(15))", , adExecuteNoRecords)
                LCon_MyCon.execute("Create table [tblDomainSummaryHostsList] ([Domain Name] Text(255), [Host Name] Text(255))", , adExecuteNoRecords)
                LCon_MyCon.execute("Create Table [tblProfileComputerList] ([Profile Name] Text(150), [Profile Type] Number, [Domain Name] Text(255), [Host Name] Text(255))", , adExecuteNoRecords)

                LCon_MyCon.execute("Create Table [tblADServers]       ([Domain Name] Text(25), [Host Name] Text(65), [Server Type] Text(15))", , adExecuteNoRecords)
                MakeDefaultTables(LCon_MyCon)
                '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            Case "HardwareInfos"
                ' Counts such as Number of Processor(s) and Number of Partitions in Disk are
                ' Number columns, while memory and disk sizes are text.
                LCon_MyCon.execute("Create table [tblHardwareSummary] ([Domain Name] Text(255), [Host Name] Text(255), [Number of Processor(s)] Number, [System Model] Text(255), [System Manufacturer] Text(255), [System type] Text(55), [Total Physical Memory (MB)] Text(55), [Processor(s)] Text(255), [BIOS Version] Text(55), [Network Adapter(s)] Text(255), [IP Address] Text(60), [Disk(s)] Text(255), [Number of Partitions in Disk] Number, [Disk Capacity (GB)] Text(25) , [Boot Device] Text(255), [Windows Directory] Text(255), [System Directory] Text(255), [System Locale] Text(255))", , adExecuteNoRecords)
                ' Release Date is stored as a Date.
                LCon_MyCon.execute("Create table [tblBIOSInfo] ([Domain Name] Text(255), [Host Name] Text(255), [BIOS Name] Text(255), [Version] Text(55), [Release Date] Date)", , adExecuteNoRecords)
                LCon_MyCon.execute("Create table [tblProcessors] ([Domain Name] Text(255), [Host Name] Text(255), [Processor] Text(255), [Type] Text(50), [Description] Text(255), [Version] Text(255), [Number Of Processors] Number)", , adExecuteNoRecords)
                LCon_MyCon.execute("Create table [tblPhysicalMemory] ([Domain Name] Text(255), [Host Name] Text(255), [Memory Identifier] Text(255), [Type] Text(55), [Capacity (MB)] Text(55), [Speed] Text(55), [Memory Bank] Text(55))", , adExecuteNoRecords)
                ' Capacity, used and free space are Text(25) values in gigabytes, while the
                ' Resources tblDrive stores megabytes.
                LCon_MyCon.execute("Create table [tblDiskDrives] ([Domain Name] Text(255), [Host Name] Text(255), [Drive] Text(55), [File System] Text(100), [Capacity (GB)] Text(25), [Space Used (GB)] Text(25), [Space Free (GB)] Text(25))", , adExecuteNoRecords)
                LCon_MyCon.execute("Create Table [tblServers]([Domain Name] Text(255), [Host Name] Text(255), [Server Type] Text(15))", , adExecuteNoRecords)
                LCon_MyCon.execute("Create table [tblDomainSummaryHostsList] ([Domain Name] Text(255), [Host Name] Text(255))", , adExecuteNoRecords)
                LCon_MyCon.execute("Create Table [tblProfileComputerList] ([Profile Name] Text(150), [Profile Type] Number, [Domain Name] Text(255), [Host Name] Text(255))", , adExecuteNoRecords)

                ' In this case MakeDefaultTables runs before tblADServers is created, the reverse
                ' of the order used for NetworkConfigurations, OSInfos, EnvironmentInfos and
                ' PrinterInfos.
                MakeDefaultTables(LCon_MyCon)
                LCon_MyCon.execute("Create Table [tblADServers]       ([Domain Name] Text(25), [Host Name] Text(65), [Server Type] Text(15))", , adExecuteNoRecords)
                '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            Case "IEConfigurations"
                ' Build, version and cipher strength are stored as short text, with Location up to
                ' 255 characters.
                LCon_MyCon.execute("Create table [tblIESummary] ([Domain Name] Text(255), [Host Name] Text(255), [Build Number] Text(25), [Content Advisor] Text(15), [Location] Text(255), [Product ID] Text(100), [Version] Text(55), [Language] Text(255), [Cipher Strength] Text(25))", , adExecuteNoRecords)
                LCon_MyCon.execute("Create Table [tblServers]([Domain Name] Text(255), [Host Name] Text(255), [Server Type] Text(15))", , adExecuteNoRecords)
                LCon_MyCon.execute("Create table [tblDomainSummaryHostsList] ([Domain Name] Text(255), [Host Name] Text(255))", , adExecuteNoRecords)
                LCon_MyCon.execute("Create Table [tblProfileComputerList] ([Profile Name] Text(150), [Profile Type] Number, [Domain Name] Text(255), [Host Name] Text(255))", , adExecuteNoRecords)
                ' MakeDefaultTables runs between the shared host tables and tblADServers, as in
                ' the DisplayConfigurations and ComputerStatusInfos cases.
                MakeDefaultTables(LCon_MyCon)

                LCon_MyCon.execute("Create Table [tblADServers]       ([Domain Name] Text(25), [Host Name] Text(65), [Server Type] Text(15))", , adExecuteNoRecords)
                '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            Case "DisplayConfigurations"
                ' Resolution, DPI and refresh rate are text values rather than numbers.
                LCon_MyCon.execute("Create table [tblMonitorInfo] ([Domain Name] Text(255), [Host Name] Text(255), [Monitor Name] Text(255), [DPI Setting] Text(15), [Screen Resolution] Text(55), [Manufacturer] Text(255), [Screen Refresh Rate] Text(55) )", , adExecuteNoRecords)
                ' Driver Date is a Date column, while Memory Size (MB) is Text(10).
                LCon_MyCon.execute("Create table [tblVideoAdapterInfo] ([Domain Name] Text(255), [Host Name] Text(255), [Adapter Name] Text(255), [Video Mode] Text(255), [Color Quality] Text(15), [DAC Type] Text(255), [Driver Date] Date, [Driver Version] Text(55), [Memory Size (MB)] Text(10) )", , adExecuteNoRecords)
                LCon_MyCon.execute("Create Table [tblServers]([Domain Name] Text(255), [Host Name] Text(255), [Server Type] Text(15))", , adExecuteNoRecords)
                LCon_MyCon.execute("Create table [tblDomainSummaryHostsList] ([Domain Name] Text(255), [Host Name] Text(255))", , adExecuteNoRecords)
                LCon_MyCon.execute("Create Table [tblProfileComputerList] ([Profile Name] Text(150), [Profile Type] Number, [Domain Name] Text(255), [Host Name] Text(255))", , adExecuteNoRecords)
                MakeDefaultTables(LCon_MyCon)

                LCon_MyCon.execute("Create Table [tblADServers]       ([Domain Name] Text(25), [Host Name] Text(65), [Server Type] Text(15))", , adExecuteNoRecords)
                '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            Case "ComputerStatusInfos"
                ' Boot time, logon time, local time and record time are Date columns, while uptime
                ' and elapsed times are Text(55) strings.
                LCon_MyCon.execute("Create table [tblCurrentStatus] ([Domain Name] Text(255), [Host Name] Text(255), [Last Boot Up Time] Date, [System Uptime] Text(55), [Currently Logged on User] Text(255), [User Logged on Since] Date, [Time Elapsed Since Logon] Text(55), [Current Local Time] Date,[Status Recorded as on] Date,  [Percentage of Memory Used] Text(15), [CPU Busy (in percentage)] Text(15),[Logon Server] text(200))", , adExecuteNoRecords)
                LCon_MyCon.execute("Create Table [tblServers]([Domain Name] Text(255), [Host Name] Text(255), [Server Type] Text(15))", , adExecuteNoRecords)
                LCon_MyCon.execute("Create table [tblDomainSummaryHostsList] ([Domain Name] Text(255), [Host Name] Text(255))", , adExecuteNoRecords)
                LCon_MyCon.execute("Create Table [tblProfileComputerList] ([Profile Name] Text(150), [Profile Type] Number, [Domain Name] Text(255), [Host Name] Text(255))", , adExecuteNoRecords)
                MakeDefaultTables(LCon_MyCon)

                LCon_MyCon.execute("Create Table [tblADServers]       ([Domain Name] Text(25), [Host Name] Text(65), [Server Type] Text(15))", , adExecuteNoRecords)


            Case "Reports"
                ' Report tables use column names without spaces, such as DomainName and
                ' ServerName, unlike the [Domain Name] and [Host Name] style of most other cases.
                ' Queries must use the form that matches this file. ErrorNumber is Long.
                LCon_MyCon.execute("Create table tblDomainMaster (DomainName text(255),ServerName   text(255),ServerType text(255),OSType text(255), [ErrorNumber] long)", , adExecuteNoRecords)
                LCon_MyCon.execute("Create table tblOSDetails ( DomainName text(255),ServerName text(255), SPack text(255),BNumber text(255) )", , adExecuteNoRecords)
                ' Each report configuration row is keyed by TaskName and ReportID.
                LCon_MyCon.execute("Create table tblReportConfig (TaskName Text(255), ReportID text(50), Name text(255), Detail text(255), Detail1 text(255), [AccountName] Text(255))", , adExecuteNoRecords)
                ' GroupName is Memo so that long group lists fit, and each row is tied to a
                ' ReportID.
                LCon_MyCon.execute("Create table tblUser(DomainName text(255),ServerName text(255),GroupName memo,UserName text(255),Type text(50),Status text(100),AccountStatus text(100),Exist text(100),Profile text(100),PwdStatus text(100),Privilege Text(255), ReportID Text(50))", , adExecuteNoRecords)
                LCon_MyCon.execute("Create table tblAudit (DomainName text(255),ServerName   text(255),AuditStatus text(255))", , adExecuteNoRecords)
                LCon_MyCon.execute("Create table tblService(DomainName text(255),ServerName   text(255),TCPService  text(255),TelnetService  text(255),FTPService  text(255))", , adExecuteNoRecords)
                LCon_MyCon.execute("Create table tblAppServers(DomainName text(255),ServerName text(255),SQLServer text(255),IIS text(255),EXCH Text(255))", , adExecuteNoRecords)
                ' Same four facts as tblTrust in the Domains case, with column names written
                ' without spaces.
                LCon_MyCon.execute("Create Table [tblTrust]         ([DomainName] TEXT(255), [DomainNames] TEXT(255), [Trusted] Text(3), [Trusting] Text(3))", , adExecuteNoRecords)
                ' One status row per report from a source. ReportStatus is two characters, Folder
                ' Path is Memo, and the window handle is stored as text.
                LCon_MyCon.execute("Create Table [tblStatus] (Src Text(255), ReportName Text(255), ReportStatus Text(2), [Folder Path] Memo,[CurrentWindowHandle] text(255))", , adExecuteNoRecords)
                LCon_MyCon.execute("Create Table [tblDomains]       ([Domain Name] Text(255))", , adExecuteNoRecords)
                ' Two-column tblServers without Server Type, unlike the three-column version
                ' created in the other cases.
                LCon_MyCon.execute("Create Table [tblServers]       ([Domain Name] Text(255), [Host Name] Text(255))", , adExecuteNoRecords)

                ' Share tables use ShareName and SecShareName, matched to each other by name
                ' rather than by a key column.
                LCon_MyCon.execute("Create Table [tblShare]               (DomainName text(255),ServerName text(255), [ShareName] TEXT(255), [ShareType] Text(30), Comment Memo, Path MEMO, [MaximumUses] TEXT(15))", , adExecuteNoRecords)
                LCon_MyCon.execute("Create Table [tblShareSecurity]       (DomainName text(255),ServerName text(255), [SecShareName] TEXT(255), [UserName] TEXT(255), [Security] TEXT(255))", , adExecuteNoRecords)
                LCon_MyCon.execute("Create Table [tblLoggedOnUsers]    (DomainName text(255), ServerName text(255), UserName text(255))", , adExecuteNoRecords)
                LCon_MyCon.execute("Create Table [tblPrinter]          (DomainName Text(255),  ServerName TEXT(255),  PrinterName TEXT(255), ShareName TEXT(255), PortName TEXT(255),  DriverName TEXT(255), Comment TEXT(255))", , adExecuteNoRecords)
                LCon_MyCon.execute("Create Table [tblDrive]([DomainName] Text(255), [ServerName] TEXT(255), [Drive] TEXT(255), [Capacity] SINGLE, [UsedSpace] Text(50), [FreeSpace] Text(50))", , adExecuteNoRecords)
                ' Same content as the Resources tblScheduledTasks but with space-free column names
                ' and added DomainName and ServerName columns, with Status widened to Text(255)
                ' rather than Memo.
                LCon_MyCon.execute("Create Table [tblScheduledTasks]([DomainName] TEXT(255),[ServerName] TEXT(255),[TaskName] Text(255),[Application] Text(255),[Startin] Text(255),[Comments] Memo,[RunAs] Text(255),[Enabled] Text(3),[ScheduleDescription] Memo,[NextRunTime] Date,[LastRunTime] Date,[Status] Text(255),[LastResult] Text(100),[Creator] Text(255),[Delete If Not Scheduled Again] Text(5),[Start If Idle] Text(5),[Stop If Ceases To Idle]Text(5),[Dont Start If On Batteries]Text(5),[Stop If Going On Batteries]Text(5),[Wake Computer To Run Task]Text(5) )", , adExecuteNoRecords)

                ' Size is a Long here, while tblApplicationSummary in the Domains case stores
                ' [Size (KB)] as text.
                LCon_MyCon.execute("Create Table [tblInstalledApps]  ([DomainName] TEXT(255),[ServerName] TEXT(255), [ApplicationName] TEXT(255), [Version] TEXT(255), [Path] TEXT(255), [InstalledDate] Date,[Publisher] TEXT(100),[Read Me] TEXT(100),[Size] Long)", , adExecuteNoRecords)
                LCon_MyCon.execute("Create Table [tblPrivileges] ([DomainName] Text(255),[ServerName] Text(255), [Privilege] Text(255), [AccountName] Text(255))", , adExecuteNoRecords)
                ' The folder and file report tables come in pairs: a listing table with owner
                ' details and a matching security table. Each pair must be filled together so that
                ' security rows have folders to refer to.
                LCon_MyCon.execute("Create Table [tblUserGroups-Folders]            ([Host Name] TEXT(255), [Share Name] Text(255), [Sub-Folders] TEXT(255), [Folder Path] Text(255), [Owner] Text(255))", , adExecuteNoRecords)
                LCon_MyCon.execute("Create Table [tblUserGroups-FolderSecurity]     ([Host Name] TEXT(255), [SecShareName] Text(255),[SecFolderName] TEXT(255), [SecFolderPath] Text(255),[User Name] TEXT(255), [Security] TEXT(255), [Inherited] Text(6), [Apply To] Text(255))", , adExecuteNoRecords)
                LCon_MyCon.execute("Create Table [tblFolders-UserGroups]([Host Name] TEXT(255), [Share Name] Text(255), [Sub-Folders] TEXT(255), [Folder Path] Text(255), [Owner] Text(255))", , adExecuteNoRecords)
                LCon_MyCon.execute("Create Table [tblFolders-UserGroups-FolderSecurity]([Host Name] TEXT(255), [SecShareName] Text(255),[SecFolderName] TEXT(255), [SecFolderPath] Text(255),[User Name] TEXT(255), [Security] TEXT(255), [Inherited] Text(6), [Apply To] Text(255))", , adExecuteNoRecords)

                ' ReportID sits after Include subFolders in this version, so inserts that rely on
                ' column position differ from the schedule-side definition.
                LCon_MyCon.execute("Create Table [tblSharedFoldersList] ([TaskName] Text(255), ServerName TEXT(255),  [Folder Path] TEXT(255), [Folder Level] Integer, [Include subFolders] YesNo, ReportID Text(50),[DomainName] text(255))", , adExecuteNoRecords)
                LCon_MyCon.execute("Create Table [tblAccountsList]        ([TaskName] Text(255), ServerName TEXT(255),  [Account Name] TEXT(255), ReportID Text(50))", , adExecuteNoRecords)
                LCon_MyCon.execute("Create Table [tblFolders-Users-FolderPermissions] ([Host Name] TEXT(255), [Share Name] Text(255), [Sub-Folders] TEXT(255), [Folder Path] Text(255), [Owner] Text(255))", , adExecuteNoRecords)
                ' The explicit permission security tables add a Memo column describing whether
                ' each entry is inherited or explicit.
                LCon_MyCon.execute("Create Table [tblFolders-User-FolderPermissionsSecurity]([Host Name] TEXT(255), [SecShareName] Text(255),[SecFolderName] TEXT(255), [SecFolderPath] Text(255),[User Name] TEXT(255), [Security] TEXT(255), [Inherited] Text(6), [Apply To] Text(255),[Type(Inherited & Explicit)] memo)", , adExecuteNoRecords)
                LCon_MyCon.execute("Create Table [tblFolders-Specific-EffectivePermissions] ([Host Name] TEXT(255), [Share Name] Text(255), [Sub-Folders] TEXT(255), [Folder Path] Text(255), [Owner] Text(255))", , adExecuteNoRecords)
                ' Effective permission tables store the computed permissions in Memo and name the
                ' account column [User/Group Name] instead of [User Name].
                LCon_MyCon.execute("Create Table [tblFolders-Specific-EffectivePermissionsSecurity]([Host Name] TEXT(255), [SecShareName] Text(255),[SecFolderName] TEXT(255), [SecFolderPath] Text(255),[User/Group Name] TEXT(255), [Effective Permissions] memo, [Inherited] Text(6), [Apply To] Text(255),[Type (Inherited & Explicit)] memo)", , adExecuteNoRecords)
                LCon_MyCon.execute("Create Table [tblFiles-Specific-EffectivePermissions] ([Host Name] TEXT(255), [Share Name] Text(255), [Folder/File Name] TEXT(255),[Folder/File Type] TEXT(35), [Folder/File Path] Text(255), [Owner] Text(255))", , adExecuteNoRecords)
                LCon_MyCon.execute("Create Table [tblFiles-Specific-EffectivePermissionsSecurity]([Host Name] TEXT(255), [SecShareName] Text(255),[SecFolder/FileName] TEXT(255), [SecFolder/FilePath] Text(255),[User/Group Name] TEXT(255), [Effective Permissions] memo,[Inherited] Text(6), [Apply To] Text(255),[Type (Inherited & Explicit)] memo)", , adExecuteNoRecords)
                LCon_MyCon.execute("Create Table [tblFolders-Users-EffectivePermissions] ([Host Name] TEXT(255), [Share Name] Text(255), [Sub-Folders] TEXT(255), [Folder Path] Text(255), [Owner] Text(255))", , adExecuteNoRecords)
                LCon_MyCon.execute("Create Table [tblFolders-User-EffectivePermissionsSecurity]([Host Name] TEXT(255), [SecShareName] Text(255),[SecFolderName] TEXT(255), [SecFolderPath] Text(255),[User/Group Name] TEXT(255), [Effective Permissions] memo, [Inherited] Text(6), [Apply To] Text(255),[Type (Inherited & Explicit)] memo)", , adExecuteNoRecords)
                LCon_MyCon.execute("Create Table [tblFiles-Users-EffectivePermissions] ([Host Name] TEXT(255), [Share Name] Text(255), [Folder/File Name] TEXT(255),[Folder/File Type] TEXT(35), [Folder/File Path] Text(255), [Owner] Text(255))", , adExecuteNoRecords)
                LCon_MyCon.execute("Create Table [tblFiles-User-EffectivePermissionsSecurity]([Host Name] TEXT(255), [SecShareName] Text(255),[SecFolder/FileName] TEXT(255), [SecFolder/FilePath] Text(255),[User/Group Name] TEXT(255), [Effective Permissions] memo,[Inherited] Text(6), [Apply To] Text(255),[Type (Inherited & Explicit)] memo)", , adExecuteNoRecords)
                ' tblServers1 has the same three columns as tblADServers, with the same 25 and 65
                ' character limits.
                LCon_MyCon.execute("Create Table [tblServers1]       ([Domain Name] Text(25), [Host Name] Text(65), [Server Type] Text(15))", , adExecuteNoRecords)
                LCon_MyCon.execute("Create Table [tblFolderPermReportLevelOptions] ([TaskName] Text(255), ReportID Text(50), [Hide Identical Permissions] Text(3))", , adExecuteNoRecords)

                ' These file-level pairs mirror the folder pairs above. The listing tables keep an
                ' SNo Number per row, as tblFiles does in the Resources case.
                LCon_MyCon.execute("Create Table [tblUserGroups-Files]        ([Host Name] TEXT(255), [Share Name] Text(255), [Folder/File Name] TEXT(255), [Folder/File Type] TEXT(35), [Folder/File Path] Text(255), [Owner] Text(255), [SNo] Number)", , adExecuteNoRecords)
                LCon_MyCon.execute("Create Table [tblUserGroups-FileSecurity] ([Host Name] TEXT(255), [SecShareName] Text(255),[SecFolder/FileName] TEXT(255), [SecFolder/FilePath] Text(255), [User Name] TEXT(255), [Security] TEXT(255), [Inherited] Text(6), [Apply To] Text(255))", , adExecuteNoRecords)
                LCon_MyCon.execute("Create Table [tblFiles-UserGroups]        ([Host Name] TEXT(255), [Share Name] Text(255), [Folder/File Name] TEXT(255), [Folder/File Type] TEXT(35), [Folder/File Path] Text(255), [Owner] Text(255), [SNo] Number)", , adExecuteNoRecords)
                LCon_MyCon.execute("Create Table [tblFiles-UserGroups-FileSecurity] ([Host Name] TEXT(255), [SecShareName] Text(255),[SecFolder/FileName] TEXT(255), [SecFolder/FilePath] Text(255), [User Name] TEXT(255), [Security] TEXT(255), [Inherited] Text(6), [Apply To] Text(255))", , adExecuteNoRecords)

                ' Single-column domain list with the 25-character limit, next to the 255-character
                ' tblDomains created earlier in this case.
                LCon_MyCon.execute("Create Table [tblDomains1]       ([Domain Name] Text(25))", , adExecuteNoRecords)

                ' This version has no TaskName column, unlike the schedule-side
                ' tblReportHostInputSettings.
                LCon_MyCon.execute("Create table [tblReportHostInputSettings] ([Domain Name] Text(255), [Report Name] Text(55), [Host Input Option] Number, [Profile Name] Text(150), [Profile Type] Number)", , adExecuteNoRecords)
                LCon_MyCon.execute("Create Table [tblHostsListForObjectEnum]     ([TaskName] Text(255), [Host Name] Text(255), [Report Name] Text(50), [Enum Object Type] Text(40),[HostOption] Number,[ProfileName] text(255))", , adExecuteNoRecords)
                LCon_MyCon.execute("Create Table [tblProfileComputerList] ([Profile Name] Text(150), [Profile Type] Number, [Domain Name] Text(255), [Host Name] Text(255))", , adExecuteNoRecords)
                '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            Case "EvalSettings"
                ' Domain Name is limited to 32 characters here, while the DNS name allows 255.
                LCon_MyCon.execute("Create Table [tblEvalInfo] ([Domain Name] Text(32), [Domain DNS Name] Text(255))", , adExecuteNoRecords)
                '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            Case "Archive"
                ' Each report can name up to ten key columns, Key1 to Key10, identified by Report
                ' Name and Report Category.
                LCon_MyCon.execute("Create table [tblPrimaryKeyList] ([Report Name] Text(255),[Report Category] Text(255),[Key1] Text(255),[Key2] Text(255),[Key3] Text(255),[Key4] Text(255),[Key5] Text(255),[Key6] Text(255),[Key7] Text(255),[Key8] Text(255),[Key9] Text(255),[Key10] Text(255))", , adExecuteNoRecords)
                ' Archive dates and times are stored as Text(255), not Date, so they sort as
                ' strings.
                LCon_MyCon.execute("Create table [tblArchiveList] ([ArchiveName] Text(255),[ReportName] Text(255),[ServerReportName] Text(255),[ExportPath] Text(255),[ReportCategory] Text(255),[ArchivedDate] Text(255),[ArchivedTime] Text(255))", , adExecuteNoRecords)
                LCon_MyCon.execute("Create table [tblArchiveHistory] ([Archive Name] Text(255),[ServerReportName] Text(255),[ExportPath] Text(255),[ReportName] Text(255),[ReportCategory] Text(255),[Exported Date] text(255),[Source Name] text(255))", , adExecuteNoRecords)
                ' InsertPrimaryKeys runs after the archive tables exist and is given this open
                ' connection to write its rows.
                InsertPrimaryKeys(LCon_MyCon)
                '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        End Select
        ' Closes the creation-phase connection for every resource, including one that matched no
        ' Case.
        LCon_MyCon.Close()
        ' Reached even when individual Create Table statements failed, because the error handler
        ' skips each failing line. True here therefore means the sequence ran to the end, not that
        ' every table was created.
        CheckDb = True
        ' Exit Function keeps control from falling into ErrHandler, where Resume Next would raise
        ' an error when no error is active.
        Exit Function
ErrHandler:
        ' Resume Next continues with the statement after the failing one and clears the error.
        ' Because the handler stays active, later errors in the same call return here too.
        Resume Next
    End Function

    '################################################################################
    '# Name              : CheckDb
    '# Inputs            : AStr_Resource as String
    '# Returns           : Boolean
    '# Description       : Checks the database , Creates it If its not exist
    '################################################################################

End Class
