' Upgrades an Access database file to the schema the application expects. It only acts when the
' back end is Access: it opens one late-bound ADO connection and picks a branch from the logical
' database name. Each branch creates missing tables, adds missing columns and widens text columns.
' DoesTableExist and DoesFieldExist are given the file path, not this connection, so the checks
' run apart from the connection that runs the DDL. In the general branch, creating certain
' scheduling tables counts as a first run, and the Migrate_ methods then copy old data into them,
' so those tables must exist before the migrations are called.
Imports SELLETOCommon

Partial Public Class DataHandler

    ''' <summary>
    ''' strDBName chooses the branch: "Power Search", "DomainList" or "ServerList", "Domains", and
    ''' any other name, including an unknown one, falls into the general branch. When the back end
    ''' is not Access, the sub does nothing.
    ''' </summary>
    Private Sub ModifyTables(ByRef strDBFilePath As String, ByRef strDBName As String)
        ' This is the ADO flag that tells the provider a command returns no rowset. It is passed
        ' as the Options argument of each DDL Execute call.
        Const adExecuteNoRecords As Short = 128
        ' Set to True when any of the three scheduling tables is created during this call; it
        ' decides whether the one-time data migrations run.
        Dim blnFirstTime As Boolean
        ' Declared as Object so the ADODB COM objects are created with CreateObject and their
        ' members resolve at run time, with no compile-time reference.
        Dim conObj As Object = Nothing
        Dim strTableName, strFieldName As String

        If ADConnectionManager.BackEndDatabase = BEDatabase.AccessDatabase Then
            conObj = CreateObject("ADODB.Connection")
            ' The path is joined straight into a Jet 4.0 OLEDB connection string; the file is
            ' expected to be an .mdb that Jet can open.
            conObj.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strDBFilePath)
            Try

            ' Creates the four audit tables only when they are absent, so calling this again on an
            ' upgraded file changes nothing.
            If strDBName = "Power Search" Then
                If Not DoesTableExist(strDBFilePath, "tblSelectedAuditTypes") Then
                    conObj.execute("Create Table [tblSelectedAuditTypes]    ([TaskName] Text(255), [Name] Text(25))", , adExecuteNoRecords)
                End If
                If Not DoesTableExist(strDBFilePath, "tblAuditSelectedPermissions") Then
                    conObj.execute("Create Table [tblAuditSelectedPermissions]    ([TaskName] Text(255), [Name] Text(255),[Type] Text(5))", , adExecuteNoRecords)
                End If

                If Not DoesTableExist(strDBFilePath, "tblFolders-AuditPowerSearch-Property") Then
                    conObj.execute("Create Table [tblFolders-AuditPowerSearch-Property] ([TaskName] text(255),[Host Name] TEXT(255), [Share Name] Text(255), [Folder/File Name] TEXT(255), [Folder/File Path] Text(255), [Owner] Text(255))", , adExecuteNoRecords)
                End If
                If Not DoesTableExist(strDBFilePath, "tblFolders-AuditPowerSearch-Security") Then
                    conObj.execute("Create Table [tblFolders-AuditPowerSearch-Security]([TaskName] text(255),[Host Name] TEXT(255), [SecShareName] Text(255),[SecFolder/FileName] TEXT(255), [SecFolder/FilePath] Text(255),[User/Group Name] TEXT(255), [Permissions] memo,[Additional Permissions] memo, [Access Control Type] Text(25),[Inherited] Text(6),[SID] Text(255),[Object Type] Text(10))", , adExecuteNoRecords)
                End If

                ' This branch never creates tblSearchReports. It only adds the ReportType and
                ' IsBasic columns when the table already exists.
                If DoesTableExist(strDBFilePath, "tblSearchReports") Then
                    strTableName = "tblSearchReports"
                    strFieldName = "[ReportType]"
                    ' Field names are passed in brackets, for example "[ReportType]", and every
                    ' DoesFieldExist call in this sub uses that form.
                    If Not DoesFieldExist(strDBFilePath, strTableName, strFieldName) Then
                        conObj.execute("alter table tblSearchReports Add [ReportType] text(10)", , adExecuteNoRecords)
                    End If
                    strTableName = "tblSearchReports"
                    strFieldName = "[IsBasic]"
                    If Not DoesFieldExist(strDBFilePath, strTableName, strFieldName) Then
                        conObj.execute("alter table tblSearchReports Add [IsBasic] text(10)", , adExecuteNoRecords)
                    End If
                End If

                ' Each branch closes and clears the connection itself. Clearing it means the
                ' Finally block does not close it a second time on the normal path.
                conObj.Close()
                conObj = Nothing
            ElseIf strDBName = "DomainList" Or strDBName = "ServerList" Then
                ' Adds the Server Type column to older server lists that were created before it
                ' existed.
                If DoesTableExist(strDBFilePath, "tblServers") Then
                    strTableName = "tblServers"
                    strFieldName = "[Server Type]"
                    If Not DoesFieldExist(strDBFilePath, strTableName, strFieldName) Then
                        conObj.execute("alter table tblServers Add [Server Type] Text(15)", , adExecuteNoRecords)
                    End If

                    strTableName = "tblServers"
                    strFieldName = "[Server Type]"
                    If Not DoesFieldExist(strDBFilePath, strTableName, strFieldName) Then
                        conObj.execute("alter table tblServers Add [Server Type] Text(15)", , adExecuteNoRecords)
                    End If
                End If
                ' No column check is made here, so this ALTER COLUMN runs on every call. It
                ' re-declares Domain Name as Text(255), which widens a shorter column and restates
                ' one that is already 255.
                If DoesTableExist(strDBFilePath, "tblDomains") Then
                    conObj.execute("ALTER TABLE [tblDomains] ALTER COLUMN [Domain Name] Text(255)", , adExecuteNoRecords)
                End If
                If DoesTableExist(strDBFilePath, "tblServers") Then
                    conObj.execute("ALTER TABLE [tblServers] ALTER COLUMN [Domain Name] Text(255)", , adExecuteNoRecords)
                    conObj.execute("ALTER TABLE [tblServers] ALTER COLUMN [Host Name] Text(255)", , adExecuteNoRecords)
                End If
                conObj.Close()
                conObj = Nothing
            ElseIf strDBName = "Domains" Then
                ' For the "Domains" file, each of the two tables gets an IP Address column if it
                ' lacks one. A missing table is left missing.
                If DoesTableExist(strDBFilePath, "tblApplicationSummary") Then
                    strTableName = "tblApplicationSummary"
                    strFieldName = "[IP Address]"
                    If Not DoesFieldExist(strDBFilePath, strTableName, strFieldName) Then
                        conObj.execute("alter table tblApplicationSummary ADD [IP Address] TEXT(255)", , adExecuteNoRecords)
                    End If
                End If
                If DoesTableExist(strDBFilePath, "tblDisk") Then
                    strTableName = "tblDisk"
                    strFieldName = "[IP Address]"
                    If Not DoesFieldExist(strDBFilePath, strTableName, strFieldName) Then
                        conObj.execute("alter table tblDisk  ADD [IP Address] TEXT(255)", , adExecuteNoRecords)
                    End If
                End If

                conObj.Close()
                conObj = Nothing

                'likewise other tables may be added here
            Else
                ' The general branch, taken for any other name. It creates the task and report
                ' option tables, adds columns, runs the first-time migrations, widens host and
                ' domain columns, and creates small settings tables.
                If Not DoesTableExist(strDBFilePath, "tbltCustomList") Then
                    conObj.execute("Create table tbltCustomList (TaskName Text(255), ReportID Text(50), [NodeText] Text (255), [NodeTag] Text(50))", , adExecuteNoRecords)
                End If

                If Not DoesTableExist(strDBFilePath, "tblHostsListForObjectEnum") Then
                    conObj.execute("Create Table [tblHostsListForObjectEnum] " & _
                                    "    ([TaskName] Text(255), [Host Name] Text(255), [Report Name] Text(50), [Enum Object Type] Text(40)," & _
                                    "[HostOption] Number,[ProfileName] text(255))", , adExecuteNoRecords)
                End If

                If Not DoesTableExist(strDBFilePath, "tblSharedFoldersList") Then
                    conObj.execute("Create Table [tblSharedFoldersList] ([TaskName] Text(255), ReportID Text(50), ServerName TEXT(255), " & _
                                                " [Folder Path] TEXT(255), [Folder Level] Integer, [Include subFolders] YesNo,[DomainName] text(255))", , adExecuteNoRecords)
                End If

                If Not DoesTableExist(strDBFilePath, "tblAccountsList") Then
                    conObj.execute("Create Table [tblAccountsList] " & _
                        "       ([TaskName] Text(255), ReportID Text(50), ServerName TEXT(255),  [Account Name] TEXT(255))", , adExecuteNoRecords)
                End If

                ' A newly created table already includes the CanValidate and Vald* columns, so the
                ' two ALTER blocks below only change tables made before those columns were added.
                If Not DoesTableExist(strDBFilePath, "tblFolderPermReportLevelOptions") Then
                    conObj.execute("Create Table [tblFolderPermReportLevelOptions] " & _
                        "([TaskName] Text(255), ReportID Text(50), [Hide Identical Permissions] Text(3)," & _
                        "[Include Membership] Text(3),[Include SID] Text(3),[CanValidate] Text(6),[SkipCollection] Text(6)," & _
                        "[ValdSMTPServer] Text(50),[ValdMailBody] memo,[ValdMailSubject] Text(255),[ValdFromAddress] memo," & _
                        "[ValdToAddress] memo)", , adExecuteNoRecords)
                End If

                If DoesTableExist(strDBFilePath, "tblFolderPermReportLevelOptions") Then
                    strTableName = "tblFolderPermReportLevelOptions"
                    strFieldName = "[CanValidate]"
                    If Not DoesFieldExist(strDBFilePath, strTableName, strFieldName) Then
                        ' Only CanValidate is checked, but SkipCollection is added in the same
                        ' statement. The two columns are treated as arriving together.
                        conObj.execute("alter Table [tblFolderPermReportLevelOptions] Add [CanValidate] Text(6),[SkipCollection] Text(6)", , adExecuteNoRecords)
                    End If
                End If

                If DoesTableExist(strDBFilePath, "tblFolderPermReportLevelOptions") Then
                    strTableName = "tblFolderPermReportLevelOptions"
                    strFieldName = "[ValdSMTPServer]"
                    If Not DoesFieldExist(strDBFilePath, strTableName, strFieldName) Then
                        ' ValdSMTPServer stands for the whole group: when it is missing, all five
                        ' validation mail columns are added in one statement.
                        conObj.execute("alter Table [tblFolderPermReportLevelOptions] Add [ValdSMTPServer] Text(50)," & _
                                        "[ValdMailBody] memo,[ValdMailSubject] Text(255),[ValdFromAddress] memo," & _
                                        "[ValdToAddress] memo", , adExecuteNoRecords)
                    End If
                End If
                If DoesTableExist(strDBFilePath, "tblScheduleMain") Then
                    strTableName = "tblScheduleMain"
                    strFieldName = "[TaskType]"
                    If Not DoesFieldExist(strDBFilePath, strTableName, strFieldName) Then
                        conObj.execute("alter table tblScheduleMain Add [TaskType] Text(50)", , adExecuteNoRecords)
                    End If
                End If
                If DoesTableExist(strDBFilePath, "tblSchedules") Then
                    strTableName = "tblSchedules"
                    strFieldName = "[Option]"
                    If Not DoesFieldExist(strDBFilePath, strTableName, strFieldName) Then
                        conObj.execute("alter table tblSchedules Add [Option] Text(50)", , adExecuteNoRecords)
                    End If
                End If
                ' Reset before the three checks. If any one table is created, the flag becomes
                ' True. For example, when tblDomainSummaryHostsList exists but tblScheduledReports
                ' does not, all four migrations still run.
                blnFirstTime = False
                If Not DoesTableExist(strDBFilePath, "tblDomainSummaryHostsList") Then
                    blnFirstTime = True
                    conObj.execute("Create table tblDomainSummaryHostsList ([TaskName] Text(255), [Report Name] Text(80), [Domain Name] Text(255), [Host Name] Text(255))", , adExecuteNoRecords)
                End If
                If Not DoesTableExist(strDBFilePath, "tblDomainScanOption") Then
                    blnFirstTime = True
                    conObj.execute("Create table tblDomainScanOption ([TaskName] Text(255), [Report Name] Text(80), [Domain Name] Text(255), [Scan Option] Integer)", , adExecuteNoRecords)
                End If
                If Not DoesTableExist(strDBFilePath, "tblScheduledReports") Then
                    blnFirstTime = True
                    conObj.execute("Create Table [tblScheduledReports]  " & _
                    "([TaskName] Text(255), [Report Name] Text(55), [Export] Text(1), [Export Path] Text(255), [Export Format] Text(25), [Print] Text(1), [Printer] Text(255), [File Name] Text(255)" & _
                    ", [Report Title] Text(255),[Email] text(6),[Email Format] text(6)" & _
                    ",[To Address] memo,[From Address] memo,[Mail Subject] Text(255),[Mail Body] memo,[SMTP Server] text(50)" & _
                    ",[Is Zip] text(6),[Display Name] memo)", , adExecuteNoRecords)
                End If
                If blnFirstTime Then
                    ' Each migration receives the file path, an older source table and the target
                    ' table created just above. They must run after the CREATE statements, or the
                    ' targets would not exist yet.
                    Migrate_tblDomainScanOption(strDBFilePath, "tblDomScanOption", "tblDomainScanOption")
                    Migrate_tblDomainSummaryHostsList(strDBFilePath, "tblDomSummaryHostsList", "tblDomainSummaryHostsList")
                    Migrate_tblScheduledReports(strDBFilePath, "tblScheduleMast", "tblScheduledReports")
                    ' This call gets only the file path, unlike the three calls before it, which
                    ' also name a source and target table.
                    Migrate_tblScheduledReportsSchedule(strDBFilePath)
                    ' Rewrites the stored wording of two criteria from "ex:" to "e.g.". This is
                    ' tied to the first-time path so it runs along with the migration rather than
                    ' on every upgrade. A file without tblCriteria1 has no such rows; that table
                    ' is created further down.
                    If DoesTableExist(strDBFilePath, "tblCriteria1") Then
                    ' The WHERE clause matches the old wording exactly. Rows already reworded, or
                    ' rows with other text, are not touched. Quotes builds the SQL string literal
                    ' for both values.
                    conObj.execute("Update tblcriteria1 set criteria1 = " & AppGlobals.Utility.Quotes("OS type (e.g. Windows 2000 Server)") & " where criteria1 = " & AppGlobals.Utility.Quotes("OS type (ex: Windows 2000 Server)"), , adExecuteNoRecords)
                    conObj.execute("update tblcriteria1 set criteria1 = " & AppGlobals.Utility.Quotes("Server type (e.g. Domain Controller, Member Server)") & " where criteria1 = " & AppGlobals.Utility.Quotes("Server type (ex: Domain Controller, Member Server)"), , adExecuteNoRecords)
                    End If
                End If
                    'Add new fields into tables here
                    If DoesTableExist(strDBFilePath, "tblDomainSummaryHostsList") Then
                        ' These ALTER COLUMN calls pass no Options argument and run on every call
                        ' whenever the table exists, widening Domain Name and Host Name to 255
                        ' characters.
                        conObj.execute("ALTER TABLE [tblDomainSummaryHostsList] ALTER COLUMN [Domain Name] Text(255)")
                        conObj.execute("ALTER TABLE [tblDomainSummaryHostsList] ALTER COLUMN [Host Name] Text(255)")
                    End If
                    If DoesTableExist(strDBFilePath, "tblDomainScanOption") Then
                        conObj.execute("ALTER TABLE [tblDomainScanOption] ALTER COLUMN [Domain Name] Text(255)")
                    End If

                ' Each small settings table is created empty when missing. Nothing here fills in
                ' default rows.
                If Not DoesTableExist(strDBFilePath, "tblRegKeyHistory") Then
                    conObj.execute("Create Table [tblRegKeyHistory] ([SNo] Number, [Key Root] Number, [Key Name] Memo)", , adExecuteNoRecords)
                End If
                If Not DoesTableExist(strDBFilePath, "tblTipSetting") Then
                    conObj.execute("Create Table [tblTipSetting]       ([ShowTips] Text(1))", , adExecuteNoRecords)
                End If
                If Not DoesTableExist(strDBFilePath, "tblCustomPropertySettings") Then
                    conObj.execute("Create Table [tblCustomPropertySettings] ([Property Name] Text(50), [Property Value] Text(50))", , adExecuteNoRecords)
                End If
                If Not DoesTableExist(strDBFilePath, "tblUsefulKeys") Then
                    conObj.execute("create table [tblUsefulKeys] ([Key Name] Text(255))", , adExecuteNoRecords)
                End If
                ' A tblCriteria1 created at this point starts empty, so the reworded criteria
                ' above never apply to it.
                If Not DoesTableExist(strDBFilePath, "tblCriteria1") Then
                    conObj.execute("Create table tblCriteria1 (TaskName Text(255), ReportID Text(50), [Criteria1] Text (255))", , adExecuteNoRecords)
                End If

                If Not DoesTableExist(strDBFilePath, "tblCriteria2") Then
                    conObj.execute("Create table tblCriteria2 (TaskName Text(255), ReportID Text(50), [Criteria2] Text (255))", , adExecuteNoRecords)
                End If

                If Not DoesTableExist(strDBFilePath, "tblReportHostInputSettings") Then
                    ' This table is created with no data. Filling it is left to other code.
                    conObj.execute("Create table [tblReportHostInputSettings] ([Domain Name] Text(255), [TaskName] Text(255), [Report Name] Text(55), [Host Input Option] Number, [Profile Name] Text(150), [Profile Type] Number)", , adExecuteNoRecords)
                End If
                ' Unlike the column checks above, this one is not preceded by a DoesTableExist
                ' test for tblSchedules.
                If Not DoesFieldExist(strDBFilePath, "tblSchedules", "[Host Input Option]") Then
                    conObj.execute("ALTER TABLE tblSchedules ADD [Host Input Option] Number", , adExecuteNoRecords)
                End If
                If DoesTableExist(strDBFilePath, "tblFilter") Then
                    ' Widens Host Name in the filter and custom view tables on every call, in the
                    ' same way as the domain tables above.
                    conObj.execute("ALTER TABLE [tblFilter] ALTER COLUMN [Host Name] Text(255)")
                End If
                If DoesTableExist(strDBFilePath, "tblCustomView") Then
                    conObj.execute("ALTER TABLE [tblCustomView] ALTER COLUMN [Host Name] Text(255)")
                End If
                ' This is the normal close for the general branch. Clearing the variable leaves
                ' nothing for the Finally block to do.
                conObj.Close()
                conObj = Nothing
            End If
            Finally
                ' The connection is still set here only when an exception skipped a branch's own
                ' Close. Closing it then releases the file before the exception moves on to the
                ' caller.
                If conObj IsNot Nothing Then conObj.Close()
            End Try
        End If
    End Sub
End Class
