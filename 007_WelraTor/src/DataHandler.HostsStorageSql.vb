' Rewrites one domain's schedule table so each scheduled report ends up as concrete per-target
' rows. A first pass expands wildcard rows into one row per known domain. A second pass turns each
' remaining row into either a single domain-level row or one row per host of its domain, and final
' updates normalize the Option, RLevel and Src Name columns. The work uses a connection to the
' schedule database, one to the domain list, and a server-list connection opened for each host
' expansion; the domain and server tables are refilled on demand when empty. The passes must run
' in this order, because the second pass reads rows the first inserts.
Imports SELLETOCommon
Imports SELLETOCommon.ADConnectionManager
Imports SELLETOCommon.General

Partial Public Class DataHandler

    ''' <summary>
    ''' SQLName selects the schedule database, and Mydomain is placed between GetSQLTablesName and
    ''' each table suffix, so every statement touches only that domain's tables. Nothing is changed
    ''' if either connection cannot be opened.
    ''' </summary>
    Private Sub UpdateSchedulePrincipalTable(ByRef SQLName As String, ByVal Mydomain As String)
        Dim DMList As Reports
        Dim Ismyselected As Boolean
        Dim ParamType As Object
        Dim rs As Object
        Dim rs2 As Object
        Dim rsServers As Object

        Dim cn As Object
        Dim pcn As Object
        Dim rsDomains As Object
        Dim MyparamType As String

        Dim sql As String
        Dim TaskName As String
        Dim domain As String
        Dim Newdomain As String
        Dim strSQLServerlist As String


        rs2 = Nothing
        rsServers = Nothing
        cn = Nothing
        pcn = Nothing
        rs = Nothing

        Try

            If Not (OpenDBConnectionEx(cn, SQLName)) Then Exit Sub

            ' If the domain-list connection fails, the already open schedule connection is closed
            ' before leaving.
            If Not (OpenDBConnectionEx(pcn, SingleSQLDbName("DomainList"))) Then
                CloseIfOpen(cn)
                Exit Sub
            End If

            ' This runs before either pass, so the HasData checks below see these tables as
            ' ZapSQLTable leaves them and fall back to GetDomains or CreateMissingSQLServer when
            ' they are empty.
            Call Gen.ZapSQLTable("[" & GetSQLTablesName & Mydomain & "tblServers]", SingleSQLDbName("ServerList"), "")
            Call Gen.ZapSQLTable("[" & GetSQLTablesName & Mydomain & "tblDomains]", SingleSQLDbName("ServerList"), "")

            If cn.State Then

                ' Rows whose Option is Single are dropped outright and take part in neither pass.
                cn.execute("Delete from [" & GetSQLTablesName & Mydomain & "tblSchedules] where [Option] = " & Gen.Quotes("Single"))

                rsDomains = CreateObject("ADODB.Recordset")
                rsDomains.CursorLocation = 3 'adUseClient

                ' First pass: each All row becomes one Selected row per domain, with the domain
                ' name in RLevel. For example, task T with Src Name S and domains A and B yields
                ' (T,S,A) and (T,S,B), and then the All row is deleted.
                Call OpenRecordsetExWithLocation(cn, rs, "Select * from [" & GetSQLTablesName & Mydomain & "tblSchedules] where [Option] = " & Gen.Quotes("All"), CursorLocationEnum.adUseClient)

                If rs.State Then

                    If Not (rs.EOF) Then

                        ' The domain table is refilled only when there is at least one All row to
                        ' expand and the table has no rows; BackEndDatabase decides which database
                        ' is checked.
                        If Not (Gen.HasData("Select * from [" & GetSQLTablesName & Mydomain & "tblDomains]", IIf(ADConnectionManager.BackEndDatabase = 0, DbName("DomainList"), SingleSQLDbName("DomainList")))) Then
                            GetDomains(True)
                        End If

                    End If


                    Do While Not (rs.EOF)

                        MyparamType = Nothing
                        Newdomain = Nothing
                        domain = rs("Src Name").Value
                        TaskName = rs("TaskName").Value
                        ' Reopened for every All row because it is closed after each full walk.
                        Call OpenRecordsetEx(pcn, rsDomains, "Select * from [" & GetSQLTablesName & Mydomain & "tblDomains]")
                        If rsDomains.State Then

                            Do While Not (rsDomains.EOF)
                                cn.execute("Insert into [" & GetSQLTablesName & Mydomain & "tblSchedules] ([TaskName],[Src Name],[RLevel],[Option]) Values (" & Gen.Quotes(TaskName) & "," & Gen.Quotes(domain) & "," & Gen.Quotes(rsDomains("Domain Name").Value) & "," & Gen.Quotes("Selected") & ")")
                                rsDomains.MoveNext()
                            Loop

                            rsDomains.Close()

                        End If

                        cn.execute("Delete from [" & GetSQLTablesName & Mydomain & "tblSchedules] where [TaskName] = " & Gen.Quotes(TaskName) & " And [Src Name] = " & Gen.Quotes(domain) & " And [Option] = " & Gen.Quotes("All"))

                        rs.MoveNext()

                    Loop

                    rs.Close()

                End If
                ' The domain-list connection is only needed by the first pass.
                pcn.Close()


                ' Second pass over a client-side snapshot, so rows inserted below are not
                ' revisited; rows whose Option is NULL fail the <> test and are left for the final
                ' updates.
                Call OpenRecordsetExWithLocation(cn, rs, "Select * from [" & GetSQLTablesName & Mydomain & "tblSchedules] where [Option] <> " & Gen.Quotes("All"), CursorLocationEnum.adUseClient)

                If rs.State Then

                    Do While Not (rs.EOF)

                        MyparamType = Nothing
                        Newdomain = Nothing
                        domain = rs("Src Name").Value
                        TaskName = rs("TaskName").Value
                        ' A DBNull STab becomes an empty string so the branch below can test it.
                        ParamType = If(IsDBNull(rs("STab").Value), "", CStr(rs("STab").Value))

                        Newdomain = Gen.Nvl(ParamType, "")

                        If Gen.ISEmpty(Newdomain) Then
                            MyparamType = rs("RLevel").Value
                        End If

                        If Not Gen.ISEmpty(Newdomain) Then

                            ' With STab set, Src Name and STab swap values: Src Name S with STab X
                            ' becomes Src Name X and STab S.
                            cn.execute("Update [" & GetSQLTablesName & Mydomain & "tblSchedules] Set [Src Name] = " & Gen.Quotes(Newdomain) & ", [STab] = " & Gen.Quotes(domain) & " Where [TaskName] = " & Gen.Quotes(TaskName) & " And [Src Name] = " & Gen.Quotes(domain) & "And [STab] = " & Gen.Quotes(Newdomain), , 128S)

                        Else

                            Ismyselected = False
                            DMList = New Reports
                            ' Domain-only reports keep a single row, with the domain from RLevel
                            ' moved into Src Name and the old Src Name kept in STab.
                            Ismyselected = DMList.IsOnlyDomainReport(domain)

                            If Ismyselected = True Then
                                cn.execute("Update [" & GetSQLTablesName & Mydomain & "tblSchedules] Set [Src Name] = " & Gen.Quotes(MyparamType) & ", [STab] = " & Gen.Quotes(domain) & " Where [TaskName] = " & Gen.Quotes(TaskName) & " And [Src Name] = " & Gen.Quotes(domain) & " And [RLevel] = " & Gen.Quotes(MyparamType), , 128S)
                            Else

                                ' Otherwise the row is fanned out per host; when the server table
                                ' has no rows for the RLevel domain, CreateMissingSQLServer is
                                ' called first.
                                sql = "Select * from [" & GetSQLTablesName & Mydomain & "tblServers] where [Domain name]=" & Gen.Quotes(MyparamType)
                                strSQLServerlist = IIf(ADConnectionManager.BackEndDatabase = 0, DbName("ServerList"), SQLDbName("ServerList"))

                                If Not Gen.HasData(sql, strSQLServerlist) Then
                                    Call CreateMissingSQLServer(MyparamType)
                                End If

                                ' rs2 holds a connection to the server-list database, opened and
                                ' closed for each row expanded here.
                                If Not (OpenDBConnectionEx(rs2, SingleSQLDbName("ServerList"))) Then Exit Sub

                                If rs2.State Then

                                    Call OpenRecordsetEx(rs2, rsServers, "Select * from [" & GetSQLTablesName & Mydomain & "tblServers] where [Domain Name]= " & Gen.Quotes(MyparamType))

                                    If rsServers.State Then

                                        Do While Not (rsServers.EOF)
                                            ' Each host yields a Src Name made of D, the domain, a
                                            ' backslash and the host: domain A and host h1 give
                                            ' DA\h1. RLevel is set to Reports and the old Src Name
                                            ' is stored in STab.
                                            cn.execute("Insert into [" & GetSQLTablesName & Mydomain & "tblSchedules] ([TaskName],[Src Name],[RLevel],[STab],[Option]) Values (" & Gen.Quotes(TaskName) & "," & Gen.Quotes("D" & rsServers("Domain Name").Value & "\" & rsServers("Host Name").Value) & "," & Gen.Quotes("Reports") & "," & Gen.Quotes(domain) & "," & Gen.Quotes("Selected") & ")")
                                            rsServers.MoveNext()
                                        Loop


                                        rsServers.Close()

                                    End If

                                    ' Once its host rows exist, the source row is removed, matched
                                    ' by task, Src Name and its RLevel domain.
                                    cn.execute("Delete from [" & GetSQLTablesName & Mydomain & "tblSchedules] where [TaskName] = " & Gen.Quotes(TaskName) & " And [Src Name] = " & Gen.Quotes(domain) & " And [RLevel] = " & Gen.Quotes(MyparamType))

                                    rs2.Close()
                                End If

                            End If

                        End If

                        rs.MoveNext()

                    Loop

                    rs.Close()

                End If

                ' Final normalization: every row that has an Option becomes Selected with RLevel
                ' Reports; 128 is ADO's adExecuteNoRecords.
                cn.execute("Update [" & GetSQLTablesName & Mydomain & "tblSchedules] set [Option] = " & Gen.Quotes("Selected") & " where [Option] is not null", , 128S)
                cn.execute("Update [" & GetSQLTablesName & Mydomain & "tblSchedules] Set [Rlevel] = " & Gen.Quotes("Reports") & " Where [Option] is not null", , 128S)
                ' Rows with no Option get a D prefix on Src Name unless their RLevel is Domains.
                cn.execute("Update [" & GetSQLTablesName & Mydomain & "tblSchedules] Set [Src Name] = 'D' & [Src Name] Where [Option] is null and [RLevel] <> 'Domains'", , 128S)
                cn.Close()

            End If

        Catch ex As System.Exception
            ' On any failure the error is logged and all six ADO variables go through CloseIfOpen
            ' whichever were opened; those still Nothing are skipped.
            mGlob.WriteToLog(Err.Number, Err.Description, MODULE_NAME, "UpdateSchedulePrincipalTable")
            CloseIfOpen(rsServers)
            CloseIfOpen(rs2)
            CloseIfOpen(rsDomains)
            CloseIfOpen(rs)
            CloseIfOpen(pcn)
            CloseIfOpen(cn)
            rs = Nothing
            rsServers = Nothing
            cn = Nothing
            rs2 = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Closes an ADO connection or recordset only when it exists and its State is not 0
    ''' (adStateClosed). Any error from the check or the close is swallowed, so cleanup continues
    ''' with the next object.
    ''' </summary>
    Private Sub CloseIfOpen(ByVal obj As Object)
        Try
            If obj IsNot Nothing Then
                If obj.State <> 0 Then obj.Close()
            End If
        Catch
        End Try
    End Sub

End Class
