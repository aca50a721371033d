' Gathers group membership for a report from servers and domains, and records in tblStatus which
' source and group pairs are finished so that a later run can skip them. CollectGroups first
' clears earlier rows if the run is forced. It then builds, per group, a list of sources that have
' no status row yet. It hands that list, with the group name and a type from PrepareGroupsType, to
' a late-bound COM object, and afterwards marks each source done through SetStatus. Each group
' entry starts with a two-character prefix that PrepareGroupsType reads and strips.
Option Strict Off
Option Explicit On

Imports ValroTro

Partial Public Class Reports

    ''' <summary>
    ''' Every server or domain given as an array is crossed with every non-blank group, and blank
    ''' entries are skipped. varGroups must be an array whenever servers or domains are passed,
    ''' because UBound is taken on it.
    ''' </summary>
    Private Sub CollectGroups(ByRef strReportID As String, ByRef WndHandle As Integer,
                              ByRef ABForced As Boolean,
                              Optional ByRef varDomains As Object = Nothing,
                              Optional ByRef varServers As Object = Nothing,
                              Optional ByRef varGroups As Object = Nothing)
        Dim lCounter As Short
        Dim ListCounter As Short
        Dim ComSrvr As Object
        Dim CounterLocServ As Short
        Dim strInsertCondition As String

        Dim arrMembers() As Object = Nothing
        Dim arrGrpNames() As Object = Nothing
        Dim arrGrpType() As Object = Nothing
        Dim varLoop As Short
        Dim varTmp As String
        Dim objDataHandler As DataHandler


        objDataHandler = MObj_DataHandler

        Dim MysrvCount As Short
        Dim MygrpCount As Short
        Dim varSQL As String
        ' A forced run deletes the matching rows in each table listed in Tables, and also the
        ' matching status rows. Because the status rows are gone, the HasData checks below find
        ' nothing and every source is collected again.
        If ABForced Then
            If Not IsNothing(varServers) And IsArray(varServers) Then
                For ListCounter = 0 To UBound(varGroups)
                    If Trim(varGroups(ListCounter)) <> "" Then
                        For lCounter = 0 To UBound(varServers)
                            If Trim(varServers(lCounter)) <> "" Then
                                For CounterLocServ = 0 To UBound(Tables)
                                    ' For server "\\SRV1" and group "..Domain Users", the
                                    ' condition reads GroupName 'Domain Users' and ServerName
                                    ' 'SRV1', with DomainName a single space. Mid from position 3
                                    ' drops the group prefix, and GetDelCondition appends further
                                    ' criteria for the report.
                                    strInsertCondition = "DomainName = ' ' And GroupName = " & Quotes(Mid(varGroups(ListCounter), 3)) _
                                                       & " And ServerName = " & Quotes(Replace(varServers(lCounter), "\", "")) & GetDelCondition(strReportID)
                                    ' The status delete that follows matches Src on the raw server
                                    ' string, backslashes kept. That is the same value SetStatus
                                    ' later writes, because arrMembers holds the entries
                                    ' unchanged.
                                    Zap(Tables(CounterLocServ), objDataHandler.DbName("."), strInsertCondition)
                                    'Delete all status rows under the report name
                                    'this is in order to enable repeat of several reports with 
                                    'same Id within the same date (under different name), otherwise
                                    'they would think that it is allreaddy done since the Status table
                                    'is set with the report ID.
                                    Zap("tblStatus", objDataHandler.DbName("."), "Src=" & Quotes(varServers(lCounter)) _
                                        & " And ReportName = " & Quotes(strReportID & "-" & varGroups(ListCounter)))
                                Next
                            End If
                        Next
                    End If
                Next
            End If
            If Not IsNothing(varDomains) And IsArray(varDomains) Then
                For ListCounter = 0 To UBound(varGroups)
                    If Trim(varGroups(ListCounter)) <> "" Then
                        For lCounter = 0 To UBound(varDomains)
                            If Trim(varDomains(lCounter)) <> "" Then
                                For CounterLocServ = 0 To UBound(Tables)
                                    ' Domain rows are matched by DomainName and group alone, with
                                    ' no ServerName term.
                                    strInsertCondition = "DomainName = " & Quotes(varDomains(lCounter)) _
                                                       & " And GroupName = " & Quotes(Mid(varGroups(ListCounter), 3)) & GetDelCondition(strReportID)
                                    Zap(Tables(CounterLocServ), objDataHandler.DbName("."), strInsertCondition)
                                    'Delete all status rows under the report name
                                    'this is in order to enable repeat of several reports with 
                                    'same Id within the same date (under different name), otherwise
                                    'they would think that it is allreaddy done since the Status table
                                    'is set with the report ID.
                                    Zap("tblStatus", objDataHandler.DbName("."), "Src=" & Quotes(varDomains(lCounter)) _
                                        & " And ReportName = " & Quotes(strReportID & "-" & varGroups(ListCounter)))
                                Next
                            End If
                        Next
                    End If
                Next
            End If
        End If

        objDataHandler.GGrid.ColumnCount = 0
        'Reset all parameters to start loop
        MysrvCount = 0
        MygrpCount = 0
        ' The COM object is created by ProgID and needs its window handle, log file, database file
        ' and report ID set before GetGroupMembers is called.
        ComSrvr = CreateObject("ARKRpt70.UsersGroups")
        ComSrvr.WndHandle = WndHandle
        ComSrvr.ErrorLogFileName = MObj_DataHandler.GStr_Path & "SELLETOErrorLog.Log"
        ComSrvr.DBFileName = objDataHandler.DbName(".")
        ComSrvr.ReportID = strReportID

        If Not IsNothing(varServers) And IsArray(varServers) Then
            For ListCounter = 0 To UBound(varGroups)
                If Trim(varGroups(ListCounter)) <> "" Then
                    MysrvCount = 0
                    For lCounter = 0 To UBound(varServers)
                        If Trim(varServers(lCounter)) <> "" Then
                            ' A status row named exactly ID-group counts as done, so
                            ' without a forced run a source is skipped once it has been marked.
                            varSQL = "Select ReportStatus from tblStatus" & " Where Src=" & _
                              Quotes(varServers(lCounter)) & _
                              " And ReportName = " & Quotes(strReportID & "-" & _
                                varGroups(ListCounter))
                            ' Only sources that have no status row for this report-and-group name
                            ' are queued for collection.
                            If Not HasData(varSQL, objDataHandler.DbName(".")) Then
                                MysrvCount = MysrvCount + 1
                                ' ReDim Preserve to the new count leaves one slot more than
                                ' needed. With two pending servers, indices 0 and 1 are filled and
                                ' index 2 stays Nothing, which is why the status loop below trims
                                ' and skips blank entries.
                                ReDim Preserve arrMembers(MysrvCount)
                                arrMembers(MysrvCount - 1) = varServers(lCounter)
                            End If
                        End If
                    Next
                    ' When every source is already marked, the COM object is not called for this
                    ' group.
                    If MysrvCount > 0 Then
                        ' This gives two slots, and the second stays empty. PrepareGroupsType
                        ' still processes it: Left of Nothing is "", so it falls to the custom
                        ' branch and ends up with type "CustomUser" and name "".
                        ReDim arrGrpNames(1)
                        arrGrpNames(0) = varGroups(ListCounter)
                        ' The prefix is stripped from arrGrpNames in place, so the COM object gets
                        ' bare names. varTmp below still uses the original entry with its prefix,
                        ' which matches the name used in the status checks.
                        PrepareGroupsType(arrGrpNames, arrGrpType)
                        ' The final argument is False for servers and True in the domain pass.
                        ComSrvr.GetGroupMembers(arrMembers, arrGrpNames, arrGrpType, False)
                        varTmp = strReportID & "-" & varGroups(ListCounter)
                        For varLoop = 0 To UBound(arrMembers)
                            If Trim(arrMembers(varLoop)) <> "" Then
                                SetStatus(arrMembers(varLoop), varTmp, objDataHandler.DbName("."), "")
                            End If
                        Next
                    End If
                End If
                ' Clearing the arrays makes the next group build its member list, names and types
                ' from scratch.
                arrMembers = Nothing
                arrGrpNames = Nothing
                arrGrpType = Nothing
            Next

        End If
        ' This pass mirrors the server pass, with domain names as the status Src.
        If Not IsNothing(varDomains) And IsArray(varDomains) Then
            For ListCounter = 0 To UBound(varGroups)
                If Trim(varGroups(ListCounter)) <> "" Then
                    MygrpCount = 0
                    For lCounter = 0 To UBound(varDomains)
                        If Trim(varDomains(lCounter)) <> "" Then
                            varSQL = "Select ReportStatus from tblStatus" & " Where Src=" & _
                              Quotes(varDomains(lCounter)) & _
                              " And ReportName = " & Quotes(strReportID & "-" & varGroups(ListCounter))
                            If Not HasData(varSQL, objDataHandler.DbName(".")) Then
                                MygrpCount = MygrpCount + 1
                                ReDim Preserve arrMembers(MygrpCount)
                                arrMembers(MygrpCount - 1) = varDomains(lCounter)
                            End If
                        End If
                    Next
                    If MygrpCount > 0 Then
                        ReDim arrGrpNames(1)
                        arrGrpNames(0) = varGroups(ListCounter)
                        PrepareGroupsType(arrGrpNames, arrGrpType)
                        ComSrvr.GetGroupMembers(arrMembers, arrGrpNames, arrGrpType, True)
                        varTmp = strReportID & "-" & varGroups(ListCounter)
                        For varLoop = 0 To UBound(arrMembers)
                            If Trim(arrMembers(varLoop)) <> "" Then
                                SetStatus(arrMembers(varLoop), varTmp, objDataHandler.DbName("."), "")
                            End If
                        Next
                    End If
                End If
                arrMembers = Nothing
                arrGrpNames = Nothing
                arrGrpType = Nothing
            Next
        End If
        objDataHandler = Nothing
        ComSrvr = Nothing
    End Sub
    ''' <summary>
    ''' Entries beginning ".." are built-in groups: the prefix is removed and the type is chosen
    ''' from the name. For any other entry, the second character picks the type and the first two
    ''' characters are removed. Both arrays are updated in place for the caller.
    ''' </summary>
    Private Sub PrepareGroupsType(ByRef varGroups() As Object, ByRef varGrpType() As Object)
        Dim varloop As Short
        ReDim varGrpType(UBound(varGroups))
        For varloop = 0 To UBound(varGroups)
            If Left(varGroups(varloop), 2) = ".." Then
                varGroups(varloop) = Mid(varGroups(varloop), 3)
                Select Case varGroups(varloop)
                    ' For example, "..Domain Users" becomes "Domain Users" with type Global, while
                    ' "..Administrators" becomes "Administrators" with type Local.
                    Case "Domain Admins", "Domain Guests", "Domain Users", "Domain Computers", "Domain Controllers", "Enterprise Admins", "Schema Admins", "Pre-Windows 2000 Compatible Access"
                        varGrpType(varloop) = "Global"
                    Case Else
                        varGrpType(varloop) = "Local"
                End Select
            Else
                ' For example, "xLAdmins" gives "CustomLocal" and "xGSales" gives "CustomGlobal".
                ' Any other second character gives "CustomUser". Only characters three onward are
                ' kept as the name.
                varGrpType(varloop) = "Custom" & IIf(Mid(varGroups(varloop), 2, 1) = "L", "Local", IIf(Mid(varGroups(varloop), 2, 1) = "G", "Global", "User"))
                varGroups(varloop) = Mid(varGroups(varloop), 3)

            End If
        Next
    End Sub

    ''' <summary>
    ''' Each call opens its own Jet connection to the given database file and inserts one row with
    ''' status 'D' for the source. The strReportID parameter receives the combined report-and-group
    ''' name built by the caller.
    ''' </summary>
    Private Sub SetStatus(ByRef strSrcName As Object, ByRef strReportID As String, ByRef strDBFullPath As Object, Optional ByRef strReportName As Object = "")

        ' Any error jumps to err_h, which closes the connection if it is open and returns without
        ' raising. A failed insert therefore leaves no status row, and that source will be
        ' collected again on the next run.
        On Error GoTo err_h
        Dim DBDll As Object, strRName As String


        DBDll = CreateObject("ADODB.Connection")
        DBDll.Open("Provider=" & "Microsoft.Jet.OLEDB.4.0" & ";Data Source=" & strDBFullPath)
        strRName = strReportID
        ' Single quotes are doubled so names containing them still insert.
        DBDll.Execute("insert into tblstatus ([Src], [ReportName], [ReportStatus]) " & "values('" & Replace(CStr(strSrcName), "'", "''") & "','" & Replace(strRName, "'", "''") & "','D')", , adExecuteNoRecords)
        DBDll.Close()
        DBDll = Nothing
        Exit Sub
err_h:
        If Err.Number <> 0 Then

        End If
        If Not IsNothing(DBDll) Then
            ' A State of 0 means the connection is closed, so Close is called only on a connection
            ' that was opened.
            If DBDll.State <> 0 Then DBDll.Close()
        End If
        DBDll = Nothing
    End Sub


End Class
