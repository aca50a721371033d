' Builds the SQL SELECT statement for the report chosen by the current tab in MObj_DataHandler.
' Each property strips "Reports-" from GStr_Tab to get a report ID and picks its SQL fragment with
' a Select Case. From supplies the FROM and WHERE text, GroupBy and OrderBy supply optional
' trailing clauses, and Query joins them after Fields() in that order. Most filters read the
' user's choices from tblReportConfig: detail1 holds domain or server names, name holds types, and
' detail holds statuses, privileges or group names. Every property reads GStr_Tab on its own, so
' the tab must not change while Query is being built.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility

Partial Public Class Reports

    ''' <summary>
    ''' Returns the FROM clause, including its WHERE conditions, for the current report ID, or ""
    ''' when the ID is not handled. strFolderPathName is used only by the folder and file permission
    ''' reports, where it narrows the rows through GetUNCFolderPathNameSQLCondition.
    ''' </summary>
    Friend ReadOnly Property [From](Optional ByVal strFolderPathName As String = "") As String
        Get
            ' Holds a copy of the array returned by GetCriteria1; it is filled only for Report8
            ' and Report10.
            Dim strCriteria1() As String
            ' Collects extra OR conditions for Report8 and a quoted value list for Report10.
            Dim strSubQuery As String
            Dim strReportID As String
            Dim strType As String
            Dim strFrom As String
            Dim strQuery As String
            Dim iC As Short
            ' Extra WHERE text for a folder or file path, built only by the permission reports.
            Dim MStr_FolderPathCondition As String
            Dim MStr_ReportID As String

            ' These strings start empty because later code appends to them and tests them against
            ' "".
            strSubQuery = ""
            strType = ""
            MStr_FolderPathCondition = ""
            MStr_ReportID = ""

            With MObj_DataHandler
                ' For example, a tab of "Reports-Report5" gives "Report5". Replace removes every
                ' "Reports-" in the tab text, not only a leading one.
                strReportID = Replace(.GStr_Tab, "Reports-", "")
                ' Only an exact, case-sensitive match on the ID selects a branch; any other ID
                ' falls through to Case Else and returns "".
                Select Case strReportID
                    Case "Report1"
                        'Trust Relationship
                        strFrom = " From tblTrust Where DomainName in  (Select detail1 from tblReportConfig Where detail1 <> null)"
                    Case "Report2"
                        'OS Details
                        strFrom = " From tblOSDetails,tblDomainMaster Where tblOSDetails.DomainName = tblDomainMaster.DomainName " & " And tblOSDetails.ServerName = tblDomainMaster.ServerName " & " And tblOSDetails.DomainName in  (Select detail1 from tblReportConfig Where detail1 <> null)"
                    Case "Report3"
                        ' Rows must be in a selected domain and either have a selected OSType or
                        ' an OSType starting with 'Error'. This keeps servers whose data
                        ' collection failed in the report.
                        strFrom = " From tblDomainMaster Where DomainName in (Select detail1 from tblReportConfig where detail1 is not null) And ( OSType in (select name from tblReportConfig " & "where name is not null) or OSType like 'Error%')"

                    Case "Report4"
                        ' A row is kept when both its server type (detail column) and its OS type
                        ' (name column) are selected, or when its server name starts with 'Error'.
                        ' Either case also needs the domain to be selected.
                        strFrom = " From tblDomainMaster Where DomainName in (Select detail1 from tblReportConfig where detail1 is not null) And ((servertype in (select detail from tblReportConfig " & "where detail is not null) And  ostype in (select name from tblReportConfig " & "where name is not null)) or servername like 'Error%')"
                    Case "Report5"
                        'App Servers
                        strFrom = " From tblAppServers,tblDomainMaster Where tblAppServers.DomainName = tblDomainMaster.DomainName " & " And tblAppServers.ServerName = tblDomainMaster.ServerName " & " And ( OSType in (Select Name from tblReportConfig Where Name <> null)" & " or OSType like 'Error%')" & " And tblAppServers.DomainName in  (Select detail1 from tblReportConfig Where detail1 <> null)"
                    Case "Report6"
                        'Services Report
                        strFrom = " From tblService,tblDomainMaster Where tblService.DomainName = tblDomainMaster.DomainName " & " And tblService.ServerName = tblDomainMaster.ServerName" & " And ( OSType in (Select Name from tblReportConfig Where Name <> null)" & " or OSType like 'Error%')" & " And tblService.DomainName in (Select detail1 from tblReportConfig Where detail1 <> null)"
                    Case "Report7"
                        'Audit Configuration
                        strFrom = " From tblAudit,tblDomainMaster Where tblAudit.DomainName = tblDomainMaster.DomainName" & " And tblAudit.ServerName = tblDomainMaster.ServerName" & " And tblAudit.DomainName in (Select detail1 from tblReportConfig Where detail1 <> null)" & " And (Auditstatus in (Select detail from tblreportconfig where detail <> null)" & " Or AuditStatus like 'Error%' or ostype like 'Error%')" & " And (OSType in (Select name from tblreportconfig where name <> null) or ostype like 'Error%')"

                    Case "Report8"
                        'Groups
                        strCriteria1 = Compatibility.VB6.CopyArray(GetCriteria1)

                        ' The loop runs from 0 to UBound, so it assumes the criteria array is
                        ' zero-based.
                        For iC = 0 To UBound(strCriteria1)
                            strQuery = "Select name from tblreportconfig where name = " & Quotes(strCriteria1(iC))
                            ' Only criteria that HasData confirms exist as a name in
                            ' tblReportConfig add an error condition.
                            If HasData(strQuery, .DbName(".")) Then
                                ' "User" is tested before "Group", so a criterion containing both
                                ' words maps to UserName. For example, "Local Users" gives
                                ' UserName.
                                If InStr(strCriteria1(iC), "User") <> 0 Then
                                    strType = "UserName"
                                ElseIf InStr(strCriteria1(iC), "Group") <> 0 Then
                                    strType = "GroupName"
                                End If
                                ' The InStr test stops the same column being added twice. For
                                ' example, two user criteria and one group criterion give
                                ' "UserName like 'Error:%' or GroupName like 'Error:%'".
                                If InStr(strSubQuery, strType) = 0 Then strSubQuery = strSubQuery & IIf(strSubQuery = "", strType & " like 'Error:%'", " or " & strType & " like 'Error:%'")
                            End If
                        Next iC
                        ' When no error condition was built, only the type filter remains inside
                        ' the first parentheses. SQL evaluates AND before OR, so the location test
                        ' reads as "DomainName in list OR (ServerName in list AND DomainName = '
                        ' ')". This lets rows with a blank domain match by server name instead.
                        strFrom = " From tbluser where (type in (Select name from tblReportConfig where name <> null)" & IIf(strSubQuery = "", "", " or " & strSubQuery) & ")" & " And ReportID = 'Report8' And (DomainName in (Select detail1 from tblReportConfig where detail1 <> null)" & " or ServerName in (Select detail1 from tblReportConfig where detail1 <> null)" & " and DomainName = ' ')"
                    Case "Report9"
                        'Global List of Users
                        strFrom = " From tbluser where (type in (Select name from tblReportConfig where name <> null)" & " or UserName like 'Error:%') And ReportID = 'Report9'" & " And (DomainName in (Select detail1 from tblReportConfig where detail1 <> null)" & " or ServerName in (Select detail1 from tblReportConfig where detail1 <> null)" & " and DomainName = ' ')"
                    Case "Report10"
                        ' For Report10, each selected criterion becomes a Type value that error
                        ' rows may carry.
                        strCriteria1 = Compatibility.VB6.CopyArray(GetCriteria1)

                        For iC = 0 To UBound(strCriteria1)
                            strQuery = "Select name from tblreportconfig where name = " & Quotes(strCriteria1(iC))
                            If HasData(strQuery, .DbName(".")) Then
                                ' Each confirmed criterion is turned into a quoted "<criterion>
                                ' Info." value. For example, "Local" becomes Quotes("Local
                                ' Info."), and further values are separated by commas.
                                strSubQuery = strSubQuery & IIf(strSubQuery = "", Quotes(strCriteria1(iC) & " Info."), "," & Quotes(strCriteria1(iC) & " Info."))
                            End If
                        Next iC
                        ' Wrapping the list in parentheses turns it into an IN list. When nothing
                        ' was confirmed, the result is exactly "()", which the next line tests
                        ' for.
                        strSubQuery = "(" & strSubQuery & ")"

                        ' Error rows are included only when their GroupName starts with 'Error'
                        ' and their Type is one of the confirmed "Info." values.
                        strFrom = " From tbluser where (type in (Select name from tblReportConfig where name <> null)" & IIf(strSubQuery = "()", "", " or (GroupName like 'Error%' and Type in " & strSubQuery & ")") & ") And ReportID = 'Report10'" & " And (DomainName in (Select detail1 from tblReportConfig where detail1 <> null)" & " or ServerName in (Select detail1 from tblReportConfig where detail1 <> null)" & " and DomainName = ' ')"
                    Case "Report11"
                        'Account Status
                        strFrom = " From tbluser where (DomainName in (Select detail1 from tblReportConfig where detail1 <> null)" & " or ServerName in (Select detail1 from tblReportConfig where detail1 <> null)" & " and DomainName = ' ') and (type in (Select name from tblReportConfig where name <> null)" & " And Status in (Select detail from tblReportConfig where detail <> null) or UserName like 'Error%')" & " And ReportID = 'Report11'"
                    Case "Report12"
                        'Account Info
                        strFrom = " From tbluser where (DomainName in (Select detail1 from tblReportConfig where detail1 <> null)" & " or ServerName in (Select detail1 from tblReportConfig where detail1 <> null)" & " and DomainName = ' ') And (type in (Select name from tblReportConfig where name <> null)" & " And AccountStatus in (Select detail from tblReportConfig where detail <> null) or UserName like 'Error%')" & " And ReportID = 'Report12'"
                    Case "Report13"
                        'Password
                        strFrom = " From tbluser where (UserName like 'Error%' and ReportID = 'Report13'" & " and (DomainName in (Select detail1 from tblReportConfig where detail1 <> null)" & " or ServerName in (Select detail1 from tblReportConfig where detail1 <> null)" & " and DomainName = ' '))" & " or ((DomainName in (Select detail1 from tblReportConfig where detail1 <> null)" & " or ServerName in (Select detail1 from tblReportConfig where detail1 <> null)" & " and DomainName = ' ') And type in (Select name from tblReportConfig where name <> null)" & " And (PwdStatus in (Select detail from tblReportConfig where detail <> null)" & " And ReportID = 'Report13'))"
                    Case "Report114"
                        'Group
                        strFrom = " From tbluser where (UserName = 'No members found' and ReportID = 'Report114'" & " And trim(GroupName) in (Select detail from tblReportConfig where detail <> null)" & " and (DomainName in (Select detail1 from tblReportConfig where detail1 <> null)" & " or ServerName in (Select detail1 from tblReportConfig where detail1 <> null)" & " and DomainName = ' '))" & " or (UserName like 'Error%' and ReportID = 'Report114'" & " And trim(GroupName) in (Select detail from tblReportConfig where detail <> null)" & " and (DomainName in (Select detail1 from tblReportConfig where detail1 <> null)" & " or ServerName in (Select detail1 from tblReportConfig where detail1 <> null)" & " and DomainName = ' '))" & " or ((DomainName in (Select detail1 from tblReportConfig where detail1 <> null)" & " or ServerName in (Select detail1 from tblReportConfig where detail1 <> null)" & " and DomainName = ' ') And type in (Select name from tblReportConfig where name <> null)" & " And (trim(GroupName) in (Select detail from tblReportConfig where detail <> null)" & " And ReportID = 'Report114'))"

                    Case "Report15"
                        'Privileges
                        strFrom = " From tbluser where (DomainName in (Select detail1 from tblReportConfig where detail1 <> null)" & " or ServerName in (Select detail1 from tblReportConfig where detail1 <> null)" & " and DomainName = ' ')" & " And (type in (Select name from tblReportConfig where name <> null)" & " And Privilege in (Select detail from tblReportConfig where detail <> null)" & " or UserName like 'Error%') And ReportID = 'Report15'"
                    Case "Report16"
                        'Share
                        strFrom = " From tblShare where ([ShareType] in (Select name from tblReportConfig where name <> null)" & " or ShareName like 'Error:%') And (DomainName in (Select detail1 from tblReportConfig where detail1 <> null)" & " or ServerName in (Select detail1 from tblReportConfig where detail1 <> null)" & " and DomainName = ' ')"
                    Case "Report17"
                        'Share Security
                        strFrom = " From tblShare,tblShareSecurity where ([ShareType] in (Select name from tblReportConfig where name <> null)" & " or [ShareName] like 'Error%') And (tblShare.DomainName in (Select detail1 from tblReportConfig" & " where detail1 <> null) or tblShare.ServerName in (Select" & " detail1 from tblReportConfig where detail1 <> null) and" & " tblShare.DomainName = ' ') And tblShare.DomainName" & " = tblShareSecurity.DomainName And tblShare.ServerName" & " = tblShareSecurity.ServerName And tblShare.ShareName" & " = tblShareSecurity.SecShareName"

                    Case "Report222"
                        ' This recomputes the same ID as strReportID so that it can be embedded,
                        ' quoted, in the tblAccountsList subquery.
                        MStr_ReportID = Replace(.GStr_Tab, "Reports-", "")
                        ' The path condition is built on the [Folder Path] column of the folder
                        ' tables.
                        MStr_FolderPathCondition = GetUNCFolderPathNameSQLCondition(strFolderPathName, "[Folder Path]")
                        ' The folder rows and security rows are joined on host, sub-folder, folder
                        ' path and share. User names are limited to accounts listed in
                        ' tblAccountsList for this report ID.
                        strFrom = " From [tblUserGroups-Folders], [tblUserGroups-FolderSecurity]" & " Where [tblUserGroups-Folders].[Host Name] = [tblUserGroups-FolderSecurity].[Host Name] " & " And [Sub-Folders]=SecFolderName And [Folder Path]=SecFolderPath" & " And [Share Name]=SecShareName " & " And [User Name] in (Select [Account name] from tblAccountsList" & " where [ReportID] = " & Quotes(MStr_ReportID) & ")"

                        ' When the path condition is not Nothing, it is ANDed onto the joined
                        ' WHERE clause.
                        If Not IsNothing(MStr_FolderPathCondition) Then
                            strFrom = strFrom & " And " & MStr_FolderPathCondition
                        End If

                    Case "Report211"
                        MStr_ReportID = Replace(.GStr_Tab, "Reports-", "")
                        MStr_FolderPathCondition = GetUNCFolderPathNameSQLCondition(strFolderPathName, "[Folder Path]")
                        ' This branch uses the same join shape as Report222 over the
                        ' folders-to-user-groups tables, but without any account list restriction.
                        strFrom = " From [tblFolders-UserGroups], [tblFolders-UserGroups-FolderSecurity]" & " Where [tblFolders-UserGroups].[Host Name] = [tblFolders-UserGroups-FolderSecurity].[Host Name] " & " And [Sub-Folders]=SecFolderName And [Folder Path]=SecFolderPath" & " And [Share Name]=SecShareName "

                        ' Here the path condition is appended unless ISEmpty reports it empty.
                        If Not ISEmpty(MStr_FolderPathCondition) Then
                            strFrom = strFrom & " And " & MStr_FolderPathCondition
                        End If

                    Case "Report213"
                        MStr_ReportID = Replace(.GStr_Tab, "Reports-", "")
                        MStr_FolderPathCondition = GetUNCFolderPathNameSQLCondition(strFolderPathName, "[Folder Path]")
                        ' The join is on the folder permission tables, with no account list
                        ' restriction.
                        strFrom = " From [tblFolders-Users-FolderPermissions], [tblFolders-User-FolderPermissionsSecurity]" & " Where [tblFolders-Users-FolderPermissions].[Host Name] = [tblFolders-User-FolderPermissionsSecurity].[Host Name] " & " And [Sub-Folders]=SecFolderName And [Folder Path]=SecFolderPath" & " And [Share Name]=SecShareName "

                        If Not ISEmpty(MStr_FolderPathCondition) Then
                            strFrom = strFrom & " And " & MStr_FolderPathCondition
                        End If

                    Case "Report223"
                        MStr_ReportID = Replace(.GStr_Tab, "Reports-", "")
                        ' File reports build the path condition on [Folder/File Path] instead of
                        ' [Folder Path].
                        MStr_FolderPathCondition = GetUNCFolderPathNameSQLCondition(strFolderPathName, "[Folder/File Path]")
                        ' File rows are joined to security rows on host, name, path and share, and
                        ' users are limited to tblAccountsList entries for this report ID.
                        strFrom = " From [tblUserGroups-Files], [tblUserGroups-FileSecurity]" & " Where [tblUserGroups-Files].[Host Name] = [tblUserGroups-FileSecurity].[Host Name] " & " And [Folder/File Name]=[SecFolder/FileName] And [Folder/File Path]" & " = [SecFolder/FilePath] And [Share Name]=[SecShareName] " & " And [User Name] in (Select [Account name] from tblAccountsList" & " where [ReportID] = " & Quotes(MStr_ReportID) & ")"

                        If Not IsNothing(MStr_FolderPathCondition) Then
                            strFrom = strFrom & " And " & MStr_FolderPathCondition
                        End If

                    Case "Report212"
                        MStr_ReportID = Replace(.GStr_Tab, "Reports-", "")
                        MStr_FolderPathCondition = GetUNCFolderPathNameSQLCondition(strFolderPathName, "[Folder/File Path]")
                        ' This is the Report223 join over the files-to-user-groups tables, without
                        ' the account restriction.
                        strFrom = " From [tblFiles-UserGroups], [tblFiles-UserGroups-FileSecurity]" & " Where [tblFiles-UserGroups].[Host Name] = [tblFiles-UserGroups-FileSecurity].[Host Name] " & " And [Folder/File Name]=[SecFolder/FileName] And [Folder/File Path]=[SecFolder/FilePath]" & " And [Share Name]=[SecShareName]"

                        If Not IsNothing(MStr_FolderPathCondition) Then
                            strFrom = strFrom & " And " & MStr_FolderPathCondition
                        End If

                    Case "Report214"
                        MStr_ReportID = Replace(.GStr_Tab, "Reports-", "")
                        MStr_FolderPathCondition = GetUNCFolderPathNameSQLCondition(strFolderPathName, "[Folder Path]")
                        ' This effective-permissions report joins on folder columns, and its
                        ' ordering comes from OrderBy.
                        strFrom = " From [tblFolders-Users-EffectivePermissions], [tblFolders-User-EffectivePermissionsSecurity]" & " Where [tblFolders-Users-EffectivePermissions].[Host Name] = [tblFolders-User-EffectivePermissionsSecurity].[Host Name] " & " And [Sub-Folders]=SecFolderName And [Folder Path]=SecFolderPath" & " And [Share Name]=SecShareName "

                        If Not IsNothing(MStr_FolderPathCondition) Then
                            strFrom = strFrom & " And " & MStr_FolderPathCondition
                        End If

                    Case "Report224"
                        MStr_ReportID = Replace(.GStr_Tab, "Reports-", "")
                        MStr_FolderPathCondition = GetUNCFolderPathNameSQLCondition(strFolderPathName, "[Folder Path]")
                        ' This is the same folder join as Report214, over the specific
                        ' effective-permissions tables.
                        strFrom = " From [tblFolders-Specific-EffectivePermissions], [tblFolders-Specific-EffectivePermissionsSecurity]" & " Where [tblFolders-Specific-EffectivePermissions].[Host Name] = [tblFolders-Specific-EffectivePermissionsSecurity].[Host Name] " & " And [Sub-Folders]=SecFolderName And [Folder Path]=SecFolderPath" & " And [Share Name]=SecShareName "
                        If Not IsNothing(MStr_FolderPathCondition) Then
                            strFrom = strFrom & " And " & MStr_FolderPathCondition
                        End If

                    Case "Report215"
                        MStr_ReportID = Replace(.GStr_Tab, "Reports-", "")
                        MStr_FolderPathCondition = GetUNCFolderPathNameSQLCondition(strFolderPathName, "[Folder/File Path]")
                        ' This is the file-side counterpart of Report214, joining on [Folder/File
                        ' Name] and [Folder/File Path].
                        strFrom = " From [tblFiles-Users-EffectivePermissions], [tblFiles-User-EffectivePermissionsSecurity]" & " Where [tblFiles-Users-EffectivePermissions].[Host Name] = [tblFiles-User-EffectivePermissionsSecurity].[Host Name] " & " And [Folder/File Name]=[SecFolder/FileName] And [Folder/File Path]=[SecFolder/FilePath]" & " And [Share Name]=[SecShareName]"

                        If Not IsNothing(MStr_FolderPathCondition) Then
                            strFrom = strFrom & " And " & MStr_FolderPathCondition
                        End If
                    Case "Report225"
                        MStr_ReportID = Replace(.GStr_Tab, "Reports-", "")
                        MStr_FolderPathCondition = GetUNCFolderPathNameSQLCondition(strFolderPathName, "[Folder/File Path]")
                        ' This is the file-side counterpart of Report224.
                        strFrom = " From [tblFiles-Specific-EffectivePermissions], [tblFiles-Specific-EffectivePermissionsSecurity]" & " Where [tblFiles-Specific-EffectivePermissions].[Host Name] = [tblFiles-Specific-EffectivePermissionsSecurity].[Host Name] " & " And [Folder/File Name]=[SecFolder/FileName] And [Folder/File Path]=[SecFolder/FilePath]" & " And [Share Name]=[SecShareName]"
                        If Not IsNothing(MStr_FolderPathCondition) Then
                            strFrom = strFrom & " And " & MStr_FolderPathCondition
                        End If

                    Case "Report301"
                        ' Every Report3xx branch uses only the domain-or-server location filter on
                        ' its own table, with no type, status or error conditions.
                        strFrom = " From tblLoggedOnUsers where (DomainName in (Select detail1 from tblReportConfig where detail1 <> null) " & " or ServerName in (Select detail1 from tblReportConfig where detail1 <> null)" & " and DomainName = ' ')"
                    Case "Report302"
                        strFrom = " From tblPrinter where (DomainName in (Select detail1 from tblReportConfig where detail1 <> null) " & " or ServerName in (Select detail1 from tblReportConfig where detail1 <> null)" & " and DomainName = ' ')"
                    Case "Report303"
                        strFrom = " From tblDrive where (DomainName in (Select detail1 from tblReportConfig where detail1 <> null) " & " or ServerName in (Select detail1 from tblReportConfig where detail1 <> null)" & " and DomainName = ' ')"
                    Case "Report304"
                        strFrom = " From tblScheduledTasks where (DomainName in (Select detail1 from tblReportConfig where detail1 <> null) " & " or ServerName in (Select detail1 from tblReportConfig where detail1 <> null)" & " and DomainName = ' ')"
                    Case "Report305"
                        strFrom = " From tblInstalledApps where (DomainName in (Select detail1 from tblReportConfig where detail1 <> null) " & " or ServerName in (Select detail1 from tblReportConfig where detail1 <> null)" & " and DomainName = ' ')"
                    Case "Report318"
                        strFrom = " From tblPrivileges where (DomainName in (Select detail1 from tblReportConfig where detail1 <> null) " & " or ServerName in (Select detail1 from tblReportConfig where detail1 <> null)" & " and DomainName = ' ')"
                    Case Else
                        ' An empty FROM leaves Query as "Select " followed by the fields only.
                        strFrom = ""

                End Select

            End With

            ' When EnumMode is 1, the finished clause is also passed to GetADFromQuery before it
            ' is returned.
            If EnumMode = 1 Then

                GetADFromQuery(strFrom)

            End If

            [From] = strFrom
        End Get
    End Property

    ''' <summary>
    ''' Returns an ORDER BY clause for six file and folder permission reports, and Nothing for the
    ''' rest. VB string concatenation treats Nothing as an empty string, so Query is not affected
    ''' for those other reports.
    ''' </summary>
    Private ReadOnly Property OrderBy() As String
        Get
            OrderBy = Nothing
            With MObj_DataHandler
                Dim strReportID As String
                strReportID = Replace(.GStr_Tab, "Reports-", "")

                Select Case strReportID
                    Case "Report212"
                        OrderBy = " ORDER BY [SNo], [Folder/File Type] DESC"
                    Case "Report223"
                        ' Report223 orders by user first, then SNo, and then type in descending
                        ' order.
                        OrderBy = " ORDER BY  [User Name], [SNo], [Folder/File Type] DESC"
                    Case "Report214"
                        ' Report214 and Report224 share the same sort: sub-folder, then user or
                        ' group.
                        OrderBy = " ORDER BY [Sub-Folders], [User/Group Name]"
                    Case "Report224"
                        OrderBy = " ORDER BY [Sub-Folders], [User/Group Name]"
                    Case "Report215"
                        ' Report215 and Report225 sort by name, then type, then user or group.
                        OrderBy = " ORDER BY [Folder/File Name],[Folder/File Type],[User/Group Name]"
                    Case "Report225"
                        OrderBy = " ORDER BY [Folder/File Name],[Folder/File Type],[User/Group Name]"
                    Case Else
                        OrderBy = Nothing
                End Select
            End With
        End Get
    End Property

    ''' <summary>
    ''' Only Report222 and Report223 get a GROUP BY clause; every other ID gets "". The columns
    ''' listed here must also appear among the selected fields for the statement to be valid in SQL.
    ''' </summary>
    Private ReadOnly Property GroupBy() As String
        Get
            With MObj_DataHandler
                Dim strReportID As String
                strReportID = Replace(.GStr_Tab, "Reports-", "")
                Select Case strReportID
                    Case "Report222"
                        ' Grouping on these seven columns collapses rows that match on all of them
                        ' into one.
                        GroupBy = " GROUP BY [User Name], [Owner], [Folder Path], [Sub-Folders], [Security], [Inherited], [Apply To]"
                    Case "Report223"
                        ' Grouping includes SNo and [Folder/File Type], which OrderBy then uses to
                        ' sort Report223.
                        GroupBy = " GROUP BY [Share Name], [Folder/File Path], [Folder/File Name], [Folder/File Type], [Owner], [User Name], [Security], [Inherited], [Apply To], [SNo]"
                    Case Else
                        GroupBy = ""
                End Select
            End With
        End Get
    End Property

    ''' <summary>
    ''' Builds the full statement from the pieces in SQL clause order: SELECT fields, FROM and
    ''' WHERE, GROUP BY, then ORDER BY. Each piece begins with a space, so plain concatenation
    ''' yields valid spacing.
    ''' </summary>
    Public ReadOnly Property Query() As String
        Get
            Dim strQuery As String

            ' The class-level UNC folder path is passed to From, and only the permission reports
            ' use it.
            Dim MStr_FolderPath As String = mstrUNCFolderPathName

            ' For Report223, the result is "Select  " + fields + " From [tblUserGroups-Files]…" +
            ' " GROUP BY …" + " ORDER BY  [User Name], …". Reversing GroupBy and OrderBy would
            ' produce invalid SQL.
            strQuery = "Select  " & Fields() & [From](MStr_FolderPath) & GroupBy & OrderBy
            Query = strQuery
        End Get
    End Property

End Class
