' Builds and delivers one scheduled built-in report for the task in mstr_SrcTask and the report in
' mobjScheduledReportsRs. It first records in tblReportConfig which domains or servers the report
' covers, taken from the task's tblSchedules row. Next it hands those targets to PrepareReport,
' once per tblCriteria2 row when the report needs criteria and otherwise once. Then it loads the
' resulting query into the grid and, depending on the flags, exports and prints it or emails it.
' With On Error Resume Next in effect, a failing statement is skipped and execution carries on
' with the next one.
Option Strict Off
Option Explicit On
Imports ARKManager70

Partial Friend Class frmExporter
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The mail arguments are used only when email is "Y". ISZip is compared against "Y" to decide
    ''' whether the mailed output is zipped.
    ''' </summary>
    Private Sub CollectBuiltinReportData_Backon12_6_2010(ByVal email As String, ByVal emailformat As String, ByVal toaddress As String, ByVal fromaddress As String, ByVal mailsubject As String, ByVal mailbody As String, ByVal mailserver As String, ByVal ISZip As String)
        On Error Resume Next

        Dim rsReportSettings As Object
        Dim iRet As Short
        Dim blnUseGrid As Boolean
        Dim Cn As Object
        Dim rsCredentials As Object
        ' Declaring an upper bound of -1 gives zero-length arrays, so PrepareReport receives empty
        ' target lists when no schedule branch fills them.
        Dim varDomains(-1) As Object
        Dim varServers(-1) As Object
        Dim varCriteria() As Object
        Dim objReports As Object
        Dim strTmp As String
        Dim strTmp2 As String
        Dim strPCName As String
        Dim strFilename As String
        Dim strPrinterName As String
        Dim blnPrinterExists As Boolean
        Dim varPrinter As Object
        Dim strQuery As String
        Dim blnIsCriteriaRequired As Boolean
        Dim rsDomains As Object
        Dim strCriteria As String
        Dim strTmp3 As String
        Dim blnZipChecked As Boolean

        strPCName = ""
        strPrinterName = ""
        strQuery = ""

        ' When a printer name is configured, it must exactly match an installed printer; otherwise
        ' the sub returns before any database work. With no name configured, strPrinterName stays
        ' empty.
        If gstr_PrinterName <> "" Then
            blnPrinterExists = False
            For Each varPrinter In System.Drawing.Printing.PrinterSettings.InstalledPrinters
                If varPrinter = gstr_PrinterName Then
                    strPrinterName = CStr(varPrinter)
                    blnPrinterExists = True
                    Exit For
                End If
            Next varPrinter
            If blnPrinterExists = False Then
                Exit Sub
            End If
        End If

        With gobj_DataHandler
            .GFrm.Grd1.ColumnCount = 0

            .GStr_Resource = "Reports"
            .CheckDb(".")

            'open db connection

            Cn = CreateObject("ADODB.Connection")
            ' This separate Jet connection to the Reports database is used for tblReportConfig and
            ' tblDomains. The schedule and criteria tables are read through mobj_Cn instead.
            Cn.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & gobj_DataHandler.DBName("Reports"))

            'delete any existing config
            Cn.Execute("Delete from tblReportConfig where TaskName = " & Quotes(mstr_SrcTask))

            LoadCriteria1()
            LoadCriteria2()
            rsReportSettings = CreateObject("ADODB.RecordSet")
            ' The 2, 3 arguments to Open are a dynamic cursor and optimistic locking.
            rsReportSettings.CursorLocation = CursorLocationEnum.adUseClient
            ' Both sides are lower-cased, so the task name matches regardless of case.
            rsReportSettings.Open("Select * from tblSchedules Where lcase(TaskName)=" & Quotes(LCase(mstr_SrcTask)) & _
                                  " And  [STab]=" & Quotes(mobjScheduledReportsRs("Report Name").value), mobj_Cn, _
                                  2, 3)

            objReports = New ARKManager70.Reports
            objReports.gobj_DataHandler = gobj_DataHandler

            ' With no schedule row, none of the target arrays or config rows are filled here.
            If Not rsReportSettings.EOF Then
                LblStatus.Text = "Collecting report settings..."
                Me.Refresh()
                .GStr_Tab = "Reports-" & mobjScheduledReportsRs("Report Name").value
                ' "All" covers every row of tblDomains. GetDomains runs before that table is read,
                ' and Requery refreshes the recordset before the loop.
                If rsReportSettings("Option").value = "All" Then
                    iServerCounter = 0
                    iDomainCounter = 0
                    blnUseGrid = objReports.IsOnlyDomainReport(mobjScheduledReportsRs("Report Name").value)
                    System.Windows.Forms.Application.DoEvents()
                    Call GetDomains(False)
                    System.Windows.Forms.Application.DoEvents()

                    rsDomains = CreateObject("ADODB.Recordset")
                    rsDomains.CursorLocation = CursorLocationEnum.adUseClient
                    rsDomains.Open("Select * from tblDomains", Cn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                    rsDomains.Requery()

                    Do While Not rsDomains.EOF
                        iDomainCounter = iDomainCounter + 1
                        ' The array grows by one slot per domain, so with three domains the last
                        ' pass writes index 2 of a three-element array.
                        ReDim Preserve varDomains(iDomainCounter - 1)
                        varDomains(iDomainCounter - 1) = rsDomains("Domain Name").value
                        Cn.Execute("Insert into tblReportConfig (TaskName,ReportID,Detail1) values(" & _
                                   Quotes(mstr_SrcTask) & "," & Quotes(mobjScheduledReportsRs("Report Name").value) & "," & _
                                   Quotes(rsDomains("Domain Name").value) & ")")
                        rsDomains.MoveNext()
                    Loop
                    rsDomains.Close()
                    rsDomains = Nothing
                Else
                    ' For "Selected", every schedule row for the task and report is a target. A
                    ' Src Name containing a backslash is treated as a server and one without as a
                    ' domain.
                    If rsReportSettings("Option").value = "Selected" Then
                        iServerCounter = 0
                        iDomainCounter = 0
                        Do While Not rsReportSettings.EOF

                            If InStr(Nvl(rsReportSettings("Src Name").value, ""), "\") Then
                                iServerCounter = iServerCounter + 1
                                ReDim Preserve varServers(iServerCounter - 1)
                                ' Only the text after the first backslash is kept. For example,
                                ' "CORP\PC01" gives strTmp2 = "PC01", varServers entry "\\PC01"
                                ' and Detail1 "PC01".
                                strTmp2 = Mid(CStr(rsReportSettings("Src Name").value), InStr(CStr(rsReportSettings("Src Name").value), "\") + 1)

                                varServers(iServerCounter - 1) = "\\" & strTmp2

                                'insert stuff into table
                                Cn.Execute("Insert into tblReportConfig (TaskName,ReportID,Detail1) values(" & _
                                           Quotes(mstr_SrcTask) & "," & Quotes(mobjScheduledReportsRs("Report Name").value) & "," & _
                                           Quotes(strTmp2) & ")")

                            Else
                                iDomainCounter = iDomainCounter + 1
                                ReDim Preserve varDomains(iDomainCounter - 1)
                                varDomains(iDomainCounter - 1) = rsReportSettings("Src Name").value
                                ' strPCName keeps the last domain name seen, and it later becomes
                                ' the export and mail file name.
                                strPCName = rsReportSettings("Src Name").value
                                'insert stuff into table
                                Cn.Execute("Insert into tblReportConfig (TaskName,ReportID,Detail1) values(" & _
                                           Quotes(mstr_SrcTask) & "," & Quotes(mobjScheduledReportsRs("Report Name").value) & "," & _
                                           Quotes(strPCName) & ")")
                            End If

                            rsReportSettings.MoveNext()
                        Loop
                    Else
                        ' Any other Option value means a single server, taken from the first
                        ' schedule row. The whole Src Name gets the "\\" prefix without being
                        ' split at a backslash.
                        iServerCounter = 1
                        iDomainCounter = 0
                        ReDim varServers(iServerCounter - 1)
                        ReDim varDomains(iDomainCounter)

                        varServers(iServerCounter - 1) = "\\" & rsReportSettings("Src Name").value
                        'insert stuff into table
                        Cn.Execute("Insert into tblReportConfig (TaskName,ReportID,Detail1) values(" & _
                                  Quotes(mstr_SrcTask) & "," & Quotes(mobjScheduledReportsRs("Report Name").value) & "," & _
                                  Quotes(rsReportSettings("Src Name").value) & ")")
                    End If
                End If
            End If

            .GStr_Tab = "Reports-" & mobjScheduledReportsRs("Report Name").value

            LblStatus.Text = "Collecting report..."
            Me.Refresh()

            ' When the report needs criteria, each tblCriteria2 row triggers its own PrepareReport
            ' call, and the target arrays are rebuilt per row from that row's value.
            blnIsCriteriaRequired = objReports.IsCriteriaRequiredToCollect(mobjScheduledReportsRs("Report Name").value)
            If blnIsCriteriaRequired Then
                iRet = 0
                rsCredentials = CreateObject("ADODB.Recordset")
                rsCredentials.Open("Select Criteria2 from tblCriteria2 where TaskName =" & _
                                    Quotes(mstr_SrcTask) & " and ReportID = " & _
                                    Quotes(mobjScheduledReportsRs("Report Name").value), mobj_Cn, 2, 3)
                ' Err is cleared before the loop and after each row, so the check at the top of
                ' the body reacts only to an error raised while reading the current row.
                Err.Clear()
                Do While Not rsCredentials.EOF
                    If Err.Number <> 0 Then Exit Do
                    ReDim varCriteria(0)

                    ' The first two characters act as a prefix. A value starting with ".." is
                    ' passed unchanged; any other value keeps its prefix and drops everything up
                    ' to the first backslash. For example, "DXCORP\Item" becomes "DXItem".
                    strTmp3 = Strings.Left(rsCredentials("Criteria2").value, 2)

                    If strTmp3 = ".." Then
                        strCriteria = rsCredentials("Criteria2").value
                    Else
                        strCriteria = strTmp3 & Mid(rsCredentials("Criteria2").value, InStr(rsCredentials("Criteria2").value, "\") + 1)
                    End If

                    varCriteria(0) = strCriteria
                    If Strings.Left(strTmp3, 1) = "D" Then
                        iDomainCounter = 0
                        iServerCounter = 0
                        ' The name sits between the two-character prefix and the first backslash.
                        ' For "DXCORP\Item", the backslash is at position 7, so Mid(value, 3, 4)
                        ' gives "CORP".
                        strPCName = Mid(rsCredentials("Criteria2").value, 3, InStr(rsCredentials("Criteria2").value, "\") - 3)
                        strPCName = GetDCName(strPCName)
                        ' A non-blank result from GetDCName makes that machine the single server
                        ' target. A blank result falls back to using the name as a single domain.
                        If Len(Trim(strPCName)) Then
                            iServerCounter = 1
                            iDomainCounter = 0
                            ReDim varServers(0)
                            varServers(0) = "\\" & strPCName
                            'insert stuff into table
                            Cn.Execute("Insert into tblReportConfig (TaskName,ReportID,Detail1) values(" & _
                                       Quotes(mstr_SrcTask) & "," & Quotes(mobjScheduledReportsRs("Report Name").value) & "," & _
                                       Quotes(strPCName) & ")")
                        Else
                            iDomainCounter = 1
                            iServerCounter = 0
                            ReDim varDomains(iDomainCounter - 1)
                            varDomains(0) = Mid(rsCredentials("Criteria2").value, 3, InStr(rsCredentials("Criteria2").value, "\") - 3)
                            Cn.Execute("Insert into tblReportConfig (TaskName,ReportID,Detail1) values(" & _
                                       Quotes(mstr_SrcTask) & "," & Quotes(mobjScheduledReportsRs("Report Name").value) & "," & _
                                       Quotes(varDomains(0)) & ")")
                        End If
                    Else
                        ' Values with an "S" prefix name a server directly. Prefixes other than
                        ' "D" or "S" leave the arrays as the previous row or schedule branch set
                        ' them.
                        If Strings.Left(strTmp3, 1) = "S" Then
                            iDomainCounter = 0
                            iServerCounter = 1
                            ReDim varServers(0)
                            varServers(0) = "\\" & Mid(rsCredentials("Criteria2").value, 3, InStr(rsCredentials("Criteria2").value, "\") - 3)
                            strPCName = Mid(varServers(0), 3)
                            'insert stuff into table
                            Cn.Execute("Insert into tblReportConfig (TaskName,ReportID,Detail1) values(" & _
                                       Quotes(mstr_SrcTask) & "," & Quotes(mobjScheduledReportsRs("Report Name").value) & "," & _
                                       Quotes(strPCName) & ")")
                        End If
                    End If
                    ' varCriteria always holds exactly one element, so PrepareReport runs once per
                    ' criteria row with that row's value.
                    Call PrepareReport(objReports, True, varDomains, varServers, varCriteria)

                    rsCredentials.MoveNext()
                    Err.Clear()
                Loop
                rsCredentials.Close()
                rsCredentials = Nothing
            Else
                ' Without criteria, PrepareReport runs once with whatever targets the schedule
                ' branches collected.
                Call PrepareReport(objReports, False, varDomains, varServers, Nothing)
            End If
            ' The config connection is closed only after every tblReportConfig insert is done.
            Cn.Close()
            Cn = Nothing

            objFennodexProgressControl.Increment()
            LblStatus.Text = "Exporting report..."
            Me.Refresh()
            ' The query and grid header come from objReports after PrepareReport. The same query
            ' feeds the grid, the export and the email.
            strQuery = objReports.Query
            mstrFieldDisplayName = objReports.GetGridHeader
            Call FillDGrid(.GGrid, strQuery, .DBName("."), objReports.GetGridHeader, False, True)

            ' From here on, GStr_Tab holds the report's display name, which serves as the title
            ' for both the viewer and the mail.
            .GStr_Tab = objReports.GetReportName(mobjScheduledReportsRs("Report Name").value)

            If mobjScheduledReportsRs("Export").value = "Y" Then
                ' The file name is the text after the first backslash of strPCName, or the whole
                ' value. It is empty when no domain or server name was recorded.
                If InStr(strPCName, "\") = 0 Then
                    strFilename = strPCName
                Else
                    strFilename = Mid(strPCName, InStr(strPCName, "\") + 1)
                End If

                ' The Print flag from the schedule and the matched printer name, empty when none
                ' is configured, are passed along with the export path and format.
                ShowReportViewerEX(.GStr_Tab, strQuery, .DBName("."), .GStr_ExportPath, .Gstr_ExportFormat, strFilename, CStr(mobjScheduledReportsRs("Print").value), strPrinterName, mstrFieldDisplayName, .GStr_Tab)

            End If


            ' The status text changes here even when no mail is sent.
            LblStatus.Text = "Emailing report..."
            If email = "Y" Then

                ' The mail attachment name is derived the same way as the export file name.
                If InStr(strPCName, "\") = 0 Then
                    strFilename = strPCName
                Else
                    strFilename = Mid(strPCName, InStr(strPCName, "\") + 1)
                End If
                If ISZip = "Y" Then

                    blnZipChecked = True
                Else
                    blnZipChecked = False
                End If
                SendPowerMail(.GStr_ExportPath, toaddress, fromaddress, mailserver, mailsubject, mailbody, emailformat, blnZipChecked, strFilename, .GStr_Tab, strQuery, .DBName("."), True, mstrFieldDisplayName, False, Nothing)
            End If
            ' This is the second progress step of the run; the first is taken before exporting.
            objFennodexProgressControl.Increment()
            Me.Refresh()

            strTmp = ""

            objReports = Nothing
            ' The schedule recordset is closed last because it stays open on mobj_Cn throughout
            ' the collection and export steps.
            rsReportSettings.Close()
            rsReportSettings = Nothing
        End With
    End Sub
End Class
