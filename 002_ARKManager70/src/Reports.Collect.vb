' Runs data collection for one report. It picks a handler for the report ID, optionally wipes
' earlier results, finds which servers and domains have no status row yet, hands those lists to a
' COM collector object, and then records a status row for each item it handed over. Shared-folder,
' group and share reports go to CollectSharedFolderPermissions, CollectGroups and CollectShares
' and return early. The tblStatus table links the steps: a forced run deletes its rows first so
' the HasData checks treat every item as pending, and the SetStatus calls at the end make later
' runs skip those items. EnumMode changes both the status key and the collector methods used for
' Report2, Report3, Report5, Report6 and Report7.
Imports ValroTro.DBAccess

Partial Public Class Reports

    ''' <summary>
    ''' WndHandle is copied onto every COM collector. varGroups is used only by the Report114 path,
    ''' and collectionstatus only by the shared-folder path. The array parameters are indexed from 0
    ''' to UBound, and blank or whitespace-only entries are skipped throughout.
    ''' </summary>
    Sub Collect(ByVal strReportID As String, ByRef WndHandle As Integer, ByVal ABForced As Boolean, Optional ByRef varDomains As Object = Nothing, Optional ByRef varServers As Object = Nothing, Optional ByRef varGroups As Object = Nothing, Optional ByRef varSharedFolders As Object = Nothing, Optional ByRef collectionstatus As String = Nothing)
        ' Any runtime error moves straight on to the next statement, so a failed CreateObject, COM
        ' call or index never reaches the caller. A failure part way through can still leave
        ' status rows written for items whose collection did not finish.
        On Error Resume Next
        ' The counters are Short, so each pending list can hold at most 32767 entries.
        Dim cnt As Short, ResultsToCollect As Short, DomsToCollect As Short, y As Short, sqlstring As String
        'varDomains is the full list of domains to be collected against 
        Dim ServersToCollect() As Object = Nothing
        Dim DomainsToCollect() As Object = Nothing
        ' SystemToCollect and ChildSystemToCollect are parallel arrays used only in EnumMode 1.
        ' Each "server\domain" entry is split into a "\\domain" key and a server name at the same
        ' index.
        Dim SystemToCollect() As Object = Nothing
        Dim ChildSystemToCollect() As Object = Nothing

        ' index counts the entries pending in SystemToCollect. It is the only count that controls
        ' the EnumMode 1 status writes for the five split reports.
        Dim index As Long

        Dim Domain As String
        Dim Server As String
        Dim FullServer As String

        Dim DataHandler As DataHandler
        ' The method works on the shared MObj_DataHandler instance. Every query, delete and status
        ' write targets the database named by DbName("."), which is also passed to the collectors
        ' as DBFileName.
        DataHandler = MObj_DataHandler
        ' Clears the grid columns on the shared handler before any new data is gathered.
        DataHandler.GGrid.ColumnCount = 0

        ResultsToCollect = 0
        ' Results variable keeps track of the number reports returned as not having data for the server
        DomsToCollect = 0
        ' The shared-folder reports are dispatched before the forced delete below, so any forced
        ' wipe for them is left to CollectSharedFolderPermissions through the ABForced argument.
        ' The two groups differ only in passing the folders or files object type.
        Select Case strReportID
            Case "Report222", "Report211", "Report213", "Report214", "Report224"
                CollectSharedFolderPermissions(strReportID, WndHandle, ABForced, ObjectTypeEnum.ObjectTypeFolders, varSharedFolders, collectionstatus)
                Exit Sub
            Case "Report223", "Report212", "Report215", "Report225"
                CollectSharedFolderPermissions(strReportID, WndHandle, ABForced, ObjectTypeEnum.ObjectTypeFiles, varSharedFolders, collectionstatus)
                Exit Sub
        End Select
        ' Report114 skips the forced delete here and goes straight to CollectGroups below, which
        ' receives ABForced itself.
        If strReportID <> "Report114" Then
            If ABForced Then

                ' On a forced run, deleting both the report data and the tblStatus rows means the
                ' HasData checks further down find nothing. As a result, every listed server and
                ' domain is collected again.
                If Not IsNothing(varServers) And IsArray(varServers) Then
                    For cnt = 0 To UBound(varServers)
                        If Trim(varServers(cnt)) <> "" Then
                            For y = 0 To UBound(Tables)
                                ' Matches rows whose DomainName is a single space and whose
                                ' ServerName equals the entry with every backslash removed, plus
                                ' any condition GetDelCondition appends for this report. For
                                ' example, "SRV01\CORP" is matched as "SRV01CORP".
                                sqlstring = "DomainName = ' ' " & "And ServerName = " & Quotes(Replace(varServers(cnt), "\", "")) & GetDelCondition(strReportID)

                                ' Each entry of Tables is cleared in turn. The tblStatus delete
                                ' sits inside the same loop, so it is repeated once per table.
                                Zap(Tables(y), DataHandler.DbName("."), sqlstring)
                                ' Removes status rows for this report ID.
                                Zap("tblStatus", DataHandler.DbName("."), "Src=" & Quotes(varServers(cnt)) & " And ReportName=" & Quotes(strReportID))
                                ' In EnumMode 1 the status rows for "server\domain" entries are
                                ' written under "\\domain", not under the full entry. That key is
                                ' removed too, so a forced run also resets it. For "SRV01\CORP"
                                ' the Src removed is "\\CORP".
                                If EnumMode = 1 And InStr(varServers(cnt), "\") <> 0 Then
                                    Zap("tblStatus", DataHandler.DbName("."), "Src=" & Quotes("\\" & Mid(varServers(cnt), InStr(varServers(cnt), "\") + 1)) & " And ReportName=" & Quotes(strReportID))
                                End If
                            Next
                        End If

                    Next
                End If

                If Not IsNothing(varDomains) And IsArray(varDomains) Then
                    For cnt = 0 To UBound(varDomains)
                        If Trim(varDomains(cnt)) <> "" Then
                            For y = 0 To UBound(Tables)
                                ' Domain entries are matched on DomainName only, together with the
                                ' report-specific condition. This removes all rows stored under
                                ' that domain for the report's tables.
                                sqlstring = "DomainName = " & Quotes(varDomains(cnt)) & GetDelCondition(strReportID)

                                Zap(Tables(y), DataHandler.DbName("."), sqlstring)

                                Zap("tblStatus", DataHandler.DbName("."), "Src=" & Quotes(varDomains(cnt)) & " And ReportName=" & Quotes(strReportID))
                            Next
                        End If
                    Next
                End If
            End If
        End If
        ' Report114 is handed over whole, including the group list. Nothing after this point runs
        ' for it, so the later Report114 tests in this method can never be false.
        If strReportID = "Report114" Then
            CollectGroups(strReportID, WndHandle, ABForced, varDomains, varServers, varGroups)
            Exit Sub
        End If

        'Check each server in the array is it's got data or not
        'If not record it for collection

        If strReportID = "Report16" Or strReportID = "Report17" Then
            ' The share reports return after the forced delete above has already run.
            ' CollectShares is not given ABForced or the group list.
            CollectShares(strReportID, WndHandle, varDomains, varServers)
            Exit Sub
        End If


        ' An entry is pending only if tblStatus has no row with Src equal to the full entry and
        ' ReportName equal to this report. Entries already collected in an earlier run are
        ' skipped.
        If Not IsNothing(varServers) And IsArray(varServers) Then

            For cnt = 0 To UBound(varServers)

                If Trim(varServers(cnt)) <> "" Then
                    sqlstring = "Select ReportStatus from tblStatus Where Src=" & Quotes(varServers(cnt)) & "And ReportName=" & Quotes(strReportID)
                    'Check to see if servers have been previously collected for this report
                    If Not HasData(sqlstring, DataHandler.DbName(".")) Then
                        ' The count is raised before the ReDim, so the array always has one slot
                        ' more than the entries stored. For example, after three pending servers
                        ' the array has slots 0 to 3, and slot 3 is empty. The collectors receive
                        ' the array with that trailing slot.
                        ResultsToCollect = ResultsToCollect + 1
                        ReDim Preserve ServersToCollect(ResultsToCollect)
                        ServersToCollect(ResultsToCollect - 1) = varServers(cnt)
                    End If
                End If
            Next cnt
        End If

        If EnumMode = 1 Then
            If strReportID = "Report2" Or strReportID = "Report3" Or strReportID = "Report5" Or strReportID = "Report6" Or strReportID = "Report7" Then
                index = 0
                ' This loop reads varServers without the IsNothing or IsArray guard used
                ' elsewhere. If no server list is passed, the error is absorbed by On Error Resume
                ' Next and index stays 0.
                For cnt = 0 To UBound(varServers)
                    Domain = String.Empty
                    Server = String.Empty
                    FullServer = String.Empty
                    If Trim(varServers(cnt)) <> "" Then
                        FullServer = varServers(cnt)
                        ' Splits on the first backslash. For "SRV01\CORP", InStr gives 6, so
                        ' Domain becomes "\\CORP" and Server becomes "SRV01". An entry with no
                        ' backslash leaves both empty. It then adds an empty pair to the lists,
                        ' which the status loop later skips through its Trim test.
                        If InStr(FullServer, "\") <> 0 Then
                            Domain = Mid(FullServer, InStr(FullServer, "\") + 1)
                            Domain = "\\" & Domain
                            Server = Mid(FullServer, 1, InStr(FullServer, "\") - 1)
                        End If
                        ' The lookup uses the "\\domain" key. If one domain appears with several
                        ' servers, every pair is added while no status row exists yet, because
                        ' status is written only after collection.
                        sqlstring = "Select ReportStatus from tblStatus Where Src=" & Quotes(Domain) & "And ReportName=" & Quotes(strReportID)
                        'Check to see if servers have been previously collected for this report
                        If Not HasData(sqlstring, DataHandler.DbName(".")) Then
                            index = index + 1
                            ReDim Preserve SystemToCollect(index)
                            ReDim Preserve ChildSystemToCollect(index)
                            SystemToCollect(index - 1) = Domain
                            ChildSystemToCollect(index - 1) = Server
                        End If
                    End If
                Next cnt
            End If
        End If


        If Not IsNothing(varDomains) And IsArray(varDomains) Then
            For cnt = 0 To UBound(varDomains)
                If Trim(varDomains(cnt)) <> "" Then
                    sqlstring = "Select ReportStatus from tblStatus Where Src=" & Quotes(varDomains(cnt)) & "And ReportName=" & Quotes(strReportID)
                    'Check to see if servers have been previously collected for this report
                    If Not HasData(sqlstring, DataHandler.DbName(".")) Then
                        DomsToCollect = DomsToCollect + 1
                        ReDim Preserve DomainsToCollect(DomsToCollect)
                        DomainsToCollect(DomsToCollect - 1) = varDomains(cnt)

                    End If
                End If
            Next cnt

        End If

        ' Only the server and domain counts decide whether to stop here, not index. An EnumMode 1
        ' run with pending split entries still returns early when neither of the other lists has
        ' anything pending.
        If ResultsToCollect = 0 And DomsToCollect = 0 Then Exit Sub

        ' Each case creates its collector by COM ProgID, sets the window handle, error log path
        ' and database file, and calls the collection method. The second argument is False for
        ' server lists and True for domain lists. An ID with no case here collects nothing, but
        ' still reaches the status writes below.
        Select Case strReportID
            Case "Report1"
                Dim ComSrvr
                ComSrvr = CreateObject("ARKRpt70.ARKStandardReports")
                ComSrvr.WndHandle = WndHandle
                ComSrvr.ErrorLogFileName = DataHandler.GStr_Path & "SELLETOErrorLog.Log"
                ComSrvr.DBFileName = DataHandler.DbName(".")
                'This section is for the domains
                If Not IsNothing(varDomains) And IsArray(varDomains) Then
                    ' Report1 collects domains only. Any pending servers are not passed on, but
                    ' still receive status rows below.
                    ComSrvr.GetTrustDetails(DomainsToCollect)

                End If
                ComSrvr = Nothing
            Case "Report2"

                Dim ComSrvr
                ComSrvr = CreateObject("ARKRpt70.ARKStandardReports")
                ComSrvr.WndHandle = WndHandle
                ComSrvr.ErrorLogFileName = DataHandler.GStr_Path & "SELLETOErrorLog.Log"
                ComSrvr.DBFileName = DataHandler.DbName(".")

                ' In EnumMode 1 the server side uses the split parallel arrays and the AD method.
                ' In other modes no server list is passed for this report, and only the domain
                ' list is collected.
                If EnumMode = 1 Then
                    If Not IsNothing(varServers) And IsArray(varServers) Then
                        ComSrvr.GetADHostInfo(SystemToCollect, ChildSystemToCollect, False)
                    End If
                End If

                'This section is for the domains
                If Not IsNothing(varDomains) And IsArray(varDomains) Then
                    ComSrvr.GetHostsInfo(DomainsToCollect)
                End If
                ComSrvr = Nothing
            Case "Report3"
                Dim ComSrvr As Object
                ComSrvr = CreateObject("ARKRpt70.ARKStandardReports")
                ComSrvr.WndHandle = WndHandle
                ComSrvr.ErrorLogFileName = DataHandler.GStr_Path & "SELLETOErrorLog.Log"
                ComSrvr.DBFileName = DataHandler.DbName(".")

                If EnumMode = 1 Then
                    If Not IsNothing(varServers) And IsArray(varServers) Then
                        ComSrvr.GetADOSType(SystemToCollect, ChildSystemToCollect, False)
                    End If
                End If

                If Not IsNothing(varDomains) And IsArray(varDomains) Then
                    ComSrvr.GetOSType(DomainsToCollect)
                End If
                ComSrvr = Nothing
            ' Report4 works on domains only, so ServersToCollect is not used in this case.
            Case "Report4"
                Dim ComSrvr As Object
                ComSrvr = CreateObject("ARKRpt70.ARKStandardReports")
                ComSrvr.WndHandle = WndHandle
                ComSrvr.ErrorLogFileName = DataHandler.GStr_Path & "SELLETOErrorLog.Log"
                ComSrvr.DBFileName = DataHandler.DbName(".")

                If Not IsNothing(varDomains) And IsArray(varDomains) Then
                    ComSrvr.GetDomainInfo(DomainsToCollect)
                End If
                ComSrvr = Nothing
            Case "Report5"
                Dim ComSrvr As Object
                ComSrvr = CreateObject("ARKRpt70.ARKStandardReports")
                ComSrvr.WndHandle = WndHandle
                ComSrvr.ErrorLogFileName = DataHandler.GStr_Path & "SELLETOErrorLog.Log"
                ComSrvr.DBFileName = DataHandler.DbName(".")

                If EnumMode = 1 Then
                    If Not IsNothing(varServers) And IsArray(varServers) Then
                        ComSrvr.GetADApplicationServers(SystemToCollect, ChildSystemToCollect, False)
                    End If
                End If

                If Not IsNothing(varDomains) And IsArray(varDomains) Then
                    ComSrvr.GetApplicationServers(DomainsToCollect)
                End If
                ComSrvr = Nothing
            Case "Report6"
                Dim ComSrvr As Object
                ComSrvr = CreateObject("ARKRpt70.ARKStandardReports")
                ComSrvr.WndHandle = WndHandle
                ComSrvr.ErrorLogFileName = DataHandler.GStr_Path & "SELLETOErrorLog.Log"
                ComSrvr.DBFileName = DataHandler.DbName(".")

                If EnumMode = 1 Then
                    If Not IsNothing(varServers) And IsArray(varServers) Then
                        ComSrvr.GetADServiceInfo(SystemToCollect, ChildSystemToCollect, False)
                    End If
                End If

                If Not IsNothing(varDomains) And IsArray(varDomains) Then
                    ComSrvr.GetServiceInfo(DomainsToCollect)
                End If
                ComSrvr = Nothing
            Case "Report7" 'AUDIT STATUS 
                Dim ComSrvr As Object
                ComSrvr = CreateObject("ARKRpt70.ARKStandardReports")
                ComSrvr.WndHandle = WndHandle
                ComSrvr.ErrorLogFileName = DataHandler.GStr_Path & "SELLETOErrorLog.Log"
                ComSrvr.DBFileName = DataHandler.DbName(".")

                If EnumMode = 1 Then
                    If Not IsNothing(varServers) And IsArray(varServers) Then
                        ComSrvr.GetADAuditStatus(SystemToCollect, ChildSystemToCollect, False)
                    End If
                End If


                If Not IsNothing(varDomains) And IsArray(varDomains) Then
                    ComSrvr.GetAuditStatus(DomainsToCollect)
                End If
                ComSrvr = Nothing

            ' Report8 makes two calls on the same collector for each list: users first, then
            ' groups. ReportID is set so the shared UsersGroups collector knows which report the
            ' data belongs to.
            Case "Report8"
                Dim ComSrvr As Object
                ComSrvr = CreateObject("ARKRpt70.UsersGroups")
                ComSrvr.WndHandle = WndHandle
                ComSrvr.ErrorLogFileName = DataHandler.GStr_Path & "SELLETOErrorLog.Log"
                ComSrvr.DBFileName = DataHandler.DbName(".")
                ComSrvr.ReportID = strReportID
                If Not IsNothing(varServers) And IsArray(varServers) Then
                    ComSrvr.GetServerUsers(ServersToCollect, False)
                    ComSrvr.GetServerGroups(ServersToCollect, False)
                End If

                If Not IsNothing(varDomains) And IsArray(varDomains) Then
                    ComSrvr.GetServerUsers(DomainsToCollect, True)
                    ComSrvr.GetServerGroups(DomainsToCollect, True)
                End If

                ComSrvr = Nothing
            ' Three report IDs share this call. Only the ReportID set on the collector tells it
            ' which of them is running.
            Case "Report9", "Report11", "Report12" 'SECURITY OPTIONS, PRIVELEGES
                Dim ComSrvr As Object

                ComSrvr = CreateObject("ARKRpt70.UsersGroups")
                ComSrvr.WndHandle = WndHandle
                ComSrvr.ErrorLogFileName = DataHandler.GStr_Path & "SELLETOErrorLog.Log"
                ComSrvr.DBFileName = DataHandler.DbName(".")
                ComSrvr.ReportID = strReportID
                If Not IsNothing(varServers) And IsArray(varServers) Then
                    ComSrvr.GetServerUsers(ServersToCollect, False)
                End If

                If Not IsNothing(varDomains) And IsArray(varDomains) Then
                    ComSrvr.GetServerUsers(DomainsToCollect, True)
                End If

                ComSrvr = Nothing
            Case "Report13"
                Dim ComSrvr As Object
                ComSrvr = CreateObject("ARKRpt70.UsersGroups")
                ComSrvr.WndHandle = WndHandle
                ComSrvr.ErrorLogFileName = DataHandler.GStr_Path & "SELLETOErrorLog.Log"
                ComSrvr.DBFileName = DataHandler.DbName(".")
                ComSrvr.ReportID = strReportID
                If Not IsNothing(varServers) And IsArray(varServers) Then
                    ComSrvr.GetPasswordSettings(ServersToCollect, False)
                End If

                If Not IsNothing(varDomains) And IsArray(varDomains) Then
                    ComSrvr.GetPasswordSettings(DomainsToCollect, True)
                End If

                ComSrvr = Nothing
            Case "Report10"
                Dim ComSrvr As Object
                ComSrvr = CreateObject("ARKRpt70.UsersGroups")
                ComSrvr.WndHandle = WndHandle
                ComSrvr.ErrorLogFileName = DataHandler.GStr_Path & "SELLETOErrorLog.Log"
                ComSrvr.DBFileName = DataHandler.DbName(".")
                ComSrvr.ReportID = strReportID
                If Not IsNothing(varServers) And IsArray(varServers) Then
                    ComSrvr.GetServerGroups(ServersToCollect, False)
                End If
                If Not IsNothing(varDomains) And IsArray(varDomains) Then
                    ComSrvr.GetServerGroups(DomainsToCollect, True)
                End If
                ComSrvr = Nothing
            Case "Report15"
                Dim ComSrvr As Object
                ComSrvr = CreateObject("ARKRpt70.UsersGroups")
                ComSrvr.WndHandle = WndHandle
                ComSrvr.ErrorLogFileName = DataHandler.GStr_Path & "SELLETOErrorLog.Log"
                ComSrvr.DBFileName = DataHandler.DbName(".")
                ComSrvr.ReportID = strReportID

                If Not IsNothing(varServers) And IsArray(varServers) Then
                    ComSrvr.GetSplLogonUsers(ServersToCollect, False)
                End If

                If Not IsNothing(varDomains) And IsArray(varDomains) Then
                    ComSrvr.GetSplLogonUsers(DomainsToCollect, True)
                End If

                ComSrvr = Nothing
            Case "Report301"
                Dim ComSrvr As Object
                ComSrvr = CreateObject("ARKRpt70.UsersGroups") 'Collects users sessions, and users connections
                ComSrvr.WndHandle = WndHandle
                ComSrvr.ErrorLogFileName = DataHandler.GStr_Path & "SELLETOErrorLog.Log"
                ComSrvr.DBFileName = DataHandler.DbName(".")
                ComSrvr.ReportID = strReportID
                If Not IsNothing(varServers) And IsArray(varServers) Then
                    ComSrvr.GetLoggedOnUsers(ServersToCollect, False)
                End If

                If Not IsNothing(varDomains) And IsArray(varDomains) Then
                    ComSrvr.GetLoggedOnUsers(DomainsToCollect, True)
                End If

                ComSrvr = Nothing
            Case "Report302"
                Dim ComSrvr As Object
                ' Printers, drives and scheduled tasks use the Resources collector. Unlike the
                ' UsersGroups cases, these do not set ReportID.
                ComSrvr = CreateObject("ARKRpt70.Resources") 'Collects printers
                ComSrvr.WndHandle = WndHandle
                ComSrvr.ErrorLogFileName = DataHandler.GStr_Path & "SELLETOErrorLog.Log"
                ComSrvr.DBFileName = DataHandler.DbName(".")

                If Not IsNothing(varServers) And IsArray(varServers) Then
                    ComSrvr.GetPrinters(ServersToCollect, False)
                End If

                If Not IsNothing(varDomains) And IsArray(varDomains) Then
                    ComSrvr.GetPrinters(DomainsToCollect, True)
                End If

                ComSrvr = Nothing
            Case "Report303"
                Dim ComSrvr As Object
                ComSrvr = CreateObject("ARKRpt70.Resources") 'Collects drives
                ComSrvr.WndHandle = WndHandle
                ComSrvr.ErrorLogFileName = DataHandler.GStr_Path & "SELLETOErrorLog.Log"
                ComSrvr.DBFileName = DataHandler.DbName(".")

                If Not IsNothing(varServers) And IsArray(varServers) Then
                    ComSrvr.GetDrives(ServersToCollect, False)
                End If

                If Not IsNothing(varDomains) And IsArray(varDomains) Then
                    ComSrvr.GetDrives(DomainsToCollect, True)
                End If

                ComSrvr = Nothing

            Case "Report304"
                Dim ComSrvr As Object
                ComSrvr = CreateObject("ARKRpt70.Resources") 'Collects scheduled tasks
                ComSrvr.WndHandle = WndHandle
                ComSrvr.ErrorLogFileName = DataHandler.GStr_Path & "SELLETOErrorLog.Log"
                ComSrvr.DBFileName = DataHandler.DbName(".")

                If Not IsNothing(varServers) And IsArray(varServers) Then
                    ComSrvr.GetScheduledTasks(ServersToCollect, False)
                End If

                If Not IsNothing(varDomains) And IsArray(varDomains) Then
                    ComSrvr.GetScheduledTasks(DomainsToCollect, True)
                End If

                ComSrvr = Nothing

            Case "Report305"
                Dim ComSrvr As Object
                ' Applications come from the SystemInfo collector, called once with the server
                ' list and once with the domain list.
                ComSrvr = CreateObject("ARKRpt70.SystemInfo") 'Collects applications
                ComSrvr.WndHandle = WndHandle
                ComSrvr.ErrorLogFileName = DataHandler.GStr_Path & "SELLETOErrorLog.Log"
                ComSrvr.DBFileName = DataHandler.DbName(".")
                If Not IsNothing(varServers) And IsArray(varServers) Then
                    ComSrvr.GetApplications(ServersToCollect, False)
                End If

                If Not IsNothing(varDomains) And IsArray(varDomains) Then
                    ComSrvr.GetApplications(DomainsToCollect, True)
                End If

                ComSrvr = Nothing
            Case "Report318"
                Dim ComSrvr As Object
                ComSrvr = CreateObject("ARKRpt70.UsersGroups") 'Collects Privileges
                ComSrvr.WndHandle = WndHandle
                ComSrvr.ErrorLogFileName = DataHandler.GStr_Path & "SELLETOErrorLog.Log"
                ComSrvr.DBFileName = DataHandler.DbName(".")

                If Not IsNothing(varServers) And IsArray(varServers) Then
                    ComSrvr.GetPrivileges(ServersToCollect, False)
                End If

                If Not IsNothing(varDomains) And IsArray(varDomains) Then
                    ComSrvr.GetPrivileges(DomainsToCollect, True)
                End If

                ComSrvr = Nothing

        End Select
        'Sets the tblStatus table wit populated data
        If EnumMode <> 1 Then
            ' The loops run over the counted slots only, so the empty trailing slot of each array
            ' is never given a status row. The empty third argument is passed as the status value.
            If ResultsToCollect > 0 Then
                If strReportID <> "Report114" Then
                    For cnt = 0 To ResultsToCollect - 1
                        If Trim(ServersToCollect(cnt)) <> "" Then
                            SetStatus(ServersToCollect(cnt), strReportID, DataHandler.DbName("."), "")
                        End If
                    Next
                End If
            End If
            If DomsToCollect > 0 Then
                If strReportID <> "Report114" Then
                    For cnt = 0 To DomsToCollect - 1
                        If Trim(DomainsToCollect(cnt)) <> "" Then
                            SetStatus(DomainsToCollect(cnt), strReportID, DataHandler.DbName("."), "")
                        End If
                    Next
                End If
            End If
        Else
            ' For these five reports in EnumMode 1, only the "\\domain" keys are marked. The
            ' pending domain and server lists get no status rows, so they show as pending again on
            ' the next run.
            If strReportID = "Report2" Or strReportID = "Report3" Or strReportID = "Report5" Or strReportID = "Report6" Or strReportID = "Report7" Then
                If index > 0 Then
                    If strReportID <> "Report114" Then
                        For cnt = 0 To index - 1
                            If Trim(SystemToCollect(cnt)) <> "" Then
                                SetStatus(SystemToCollect(cnt), strReportID, DataHandler.DbName("."), "")
                            End If
                        Next
                    End If
                End If
            Else
                ' The other reports in EnumMode 1 are marked the same way as in the other modes,
                ' using the full server entries and the domain names.
                If ResultsToCollect > 0 Then
                    If strReportID <> "Report114" Then
                        For cnt = 0 To ResultsToCollect - 1
                            If Trim(ServersToCollect(cnt)) <> "" Then
                                SetStatus(ServersToCollect(cnt), strReportID, DataHandler.DbName("."), "")
                            End If
                        Next
                    End If
                End If
                If DomsToCollect > 0 Then
                    If strReportID <> "Report114" Then
                        For cnt = 0 To DomsToCollect - 1
                            If Trim(DomainsToCollect(cnt)) <> "" Then
                                SetStatus(DomainsToCollect(cnt), strReportID, DataHandler.DbName("."), "")
                            End If
                        Next
                    End If
                End If
            End If
        End If

        ' Setting these to Nothing releases only this method's references. The shared handler
        ' object itself stays in use. ChildSystemToCollect is not cleared here and is released
        ' when the method returns.
        DataHandler = Nothing
        ServersToCollect = Nothing
        DomainsToCollect = Nothing
        SystemToCollect = Nothing
    End Sub

End Class
