' Brings an ARK Access database up to the current layout by creating missing tables, adding
' missing columns and widening text fields through a late-bound ADO connection using the Jet 4.0
' provider. CheckNewTables checks each object with TableExists and FieldExists, which take the
' database path rather than the open connection. It sends DDL through the connection only where a
' check calls for it, except for the column widening, which runs whenever the table exists.
' strResource chooses the path: "DomainList" or "ServerList" touches only tblServers and
' tblDomains, and any other value runs the full upgrade. If any of three replacement tables is
' created, the older tables are handed to migration routines.
#Region "Imports"

Imports System
Imports System.IO
Imports Microsoft.VisualBasic
Imports System.Runtime.InteropServices
Imports Microsoft.Win32
Imports System.Data.OleDb
Imports System.Runtime.Serialization.Soap
Imports System.Windows.Forms

#End Region

Partial Public Class DataHandler

    ''' <summary>
    ''' strDBName is used both as the Data Source in the connection string and as the path given to
    ''' every TableExists and FieldExists call. Neither ByRef argument is assigned here, so callers
    ''' see no change to them.
    ''' </summary>
    Private Sub CheckNewTables(ByRef strDBName As String, ByRef strResource As String)

        Dim bTableMoved As Boolean
        Dim objConn As Object
        ' objConn is declared As Object, so every call on it, including Execute and Close, is
        ' resolved at run time against the ADO COM object.
        objConn = CreateObject("ADODB.Connection")

        ' The connection is opened before the Try. If Open fails, the exception leaves the method
        ' without running the Finally block.
        objConn.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strDBName)
        Try

        'Code for changing size of some of the fields of the ARK Access database
        If strResource = "DomainList" Or strResource = "ServerList" Then
            ' FieldExists is only asked about tblServers after TableExists confirms the table, so
            ' the ADD runs only on an existing table that lacks the column.
            If TableExists(strDBName, "tblServers") Then
                If Not FieldExists(strDBName, "tblServers", "[Server Type]") Then
                    ' adExecuteNoRecords runs the command without returning records.
                    objConn.execute("alter table tblServers Add [Server Type] Text(15)", , adExecuteNoRecords)
                End If
            End If

            If TableExists(strDBName, "tblDomains") Then
                ' Unlike the ADD above, these ALTER COLUMN statements run on every call when the
                ' table exists, whatever the column's current width.
                objConn.Execute("ALTER TABLE [tblDomains] ALTER COLUMN [Domain Name] Text(255)")
            End If
            If TableExists(strDBName, "tblServers") Then
                objConn.Execute("ALTER TABLE [tblServers] ALTER COLUMN [Domain Name] Text(255)")
                objConn.Execute("ALTER TABLE [tblServers] ALTER COLUMN [Host Name] Text(255)")
            End If

            ' Setting objConn to Nothing after closing makes the Finally block's IsNot Nothing
            ' test false, so Close is not called a second time on this path.
            objConn.Close()
            objConn = Nothing
        Else

            'Create the tbltCustomList table if the database does not have it

            If Not TableExists(strDBName, "tbltCustomList") Then

                ' Each CREATE in this branch sits behind a TableExists check, so a repeated call
                ' finds the table and sends no DDL. An existing table with an older column set is
                ' left unchanged.
                objConn.execute("Create table tbltCustomList (TaskName Text(255), ReportID Text(50), [NodeText] Text (255), [NodeTag] Text(50))", , adExecuteNoRecords)

            End If

            If Not TableExists(strDBName, "tblHostsListForObjectEnum") Then
                objConn.execute("Create Table [tblHostsListForObjectEnum]     ([TaskName] Text(255), [Host Name] Text(255), [Report Name] Text(50), [Enum Object Type] Text(40),[HostOption] Number,[ProfileName] text(255))", , adExecuteNoRecords)
            End If

            If Not TableExists(strDBName, "tblSharedFoldersList") Then
                objConn.execute("Create Table [tblSharedFoldersList] ([TaskName] Text(255), ReportID Text(50), ServerName TEXT(255),  [Folder Path] TEXT(255), [Folder Level] Integer, [Include subFolders] YesNo,[DomainName] text(255))", , adExecuteNoRecords)
            End If

            If Not TableExists(strDBName, "tblAccountsList") Then
                objConn.execute("Create Table [tblAccountsList]        ([TaskName] Text(255), ReportID Text(50), ServerName TEXT(255),  [Account Name] TEXT(255))", , adExecuteNoRecords)
            End If

            If Not TableExists(strDBName, "tblFolderPermReportLevelOptions") Then
                objConn.execute("Create Table [tblFolderPermReportLevelOptions] ([TaskName] Text(255), ReportID Text(50), [Hide Identical Permissions] Text(3))", , adExecuteNoRecords)
            End If

            ' New columns on the schedule tables are added only when the table is present and
            ' FieldExists reports the bracketed column name missing.
            If TableExists(strDBName, "tblScheduleMain") Then
                ' check for field 
                If Not FieldExists(strDBName, "tblScheduleMain", "[TaskType]") Then
                    objConn.execute("alter table tblScheduleMain Add [TaskType] Text(50)", , adExecuteNoRecords)
                End If
            End If


            If TableExists(strDBName, "tblSchedules") Then
                ' check for field 
                If Not FieldExists(strDBName, "tblSchedules", "[Option]") Then
                    objConn.execute("alter table tblSchedules Add [Option] Text(50)", , adExecuteNoRecords)
                End If

            End If

            ' bTableMoved becomes True if any one of the next three tables is missing. For
            ' example, if only tblScheduledReports is absent, all three move routines and
            ' StandardizeHostsInfoStorage still run.
            bTableMoved = False
            If Not TableExists(strDBName, "tblDomainSummaryHostsList") Then
                bTableMoved = True
                objConn.execute("Create table tblDomainSummaryHostsList ([TaskName] Text(255), [Report Name] Text(80), [Domain Name] Text(255), [Host Name] Text(255))", , adExecuteNoRecords)

            End If

            If Not TableExists(strDBName, "tblDomainScanOption") Then
                bTableMoved = True
                objConn.execute("Create table tblDomainScanOption ([TaskName] Text(255), [Report Name] Text(80), [Domain Name] Text(255), [Scan Option] Integer)", , adExecuteNoRecords)

            End If

            If Not TableExists(strDBName, "tblScheduledReports") Then
                bTableMoved = True
                objConn.execute("Create Table [tblScheduledReports]  ([TaskName] Text(255), [Report Name] Text(55), [Export] Text(1), [Export Path] Text(255), [Export Format] Text(25), [Print] Text(1), [Printer] Text(255), [File Name] Text(255), [Report Title] Text(255),[Email] text(6),[Email Format] text(6),[To Address] memo,[From Address] memo,[Mail Subject] Text(255),[Mail Body] memo,[SMTP Server] text(50),[Is Zip] text(6),[Display Name] memo)", , adExecuteNoRecords)
            End If

            If bTableMoved Then

                ' The move routines run only after the three CREATE checks above, so every target
                ' table named here exists by this point. Each receives the database path plus an
                ' old and a new table name.
                MoveDomainScanSettingsToNewTable(strDBName, "tblDomScanOption", "tblDomainScanOption")

                MoveDomainScanHostsListToNewTable(strDBName, "tblDomSummaryHostsList", "tblDomainSummaryHostsList")

                MoveScheduledReportsToNewTable(strDBName, "tblScheduleMast", "tblScheduledReports")

                StandardizeHostsInfoStorage(strDBName)

                If TableExists(strDBName, "tblCriteria1") Then
                    ' These updates replace stored criteria text that uses the "ex:" wording with
                    ' the "e.g." wording. They run only on a pass where a replacement table was
                    ' created and only if tblCriteria1 already exists.
                    objConn.execute("Update tblcriteria1 set criteria1 = " & Quotes("OS type (e.g. Windows 2000 Server)") & " where criteria1 = " & Quotes("OS type (ex: Windows 2000 Server)"), , adExecuteNoRecords)
                    objConn.execute("update tblcriteria1 set criteria1 = " & Quotes("Server type (e.g. Domain Controller, Member Server)") & " where criteria1 = " & Quotes("Server type (ex: Domain Controller, Member Server)"), , adExecuteNoRecords)
                End If

            End If

                ' Tables that already existed get their name fields widened to 255. Tables created
                ' in this call already have that size, so the change leaves them as they are.
                If TableExists(strDBName, "tblDomainSummaryHostsList") Then

                    objConn.Execute("ALTER TABLE [tblDomainSummaryHostsList] ALTER COLUMN [Domain Name] Text(255)")
                    objConn.Execute("ALTER TABLE [tblDomainSummaryHostsList] ALTER COLUMN [Host Name] Text(255)")
                End If

                If TableExists(strDBName, "tblDomainScanOption") Then
                    objConn.Execute("ALTER TABLE [tblDomainScanOption] ALTER COLUMN [Domain Name] Text(255)")

                End If

            'Added table tblRegKeyHistory: For identifying the recent keys viewed 
            If Not TableExists(strDBName, "tblRegKeyHistory") Then

                ' [Key Root] is stored as a Number and [Key Name] as Memo, so a key path is not
                ' cut off at 255 characters.
                objConn.execute("Create Table [tblRegKeyHistory] ([SNo] Number, [Key Root] Number, [Key Name] Memo)", , adExecuteNoRecords)
            End If

            'Added table tblTipSetting: For enabling or disabling the Tip of the day for ARK280
            If Not TableExists(strDBName, "tblTipSetting") Then

                objConn.execute("Create Table [tblTipSetting]       ([ShowTips] Text(1))", , adExecuteNoRecords)
            End If

            'Added table tblCustomPropertySettings: For defining the custom properties of ARK280.
            If Not TableExists(strDBName, "tblCustomPropertySettings") Then

                objConn.execute("Create Table [tblCustomPropertySettings] ([Property Name] Text(50), [Property Value] Text(50))", , adExecuteNoRecords)
            End If

            'Create table tblUsefulKeys if it doesn't exist
            If Not TableExists(strDBName, "tblUsefulKeys") Then

                objConn.execute("create table [tblUsefulKeys] ([Key Name] Text(255))", , adExecuteNoRecords)
            End If

            'create tblCriteria1 if it doesn't exist
            If Not TableExists(strDBName, "tblCriteria1") Then

                ' tblCriteria1 is created after the text update above. A database that lacks it
                ' therefore skips the update and gets an empty table.
                objConn.execute("Create table tblCriteria1 (TaskName Text(255), ReportID Text(50), [Criteria1] Text (255))", , adExecuteNoRecords)
            End If

            If Not TableExists(strDBName, "tblCriteria2") Then

                objConn.execute("Create table tblCriteria2 (TaskName Text(255), ReportID Text(50), [Criteria2] Text (255))", , adExecuteNoRecords)
            End If

            If Not TableExists(strDBName, "tblReportHostInputSettings") Then

                objConn.execute("Create table [tblReportHostInputSettings] ([Domain Name] Text(255), [TaskName] Text(255), [Report Name] Text(55), [Host Input Option] Number, [Profile Name] Text(150), [Profile Type] Number)", , adExecuteNoRecords)
            End If

            ' added the below code [Host Input Option] in tblSchedule thru 2.8.0
            If Not FieldExists(strDBName, "tblSchedules", "[Host Input Option]") Then
                ' Adds [Host Input Option] as a Number column to tblSchedules when FieldExists
                ' reports it missing.
                objConn.execute("ALTER TABLE tblSchedules ADD [Host Input Option] Number", , adExecuteNoRecords)
            End If

            If TableExists(strDBName, "tblFilter") Then
                ' The Host Name columns of tblFilter and tblCustomView are widened to 255 on every
                ' full-upgrade call, matching the width used in the tables created above.
                objConn.Execute("ALTER TABLE [tblFilter] ALTER COLUMN [Host Name] Text(255)")
            End If

            If TableExists(strDBName, "tblCustomView") Then
                objConn.Execute("ALTER TABLE [tblCustomView] ALTER COLUMN [Host Name] Text(255)")
            End If

            ' Close and Nothing on this path, as in the other branch, leave the Finally block
            ' nothing to do after a normal finish.
            objConn.Close()
            objConn = Nothing
        End If
        Finally
            ' This Close runs only when an Execute or a helper call threw before a branch cleared
            ' objConn.
            If objConn IsNot Nothing Then objConn.Close()
        End Try

    End Sub

End Class
