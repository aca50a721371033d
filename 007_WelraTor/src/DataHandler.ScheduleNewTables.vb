' Brings the schedule and report tables of the system database on a SQL back end up to the layout
' the rest of the class reads. The FolderPath value chooses one of three sets of changes. Before
' most changes, the doesTableExits and DoesFieldExistInTable helpers are asked whether the table
' or column already exists, and they are given the connection string rather than the open
' connection. Any error is logged, and the Finally block closes the connection on every exit path.
Option Strict Off
Option Explicit On

Imports SELLETOCommon
Imports SELLETOCommon.CLogger
Imports SELLETOCommon.ADConnectionManager
Imports SELLETOCommon.SelletoAudit
Imports IxtaVik.AdoUtils
Imports System.Runtime.InteropServices.Marshal

Partial Public Class DataHandler

#Region "Structures, Variables, Constants, etc"

#End Region

#Region "Functions/Subs"

    ''' <summary>
    ''' Runs DDL through a late-bound connection object. Each table is created only when missing,
    ''' but the ALTER COLUMN statements run every time their table exists. strAllUsersApp is not
    ''' read here.
    ''' </summary>
    Private Sub CheckScheduleNewTablesSQL(ByRef Sysconnectionstring As String, ByRef FolderPath As String, ByVal strAllUsersApp As String)
        Dim cnSys As Object = Nothing
        Dim blnNewTableCreated As Boolean

        Try

            ' With any other back end the method exits through the Finally block and changes
            ' nothing.
            If BackEndDatabase = DatabaseType.SQL Then
                Select Case FolderPath
                    ' These folder paths return before a connection is opened, so cnSys is still
                    ' Nothing when the Finally block runs.
                    Case "NetworkConfigurations", "NetworkConfigurations", "OSInfos", "PrinterInfos", "HardwareInfos", "IEConfigurations", "DisplayConfigurations", "ComputerStatusInfos", "EnvironmentInfos"
                        Exit Sub
                End Select

                ' If the connection fails to open, the method exits early and the Finally block
                ' still runs.
                If Not mGlob.OpenDBConnectionEx(cnSys, Sysconnectionstring) Then Exit Sub

                If FolderPath = "DomainList" Or FolderPath = "ServerList" Then
                    If Me.doesTableExits(Sysconnectionstring, "tblServers") Then
                        If Not Me.DoesFieldExistInTable(Sysconnectionstring, "tblServers", "[Server Type]") Then
                            ' The late-bound call takes ADO Connection.Execute arguments: command
                            ' text, an omitted records-affected output, and option 128, which is
                            ' ADO's adExecuteNoRecords because no rows are returned.
                            cnSys.execute("alter table tblServers Add [Server Type] nvarchar(15)", , 128S)
                        End If
                    End If

                    ' Runs on every call where the table exists. This widens or restates the
                    ' column as nvarchar(255) whatever its current size.
                    If Me.doesTableExits(Sysconnectionstring, "tblDomains") Then cnSys.execute("ALTER TABLE [tblDomains] ALTER COLUMN [Domain Name] nvarchar(255)")

                    If Me.doesTableExits(Sysconnectionstring, "tblServers") Then
                        cnSys.execute("ALTER TABLE [tblServers] ALTER COLUMN [Domain Name] nvarchar(255)")
                        cnSys.execute("ALTER TABLE [tblServers] ALTER COLUMN [Host Name] nvarchar(255)")
                    End If

                    ' The connection is closed and cleared here, so the Finally block later
                    ' receives Nothing for cnSys.
                    cnSys.Close()
                    cnSys = Nothing

                    Exit Sub
                ElseIf FolderPath = "Domains" Then
                    ' The Domains path adds an IP Address column to two summary tables and creates
                    ' tblADServers if it is missing.
                    If Me.doesTableExits(Sysconnectionstring, "tblApplicationSummary") Then
                        If Not Me.DoesFieldExistInTable(Sysconnectionstring, "tblApplicationSummary", "[IP Address]") Then
                            cnSys.execute("alter table tblApplicationSummary ADD [IP Address] nvarchar(255)", , 128S)
                        End If
                    End If

                    If Me.doesTableExits(Sysconnectionstring, "tblDisk") Then
                        If Not Me.DoesFieldExistInTable(Sysconnectionstring, "tblDisk", "[IP Address]") Then
                            cnSys.execute("alter table tblDisk ADD [IP Address] nvarchar(255)", , 128S)
                        End If
                    End If

                    If Not Me.doesTableExits(Sysconnectionstring, "tblADServers") Then
                        cnSys.execute("Create Table tblADServers ([Domain Name] nvarchar(25), [Host Name] nvarchar(65), [Server Type] nvarchar(15))", , 128S)
                    End If

                    cnSys.Close()
                    cnSys = Nothing
                    Exit Sub
                Else
                    ' Every FolderPath not matched above lands here, an empty string included.
                    ' Each missing table is created with its full column list.
                    If Not Me.doesTableExits(Sysconnectionstring, "tbltCustomList") Then cnSys.execute("Create table tbltCustomList (TaskName nvarchar(255), ReportID nvarchar(50), [NodeText] nvarchar (255), [NodeTag] nvarchar(50))", , 128S)
                    If Not Me.doesTableExits(Sysconnectionstring, "tblHostsListForObjectEnum") Then cnSys.execute("Create Table [tblHostsListForObjectEnum]     ([TaskName] nvarchar(255), [Host Name] nvarchar(255), [Report Name] nvarchar(50), [Enum Object Type] nvarchar(40),[HostOption] Integer,[ProfileName] nvarchar(255))", , 128S)
                    If Not Me.doesTableExits(Sysconnectionstring, "tblSharedFoldersList") Then cnSys.execute("Create Table [tblSharedFoldersList] ([TaskName] nvarchar(255), ReportID nvarchar(50), ServerName nvarchar(255),  [Folder Path] nvarchar(255), [Folder Level] Integer, [Include subFolders] Bit,[DomainName] nvarchar(255))", , 128S)
                    If Not Me.doesTableExits(Sysconnectionstring, "tblAccountsList") Then cnSys.execute("Create Table [tblAccountsList]        ([TaskName] nvarchar(255), ReportID nvarchar(50), ServerName nvarchar(255),  [Account Name] nvarchar(255))", , 128S)

                    If Not Me.doesTableExits(Sysconnectionstring, "tblFolderPermReportLevelOptions") Then cnSys.execute("Create Table [tblFolderPermReportLevelOptions] ([TaskName] nvarchar(255), ReportID nvarchar(50), [Hide Identical Permissions] nvarchar(3),[Include Membership] nvarchar(3),[Include SID] nvarchar(3))", , 128S)
                    ' This check comes after the create step, so a table created on the line above
                    ' also gets the option columns added below.
                    If Me.doesTableExits(Sysconnectionstring, "tblFolderPermReportLevelOptions") Then
                        ' Only CanValidate is tested, yet two columns are added in one statement.
                        ' The pair is therefore treated as present or absent together.
                        If Not Me.DoesFieldExistInTable(Sysconnectionstring, "tblFolderPermReportLevelOptions", "[CanValidate]") Then cnSys.execute("alter Table [tblFolderPermReportLevelOptions] ADD [CanValidate] nvarchar(6), [SkipCollection] nvarchar(6)", , 128S)
                        ' ValdSMTPServer stands in for all five validation mail columns added by
                        ' this single statement.
                        If Not Me.DoesFieldExistInTable(Sysconnectionstring, "tblFolderPermReportLevelOptions", "[ValdSMTPServer]") Then cnSys.execute("alter Table [tblFolderPermReportLevelOptions] ADD [ValdSMTPServer] nvarchar(50),[ValdMailBody]nvarchar(max),[ValdMailSubject]nvarchar(255),[ValdFromAddress] nvarchar(max),[ValdToAddress] nvarchar(max)", , 128S)
                    End If

                    If Me.doesTableExits(Sysconnectionstring, "tblScheduleMain") Then
                        If Not Me.DoesFieldExistInTable(Sysconnectionstring, "tblScheduleMain", "[TaskType]") Then
                            cnSys.execute("alter table tblScheduleMain Add [TaskType] nvarchar(50)", , 128S)
                        End If
                    End If

                    If Me.doesTableExits(Sysconnectionstring, "tblSchedules") Then
                        If Not Me.DoesFieldExistInTable(Sysconnectionstring, "tblSchedules", "[Option]") Then
                            cnSys.execute("alter table tblSchedules Add [Option] nvarchar(50)", , 128S)
                        End If
                    End If

                    ' The flag records whether any of the next three tables had to be created.
                    ' Creating any one of them triggers the migration block below.
                    blnNewTableCreated = False

                    If Not Me.doesTableExits(Sysconnectionstring, "tblDomainSummaryHostsList") Then
                        blnNewTableCreated = True
                        cnSys.execute("Create table tblDomainSummaryHostsList ([TaskName] nvarchar(255), [Report Name] nvarchar(80), [Domain Name] nvarchar(255), [Host Name] nvarchar(255))", , 128S)
                    End If

                    If Not Me.doesTableExits(Sysconnectionstring, "tblDomainScanOption") Then
                        blnNewTableCreated = True
                        cnSys.execute("Create table tblDomainScanOption ([TaskName] nvarchar(255), [Report Name] nvarchar(80), [Domain Name] nvarchar(255), [Scan Option] Integer)", , 128S)
                    End If

                    If Not Me.doesTableExits(Sysconnectionstring, "tblScheduledReports") Then
                        blnNewTableCreated = True
                        cnSys.execute("Create Table [tblScheduledReports]  ([TaskName] nvarchar(255), [Report Name] nvarchar(55), [Export] nvarchar(1), [Export Path] nvarchar(255), [Export Format] nvarchar(25), [Print] nvarchar(1), [Printer] nvarchar(255), [File Name] nvarchar(255), [Report Title] nvarchar(255),[Email] nvarchar(6),[Email Format] nvarchar(6),[To Address] nvarchar(max),[From Address] nvarchar(max),[Mail Subject] nvarchar(255),[Mail Body] nvarchar(max),[SMTP Server] nvarchar(50),[Is Zip] nvarchar(6),[Display Name] nvarchar(max))", , 128S)
                    End If

                    ' Example: if only tblScheduledReports was missing, the flag is still True and
                    ' all four move or copy calls run. Data from the older tables is moved into
                    ' the newly named ones.
                    If blnNewTableCreated = True Then
                        ' The empty last argument is passed the same way to each of these helpers
                        ' and to MoveScheduleMasterData.
                        Me.MoveTableStructureAndData(Sysconnectionstring, "tblDomScanOption", "tblDomainScanOption", "")
                        Me.MoveTableData(Sysconnectionstring, "tblDomSummaryHostsList", "tblDomainSummaryHostsList", "")
                        Me.CopyTableStructure(Sysconnectionstring, "tblScheduleMast", "tblScheduledReports", "")
                        MoveScheduleMasterData(Sysconnectionstring, "")
                        ' These criteria text rewrites run only on the one-time migration path.
                        ' They change "(ex: ...)" wording to "(e.g. ...)". A database without
                        ' tblCriteria1 has no such rows; that table is created further down.
                        If Me.doesTableExits(Sysconnectionstring, "tblCriteria1") Then
                            cnSys.execute("Update tblcriteria1 set criteria1 = " & Quotes("OS type (e.g. Windows 2000 Server)") & " where criteria1 = " & Quotes("OS type (ex: Windows 2000 Server)"), , 128S)
                            cnSys.execute("update tblcriteria1 set criteria1 = " & Quotes("Server type (e.g. Domain Controller, Member Server)") & " where criteria1 = " & Quotes("Server type (ex: Domain Controller, Member Server)"), , 128S)
                        End If
                    Else
                        ' When no new table was created, the existing domain tables have their
                        ' name columns widened. On the migration path these ALTERs are skipped.
                        If Me.doesTableExits(Sysconnectionstring, "tblDomainSummaryHostsList") Then
                            cnSys.execute("ALTER TABLE [tblDomainSummaryHostsList] ALTER COLUMN [Domain Name] nvarchar(255)")
                            cnSys.execute("ALTER TABLE [tblDomainSummaryHostsList] ALTER COLUMN [Host Name] nvarchar(255)")
                        End If

                        ' Only the Domain Name column is altered for tblDomainScanOption, since
                        ' that table has no Host Name column.
                        If Me.doesTableExits(Sysconnectionstring, "tblDomainScanOption") Then cnSys.execute("ALTER TABLE [tblDomainScanOption] ALTER COLUMN [Domain Name] nvarchar(255)")

                    End If

                    ' From here on, both the migration path and the upgrade path continue with the
                    ' remaining creates and alters.
                    If Not Me.doesTableExits(Sysconnectionstring, "tblRegKeyHistory") Then cnSys.execute("Create Table [tblRegKeyHistory] ([SNo] Integer, [Key Root] Integer, [Key Name] nvarchar(max))", , 128S)

                    If Not Me.doesTableExits(Sysconnectionstring, "tblTipSetting") Then cnSys.execute("Create Table [tblTipSetting]       ([ShowTips] nvarchar(1))", , 128S)
                    If Not Me.doesTableExits(Sysconnectionstring, "tblCustomPropertySettings") Then cnSys.execute("Create Table [tblCustomPropertySettings] ([Property Name] nvarchar(50), [Property Value] nvarchar(50))", , 128S)
                    If Not Me.doesTableExits(Sysconnectionstring, "tblUsefulKeys") Then cnSys.execute("create table [tblUsefulKeys] ([Key Name] nvarchar(255))", , 128S)
                    ' On a fresh database this create runs after the rewrite block above, so the
                    ' new table starts empty and the rewrite has nothing to touch.
                    If Not Me.doesTableExits(Sysconnectionstring, "tblCriteria1") Then cnSys.execute("Create table tblCriteria1 (TaskName nvarchar(255), ReportID nvarchar(50), [Criteria1] nvarchar (255))", , 128S)
                    If Not Me.doesTableExits(Sysconnectionstring, "tblCriteria2") Then cnSys.execute("Create table tblCriteria2 (TaskName nvarchar(255), ReportID nvarchar(50), [Criteria2] nvarchar (255))", , 128S)

                    ' The Host Input Option here matches the Integer column that the next line
                    ' adds to tblSchedules.
                    If Not Me.doesTableExits(Sysconnectionstring, "tblReportHostInputSettings") Then cnSys.execute("Create table [tblReportHostInputSettings] ([Domain Name] nvarchar(255), [TaskName] nvarchar(255), [Report Name] nvarchar(55), [Host Input Option] Integer, [Profile Name] nvarchar(150), [Profile Type] Integer)", , 128S)
                    ' Unlike the tblSchedules check further up, this line does not first test that
                    ' the table exists.
                    If Not Me.DoesFieldExistInTable(Sysconnectionstring, "tblSchedules", "[Host Input Option]") Then cnSys.execute("ALTER TABLE tblSchedules ADD [Host Input Option] Integer", , 128S)

                    ' Widens Host Name so filter and custom view rows can hold the same
                    ' 255-character host names used by the tables above.
                    If Me.doesTableExits(Sysconnectionstring, "tblFilter") Then cnSys.execute("ALTER TABLE [tblFilter] ALTER COLUMN [Host Name] nvarchar(255)")
                    If Me.doesTableExits(Sysconnectionstring, "tblCustomView") Then cnSys.execute("ALTER TABLE [tblCustomView] ALTER COLUMN [Host Name] nvarchar(255)")
                End If

            End If

            ' This is the normal exit from the Try block. The Finally block still closes the
            ' connection.
            Exit Sub
        Catch ex As Exception
            ' Err is VB's error object, which is filled in from the caught exception. The first
            ' failing statement stops every later step, and changes already executed stay in
            ' place.
            mGlob.WriteToLog(Err.Number, Err.Description, MODULE_NAME, "CheckScheduleNewTablesSQL")
        Finally
            ' Runs after every early Exit Sub and after any caught error. On the paths that closed
            ' the connection themselves, cnSys is already Nothing here.
            mGlob.CloseDBConnectionEx(cnSys)
            cnSys = Nothing
        End Try
    End Sub

#End Region
End Class
