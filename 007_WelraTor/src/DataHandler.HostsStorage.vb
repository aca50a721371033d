' Rewrites the task schedule table so every row names concrete targets, using domain and server
' lists kept in separate Jet databases. StandardizeHostsInfoStorage works in two passes over
' tblSchedules: it first expands each "All" row into one "Selected" row per known domain, then
' turns each remaining per-domain row either into a domain-level row or into one row per host in
' that domain. GetComputersInDomain fills the server list for a domain when no servers are stored
' for it yet. A final set of bulk updates normalises the Option, RLevel and Src Name columns of
' every row.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Imports System
Imports System.Data.Odbc
Imports SELLETOCommon
Imports SELLETOCommon.mGlob
Imports VB = Microsoft.VisualBasic
Partial Public Class DataHandler

    ''' <summary>
    ''' ByRef is not needed here, because sDbPath is only read to build the connection string. Any
    ''' error shows a message box and then runs the shared cleanup under ExitSub.
    ''' </summary>
    Private Sub StandardizeHostsInfoStorage(ByRef sDbPath As String)
        On Error GoTo ErrHandler

        Dim bIsDomainReport As Boolean
        Dim cnSchedules As Object
        Dim cnDomains As Object
        Dim rsSchedules As Object
        Dim rsDomains As Object
        Dim cnServers As Object
        Dim rsServers As Object
        Dim oReports As Reports
        Dim sRLevel As String
        Dim sSrcName As String
        Dim sSTab As String
        Dim sTaskName As String
        Dim sSQL As String
        Dim vSTab As Object

        cnSchedules = CreateObject("ADODB.Connection")
        cnSchedules.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source = " & sDbPath)

        cnDomains = CreateObject("ADODB.Connection")
        cnDomains.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source = " & DbName("DomainList"))

        ' The server and domain tables in the ServerList database are passed to Zap before any
        ' expansion happens, so the HasData checks below find them empty and fetch servers again
        ' for each domain that is used.
        Call SELLETOCommon.mGlob.Zap("tblServers", DbName("ServerList"), "")
        Call SELLETOCommon.mGlob.Zap("tblDomains", DbName("ServerList"), "")

        ' If the schedule database failed to open, State is zero and the whole conversion is
        ' skipped.
        If cnSchedules.State Then

            'Delete Single entry
            cnSchedules.execute("Delete from [tblSchedules] where [Option] = " & SELLETOCommon.mGlob.Quotes("Single"))

            'Copy all records
            rsSchedules = CreateObject("ADODB.Recordset")
            ' A CursorLocation of 3 gives a client-side cursor, so rows inserted into tblSchedules
            ' while this loop runs do not show up in the recordset being walked.
            rsSchedules.CursorLocation = 3
            rsDomains = CreateObject("ADODB.Recordset")
            rsDomains.CursorLocation = 3
            rsSchedules.Open("Select * from tblSchedules where [Option] = " & SELLETOCommon.mGlob.Quotes("All"), cnSchedules, 0, 1)
            If rsSchedules.State Then
                If (Not (rsSchedules.EOF)) Then
                    sSQL = "Select * from tblDomains"
                    ' The domain list is fetched only when at least one "All" row exists and
                    ' tblDomains has no data.
                    If Not (SELLETOCommon.mGlob.HasData(sSQL, DbName("DomainList"))) Then
                        Me.GetDomains(True)
                    End If
                End If
                Do While Not (rsSchedules.EOF)
                    sRLevel = Nothing
                    sSTab = Nothing
                    sSrcName = rsSchedules("Src Name").Value
                    sTaskName = rsSchedules("TaskName").Value
                    ' rsDomains is reopened for each schedule row and closed after the inner loop,
                    ' so every "All" row is expanded against the full domain list.
                    rsDomains.Open("Select * from tblDomains", cnDomains, 0, 1)
                    If rsDomains.State Then
                        Do While Not (rsDomains.EOF)
                            cnSchedules.execute("Insert into tblSchedules ([TaskName],[Src Name],[RLevel],[Option]) Values (" & SELLETOCommon.mGlob.Quotes(sTaskName) & "," & SELLETOCommon.mGlob.Quotes(sSrcName) & "," & SELLETOCommon.mGlob.Quotes(rsDomains("Domain Name").Value) & "," & SELLETOCommon.mGlob.Quotes("Selected") & ")")
                            rsDomains.MoveNext()
                        Loop
                        rsDomains.Close()
                    End If
                    ' The "All" row is removed only after its per-domain copies have been
                    ' inserted. With domains A and B, task T becomes two rows (T, src, A,
                    ' Selected) and (T, src, B, Selected).
                    cnSchedules.execute("Delete from tblSchedules where [TaskName] = " & SELLETOCommon.mGlob.Quotes(sTaskName) & " And [Src Name] = " & SELLETOCommon.mGlob.Quotes(sSrcName) & " And [Option] = " & SELLETOCommon.mGlob.Quotes("All"))
                    rsSchedules.MoveNext()
                Loop
                rsSchedules.Close()
                cnDomains.Close()
            End If

            'Copy recordset for selected tasks only and reset the STab 
            'field and RLevel field
            rsSchedules.Open("Select * from tblSchedules where [Option] <> " & SELLETOCommon.mGlob.Quotes("All"), cnSchedules, 0, 1)
            If rsSchedules.State Then
                Do While Not (rsSchedules.EOF)
                    sRLevel = Nothing
                    sSTab = Nothing
                    sSrcName = rsSchedules("Src Name").Value
                    sTaskName = rsSchedules("TaskName").Value
                    vSTab = rsSchedules("STab").Value
                    sSTab = SELLETOCommon.mGlob.Nvl(vSTab, "")
                    ' RLevel is read only when STab is empty, because only that branch uses it.
                    If SELLETOCommon.mGlob.ISEmpty(sSTab) Then
                        sRLevel = rsSchedules("RLevel").Value
                    End If

                    If Not (SELLETOCommon.mGlob.ISEmpty(sSTab)) Then
                        ' When a row already has an STab, Src Name and STab swap values, so the
                        ' stored source name ends up in STab.
                        cnSchedules.execute("Update tblSchedules Set [Src Name] = " & SELLETOCommon.mGlob.Quotes(sSTab) & ", [STab] = " & SELLETOCommon.mGlob.Quotes(sSrcName) & " Where [TaskName] = " & SELLETOCommon.mGlob.Quotes(sTaskName) & " And [Src Name] = " & SELLETOCommon.mGlob.Quotes(sSrcName) & "And [STab] = " & SELLETOCommon.mGlob.Quotes(sSTab), , 128S)
                    Else
                        bIsDomainReport = False
                        oReports = New Reports
                        ' A report that is only a domain report keeps one row per domain: the
                        ' domain from RLevel moves into Src Name and the report name moves into
                        ' STab.
                        bIsDomainReport = oReports.IsOnlyDomainReport(sSrcName)

                        If bIsDomainReport Then
                            cnSchedules.execute("Update tblSchedules Set [Src Name] = " & SELLETOCommon.mGlob.Quotes(sRLevel) & ", [STab] = " & SELLETOCommon.mGlob.Quotes(sSrcName) & " Where [TaskName] = " & SELLETOCommon.mGlob.Quotes(sTaskName) & " And [Src Name] = " & SELLETOCommon.mGlob.Quotes(sSrcName) & " And [RLevel] = " & SELLETOCommon.mGlob.Quotes(sRLevel), , 128S)
                        Else
                            sSQL = "Select * from tblServers where [Domain name]=" & SELLETOCommon.mGlob.Quotes(sRLevel)
                            ' The servers for this domain are gathered only when tblServers holds
                            ' none for it yet.
                            If Not (SELLETOCommon.mGlob.HasData(sSQL, DbName("ServerList"))) Then
                                Call Me.GetComputersInDomain(sRLevel)
                            End If
                            cnServers = CreateObject("ADODB.Connection")
                            cnServers.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source = " & DbName("ServerList"))

                            If cnServers.State Then
                                rsServers = CreateObject("ADODB.Recordset")
                                rsServers.Open("Select * from tblServers where [Domain Name]= " & SELLETOCommon.mGlob.Quotes(sRLevel), cnServers, 0, 1)
                                If rsServers.State Then
                                    Do While Not (rsServers.EOF)
                                        ' Each host becomes its own row. For example, report "R1"
                                        ' with domain "CORP" and host "H1" gives Src Name
                                        ' "DCORP\H1", RLevel "Reports" and STab "R1".
                                        cnSchedules.execute("Insert into tblSchedules ([TaskName],[Src Name],[RLevel],[STab],[Option]) Values (" & SELLETOCommon.mGlob.Quotes(sTaskName) & "," & SELLETOCommon.mGlob.Quotes("D" & rsServers("Domain Name").Value & "\" & rsServers("Host Name").Value) & "," & SELLETOCommon.mGlob.Quotes("Reports") & "," & SELLETOCommon.mGlob.Quotes(sSrcName) & "," & SELLETOCommon.mGlob.Quotes("Selected") & ")")
                                        rsServers.MoveNext()
                                    Loop
                                    rsServers.Close()
                                End If
                                ' The original per-domain row is deleted after its host rows are
                                ' written. The delete sits inside the cnServers.State check, so
                                ' the row remains if the server database cannot be opened.
                                cnSchedules.execute("Delete from tblSchedules where [TaskName] = " & SELLETOCommon.mGlob.Quotes(sTaskName) & " And [Src Name] = " & SELLETOCommon.mGlob.Quotes(sSrcName) & " And [RLevel] = " & SELLETOCommon.mGlob.Quotes(sRLevel))
                                cnServers.Close()
                            End If
                        End If
                    End If
                    rsSchedules.MoveNext()
                Loop
                rsSchedules.Close()
            End If
            ' These last three updates run on every row, including rows from earlier runs. Rows
            ' with a non-null Option all get Option "Selected" and RLevel "Reports". Rows with a
            ' null Option whose RLevel is not "Domains" get a "D" prefix on Src Name.
            cnSchedules.execute("Update tblSchedules set [Option] = " & SELLETOCommon.mGlob.Quotes("Selected") & " where [Option] is not null", , 128S)
            cnSchedules.execute("Update tblSchedules Set [Rlevel] = " & SELLETOCommon.mGlob.Quotes("Reports") & " Where [Option] is not null", , 128S)
            cnSchedules.execute("Update tblSchedules Set [Src Name] = 'D' & [Src Name] Where [Option] is null and [RLevel] <> 'Domains'", , 128S)

            cnSchedules.Close()
        End If
' Resume Next stops cleanup from raising again when an object was never opened or is already
' closed.
ExitSub:
        On Error Resume Next
        CloseIfOpen(rsServers)
        CloseIfOpen(rsDomains)
        CloseIfOpen(rsSchedules)
        CloseIfOpen(cnServers)
        CloseIfOpen(cnDomains)
        CloseIfOpen(cnSchedules)

        rsSchedules = Nothing
        rsServers = Nothing
        cnSchedules = Nothing
        cnServers = Nothing
        Exit Sub
ErrHandler:
        MsgBox(Err.Description)
        Resume ExitSub
    End Sub

    ''' <summary>
    ''' A helper object loads the hosts of sDomain into the ServerList database. The back end
    ''' setting decides whether it works in MDB mode or is given a SQL recordset.
    ''' </summary>
    Private Sub GetComputersInDomain(ByRef sDomain As String)
        Dim oInfo As Object
        Dim cnSQL As Object = Nothing
        Dim rsSQL As Object = Nothing

        ' The error log path is set before any call so the helper can log failures.
        oInfo = CreateObject("NTFSSecurityAuditorSupport.ARKInfo")
        oInfo.ErrorLogFileName = CurrentPath("SELLETOErrorLog.Log", True)

        If ADConnectionManager.BackEndDatabase = 0 Then
            oInfo.IsMDB = True
        ElseIf ADConnectionManager.BackEndDatabase = 1 Then
            oInfo.IsMDB = False
            ' The "where 1=2" condition returns no rows, so the recordset only carries the server
            ' table's shape and connection to the helper. If it cannot be opened, the method
            ' returns without fetching hosts.
            If Not GetSQLRecordSet(cnSQL, rsSQL, ADConnectionManager.GetSQLDBName(), "Select * from [" & ADConnectionManager.GetSQLTablesName() & "MainDBtblServers] where 1=2") Then
                Exit Sub
            End If
            oInfo.rsSQLConnct = rsSQL
        End If

        ' For back end values other than 0 or 1, IsMDB is left unset before this call.
        oInfo.GetComputersInDomain(sDomain, DbName("ServerList"))
        ' The SQL recordset and connection exist only for back end 1, so only they are closed
        ' here.
        If ADConnectionManager.BackEndDatabase = 1 Then
            CloseRecordsetEx(rsSQL)
            CloseDBConnectionEx(cnSQL)
        End If
        oInfo = Nothing
    End Sub

End Class
