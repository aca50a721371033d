' Builds one scheduled built-in report for the current schedule row, then exports it, prints it
' and emails it as that row and the mail arguments ask. It checks the printer, then rebuilds this
' task's rows in tblReportConfig in the Jet "Reports" database from the tblSchedules sources,
' sorting them into server and domain lists. The report is then prepared either once for each
' tblCriteria2 row or once for all sources. Its query fills the grid, and that grid feeds
' ShowReportViewerEX and SendPowerMail. It depends on form state set beforehand: mstr_SrcTask, the
' current record of mobjScheduledReportsRs, mobj_Cn and gobj_DataHandler.
Imports System.Data.SqlClient
Imports Pelvera.Domain.Scanner
Imports Microsoft.Win32
Imports System.Drawing.Printing

Partial Friend Class frmExporter
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The email and ISZip arguments act only when they equal "Y". The other mail arguments are
    ''' passed straight to SendPowerMail.
    ''' </summary>
    Private Sub CollectBuiltinReportData(ByVal email As String, ByVal emailformat As String, ByVal toaddress As String, ByVal fromaddress As String, ByVal mailsubject As String, ByVal mailbody As String, ByVal mailserver As String, ByVal ISZip As String)
        ' A failing statement is skipped and the next one runs, so later steps can run against a
        ' connection or recordset that failed to open. The criteria loop checks Err itself for
        ' this reason.
        On Error Resume Next

        Dim Equalvalue As Boolean

        Dim iCounter As Short

        Dim objRsReportConfig, ocn, mobj_ReportExp, objRsCriterion2 As Object

        Dim objPrinter As Object
        ' These start with length zero rather than Nothing, so PrepareReport gets empty lists when
        ' no sources are found.
        Dim arrDomain(-1) As Object
        Dim arrServer(-1) As Object
        Dim arrCriteria1() As Object

        Dim strFieldDisplayName, strDisplayName, strResourceFile, strTagField, STR_NETWORKID, stralarm, strPrinterName, strMine1 As String

        STR_NETWORKID = ""
        strPrinterName = ""
        stralarm = ""
        Dim iPrResult As Boolean
        ' An empty printer name skips this check and leaves strPrinterName empty. A name that is set
        ' but not installed ends the whole run silently, before anything is written.
        If gstr_PrinterName <> "" Then
            iPrResult = False
            For Each objPrinter In PrinterSettings.InstalledPrinters()
                If objPrinter = gstr_PrinterName Then
                    strPrinterName = objPrinter
                    iPrResult = True
                    Exit For
                End If
            Next
            If Not iPrResult Then
                Exit Sub
            End If
        End If

        With gobj_DataHandler
            .GFrm.Grd1.ColumnCount = 0

            .GStr_Resource = "Reports"
            Call .CheckDb(".")

            ocn = CreateObject("ADODB.Connection")

            ocn.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & gobj_DataHandler.DBName(("Reports")))

            ' The delete is keyed only on TaskName, so it also removes rows that other reports of
            ' the same task stored earlier.
            ocn.Execute("Delete from tblReportConfig where TaskName = " & Quotes(mstr_SrcTask))

            LoadCriteria1()
            LoadCriteria2()

            objRsCriterion2 = CreateObject("ADODB.RecordSet")

            objRsCriterion2.CursorLocation = CursorLocationEnum.adUseClient
            ' The task name is matched case-insensitively through lcase on both sides, and STab
            ' must equal the current report name.
            objRsCriterion2.Open("Select * from tblSchedules Where lcase(TaskName)=" & Quotes(LCase(mstr_SrcTask)) & " And  [STab]=" & Quotes(mobjScheduledReportsRs("Report Name").value), mobj_Cn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

            mobj_ReportExp = New ARKManager70.Reports
            mobj_ReportExp.gobj_DataHandler = gobj_DataHandler
            If Not objRsCriterion2.EOF Then
                LblStatus.Text = "Collecting report settings..."
                Me.Refresh()
                .GStr_Tab = "Reports-" & mobjScheduledReportsRs("Report Name").value
                iServerCounter = 0
                iDomainCounter = 0
                Do Until objRsCriterion2.EOF
                    ' A source containing a backslash is a server, and only the text after its
                    ' first backslash is kept. For example, "CORP\SRV01" gives "\\SRV01" in
                    ' arrServer and "SRV01" in Detail1. Any other source is a domain, and
                    ' STR_NETWORKID keeps the last domain seen.
                    If InStr(Nvl(objRsCriterion2("Src Name").value, ""), "\") Then
                        iServerCounter = iServerCounter + 1
                        ' ReDim Preserve grows the array by one and keeps earlier entries, so each
                        ' counter equals its array's length.
                        ReDim Preserve arrServer(iServerCounter - 1)
                        strTagField = Mid(objRsCriterion2("Src Name").value, InStr(objRsCriterion2("Src Name").value, "\") + 1)
                        arrServer(iServerCounter - 1) = "\\" & strTagField
                        ocn.Execute("Insert into tblReportConfig (TaskName,ReportID,Detail1) values(" & Quotes(mstr_SrcTask) & "," & Quotes(mobjScheduledReportsRs("Report Name").value) & "," & Quotes(strTagField) & ")")
                    Else
                        iDomainCounter = iDomainCounter + 1
                        ReDim Preserve arrDomain(iDomainCounter - 1)
                        arrDomain(iDomainCounter - 1) = objRsCriterion2("Src Name").value
                        STR_NETWORKID = objRsCriterion2("Src Name").value
                        ocn.Execute("Insert into tblReportConfig (TaskName,ReportID,Detail1) values(" & Quotes(mstr_SrcTask) & "," & Quotes(mobjScheduledReportsRs("Report Name").value) & "," & Quotes(STR_NETWORKID) & ")")
                    End If
                    objRsCriterion2.MoveNext()
                Loop
            End If

            .GStr_Tab = "Reports-" & mobjScheduledReportsRs("Report Name").value

            LblStatus.Text = "Collecting report..."
            Me.Refresh()
            ' When this is True, the report is prepared once for each stored criterion and not
            ' once for all sources.
            Equalvalue = mobj_ReportExp.IsCriteriaRequiredToCollect(mobjScheduledReportsRs("Report Name").value)

            If Equalvalue Then
                iCounter = 0

                objRsReportConfig = CreateObject("ADODB.Recordset")

                objRsReportConfig.Open("Select Criteria2 from tblCriteria2 where TaskName =" & Quotes(mstr_SrcTask) & " and ReportID = " & Quotes(mobjScheduledReportsRs("Report Name").value), mobj_Cn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                ' Errors from opening the recordset are cleared here, so only errors raised after
                ' this point stop the loop.
                Err.Clear()
                While Not objRsReportConfig.EOF
                    ' Err is cleared at the end of each pass, so this catches a failure in the
                    ' loop condition itself.
                    If Err.Number <> 0 Then Exit While
                    ReDim arrCriteria1(0)
                    ' The first two characters act as a prefix. For "DxCORP\Users" the prefix is
                    ' "Dx" and the criterion becomes "DxUsers". A ".." prefix keeps the whole
                    ' value.
                    strDisplayName = Microsoft.VisualBasic.Left(objRsReportConfig("Criteria2").value, 2)
                    If strDisplayName = ".." Then
                        strResourceFile = objRsReportConfig("Criteria2").value

                    Else
                        strResourceFile = strDisplayName & Mid(objRsReportConfig("Criteria2").value, InStr(objRsReportConfig("Criteria2").value, "\") + 1)

                    End If


                    arrCriteria1(0) = strResourceFile

                    ' The first character picks the target: "D" for a domain, "S" for a server.
                    ' Any other character leaves the arrays as the previous pass left them.
                    If Microsoft.VisualBasic.Left(strDisplayName, "1") = "D" Then
                        iDomainCounter = 0
                        iServerCounter = 0
                        ' This takes the text from position 3 up to the backslash. For
                        ' "DxCORP\Users" the backslash is at 7, so Mid(…, 3, 4) gives "CORP".
                        STR_NETWORKID = Mid(objRsReportConfig("Criteria2").value, 3, InStr(objRsReportConfig("Criteria2").value, "\") - 3)
                        STR_NETWORKID = GetDCName(STR_NETWORKID)

                        ' A non-blank name from GetDCName sends this criterion to that server. A
                        ' blank result falls back to querying the domain itself.
                        If Len(Trim(STR_NETWORKID)) Then
                            iServerCounter = 1
                            iDomainCounter = 0
                            ' Each criterion replaces the lists with its single target, so the
                            ' sources gathered from tblSchedules are not used on this path.
                            ReDim arrServer(0)
                            arrServer(0) = "\\" & STR_NETWORKID
                            ocn.Execute("Insert into tblReportConfig (TaskName,ReportID,Detail1) values(" & Quotes(mstr_SrcTask) & "," & Quotes(mobjScheduledReportsRs("Report Name").value) & "," & Quotes(STR_NETWORKID) & ")")
                        Else
                            iDomainCounter = 1
                            iServerCounter = 0
                            ReDim arrDomain(iDomainCounter - 1)
                            arrDomain(0) = Mid(objRsReportConfig("Criteria2").value, 3, InStr(objRsReportConfig("Criteria2").value, "\") - 3)

                            ocn.Execute("Insert into tblReportConfig (TaskName,ReportID,Detail1) values(" & Quotes(mstr_SrcTask) & "," & Quotes(mobjScheduledReportsRs("Report Name").value) & "," & Quotes(arrDomain(0)) & ")")
                        End If
                    ElseIf Microsoft.VisualBasic.Left(strDisplayName, "1") = "S" Then
                        iDomainCounter = 0
                        iServerCounter = 1

                        ReDim arrServer(0)
                        arrServer(0) = "\\" & Mid(objRsReportConfig("Criteria2").value, 3, InStr(objRsReportConfig("Criteria2").value, "\") - 3)

                        ' This drops the leading "\\", so "\\SRV01" becomes "SRV01".
                        STR_NETWORKID = Mid(arrServer(0), 3)

                        ocn.Execute("Insert into tblReportConfig (TaskName,ReportID,Detail1) values(" & Quotes(mstr_SrcTask) & "," & Quotes(mobjScheduledReportsRs("Report Name").value) & "," & Quotes(STR_NETWORKID) & ")")

                    End If
                    ' PrepareReport runs once per criterion, with the one-element criteria array.
                    PrepareReport(mobj_ReportExp, True, arrDomain, arrServer, arrCriteria1)
                    objRsReportConfig.MoveNext()
                    Err.Clear()
                End While
                objRsReportConfig.Close()
                objRsReportConfig = Nothing
            Else
                ' Without criteria, PrepareReport runs a single time over every server and domain
                ' gathered from tblSchedules.
                PrepareReport(mobj_ReportExp, False, arrDomain, arrServer)
            End If
            ocn.Close()
            ocn = Nothing

            objFennodexProgressControl.Increment()
            LblStatus.Text = "Exporting report..."
            Me.Refresh()
            strFieldDisplayName = mobj_ReportExp.Query
            ' The header is kept in a field, so the export and mail calls below share the same
            ' column names.
            mstrFieldDisplayName = mobj_ReportExp.GetGridHeader
            FillDGrid(.GGrid, strFieldDisplayName, .DBName("."), mobj_ReportExp.GetGridHeader, False, True)
            .GStr_Tab = mobj_ReportExp.GetReportName(mobjScheduledReportsRs("Report Name").value)
            If mobjScheduledReportsRs("Export").value = "Y" Then

                ' STR_NETWORKID holds the last target set above. Any text up to its first
                ' backslash is removed before it is used as the tag, so "CORP\SRV01" gives
                ' "SRV01".
                If InStr(STR_NETWORKID, "\") = 0 Then
                    strTagField = STR_NETWORKID
                Else
                    strTagField = Mid(STR_NETWORKID, InStr(STR_NETWORKID, "\") + 1)
                End If
                ' The schedule's Print value and the printer found at the start are passed along.
                ' strPrinterName is empty when no printer was configured.
                ShowReportViewerEX(.GStr_Tab, strFieldDisplayName, .DBName("."), .GStr_ExportPath, .Gstr_ExportFormat, strTagField, mobjScheduledReportsRs("Print").value, strPrinterName, mstrFieldDisplayName, .GStr_Tab)
            End If


            ' This status is shown even when no mail is sent.
            LblStatus.Text = "Emailing report..."
            If email = "Y" Then

                If InStr(STR_NETWORKID, "\") = 0 Then
                    strTagField = STR_NETWORKID
                Else
                    strTagField = Mid(STR_NETWORKID, InStr(STR_NETWORKID, "\") + 1)
                End If
                Dim bZipFile As Boolean
                If ISZip = "Y" Then
                    bZipFile = True
                Else
                    bZipFile = False
                End If

                ' The same tag, report name, query and header used for the export are passed here.
                SendPowerMail(.GStr_ExportPath, toaddress, fromaddress, mailserver, mailsubject, _
                mailbody, emailformat, bZipFile, strTagField, .GStr_Tab, strFieldDisplayName, .DBName("."), True, mstrFieldDisplayName, False, Nothing)

            End If

            objFennodexProgressControl.Increment()
            Me.Refresh()
            strResourceFile = ""
            mobj_ReportExp = Nothing
            ' The schedule recordset stays open until the end because its row was read only in the
            ' source loop.
            objRsCriterion2.Close()
            objRsCriterion2 = Nothing
        End With


    End Sub

End Class
