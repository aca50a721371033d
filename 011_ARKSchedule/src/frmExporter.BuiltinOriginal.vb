' Builds one scheduled built-in report for the task in mstr_SrcTask and the current row of
' mobjScheduledReportsRs, then grid-loads, exports, prints and mails it. A configured printer is
' checked first. The task's rows in tblReportConfig in the Reports database are rebuilt from the
' schedule's source option (All, Selected or a single server), which also fills the domain and
' server arrays and the form-level counters. The report object is then prepared once, or once per
' tblCriteria2 row when it needs criteria. Its query and header drive FillDGrid,
' ShowReportViewerEX and SendPowerMail, and the last domain or server name assigned to LStr_DCNAme
' becomes the output file name.
Partial Friend Class frmExporter
    Inherits System.Windows.Forms.Form


    Private Sub CollectBuiltinReportData_orginal(ByVal email As String, ByVal emailformat As String, ByVal toaddress As String, ByVal fromaddress As String, ByVal mailsubject As String, ByVal mailbody As String, ByVal mailserver As String, ByVal ISZip As String)

        ' Any runtime error continues at the next statement, so later steps still run after a
        ' failed query or call; the criteria loop below checks Err explicitly.
        On Error Resume Next

        Dim lStr_Server As String
        Dim lBln_IsCriteriaRequired As Boolean
        Dim iCounter As Short
        Dim lBln_IsOnlyDomainReport As Boolean
        Dim lobj_Rpt As Object
        Dim lcon_temp As Object
        Dim lrs_TaskInfo As Object
        Dim lrs_temp As Object
        Dim lrs_TaskData As Object
        Dim larr_Domain() As Object = New Object() {}
        Dim larr_Server() As Object = New Object() {}
        Dim larr_TaskData() As Object
        Dim LStr_DCNAme As String
        Dim lstr_Temp As String
        Dim lstr_Query As String
        Dim lstr_PrinterPort As String
        Dim lstr_PrinterDriver As String
        Dim lstr_FileName As String
        Dim lstr_C2 As String

        Dim lbool_printer As Boolean
        LStr_DCNAme = ""
        lstr_PrinterDriver = ""
        lstr_PrinterPort = ""

        ' When a printer name is set it must equal an installed printer's name or nothing is
        ' collected; with no name set the check is skipped and lstr_PrinterDriver stays empty.
        If gstr_PrinterName <> "" Then
            lbool_printer = False

            For Each p As Object In System.Drawing.Printing.PrinterSettings.InstalledPrinters
                If p = gstr_PrinterName Then
                    lstr_PrinterDriver = p
                    lbool_printer = True
                    Exit For
                End If
            Next
            If lbool_printer = False Then

                Exit Sub
            End If
        End If

        With gobj_DataHandler
            .GFrm.Grd1.ColumnCount = 0
            .GStr_Resource = "Reports"
            ' A separate connection to the Reports database holds the config rows; the delete
            ' clears this task's old rows so the inserts below rebuild them.
            .CheckDb(".")

            lcon_temp = CreateObject("ADODB.Connection")
            lcon_temp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & gobj_DataHandler.DBName("Reports"))
            lcon_temp.Execute("Delete from tblReportConfig where TaskName = " & Quotes(mstr_SrcTask))

            'Load criterias for report......
            LoadCriteria1()
            LoadCriteria2()


            lrs_TaskInfo = CreateObject("ADODB.RecordSet")
            ' The Open calls below use 2 (adOpenDynamic) and 3 (adLockOptimistic).
            lrs_TaskInfo.CursorLocation = CursorLocationEnum.adUseClient

            ' TaskName is compared case-insensitively through lcase, and STab must equal the
            ' current report name; the first matching row's Option picks the branch below.
            lrs_TaskInfo.Open("Select * from tblSchedules Where lcase(TaskName)=" & Quotes(LCase(mstr_SrcTask)) & " And  [STab]=" & Quotes(mobjScheduledReportsRs("Report Name").value), mobj_Cn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

            ' The report object shares the global data handler and later supplies the criteria
            ' flag, query, grid header and display name.
            lobj_Rpt = New ARKManager70.Reports

            lobj_Rpt.gobj_DataHandler = gobj_DataHandler

            If Not lrs_TaskInfo.EOF Then

                LblStatus.Text = "Collecting report settings..."
                Me.Refresh()


                .GStr_Tab = "Reports-" & mobjScheduledReportsRs("Report Name").value

                If lrs_TaskInfo("Option").value = "All" Then

                    iServerCounter = 0
                    iDomainCounter = 0

                    lBln_IsOnlyDomainReport = lobj_Rpt.IsOnlyDomainReport(mobjScheduledReportsRs("Report Name").value)

                    Application.DoEvents()

                    ' GetDomains runs before tblDomains is read, and Requery refreshes the
                    ' recordset before every listed domain is copied into larr_Domain and the
                    ' config table; larr_Server stays empty.
                    Call GetDomains(False)

                    Application.DoEvents()
                    lrs_temp = CreateObject("ADODB.Recordset")
                    lrs_temp.CursorLocation = CursorLocationEnum.adUseClient
                    lrs_temp.Open("Select * from tblDomains", lcon_temp, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                    lrs_temp.Requery()
                    Do While Not lrs_temp.EOF
                        iDomainCounter = iDomainCounter + 1
                        ' The array grows by one per row, so after the third domain its upper
                        ' bound is 2.
                        ReDim Preserve larr_Domain(iDomainCounter - 1)
                        larr_Domain(iDomainCounter - 1) = lrs_temp("Domain Name").value
                        lcon_temp.Execute("Insert into tblReportConfig (TaskName,ReportID,Detail1) values(" & Quotes(mstr_SrcTask) & "," & Quotes(mobjScheduledReportsRs("Report Name").value) & "," & Quotes(lrs_temp("Domain Name").value) & ")")
                        lrs_temp.MoveNext()
                    Loop
                    lrs_temp.Close()
                    lrs_temp = Nothing

                Else


                    If lrs_TaskInfo("Option").value = "Selected" Then
                        'Need to load the selected domain and servers
                        iServerCounter = 0
                        iDomainCounter = 0

                        ' Each schedule row is one source. A name with a backslash is a server,
                        ' taken after the first backslash, so "CORP\PC01" gives "\\PC01" in the
                        ' array and "PC01" in the config row; any other name is a domain.
                        Do While Not lrs_TaskInfo.EOF

                            If InStr(Nvl(lrs_TaskInfo("Src Name").value, ""), "\") <> 0 Then
                                iServerCounter = iServerCounter + 1
                                ReDim Preserve larr_Server(iServerCounter - 1)
                                lstr_Temp = Mid(lrs_TaskInfo("Src Name").value, InStr(lrs_TaskInfo("Src Name").value, "\") + 1)
                                larr_Server(iServerCounter - 1) = "\\" & lstr_Temp

                                lcon_temp.Execute("Insert into tblReportConfig (TaskName,ReportID,Detail1) values(" & Quotes(mstr_SrcTask) & "," & Quotes(mobjScheduledReportsRs("Report Name").value) & "," & Quotes(lstr_Temp) & ")")
                            Else
                                iDomainCounter = iDomainCounter + 1

                                ReDim Preserve larr_Domain(iDomainCounter - 1)
                                larr_Domain(iDomainCounter - 1) = lrs_TaskInfo("Src Name").value


                                ' Because LStr_DCNAme is overwritten per domain row, the last
                                ' domain listed names the exported file unless the criteria loop
                                ' replaces it.
                                LStr_DCNAme = lrs_TaskInfo("Src Name").value

                                lcon_temp.Execute("Insert into tblReportConfig (TaskName,ReportID,Detail1) values(" & Quotes(mstr_SrcTask) & "," & Quotes(mobjScheduledReportsRs("Report Name").value) & "," & Quotes(LStr_DCNAme) & ")")

                            End If

                            lrs_TaskInfo.MoveNext()
                        Loop
                    Else
                        'For single server
                        iServerCounter = 1
                        iDomainCounter = 0
                        ' One server from the first row's Src Name; larr_Domain gets a single
                        ' empty slot while iDomainCounter stays 0.
                        ReDim larr_Server(iServerCounter - 1)
                        ReDim larr_Domain(iDomainCounter)
                        larr_Server(iServerCounter - 1) = ("\\" & lrs_TaskInfo("Src Name").value)
                        lcon_temp.Execute("Insert into tblReportConfig (TaskName,ReportID,Detail1) values(" & Quotes(mstr_SrcTask) & "," & Quotes(mobjScheduledReportsRs("Report Name").value) & "," & Quotes(lrs_TaskInfo("Src Name").value) & ")")
                    End If
                End If

            End If

            ' Set again here so the tab is set even when no schedule row matched.
            .GStr_Tab = "Reports-" & mobjScheduledReportsRs("Report Name").value

            LblStatus.Text = "Collecting report..."

            Me.Refresh()

            'Prepare report data

            lBln_IsCriteriaRequired = lobj_Rpt.IsCriteriaRequiredToCollect(mobjScheduledReportsRs("Report Name").value)

            ' With criteria, each tblCriteria2 row replaces the arrays built above and triggers
            ' its own PrepareReport call.
            If lBln_IsCriteriaRequired Then

                iCounter = 0
                lrs_TaskData = CreateObject("ADODB.Recordset")
                lrs_TaskData.Open("Select Criteria2 from tblCriteria2 where TaskName =" & Quotes(mstr_SrcTask) & " and ReportID = " & Quotes(mobjScheduledReportsRs("Report Name").value), mobj_Cn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

                ' Clearing first keeps an earlier error from ending the loop before its first row;
                ' the check inside stops on an error still pending at the top of the loop.
                Err.Clear()
                Do While Not lrs_TaskData.EOF
                    If Err.Number <> 0 Then Exit Do
                    ReDim larr_TaskData(0)
                    ' The first two characters are a prefix. ".." keeps the whole value; otherwise
                    ' the prefix is joined to the text after the first backslash, so "S1HOST\DATA"
                    ' gives "S1DATA".
                    lstr_C2 = Strings.Left(lrs_TaskData("Criteria2").value, 2)

                    If lstr_C2 = ".." Then
                        lStr_Server = lrs_TaskData("Criteria2").value
                    Else
                        lStr_Server = lstr_C2 & Mid(lrs_TaskData("Criteria2").value, InStr(lrs_TaskData("Criteria2").value, "\") + 1)
                    End If

                    larr_TaskData(0) = lStr_Server

                    ' The string "1" converts to the length 1, so only the first character is
                    ' tested; rows starting with neither D nor S leave the arrays and counters as
                    ' the previous row left them.
                    If Strings.Left(lstr_C2, "1") = "D" Then
                        iDomainCounter = 0
                        iServerCounter = 0

                        'Need to get the domain controller name for the user supplied domain
                        LStr_DCNAme = Mid(lrs_TaskData("Criteria2").value, 3, InStr(lrs_TaskData("Criteria2").value, "\") - 3)

                        LStr_DCNAme = GetDCName(LStr_DCNAme)

                        ' A resolved domain controller makes the report run against that single
                        ' server; a blank result falls back to the domain name itself.
                        If Len(Trim(LStr_DCNAme)) <> 0 Then
                            iServerCounter = 1
                            iDomainCounter = 0
                            ReDim larr_Server(0)
                            larr_Server(0) = "\\" & LStr_DCNAme
                            lcon_temp.Execute("Insert into tblReportConfig (TaskName,ReportID,Detail1) values(" & Quotes(mstr_SrcTask) & "," & Quotes(mobjScheduledReportsRs("Report Name").value) & "," & Quotes((LStr_DCNAme)) & ")")
                        Else
                            iDomainCounter = 1
                            iServerCounter = 0
                            ReDim larr_Domain(iDomainCounter - 1)
                            larr_Domain(0) = Mid(lrs_TaskData("Criteria2").value, 3, InStr(lrs_TaskData("Criteria2").value, "\") - 3)
                            lcon_temp.Execute("Insert into tblReportConfig (TaskName,ReportID,Detail1) values(" & Quotes(mstr_SrcTask) & "," & Quotes(mobjScheduledReportsRs("Report Name").value) & "," & Quotes(larr_Domain(0)) & ")")
                        End If


                    ElseIf Strings.Left(lstr_C2, "1") = "S" Then
                        iDomainCounter = 0
                        iServerCounter = 1
                        ReDim larr_Server(0)
                        larr_Server(0) = "\\" & Mid(lrs_TaskData("Criteria2").value, 3, InStr(lrs_TaskData("Criteria2").value, "\") - 3)
                        ' Stripping the leading "\\" leaves the bare server name, "HOST" in the
                        ' example, which is stored and later names the file.
                        LStr_DCNAme = Mid(larr_Server(0), 3)
                        lcon_temp.Execute("Insert into tblReportConfig (TaskName,ReportID,Detail1) values(" & Quotes(mstr_SrcTask) & "," & Quotes(mobjScheduledReportsRs("Report Name").value) & "," & Quotes(LStr_DCNAme) & ")")
                    End If

                    Me.PrepareReport(lobj_Rpt, True, larr_Domain, larr_Server, larr_TaskData)

                    lrs_TaskData.MoveNext()
                    ' Errors from the row just processed are cleared so they do not end the loop.
                    Err.Clear()
                Loop

                lrs_TaskData.Close()
                lrs_TaskData = Nothing
            Else

                ' Without criteria the report is prepared once from the option-built arrays, with
                ' no task data.
                Me.PrepareReport(lobj_Rpt, False, larr_Domain, larr_Server, Nothing)

            End If


            lcon_temp.Close()
            lcon_temp = Nothing


            objFennodexProgressControl.Increment()

            LblStatus.Text = "Exporting report..."

            Me.Refresh()

            lstr_Query = lobj_Rpt.Query

            mstrFieldDisplayName = lobj_Rpt.GetGridHeader



            ' The grid is filled from the default database ("."), not the Reports database used
            ' above.
            FillDGrid(.GGrid, lstr_Query, .DBName("."), lobj_Rpt.GetGridHeader, False, True)

            ' From here GStr_Tab holds the display name from GetReportName, used as the title for
            ' export and mail.
            .GStr_Tab = lobj_Rpt.GetReportName(mobjScheduledReportsRs("Report Name").value)

            If mobjScheduledReportsRs("Export").value = "Y" Then

                ' The file name is the text after the first backslash of LStr_DCNAme, e.g.
                ' "CORP\PC01" gives "PC01"; if no name was ever assigned it stays the empty string
                ' from the start.
                If InStr(LStr_DCNAme, "\") = 0 Then

                    lstr_FileName = LStr_DCNAme

                Else

                    lstr_FileName = Mid(LStr_DCNAme, InStr(LStr_DCNAme, "\") + 1)

                End If

                ' The Print column and the matched printer name go with the export, so printing
                ' happens only through this export branch.
                Me.ShowReportViewerEX(.GStr_Tab, lstr_Query, .DBName("."), .GStr_ExportPath, .Gstr_ExportFormat, lstr_FileName, mobjScheduledReportsRs("Print").value, lstr_PrinterDriver, mstrFieldDisplayName, .GStr_Tab)
            End If

            LblStatus.Text = "Emailing report..."

            If email = "Y" Then

                If InStr(LStr_DCNAme, "\") = 0 Then

                    lstr_FileName = LStr_DCNAme

                Else

                    lstr_FileName = Mid(LStr_DCNAme, InStr(LStr_DCNAme, "\") + 1)

                End If
                Dim attachZip As Boolean

                ' Only "Y" attaches a zip; any other value, including empty, sends without one.
                If ISZip = "Y" Then
                    attachZip = True
                Else
                    attachZip = False
                End If

                ' The mail reuses the export path, tab, query, database and header from the export
                ' step.
                mGlob.SendPowerMail(.GStr_ExportPath, toaddress, fromaddress, mailserver, mailsubject, mailbody, emailformat, attachZip, lstr_FileName, .GStr_Tab, lstr_Query, .DBName("."), True, mstrFieldDisplayName, False, Nothing)
            End If


            objFennodexProgressControl.Increment()

            Me.Refresh()


            lstr_Query = ""
            lobj_Rpt = Nothing

            ' The schedule recordset stays open until here, even though the Selected loop has
            ' already moved it to EOF.
            lrs_TaskInfo.Close()
            lrs_TaskInfo = Nothing
        End With
    End Sub


End Class
