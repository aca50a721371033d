' Makes sure the SQL database for a program resource exists, and that the resource's group of
' tables exists, creating either one when it is missing. One function maps the resource to a
' database name and a table-name fragment, then checks whether the database exists. For the
' settings and list resources it first runs a schema transition on an existing group and can
' return early. Otherwise it creates the database if needed, opens a second connection and runs
' the block of Create Table statements chosen by the resource name. Option Strict Off lets the
' Object-typed connections call Execute and Close through late binding.
Option Strict Off
Option Explicit On

Imports SELLETOCommon
Imports SELLETOCommon.clsConstants

Partial Public Class DataHandler
    ''' <summary>
    ''' Returns True only when it leaves early in the existing-database pass. That happens when the
    ''' connection for that pass cannot be opened, or when one of the five settings resources
    ''' already has its group and its email tables have been updated. Every run that reaches the
    ''' creation phase returns False, whether tables were created, were already there, or could not
    ''' be made. For example, for "Services" on a server without the database, the existence check
    ''' gives False, the database is created, the result stays False and the Services tables are
    ''' created.
    ''' </summary>
    Public Function CheckSQLDBTables(ByVal AStr_Resource As String) As Boolean
        Dim bDBExistsProper As Boolean
        Dim sDBName As String
        ' objCon is used only for the upgrade check on an existing database, and objCon1 only for
        ' table creation. Both are typed Object, so their Execute and Close calls are resolved at
        ' run time.
        Dim objCon As Object
        Dim objCon1 As Object = Nothing
        Dim sResourceName As String = String.Empty
        bDBExistsProper = True
        objCon = Nothing

        Try
            ' A resource of "." stands for the current resource held in GStr_Resource. It is
            ' replaced first so that the database name, the fragment and both Select Case blocks
            ' see the real resource and never the dot.
            If AStr_Resource = "." Then
                AStr_Resource = GStr_Resource
            End If

            ' The database name depends only on the resource. The existence test,
            ' CreateSQLDatabase and both connection opens all use this same name.
            sDBName = SingleSQLDbName(AStr_Resource)

            ' Assigning to the function name sets the interim return value, so the early exits
            ' below return this existence result. It also picks the path: True sends the settings
            ' groups through the upgrade check, and False leads to CreateSQLDatabase.
            CheckSQLDBTables = g_ObjDBOperations.CheckSQLExistence(sDBName)

            ' The fragment goes between the shared prefix and each tbl suffix, and every table
            ' name and existence check in both phases is built from it. Two resources that map to
            ' the same fragment would therefore share one set of tables.
            sResourceName = GetTableResName(AStr_Resource)

            ' Only these nine resources get the upgrade pass. All others, such as "Reports" or
            ' "Services", go straight to the creation phase, where the marker check stops an
            ' existing group from being created again.
            Select Case AStr_Resource
                Case "Filter", "CustomView", "CustomReport", "Favorites", "Schedule", "DomainList", "ServerList", "TempScheduleInfo", "Domains"
                    ' The upgrade pass needs a database to connect to, so it is skipped when the
                    ' existence check returned False. A database that was not found gets its
                    ' tables from the creation phase instead, built directly in their current
                    ' layout.
                    If CheckSQLDBTables Then
                        ' If this connection cannot be opened, the function leaves at once and
                        ' returns the True existence result. Neither the upgrade nor the creation
                        ' phase runs on such a call.
                        If Not SELLETOCommon.mGlob.OpenDBConnectionEx(objCon, sDBName) Then Exit Function
                        ' This check uses the same GetSQLTablesName prefix as the checks in the
                        ' create path below.
                        If DoesTableExistEx(objCon, ADConnectionManager.GetSQLTablesName & sResourceName) Then
                            ''Changes for modifiying the structure of the tables
                            ''this step is to make the existing database perfect by modifying the table structure if needed
                            TransitionSchedulerSchema(sDBName, AStr_Resource)
                            ' Only five of the nine resources end the call here. "DomainList",
                            ' "ServerList", "TempScheduleInfo" and "Domains" continue after their
                            ' schema transition into the creation phase, where the same marker
                            ' check is repeated on a fresh connection.
                            Select Case AStr_Resource
                                Case "Filter", "CustomView", "CustomReport", "Favorites", "Schedule"
                                    If CheckSQLDBTables Then
                                        ' UpdateTableForEmailInfo runs on every call for an
                                        ' existing settings group and again while a new group is
                                        ' created. Both old and new groups therefore pass through
                                        ' it with an open connection and the same fragment.
                                        UpdateTableForEmailInfo(objCon, sResourceName)
                                        ' objCon is closed here before the early exit.
                                        objCon.Close()
                                        objCon = Nothing
                                        ' Leaving here returns True and skips database creation
                                        ' and the whole creation phase. For these five resources,
                                        ' the table block below runs only when the marker check on
                                        ' the first connection did not find the group.
                                        Exit Function
                                    End If
                            End Select
                        End If
                    End If
            End Select
            ' This line is reached whether or not objCon was ever opened. For a missing database,
            ' or a resource outside the upgrade list, the variable is still Nothing here. The
            ' creation phase opens its own connection, so this one is no longer needed.
            SELLETOCommon.mGlob.CloseDBConnectionEx(objCon)

            ' The database is created only when the existence check at the start found it missing;
            ' an existing database goes straight on to the table checks.
            If CheckSQLDBTables = False Then
                ' A False result from CreateSQLDatabase is not acted on here. What decides whether
                ' any tables get made is the open of objCon1 that follows.
                If g_ObjDBOperations.CreateSQLDatabase(sDBName) Then
                    bDBExistsProper = False
                End If
            End If
            ' From here on the return value is False, and no later line sets it back. A caller
            ' therefore sees False after this phase even when every table was created or was
            ' already present.
            CheckSQLDBTables = False
            'Make an entry of Default Tables here
            If (SELLETOCommon.mGlob.OpenDBConnectionEx(objCon1, sDBName)) Then
                ' Each Case creates one resource's whole group, guarded by a single check on the
                ' prefix plus fragment, so calling again for a resource whose group exists runs no
                ' Create Table. A resource that matches no Case has its connection opened and
                ' closed and gets no tables.
                Select Case AStr_Resource
                    Case "DomainList", "ServerList"
                        ' This is the same marker check used in the upgrade pass. The four list
                        ' tables are created together on a call where the marker is not found, and
                        ' none of them is created otherwise.
                        If Not DoesTableExistEx(objCon1, ADConnectionManager.GetSQLTablesName & sResourceName) Then

                            ' Table and column names sit in square brackets because the combined
                            ' names and many column names contain spaces, hyphens, slashes or
                            ' parentheses. Nearly every Execute in this function leaves the middle
                            ' argument empty and passes 128 as the third.
                            objCon1.Execute("Create Table [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblDomains]([Domain Name] nvarchar(255))", , 128S)

                            ' tblServers here and tblADServers below share the same three 255-wide
                            ' columns. The two domain tables differ: tblADDomains adds a
                            ' 100-character forest name.
                            objCon1.Execute("Create Table [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblServers]([Domain Name] nvarchar(255), [Host Name] nvarchar(255), [Server Type] nvarchar(255))", , 128S)

                            objCon1.Execute("Create Table [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblADDomains]([Domain Name] nvarchar(255),[Forest Name] nvarchar(100))", , 128S)

                            objCon1.Execute("Create Table [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblADServers]([Domain Name] nvarchar(255), [Host Name] nvarchar(255), [Server Type] nvarchar(255))", , 128S)
                        End If
                    ' These five resources share one block, and each builds the full settings set
                    ' under its own fragment. Because the upgrade pass returns early whenever
                    ' their group exists, this block only runs when the group is missing.
                    Case "Filter", "CustomView", "CustomReport", "Favorites", "Schedule"
                        If Not DoesTableExistEx(objCon1, ADConnectionManager.GetSQLTablesName & sResourceName) Then

                            ' This is the largest settings block, covering filters, custom views,
                            ' favorites, schedules, criteria, host lists, folder and account lists
                            ' and report options. In tblFilter, Sno is the only Integer column,
                            ' and Conditions is nvarchar(max), so condition text has no length cap
                            ' in the table.
                            objCon1.Execute("Create Table [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblFilter]([RLevel] nvarchar(255), [Domain Name] nvarchar(255), [Host Name] nvarchar(255), [STab] nvarchar(255), [Sno] Integer, [Conditions] nvarchar(max))", , 128S)

                            objCon1.Execute("Create Table [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblCustomView] ([RLevel] nvarchar(255), [Domain Name] nvarchar(255), [Host Name] nvarchar(255), [STab] nvarchar(255), [SFields] nvarchar(max) )", , 128S)

                            ' Favorites hold domain and host names in 25-character columns, much
                            ' narrower than the 255 used for the same column names in most other
                            ' tables. Longer names will not fit here.
                            objCon1.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblFavorites]([Domain Name] nvarchar(25), [Host Name] nvarchar(25))", , 128S)

                            ' tblSchedules is created with the same six columns in the same order
                            ' here and in the TempScheduleInfo block, so one column list fits both
                            ' tables.
                            objCon1.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblSchedules]([TaskName] nvarchar(255), [Src Name] nvarchar(255), [RLevel] nvarchar(25), [STab] nvarchar(50), [Option] nvarchar(50), [Host Input Option] Integer )", , 128S)

                            ' tblScheduleMast and tblScheduledReports, which is created at the end
                            ' of this block, share eighteen columns. The only difference is the
                            ' second column: [Src Name] nvarchar(255) here and [Report Name]
                            ' nvarchar(55) there. Export and Print are single-character columns,
                            ' and Email and Is Zip hold up to six characters.
                            objCon1.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblScheduleMast]  ([TaskName] nvarchar(255), [Src Name] nvarchar(255), [Export] nvarchar(1), [Export Path] nvarchar(255), [Export Format] nvarchar(25), [Print] nvarchar(1), [Printer] nvarchar(255), [File Name] nvarchar(255), [Report Title] nvarchar(255),[Email] nvarchar(6),[Email Format] nvarchar(6),[To Address] nvarchar(max),[From Address] nvarchar(max),[Mail Subject] nvarchar(255),[Mail Body] nvarchar(max),[SMTP Server] nvarchar(50),[Is Zip] nvarchar(6),[Display Name] nvarchar(max))", , 128S)

                            objCon1.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblScheduleMain]  ([TaskName] nvarchar(255), [TaskType] nvarchar(50))", , 128S)

                            ' tblTipSetting has only a single-character ShowTips column.
                            objCon1.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblTipSetting] ([ShowTips] nvarchar(1))", , 128S)

                            objCon1.Execute("create table [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblUsefulKeys] ([Key Name] nvarchar(255))", , 128S)

                            ' Property names and values are both capped at 50 characters in this
                            ' table.
                            objCon1.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblCustomPropertySettings]       ([Property Name] nvarchar(50), [Property Value] nvarchar(50))", , 128S)

                            ' tblCriteria1, tblCriteria2 and tbltCustomList share the TaskName and
                            ' ReportID pair that also appears in the folder and account lists
                            ' below. Rows for one report in one task can be matched across these
                            ' tables by those two columns.
                            objCon1.Execute("Create Table [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblCriteria1] ([TaskName] nvarchar(255), [ReportID] nvarchar(50), [Criteria1] nvarchar (255))", , 128S)
                            objCon1.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblCriteria2] ([TaskName] nvarchar(255), [ReportID] nvarchar(50), [Criteria2] nvarchar (255))", , 128S)
                            ' The table name tbltCustomList and the column name [Nodenvarchar]
                            ' must be used exactly as written in any query, and the
                            ' TempScheduleInfo block creates the same names.
                            objCon1.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tbltCustomList] ([TaskName] nvarchar(255), [ReportID] nvarchar(50), [Nodenvarchar] nvarchar (255), [NodeTag] nvarchar(50))", , 128S)

                            ' tblDomSummaryHostsList uses 25-character domain and host columns and
                            ' has no report name. tblDomainSummaryHostsList, created below, adds
                            ' [Report Name] and widens both names to 255.
                            objCon1.Execute("Create Table [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblDomSummaryHostsList] ([TaskName] nvarchar(255),[Domain Name] nvarchar(25), [Host Name] nvarchar(25))", , 128S)
                            ' tblDomScanOption pairs with tblDomSummaryHostsList and shares its
                            ' narrow domain column. Its Integer column is [Option Number], whereas
                            ' tblDomainScanOption names it [Scan Option].
                            objCon1.Execute("Create Table   [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblDomScanOption] ([TaskName] nvarchar(255),[Domain Name] nvarchar(25), [Option Number] Integer)", , 128S)

                            objCon1.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblDomainSummaryHostsList] ([TaskName] nvarchar(255), [Report Name] nvarchar(80),[Domain Name] nvarchar(255), [Host Name] nvarchar(255))", , 128S)
                            objCon1.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblDomainScanOption] ([TaskName] nvarchar(255), [Report Name] nvarchar(80), [Domain Name] nvarchar(255), [Scan Option] Integer)", , 128S)

                            ' tblHostsListForObjectEnum has the same six columns here, in
                            ' TempScheduleInfo and in Reports. Reports writes Int, which is the
                            ' same type as Integer in SQL Server.
                            objCon1.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblHostsListForObjectEnum]     ([TaskName] nvarchar(255), [Host Name] nvarchar(255), [Report Name] nvarchar(50), [Enum Object Type] nvarchar(40),[HostOption] Integer,[ProfileName] nvarchar(255))", , 128S)

                            ' Here and in TempScheduleInfo, tblSharedFoldersList puts ReportID
                            ' second. The Reports block puts it sixth, so an insert that lists no
                            ' column names must follow the layout of the block that created the
                            ' table.
                            objCon1.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblSharedFoldersList] ([TaskName] nvarchar(255), [ReportID] nvarchar(50), ServerName nvarchar(255),  [Folder Path] nvarchar(255), [Folder Level] Integer, [Include subFolders] bit,[DomainName] nvarchar(255))", , 128S)
                            objCon1.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblAccountsList]([TaskName] nvarchar(255), [ReportID] nvarchar(50), ServerName nvarchar(255),  [Account Name] nvarchar(255))", , 128S)
                            ' tblFolderPermReportLevelOptions stores short option values in 3- and
                            ' 6-character columns, next to the validation mail settings. The
                            ' identical definition is repeated in TempScheduleInfo and Reports.
                            objCon1.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblFolderPermReportLevelOptions] ([TaskName] nvarchar(255), [ReportID] nvarchar(50), [Hide Identical Permissions] nvarchar(3),[Include Membership] nvarchar(3),[Include SID] nvarchar(3),[CanValidate] nvarchar(6),[SkipCollection] nvarchar(6),[ValdSMTPServer] nvarchar(50),[ValdMailBody]nvarchar(max),[ValdMailSubject]nvarchar(255),[ValdFromAddress] nvarchar(max),[ValdToAddress] nvarchar(max))", , 128S)

                            ' This tblReportHostInputSettings has a TaskName column. The Reports
                            ' block creates a table with the same suffix but without it, so the
                            ' two layouts differ by that column.
                            objCon1.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblReportHostInputSettings] ([Domain Name] nvarchar(255), [TaskName] nvarchar(255), [Report Name] nvarchar(55), [Host Input Option] Integer, [Profile Name] nvarchar(150), [Profile Type] Integer)", , 128S)

                            'New Table Added to Handle Email Functionalities  - START
                            UpdateTableForEmailInfo(objCon1, sResourceName)

                            ' tblConfigSettings holds a server name and an email address. It is
                            ' created inside the marked email section, after
                            ' UpdateTableForEmailInfo has run on the same connection.
                            objCon1.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblConfigSettings] ([Server Name] nvarchar(255),[Email Address] nvarchar(255))", , 128S)

                            'New Table Added to Handle Email Functionalities  - END

                            objCon1.execute("Create Table [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblScheduledReports]  ([TaskName] nvarchar(255), [Report Name] nvarchar(55), [Export] nvarchar(1), [Export Path] nvarchar(255), [Export Format] nvarchar(25), [Print] nvarchar(1), [Printer] nvarchar(255), [File Name] nvarchar(255), [Report Title] nvarchar(255),[Email] nvarchar(6),[Email Format] nvarchar(6),[To Address] nvarchar(max),[From Address] nvarchar(max),[Mail Subject] nvarchar(255),[Mail Body] nvarchar(max),[SMTP Server] nvarchar(50),[Is Zip] nvarchar(6),[Display Name] nvarchar(max))", , 128S)
                        End If
                    ' TempScheduleInfo gets its own copy of the schedule, criteria, host-list,
                    ' folder and report-option tables under its own fragment. Each has the same
                    ' column order and types as the table of the same suffix in the settings
                    ' block, so one column list works for both.
                    Case "TempScheduleInfo"
                        If Not DoesTableExistEx(objCon1, ADConnectionManager.GetSQLTablesName & sResourceName) Then

                            objCon1.Execute("Create Table   [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblScheduledReports]  ([TaskName] nvarchar(255), [Report Name] nvarchar(55), [Export] nvarchar(1), [Export Path] nvarchar(255), [Export Format] nvarchar(25), [Print] nvarchar(1), [Printer] nvarchar(255), [File Name] nvarchar(255), [Report Title] nvarchar(255),[Email] nvarchar(6),[Email Format] nvarchar(6),[To Address] nvarchar(max),[From Address] nvarchar(max),[Mail Subject] nvarchar(255),[Mail Body] nvarchar(max),[SMTP Server] nvarchar(50),[Is Zip] nvarchar(6),[Display Name] nvarchar(max))", , 128S)

                            objCon1.Execute("Create Table   [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblSchedules]     ([TaskName] nvarchar(255), [Src Name] nvarchar(255), [RLevel] nvarchar(25), [STab] nvarchar(50), [Option] nvarchar(50), [Host Input Option] Integer)", , 128S)

                            ' Unbracketed TaskName and ReportID are the same identifiers as the
                            ' bracketed forms used elsewhere; brackets only matter for names
                            ' containing spaces or symbols.
                            objCon1.Execute("Create Table   [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblCriteria1] (TaskName nvarchar(255), ReportID nvarchar(50), [Criteria1] nvarchar (255))", , 128S)
                            objCon1.Execute("Create Table   [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblCriteria2] (TaskName nvarchar(255), ReportID nvarchar(50), [Criteria2] nvarchar (255))", , 128S)
                            objCon1.Execute("Create Table   [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tbltCustomList] (TaskName nvarchar(255), ReportID nvarchar(50), [Nodenvarchar] nvarchar (255), [NodeTag] nvarchar(50))", , 128S)

                            objCon1.Execute("Create Table   [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblDomainSummaryHostsList] ([TaskName] nvarchar(255), [Report Name] nvarchar(80), [Domain Name] nvarchar(255), [Host Name] nvarchar(255))", , 128S)
                            objCon1.Execute("Create Table   [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblDomainScanOption] ([TaskName] nvarchar(255), [Report Name] nvarchar(80), [Domain Name] nvarchar(255), [Scan Option] Integer)", , 128S)
                            objCon1.Execute("Create Table   [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblHostsListForObjectEnum]     ([TaskName] nvarchar(255), [Host Name] nvarchar(255), [Report Name] nvarchar(50), [Enum Object Type] nvarchar(40),[HostOption] Integer,[ProfileName] nvarchar(255))", , 128S)

                            ' Apart from the bracketing of ReportID, this matches the settings
                            ' block's tblSharedFoldersList column for column, including ReportID
                            ' in second place.
                            objCon1.Execute("Create Table   [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblSharedFoldersList] ([TaskName] nvarchar(255), ReportID nvarchar(50), ServerName nvarchar(255),  [Folder Path] nvarchar(255), [Folder Level] Integer, [Include subFolders] bit,[DomainName] nvarchar(255))", , 128S)
                            objCon1.Execute("Create Table   [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblAccountsList]        ([TaskName] nvarchar(255), ReportID nvarchar(50), ServerName nvarchar(255),  [Account Name] nvarchar(255))", , 128S)
                            objCon1.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblFolderPermReportLevelOptions] ([TaskName] nvarchar(255), ReportID nvarchar(50), [Hide Identical Permissions] nvarchar(3),[Include Membership] nvarchar(3),[Include SID] nvarchar(3),[CanValidate] nvarchar(6),[SkipCollection] nvarchar(6),[ValdSMTPServer] nvarchar(50),[ValdMailBody]nvarchar(max),[ValdMailSubject]nvarchar(255),[ValdFromAddress] nvarchar(max),[ValdToAddress] nvarchar(max))", , 128S)

                            'New Table Added to Handle Host input screen Functionalities  - START
                            objCon1.Execute("Create Table   [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblReportHostInputSettings] ([Domain Name] nvarchar(255), [TaskName] nvarchar(255), [Report Name] nvarchar(55), [Host Input Option] Integer, [Profile Name] nvarchar(150), [Profile Type] Integer)", , 128S)
                            'New Table Added to Handle Host input screen Functionalities  - END
                        End If
                    ' The Domains group calls MakeDefaultSQLTablesWithRes first and then adds its
                    ' own tables. Where that call sits relative to the Create Table statements
                    ' varies from block to block.
                    Case "Domains"
                        If Not DoesTableExistEx(objCon1, ADConnectionManager.GetSQLTablesName & sResourceName) Then
                            MakeDefaultSQLTablesWithRes(objCon1, sDBName, sResourceName)
                            ' The domain-level tables here carry [Domain Name] alongside [Host
                            ' Name]. The "Resources" block's tblDisk, tblDiskSecurity and tblOther
                            ' key their rows by host only.
                            objCon1.Execute("Create Table   [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblDomainSummary] ([Domain Name] nvarchar(255), [Host Name] nvarchar(255), [Attribute] nvarchar(255))", , 128S)
                            objCon1.Execute("Create Table   [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblDomainSummaryHostsList] ([Domain Name] nvarchar(255), [Host Name] nvarchar(255))", , 128S)
                            ' In this group, tblServers and tblADServers use 25, 65 and 15
                            ' characters for domain, host and server type. That is narrower than
                            ' the 255-wide tblServers of the list block, so each group's own
                            ' limits apply when writing to it.
                            objCon1.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblServers]([Domain Name] nvarchar(25), [Host Name] nvarchar(65), [Server Type] nvarchar(15))", , 128S)
                            ' tblDisk keeps the usage counts as nvarchar(15) text rather than
                            ' numbers, and it ends with an [IP Address] column that the
                            ' "Resources" version lacks.
                            objCon1.Execute("Create Table   [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblDisk]([Domain Name] nvarchar(255),[Host Name] nvarchar(255), [Share Name] nvarchar(255), [Share Type] nvarchar(30), Comment nvarchar(max), Provider nvarchar(255), Path nvarchar(max), [Current Uses] nvarchar(15), [Maximum Uses] nvarchar(15),[IP Address] nvarchar(255))", , 128S)
                            objCon1.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblDiskSecurity]([Domain Name] nvarchar(255),[Server Name] nvarchar(255), [SecShareName] nvarchar(255), [User Name] nvarchar(255), [Security] nvarchar(255))", , 128S)
                            objCon1.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblOther]([Domain Name] nvarchar(255),[Host Name] nvarchar(255), [Resource Name] nvarchar(255), [Source Type] nvarchar(100), [Maximum Uses] nvarchar(100), Path nvarchar(max))", , 128S)
                            objCon1.Execute("Create Table   [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblProfileComputerList] ([Profile Name] nvarchar(150), [Profile Type] Integer, [Domain Name] nvarchar(255), [Host Name] nvarchar(255))", , 128S)
                            ' [Size (KB)] is the only numeric column in tblApplicationSummary.
                            ' [Installed Date] is nvarchar(50), so sorting on it orders strings,
                            ' not dates.
                            objCon1.Execute("Create table [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblApplicationSummary] ([Domain Name] nvarchar(255), [Host Name] nvarchar(255), [Application Name] nvarchar(255), [Version] nvarchar(255), [Path] nvarchar(max), [Installed Date] nvarchar(50),[Publisher] nvarchar(100),[Readme] nvarchar(100),[Size (KB)] Integer,[IP Address] nvarchar(255))", , 128S)
                            ' tblTrust records each relationship as two 3-character text values,
                            ' one for trusted and one for trusting.
                            objCon1.Execute("Create Table [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblTrust]         ([Domain Name] nvarchar(255), [Domain Names] nvarchar(255), [Trusted] nvarchar(3), [Trusting] nvarchar(3))", , 128S)
                            objCon1.execute("Create Table [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblADServers]       ([Domain Name] nvarchar(25), [Host Name] nvarchar(65), [Server Type] nvarchar(15))", , 128S)
                        End If
                    ' Two resource names share this block, so each call builds the same set of
                    ' tables under the fragment GetTableResName gives that name.
                    Case "Resources", "Shares and Resources"
                        If Not DoesTableExistEx(objCon1, ADConnectionManager.GetSQLTablesName & sResourceName) Then
                            MakeDefaultSQLTablesWithRes(objCon1, sDBName, sResourceName)
                            objCon1.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblDisk]               ([Host Name] nvarchar(255), [Share Name] nvarchar(255), [Share Type] nvarchar(30), Comment nvarchar(max), Provider nvarchar(255), Path nvarchar(max), [Current Uses] nvarchar(15), [Maximum Uses] nvarchar(15))", , 128S)
                            objCon1.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblDiskSecurity]       ([Host Name] nvarchar(255), [SecShareName] nvarchar(255), [User Name] nvarchar(255), [Security] nvarchar(255))", , 128S)
                            objCon1.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblOther]              ([Host Name] nvarchar(255), [Resource Name] nvarchar(255), [Source Type] nvarchar(100), [Maximum Uses] nvarchar(100), Path nvarchar(max))", , 128S)
                            objCon1.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblPrinter]            ([Host Name] nvarchar(255), [Printer Name] nvarchar(255), [Port Name] nvarchar(255), [Driver Name] nvarchar(255), Comment nvarchar(255), [Share Name] nvarchar(255), Location nvarchar(max))", , 128S)
                            ' tblCurrent and tblOpenFiles keep Opens, Time, Idle Time and Locks as
                            ' bigint, while the Read, Write and Create columns are 3-character
                            ' text.
                            objCon1.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblCurrent]            ([Host Name] nvarchar(255), [Client] nvarchar(25), [User] nvarchar(255), [Opens] bigint, [Time] bigint, [Idle Time] bigint)", , 128S)
                            objCon1.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblOpenFiles]          ([Host Name] nvarchar(255), [Open File] nvarchar(255), [Accessed By] nvarchar(255), [Locks] bigint, [Read] nvarchar(3), [Write] nvarchar(3), [Create] nvarchar(3))", , 128S)
                            objCon1.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblShares]             ([Host Name] nvarchar(255), [Shares Name] nvarchar(255), [Shares Path] nvarchar(255))", , 128S)
                            objCon1.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblFolders]            ([Host Name] nvarchar(255), [Share Name] nvarchar(255), [Sub-Folders] nvarchar(255), [Folder Path] nvarchar(255), [Owner] nvarchar(255))", , 128S)
                            objCon1.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblFolderSecurity]     ([Host Name] nvarchar(255), [SecShareName] nvarchar(255),[SecFolderName] nvarchar(255), [SecFolderPath] nvarchar(255),[User Name] nvarchar(255), [Security] nvarchar(255), [Inherited] nvarchar(6), [Apply To] nvarchar(255))", , 128S)
                            ' [SNo] here is nvarchar(10), whereas the Reports block's
                            ' tblUserGroups-Files and tblFiles-UserGroups use Int for the same
                            ' column name.
                            objCon1.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblFiles]        ([Host Name] nvarchar(255), [Share Name] nvarchar(255), [Folder/File Name] nvarchar(255), [Folder/File Type] nvarchar(35), [Folder/File Path] nvarchar(255), [Owner] nvarchar(255), [SNo] nvarchar(10) )", , 128S)
                            objCon1.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblFileSecurity] ([Host Name] nvarchar(255), [SecShareName] nvarchar(255),[SecFolder/FileName] nvarchar(255), [SecFolder/FilePath] nvarchar(255), [User Name] nvarchar(255), [Security] nvarchar(255), [Inherited] nvarchar(6), [Apply To] nvarchar(255))", , 128S)
                            objCon1.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblProfileComputerList] ([Profile Name] nvarchar(150), [Profile Type] Integer, [Domain Name] nvarchar(255), [Host Name] nvarchar(255))", , 128S)
                        End If
                    ' EvalSettings creates only tblEvalInfo, with [Domain Name] capped at 32
                    ' characters, and makes no default tables.
                    Case "EvalSettings"
                        If Not DoesTableExistEx(objCon1, ADConnectionManager.GetSQLTablesName & sResourceName) Then
                            objCon1.Execute("Create Table   [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblEvalInfo] ([Domain Name] nvarchar(32), [Domain DNS Name] nvarchar(255))", , 128S)
                        End If
                    ' For Enumerator, the default tables are made after its own three tables, the
                    ' reverse of the Domains order.
                    Case "Enumerator"
                        If Not DoesTableExistEx(objCon1, ADConnectionManager.GetSQLTablesName & sResourceName) Then

                            ' tblAllAccounts and tblDCAllAccounts share their columns, except that
                            ' the DC table's [Account Name] is nvarchar(max) instead of 255.
                            objCon1.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblAllAccounts] ([DomainName] nvarchar(255),[ServerName] nvarchar(255), [Account Name] nvarchar(255), [Account Type] nvarchar(25),[Account SID] nvarchar(255))", , 128S)
                            objCon1.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblDCAllAccounts] ([DomainName] nvarchar(255),[ServerName] nvarchar(255), [Account Name] nvarchar(max), [Account Type] nvarchar(25),[Account SID] nvarchar(255))", , 128S)
                            objCon1.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblShares]      ([DomainName] nvarchar(255), [ServerName] nvarchar(255), [Share Name] nvarchar(255), [Share Path] nvarchar(255))", , 128S)

                            MakeDefaultSQLTablesWithRes(objCon1, sDBName, sResourceName)
                        End If

                        ' This second check runs whether or not the group was just created, so an
                        ' existing Enumerator group that lacks tblDCAllAccounts gets it added. It
                        ' checks the full table name with DoesTableExistOtherThanDefault rather
                        ' than the group marker.
                        If Not DoesTableExistOtherThanDefault(objCon1, ADConnectionManager.GetSQLTablesName & sResourceName & "tblDCAllAccounts") Then
                            ' The definition matches the one in the block above exactly, so a
                            ' table added here has the same layout as one created with the group.
                            objCon1.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblDCAllAccounts] ([DomainName] nvarchar(255),[ServerName] nvarchar(255), [Account Name] nvarchar(max), [Account Type] nvarchar(25),[Account SID] nvarchar(255))", , 128S)

                        End If
                    ' Reports builds domain and OS tables, report configuration and status,
                    ' shares, printers, and several pairs of folder or file tables. In each pair,
                    ' an object table (host, share, path, owner) is followed by a Security table
                    ' holding user and permission columns.
                    Case "Reports"
                        If Not DoesTableExistEx(objCon1, ADConnectionManager.GetSQLTablesName & sResourceName) Then
                            ' [ErrorNumber] is bigint and is the only numeric column in
                            ' tblDomainMaster; the other columns are text.
                            objCon1.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblDomainMaster] (DomainName nvarchar(255),ServerName   nvarchar(255),ServerType nvarchar(255),OSType nvarchar(255), [ErrorNumber] bigint)", , 128S)
                            objCon1.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblOSDetails] ( DomainName nvarchar(255),ServerName nvarchar(255), SPack nvarchar(255),BNumber nvarchar(255) )", , 128S)
                            ' tblReportConfig rows are keyed by TaskName and ReportID, like the
                            ' criteria tables in the settings group, with generic Name, Detail and
                            ' Detail1 columns beside an account name.
                            objCon1.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblReportConfig] (TaskName nvarchar(255), ReportID nvarchar(50), Name nvarchar(255), Detail nvarchar(255), Detail1 nvarchar(255), [AccountName] nvarchar(255))", , 128S)
                            ' tblStatus stores ReportStatus in two characters, and keeps the
                            ' window handle and report date as text of 255 and 100 characters.
                            objCon1.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblStatus] (Src nvarchar(255), ReportName nvarchar(255), ReportStatus nvarchar(2), [Folder Path] nvarchar(max),[CurrentWindowHandle] nvarchar(255),[ReportDate] nvarchar(100))", , 128S)
                            objCon1.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblDomains]       ([Domain Name] nvarchar(255))", , 128S)
                            objCon1.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblServers]       ([Domain Name] nvarchar(255), [Host Name] nvarchar(255))", , 128S)
                            objCon1.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblShare]               (DomainName nvarchar(255),ServerName nvarchar(255), [ShareName] nvarchar(255), [ShareType] nvarchar(30), Comment nvarchar(max), Path nvarchar(max), [MaximumUses] nvarchar(15))", , 128S)
                            objCon1.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblShareSecurity]       (DomainName nvarchar(255),ServerName nvarchar(255), [SecShareName] nvarchar(255), [UserName] nvarchar(255), [Security] nvarchar(255))", , 128S)
                            objCon1.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblPrinter]          (DomainName nvarchar(255),  ServerName nvarchar(255),  PrinterName nvarchar(255), ShareName nvarchar(255), PortName nvarchar(255),  DriverName nvarchar(255), Comment nvarchar(255))", , 128S)
                            ' Names with hyphens, such as tblUserGroups-Folders, work as table
                            ' names only because they are enclosed in square brackets.
                            objCon1.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblUserGroups-Folders]            ([Host Name] nvarchar(255), [Share Name] nvarchar(255), [Sub-Folders] nvarchar(255), [Folder Path] nvarchar(255), [Owner] nvarchar(255))", , 128S)
                            ' The UserGroups security tables take the eight columns of the
                            ' "Resources" block's tblFolderSecurity and add access type, SID,
                            ' account type and an nvarchar(max) membership column.
                            objCon1.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblUserGroups-FolderSecurity]     ([Host Name] nvarchar(255), [SecShareName] nvarchar(255),[SecFolderName] nvarchar(255), [SecFolderPath] nvarchar(255),[User Name] nvarchar(255), [Security] nvarchar(255), [Inherited] nvarchar(6), [Apply To] nvarchar(255),[Access Type] nvarchar(255),[SID] nvarchar(255),[Account Type] nvarchar(255),[Member of] nvarchar(max))", , 128S)

                            objCon1.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblFolders-UserGroups]([Host Name] nvarchar(255), [Share Name] nvarchar(255), [Sub-Folders] nvarchar(255), [Folder Path] nvarchar(255), [Owner] nvarchar(255))", , 128S)
                            objCon1.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblFolders-UserGroups-FolderSecurity]([Host Name] nvarchar(255), [SecShareName] nvarchar(255),[SecFolderName] nvarchar(255), [SecFolderPath] nvarchar(255),[User Name] nvarchar(255), [Security] nvarchar(255), [Inherited] nvarchar(6), [Apply To] nvarchar(255),[Access Type] nvarchar(255),[SID] nvarchar(255),[Account Type] nvarchar(255),[Member of] nvarchar(max))", , 128S)
                            objCon1.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblSharedFoldersList] ([TaskName] nvarchar(255), ServerName nvarchar(255),  [Folder Path] nvarchar(255), [Folder Level] int, [Include subFolders] bit, ReportID nvarchar(50),[DomainName] nvarchar(255))", , 128S)
                            objCon1.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblAccountsList]        ([TaskName] nvarchar(255), ServerName nvarchar(255),  [Account Name] nvarchar(255), ReportID nvarchar(50))", , 128S)
                            ' The object table is named with "Users" but its Security partner on
                            ' the next line uses "User". Queries must use each spelling exactly.
                            objCon1.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblFolders-Users-FolderPermissions] ([Host Name] nvarchar(255), [Share Name] nvarchar(255), [Sub-Folders] nvarchar(255), [Folder Path] nvarchar(255), [Owner] nvarchar(255))", , 128S)
                            ' This table's last column is [Type(Inherited & Explicit)] with no
                            ' space before the parenthesis. The effective-permission tables below
                            ' spell it [Type (Inherited & Explicit)] with a space.
                            objCon1.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblFolders-User-FolderPermissionsSecurity]([Host Name] nvarchar(255), [SecShareName] nvarchar(255),[SecFolderName] nvarchar(255), [SecFolderPath] nvarchar(255),[User Name] nvarchar(255), [Security] nvarchar(255), [Inherited] nvarchar(6), [Apply To] nvarchar(255),[Type(Inherited & Explicit)] nvarchar(max))", , 128S)

                            objCon1.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblFolders-Specific-EffectivePermissions] ([Host Name] nvarchar(255), [Share Name] nvarchar(255), [Sub-Folders] nvarchar(255), [Folder Path] nvarchar(255), [Owner] nvarchar(255))", , 128S)
                            ' Effective-permission tables replace [User Name] and [Security] with
                            ' [User/Group Name] and an nvarchar(max) [Effective Permissions].
                            objCon1.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblFolders-Specific-EffectivePermissionsSecurity]([Host Name] nvarchar(255), [SecShareName] nvarchar(255),[SecFolderName] nvarchar(255), [SecFolderPath] nvarchar(255),[User/Group Name] nvarchar(255), [Effective Permissions] nvarchar(max), [Inherited] nvarchar(6), [Apply To] nvarchar(255),[Type (Inherited & Explicit)] nvarchar(max))", , 128S)

                            objCon1.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblFiles-Specific-EffectivePermissions] ([Host Name] nvarchar(255), [Share Name] nvarchar(255), [Folder/File Name] nvarchar(255),[Folder/File Type] nvarchar(35), [Folder/File Path] nvarchar(255), [Owner] nvarchar(255))", , 128S)
                            objCon1.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblFiles-Specific-EffectivePermissionsSecurity]([Host Name] nvarchar(255), [SecShareName] nvarchar(255),[SecFolder/FileName] nvarchar(255), [SecFolder/FilePath] nvarchar(255),[User/Group Name] nvarchar(255), [Effective Permissions] nvarchar(max),[Inherited] nvarchar(6), [Apply To] nvarchar(255),[Type (Inherited & Explicit)] nvarchar(max))", , 128S)

                            objCon1.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblFolders-Users-EffectivePermissions] ([Host Name] nvarchar(255), [Share Name] nvarchar(255), [Sub-Folders] nvarchar(255), [Folder Path] nvarchar(255), [Owner] nvarchar(255))", , 128S)
                            objCon1.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblFolders-User-EffectivePermissionsSecurity]([Host Name] nvarchar(255), [SecShareName] nvarchar(255),[SecFolderName] nvarchar(255), [SecFolderPath] nvarchar(255),[User/Group Name] nvarchar(255), [Effective Permissions] nvarchar(max), [Inherited] nvarchar(6), [Apply To] nvarchar(255),[Type (Inherited & Explicit)] nvarchar(max))", , 128S)
                            objCon1.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblFiles-Users-EffectivePermissions] ([Host Name] nvarchar(255), [Share Name] nvarchar(255), [Folder/File Name] nvarchar(255),[Folder/File Type] nvarchar(35), [Folder/File Path] nvarchar(255), [Owner] nvarchar(255))", , 128S)
                            objCon1.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblFiles-User-EffectivePermissionsSecurity]([Host Name] nvarchar(255), [SecShareName] nvarchar(255),[SecFolder/FileName] nvarchar(255), [SecFolder/FilePath] nvarchar(255),[User/Group Name] nvarchar(255), [Effective Permissions] nvarchar(max),[Inherited] nvarchar(6), [Apply To] nvarchar(255),[Type (Inherited & Explicit)] nvarchar(max))", , 128S)

                            ' tblServers1 and tblDomains1 sit alongside tblServers and tblDomains
                            ' in the same group, but with the narrower widths of 25, 65 and 15
                            ' characters for servers and 25 for domains.
                            objCon1.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblServers1]       ([Domain Name] nvarchar(25), [Host Name] nvarchar(65), [Server Type] nvarchar(15))", , 128S)
                            objCon1.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblFolderPermReportLevelOptions] ([TaskName] nvarchar(255), ReportID nvarchar(50), [Hide Identical Permissions] nvarchar(3),[Include Membership] nvarchar(3),[Include SID] nvarchar(3),[CanValidate] nvarchar(6),[SkipCollection] nvarchar(6),[ValdSMTPServer] nvarchar(50),[ValdMailBody]nvarchar(max),[ValdMailSubject]nvarchar(255),[ValdFromAddress] nvarchar(max),[ValdToAddress] nvarchar(max))", , 128S)

                            objCon1.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblUserGroups-Files]        ([Host Name] nvarchar(255), [Share Name] nvarchar(255), [Folder/File Name] nvarchar(255), [Folder/File Type] nvarchar(35), [Folder/File Path] nvarchar(255), [Owner] nvarchar(255), [SNo] Int)", , 128S)
                            objCon1.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblUserGroups-FileSecurity] ([Host Name] nvarchar(255), [SecShareName] nvarchar(255),[SecFolder/FileName] nvarchar(255), [SecFolder/FilePath] nvarchar(255), [User Name] nvarchar(255), [Security] nvarchar(255), [Inherited] nvarchar(6), [Apply To] nvarchar(255),[Access Type] nvarchar(255),[SID] nvarchar(255),[Account Type] nvarchar(255),[Member of] nvarchar(max))", , 128S)
                            objCon1.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblFiles-UserGroups]        ([Host Name] nvarchar(255), [Share Name] nvarchar(255), [Folder/File Name] nvarchar(255), [Folder/File Type] nvarchar(35), [Folder/File Path] nvarchar(255), [Owner] nvarchar(255), [SNo] Int)", , 128S)
                            objCon1.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblFiles-UserGroups-FileSecurity] ([Host Name] nvarchar(255), [SecShareName] nvarchar(255),[SecFolder/FileName] nvarchar(255), [SecFolder/FilePath] nvarchar(255), [User Name] nvarchar(255), [Security] nvarchar(255), [Inherited] nvarchar(6), [Apply To] nvarchar(255),[Access Type] nvarchar(255),[SID] nvarchar(255),[Account Type] nvarchar(255),[Member of] nvarchar(max))", , 128S)

                            objCon1.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblDomains1]       ([Domain Name] nvarchar(25))", , 128S)

                            ' This tblReportHostInputSettings has no TaskName column, unlike the
                            ' versions in the settings and TempScheduleInfo groups.
                            objCon1.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblReportHostInputSettings] ([Domain Name] nvarchar(255), [Report Name] nvarchar(55), [Host Input Option] int, [Profile Name] nvarchar(150), [Profile Type] Int)", , 128S)
                            objCon1.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblHostsListForObjectEnum]     ([TaskName] nvarchar(255), [Host Name] nvarchar(255), [Report Name] nvarchar(50), [Enum Object Type] nvarchar(40),[HostOption] Int,[ProfileName] nvarchar(255))", , 128S)
                            objCon1.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblProfileComputerList] ([Profile Name] nvarchar(150), [Profile Type] Int, [Domain Name] nvarchar(255), [Host Name] nvarchar(255))", , 128S)

                            ' tblGroupMembers pairs each group name and SID with a member name,
                            ' SID and type, plus a sub-group members column, all 255-character
                            ' text.
                            objCon1.Execute("Create Table [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblGroupMembers] ([Domain Name] nvarchar(255), [Host Name] nvarchar(255), [Group Name] nvarchar(255), [Group SID] nvarchar(255), [Members] nvarchar(255), [Member SID] nvarchar(255), [Member Type] nvarchar(255), [Sub-group members] nvarchar(255))")
                        End If
                    ' Each inventory block from here through ComputerStatusInfos adds tblServers,
                    ' tblDomainSummaryHostsList, tblProfileComputerList and tblADServers to its
                    ' data tables and calls MakeDefaultSQLTablesWithRes.
                    Case "NetworkConfigurations"
                        If Not DoesTableExistEx(objCon1, ADConnectionManager.GetSQLTablesName & sResourceName) Then
                            ' The DHCP lease columns are DateTime, so values written to them must
                            ' convert to SQL dates, unlike the text date columns in many other
                            ' tables.
                            objCon1.execute("Create table [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblIPConfiguration] ([Domain Name] nvarchar(255), [Host Name] nvarchar(255), [Network Adapter Name] nvarchar(255), [IP Address] nvarchar(60), [Subnet Mask] nvarchar(60), [DHCP Enabled] nvarchar(6), [Default Gateway] nvarchar(60), [DHCP Server] nvarchar(60), [DNS Domain] nvarchar(255), [DNS Servers] nvarchar(60), [DHCP Lease Obtained] DateTime, [DHCP Lease Expires] DateTime)", , 128S)
                            objCon1.execute("Create table [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblLoginProfiles] ([Domain Name] nvarchar(255), [Host Name] nvarchar(255), [Account Name] nvarchar(255), [Last Logon to Computer] DateTime)", , 128S)
                            objCon1.execute("Create table [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblNetworkAdapter] ([Domain Name] nvarchar(255), [Host Name] nvarchar(255), [Adapter Name] nvarchar(255), [Adapter Type] nvarchar(255), [Adapter ID] nvarchar(255), [Description] nvarchar(255), [Physical Address] nvarchar(60))", , 128S)
                            objCon1.execute("Create table [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblNetworkProtocols] ([Domain Name] nvarchar(255), [Host Name] nvarchar(255), [Protocol Name] nvarchar(255), [Description] nvarchar(255), [Installed Date] DateTime)", , 128S)

                            ' In these blocks tblServers is 255 wide for domain and host, but
                            ' tblADServers keeps 25 and 65. A host name copied from one to the
                            ' other can be longer than the target column allows.
                            objCon1.execute("Create Table [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblServers] ([Domain Name] nvarchar(255), [Host Name] nvarchar(255), [Server Type] nvarchar(15))", , 128S)
                            objCon1.execute("Create table [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblDomainSummaryHostsList] ([Domain Name] nvarchar(255), [Host Name] nvarchar(255))", , 128S)
                            objCon1.execute("Create Table [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblProfileComputerList] ([Profile Name] nvarchar(150), [Profile Type] integer, [Domain Name] nvarchar(255), [Host Name] nvarchar(255))", , 128S)
                            objCon1.execute("Create Table [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblADServers]       ([Domain Name] nvarchar(25), [Host Name] nvarchar(65), [Server Type] nvarchar(15))", , 128S)
                            ' MakeDefaultSQLTablesWithRes receives the same connection, database
                            ' name and fragment as the statements around it.
                            MakeDefaultSQLTablesWithRes(objCon1, sDBName, sResourceName)
                        End If
                    Case "OSInfos"
                        If Not DoesTableExistEx(objCon1, ADConnectionManager.GetSQLTablesName & sResourceName) Then
                            ' [Installed Date] is DateTime in this table, while tblHotFixes in the
                            ' same block stores its [Installed Date] as 15-character text.
                            objCon1.execute("Create table [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblOperatingSystemConfiguration] ([Domain Name] nvarchar(255), [Host Name] nvarchar(255), [Operating System] nvarchar(100), [Version] nvarchar(55), [Build Type] nvarchar(100), [Service Pack] nvarchar(55), [Total Virtual Memory (MB)] nvarchar(35), [Installed Date] DateTime, [Time Zone] nvarchar(255), [Page File Location(s)] nvarchar(255), [Product ID] nvarchar(255))", , 128S)
                            objCon1.execute("Create table [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblHotFixes] ([Domain Name] nvarchar(255), [Host Name] nvarchar(255), [Hot Fix] nvarchar(255), [Description] nvarchar(255), [Installed By] nvarchar(100), [Installed Date] nvarchar(15),[Fix Comments] nvarchar(255),[Service Pack] nvarchar(55))", , 128S)
                            objCon1.execute("Create Table [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblServers]([Domain Name] nvarchar(255), [Host Name] nvarchar(255), [Server Type] nvarchar(15))", , 128S)
                            objCon1.execute("Create table [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblDomainSummaryHostsList] ([Domain Name] nvarchar(255), [Host Name] nvarchar(255))", , 128S)
                            objCon1.execute("Create Table [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblProfileComputerList] ([Profile Name] nvarchar(150), [Profile Type] integer, [Domain Name] nvarchar(255), [Host Name] nvarchar(255))", , 128S)
                            objCon1.execute("Create Table [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblADServers]       ([Domain Name] nvarchar(25), [Host Name] nvarchar(65), [Server Type] nvarchar(15))", , 128S)
                            MakeDefaultSQLTablesWithRes(objCon1, sDBName, sResourceName)
                        End If
                    Case "EnvironmentInfos"
                        If Not DoesTableExistEx(objCon1, ADConnectionManager.GetSQLTablesName & sResourceName) Then
                            objCon1.execute("Create Table [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblServers]([Domain Name] nvarchar(255), [Host Name] nvarchar(255), [Server Type] nvarchar(15))", , 128S)
                            objCon1.execute("Create table [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblDomainSummaryHostsList] ([Domain Name] nvarchar(255), [Host Name] nvarchar(255))", , 128S)
                            objCon1.execute("Create Table [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblProfileComputerList] ([Profile Name] nvarchar(150), [Profile Type] integer, [Domain Name] nvarchar(255), [Host Name] nvarchar(255))", , 128S)
                            ' tblEnvironmentInfo gives each environment value its own column, and
                            ' most of the path-like columns are nvarchar(max).
                            objCon1.Execute("Create Table [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblEnvironmentInfo]([Domain Name] nvarchar(255), [Host Name] nvarchar(255),[OS] nvarchar(50),[Path Extension] nvarchar(max),[Temp(System)] nvarchar(max),[Tmp(System)] nvarchar(max),[Default User Domain] nvarchar(100),[User DNS Domain] nvarchar(100),[Common Program Files] nvarchar(max),[Program Files] nvarchar(max),[System Root] nvarchar(55),[System Drive] nvarchar(50),[All Users APP Data] nvarchar(max),[Computer Name] nvarchar(200),[Path] nvarchar(max),[All User Profile] nvarchar(max),[Command Prompt Location] nvarchar(max))", , 128S)
                            objCon1.execute("Create Table [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblADServers]       ([Domain Name] nvarchar(25), [Host Name] nvarchar(65), [Server Type] nvarchar(15))", , 128S)
                            MakeDefaultSQLTablesWithRes(objCon1, sDBName, sResourceName)
                        End If
                    Case "PrinterInfos"
                        If Not DoesTableExistEx(objCon1, ADConnectionManager.GetSQLTablesName & sResourceName) Then
                            ' tblPrinters keys its rows by domain and host name. The "Resources"
                            ' tblPrinter uses host only, and the "Reports" tblPrinter uses
                            ' DomainName and ServerName.
                            objCon1.execute("Create table [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblPrinters] ([Domain Name] nvarchar(255), [Host Name] nvarchar(255), [Printer Name] nvarchar(255), [Description] nvarchar(255), [Location] nvarchar(255), [Share Name] nvarchar(255), [Port Name] nvarchar(255), [Driver Name] nvarchar(255))", , 128S)
                            objCon1.execute("Create Table [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblServers]([Domain Name] nvarchar(255), [Host Name] nvarchar(255), [Server Type] nvarchar(15))", , 128S)
                            objCon1.execute("Create table [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblDomainSummaryHostsList] ([Domain Name] nvarchar(255), [Host Name] nvarchar(255))", , 128S)
                            objCon1.execute("Create Table [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblProfileComputerList] ([Profile Name] nvarchar(150), [Profile Type] Integer, [Domain Name] nvarchar(255), [Host Name] nvarchar(255))", , 128S)
                            objCon1.execute("Create Table [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblADServers]       ([Domain Name] nvarchar(25), [Host Name] nvarchar(65), [Server Type] nvarchar(15))", , 128S)
                            MakeDefaultSQLTablesWithRes(objCon1, sDBName, sResourceName)
                        End If
                    Case "HardwareInfos"
                        If Not DoesTableExistEx(objCon1, ADConnectionManager.GetSQLTablesName & sResourceName) Then
                            ' tblHardwareSummary counts processors and partitions as Integer but
                            ' keeps memory and disk capacity as text. The identical definition is
                            ' reused in the "Inventory Summary" block.
                            objCon1.execute("Create table [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblHardwareSummary] ([Domain Name] nvarchar(255), [Host Name] nvarchar(255), [Number of Processor(s)] Integer, [System Model] nvarchar(255), [System Manufacturer] nvarchar(255), [System Type] nvarchar(55), [Total Physical Memory (MB)] nvarchar(55), [Processor(s)] nvarchar(255), [BIOS Version] nvarchar(55), [Network Adapter(s)] nvarchar(255), [IP Address] nvarchar(60), [Disk(s)] nvarchar(255), [Number of Partitions in Disk] Integer, [Disk Capacity (GB)] nvarchar(25) , [Boot Device] nvarchar(255), [Windows Directory] nvarchar(255), [System Directory] nvarchar(255), [System Locale] nvarchar(255))", , 128S)
                            objCon1.execute("Create table [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblBIOSInfo] ([Domain Name] nvarchar(255), [Host Name] nvarchar(255), [BIOS Name] nvarchar(255), [Version] nvarchar(55), [Release Date] DateTime)", , 128S)
                            objCon1.execute("Create table [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblProcessors] ([Domain Name] nvarchar(255), [Host Name] nvarchar(255), [Processor] nvarchar(255), [Type] nvarchar(50), [Description] nvarchar(255), [Version] nvarchar(255), [Number Of Processors] Integer)", , 128S)
                            objCon1.execute("Create table [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblPhysicalMemory] ([Domain Name] nvarchar(255), [Host Name] nvarchar(255), [Memory Identifier] nvarchar(255), [Type] nvarchar(55), [Capacity (MB)] nvarchar(55), [Speed] nvarchar(55), [Memory Bank] nvarchar(55))", , 128S)
                            objCon1.execute("Create table [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblDiskDrives] ([Domain Name] nvarchar(255), [Host Name] nvarchar(255), [Drive] nvarchar(55), [File System] nvarchar(100), [Capacity (GB)] nvarchar(25), [Space Used (GB)] nvarchar(25), [Space Free (GB)] nvarchar(25))", , 128S)
                            objCon1.execute("Create Table [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblServers]([Domain Name] nvarchar(255), [Host Name] nvarchar(255), [Server Type] nvarchar(15))", , 128S)
                            objCon1.execute("Create table [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblDomainSummaryHostsList] ([Domain Name] nvarchar(255), [Host Name] nvarchar(255))", , 128S)
                            objCon1.execute("Create Table [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblProfileComputerList] ([Profile Name] nvarchar(150), [Profile Type] integer, [Domain Name] nvarchar(255), [Host Name] nvarchar(255))", , 128S)
                            ' Here the default tables are made before tblADServers, as in the IE,
                            ' display and computer-status blocks. NetworkConfigurations, OSInfos,
                            ' EnvironmentInfos and PrinterInfos create tblADServers first.
                            MakeDefaultSQLTablesWithRes(objCon1, sDBName, sResourceName)
                            objCon1.execute("Create Table [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblADServers]       ([Domain Name] nvarchar(25), [Host Name] nvarchar(65), [Server Type] nvarchar(15))", , 128S)
                        End If
                    Case "IEConfigurations"
                        If Not DoesTableExistEx(objCon1, ADConnectionManager.GetSQLTablesName & sResourceName) Then
                            objCon1.execute("Create table [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblIESummary] ([Domain Name] nvarchar(255), [Host Name] nvarchar(255), [Build Number] nvarchar(25), [Content Advisor] nvarchar(15), [Location] nvarchar(255), [Product ID] nvarchar(100), [Version] nvarchar(55), [Language] nvarchar(255), [Cipher Strength] nvarchar(25))", , 128S)
                            objCon1.execute("Create Table [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblServers]([Domain Name] nvarchar(255), [Host Name] nvarchar(255), [Server Type] nvarchar(15))", , 128S)
                            objCon1.execute("Create table [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblDomainSummaryHostsList] ([Domain Name] nvarchar(255), [Host Name] nvarchar(255))", , 128S)
                            objCon1.execute("Create Table [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblProfileComputerList] ([Profile Name] nvarchar(150), [Profile Type] Integer, [Domain Name] nvarchar(255), [Host Name] nvarchar(255))", , 128S)
                            MakeDefaultSQLTablesWithRes(objCon1, sDBName, sResourceName)
                            objCon1.execute("Create Table [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblADServers]       ([Domain Name] nvarchar(25), [Host Name] nvarchar(65), [Server Type] nvarchar(15))", , 128S)
                        End If
                    Case "DisplayConfigurations"
                        If Not DoesTableExistEx(objCon1, ADConnectionManager.GetSQLTablesName & sResourceName) Then
                            objCon1.execute("Create table [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblMonitorInfo] ([Domain Name] nvarchar(255), [Host Name] nvarchar(255), [Monitor Name] nvarchar(255), [DPI Setting] nvarchar(15), [Screen Resolution] nvarchar(55), [Manufacturer] nvarchar(255), [Screen Refresh Rate] nvarchar(55) )", , 128S)
                            ' [Driver Date] is DateTime, while [Memory Size (MB)] is 10-character
                            ' text.
                            objCon1.execute("Create table [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblVideoAdapterInfo] ([Domain Name] nvarchar(255), [Host Name] nvarchar(255), [Adapter Name] nvarchar(255), [Video Mode] nvarchar(255), [Color Quality] nvarchar(15), [DAC Type] nvarchar(255), [Driver Date] DateTime, [Driver Version] nvarchar(55), [Memory Size (MB)] nvarchar(10) )", , 128S)
                            objCon1.execute("Create Table [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblServers]([Domain Name] nvarchar(255), [Host Name] nvarchar(255), [Server Type] nvarchar(15))", , 128S)
                            objCon1.execute("Create table [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblDomainSummaryHostsList] ([Domain Name] nvarchar(255), [Host Name] nvarchar(255))", , 128S)
                            objCon1.execute("Create Table [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblProfileComputerList] ([Profile Name] nvarchar(150), [Profile Type] Integer, [Domain Name] nvarchar(255), [Host Name] nvarchar(255))", , 128S)
                            MakeDefaultSQLTablesWithRes(objCon1, sDBName, sResourceName)
                            objCon1.execute("Create Table [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblADServers]       ([Domain Name] nvarchar(25), [Host Name] nvarchar(65), [Server Type] nvarchar(15))", , 128S)
                        End If
                    Case "ComputerStatusInfos"
                        If Not DoesTableExistEx(objCon1, ADConnectionManager.GetSQLTablesName & sResourceName) Then
                            ' tblCurrentStatus uses DateTime for boot, logon, local and recording
                            ' times, and text for uptime, elapsed time and the memory and CPU
                            ' percentages.
                            objCon1.execute("Create table [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblCurrentStatus] ([Domain Name] nvarchar(255), [Host Name] nvarchar(255), [Last Boot Up Time] DateTime, [System Uptime] nvarchar(55), [Currently Logged on User] nvarchar(255), [User Logged on Since] DateTime, [Time Elapsed Since Logon] nvarchar(55), [Current Local Time] DateTime, [Status Recorded as on] DateTime,  [Percentage of Memory Used] nvarchar(15), [CPU Busy (in percentage)] nvarchar(15),[Logon Server] nvarchar(200))", , 128S)
                            objCon1.execute("Create Table [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblServers]([Domain Name] nvarchar(255), [Host Name] nvarchar(255), [Server Type] nvarchar(15))", , 128S)
                            objCon1.execute("Create table [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblDomainSummaryHostsList] ([Domain Name] nvarchar(255), [Host Name] nvarchar(255))", , 128S)
                            objCon1.execute("Create Table [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblProfileComputerList] ([Profile Name] nvarchar(150), [Profile Type] Integer, [Domain Name] nvarchar(255), [Host Name] nvarchar(255))", , 128S)
                            MakeDefaultSQLTablesWithRes(objCon1, sDBName, sResourceName)
                            objCon1.execute("Create Table [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblADServers]       ([Domain Name] nvarchar(25), [Host Name] nvarchar(65), [Server Type] nvarchar(15))", , 128S)
                        End If
                    ' Services adds tblProfileComputerList and the default tables, but none of
                    ' tblServers, tblDomainSummaryHostsList or tblADServers, and its own tables
                    ' key rows by host name only.
                    Case "Services"
                        If Not DoesTableExistEx(objCon1, ADConnectionManager.GetSQLTablesName & sResourceName) Then
                            objCon1.execute("Create Table [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblServices] ([Host Name] nvarchar(255), [Display Name] nvarchar(255), [Service Name] nvarchar(255), [StartUp] nvarchar(255), [Service Type] nvarchar(255), [Error Control] nvarchar(255), [Path] nvarchar(max), [Current State] nvarchar(255), [Account] nvarchar(255), [Group] nvarchar(255))", , 128S)
                            ' tblDependencies links a Dependencies value to a service by host name
                            ' and display name, not by service name.
                            objCon1.execute("Create Table [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblDependencies] ([Host Name] nvarchar(255), [Display Name] nvarchar(255), Dependencies nvarchar(255))", , 128S)
                            objCon1.execute("Create Table [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblProfileComputerList] ([Profile Name] nvarchar(150), [Profile Type] Integer, [Domain Name] nvarchar(255), [Host Name] nvarchar(255))", , 128S)
                            MakeDefaultSQLTablesWithRes(objCon1, sDBName, sResourceName)
                        End If
                    ' Both names share this block. tblUserMain keeps every user attribute as text,
                    ' including Last Logon and Bad Password Count.
                    Case "Users", "Users and Groups"
                        If Not DoesTableExistEx(objCon1, ADConnectionManager.GetSQLTablesName & sResourceName) Then
                            objCon1.execute("Create Table [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblUserMain]      ([Host Name] nvarchar(255), [User Name] nvarchar(255), [Full Name] nvarchar(255), [Description] nvarchar(max), [User Type] nvarchar(255), [Home Path] nvarchar(255), [Logon Script] nvarchar(255), [User Profile Path] nvarchar(255), [Account Expiry] nvarchar(40), [Password Editable] nvarchar(3), [Password Age] nvarchar(100), [Account Locked] nvarchar(3), [Account Disabled] nvarchar(5), [Logon Machines] nvarchar(255), [Last Logon] nvarchar(40), [Last Logoff] nvarchar(40), [Logon Server] nvarchar(255), [Logon Hours] nvarchar(max), Groups nvarchar(255),[Bad Password Count] nvarchar(25),[Number of Logons] nvarchar(50),[Max Space] nvarchar(25),[SID] nvarchar(255),[E-mail] nvarchar(255),[Distinguished Name] nvarchar(255))", , 128S)
                            objCon1.execute("Create Table [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblGroups]        ([Host Name] nvarchar(255), [Member of] nvarchar(255), [Membership Group Description] nvarchar(max), [Account Name] nvarchar(255), [Display Name] nvarchar(255), [Group Type] nvarchar(10))", , 128S)
                            objCon1.execute("Create Table [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblUserGroups]        ([Host Name] nvarchar(255), [Member of] nvarchar(255), [Membership Group Description] nvarchar(max), [Display Name] nvarchar(255), [Group Type] nvarchar(10))", , 128S)
                            ' tblPrivileges here names its account column [User Name], while the
                            ' Policies block's tblPrivileges calls it [Account Name]. The same
                            ' suffix has different columns per group.
                            objCon1.execute("Create Table [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblPrivileges]    ([Host Name] nvarchar(255), [Privilege] nvarchar(255), [User Name] nvarchar(255))", , 128S)
                            objCon1.execute("Create Table [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblUsers]      ([Server Name] nvarchar(255), [User Name] nvarchar(255))", , 128S)
                            objCon1.execute("Create Table [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblAllGroups]      ([Server Name] nvarchar(255), [Group Name] nvarchar(255), [Description] nvarchar(max))", , 128S)
                            objCon1.execute("Create Table [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblProfileComputerList] ([Profile Name] nvarchar(150), [Profile Type] integer, [Domain Name] nvarchar(255), [Host Name] nvarchar(255))", , 128S)
                            MakeDefaultSQLTablesWithRes(objCon1, sDBName, sResourceName)
                        End If
                    ' The policy tables use the policy wording as column names, with spaces and
                    ' parentheses, and store each setting as text. Queries must repeat those long
                    ' bracketed names exactly.
                    Case "Policies"
                        If Not DoesTableExistEx(objCon1, ADConnectionManager.GetSQLTablesName & sResourceName) Then
                            objCon1.Execute("Create Table [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblPasswordPolicy] ([Host Name] nvarchar(255), [Enforce password history (passwords remembered)] nvarchar(25), [Maximum password age (days)] nvarchar(25), [Minimum password age (days)] nvarchar(25), [Minimum password length (characters)] nvarchar(25), [Password must meet complexity requirements] nvarchar(25), [Store password using reversible encryption for all domain users] nvarchar(25))", , 128S)
                            objCon1.execute("Create Table [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblLockoutPolicy] ([Host Name] nvarchar(255), [Account lockout duration (minutes)] nvarchar(35), [Account lockout threshold (invalid logon attempts)] nvarchar(25), [Reset Account Lockout Counter After (minutes)] nvarchar(25))", , 128S)
                            objCon1.execute("Create Table [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblAuditPolicy]  ([Host Name] nvarchar(255), [Policy Name] nvarchar(255), [Log Success] nvarchar(3), [Log Failure] nvarchar(3))", , 128S)
                            objCon1.execute("Create Table [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblPrivileges]   ([Host Name] nvarchar(255), Privilege nvarchar(255), [Account Name] nvarchar(255))", , 128S)
                            objCon1.execute("Create Table [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblIpPolicy]     ([Host Name] nvarchar(255), [Policy Name] nvarchar(255), [Description] nvarchar(max), [Policy Assigned] nvarchar(4), [Last Modified] nvarchar(40))", , 128S)
                            objCon1.Execute("create table [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblSecPolicy]          ([Host Name] nvarchar(255), [Policy Name] nvarchar(255), [Value] nvarchar(max))", , 128S)
                            objCon1.execute("Create Table [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblProfileComputerList] ([Profile Name] nvarchar(150), [Profile Type] integer, [Domain Name] nvarchar(255), [Host Name] nvarchar(255))", , 128S)
                            MakeDefaultSQLTablesWithRes(objCon1, sDBName, sResourceName)
                        End If
                    Case "Events"
                        If Not DoesTableExistEx(objCon1, ADConnectionManager.GetSQLTablesName & sResourceName) Then
                            Dim sFields1 As String
                            ' sFields1 holds one column list that is appended to four Create Table
                            ' statements, so the application, security, system and saved-log
                            ' tables always share this layout. [Event Date] is DATE, while [Event
                            ' Time] is 15-character text.
                            sFields1 = "([Host Name] nvarchar(255), [Source] nvarchar(255), [Computer Name] nvarchar(255), [User Name] nvarchar(255), [Event Date] DATE, [Event Time] nvarchar(15), [Event ID] nvarchar(15), [Event Type] nvarchar(15), Category nvarchar(255), Description nvarchar(max))"
                            objCon1.execute("Create Table [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblApplication] " & sFields1, , 128S)
                            objCon1.execute("Create Table [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblSecurity]    " & sFields1, , 128S)
                            objCon1.execute("Create Table [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblSystem]      " & sFields1, , 128S)
                            objCon1.execute("Create Table [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblSaved_Logs]  " & sFields1, , 128S)
                            objCon1.execute("Create Table [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblProfileComputerList] ([Profile Name] nvarchar(150), [Profile Type] integer, [Domain Name] nvarchar(255), [Host Name] nvarchar(255))", , 128S)
                            MakeDefaultSQLTablesWithRes(objCon1, sDBName, sResourceName)
                        End If
                    ' Inventory Summary combines host-list tables with a software overview and the
                    ' same hardware summary layout as "HardwareInfos". Its tblServers uses 25, 65
                    ' and 15 character widths, but its tblADServers is 255 wide in all three
                    ' columns.
                    Case "Inventory Summary"
                        If Not DoesTableExistEx(objCon1, ADConnectionManager.GetSQLTablesName & sResourceName) Then
                            objCon1.Execute("Create Table   [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblDomainSummaryHostsList] ([Domain Name] nvarchar(255), [Host Name] nvarchar(255))", , 128S)
                            objCon1.Execute("Create Table   [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblProfileComputerList] ([Profile Name] nvarchar(150), [Profile Type] Integer, [Domain Name] nvarchar(255), [Host Name] nvarchar(255))", , 128S)
                            objCon1.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblServers]([Domain Name] nvarchar(25), [Host Name] nvarchar(65), [Server Type] nvarchar(15))", , 128S)
                            objCon1.Execute("Create Table [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblADServers]([Domain Name] nvarchar(255), [Host Name] nvarchar(255), [Server Type] nvarchar(255))", , 128S)
                            ' tblInventorySoftwareReports keeps the OS, browser and office
                            ' information for each host as 255-character text.
                            objCon1.Execute("Create Table [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblInventorySoftwareReports]([Domain Name] nvarchar(255), [Host Name] nvarchar(255), [Operating System information] nvarchar(255), [Internet Explorer information] nvarchar(255), [MS Office information] nvarchar(255))", , 128S)
                            objCon1.Execute("Create table [" & ADConnectionManager.GetSQLTablesName & sResourceName & "tblHardwareSummary] ([Domain Name] nvarchar(255), [Host Name] nvarchar(255), [Number of Processor(s)] Integer, [System Model] nvarchar(255), [System Manufacturer] nvarchar(255), [System Type] nvarchar(55), [Total Physical Memory (MB)] nvarchar(55), [Processor(s)] nvarchar(255), [BIOS Version] nvarchar(55), [Network Adapter(s)] nvarchar(255), [IP Address] nvarchar(60), [Disk(s)] nvarchar(255), [Number of Partitions in Disk] Integer, [Disk Capacity (GB)] nvarchar(25) , [Boot Device] nvarchar(255), [Windows Directory] nvarchar(255), [System Directory] nvarchar(255), [System Locale] nvarchar(255))", , 128S)
                            MakeDefaultSQLTablesWithRes(objCon1, sDBName, sResourceName)
                        End If
                End Select

            End If
            ' Closes the creation connection on the normal path. This line is reached after the
            ' Select whether or not the open succeeded.
            SELLETOCommon.mGlob.CloseDBConnectionEx(objCon1)
        Catch exExp As Exception
            ' Visual Basic fills the Err object when a Try block catches, so Err.Number and
            ' Err.Description describe the caught exception. The return value stays as it was: the
            ' existence result if the failure came before the reset to False, otherwise False.
            ' Nothing here undoes Create Table statements that already ran.
            SELLETOCommon.mGlob.WriteToLog(Err.Number, Err.Description, MODULE_NAME, "CheckSQLDBTables")
            ' Both connections are passed to the close helper because the failure may have come
            ' while either was open. One of them may never have been opened, or may already have
            ' been closed earlier on the normal path.
            SELLETOCommon.mGlob.CloseDBConnectionEx(objCon)
            SELLETOCommon.mGlob.CloseDBConnectionEx(objCon1)
        End Try
    End Function
End Class
