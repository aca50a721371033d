' Rewrites the task schedule rows in a Jet database so that each row names a concrete target and
' ends with uniform Option and RLevel values. StandardizeHostsInfoStorage first expands each "All"
' row into one "Selected" row per domain from the domain list. It then rewrites the remaining
' rows: rows with an STab swap Src Name and STab, domain-only reports move the domain into Src
' Name, and other rows are replaced by one row per server in that domain. GetDomains and
' GetComputersInDomain fill the domain and server databases through an ARKInfo COM object when
' those are empty.
Option Strict Off
Option Explicit On
Imports ValroTro

Partial Public Class DataHandler
#Region "Conversion Utilities"

    ''' <summary>
    ''' strDBName is the path of the schedule database opened on cnnDB, while cnnDM reads the domain
    ''' list database.
    ''' </summary>
    Private Sub StandardizeHostsInfoStorage(ByRef strDBName As String)
        On Error GoTo ErrorCode
        Dim cnnDB As Object
        Dim cnnDM As Object
        Dim cnnSrv As Object
        Dim rsListDom As Object
        Dim rsDomains As Object
        Dim rsServers As Object
        Dim strFolder As String
        Dim strDomain As String
        Dim strTask As String
        Dim strSTab As String
        Dim blnAll As Boolean
        Dim rep As Reports

        cnnDB = CreateObject("ADODB.Connection")
        cnnDB.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source = " & strDBName)
        cnnDM = CreateObject("ADODB.Connection")
        cnnDM.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source = " & DbName("DomainList"))

        Zap("tblServers", DbName("ServerList"), "")
        Zap("tblDomains", DbName("ServerList"), "")
        ' A nonzero State means the connection opened; if opening fails, the error handler runs
        ' instead and the conversion is skipped.
        If cnnDB.State Then
            ' "Single" rows are deleted outright and do not take part in either pass.
            cnnDB.execute("Delete from [tblSchedules] where [Option] = " & Quotes("Single"))
            rsListDom = CreateObject("ADODB.Recordset")
            rsListDom.CursorLocation = CursorLocationEnum.adUseClient
            rsDomains = CreateObject("ADODB.Recordset")
            rsDomains.CursorLocation = CursorLocationEnum.adUseClient
            rsListDom.Open("Select * from tblSchedules where [Option] = " & Quotes("All"), cnnDB, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
            If rsListDom.State Then
                If Not rsListDom.EOF Then
                    ' The domain list is fetched only when at least one "All" row exists and
                    ' tblDomains is empty, because the expansion below reads every domain.
                    If Not HasData("Select * from tblDomains", DbName("DomainList")) Then
                        GetDomains(True)
                    End If
                End If

                Do While Not rsListDom.EOF
                    strDomain = vbNullString
                    strSTab = vbNullString
                    strFolder = rsListDom.Fields("Src Name").Value
                    strTask = rsListDom.Fields("TaskName").Value
                    ' The forward-only domain recordset is reopened and closed for each "All" row
                    ' so that every schedule is paired with the full domain list.
                    rsDomains.Open("Select * from tblDomains", cnnDM, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
                    If rsDomains.State Then
                        Do While Not rsDomains.EOF
                            cnnDB.execute("Insert into tblSchedules ([TaskName],[Src Name],[RLevel],[Option]) Values (" & Quotes(strTask) & "," & Quotes(strFolder) & "," & Quotes(rsDomains.Fields("Domain Name").Value) & "," & Quotes("Selected") & ")")
                            rsDomains.MoveNext()
                        Loop
                        rsDomains.Close()
                    End If
                    cnnDB.execute("Delete from tblSchedules where [TaskName] = " & Quotes(strTask) & " And [Src Name] = " & Quotes(strFolder) & " And [Option] = " & Quotes("All"))
                    rsListDom.MoveNext()
                Loop
                rsListDom.Close()
                ' cnnDM is closed here only if the "All" query opened; otherwise the cleanup at
                ' Xit closes it.
                cnnDM.Close()
            End If
            ' The second pass also sees the "Selected" rows inserted by the first pass, so domains
            ' expanded above go on to the server expansion.
            rsListDom.Open("Select * from tblSchedules where [Option] <> " & Quotes("All"), cnnDB, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
            If rsListDom.State Then
                Do While Not rsListDom.EOF
                    strDomain = vbNullString
                    strSTab = vbNullString

                    strFolder = rsListDom.Fields("Src Name").Value
                    strTask = rsListDom.Fields("TaskName").Value
                    ' Nvl maps a null STab to an empty string so that the ISEmpty tests below
                    ' treat null and blank alike.
                    strSTab = Nvl(rsListDom.Fields("STab").Value, "")
                    If ISEmpty(strSTab) Then
                        strDomain = rsListDom.Fields("RLevel").Value
                    End If
                    If Not ISEmpty(strSTab) Then
                        cnnDB.execute("Update tblSchedules Set [Src Name] = " & Quotes(strSTab) & ", [STab] = " & Quotes(strFolder) & " Where [TaskName] = " & Quotes(strTask) & " And [Src Name] = " & Quotes(strFolder) & "And [STab] = " & Quotes(strSTab), , adExecuteNoRecords)
                    Else
                        blnAll = False
                        rep = New Reports
                        ' A new Reports object is created for each row to decide whether the
                        ' folder is a domain-only report.
                        blnAll = rep.IsOnlyDomainReport(strFolder)
                        If blnAll Then
                            ' For a domain-only report, Src Name takes the domain and STab keeps
                            ' the original folder, so no per-server rows are created.
                            cnnDB.execute("Update tblSchedules Set [Src Name] = " & Quotes(strDomain) & ", [STab] = " & Quotes(strFolder) & " Where [TaskName] = " & Quotes(strTask) & " And [Src Name] = " & Quotes(strFolder) & " And [RLevel] = " & Quotes(strDomain), , adExecuteNoRecords)
                        Else
                            ' Servers for a domain are fetched only when the server list holds no
                            ' rows for that domain.
                            If Not HasData("Select * from tblServers where [Domain name]=" & Quotes(strDomain), DbName("ServerList")) Then
                                GetComputersInDomain(strDomain)
                            End If
                            cnnSrv = CreateObject("ADODB.Connection")
                            cnnSrv.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source = " & DbName("ServerList"))
                            If cnnSrv.State Then
                                rsServers = CreateObject("ADODB.Recordset")
                                rsServers.Open("Select * from tblServers where [Domain Name]= " & Quotes(strDomain), cnnSrv, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
                                If rsServers.State Then
                                    Do While Not rsServers.EOF
                                        ' For example, domain CORP with hosts H1 and H2 gives Src
                                        ' Name values "DCORP\H1" and "DCORP\H2", with RLevel
                                        ' "Reports" and STab set to the folder.
                                        cnnDB.execute("Insert into tblSchedules ([TaskName],[Src Name],[RLevel],[STab],[Option]) Values (" & Quotes(strTask) & "," & Quotes("D" & rsServers.Fields("Domain Name").Value & "\" & rsServers.Fields("Host Name").Value) & "," & Quotes("Reports") & "," & Quotes(strFolder) & "," & Quotes("Selected") & ")")
                                        rsServers.MoveNext()
                                    Loop
                                    rsServers.Close()
                                End If
                                ' The source row is deleted only after its servers were inserted,
                                ' and only when the server database opened.
                                cnnDB.execute("Delete from tblSchedules where [TaskName] = " & Quotes(strTask) & " And [Src Name] = " & Quotes(strFolder) & " And [RLevel] = " & Quotes(strDomain))
                                cnnSrv.Close()
                            End If
                        End If

                    End If
                    rsListDom.MoveNext()
                Loop
                rsListDom.Close()
            End If
            ' These final updates give every row that has an Option the values "Selected" and
            ' "Reports", overwriting domain names left in RLevel.
            cnnDB.execute("Update tblSchedules set [Option] = " & Quotes("Selected") & " where [Option] is not null", , adExecuteNoRecords)
            cnnDB.execute("Update tblSchedules Set [Rlevel] = " & Quotes("Reports") & " Where [Option] is not null", , adExecuteNoRecords)
            ' Rows without an Option, unless their RLevel is 'Domains', get a "D" prefix on Src
            ' Name, matching the prefix used for server rows.
            cnnDB.execute("Update tblSchedules Set [Src Name] = 'D' & [Src Name] Where [Option] is null and [RLevel] <> 'Domains'", , adExecuteNoRecords)
            cnnDB.Close()
        End If
Xit:
        ' Cleanup ignores errors and closes only objects whose State shows they are still open.
        On Error Resume Next
        If rsServers IsNot Nothing AndAlso rsServers.State <> 0 Then rsServers.Close()
        If rsDomains IsNot Nothing AndAlso rsDomains.State <> 0 Then rsDomains.Close()
        If rsListDom IsNot Nothing AndAlso rsListDom.State <> 0 Then rsListDom.Close()
        If cnnSrv IsNot Nothing AndAlso cnnSrv.State <> 0 Then cnnSrv.Close()
        If cnnDM IsNot Nothing AndAlso cnnDM.State <> 0 Then cnnDM.Close()
        If cnnDB IsNot Nothing AndAlso cnnDB.State <> 0 Then cnnDB.Close()
        rsListDom = Nothing
        rsServers = Nothing
        cnnDB = Nothing
        cnnSrv = Nothing
        Exit Sub
ErrorCode:
        ' The error is shown to the user, then Resume Xit runs the cleanup so no connection stays
        ' open.
        MsgBox(Err.Description)
        Resume Xit
    End Sub

    Private Sub GetComputersInDomain(ByRef strDomain As String)
        Dim objAI As Object
        objAI = CreateObject("ARKSupport70.ARKInfo")
        objAI.ErrorLogFileName = CurrentPath("SELLETOErrorLog.Log", True)
        objAI.GetComputersInDomain(strDomain, DbName("ServerList"))
        objAI = Nothing
    End Sub

    Private Sub GetDomains(Optional ByRef ABForced As Boolean = False)
        On Error GoTo ErrorCode
        Dim objAI As Object

        ' When ABForced is True, both tables in the domain list database go through Zap before the
        ' HasData check decides whether to call ARKInfo.
        If ABForced Then Zap("tblDomains", DbName("DomainList"), "")
        If ABForced Then Zap("tblServers", DbName("DomainList"), "")
        If Not HasData("Select * from tblDomains", DbName("DomainList")) Then
            objAI = CreateObject("ARKSupport70.ARKInfo")
            objAI.ErrorLogFileName = CurrentPath("SELLETOErrorLog.Log", True)
            objAI.GetDomainList(DbName("DomainList"))
            objAI = Nothing
        End If
        Exit Sub
ErrorCode:
        ' Errors are passed on to the caller.
        Err.Raise(Err.Number, Err.Source, Err.Description)
    End Sub
#End Region

End Class
