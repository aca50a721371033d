#Region " CODE DESCRIPTIONS "
''******************************************************************************************************************
' Description:
' The frmExporter.vb primarily contains generic functions for the event based and scheduled based report generation.
' The higher details of the functions have been mentioned over their definitions.
'Functionalities:
'      1. Generating the report
'      2. Exporting the report to a specific format
'      3. Sending mails with/without the reports (attachments)
'******************************************************************************************************************
#End Region

Partial Friend Class frmExporter
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Collects the hosts or domains for one scheduled report, generates it, optionally exports it
    ''' and optionally mails it. The flags email, ISZip and the schedule's Export field act only
    ''' when they equal "Y" exactly. Under On Error Resume Next a failing statement is skipped and
    ''' the next one runs.
    ''' </summary>
    Private Sub CollectBuiltinReportDataForScanProfile(ByVal email As String, ByVal emailformat As String, ByVal toaddress As String, ByVal fromaddress As String, ByVal mailsubject As String _
                                                      , ByVal mailbody As String, ByVal mailserver As String, ByVal ISZip As String, ByVal ProfileName As String, ByVal profiletype As mGlob.ProfileTypeEnum _
                                                      , ByVal ihost As mGlob.ReportHostInputOptionEnum)

        'mstrFieldDisplayName   - declared in this file
        'mstr_SrcTask           - declared in this file

        On Error Resume Next
        Dim mblnIsCriteriaThere As Boolean
        Dim mintErr As Short
        Dim mblnIsPrnAvail As Boolean
        Dim mObjADORs As Object
        Dim mobjCriteriaRs As Object
        Dim mobjRsRobo, m_ARKRsRobo As Object
        Dim mRptObj As Object
        Dim mstrDomainName As String
        Dim mstrServerName As String
        Dim mstr_DomianName As String
        Dim sqlstr As String
        Dim mDomainarr1() As Object = {}
        Dim mCriteria11() As Object
        Dim mServerArr() As Object = {}
        Dim dbArkCollect As Object
        Dim mdomainname As String

        ''End of Declarations

        ' This Variable is used to specify the name of the printer selected through
        ' the Options form.
        Dim m_strPrinterSelected As Object, r_strPrinterSelected As String
        Dim mblnIsValid As Boolean
        mstrDomainName = ""
        r_strPrinterSelected = ""
        sqlstr = ""

        'The following portion of this function is concerned with ensuring that the name of the printer sent to the exporter module
        'from the options form is retrieved and checked for its availability.  If it is available then r_strPrinterSelected is set
        'to the same value else the function exits.

        If gstr_PrinterName <> "" Then

            ' A configured printer must match an installed printer name exactly. Otherwise the sub
            ' exits before any data is collected. With no printer configured, r_strPrinterSelected
            ' stays "" and the report proceeds.
            mblnIsValid = False
            For Each m_strPrinterSelected In System.Drawing.Printing.PrinterSettings.InstalledPrinters
                If m_strPrinterSelected = gstr_PrinterName Then
                    r_strPrinterSelected = m_strPrinterSelected
                    mblnIsValid = True
                    Exit For
                End If
            Next
            'If the user is installing the application on a machine which has
            'virtual printer software(generally installed as a service for
            'generating and storing images of the printouts and is visible as
            ' an installed printer), and has selected this virtual printer
            ' then the app would not proceed to print the reports by picking
            ' it up from this virtual printer as it would not be listed by
            ' System.Drawing.Printing.

            If mblnIsValid = False Then Exit Sub
        End If

        With gobj_DataHandler
            .GFrm.Grd1.ColumnCount = 0
            .GStr_Resource = "Reports"
            .CheckDb(".")
            dbArkCollect = CreateObject("ADODB.Connection")
            dbArkCollect.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & gobj_DataHandler.DBName("Reports"))
            ' Removes rows left by an earlier run of this task, so the inserts below do not add to
            ' old targets.
            dbArkCollect.Execute("Delete from tblReportConfig where TaskName = " & Quotes(mstr_SrcTask))
            LoadCriteria1()
            LoadCriteria2()
            '******************************************************
            'Insertion To Temporary Table 'ReportCollect Data
            '******************************************************
            mObjADORs = CreateObject("ADODB.RecordSet")
            mObjADORs.CursorLocation = CursorLocationEnum.adUseClient
            ' Both sides are lower-cased, so the task name matches regardless of case.
            ' CursorLocation 3 is adUseClient; cursor type 2 and lock type 3 are adOpenDynamic and
            ' adLockOptimistic.
            mObjADORs.Open("Select * from tblSchedules Where lcase(TaskName)=" & Quotes(LCase(mstr_SrcTask)) & " And  [STab]=" & Quotes(mobjScheduledReportsRs("Report Name").value), mobj_Cn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

            mRptObj = New ARKManager70.Reports()
            mRptObj.gobj_DataHandler = gobj_DataHandler
            ' With no matching schedule row, no hosts are collected. The report is still prepared
            ' below with whatever arrays and criteria exist.
            If Not mObjADORs.EOF Then
                LblStatus.Text = "Collecting report settings..."
                Me.Refresh()
                .GStr_Tab = "Reports-" & mobjScheduledReportsRs("Report Name").value
                iServerCounter = 0
                iDomainCounter = 0

                ' Acquire the information which helps conduct a scan characterized by the name of the scan profile, the type of the scan profile and the name of the report
                Call PrepareBuiltinReportData(gobj_DataHandler.DBName("Reports"), mobjScheduledReportsRs("Report Name").value, ihost, ProfileName, profiletype)
                m_ARKRsRobo = CreateObject("ADODB.Connection")
                mobjRsRobo = CreateObject("ADODB.Recordset")
                ' OpenConnection(Connection as object,SettingsDataBasePath as string)
                If OpenConnection(m_ARKRsRobo, gobj_DataHandler.DBName("Reports")) Then
                    'OpenRecordSet(rs as Recordset,
                    'Sourcetable as string,Connection as Connection,
                    'CursorTypeEnum as mGlob.CursorTypeEnum,
                    'LockTypeEnum as mGlob.LockTypeEnum,
                    'CursorLocationEnum as mGlob.CursorLocationEnum) as boolean
                    If OpenRecordSet(mobjRsRobo, "SELECT * FROM [tblProfileComputerList] WHERE [Profile Name] = " & Quotes(ProfileName), m_ARKRsRobo, mGlob.CursorTypeEnum.adOpenForwardOnly, mGlob.LockTypeEnum.adLockReadOnly, mGlob.CursorLocationEnum.adUseServer) Then
                        mdomainname = String.Empty
                        Dim mDmnLst As New List(Of String)
                        While Not mobjRsRobo.EOF

                            If mblnIsPrnAvail = False Then
                                ' Host based reports get the host added to the server list, domain only
                                ' reports get each domain added once to the domain list
                                If Not IsOnlyDomainReport(mobjScheduledReportsRs("Report Name").value) Then
                                    iServerCounter = iServerCounter + 1
                                    ' The array grows by one per host, so its length always equals
                                    ' iServerCounter. After three hosts, indices 0 to 2 hold
                                    ' "\\host" entries.
                                    ReDim Preserve mServerArr(iServerCounter - 1)
                                    mServerArr(iServerCounter - 1) = "\\" & mobjRsRobo("Host Name").Value

                                    dbArkCollect.Execute("Insert into tblReportConfig (TaskName,ReportID,Detail1) values(" & Quotes(mstr_SrcTask) & "," & Quotes(mobjScheduledReportsRs("Report Name").value) & "," & Quotes(mobjRsRobo("Host Name").Value) & ")")
                                Else
                                    ' List.Contains compares case-sensitively, so "CORP" and
                                    ' "corp" are each added once.
                                    If Not mDmnLst.Contains(mobjRsRobo("Domain Name").Value) Then
                                        mDmnLst.Add(mobjRsRobo("Domain Name").Value)
                                        iDomainCounter = iDomainCounter + 1
                                        ReDim Preserve mDomainarr1(iDomainCounter - 1)
                                        mDomainarr1(iDomainCounter - 1) = mobjRsRobo("Domain Name").Value

                                        dbArkCollect.Execute("Insert into tblReportConfig (TaskName,ReportID,Detail1) values(" & Quotes(mstr_SrcTask) & "," & Quotes(mobjScheduledReportsRs("Report Name").value) & "," & Quotes(mobjRsRobo("Domain Name").Value) & ")")
                                    End If
                                End If

                            Else
                                ' Rows reached on this branch are only logged, never added to the
                                ' report targets.
                                WriteToLogFile(ReportExportFolderPath("SELLETOErrorLog.Log"), 0, "This evaluation version of Admin Report Kit for Windows Enterprise generates reports for a single domain only. This version generates reports only for the " & Quotes(mdomainname) & " domain (based on the domain you had selected during the first run of the application", "Schedule", "CollectBuiltinReportDataForScanProfile", mobjRsRobo("Domain Name").Value)
                            End If
                            mobjRsRobo.MoveNext()
                        End While
                        mobjRsRobo.Close()
                    End If
                    m_ARKRsRobo.Close()
                End If
            End If
            ' PrepareReport and FillDGrid run under the "Reports-" tab key. The key is replaced by
            ' the report's display name only after the grid is filled.
            .GStr_Tab = "Reports-" & mobjScheduledReportsRs("Report Name").value
            '******************************************************
            'REPORT GENERATION FROM HERE
            '******************************************************
            LblStatus.Text = "Collecting report..."
            Me.Refresh()
            mblnIsCriteriaThere = mRptObj.IsCriteriaRequiredToCollect(mobjScheduledReportsRs("Report Name").value)
            If mblnIsCriteriaThere Then
                '*******************************************************************************
                ' Set values of Criteria on run-time
                '*******************************************************************************
                mintErr = 0
                mobjCriteriaRs = CreateObject("ADODB.Recordset")
                mobjCriteriaRs.Open("Select Criteria2 from tblCriteria2 where TaskName =" & Quotes(mstr_SrcTask) & " and ReportID = " & Quotes(mobjScheduledReportsRs("Report Name").value), mobj_Cn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                Dim mstrcriteriacoll As String
                Dim mstrcriteriaprefix As String

                Err.Clear()
                While Not mobjCriteriaRs.EOF
                    If Err.Number <> 0 Then Exit While

                    ' ReDim without Preserve leaves exactly one criteria value per row.
                    ' PrepareReport then runs once for each criteria row.
                    ReDim mCriteria11(0)

                    mstrcriteriaprefix = Strings.Left(mobjCriteriaRs("Criteria2").value, 2)
                    If mstrcriteriaprefix = ".." Then
                        mstrcriteriacoll = mobjCriteriaRs("Criteria2").value
                    Else
                        ' Keeps the two-character prefix and drops everything up to the first
                        ' backslash. For example, "DXsrv01\abc" becomes "DXabc". A value starting
                        ' with ".." is kept whole.
                        mstrcriteriacoll = mstrcriteriaprefix & Mid(mobjCriteriaRs("Criteria2").value, InStr(mobjCriteriaRs("Criteria2").value, "\") + 1)
                    End If
                    mCriteria11(0) = mstrcriteriacoll

                    ' Each "D" or "S" row resets both counters and arrays, so the row's own target
                    ' replaces the host list read from tblProfileComputerList. A row with any
                    ' other prefix reuses whatever arrays the previous row left.
                    If Strings.Left(mstrcriteriaprefix, 1) = "D" Then
                        iDomainCounter = 0
                        iServerCounter = 0
                        ' The name lies between the prefix and the first backslash. For
                        ' "DXcorp\abc" the backslash is at 7, so Mid(value, 3, 4) gives "corp".
                        mstrDomainName = Mid(mobjCriteriaRs("Criteria2").value, 3, InStr(mobjCriteriaRs("Criteria2").value, "\") - 3)
                        mstrDomainName = GetDCName(mstrDomainName)
                        ' When a domain controller name resolves, the report runs against that
                        ' server. Otherwise it runs against the domain name itself.
                        If Len(Trim(mstrDomainName)) <> 0 Then
                            iServerCounter = 1
                            iDomainCounter = 0
                            ReDim mServerArr(0)
                            mServerArr(0) = ("\\" & mstrDomainName)
                            dbArkCollect.Execute("Insert into tblReportConfig (TaskName,ReportID,Detail1) values(" & Quotes(mstr_SrcTask) & "," & Quotes(mobjScheduledReportsRs("Report Name").value) & "," & Quotes(mstrDomainName) & ")")
                        Else
                            iDomainCounter = 1
                            iServerCounter = 0
                            ReDim mDomainarr1(iDomainCounter - 1)
                            mDomainarr1(0) = Mid(mobjCriteriaRs("Criteria2").value, 3, InStr(mobjCriteriaRs("Criteria2").value, "\") - 3)
                            dbArkCollect.Execute("Insert into tblReportConfig (TaskName,ReportID,Detail1) values(" & Quotes(mstr_SrcTask) & "," & Quotes(mobjScheduledReportsRs("Report Name").value) & "," & Quotes(mDomainarr1(0)) & ")")
                        End If
                    ElseIf Strings.Left(mstrcriteriaprefix, 1) = "S" Then
                        iDomainCounter = 0
                        iServerCounter = 1
                        ReDim mServerArr(0)
                        mServerArr(0) = ("\\" & Mid(mobjCriteriaRs("Criteria2").value, 3, InStr(mobjCriteriaRs("Criteria2").value, "\") - 3))
                        ' Stores the server name without its leading "\\". It feeds the insert
                        ' below and the server name passed to export and mail.
                        mstrDomainName = Mid(mServerArr(0), 3)

                        dbArkCollect.Execute("Insert into tblReportConfig (TaskName,ReportID,Detail1) values(" & Quotes(mstr_SrcTask) & "," & Quotes(mobjScheduledReportsRs("Report Name").value) & "," & Quotes(mstrDomainName) & ")")
                    End If

                    PrepareReport(mRptObj, True, mDomainarr1, mServerArr, mCriteria11)
                    mobjCriteriaRs.MoveNext()
                    Err.Clear()
                End While
                mobjCriteriaRs.Close()
                mobjCriteriaRs = Nothing
            Else
                PrepareReport(mRptObj, False, mDomainarr1, mServerArr, Nothing)
            End If
            ' Closed only after the last tblReportConfig insert from the criteria loop.
            dbArkCollect.Close()
            dbArkCollect = Nothing
            ' The progress bar advances twice per report: once after collection and once after
            ' export and mail.
            objFennodexProgressControl.Increment()

            '*******************************************************************************
            ' Export The Generated Report
            ' ---------------------------
            ' The two main objectives of this portion of code are :
            '
            ' 1 - Export the generated report into a single format (determined by the user
            '     from the report options)
            ' 2 - Save the report at a specific  location (the path determined by the user
            '     from the report options)
            '*******************************************************************************
            LblStatus.Text = "Exporting report..."
            Me.Refresh()
            sqlstr = mRptObj.Query
            mstrFieldDisplayName = mRptObj.GetGridHeader
            FillDGrid(.GGrid, sqlstr, .DBName("."), mRptObj.GetGridHeader, False, True)

            ' From here the display name is what the viewer and the mail receive as the report
            ' name.
            .GStr_Tab = mRptObj.GetReportName(mobjScheduledReportsRs("Report Name").value)

            If mobjScheduledReportsRs("Export").value = "Y" Then

                ' Uses the text after the first backslash, so "CORP\dc01" gives "dc01".
                ' mstrDomainName stays "" unless a criteria row set it, so the server name is then
                ' empty.
                If InStr(mstrDomainName, "\") = 0 Then
                    mstrServerName = mstrDomainName
                Else
                    mstrServerName = Mid(mstrDomainName, InStr(mstrDomainName, "\") + 1)
                End If

                ShowReportViewerEX(.GStr_Tab, sqlstr, .DBName("."), .GStr_ExportPath, .Gstr_ExportFormat, mstrServerName, mobjScheduledReportsRs("Print").value, r_strPrinterSelected, mstrFieldDisplayName, .GStr_Tab)
            End If

            ' End of code exporting the report

            'Code Added for Mailing Reports
            LblStatus.Text = "Emailing report..."
            ' The following conditional statement handles the email action. It checks whether
            ' the report is to be mailed and acts accordingly.
            If email = "Y" Then
                If InStr(mstrDomainName, "\") = 0 Then
                    mstrServerName = mstrDomainName
                Else
                    mstrServerName = Mid(mstrDomainName, InStr(mstrDomainName, "\") + 1)
                End If
                Dim isCompressed As Boolean

                If (ISZip = "Y") Then
                    isCompressed = True
                Else
                    isCompressed = False
                End If
                mGlob.SendPowerMail(.GStr_ExportPath, toaddress, fromaddress, mailserver, mailsubject, mailbody, emailformat, isCompressed, mstrServerName, .GStr_Tab, sqlstr, .DBName("."), True, mstrFieldDisplayName, False, Nothing)
            End If

            objFennodexProgressControl.Increment()
            Me.Refresh()
            mstr_DomianName = ""

            mRptObj = Nothing

            mObjADORs.Close()
            mObjADORs = Nothing
        End With
        '*******************************************************************************
    End Sub

End Class
