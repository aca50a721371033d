' Brings a SQL back end's schema up to the table and column layout that the rest of DataHandler
' reads and writes, one named group of tables per call. CheckNewTablesSQL turns the caller's name
' into a resource name with GetTableResName and opens a connection through mGlob. It then runs
' CREATE TABLE for each table that ResourceTableExistsSQL reports missing, and ALTER TABLE ADD for
' each column that sblfSelectQueryExists reports missing, along with ALTER COLUMN widenings that
' run whenever their table exists. Every table name is GetSQLTablesName() plus the resource name
' plus a fixed suffix, so one set of steps serves each prefixed table set. Some names take an
' early branch and return, while the rest run a shared section, and five names also run a larger
' block. A failure is written to the log and ends the call without raising anything.
Imports System.Data.OleDb
Imports SELLETOCommon
Imports System.Runtime.InteropServices
Imports System.IO


Partial Public Class DataHandler

    ''' <summary>
    ''' Neither parameter is assigned inside the method, so passing them ByRef has no effect on
    ''' callers. Almost every create or add is guarded by an existence check, so calling again for
    ''' the same name only repeats the unguarded ALTER COLUMN statements and the
    ''' sblfSelectQueryExists probes. The caller gets no result and no exception; failures show up
    ''' only in the log.
    ''' </summary>
    Private Sub CheckNewTablesSQL(ByRef sCS As String, ByRef sTableName As String)
        ' ***********************************************************************************
        ' Routine:  CheckNewTablesSQL
        '
        ' Description: This Function checks a Table in a SQL database and 
        '   creates it if it doesn't exist to obtain Compatibility with versions
        '
        ' Parameters: sCS
        '               - Connection string
        '             sTableName
        '               - The Table name to be created
        ' ***********************************************************************************
        Dim lCurConn As Object = Nothing
        ' Holds the resource name, which sits between the prefix and the suffix in every
        ' statement. For example, prefix A, resource B and suffix tblServers give the bracketed
        ' name [ABtblServers].
        Dim sTableToCheck As String = String.Empty
        ' Records whether the step just before the widening block created any of its three tables.
        ' It decides whether the widening ALTER COLUMN statements run on this call.
        Dim bIsCreatedNewReportTables As Boolean

        Try
            ' An empty or null resource name ends the call at once. No connection is opened and no
            ' table is touched, and the Finally block then runs with lCurConn still Nothing.
            sTableToCheck = GetTableResName(sTableName)
            If String.IsNullOrEmpty(sTableToCheck) Then Exit Sub


            ' Only back-end value 1 does any work here. For any other value the Try block ends
            ' without opening a connection and the call changes nothing.
            If ADConnectionManager.BackEndDatabase = 1 Then
                ' If OpenDBConnectionEx returns False, the Else branch at the end returns without
                ' running any statement.
                If mGlob.OpenDBConnectionEx(lCurConn, sCS) Then
                    ' Names not listed in this Select go straight to the shared section after End
                    ' Select. This includes the five names checked further down (Filter,
                    ' CustomView, CustomReport, Favorites, Schedule). The first three branches
                    ' close the connection and return, so they never reach the shared section.
                    Select Case sTableName
                        ' This branch only upgrades an existing tblFolderPermReportLevelOptions
                        ' and never creates it. If the table is missing, the branch returns having
                        ' done nothing.
                        Case "TempScheduleInfo"
                            If ResourceTableExistsSQL(lCurConn, ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblFolderPermReportLevelOptions") = True Then
                                ' Only CanValidate is probed. CanValidate and SkipCollection are
                                ' added together in one statement, so the presence of the first
                                ' one stands in for both.
                                If sblfSelectQueryExists(sCS, "[" & ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblFolderPermReportLevelOptions]", "[CanValidate]") = False Then
                                    lCurConn.Execute("alter Table [" & ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblFolderPermReportLevelOptions] add [CanValidate] nvarchar(6),[SkipCollection] nvarchar(6)", , 128S)
                                End If
                                ' ValdSMTPServer is the only column probed for this five-column
                                ' add. If it is missing, all five Vald columns are added in one
                                ' ALTER statement.
                                If sblfSelectQueryExists(sCS, "[" & ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblFolderPermReportLevelOptions]", "[ValdSMTPServer]") = False Then
                                    lCurConn.Execute("alter Table [" & ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblFolderPermReportLevelOptions] add [ValdSMTPServer] nvarchar(50),[ValdMailBody]nvarchar(max),[ValdMailSubject]nvarchar(255),[ValdFromAddress] nvarchar(max),[ValdToAddress] nvarchar(max)", , 128S)
                                End If
                            End If
                            ' The connection is closed here before the early return. Exit Sub
                            ' inside Try still runs the Finally block, which receives lCurConn as
                            ' Nothing.
                            lCurConn.Close()
                            lCurConn = Nothing
                            Exit Sub
                        ' DomainList and ServerList share this branch. It adds Server Type when it
                        ' is missing, then widens name columns in tblDomains and tblServers.
                        Case "DomainList", "ServerList"
                            If ResourceTableExistsSQL(lCurConn, ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblServers") = True Then
                                If sblfSelectQueryExists(sCS, "[" & ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblServers]", "[Server Type]") = False Then
                                    lCurConn.Execute("alter table [" & ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblServers] Add [Server Type] nvarchar(15)", , 128S)
                                End If
                            End If
                            If ResourceTableExistsSQL(lCurConn, ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblDomains") = True Then
                                ' This statement has no column check and runs on every call while
                                ' tblDomains exists. Setting a column to the width it already has
                                ' leaves its size unchanged.
                                lCurConn.Execute("ALTER TABLE [" & ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblDomains] ALTER COLUMN [Domain Name] nvarchar(255)")
                            End If
                            If ResourceTableExistsSQL(lCurConn, ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblServers") = True Then
                                ' The Inventory Summary branch creates tblServers with Domain Name
                                ' nvarchar(25) and Host Name nvarchar(65). A later DomainList or
                                ' ServerList call widens both columns to nvarchar(255) here.
                                lCurConn.Execute("ALTER TABLE [" & ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblServers] ALTER COLUMN [Domain Name] nvarchar(255)")
                                lCurConn.Execute("ALTER TABLE [" & ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblServers] ALTER COLUMN [Host Name] nvarchar(255)")

                            End If
                            lCurConn.Close()
                            lCurConn = Nothing
                            Exit Sub
                        ' The Domains branch adds IP Address to two existing tables and creates
                        ' tblADServers if it is missing. Like the branches above, it returns
                        ' before the shared section.
                        Case "Domains"
                            If ResourceTableExistsSQL(lCurConn, ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblApplicationSummary") Then
                                If sblfSelectQueryExists(sCS, "[" & ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblApplicationSummary]", "[IP Address]") = False Then
                                    ' The column is added only when tblApplicationSummary already
                                    ' exists and lacks it. A missing tblApplicationSummary is not
                                    ' created here.
                                    lCurConn.Execute("alter table [" & ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblApplicationSummary] Add [IP Address] nvarchar(255)", , 128S)
                                End If
                            End If

                            If ResourceTableExistsSQL(lCurConn, ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblDisk") Then
                                If sblfSelectQueryExists(sCS, "[" & ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblDisk]", "[IP Address]") = False Then
                                    ' This applies the same IP Address rule to tblDisk: it is
                                    ' added only to an existing table that lacks the column.
                                    lCurConn.Execute("alter table [" & ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblDisk] Add [IP Address] nvarchar(255)", , 128S)
                                End If
                            End If
                            If ResourceTableExistsSQL(lCurConn, ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblADServers") = False Then
                                ' This branch creates tblADServers with widths 25, 65 and 15,
                                ' while the Inventory Summary branch creates it with 255 for all
                                ' three columns. Each create runs only when the table is missing,
                                ' so whichever of the two names is processed first decides the
                                ' widths, and nothing in this method widens them afterwards.
                                lCurConn.Execute("Create Table   [" & ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblADServers] ([Domain Name] nvarchar(25), [Host Name] nvarchar(65), [Server Type] nvarchar(15))", , 128S)
                            End If

                            lCurConn.Close()
                            lCurConn = Nothing
                            Exit Sub
                        ' Unlike the three branches above, Events does not return. After creating
                        ' tblSaved_Logs it continues into the shared section.
                        Case "Events"
                            If ResourceTableExistsSQL(lCurConn, ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblSaved_Logs") = False Then
                                ' Event Date is stored as a SQL DATE. Event Time, Event ID and
                                ' Event Type are stored as nvarchar(15) text.
                                lCurConn.Execute("Create Table   [" & ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblSaved_Logs] ([Host Name] nvarchar(255), [Source] nvarchar(255), [Computer Name] nvarchar(255), [User Name] nvarchar(255), [Event Date] DATE, [Event Time] nvarchar(15), [Event ID] nvarchar(15), [Event Type] nvarchar(15), Category nvarchar(255), Description nvarchar(max))", , 128S)
                            End If
                        Case "Inventory Summary"

                            ' For Inventory Summary this two-column layout is created first. The
                            ' four-column create of the same table after End Select then does
                            ' nothing, because it only runs when ResourceTableExistsSQL returns False.
                            If ResourceTableExistsSQL(lCurConn, ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblDomainSummaryHostsList") = False Then
                                lCurConn.Execute("Create Table   [" & ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblDomainSummaryHostsList] ([Domain Name] nvarchar(255), [Host Name] nvarchar(255))", , 128S)
                            End If
                            ' Profile Type is stored as an Integer. Profile Name is limited to 150
                            ' characters, the same as in tblReportHostInputSettings created later.
                            If ResourceTableExistsSQL(lCurConn, ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblProfileComputerList") = False Then
                                lCurConn.Execute("Create Table   [" & ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblProfileComputerList] ([Profile Name] nvarchar(150), [Profile Type] Integer, [Domain Name] nvarchar(255), [Host Name] nvarchar(255))", , 128S)
                            End If
                            If ResourceTableExistsSQL(lCurConn, ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblServers") = False Then
                                lCurConn.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblServers]([Domain Name] nvarchar(25), [Host Name] nvarchar(65), [Server Type] nvarchar(15))", , 128S)
                            End If
                            If ResourceTableExistsSQL(lCurConn, ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblADServers") = False Then
                                lCurConn.Execute("Create Table [" & ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblADServers]([Domain Name] nvarchar(255), [Host Name] nvarchar(255), [Server Type] nvarchar(255))", , 128S)
                            End If
                            If ResourceTableExistsSQL(lCurConn, ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblInventorySoftwareReports") = False Then
                                lCurConn.Execute("Create Table [" & ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblInventorySoftwareReports]([Domain Name] nvarchar(255), [Host Name] nvarchar(255), [Operating System information] nvarchar(255), [Internet Explorer information] nvarchar(255), [MS Office information] nvarchar(255))", , 128S)
                            End If
                            ' Only the processor count and the partition count are Integer
                            ' columns. Values such as Total Physical Memory (MB) and Disk Capacity
                            ' (GB) are stored as text.
                            If ResourceTableExistsSQL(lCurConn, ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblHardwareSummary") = False Then
                                lCurConn.Execute("Create table [" & ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblHardwareSummary] ([Domain Name] nvarchar(255), [Host Name] nvarchar(255), [Number of Processor(s)] Integer, [System Model] nvarchar(255), [System Manufacturer] nvarchar(255), [System Type] nvarchar(55), [Total Physical Memory (MB)] nvarchar(55), [Processor(s)] nvarchar(255), [BIOS Version] nvarchar(55), [Network Adapter(s)] nvarchar(255), [IP Address] nvarchar(60), [Disk(s)] nvarchar(255), [Number of Partitions in Disk] Integer, [Disk Capacity (GB)] nvarchar(25) , [Boot Device] nvarchar(255), [Windows Directory] nvarchar(255), [System Directory] nvarchar(255), [System Locale] nvarchar(255))", , 128S)
                            End If

                    End Select
                    ' Everything from here to the Else at the end runs for Events, for Inventory
                    ' Summary, and for any name not listed in the Select.
                    If ResourceTableExistsSQL(lCurConn, ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tbltCustomList") = False Then
                        lCurConn.Execute("Create table [" & ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tbltCustomList] (TaskName nvarchar(255), ReportID nvarchar(50), [NodeText] nvarchar (255), [NodeTag] nvarchar(50))", , 128S)
                    End If
                    If ResourceTableExistsSQL(lCurConn, ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblHostsListForObjectEnum") = False Then
                        lCurConn.Execute("Create Table [" & ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblHostsListForObjectEnum]     ([TaskName] nvarchar(255), [Host Name] nvarchar(255), [Report Name] nvarchar(50), [Enum Object Type] nvarchar(40),[HostOption] Integer,[ProfileName] nvarchar(255))", , 128S)
                    End If
                    If ResourceTableExistsSQL(lCurConn, ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblSharedFoldersList") = False Then
                        lCurConn.Execute("Create Table [" & ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblSharedFoldersList] ([TaskName] nvarchar(255), ReportID nvarchar(50), ServerName nvarchar(255),  [Folder Path] nvarchar(255), [Folder Level] Integer, [Include subFolders] Bit,[DomainName] nvarchar(255))", , 128S)
                    End If

                    If ResourceTableExistsSQL(lCurConn, ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblAccountsList") = False Then
                        lCurConn.Execute("Create Table [" & ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblAccountsList]        ([TaskName] nvarchar(255), ReportID nvarchar(50), ServerName nvarchar(255),  [Account Name] nvarchar(255))", , 128S)
                    End If
                    If ResourceTableExistsSQL(lCurConn, ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblFolderPermReportLevelOptions") = False Then
                        ' A table created here already has 12 columns, CanValidate through
                        ' ValdToAddress included, so the probes that follow find them present.
                        ' IncludeErrors, CanHighlight and ErrorDetails are added only in the
                        ' five-name block below, so a table created for other names lacks them
                        ' until one of those five names is processed.
                        lCurConn.Execute("Create Table [" & ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblFolderPermReportLevelOptions] ([TaskName] nvarchar(255), ReportID nvarchar(50), [Hide Identical Permissions] nvarchar(3),[Include Membership] nvarchar(3),[Include SID] nvarchar(3),[CanValidate] nvarchar(6),[SkipCollection] nvarchar(6),[ValdSMTPServer] nvarchar(50),[ValdMailBody]nvarchar(max),[ValdMailSubject]nvarchar(255),[ValdFromAddress] nvarchar(max),[ValdToAddress] nvarchar(max))", , 128S)
                    End If
                    ' These are the same two upgrade steps used in the TempScheduleInfo branch.
                    ' Here they reach tables made with an older layout for every name that gets to
                    ' the shared section.
                    If ResourceTableExistsSQL(lCurConn, ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblFolderPermReportLevelOptions") = True Then
                        If sblfSelectQueryExists(sCS, "[" & ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblFolderPermReportLevelOptions]", "[CanValidate]") = False Then
                            lCurConn.Execute("alter Table [" & ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblFolderPermReportLevelOptions] add [CanValidate] nvarchar(6),[SkipCollection] nvarchar(6)", , 128S)
                        End If
                        If sblfSelectQueryExists(sCS, "[" & ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblFolderPermReportLevelOptions]", "[ValdSMTPServer]") = False Then
                            lCurConn.Execute("alter Table [" & ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblFolderPermReportLevelOptions] add [ValdSMTPServer] nvarchar(50),[ValdMailBody]nvarchar(max),[ValdMailSubject]nvarchar(255),[ValdFromAddress] nvarchar(max),[ValdToAddress] nvarchar(max)", , 128S)
                        End If
                    End If
                    If ResourceTableExistsSQL(lCurConn, ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblScheduleMain") = True Then

                        ' TaskType is added to an existing tblScheduleMain that lacks it. A
                        ' tblScheduleMain created in the five-name block already includes the
                        ' column.
                        If sblfSelectQueryExists(sCS, "[" & ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblScheduleMain]", "[TaskType]") = False Then
                            lCurConn.Execute("alter table [" & ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblScheduleMain] Add [TaskType] nvarchar(50)", , 128S)
                        End If

                    End If
                    If ResourceTableExistsSQL(lCurConn, ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblSchedules") = True Then

                        ' The Option column is added only to an existing tblSchedules. A
                        ' tblSchedules created below already has Option.
                        If sblfSelectQueryExists(sCS, "[" & ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblSchedules]", "[Option]") = False Then
                            lCurConn.Execute("alter table [" & ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblSchedules] Add [Option] nvarchar(50)", , 128S)
                        End If

                    End If

                    ' Example: tblDomainSummaryHostsList and tblDomainScanOption exist but
                    ' tblScheduledReports does not. The flag becomes True, so the widening below
                    ' is skipped on this call. On the next call all three tables exist, the flag
                    ' stays False, and the widening runs.
                    bIsCreatedNewReportTables = False
                    If ResourceTableExistsSQL(lCurConn, ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblDomainSummaryHostsList") = False Then
                        bIsCreatedNewReportTables = True
                        lCurConn.Execute("Create table [" & ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblDomainSummaryHostsList] ([TaskName] nvarchar(255), [Report Name] nvarchar(80), [Domain Name] nvarchar(255), [Host Name] nvarchar(255))", , 128S)
                    End If
                    If ResourceTableExistsSQL(lCurConn, ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblDomainScanOption") = False Then
                        bIsCreatedNewReportTables = True
                        lCurConn.Execute("Create table [" & ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblDomainScanOption] ([TaskName] nvarchar(255), [Report Name] nvarchar(80), [Domain Name] nvarchar(255), [Scan Option] Integer)", , 128S)
                    End If
                    If ResourceTableExistsSQL(lCurConn, ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblScheduledReports") = False Then
                        bIsCreatedNewReportTables = True
                        ' A create of this table also sets the flag. So creating
                        ' tblScheduledReports alone is enough to skip the widening of the other
                        ' two tables on this call.
                        lCurConn.Execute("Create Table [" & ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblScheduledReports]  ([TaskName] nvarchar(255), [Report Name] nvarchar(55), [Export] nvarchar(1), [Export Path] nvarchar(255), [Export Format] nvarchar(25), [Print] nvarchar(1), [Printer] nvarchar(255), [File Name] nvarchar(255), [Report Title] nvarchar(255),[Email] nvarchar(6),[Email Format] nvarchar(6),[To Address] nvarchar(max),[From Address] nvarchar(max),[Mail Subject] nvarchar(255),[Mail Body] nvarchar(max),[SMTP Server] nvarchar(50),[Is Zip] nvarchar(6),[Display Name] nvarchar(max))", , 128S)
                    End If
                    ' These five names also run the block below. Each table in it is created only
                    ' when missing, and tblFolderPermReportLevelOptions also gets its three newest
                    ' columns here.
                    If sTableName = "Filter" Or sTableName = "CustomView" Or sTableName = "CustomReport" Or sTableName = "Favorites" Or sTableName = "Schedule" Then
                        If ResourceTableExistsSQL(lCurConn, ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblFilter") = False Then
                            ' Conditions is nvarchar(max), so its length is not bounded by this
                            ' table. The other text columns are limited to 255.
                            lCurConn.Execute("Create Table [" & ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblFilter]([RLevel] nvarchar(255), [Domain Name] nvarchar(255), [Host Name] nvarchar(255), [STab] nvarchar(255), [Sno] Integer, [Conditions] nvarchar(max))", , 128S)
                        End If

                        If ResourceTableExistsSQL(lCurConn, ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblCustomView") = False Then
                            lCurConn.Execute("Create Table [" & ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblCustomView] ([RLevel] nvarchar(255), [Domain Name] nvarchar(255), [Host Name] nvarchar(255), [STab] nvarchar(255), [SFields] nvarchar(max) )", , 128S)
                        End If

                        If ResourceTableExistsSQL(lCurConn, ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblFavorites") = False Then
                            ' Domain Name and Host Name in tblFavorites are nvarchar(25). No
                            ' statement in this method widens them.
                            lCurConn.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblFavorites]([Domain Name] nvarchar(25), [Host Name] nvarchar(25))", , 128S)
                        End If

                        If ResourceTableExistsSQL(lCurConn, ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblSchedules") = False Then
                            ' A table created here already has Option and Host Input Option. The
                            ' ALTER steps for those two columns therefore change only tables made
                            ' with an older layout.
                            lCurConn.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblSchedules]([TaskName] nvarchar(255), [Src Name] nvarchar(255), [RLevel] nvarchar(25), [STab] nvarchar(50), [Option] nvarchar(50), [Host Input Option] Integer )", , 128S)
                        End If

                        If ResourceTableExistsSQL(lCurConn, ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblScheduleMast") = False Then
                            lCurConn.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblScheduleMast]  ([TaskName] nvarchar(255), [Src Name] nvarchar(255), [Export] nvarchar(1), [Export Path] nvarchar(255), [Export Format] nvarchar(25), [Print] nvarchar(1), [Printer] nvarchar(255), [File Name] nvarchar(255), [Report Title] nvarchar(255),[Email] nvarchar(6),[Email Format] nvarchar(6),[To Address] nvarchar(max),[From Address] nvarchar(max),[Mail Subject] nvarchar(255),[Mail Body] nvarchar(max),[SMTP Server] nvarchar(50),[Is Zip] nvarchar(6),[Display Name] nvarchar(max))", , 128S)
                        End If

                        If ResourceTableExistsSQL(lCurConn, ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblScheduleMain") = False Then
                            ' A new tblScheduleMain gets TaskType at creation, so the TaskType
                            ' probe in the shared section finds it present.
                            lCurConn.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblScheduleMain]  ([TaskName] nvarchar(255), [TaskType] nvarchar(50))", , 128S)
                        End If
                        If ResourceTableExistsSQL(lCurConn, ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblTipSetting") = False Then
                            lCurConn.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblTipSetting] ([ShowTips] nvarchar(1))", , 128S)
                        End If
                        If ResourceTableExistsSQL(lCurConn, ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblUsefulKeys") = False Then
                            lCurConn.Execute("create table [" & ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblUsefulKeys] ([Key Name] nvarchar(255))", , 128S)
                        End If
                        If ResourceTableExistsSQL(lCurConn, ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblCustomPropertySettings") = False Then
                            lCurConn.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblCustomPropertySettings]       ([Property Name] nvarchar(50), [Property Value] nvarchar(50))", , 128S)
                        End If
                        If ResourceTableExistsSQL(lCurConn, ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblCriteria1") = False Then
                            lCurConn.Execute("Create Table [" & ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblCriteria1] ([TaskName] nvarchar(255), [ReportID] nvarchar(50), [Criteria1] nvarchar (255))", , 128S)
                        End If
                        If ResourceTableExistsSQL(lCurConn, ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblCriteria2") = False Then
                            lCurConn.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblCriteria2] ([TaskName] nvarchar(255), [ReportID] nvarchar(50), [Criteria2] nvarchar (255))", , 128S)
                        End If
                        If ResourceTableExistsSQL(lCurConn, ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tbltCustomList") = False Then
                            lCurConn.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tbltCustomList] ([TaskName] nvarchar(255), [ReportID] nvarchar(50), [Nodenvarchar] nvarchar (255), [NodeTag] nvarchar(50))", , 128S)
                        End If
                        If ResourceTableExistsSQL(lCurConn, ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblDomSummaryHostsList") = False Then
                            ' These short widths (25) apply only to tblDomSummaryHostsList. The
                            ' widening steps below work on tblDomainSummaryHostsList and
                            ' tblDomainScanOption and never touch this table.
                            lCurConn.Execute("Create Table [" & ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblDomSummaryHostsList] ([TaskName] nvarchar(255),[Domain Name] nvarchar(25), [Host Name] nvarchar(25))", , 128S)
                        End If
                        If ResourceTableExistsSQL(lCurConn, ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblDomScanOption") = False Then
                            lCurConn.Execute("Create Table   [" & ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblDomScanOption] ([TaskName] nvarchar(255),[Domain Name] nvarchar(25), [Option Number] Integer)", , 128S)
                        End If
                        If ResourceTableExistsSQL(lCurConn, ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblDomainSummaryHostsList") = False Then
                            lCurConn.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblDomainSummaryHostsList] ([TaskName] nvarchar(255), [Report Name] nvarchar(80),[Domain Name] nvarchar(255), [Host Name] nvarchar(255))", , 128S)
                        End If
                        If ResourceTableExistsSQL(lCurConn, ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblDomainScanOption") = False Then
                            lCurConn.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblDomainScanOption] ([TaskName] nvarchar(255), [Report Name] nvarchar(80), [Domain Name] nvarchar(255), [Scan Option] Integer)", , 128S)
                        End If
                        If ResourceTableExistsSQL(lCurConn, ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblHostsListForObjectEnum") = False Then
                            lCurConn.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblHostsListForObjectEnum]     ([TaskName] nvarchar(255), [Host Name] nvarchar(255), [Report Name] nvarchar(50), [Enum Object Type] nvarchar(40),[HostOption] Integer,[ProfileName] nvarchar(255))", , 128S)
                        End If

                        If ResourceTableExistsSQL(lCurConn, ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblSharedFoldersList") = False Then
                            lCurConn.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblSharedFoldersList] ([TaskName] nvarchar(255), [ReportID] nvarchar(50), ServerName nvarchar(255),  [Folder Path] nvarchar(255), [Folder Level] Integer, [Include subFolders] bit,[DomainName] nvarchar(255))", , 128S)
                        End If
                        If ResourceTableExistsSQL(lCurConn, ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblAccountsList") = False Then
                            lCurConn.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblAccountsList]([TaskName] nvarchar(255), [ReportID] nvarchar(50), ServerName nvarchar(255),  [Account Name] nvarchar(255))", , 128S)
                        End If
                        If ResourceTableExistsSQL(lCurConn, ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblFolderPermReportLevelOptions") = False Then
                            ' This 15-column layout adds IncludeErrors, CanHighlight and
                            ' ErrorDetails to the 12 columns of the shared-section layout. These
                            ' three use varchar rather than nvarchar.
                            lCurConn.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblFolderPermReportLevelOptions] ([TaskName] nvarchar(255), [ReportID] nvarchar(50), [Hide Identical Permissions] nvarchar(3),[Include Membership] nvarchar(3),[Include SID] nvarchar(3),[CanValidate] nvarchar(6),[SkipCollection] nvarchar(6),[ValdSMTPServer] nvarchar(50),[ValdMailBody]nvarchar(max),[ValdMailSubject]nvarchar(255),[ValdFromAddress] nvarchar(max),[ValdToAddress] nvarchar(max),[IncludeErrors] varchar(15),[CanHighlight] varchar(15),[ErrorDetails] varchar(max))", , 128S)
                        End If
                        If ResourceTableExistsSQL(lCurConn, ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblFolderPermReportLevelOptions") = True Then
                            ' This repeats the CanValidate and ValdSMTPServer upgrades from the
                            ' shared section, so tables of either older layout reach the same
                            ' column set.
                            If sblfSelectQueryExists(sCS, "[" & ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblFolderPermReportLevelOptions]", "[CanValidate]") = False Then
                                lCurConn.Execute("alter Table [" & ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblFolderPermReportLevelOptions] add [CanValidate] nvarchar(6),[SkipCollection] nvarchar(6)", , 128S)
                            End If
                            If sblfSelectQueryExists(sCS, "[" & ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblFolderPermReportLevelOptions]", "[ValdSMTPServer]") = False Then
                                lCurConn.Execute("alter Table [" & ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblFolderPermReportLevelOptions] add [ValdSMTPServer] nvarchar(50),[ValdMailBody]nvarchar(max),[ValdMailSubject]nvarchar(255),[ValdFromAddress] nvarchar(max),[ValdToAddress] nvarchar(max)", , 128S)
                            End If

                            ' CanHighlight is the only column probed, and when it is missing all
                            ' three columns are added in one statement. Only the five names can
                            ' add these columns, so tables processed only under other names stay
                            ' without them.
                            If sblfSelectQueryExists(sCS, "[" & ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblFolderPermReportLevelOptions]", "[CanHighlight]") = False Then
                                lCurConn.Execute("alter Table [" & ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblFolderPermReportLevelOptions] add [IncludeErrors] varchar(15),[CanHighlight] varchar(15),[ErrorDetails] varchar(max)", , 128S)
                            End If

                        End If

                        If ResourceTableExistsSQL(lCurConn, ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblReportHostInputSettings") = False Then
                            ' This has the same layout as the tblReportHostInputSettings created
                            ' later in the shared section, so the column set does not depend on
                            ' which of the two creates runs.
                            lCurConn.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblReportHostInputSettings] ([Domain Name] nvarchar(255), [TaskName] nvarchar(255), [Report Name] nvarchar(55), [Host Input Option] Integer, [Profile Name] nvarchar(150), [Profile Type] Integer)", , 128S)
                        End If

                        If ResourceTableExistsSQL(lCurConn, ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblConfigSettings") = False Then
                            ' tblConfigSettings is created only in this block, so it exists only
                            ' after one of the five names has been processed.
                            lCurConn.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblConfigSettings] ([Server Name] nvarchar(255),[Email Address] nvarchar(255))", , 128S)
                        End If

                        If ResourceTableExistsSQL(lCurConn, ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblScheduledReports") = False Then
                            lCurConn.Execute("Create Table [" & ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblScheduledReports]  ([TaskName] nvarchar(255), [Report Name] nvarchar(55), [Export] nvarchar(1), [Export Path] nvarchar(255), [Export Format] nvarchar(25), [Print] nvarchar(1), [Printer] nvarchar(255), [File Name] nvarchar(255), [Report Title] nvarchar(255),[Email] nvarchar(6),[Email Format] nvarchar(6),[To Address] nvarchar(max),[From Address] nvarchar(max),[Mail Subject] nvarchar(255),[Mail Body] nvarchar(max),[SMTP Server] nvarchar(50),[Is Zip] nvarchar(6),[Display Name] nvarchar(max))", , 128S)
                        End If
                    End If
                    ' The Then branch is empty. The widening runs only on calls where none of the
                    ' three tables was created.
                    If bIsCreatedNewReportTables Then

                    Else
                        If ResourceTableExistsSQL(lCurConn, ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblDomainSummaryHostsList") = True Then
                            ' Both columns are set to nvarchar(255), the width used when this
                            ' method creates the table. A table already at that width keeps its
                            ' size.
                            lCurConn.Execute("ALTER TABLE [" & ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblDomainSummaryHostsList] ALTER COLUMN [Domain Name] nvarchar(255)")
                            lCurConn.Execute("ALTER TABLE [" & ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblDomainSummaryHostsList] ALTER COLUMN [Host Name] nvarchar(255)")
                        End If
                        If ResourceTableExistsSQL(lCurConn, ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblDomainScanOption") = True Then
                            ' Only Domain Name is widened here. The Scan Option column is left as
                            ' it is.
                            lCurConn.Execute("ALTER TABLE [" & ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblDomainScanOption] ALTER COLUMN [Domain Name] nvarchar(255)")
                        End If
                    End If


                    ' The tables from here to tblReportHostInputSettings are ensured for every
                    ' name that reaches this point. For the five names they already exist from the
                    ' block above, with the same layouts.
                    If ResourceTableExistsSQL(lCurConn, ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblTipSetting") = False Then
                        lCurConn.Execute("Create Table [" & ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblTipSetting]       ([ShowTips] nvarchar(1))", , 128S)
                    End If


                    If ResourceTableExistsSQL(lCurConn, ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblCustomPropertySettings") = False Then
                        lCurConn.Execute("Create Table [" & ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblCustomPropertySettings] ([Property Name] nvarchar(50), [Property Value] nvarchar(50))", , 128S)
                    End If
                    If ResourceTableExistsSQL(lCurConn, ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblCriteria1") = False Then
                        ' This uses the same three-column layout as the five-name block: TaskName,
                        ' ReportID and Criteria1. Which create runs first makes no difference to
                        ' the result.
                        lCurConn.Execute("Create table [" & ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblCriteria1] (TaskName nvarchar(255), ReportID nvarchar(50), [Criteria1] nvarchar (255))", , 128S)
                    End If
                    If ResourceTableExistsSQL(lCurConn, ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblCriteria2") = False Then
                        lCurConn.Execute("Create table [" & ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblCriteria2] (TaskName nvarchar(255), ReportID nvarchar(50), [Criteria2] nvarchar (255))", , 128S)
                    End If
                    If ResourceTableExistsSQL(lCurConn, ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblReportHostInputSettings") = False Then
                        ' This is the shared-section copy of the tblReportHostInputSettings
                        ' create, so names outside the five-name group also get the table.
                        lCurConn.Execute("Create table [" & ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblReportHostInputSettings] ([Domain Name] nvarchar(255), [TaskName] nvarchar(255), [Report Name] nvarchar(55), [Host Input Option] Integer, [Profile Name] nvarchar(150), [Profile Type] Integer)", , 128S)
                    End If


                    ' This check has no ResourceTableExistsSQL guard around it, unlike the other column additions.
                    ' It depends on tblSchedules being present for the name being processed.
                    If sblfSelectQueryExists(sCS, "[" & ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblSchedules]", "[Host Input Option]") = False Then
                        ' Host Input Option is added as an Integer. A tblSchedules created in the
                        ' five-name block already has it, so only tables of an older layout
                        ' change.
                        lCurConn.Execute("ALTER TABLE [" & ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblSchedules] ADD [Host Input Option] Integer", , 128S)
                    End If

                    If ResourceTableExistsSQL(lCurConn, ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblFilter") = True Then
                        ' This runs on every call while tblFilter exists. It sets Host Name to the
                        ' width of 255 that the create above already uses.
                        lCurConn.Execute("ALTER TABLE [" & ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblFilter] ALTER COLUMN [Host Name] nvarchar(255)")
                    End If
                    If ResourceTableExistsSQL(lCurConn, ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblCustomView") = True Then
                        ' This applies the same unconditional Host Name widening to tblCustomView.
                        lCurConn.Execute("ALTER TABLE [" & ADConnectionManager.GetSQLTablesName() & sTableToCheck & "tblCustomView] ALTER COLUMN [Host Name] nvarchar(255)")
                    End If

                Else
                    ' The connection could not be opened, so nothing is run. The Finally block
                    ' still executes.
                    Exit Sub
                End If

            End If

        Catch ex As Exception
            ' In a VB Catch block, Err holds the caught exception's number and description, which
            ' are passed to the log here. The exception is not rethrown, and the steps after the
            ' failing statement do not run. Because each step checks before acting, a later call
            ' for the same name retries from the first step that is still needed.
            mGlob.WriteToLog(Err.Number, Err.Description, MODULE_NAME, "CheckNewTablesSQL")
        Finally
            ' This runs on every exit, including the Exit Sub lines inside Try and the early
            ' branches that already closed lCurConn and set it to Nothing.
            mGlob.CloseDBConnectionEx(lCurConn)
            lCurConn = Nothing
        End Try
    End Sub
End Class
