' Makes sure that the SQL Server database and tables a schedule resource needs exist before that
' resource is used. The resource name is mapped to a database name, and the database is checked
' for existence. For eight named resources, an existing database is passed to CheckScheduleDB, and
' five of them return from there. For every other path the database is created if absent, a second
' connection is opened, and a Select Case on the resource name creates each of that resource's
' tables that ResourceTableExistsSQL does not report. Table names are plain concatenations of
' prefix pieces and a fixed suffix, and any error is logged and followed by closing the
' connection.
Imports SELLETOCommon.mGlob
Imports IxtaVik
Imports SELLETOCommon

Partial Public Class DataHandler

    ''' <summary>
    ''' Returns True only on the early exits taken when the database already existed: a failed open
    ''' of the check connection, or one of the five settings resources after CheckScheduleDB ran.
    ''' Every path that reaches the table-creation block returns False, whether or not tables were
    ''' created. A resource of "." stands for the global GStr_Resource.
    ''' </summary>
    Public Function CheckScheduleSQLDB(AStr_Resource As String, strTimeStampedName As String) As Boolean

        ' Stays empty when SingleSQLDbName yields nothing for the resource, and that ends the
        ' function before any connection is opened.
        Dim strDatabase As String = String.Empty

        ' Connection used for creating tables. As an Object, every call on it is late-bound. It is
        ' still Nothing if an exception is raised before it is opened, and in that state the catch
        ' block passes it to CloseDBConnectionEx.
        Dim Mydb As Object
        ' Starts True and may be cleared by a successful CreateSQLDatabase, but it is cleared
        ' again before it is tested, so it never blocks the table-creation block.
        Dim bError As Boolean = True
        ' Filled only after Mydb opens. Only the Domains, Resources, Users, Policies, Services,
        ' Events and Inventory Summary cases read it. Reports and the configuration-info cases
        ' build their own prefix inline.
        Dim strTableName As String = String.Empty
        ' Separate connection, used only on the path that hands an existing database to
        ' CheckScheduleDB. It is closed there before Mydb is opened, so the two connections are
        ' never open at once.
        Dim adocn As Object
        ' Column list shared by the four Events log tables, so that all four get an identical
        ' layout.
        Dim strFields As String = String.Empty
        Try
            ' A single dot stands for the globally current resource, so the mapping and every
            ' Select Case below see the real name and never the dot.
            If AStr_Resource = "." Then AStr_Resource = GStr_Resource

            ' The database is chosen by resource name alone, so two calls for the same resource
            ' with different time-stamped names share one database and differ only in their table
            ' names.
            strDatabase = SingleSQLDbName(AStr_Resource)

            ' Exit Function before any assignment returns the Boolean default, False, so an
            ' unmapped resource looks to the caller like a missing database.
            If String.IsNullOrEmpty(strDatabase) Then Exit Function

            ' The function's own name serves as a working variable from here on. The existence
            ' result decides the early-return path below and also whether the database is created
            ' later.
            CheckScheduleSQLDB = DataHandlerADMF.CheckSQLExistence(strDatabase)


            ' Only these eight resources get the CheckScheduleDB pass on an existing database. All
            ' other resources go straight to the creation part.
            Select Case AStr_Resource
                Case "Filter", "CustomView", "CustomReport", "Favorites", "Schedule", "DomainList", "ServerList", "Domains"
                    ' When the database does not exist yet, this block is skipped, so
                    ' CheckScheduleDB never runs against a freshly created database.
                    If CheckScheduleSQLDB = True Then
                        ' If the open fails, the function exits with True already assigned. The
                        ' caller sees an existing database even though CheckScheduleDB did not
                        ' run.
                        If OpenDBConnectionEx(adocn, strDatabase) = False Then Exit Function

                        ' Receives the database name rather than the open connection, and its
                        ' result is discarded, so only exceptions from it can change the outcome.
                        ' An exception would be logged with the return value still True.
                        CheckScheduleDB(strDatabase, AStr_Resource, strTimeStampedName)

                        ' Splits the eight resources: five finish here, and the other three close
                        ' the check connection and go on to the creation block.
                        Select Case AStr_Resource
                            ' For these five, nothing after this point runs when the database
                            ' already existed.
                            Case "Filter", "CustomView", "CustomReport", "Favorites", "Schedule"
                                ' Nothing has reassigned the function value since the outer test,
                                ' so this test holds and these five always return True here once
                                ' the connection opened.
                                If CheckScheduleSQLDB = True Then
                                    ' Runs CleanUpDBConnection before Close on the still-open
                                    ' connection, and both run before the early exit, so the check
                                    ' connection is not left open.
                                    CleanUpDBConnection(adocn)
                                    adocn.Close()
                                    adocn = Nothing
                                    ' Leaves with True, skipping the creation block and Mydb
                                    ' entirely.
                                    Exit Function
                                End If
                            ' DomainList, ServerList and Domains release the check connection and
                            ' fall through with the value still True, so the database-creation
                            ' step below is skipped for them.
                            Case Else
                                ' Same release order as the five-resource branch, but without an
                                ' exit, because these three still need the table-creation pass.
                                CleanUpDBConnection(adocn)
                                adocn.Close()
                                adocn = Nothing
                        End Select
                    End If
            End Select

            ' True here means either that the database existed for one of the three fall-through
            ' resources, or that it existed for a resource outside the eight. In both cases no
            ' creation is attempted.
            If CheckScheduleSQLDB = False Then
                ' A failed create is not reported to the caller: the table block below still tries
                ' to open the database, and if that open fails, no tables are made.
                If DataHandlerADMF.CreateSQLDatabase(strDatabase) = True Then bError = False
            End If
            ' From here the function returns False on every path, including a later caught
            ' exception, because nothing below assigns it again.
            CheckScheduleSQLDB = False
            ' Clears the flag regardless of the create result, so the test that follows always
            ' passes.
            bError = False
            If bError = False Then
                ' If the open fails, the whole Select is skipped and no tables are created, but
                ' CloseDBConnectionEx still runs on Mydb after the If blocks.
                If OpenDBConnectionEx(Mydb, strDatabase) = True Then
                    ' Computed for every resource, though several cases below ignore it. It is
                    ' built from both the resource and the time-stamped name, so one database can
                    ' hold separately named table sets per run.
                    strTableName = GetSQLTablesPrefixName(AStr_Resource, strTimeStampedName)
                    ' Each case pairs an existence check with a CREATE TABLE, so calling this
                    ' again for the same names creates only the tables that are still missing and
                    ' leaves existing data untouched.
                    Select Case AStr_Resource
                        ' These two resources get no tables of their own here. Their pass through
                        ' CheckScheduleDB above is all they get on an existing database.
                        Case "DomainList", "ServerList"
                        ' These five reach this case only when their database did not exist before
                        ' the call. The new database is left with no tables, and CheckScheduleDB
                        ' is not called for it.
                        Case "Filter", "CustomView", "CustomReport", "Favorites", "Schedule"
                        ' Exit Select leaves the Select at once, so this resource only gets its
                        ' database created and Mydb opened and closed.
                        Case "TempScheduleInfo"
                            Exit Select
                        ' Domains reaches this case after CheckScheduleDB ran on an existing
                        ' database, or directly after the database was created.
                        Case "Domains"
                            ' For this case and the Resources, Users, Policies, Services, Events
                            ' and Inventory Summary cases, the default schedule tables are made
                            ' before the resource's own tables. The configuration-info cases make
                            ' them last.
                            MakeDefaultScheduleSQLTables(Mydb, strDatabase, strTimeStampedName, AStr_Resource)

                            ' The name passed to ResourceTableExistsSQL must match the
                            ' bracketed name in the CREATE text exactly, or the guard and the
                            ' create refer to different tables. The same rule holds for every
                            ' pair below.
                            If ResourceTableExistsSQL(Mydb, strTableName & "tblDomainSummary") = False Then
                                ' 128 is ADO's adExecuteNoRecords option, so no recordset is built
                                ' for this DDL, and the empty second argument skips the
                                ' records-affected count. With a prefix of "X" the table is named
                                ' [XtblDomainSummary].
                                Mydb.Execute("Create Table   [" & strTableName & "tblDomainSummary] ([Domain Name] nvarchar(255), [Host Name] nvarchar(255), [Attribute] nvarchar(255))", , 128S)
                            End If

                            ' Two-column list of domain and host pairs. The configuration-info
                            ' cases create a table of the same layout under their own longer
                            ' prefix.
                            If ResourceTableExistsSQL(Mydb, strTableName & "tblDomainSummaryHostsList") = False Then
                                ' Only the extra spaces after "Create Table" differ from the other
                                ' creates, and SQL ignores them.
                                Mydb.Execute("Create Table   [" & strTableName & "tblDomainSummaryHostsList] ([Domain Name] nvarchar(255), [Host Name] nvarchar(255))", , 128S)
                            End If

                            ' Its columns are narrower than most here: 25 characters for the
                            ' domain, 65 for the host and 15 for the server type. A 30-character
                            ' domain name does not fit this [Domain Name] column.
                            If ResourceTableExistsSQL(Mydb, strTableName & "tblServers") = False Then
                                Mydb.Execute("Create Table  [" & strTableName & "tblServers]([Domain Name] nvarchar(25), [Host Name] nvarchar(65), [Server Type] nvarchar(15))", , 128S)
                            End If

                            ' The Domains version of tblDisk has ten columns, with [Domain Name]
                            ' first and [IP Address] last. The Resources case makes an
                            ' eight-column tblDisk without them. If both resources ever got the
                            ' same prefix, whichever ran first would decide the layout, because
                            ' the guard skips the second create.
                            If ResourceTableExistsSQL(Mydb, strTableName & "tblDisk") = False Then
                                ' Comment and Path use nvarchar(max) because their lengths are
                                ' open-ended. The use counts are stored as text, so code reading
                                ' them must convert.
                                Mydb.Execute("Create Table   [" & strTableName & "tblDisk]([Domain Name] nvarchar(255),[Host Name] nvarchar(255), [Share Name] nvarchar(255), [Share Type] nvarchar(30), Comment nvarchar(max), Provider nvarchar(255), Path nvarchar(max), [Current Uses] nvarchar(15), [Maximum Uses] nvarchar(15), [IP Address] nvarchar(255))", , 128S)
                            End If

                            ' This table keys the host by [Server Name] rather than [Host Name],
                            ' so joins with tblDisk must map one column onto the other.
                            If ResourceTableExistsSQL(Mydb, strTableName & "tblDiskSecurity") = False Then
                                ' One row per share and user pair, with the permission held as
                                ' text in [Security].
                                Mydb.Execute("Create Table  [" & strTableName & "tblDiskSecurity]([Domain Name] nvarchar(255),[Server Name] nvarchar(255), [SecShareName] nvarchar(255), [User Name] nvarchar(255), [Security] nvarchar(255))", , 128S)
                            End If

                            ' Holds resources that are not disk shares. [Maximum Uses] here is
                            ' nvarchar(100), wider than the 15 used in tblDisk.
                            If ResourceTableExistsSQL(Mydb, strTableName & "tblOther") = False Then
                                Mydb.Execute("Create Table  [" & strTableName & "tblOther]([Domain Name] nvarchar(255),[Host Name] nvarchar(255), [Resource Name] nvarchar(255), [Source Type] nvarchar(100), [Maximum Uses] nvarchar(100), Path nvarchar(max))", , 128S)
                            End If

                            ' The four-column profile table recurs in every case that creates
                            ' tables except Reports, which builds its own copy under the Reports
                            ' prefix.
                            If ResourceTableExistsSQL(Mydb, strTableName & "tblProfileComputerList") = False Then
                                ' [Profile Type] is an integer, so writers must pass a number and
                                ' not a type name.
                                Mydb.Execute("Create Table   [" & strTableName & "tblProfileComputerList] ([Profile Name] nvarchar(150), [Profile Type] Integer, [Domain Name] nvarchar(255), [Host Name] nvarchar(255))", , 128S)
                            End If

                            ' [Size (KB)] is an Integer column, so a size must be numeric when
                            ' inserted, while [Installed Date] is stored as text up to 50
                            ' characters.
                            If ResourceTableExistsSQL(Mydb, strTableName & "tblApplicationSummary") = False Then
                                Mydb.Execute("Create table [" & strTableName & "tblApplicationSummary] ([Domain Name] nvarchar(255), [Host Name] nvarchar(255), [Application Name] nvarchar(255), [Version] nvarchar(255), [Path] nvarchar(max), [Installed Date] nvarchar(50),[Publisher] nvarchar(100),[Readme] nvarchar(100),[Size (KB)] Integer,[IP Address] nvarchar(255))", , 128S)
                            End If

                            ' [Domain Names] in the plural is a separate column from [Domain
                            ' Name], and readers must use the exact spelling.
                            If ResourceTableExistsSQL(Mydb, strTableName & "tblTrust") = False Then
                                ' Trusted and Trusting allow only three characters each, which is
                                ' enough for short flag text such as "Yes" but not for longer
                                ' values.
                                Mydb.Execute("Create Table [" & strTableName & "tblTrust]         ([Domain Name] nvarchar(255), [Domain Names] nvarchar(255), [Trusted] nvarchar(3), [Trusting] nvarchar(3))", , 128S)
                            End If

                            ' Same narrow 25, 65 and 15 widths as tblServers above, unlike the
                            ' 255-character version the Inventory Summary case creates.
                            If ResourceTableExistsSQL(Mydb, strTableName & "tblADServers") = False Then
                                Mydb.Execute("Create Table [" & strTableName & "tblADServers]         ([Domain Name] nvarchar(25), [Host Name] nvarchar(65), [Server Type] nvarchar(15))", , 128S)
                            End If
                        ' Two resource names share one table set here, and GetSQLTablesPrefixName
                        ' receives each name unchanged, so whether they share tables depends on
                        ' the prefix it returns.
                        Case "Resources", "Shares and Resources"
                            ' Default tables first, then the share and file tables.
                            MakeDefaultScheduleSQLTables(Mydb, strDatabase, strTimeStampedName, AStr_Resource)

                            ' Eight-column tblDisk without domain or IP columns, which differs
                            ' from the Domains layout of the same suffix.
                            If ResourceTableExistsSQL(Mydb, strTableName & "tblDisk") = False Then
                                Mydb.Execute("Create Table  [" & strTableName & "tblDisk]     ([Host Name] nvarchar(255), [Share Name] nvarchar(255), [Share Type] nvarchar(30), Comment nvarchar(max), Provider nvarchar(255), Path nvarchar(max), [Current Uses] nvarchar(15), [Maximum Uses] nvarchar(15))", , 128S)
                            End If

                            ' Unlike the Domains version, this one has no [Domain Name] column and
                            ' uses [Host Name] for the server.
                            If ResourceTableExistsSQL(Mydb, strTableName & "tblDiskSecurity") = False Then
                                Mydb.Execute("Create Table  [" & strTableName & "tblDiskSecurity]       ([Host Name] nvarchar(255), [SecShareName] nvarchar(255), [User Name] nvarchar(255), [Security] nvarchar(255))", , 128S)
                            End If

                            ' Five columns, one fewer than the Domains tblOther, because it has no
                            ' domain column.
                            If ResourceTableExistsSQL(Mydb, strTableName & "tblOther") = False Then
                                Mydb.Execute("Create Table  [" & strTableName & "tblOther]              ([Host Name] nvarchar(255), [Resource Name] nvarchar(255), [Source Type] nvarchar(100), [Maximum Uses] nvarchar(100), Path nvarchar(max))", , 128S)
                            End If

                            ' Location is nvarchar(max) while Comment is capped at 255 characters.
                            If ResourceTableExistsSQL(Mydb, strTableName & "tblPrinter") = False Then
                                Mydb.Execute("Create Table  [" & strTableName & "tblPrinter]            ([Host Name] nvarchar(255), [Printer Name] nvarchar(255), [Port Name] nvarchar(255), [Driver Name] nvarchar(255), Comment nvarchar(255), [Share Name] nvarchar(255), Location nvarchar(max))", , 128S)
                            End If

                            ' Opens, Time and Idle Time are bigint columns, so session counters
                            ' and durations are stored as numbers, unlike the text counts in
                            ' tblDisk.
                            If ResourceTableExistsSQL(Mydb, strTableName & "tblCurrent") = False Then
                                ' [Client] is limited to 25 characters.
                                Mydb.Execute("Create Table  [" & strTableName & "tblCurrent]            ([Host Name] nvarchar(255), [Client] nvarchar(25), [User] nvarchar(255), [Opens] bigint, [Time] bigint, [Idle Time] bigint)", , 128S)
                            End If

                            ' Read, Write and Create are three-character text flags, not bit
                            ' columns, and [Locks] is numeric.
                            If ResourceTableExistsSQL(Mydb, strTableName & "tblOpenFiles") = False Then
                                Mydb.Execute("Create Table  [" & strTableName & "tblOpenFiles]          ([Host Name] nvarchar(255), [Open File] nvarchar(255), [Accessed By] nvarchar(255), [Locks] bigint, [Read] nvarchar(3), [Write] nvarchar(3), [Create] nvarchar(3))", , 128S)
                            End If


                            ' Uses [Shares Name] and [Shares Path] in the plural, unlike the
                            ' [Share Name] columns elsewhere in this case.
                            If ResourceTableExistsSQL(Mydb, strTableName & "tblShares") = False Then
                                Mydb.Execute("Create Table  [" & strTableName & "tblShares]             ([Host Name] nvarchar(255), [Shares Name] nvarchar(255), [Shares Path] nvarchar(255))", , 128S)
                            End If

                            ' Folder rows come paired with tblFolderSecurity below, whose
                            ' Sec-prefixed columns name the same share and folder.
                            If ResourceTableExistsSQL(Mydb, strTableName & "tblFolders") = False Then
                                Mydb.Execute("Create Table  [" & strTableName & "tblFolders]            ([Host Name] nvarchar(255), [Share Name] nvarchar(255), [Sub-Folders] nvarchar(255), [Folder Path] nvarchar(255), [Owner] nvarchar(255))", , 128S)
                            End If

                            ' [Inherited] allows six characters and [Apply To] holds the scope of
                            ' each entry as free text.
                            If ResourceTableExistsSQL(Mydb, strTableName & "tblFolderSecurity") = False Then
                                Mydb.Execute("Create Table  [" & strTableName & "tblFolderSecurity]     ([Host Name] nvarchar(255), [SecShareName] nvarchar(255),[SecFolderName] nvarchar(255), [SecFolderPath] nvarchar(255),[User Name] nvarchar(255), [Security] nvarchar(255), [Inherited] nvarchar(6), [Apply To] nvarchar(255))", , 128S)
                            End If

                            ' [SNo] is text of up to 10 characters here, while the Reports tables
                            ' with the same file layout store it as Int.
                            If ResourceTableExistsSQL(Mydb, strTableName & "tblFiles") = False Then
                                ' Folder/File columns hold both folders and files, with
                                ' [Folder/File Type] up to 35 characters telling them apart.
                                Mydb.Execute("Create Table  [" & strTableName & "tblFiles]        ([Host Name] nvarchar(255), [Share Name] nvarchar(255), [Folder/File Name] nvarchar(255), [Folder/File Type] nvarchar(35), [Folder/File Path] nvarchar(255), [Owner] nvarchar(255), [SNo] nvarchar(10) )", , 128S)
                            End If

                            ' The slash inside [SecFolder/FileName] and [SecFolder/FilePath] needs
                            ' the brackets in every query that names these columns.
                            If ResourceTableExistsSQL(Mydb, strTableName & "tblFileSecurity") = False Then
                                Mydb.Execute("Create Table  [" & strTableName & "tblFileSecurity] ([Host Name] nvarchar(255), [SecShareName] nvarchar(255),[SecFolder/FileName] nvarchar(255), [SecFolder/FilePath] nvarchar(255), [User Name] nvarchar(255), [Security] nvarchar(255), [Inherited] nvarchar(6), [Apply To] nvarchar(255))", , 128S)
                            End If

                            ' Same profile table as the other cases, kept so that each resource's
                            ' prefix has its own copy.
                            If ResourceTableExistsSQL(Mydb, strTableName & "tblProfileComputerList") = False Then
                                Mydb.Execute("Create Table  [" & strTableName & "tblProfileComputerList] ([Profile Name] nvarchar(150), [Profile Type] Integer, [Domain Name] nvarchar(255), [Host Name] nvarchar(255))", , 128S)
                            End If

                        ' This resource gets no tables here, and it does not call
                        ' MakeDefaultScheduleSQLTables either.
                        Case "EvalSettings"
                        ' Reports ignores strTableName and joins GetSQLTablesName with the
                        ' time-stamped name. It never calls MakeDefaultScheduleSQLTables, so only
                        ' the tables listed here exist for it.
                        Case "Reports"
                            ' Nothing is added between the pieces: if GetSQLTablesName returned
                            ' "A_" and the time-stamped name were "T1_", the guard would check
                            ' "A_T1_tblDomainMaster". Any separator must come from the pieces
                            ' themselves.
                            If ResourceTableExistsSQL(Mydb, ADConnectionManager.GetSQLTablesName & strTimeStampedName & "tblDomainMaster") = False Then
                                ' [ErrorNumber] is bigint, while server and OS descriptions are
                                ' text.
                                Mydb.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName & strTimeStampedName & "tblDomainMaster] (DomainName nvarchar(255),ServerName   nvarchar(255),ServerType nvarchar(255),OSType nvarchar(255), [ErrorNumber] bigint)", , 128S)
                            End If

                            ' One row per server, with service pack and build number kept as text.
                            If ResourceTableExistsSQL(Mydb, ADConnectionManager.GetSQLTablesName & strTimeStampedName & "tblOSDetails") = False Then
                                Mydb.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName & strTimeStampedName & "tblOSDetails] ( DomainName nvarchar(255),ServerName nvarchar(255), SPack nvarchar(255),BNumber nvarchar(255) )", , 128S)
                            End If

                            ' Report settings are keyed by TaskName and ReportID. ReportID allows
                            ' 50 characters, the same width as in the other Reports settings
                            ' tables.
                            If ResourceTableExistsSQL(Mydb, ADConnectionManager.GetSQLTablesName & strTimeStampedName & "tblReportConfig") = False Then
                                Mydb.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName & strTimeStampedName & "tblReportConfig] (TaskName nvarchar(255), ReportID nvarchar(50), Name nvarchar(255), Detail nvarchar(255), Detail1 nvarchar(255), [AccountName] nvarchar(255))", , 128S)
                            End If

                            ' ReportStatus allows only two characters, so status codes written
                            ' here must be that short. ReportDate is text, not DateTime.
                            If ResourceTableExistsSQL(Mydb, ADConnectionManager.GetSQLTablesName & strTimeStampedName & "tblStatus") = False Then
                                Mydb.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName & strTimeStampedName & "tblStatus] (Src nvarchar(255), ReportName nvarchar(255), ReportStatus nvarchar(2), [Folder Path] nvarchar(max),[CurrentWindowHandle] nvarchar(255),[ReportDate] nvarchar(100))", , 128S)
                            End If

                            ' Single-column domain list. tblDomains1 further below holds the same
                            ' column at 25 characters instead of 255.
                            If ResourceTableExistsSQL(Mydb, ADConnectionManager.GetSQLTablesName & strTimeStampedName & "tblDomains") = False Then
                                Mydb.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName & strTimeStampedName & "tblDomains]       ([Domain Name] nvarchar(255))", , 128S)
                            End If

                            ' Two-column host list, unlike the three-column tblServers made by
                            ' other cases, so code shared with them must not expect [Server Type]
                            ' here.
                            If ResourceTableExistsSQL(Mydb, ADConnectionManager.GetSQLTablesName & strTimeStampedName & "tblServers") = False Then
                                Mydb.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName & strTimeStampedName & "tblServers]       ([Domain Name] nvarchar(255), [Host Name] nvarchar(255))", , 128S)
                            End If

                            ' Column names here are run together, as DomainName and ServerName,
                            ' unlike the spaced names in the Domains and Resources tables.
                            If ResourceTableExistsSQL(Mydb, ADConnectionManager.GetSQLTablesName & strTimeStampedName & "tblShare") = False Then
                                Mydb.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName & strTimeStampedName & "tblShare]([DomainName] nvarchar(255),[ServerName] nvarchar(255), [ShareName] nvarchar(255), [ShareType] nvarchar(30), Comment nvarchar(max), Path nvarchar(max), [MaximumUses] nvarchar(15))", , 128S)
                            End If

                            ' Pairs with tblShare through DomainName, ServerName and the share
                            ' name.
                            If ResourceTableExistsSQL(Mydb, ADConnectionManager.GetSQLTablesName & strTimeStampedName & "tblShareSecurity") = False Then
                                Mydb.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName & strTimeStampedName & "tblShareSecurity]       (DomainName nvarchar(255),ServerName nvarchar(255), [SecShareName] nvarchar(255), [UserName] nvarchar(255), [Security] nvarchar(255))", , 128S)
                            End If

                            ' Printers are keyed by domain and server, with the columns named
                            ' without spaces.
                            If ResourceTableExistsSQL(Mydb, ADConnectionManager.GetSQLTablesName & strTimeStampedName & "tblPrinter") = False Then
                                Mydb.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName & strTimeStampedName & "tblPrinter]          (DomainName nvarchar(255),  ServerName nvarchar(255),  PrinterName nvarchar(255), ShareName nvarchar(255), PortName nvarchar(255),  DriverName nvarchar(255), Comment nvarchar(255))", , 128S)
                            End If

                            ' The hyphen in the table name is why the brackets around it are
                            ' required in SQL.
                            If ResourceTableExistsSQL(Mydb, ADConnectionManager.GetSQLTablesName & strTimeStampedName & "tblUserGroups-Folders") = False Then
                                Mydb.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName & strTimeStampedName & "tblUserGroups-Folders]            ([Host Name] nvarchar(255), [Share Name] nvarchar(255), [Sub-Folders] nvarchar(255), [Folder Path] nvarchar(255), [Owner] nvarchar(255))", , 128S)
                            End If


                            ' Adds account details on top of the folder security layout: access
                            ' type, SID, account type and an nvarchar(max) group list.
                            If ResourceTableExistsSQL(Mydb, ADConnectionManager.GetSQLTablesName & strTimeStampedName & "tblUserGroups-FolderSecurity") = False Then
                                Mydb.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName & strTimeStampedName & "tblUserGroups-FolderSecurity]     ([Host Name] nvarchar(255), [SecShareName] nvarchar(255),[SecFolderName] nvarchar(255), [SecFolderPath] nvarchar(255),[User Name] nvarchar(255), [Security] nvarchar(255), [Inherited] nvarchar(6), [Apply To] nvarchar(255),[Access Type] nvarchar(255),[SID] nvarchar(255),[Account Type] nvarchar(255),[Member of] nvarchar(max))", , 128S)
                            End If

                            ' Same five columns as tblUserGroups-Folders, under a separate name
                            ' for the folder-first view.
                            If ResourceTableExistsSQL(Mydb, ADConnectionManager.GetSQLTablesName & strTimeStampedName & "tblFolders-UserGroups") = False Then
                                Mydb.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName & strTimeStampedName & "tblFolders-UserGroups]([Host Name] nvarchar(255), [Share Name] nvarchar(255), [Sub-Folders] nvarchar(255), [Folder Path] nvarchar(255), [Owner] nvarchar(255))", , 128S)
                            End If

                            ' Same twelve columns as tblUserGroups-FolderSecurity.
                            If ResourceTableExistsSQL(Mydb, ADConnectionManager.GetSQLTablesName & strTimeStampedName & "tblFolders-UserGroups-FolderSecurity") = False Then
                                Mydb.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName & strTimeStampedName & "tblFolders-UserGroups-FolderSecurity]([Host Name] nvarchar(255), [SecShareName] nvarchar(255),[SecFolderName] nvarchar(255), [SecFolderPath] nvarchar(255),[User Name] nvarchar(255), [Security] nvarchar(255), [Inherited] nvarchar(6), [Apply To] nvarchar(255),[Access Type] nvarchar(255),[SID] nvarchar(255),[Account Type] nvarchar(255),[Member of] nvarchar(max))", , 128S)
                            End If

                            ' [Include subFolders] is a bit column and [Folder Level] an int, so
                            ' writers pass a boolean and a number for them.
                            If ResourceTableExistsSQL(Mydb, ADConnectionManager.GetSQLTablesName & strTimeStampedName & "tblSharedFoldersList") = False Then
                                Mydb.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName & strTimeStampedName & "tblSharedFoldersList] ([TaskName] nvarchar(255), ServerName nvarchar(255),  [Folder Path] nvarchar(255), [Folder Level] int, [Include subFolders] bit, ReportID nvarchar(50),[DomainName] nvarchar(255))", , 128S)
                            End If


                            ' Accounts chosen per task and server, tied to a report by ReportID.
                            If ResourceTableExistsSQL(Mydb, ADConnectionManager.GetSQLTablesName & strTimeStampedName & "tblAccountsList") = False Then
                                Mydb.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName & strTimeStampedName & "tblAccountsList]        ([TaskName] nvarchar(255), ServerName nvarchar(255),  [Account Name] nvarchar(255), ReportID nvarchar(50))", , 128S)
                            End If

                            ' Folder rows for the per-user permissions report. Its matching
                            ' security table below is spelled with a singular "User".
                            If ResourceTableExistsSQL(Mydb, ADConnectionManager.GetSQLTablesName & strTimeStampedName & "tblFolders-Users-FolderPermissions") = False Then
                                Mydb.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName & strTimeStampedName & "tblFolders-Users-FolderPermissions] ([Host Name] nvarchar(255), [Share Name] nvarchar(255), [Sub-Folders] nvarchar(255), [Folder Path] nvarchar(255), [Owner] nvarchar(255))", , 128S)
                            End If

                            ' The last column is spelled [Type(Inherited & Explicit)] with no
                            ' space, while the effective-permissions tables use [Type (Inherited &
                            ' Explicit)], so queries must match each table's spelling.
                            If ResourceTableExistsSQL(Mydb, ADConnectionManager.GetSQLTablesName & strTimeStampedName & "tblFolders-User-FolderPermissionsSecurity") = False Then
                                Mydb.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName & strTimeStampedName & "tblFolders-User-FolderPermissionsSecurity]([Host Name] nvarchar(255), [SecShareName] nvarchar(255),[SecFolderName] nvarchar(255), [SecFolderPath] nvarchar(255),[User Name] nvarchar(255), [Security] nvarchar(255), [Inherited] nvarchar(6), [Apply To] nvarchar(255),[Type(Inherited & Explicit)] nvarchar(max))", , 128S)
                            End If

                            ' Folder rows for the specific effective-permissions report, same five
                            ' columns as the other folder tables.
                            If ResourceTableExistsSQL(Mydb, ADConnectionManager.GetSQLTablesName & strTimeStampedName & "tblFolders-Specific-EffectivePermissions") = False Then
                                Mydb.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName & strTimeStampedName & "tblFolders-Specific-EffectivePermissions] ([Host Name] nvarchar(255), [Share Name] nvarchar(255), [Sub-Folders] nvarchar(255), [Folder Path] nvarchar(255), [Owner] nvarchar(255))", , 128S)
                            End If

                            ' Replaces [User Name] and [Security] with [User/Group Name] and an
                            ' nvarchar(max) [Effective Permissions] column.
                            If ResourceTableExistsSQL(Mydb, ADConnectionManager.GetSQLTablesName & strTimeStampedName & "tblFolders-Specific-EffectivePermissionsSecurity") = False Then
                                Mydb.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName & strTimeStampedName & "tblFolders-Specific-EffectivePermissionsSecurity]([Host Name] nvarchar(255), [SecShareName] nvarchar(255),[SecFolderName] nvarchar(255), [SecFolderPath] nvarchar(255),[User/Group Name] nvarchar(255), [Effective Permissions] nvarchar(max), [Inherited] nvarchar(6), [Apply To] nvarchar(255),[Type (Inherited & Explicit)] nvarchar(max))", , 128S)
                            End If

                            ' File counterpart of the folder table above, without an [SNo] column.
                            If ResourceTableExistsSQL(Mydb, ADConnectionManager.GetSQLTablesName & strTimeStampedName & "tblFiles-Specific-EffectivePermissions") = False Then
                                Mydb.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName & strTimeStampedName & "tblFiles-Specific-EffectivePermissions] ([Host Name] nvarchar(255), [Share Name] nvarchar(255), [Folder/File Name] nvarchar(255),[Folder/File Type] nvarchar(35), [Folder/File Path] nvarchar(255), [Owner] nvarchar(255))", , 128S)
                            End If

                            ' File security for the specific effective-permissions report, with
                            ' the same nine-column layout as its folder counterpart.
                            If ResourceTableExistsSQL(Mydb, ADConnectionManager.GetSQLTablesName & strTimeStampedName & "tblFiles-Specific-EffectivePermissionsSecurity") = False Then
                                Mydb.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName & strTimeStampedName & "tblFiles-Specific-EffectivePermissionsSecurity]([Host Name] nvarchar(255), [SecShareName] nvarchar(255),[SecFolder/FileName] nvarchar(255), [SecFolder/FilePath] nvarchar(255),[User/Group Name] nvarchar(255), [Effective Permissions] nvarchar(max),[Inherited] nvarchar(6), [Apply To] nvarchar(255),[Type (Inherited & Explicit)] nvarchar(max))", , 128S)
                            End If

                            ' Folder rows for the per-user effective-permissions report. Its
                            ' security table below is again spelled "User".
                            If ResourceTableExistsSQL(Mydb, ADConnectionManager.GetSQLTablesName & strTimeStampedName & "tblFolders-Users-EffectivePermissions") = False Then
                                Mydb.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName & strTimeStampedName & "tblFolders-Users-EffectivePermissions] ([Host Name] nvarchar(255), [Share Name] nvarchar(255), [Sub-Folders] nvarchar(255), [Folder Path] nvarchar(255), [Owner] nvarchar(255))", , 128S)
                            End If

                            ' Same layout as tblFolders-Specific-EffectivePermissionsSecurity,
                            ' under the per-user name.
                            If ResourceTableExistsSQL(Mydb, ADConnectionManager.GetSQLTablesName & strTimeStampedName & "tblFolders-User-EffectivePermissionsSecurity") = False Then
                                Mydb.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName & strTimeStampedName & "tblFolders-User-EffectivePermissionsSecurity]([Host Name] nvarchar(255), [SecShareName] nvarchar(255),[SecFolderName] nvarchar(255), [SecFolderPath] nvarchar(255),[User/Group Name] nvarchar(255), [Effective Permissions] nvarchar(max), [Inherited] nvarchar(6), [Apply To] nvarchar(255),[Type (Inherited & Explicit)] nvarchar(max))", , 128S)
                            End If

                            ' File rows for the per-user effective-permissions report, with no
                            ' [SNo] column.
                            If ResourceTableExistsSQL(Mydb, ADConnectionManager.GetSQLTablesName & strTimeStampedName & "tblFiles-Users-EffectivePermissions") = False Then
                                Mydb.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName & strTimeStampedName & "tblFiles-Users-EffectivePermissions] ([Host Name] nvarchar(255), [Share Name] nvarchar(255), [Folder/File Name] nvarchar(255),[Folder/File Type] nvarchar(35), [Folder/File Path] nvarchar(255), [Owner] nvarchar(255))", , 128S)
                            End If

                            ' Pairs with tblFiles-Users-EffectivePermissions through host, share
                            ' and file path.
                            If ResourceTableExistsSQL(Mydb, ADConnectionManager.GetSQLTablesName & strTimeStampedName & "tblFiles-User-EffectivePermissionsSecurity") = False Then
                                Mydb.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName & strTimeStampedName & "tblFiles-User-EffectivePermissionsSecurity]([Host Name] nvarchar(255), [SecShareName] nvarchar(255),[SecFolder/FileName] nvarchar(255), [SecFolder/FilePath] nvarchar(255),[User/Group Name] nvarchar(255), [Effective Permissions] nvarchar(max),[Inherited] nvarchar(6), [Apply To] nvarchar(255),[Type (Inherited & Explicit)] nvarchar(max))", , 128S)
                            End If

                            ' The suffix 1 keeps this three-column server table apart from the
                            ' two-column tblServers of this same case.
                            If ResourceTableExistsSQL(Mydb, ADConnectionManager.GetSQLTablesName & strTimeStampedName & "tblServers1") = False Then
                                Mydb.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName & strTimeStampedName & "tblServers1]       ([Domain Name] nvarchar(25), [Host Name] nvarchar(65), [Server Type] nvarchar(15))", , 128S)
                            End If

                            ' The three-character flags hold short yes/no style text.
                            ' [ValdFromAddress] and [ValdToAddress] are nvarchar(max), so the
                            ' address fields have no length cap.
                            If ResourceTableExistsSQL(Mydb, ADConnectionManager.GetSQLTablesName & strTimeStampedName & "tblFolderPermReportLevelOptions") = False Then
                                Mydb.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName & strTimeStampedName & "tblFolderPermReportLevelOptions] ([TaskName] nvarchar(255), ReportID nvarchar(50), [Hide Identical Permissions] nvarchar(3),[Include Membership] nvarchar(3),[Include SID] nvarchar(3),[Canvalidate] nvarchar(6),[SkipCollection] nvarchar(6),[ValdSMTPServer] nvarchar(50),[ValdMailBody]nvarchar(max),[ValdMailSubject]nvarchar(255),[ValdFromAddress] nvarchar(max),[ValdToAddress] nvarchar(max))", , 128S)
                            End If

                            ' [SNo] is Int here, unlike the text [SNo] in the Resources tblFiles.
                            If ResourceTableExistsSQL(Mydb, ADConnectionManager.GetSQLTablesName & strTimeStampedName & "tblUserGroups-Files") = False Then
                                Mydb.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName & strTimeStampedName & "tblUserGroups-Files]        ([Host Name] nvarchar(255), [Share Name] nvarchar(255), [Folder/File Name] nvarchar(255), [Folder/File Type] nvarchar(35), [Folder/File Path] nvarchar(255), [Owner] nvarchar(255), [SNo] Int)", , 128S)
                            End If

                            ' File counterpart of tblUserGroups-FolderSecurity, with the same
                            ' account columns.
                            If ResourceTableExistsSQL(Mydb, ADConnectionManager.GetSQLTablesName & strTimeStampedName & "tblUserGroups-FileSecurity") = False Then
                                Mydb.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName & strTimeStampedName & "tblUserGroups-FileSecurity] ([Host Name] nvarchar(255), [SecShareName] nvarchar(255),[SecFolder/FileName] nvarchar(255), [SecFolder/FilePath] nvarchar(255), [User Name] nvarchar(255), [Security] nvarchar(255), [Inherited] nvarchar(6), [Apply To] nvarchar(255),[Access Type] nvarchar(255),[SID] nvarchar(255),[Account Type] nvarchar(255),[Member of] nvarchar(max))", , 128S)
                            End If

                            ' Same seven columns as tblUserGroups-Files, for the file-first view.
                            If ResourceTableExistsSQL(Mydb, ADConnectionManager.GetSQLTablesName & strTimeStampedName & "tblFiles-UserGroups") = False Then
                                Mydb.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName & strTimeStampedName & "tblFiles-UserGroups]        ([Host Name] nvarchar(255), [Share Name] nvarchar(255), [Folder/File Name] nvarchar(255), [Folder/File Type] nvarchar(35), [Folder/File Path] nvarchar(255), [Owner] nvarchar(255), [SNo] Int)", , 128S)
                            End If

                            ' Same twelve columns as tblUserGroups-FileSecurity.
                            If ResourceTableExistsSQL(Mydb, ADConnectionManager.GetSQLTablesName & strTimeStampedName & "tblFiles-UserGroups-FileSecurity") = False Then
                                Mydb.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName & strTimeStampedName & "tblFiles-UserGroups-FileSecurity] ([Host Name] nvarchar(255), [SecShareName] nvarchar(255),[SecFolder/FileName] nvarchar(255), [SecFolder/FilePath] nvarchar(255), [User Name] nvarchar(255), [Security] nvarchar(255), [Inherited] nvarchar(6), [Apply To] nvarchar(255),[Access Type] nvarchar(255),[SID] nvarchar(255),[Account Type] nvarchar(255),[Member of] nvarchar(max))", , 128S)
                            End If

                            ' A 25-character domain list, narrower than tblDomains.
                            If ResourceTableExistsSQL(Mydb, ADConnectionManager.GetSQLTablesName & strTimeStampedName & "tblDomains1") = False Then
                                Mydb.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName & strTimeStampedName & "tblDomains1]       ([Domain Name] nvarchar(25))", , 128S)
                            End If

                            ' [Host Input Option] and [Profile Type] are ints. [Report Name] is
                            ' capped at 55 characters.
                            If ResourceTableExistsSQL(Mydb, ADConnectionManager.GetSQLTablesName & strTimeStampedName & "tblReportHostInputSettings") = False Then
                                Mydb.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName & strTimeStampedName & "tblReportHostInputSettings] ([Domain Name] nvarchar(255), [Report Name] nvarchar(55), [Host Input Option] int, [Profile Name] nvarchar(150), [Profile Type] Int)", , 128S)
                            End If

                            ' Hosts chosen per task for object enumeration. [HostOption] is an
                            ' Int, and [ProfileName] allows 255 characters, wider than the 150
                            ' used by the profile tables.
                            If ResourceTableExistsSQL(Mydb, ADConnectionManager.GetSQLTablesName & strTimeStampedName & "tblHostsListForObjectEnum") = False Then
                                Mydb.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName & strTimeStampedName & "tblHostsListForObjectEnum]     ([TaskName] nvarchar(255), [Host Name] nvarchar(255), [Report Name] nvarchar(50), [Enum Object Type] nvarchar(40),[HostOption] Int,[ProfileName] nvarchar(255))", , 128S)
                            End If


                            ' The Reports copy of the profile table, which lives under the Reports
                            ' prefix because this case never calls MakeDefaultScheduleSQLTables.
                            If ResourceTableExistsSQL(Mydb, ADConnectionManager.GetSQLTablesName & strTimeStampedName & "tblProfileComputerList") = False Then
                                Mydb.Execute("Create Table  [" & ADConnectionManager.GetSQLTablesName & strTimeStampedName & "tblProfileComputerList] ([Profile Name] nvarchar(150), [Profile Type] Int, [Domain Name] nvarchar(255), [Host Name] nvarchar(255))", , 128S)
                            End If

                        ' Power Search gets its database and nothing else here.
                        Case "Power Search"
                            Exit Select

                        ' This and the other configuration-info cases put a third piece, from
                        ' GetSQLWMIResourceName, after the time-stamped name. They call
                        ' MakeDefaultScheduleSQLTables only after their own tables.
                        Case "NetworkConfigurations"
                            ' GetSQLWMIResourceName is called separately for the guard and for the
                            ' create, so it must return the same text on both calls, or the guard
                            ' checks one name and the create makes another.
                            If ResourceTableExistsSQL(Mydb, ADConnectionManager.GetSQLTablesName & strTimeStampedName & mGlob.GetSQLWMIResourceName(AStr_Resource) & "tblIPConfiguration") = False Then
                                ' The two DHCP lease columns are DateTime, so writers must supply
                                ' real dates or NULL. All other columns are text.
                                Mydb.Execute("Create table [" & ADConnectionManager.GetSQLTablesName & strTimeStampedName & mGlob.GetSQLWMIResourceName(AStr_Resource) & "tblIPConfiguration] ([Domain Name] nvarchar(255), [Host Name] nvarchar(255), [Network Adapter Name] nvarchar(255), [IP Address] nvarchar(60), [Subnet Mask] nvarchar(60), [DHCP Enabled] nvarchar(6), [Default Gateway] nvarchar(60), [DHCP Server] nvarchar(60), [DNS Domain] nvarchar(255), [DNS Servers] nvarchar(60), [DHCP Lease Obtained] DateTime, [DHCP Lease Expires] DateTime)", , 128S)
                            End If

                            If ResourceTableExistsSQL(Mydb, ADConnectionManager.GetSQLTablesName & strTimeStampedName & mGlob.GetSQLWMIResourceName(AStr_Resource) & "tblLoginProfiles") = False Then
                                ' [Last Logon to Computer] is DateTime, unlike the text logon
                                ' times in the Users tables.
                                Mydb.Execute("Create table [" & ADConnectionManager.GetSQLTablesName & strTimeStampedName & mGlob.GetSQLWMIResourceName(AStr_Resource) & "tblLoginProfiles] ([Domain Name] nvarchar(255), [Host Name] nvarchar(255), [Account Name] nvarchar(255), [Last Logon to Computer] DateTime)", , 128S)
                            End If

                            If ResourceTableExistsSQL(Mydb, ADConnectionManager.GetSQLTablesName & strTimeStampedName & mGlob.GetSQLWMIResourceName(AStr_Resource) & "tblNetworkAdapter") = False Then
                                ' [Physical Address] allows 60 characters.
                                Mydb.Execute("Create table [" & ADConnectionManager.GetSQLTablesName & strTimeStampedName & mGlob.GetSQLWMIResourceName(AStr_Resource) & "tblNetworkAdapter] ([Domain Name] nvarchar(255), [Host Name] nvarchar(255), [Adapter Name] nvarchar(255), [Adapter Type] nvarchar(255), [Adapter ID] nvarchar(255), [Description] nvarchar(255), [Physical Address] nvarchar(60))", , 128S)
                            End If

                            If ResourceTableExistsSQL(Mydb, ADConnectionManager.GetSQLTablesName & strTimeStampedName & mGlob.GetSQLWMIResourceName(AStr_Resource) & "tblNetworkProtocols") = False Then
                                ' [Installed Date] is DateTime here, while other cases keep
                                ' install dates as text.
                                Mydb.Execute("Create table [" & ADConnectionManager.GetSQLTablesName & strTimeStampedName & mGlob.GetSQLWMIResourceName(AStr_Resource) & "tblNetworkProtocols] ([Domain Name] nvarchar(255), [Host Name] nvarchar(255), [Protocol Name] nvarchar(255), [Description] nvarchar(255), [Installed Date] DateTime)", , 128S)
                            End If

                            If ResourceTableExistsSQL(Mydb, ADConnectionManager.GetSQLTablesName & strTimeStampedName & mGlob.GetSQLWMIResourceName(AStr_Resource) & "tblServers") = False Then
                                ' Three-column tblServers with 255-character domain and host
                                ' columns, wider than the Domains case's version.
                                Mydb.Execute("Create Table [" & ADConnectionManager.GetSQLTablesName & strTimeStampedName & mGlob.GetSQLWMIResourceName(AStr_Resource) & "tblServers]([Domain Name] nvarchar(255), [Host Name] nvarchar(255), [Server Type] nvarchar(15))", , 128S)
                            End If

                            If ResourceTableExistsSQL(Mydb, ADConnectionManager.GetSQLTablesName & strTimeStampedName & mGlob.GetSQLWMIResourceName(AStr_Resource) & "tblDomainSummaryHostsList") = False Then
                                ' Same two-column host list as the Domains case, under this case's
                                ' prefix.
                                Mydb.Execute("Create table [" & ADConnectionManager.GetSQLTablesName & strTimeStampedName & mGlob.GetSQLWMIResourceName(AStr_Resource) & "tblDomainSummaryHostsList] ([Domain Name] nvarchar(255), [Host Name] nvarchar(255))", , 128S)
                            End If

                            If ResourceTableExistsSQL(Mydb, ADConnectionManager.GetSQLTablesName & strTimeStampedName & mGlob.GetSQLWMIResourceName(AStr_Resource) & "tblProfileComputerList") = False Then
                                ' Profile table under this case's three-part prefix.
                                Mydb.Execute("Create Table [" & ADConnectionManager.GetSQLTablesName & strTimeStampedName & mGlob.GetSQLWMIResourceName(AStr_Resource) & "tblProfileComputerList] ([Profile Name] nvarchar(150), [Profile Type] Integer, [Domain Name] nvarchar(255), [Host Name] nvarchar(255))", , 128S)
                            End If

                            If ResourceTableExistsSQL(Mydb, ADConnectionManager.GetSQLTablesName & strTimeStampedName & mGlob.GetSQLWMIResourceName(AStr_Resource) & "tblADServers") = False Then
                                ' Keeps the 25, 65 and 15 widths, unlike this case's tblServers.
                                Mydb.Execute("Create Table [" & ADConnectionManager.GetSQLTablesName & strTimeStampedName & mGlob.GetSQLWMIResourceName(AStr_Resource) & "tblADServers]       ([Domain Name] nvarchar(25), [Host Name] nvarchar(65), [Server Type] nvarchar(15))", , 128S)
                            End If

                            ' Runs after the case's own tables, the reverse of the order used in
                            ' the Domains and Users cases.
                            MakeDefaultScheduleSQLTables(Mydb, strDatabase, strTimeStampedName, AStr_Resource)
                        ' Same five shared tables as the other configuration-info cases, plus two
                        ' OS-specific ones.
                        Case "OSInfos"

                            ' [Installed Date] is DateTime, and [Total Virtual Memory (MB)] is
                            ' text.
                            If ResourceTableExistsSQL(Mydb, ADConnectionManager.GetSQLTablesName & strTimeStampedName & mGlob.GetSQLWMIResourceName(AStr_Resource) & "tblOperatingSystemConfiguration") = False Then
                                Mydb.Execute("Create table [" & ADConnectionManager.GetSQLTablesName & strTimeStampedName & mGlob.GetSQLWMIResourceName(AStr_Resource) & "tblOperatingSystemConfiguration] ([Domain Name] nvarchar(255), [Host Name] nvarchar(255), [Operating System] nvarchar(100), [Version] nvarchar(55), [Build Type] nvarchar(100), [Service Pack] nvarchar(55), [Total Virtual Memory (MB)] nvarchar(35), [Installed Date] DateTime, [Time Zone] nvarchar(255), [Page File Location(s)] nvarchar(255), [Product ID] nvarchar(255))", , 128S)
                            End If

                            ' [Installed Date] is text here, up to 15 characters, unlike the
                            ' DateTime install date in the OS configuration table just above.
                            If ResourceTableExistsSQL(Mydb, ADConnectionManager.GetSQLTablesName & strTimeStampedName & mGlob.GetSQLWMIResourceName(AStr_Resource) & "tblHotFixes") = False Then
                                Mydb.Execute("Create table [" & ADConnectionManager.GetSQLTablesName & strTimeStampedName & mGlob.GetSQLWMIResourceName(AStr_Resource) & "tblHotFixes] ([Domain Name] nvarchar(255), [Host Name] nvarchar(255), [Hot Fix] nvarchar(255), [Description] nvarchar(255), [Installed By] nvarchar(100), [Installed Date] nvarchar(15),[Fix Comments] nvarchar(255),[Service Pack] nvarchar(55))", , 128S)
                            End If


                            ' Same shared server table as in NetworkConfigurations.
                            If ResourceTableExistsSQL(Mydb, ADConnectionManager.GetSQLTablesName & strTimeStampedName & mGlob.GetSQLWMIResourceName(AStr_Resource) & "tblServers") = False Then
                                Mydb.Execute("Create Table [" & ADConnectionManager.GetSQLTablesName & strTimeStampedName & mGlob.GetSQLWMIResourceName(AStr_Resource) & "tblServers]([Domain Name] nvarchar(255), [Host Name] nvarchar(255), [Server Type] nvarchar(15))", , 128S)
                            End If

                            ' Same shared host list, under this case's prefix.
                            If ResourceTableExistsSQL(Mydb, ADConnectionManager.GetSQLTablesName & strTimeStampedName & mGlob.GetSQLWMIResourceName(AStr_Resource) & "tblDomainSummaryHostsList") = False Then
                                Mydb.Execute("Create table [" & ADConnectionManager.GetSQLTablesName & strTimeStampedName & mGlob.GetSQLWMIResourceName(AStr_Resource) & "tblDomainSummaryHostsList] ([Domain Name] nvarchar(255), [Host Name] nvarchar(255))", , 128S)
                            End If

                            ' Same profile table, under this case's prefix.
                            If ResourceTableExistsSQL(Mydb, ADConnectionManager.GetSQLTablesName & strTimeStampedName & mGlob.GetSQLWMIResourceName(AStr_Resource) & "tblProfileComputerList") = False Then
                                Mydb.Execute("Create Table [" & ADConnectionManager.GetSQLTablesName & strTimeStampedName & mGlob.GetSQLWMIResourceName(AStr_Resource) & "tblProfileComputerList] ([Profile Name] nvarchar(150), [Profile Type] Integer, [Domain Name] nvarchar(255), [Host Name] nvarchar(255))", , 128S)
                            End If

                            ' Same narrow AD server table as the other configuration-info cases.
                            If ResourceTableExistsSQL(Mydb, ADConnectionManager.GetSQLTablesName & strTimeStampedName & mGlob.GetSQLWMIResourceName(AStr_Resource) & "tblADServers") = False Then
                                Mydb.Execute("Create Table [" & ADConnectionManager.GetSQLTablesName & strTimeStampedName & mGlob.GetSQLWMIResourceName(AStr_Resource) & "tblADServers]       ([Domain Name] nvarchar(25), [Host Name] nvarchar(65), [Server Type] nvarchar(15))", , 128S)
                            End If

                            ' Default tables made last, as in the other configuration-info cases.
                            MakeDefaultScheduleSQLTables(Mydb, strDatabase, strTimeStampedName, AStr_Resource)
                        ' One wide environment table plus the four shared tables.
                        Case "EnvironmentInfos"

                            ' Path-like values use nvarchar(max), because environment paths can
                            ' exceed 255 characters. Names and drives are capped.
                            If ResourceTableExistsSQL(Mydb, ADConnectionManager.GetSQLTablesName & strTimeStampedName & mGlob.GetSQLWMIResourceName(AStr_Resource) & "tblEnvironmentInfo") = False Then
                                Mydb.Execute("Create Table [" & ADConnectionManager.GetSQLTablesName & strTimeStampedName & mGlob.GetSQLWMIResourceName(AStr_Resource) & "tblEnvironmentInfo]([Domain Name] nvarchar(255), [Host Name] nvarchar(255),[OS] nvarchar(50),[Path Extension] nvarchar(max),[Temp(System)] nvarchar(max),[Tmp(System)] nvarchar(max),[Default User Domain] nvarchar(100),[User DNS Domain] nvarchar(100),[Common Program Files] nvarchar(max),[Program Files] nvarchar(max),[System Root] nvarchar(55),[System Drive] nvarchar(50),[All Users APP Data] nvarchar(max),[Computer Name] nvarchar(200),[Path] nvarchar(max),[All User Profile] nvarchar(max),[Command Prompt Location] nvarchar(max))", , 128S)
                            End If

                            ' Shared server table under this case's prefix.
                            If ResourceTableExistsSQL(Mydb, ADConnectionManager.GetSQLTablesName & strTimeStampedName & mGlob.GetSQLWMIResourceName(AStr_Resource) & "tblServers") = False Then
                                Mydb.Execute("Create Table [" & ADConnectionManager.GetSQLTablesName & strTimeStampedName & mGlob.GetSQLWMIResourceName(AStr_Resource) & "tblServers]([Domain Name] nvarchar(255), [Host Name] nvarchar(255), [Server Type] nvarchar(15))", , 128S)
                            End If

                            ' Shared host list under this case's prefix.
                            If ResourceTableExistsSQL(Mydb, ADConnectionManager.GetSQLTablesName & strTimeStampedName & mGlob.GetSQLWMIResourceName(AStr_Resource) & "tblDomainSummaryHostsList") = False Then
                                Mydb.Execute("Create table [" & ADConnectionManager.GetSQLTablesName & strTimeStampedName & mGlob.GetSQLWMIResourceName(AStr_Resource) & "tblDomainSummaryHostsList] ([Domain Name] nvarchar(255), [Host Name] nvarchar(255))", , 128S)
                            End If

                            ' Shared profile table under this case's prefix.
                            If ResourceTableExistsSQL(Mydb, ADConnectionManager.GetSQLTablesName & strTimeStampedName & mGlob.GetSQLWMIResourceName(AStr_Resource) & "tblProfileComputerList") = False Then
                                Mydb.Execute("Create Table [" & ADConnectionManager.GetSQLTablesName & strTimeStampedName & mGlob.GetSQLWMIResourceName(AStr_Resource) & "tblProfileComputerList] ([Profile Name] nvarchar(150), [Profile Type] Integer, [Domain Name] nvarchar(255), [Host Name] nvarchar(255))", , 128S)
                            End If

                            ' Shared AD server table, still at the 25, 65 and 15 widths.
                            If ResourceTableExistsSQL(Mydb, ADConnectionManager.GetSQLTablesName & strTimeStampedName & mGlob.GetSQLWMIResourceName(AStr_Resource) & "tblADServers") = False Then
                                Mydb.Execute("Create Table [" & ADConnectionManager.GetSQLTablesName & strTimeStampedName & mGlob.GetSQLWMIResourceName(AStr_Resource) & "tblADServers]       ([Domain Name] nvarchar(25), [Host Name] nvarchar(65), [Server Type] nvarchar(15))", , 128S)
                            End If
                            ' Default tables made after the case's own tables.
                            MakeDefaultScheduleSQLTables(Mydb, strDatabase, strTimeStampedName, AStr_Resource)
                        ' Printer inventory for this resource, with the four shared tables.
                        Case "PrinterInfos"

                            ' Eight columns, all nvarchar(255), unlike the Resources tblPrinter,
                            ' which has no domain column and uses nvarchar(max) for Location.
                            If ResourceTableExistsSQL(Mydb, ADConnectionManager.GetSQLTablesName & strTimeStampedName & mGlob.GetSQLWMIResourceName(AStr_Resource) & "tblPrinters") = False Then
                                Mydb.Execute("Create table [" & ADConnectionManager.GetSQLTablesName & strTimeStampedName & mGlob.GetSQLWMIResourceName(AStr_Resource) & "tblPrinters] ([Domain Name] nvarchar(255), [Host Name] nvarchar(255), [Printer Name] nvarchar(255), [Description] nvarchar(255), [Location] nvarchar(255), [Share Name] nvarchar(255), [Port Name] nvarchar(255), [Driver Name] nvarchar(255))", , 128S)
                            End If

                            ' Shared server table under this case's prefix.
                            If ResourceTableExistsSQL(Mydb, ADConnectionManager.GetSQLTablesName & strTimeStampedName & mGlob.GetSQLWMIResourceName(AStr_Resource) & "tblServers") = False Then
                                Mydb.Execute("Create Table [" & ADConnectionManager.GetSQLTablesName & strTimeStampedName & mGlob.GetSQLWMIResourceName(AStr_Resource) & "tblServers]([Domain Name] nvarchar(255), [Host Name] nvarchar(255), [Server Type] nvarchar(15))", , 128S)
                            End If

                            ' Shared host list under this case's prefix.
                            If ResourceTableExistsSQL(Mydb, ADConnectionManager.GetSQLTablesName & strTimeStampedName & mGlob.GetSQLWMIResourceName(AStr_Resource) & "tblDomainSummaryHostsList") = False Then
                                Mydb.Execute("Create table [" & ADConnectionManager.GetSQLTablesName & strTimeStampedName & mGlob.GetSQLWMIResourceName(AStr_Resource) & "tblDomainSummaryHostsList] ([Domain Name] nvarchar(255), [Host Name] nvarchar(255))", , 128S)
                            End If

                            ' Shared profile table under this case's prefix.
                            If ResourceTableExistsSQL(Mydb, ADConnectionManager.GetSQLTablesName & strTimeStampedName & mGlob.GetSQLWMIResourceName(AStr_Resource) & "tblProfileComputerList") = False Then
                                Mydb.Execute("Create Table [" & ADConnectionManager.GetSQLTablesName & strTimeStampedName & mGlob.GetSQLWMIResourceName(AStr_Resource) & "tblProfileComputerList] ([Profile Name] nvarchar(150), [Profile Type] Integer, [Domain Name] nvarchar(255), [Host Name] nvarchar(255))", , 128S)
                            End If

                            ' Shared AD server table under this case's prefix.
                            If ResourceTableExistsSQL(Mydb, ADConnectionManager.GetSQLTablesName & strTimeStampedName & mGlob.GetSQLWMIResourceName(AStr_Resource) & "tblADServers") = False Then
                                Mydb.Execute("Create Table [" & ADConnectionManager.GetSQLTablesName & strTimeStampedName & mGlob.GetSQLWMIResourceName(AStr_Resource) & "tblADServers]       ([Domain Name] nvarchar(25), [Host Name] nvarchar(65), [Server Type] nvarchar(15))", , 128S)
                            End If

                            ' Default tables made last.
                            MakeDefaultScheduleSQLTables(Mydb, strDatabase, strTimeStampedName, AStr_Resource)
                        ' Five hardware tables plus the four shared ones.
                        Case "HardwareInfos"

                            ' The processor count and partition count are Integer. Memory and disk
                            ' capacity are text.
                            If ResourceTableExistsSQL(Mydb, ADConnectionManager.GetSQLTablesName & strTimeStampedName & mGlob.GetSQLWMIResourceName(AStr_Resource) & "tblHardwareSummary") = False Then
                                Mydb.Execute("Create table [" & ADConnectionManager.GetSQLTablesName & strTimeStampedName & mGlob.GetSQLWMIResourceName(AStr_Resource) & "tblHardwareSummary] ([Domain Name] nvarchar(255), [Host Name] nvarchar(255), [Number of Processor(s)] Integer, [System Model] nvarchar(255), [System Manufacturer] nvarchar(255), [System Type] nvarchar(55), [Total Physical Memory (MB)] nvarchar(55), [Processor(s)] nvarchar(255), [BIOS Version] nvarchar(55), [Network Adapter(s)] nvarchar(255), [IP Address] nvarchar(60), [Disk(s)] nvarchar(255), [Number of Partitions in Disk] Integer, [Disk Capacity (GB)] nvarchar(25) , [Boot Device] nvarchar(255), [Windows Directory] nvarchar(255), [System Directory] nvarchar(255), [System Locale] nvarchar(255))", , 128S)
                            End If

                            ' [Release Date] is DateTime, so BIOS dates must be parsed before
                            ' insert.
                            If ResourceTableExistsSQL(Mydb, ADConnectionManager.GetSQLTablesName & strTimeStampedName & mGlob.GetSQLWMIResourceName(AStr_Resource) & "tblBIOSInfo") = False Then
                                Mydb.Execute("Create table [" & ADConnectionManager.GetSQLTablesName & strTimeStampedName & mGlob.GetSQLWMIResourceName(AStr_Resource) & "tblBIOSInfo] ([Domain Name] nvarchar(255), [Host Name] nvarchar(255), [BIOS Name] nvarchar(255), [Version] nvarchar(55), [Release Date] DateTime)", , 128S)
                            End If

                            ' [Number Of Processors] is Integer. Type is limited to 50 characters.
                            If ResourceTableExistsSQL(Mydb, ADConnectionManager.GetSQLTablesName & strTimeStampedName & mGlob.GetSQLWMIResourceName(AStr_Resource) & "tblProcessors") = False Then
                                Mydb.Execute("Create table [" & ADConnectionManager.GetSQLTablesName & strTimeStampedName & mGlob.GetSQLWMIResourceName(AStr_Resource) & "tblProcessors] ([Domain Name] nvarchar(255), [Host Name] nvarchar(255), [Processor] nvarchar(255), [Type] nvarchar(50), [Description] nvarchar(255), [Version] nvarchar(255), [Number Of Processors] Integer)", , 128S)
                            End If

                            ' Capacity and speed are text columns of up to 55 characters each.
                            If ResourceTableExistsSQL(Mydb, ADConnectionManager.GetSQLTablesName & strTimeStampedName & mGlob.GetSQLWMIResourceName(AStr_Resource) & "tblPhysicalMemory") = False Then
                                Mydb.Execute("Create table [" & ADConnectionManager.GetSQLTablesName & strTimeStampedName & mGlob.GetSQLWMIResourceName(AStr_Resource) & "tblPhysicalMemory] ([Domain Name] nvarchar(255), [Host Name] nvarchar(255), [Memory Identifier] nvarchar(255), [Type] nvarchar(55), [Capacity (MB)] nvarchar(55), [Speed] nvarchar(55), [Memory Bank] nvarchar(55))", , 128S)
                            End If

                            ' All three size columns in GB are text of up to 25 characters, so any
                            ' totals must convert them.
                            If ResourceTableExistsSQL(Mydb, ADConnectionManager.GetSQLTablesName & strTimeStampedName & mGlob.GetSQLWMIResourceName(AStr_Resource) & "tblDiskDrives") = False Then
                                Mydb.Execute("Create table [" & ADConnectionManager.GetSQLTablesName & strTimeStampedName & mGlob.GetSQLWMIResourceName(AStr_Resource) & "tblDiskDrives] ([Domain Name] nvarchar(255), [Host Name] nvarchar(255), [Drive] nvarchar(55), [File System] nvarchar(100), [Capacity (GB)] nvarchar(25), [Space Used (GB)] nvarchar(25), [Space Free (GB)] nvarchar(25))", , 128S)
                            End If

                            ' Shared server table under this case's prefix.
                            If ResourceTableExistsSQL(Mydb, ADConnectionManager.GetSQLTablesName & strTimeStampedName & mGlob.GetSQLWMIResourceName(AStr_Resource) & "tblServers") = False Then
                                Mydb.Execute("Create Table [" & ADConnectionManager.GetSQLTablesName & strTimeStampedName & mGlob.GetSQLWMIResourceName(AStr_Resource) & "tblServers]([Domain Name] nvarchar(255), [Host Name] nvarchar(255), [Server Type] nvarchar(15))", , 128S)
                            End If

                            ' Shared host list under this case's prefix.
                            If ResourceTableExistsSQL(Mydb, ADConnectionManager.GetSQLTablesName & strTimeStampedName & mGlob.GetSQLWMIResourceName(AStr_Resource) & "tblDomainSummaryHostsList") = False Then
                                Mydb.Execute("Create table [" & ADConnectionManager.GetSQLTablesName & strTimeStampedName & mGlob.GetSQLWMIResourceName(AStr_Resource) & "tblDomainSummaryHostsList] ([Domain Name] nvarchar(255), [Host Name] nvarchar(255))", , 128S)
                            End If

                            ' Shared profile table under this case's prefix.
                            If ResourceTableExistsSQL(Mydb, ADConnectionManager.GetSQLTablesName & strTimeStampedName & mGlob.GetSQLWMIResourceName(AStr_Resource) & "tblProfileComputerList") = False Then
                                Mydb.Execute("Create Table [" & ADConnectionManager.GetSQLTablesName & strTimeStampedName & mGlob.GetSQLWMIResourceName(AStr_Resource) & "tblProfileComputerList] ([Profile Name] nvarchar(150), [Profile Type] Integer, [Domain Name] nvarchar(255), [Host Name] nvarchar(255))", , 128S)
                            End If

                            ' Shared AD server table under this case's prefix.
                            If ResourceTableExistsSQL(Mydb, ADConnectionManager.GetSQLTablesName & strTimeStampedName & mGlob.GetSQLWMIResourceName(AStr_Resource) & "tblADServers") = False Then
                                Mydb.Execute("Create Table [" & ADConnectionManager.GetSQLTablesName & strTimeStampedName & mGlob.GetSQLWMIResourceName(AStr_Resource) & "tblADServers]       ([Domain Name] nvarchar(25), [Host Name] nvarchar(65), [Server Type] nvarchar(15))", , 128S)
                            End If
                            ' Default tables made last.
                            MakeDefaultScheduleSQLTables(Mydb, strDatabase, strTimeStampedName, AStr_Resource)

                        ' Browser settings table plus the four shared tables.
                        Case "IEConfigurations"
                            ' [Content Advisor] allows 15 characters and [Cipher Strength] 25.
                            If ResourceTableExistsSQL(Mydb, ADConnectionManager.GetSQLTablesName & strTimeStampedName & mGlob.GetSQLWMIResourceName(AStr_Resource) & "tblIESummary") = False Then
                                Mydb.Execute("Create table [" & ADConnectionManager.GetSQLTablesName & strTimeStampedName & mGlob.GetSQLWMIResourceName(AStr_Resource) & "tblIESummary] ([Domain Name] nvarchar(255), [Host Name] nvarchar(255), [Build Number] nvarchar(25), [Content Advisor] nvarchar(15), [Location] nvarchar(255), [Product ID] nvarchar(100), [Version] nvarchar(55), [Language] nvarchar(255), [Cipher Strength] nvarchar(25))", , 128S)
                            End If

                            ' Shared server table under this case's prefix.
                            If ResourceTableExistsSQL(Mydb, ADConnectionManager.GetSQLTablesName & strTimeStampedName & mGlob.GetSQLWMIResourceName(AStr_Resource) & "tblServers") = False Then
                                Mydb.Execute("Create Table [" & ADConnectionManager.GetSQLTablesName & strTimeStampedName & mGlob.GetSQLWMIResourceName(AStr_Resource) & "tblServers]([Domain Name] nvarchar(255), [Host Name] nvarchar(255), [Server Type] nvarchar(15))", , 128S)
                            End If

                            ' Shared host list under this case's prefix.
                            If ResourceTableExistsSQL(Mydb, ADConnectionManager.GetSQLTablesName & strTimeStampedName & mGlob.GetSQLWMIResourceName(AStr_Resource) & "tblDomainSummaryHostsList") = False Then
                                Mydb.Execute("Create table [" & ADConnectionManager.GetSQLTablesName & strTimeStampedName & mGlob.GetSQLWMIResourceName(AStr_Resource) & "tblDomainSummaryHostsList] ([Domain Name] nvarchar(255), [Host Name] nvarchar(255))", , 128S)
                            End If

                            ' Shared profile table under this case's prefix.
                            If ResourceTableExistsSQL(Mydb, ADConnectionManager.GetSQLTablesName & strTimeStampedName & mGlob.GetSQLWMIResourceName(AStr_Resource) & "tblProfileComputerList") = False Then
                                Mydb.Execute("Create Table [" & ADConnectionManager.GetSQLTablesName & strTimeStampedName & mGlob.GetSQLWMIResourceName(AStr_Resource) & "tblProfileComputerList] ([Profile Name] nvarchar(150), [Profile Type] Integer, [Domain Name] nvarchar(255), [Host Name] nvarchar(255))", , 128S)
                            End If

                            ' Shared AD server table under this case's prefix.
                            If ResourceTableExistsSQL(Mydb, ADConnectionManager.GetSQLTablesName & strTimeStampedName & mGlob.GetSQLWMIResourceName(AStr_Resource) & "tblADServers") = False Then
                                Mydb.Execute("Create Table [" & ADConnectionManager.GetSQLTablesName & strTimeStampedName & mGlob.GetSQLWMIResourceName(AStr_Resource) & "tblADServers]       ([Domain Name] nvarchar(25), [Host Name] nvarchar(65), [Server Type] nvarchar(15))", , 128S)
                            End If
                            ' Default tables made last.
                            MakeDefaultScheduleSQLTables(Mydb, strDatabase, strTimeStampedName, AStr_Resource)

                        ' Monitor and video adapter tables plus the four shared ones.
                        Case "DisplayConfigurations"
                            ' Resolution, refresh rate and DPI are kept as text.
                            If ResourceTableExistsSQL(Mydb, ADConnectionManager.GetSQLTablesName & strTimeStampedName & mGlob.GetSQLWMIResourceName(AStr_Resource) & "tblMonitorInfo") = False Then
                                Mydb.Execute("Create table [" & ADConnectionManager.GetSQLTablesName & strTimeStampedName & mGlob.GetSQLWMIResourceName(AStr_Resource) & "tblMonitorInfo] ([Domain Name] nvarchar(255), [Host Name] nvarchar(255), [Monitor Name] nvarchar(255), [DPI Setting] nvarchar(15), [Screen Resolution] nvarchar(55), [Manufacturer] nvarchar(255), [Screen Refresh Rate] nvarchar(55) )", , 128S)
                            End If


                            ' [Driver Date] is DateTime, and [Memory Size (MB)] is text of at most
                            ' 10 characters.
                            If ResourceTableExistsSQL(Mydb, ADConnectionManager.GetSQLTablesName & strTimeStampedName & mGlob.GetSQLWMIResourceName(AStr_Resource) & "tblVideoAdapterInfo") = False Then
                                Mydb.Execute("Create table [" & ADConnectionManager.GetSQLTablesName & strTimeStampedName & mGlob.GetSQLWMIResourceName(AStr_Resource) & "tblVideoAdapterInfo] ([Domain Name] nvarchar(255), [Host Name] nvarchar(255), [Adapter Name] nvarchar(255), [Video Mode] nvarchar(255), [Color Quality] nvarchar(15), [DAC Type] nvarchar(255), [Driver Date] DateTime, [Driver Version] nvarchar(55), [Memory Size (MB)] nvarchar(10) )", , 128S)
                            End If

                            ' Shared server table under this case's prefix.
                            If ResourceTableExistsSQL(Mydb, ADConnectionManager.GetSQLTablesName & strTimeStampedName & mGlob.GetSQLWMIResourceName(AStr_Resource) & "tblServers") = False Then
                                Mydb.Execute("Create Table [" & ADConnectionManager.GetSQLTablesName & strTimeStampedName & mGlob.GetSQLWMIResourceName(AStr_Resource) & "tblServers]([Domain Name] nvarchar(255), [Host Name] nvarchar(255), [Server Type] nvarchar(15))", , 128S)
                            End If

                            ' Shared host list under this case's prefix.
                            If ResourceTableExistsSQL(Mydb, ADConnectionManager.GetSQLTablesName & strTimeStampedName & mGlob.GetSQLWMIResourceName(AStr_Resource) & "tblDomainSummaryHostsList") = False Then
                                Mydb.Execute("Create table [" & ADConnectionManager.GetSQLTablesName & strTimeStampedName & mGlob.GetSQLWMIResourceName(AStr_Resource) & "tblDomainSummaryHostsList] ([Domain Name] nvarchar(255), [Host Name] nvarchar(255))", , 128S)
                            End If

                            ' Shared profile table under this case's prefix.
                            If ResourceTableExistsSQL(Mydb, ADConnectionManager.GetSQLTablesName & strTimeStampedName & mGlob.GetSQLWMIResourceName(AStr_Resource) & "tblProfileComputerList") = False Then
                                Mydb.Execute("Create Table [" & ADConnectionManager.GetSQLTablesName & strTimeStampedName & mGlob.GetSQLWMIResourceName(AStr_Resource) & "tblProfileComputerList] ([Profile Name] nvarchar(150), [Profile Type] Integer, [Domain Name] nvarchar(255), [Host Name] nvarchar(255))", , 128S)
                            End If

                            ' Shared AD server table under this case's prefix.
                            If ResourceTableExistsSQL(Mydb, ADConnectionManager.GetSQLTablesName & strTimeStampedName & mGlob.GetSQLWMIResourceName(AStr_Resource) & "tblADServers") = False Then
                                Mydb.Execute("Create Table [" & ADConnectionManager.GetSQLTablesName & strTimeStampedName & mGlob.GetSQLWMIResourceName(AStr_Resource) & "tblADServers]       ([Domain Name] nvarchar(25), [Host Name] nvarchar(65), [Server Type] nvarchar(15))", , 128S)
                            End If

                            ' Default tables made last.
                            MakeDefaultScheduleSQLTables(Mydb, strDatabase, strTimeStampedName, AStr_Resource)

                        ' Status snapshot table plus the four shared ones.
                        Case "ComputerStatusInfos"
                            ' Four DateTime columns hold boot, logon, local and recording times.
                            ' The elapsed times and percentages are text.
                            If ResourceTableExistsSQL(Mydb, ADConnectionManager.GetSQLTablesName & strTimeStampedName & mGlob.GetSQLWMIResourceName(AStr_Resource) & "tblCurrentStatus") = False Then
                                Mydb.Execute("Create table [" & ADConnectionManager.GetSQLTablesName & strTimeStampedName & mGlob.GetSQLWMIResourceName(AStr_Resource) & "tblCurrentStatus] ([Domain Name] nvarchar(255), [Host Name] nvarchar(255), [Last Boot Up Time] DateTime, [System Uptime] nvarchar(55), [Currently Logged on User] nvarchar(255), [User Logged on Since] DateTime, [Time Elapsed Since Logon] nvarchar(55), [Current Local Time] DateTime, [Status Recorded as on] DateTime,  [Percentage of Memory Used] nvarchar(15), [CPU Busy (in percentage)] nvarchar(15),[Logon Server] nvarchar(200))", , 128S)
                            End If

                            ' Shared server table under this case's prefix.
                            If ResourceTableExistsSQL(Mydb, ADConnectionManager.GetSQLTablesName & strTimeStampedName & mGlob.GetSQLWMIResourceName(AStr_Resource) & "tblServers") = False Then
                                Mydb.Execute("Create Table [" & ADConnectionManager.GetSQLTablesName & strTimeStampedName & mGlob.GetSQLWMIResourceName(AStr_Resource) & "tblServers]([Domain Name] nvarchar(255), [Host Name] nvarchar(255), [Server Type] nvarchar(15))", , 128S)
                            End If

                            ' Shared host list under this case's prefix.
                            If ResourceTableExistsSQL(Mydb, ADConnectionManager.GetSQLTablesName & strTimeStampedName & mGlob.GetSQLWMIResourceName(AStr_Resource) & "tblDomainSummaryHostsList") = False Then
                                Mydb.Execute("Create table [" & ADConnectionManager.GetSQLTablesName & strTimeStampedName & mGlob.GetSQLWMIResourceName(AStr_Resource) & "tblDomainSummaryHostsList] ([Domain Name] nvarchar(255), [Host Name] nvarchar(255))", , 128S)
                            End If

                            ' Shared profile table under this case's prefix.
                            If ResourceTableExistsSQL(Mydb, ADConnectionManager.GetSQLTablesName & strTimeStampedName & mGlob.GetSQLWMIResourceName(AStr_Resource) & "tblProfileComputerList") = False Then
                                Mydb.Execute("Create Table [" & ADConnectionManager.GetSQLTablesName & strTimeStampedName & mGlob.GetSQLWMIResourceName(AStr_Resource) & "tblProfileComputerList] ([Profile Name] nvarchar(150), [Profile Type] Integer, [Domain Name] nvarchar(255), [Host Name] nvarchar(255))", , 128S)
                            End If

                            ' Shared AD server table under this case's prefix.
                            If ResourceTableExistsSQL(Mydb, ADConnectionManager.GetSQLTablesName & strTimeStampedName & mGlob.GetSQLWMIResourceName(AStr_Resource) & "tblADServers") = False Then
                                Mydb.Execute("Create Table [" & ADConnectionManager.GetSQLTablesName & strTimeStampedName & mGlob.GetSQLWMIResourceName(AStr_Resource) & "tblADServers]       ([Domain Name] nvarchar(25), [Host Name] nvarchar(65), [Server Type] nvarchar(15))", , 128S)
                            End If
                            ' Default tables made last.
                            MakeDefaultScheduleSQLTables(Mydb, strDatabase, strTimeStampedName, AStr_Resource)

                        ' Back to strTableName as the prefix, with the default tables made first.
                        Case "Users", "Users and Groups"
                            MakeDefaultScheduleSQLTables(Mydb, strDatabase, strTimeStampedName, AStr_Resource)

                            ' Most account fields, including dates and counts, are text here.
                            ' Description and [Logon Hours] are nvarchar(max).
                            If ResourceTableExistsSQL(Mydb, strTableName & "tblUserMain") = False Then
                                Mydb.Execute("Create Table [" & strTableName & "tblUserMain]      ([Host Name] nvarchar(255), [User Name] nvarchar(255), [Full Name] nvarchar(255), [Description] nvarchar(max), [User Type] nvarchar(255), [Home Path] nvarchar(255), [Logon Script] nvarchar(255), [User Profile Path] nvarchar(255), [Account Expiry] nvarchar(40), [Password Editable] nvarchar(3), [Password Age] nvarchar(100), [Account Locked] nvarchar(3), [Account Disabled] nvarchar(5), [Logon Machines] nvarchar(255), [Last Logon] nvarchar(40), [Last Logoff] nvarchar(40), [Logon Server] nvarchar(255), [Logon Hours] nvarchar(max), Groups nvarchar(255),[Bad Password Count] nvarchar(25),[Number of Logons] nvarchar(50),[Max Space] nvarchar(25),[SID] nvarchar(255),[E-mail] nvarchar(255),[Distinguished Name] nvarchar(255))", , 128S)
                            End If


                            ' Group membership with the account name. tblUserGroups below has the
                            ' same columns except [Account Name].
                            If ResourceTableExistsSQL(Mydb, strTableName & "tblGroups") = False Then
                                Mydb.Execute("Create Table [" & strTableName & "tblGroups]        ([Host Name] nvarchar(255), [Member of] nvarchar(255), [Membership Group Description] nvarchar(max), [Account Name] nvarchar(255), [Display Name] nvarchar(255), [Group Type] nvarchar(10))", , 128S)
                            End If

                            ' Five columns, without the account name.
                            If ResourceTableExistsSQL(Mydb, strTableName & "tblUserGroups") = False Then
                                Mydb.Execute("Create Table [" & strTableName & "tblUserGroups]        ([Host Name] nvarchar(255), [Member of] nvarchar(255), [Membership Group Description] nvarchar(max), [Display Name] nvarchar(255), [Group Type] nvarchar(10))", , 128S)
                            End If

                            ' Privileges per user. The Policies case makes a tblPrivileges with
                            ' [Account Name] in place of [User Name], so the same suffix has two
                            ' layouts.
                            If ResourceTableExistsSQL(Mydb, strTableName & "tblPrivileges") = False Then
                                Mydb.Execute("Create Table [" & strTableName & "tblPrivileges]    ([Host Name] nvarchar(255), [Privilege] nvarchar(255), [User Name] nvarchar(255))", , 128S)
                            End If

                            ' Keyed by [Server Name] rather than [Host Name].
                            If ResourceTableExistsSQL(Mydb, strTableName & "tblUsers") = False Then
                                Mydb.Execute("Create Table [" & strTableName & "tblUsers]      ([Server Name] nvarchar(255), [User Name] nvarchar(255))", , 128S)
                            End If

                            ' Group list per server with an open-length description.
                            If ResourceTableExistsSQL(Mydb, strTableName & "tblAllGroups") = False Then
                                Mydb.Execute("Create Table [" & strTableName & "tblAllGroups]      ([Server Name] nvarchar(255), [Group Name] nvarchar(255), [Description] nvarchar(max))", , 128S)
                            End If

                            ' Profile table under this prefix, written with lowercase integer,
                            ' which SQL treats the same as Integer.
                            If ResourceTableExistsSQL(Mydb, strTableName & "tblProfileComputerList") = False Then
                                Mydb.Execute("Create Table [" & strTableName & "tblProfileComputerList] ([Profile Name] nvarchar(150), [Profile Type] integer, [Domain Name] nvarchar(255), [Host Name] nvarchar(255))", , 128S)
                            End If

                        ' Policy tables, with the default tables made first.
                        Case "Policies"

                            MakeDefaultScheduleSQLTables(Mydb, strDatabase, strTimeStampedName, AStr_Resource)

                            ' Each policy setting is a text column of up to 25 characters, with
                            ' the full policy wording used as the column name.
                            If ResourceTableExistsSQL(Mydb, strTableName & "tblPasswordPolicy") = False Then
                                Mydb.Execute("Create Table [" & strTableName & "tblPasswordPolicy] ([Host Name] nvarchar(255), [Enforce password history (passwords remembered)] nvarchar(25), [Maximum password age (days)] nvarchar(25), [Minimum password age (days)] nvarchar(25), [Minimum password length (characters)] nvarchar(25), [Password must meet complexity requirements] nvarchar(25), [Store password using reversible encryption for all domain users] nvarchar(25))", , 128S)
                            End If
                            ' Lockout duration allows 35 characters, the other two 25.
                            If ResourceTableExistsSQL(Mydb, strTableName & "tblLockoutPolicy") = False Then
                                Mydb.Execute("Create Table [" & strTableName & "tblLockoutPolicy] ([Host Name] nvarchar(255), [Account lockout duration (minutes)] nvarchar(35), [Account lockout threshold (invalid logon attempts)] nvarchar(25), [Reset Account Lockout Counter After (minutes)] nvarchar(25))", , 128S)
                            End If
                            ' Log Success and Log Failure are three-character text flags.
                            If ResourceTableExistsSQL(Mydb, strTableName & "tblAuditPolicy") = False Then
                                Mydb.Execute("Create Table [" & strTableName & "tblAuditPolicy]  ([Host Name] nvarchar(255), [Policy Name] nvarchar(255), [Log Success] nvarchar(3), [Log Failure] nvarchar(3))", , 128S)
                            End If

                            ' Uses [Account Name] where the Users case's tblPrivileges uses [User
                            ' Name].
                            If ResourceTableExistsSQL(Mydb, strTableName & "tblPrivileges") = False Then
                                Mydb.Execute("Create Table [" & strTableName & "tblPrivileges]   ([Host Name] nvarchar(255), Privilege nvarchar(255), [Account Name] nvarchar(255))", , 128S)
                            End If
                            ' [Policy Assigned] allows four characters, and [Last Modified] is
                            ' text.
                            If ResourceTableExistsSQL(Mydb, strTableName & "tblIpPolicy") = False Then
                                Mydb.Execute("Create Table [" & strTableName & "tblIpPolicy]     ([Host Name] nvarchar(255), [Policy Name] nvarchar(255), [Description] nvarchar(max), [Policy Assigned] nvarchar(4), [Last Modified] nvarchar(40))", , 128S)
                            End If

                            ' Name and value pairs, with the value in an nvarchar(max) column.
                            If ResourceTableExistsSQL(Mydb, strTableName & "tblSecPolicy") = False Then
                                Mydb.Execute("create table [" & strTableName & "tblSecPolicy] ([Host Name] nvarchar(255), [Policy Name] nvarchar(255), [Value] nvarchar(max))", , 128S)
                            End If

                            ' Profile table under this prefix.
                            If ResourceTableExistsSQL(Mydb, strTableName & "tblProfileComputerList") = False Then
                                Mydb.Execute("Create Table [" & strTableName & "tblProfileComputerList] ([Profile Name] nvarchar(150), [Profile Type] integer, [Domain Name] nvarchar(255), [Host Name] nvarchar(255))", , 128S)
                            End If

                        ' Service tables, with the default tables made first.
                        Case "Services"

                            MakeDefaultScheduleSQLTables(Mydb, strDatabase, strTimeStampedName, AStr_Resource)

                            ' [Group] and Path are bracketed or typed as shown. Path is
                            ' nvarchar(max) for long image paths.
                            If ResourceTableExistsSQL(Mydb, strTableName & "tblServices") = False Then
                                Mydb.Execute("Create Table [" & strTableName & "tblServices] ([Host Name] nvarchar(255), [Display Name] nvarchar(255), [Service Name] nvarchar(255), [StartUp] nvarchar(255), [Service Type] nvarchar(255), [Error Control] nvarchar(255), [Path] nvarchar(max), [Current State] nvarchar(255), [Account] nvarchar(255), [Group] nvarchar(255))", , 128S)
                            End If
                            ' One row per service and dependency, with Dependencies capped at 255
                            ' characters.
                            If ResourceTableExistsSQL(Mydb, strTableName & "tblDependencies") = False Then
                                Mydb.Execute("Create Table [" & strTableName & "tblDependencies] ([Host Name] nvarchar(255), [Display Name] nvarchar(255), Dependencies nvarchar(255))", , 128S)
                            End If

                            ' Profile table under this prefix.
                            If ResourceTableExistsSQL(Mydb, strTableName & "tblProfileComputerList") = False Then
                                Mydb.Execute("Create Table [" & strTableName & "tblProfileComputerList] ([Profile Name] nvarchar(150), [Profile Type] Integer, [Domain Name] nvarchar(255), [Host Name] nvarchar(255))", , 128S)
                            End If


                        ' Four event-log tables share one column list, with the default tables
                        ' made first.
                        Case "Events"
                            MakeDefaultScheduleSQLTables(Mydb, strDatabase, strTimeStampedName, AStr_Resource)

                            ' [Event Date] is DATE, which holds no time of day, so the time is
                            ' kept separately as text in [Event Time].
                            strFields = "([Host Name] nvarchar(255), [Source] nvarchar(255), [Computer Name] nvarchar(255), [User Name] nvarchar(255), [Event Date] DATE, [Event Time] nvarchar(15), [Event ID] nvarchar(15), [Event Type] nvarchar(15), Category nvarchar(255), Description nvarchar(max))"

                            ' The extra spaces after the bracketed names in these four creates
                            ' only line up the text, and SQL ignores them.
                            If ResourceTableExistsSQL(Mydb, strTableName & "tblApplication") = False Then
                                Mydb.Execute("Create Table [" & strTableName & "tblApplication] " & strFields, , 128S)
                            End If
                            ' Same columns as tblApplication, taken from strFields.
                            If ResourceTableExistsSQL(Mydb, strTableName & "tblSecurity") = False Then
                                Mydb.Execute("Create Table [" & strTableName & "tblSecurity]    " & strFields, , 128S)
                            End If
                            ' Same columns as tblApplication, taken from strFields.
                            If ResourceTableExistsSQL(Mydb, strTableName & "tblSystem") = False Then
                                Mydb.Execute("Create Table [" & strTableName & "tblSystem]      " & strFields, , 128S)
                            End If
                            ' The table name contains a space, which works only because of the
                            ' brackets. Any query on it must bracket it too.
                            If ResourceTableExistsSQL(Mydb, strTableName & "tblSaved Logs") = False Then
                                Mydb.Execute("Create Table [" & strTableName & "tblSaved Logs]  " & strFields, , 128S)
                            End If

                            ' Profile table under this prefix.
                            If ResourceTableExistsSQL(Mydb, strTableName & "tblProfileComputerList") = False Then
                                Mydb.Execute("Create Table [" & strTableName & "tblProfileComputerList] ([Profile Name] nvarchar(150), [Profile Type] integer, [Domain Name] nvarchar(255), [Host Name] nvarchar(255))", , 128S)
                            End If

                        ' Summary tables that reuse layouts from other cases, under this
                        ' resource's own prefix.
                        Case "Inventory Summary"

                            ' Default tables made first.
                            MakeDefaultScheduleSQLTables(Mydb, strDatabase, strTimeStampedName, AStr_Resource)

                            ' Same two-column host list as the Domains case.
                            If ResourceTableExistsSQL(Mydb, strTableName & "tblDomainSummaryHostsList") = False Then
                                Mydb.Execute("Create Table   [" & strTableName & "tblDomainSummaryHostsList] ([Domain Name] nvarchar(255), [Host Name] nvarchar(255))", , 128S)
                            End If

                            ' Profile table under this prefix.
                            If ResourceTableExistsSQL(Mydb, strTableName & "tblProfileComputerList") = False Then
                                Mydb.Execute("Create Table   [" & strTableName & "tblProfileComputerList] ([Profile Name] nvarchar(150), [Profile Type] Integer, [Domain Name] nvarchar(255), [Host Name] nvarchar(255))", , 128S)
                            End If

                            ' Keeps the narrow 25, 65 and 15 widths.
                            If ResourceTableExistsSQL(Mydb, strTableName & "tblServers") = False Then
                                Mydb.Execute("Create Table  [" & strTableName & "tblServers]([Domain Name] nvarchar(25), [Host Name] nvarchar(65), [Server Type] nvarchar(15))", , 128S)
                            End If

                            ' Unlike every other tblADServers here, all three columns are 255
                            ' characters wide.
                            If ResourceTableExistsSQL(Mydb, strTableName & "tblADServers") = False Then
                                Mydb.Execute("Create Table [" & strTableName & "tblADServers]([Domain Name] nvarchar(255), [Host Name] nvarchar(255), [Server Type] nvarchar(255))", , 128S)
                            End If

                            ' One text column each for OS, browser and office information per
                            ' host.
                            If ResourceTableExistsSQL(Mydb, strTableName & "tblInventorySoftwareReports") = False Then
                                Mydb.Execute("Create Table [" & strTableName & "tblInventorySoftwareReports]([Domain Name] nvarchar(255), [Host Name] nvarchar(255), [Operating System information] nvarchar(255), [Internet Explorer information] nvarchar(255), [MS Office information] nvarchar(255))", , 128S)
                            End If

                            ' Same eighteen columns as the HardwareInfos tblHardwareSummary, under
                            ' this resource's prefix instead of the three-part one.
                            If ResourceTableExistsSQL(Mydb, strTableName & "tblHardwareSummary") = False Then
                                Mydb.Execute("Create table [" & strTableName & "tblHardwareSummary] ([Domain Name] nvarchar(255), [Host Name] nvarchar(255), [Number of Processor(s)] Integer, [System Model] nvarchar(255), [System Manufacturer] nvarchar(255), [System Type] nvarchar(55), [Total Physical Memory (MB)] nvarchar(55), [Processor(s)] nvarchar(255), [BIOS Version] nvarchar(55), [Network Adapter(s)] nvarchar(255), [IP Address] nvarchar(60), [Disk(s)] nvarchar(255), [Number of Partitions in Disk] Integer, [Disk Capacity (GB)] nvarchar(25) , [Boot Device] nvarchar(255), [Windows Directory] nvarchar(255), [System Directory] nvarchar(255), [System Locale] nvarchar(255))", , 128S)
                            End If

                    End Select
                End If
            End If
            ' Runs on every normal path that reaches here, including when Mydb failed to open or
            ' was never opened, so it receives whatever state Mydb is in.
            CloseDBConnectionEx(Mydb)
        Catch ex As Exception
            ' Err is filled from the caught exception. The function value stays as it was when the
            ' exception came: False for most paths, True if CheckScheduleDB or the check
            ' connection's cleanup failed.
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "CheckScheduleSQLDB")
            ' The check connection adocn is not closed here. If the exception came while it was
            ' open, it is left as it was.
            CloseDBConnectionEx(Mydb)
        End Try
    End Function

End Class
