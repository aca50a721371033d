' Runs a scheduled standard report for each domain or host listed in a scan profile, collecting
' the data and then exporting, printing or mailing it. PrepareStandardReportData loads the
' profile's host list and makes sure each host has a computer list saved for the profile. It then
' hands each host to CollectStandardDomainReportForProfile or
' CollectStandardServerReportForProfile, depending on IsDomainResourceName. The collector sets the
' resource, domain and host on the shared gobj_DataHandler before it builds a manager object,
' because Collect reads those settings through that handler. Results go into Grd1 and then through
' ShowReportViewer and SendPowerMail.
Imports System.Web.Mail
Imports ARKSchedule.mGlob
Imports ARKSchedule.clsMakeConnection
Imports System.Net.Mail
Imports Microsoft.Win32
Imports Microsoft.VisualBasic.Compatibility
Imports Pelvera.ActiveDirectory
Imports Pelvera.Windows



Partial Friend Class frmExporter
    Inherits System.Windows.Forms.Form

#Region "Methods for Data Massaging"


    'Used in Standard search report  power Export function
    Private Sub PrepareStandardReportData(ByRef strDatabaseName As String, ByRef strResourceName As String, ByRef strReportTabName As String, ByRef strReportDisplayName As String, ByRef iHostInputOption As Short, ByRef strProfileName As String, ByRef ProfileType As ProfileTypeEnum, ByRef strHostName As String, ByRef strExportReport As String, ByRef strExportFormat As String, ByRef strPrintReport As String, ByRef strPrinterName As String, ByVal email As String, ByVal emailformat As String, ByVal toaddress As String, ByVal fromaddress As String, ByVal mailsubject As String, ByVal mailbody As String, ByVal mailserver As String, ByVal ISZip As String)
        ' A runtime error in this routine's own steps jumps to ErrorHandler, which logs it and
        ' resumes at Error_Renamed, so hosts not yet reached in the loop are skipped but the
        ' closing progress increment still runs.
        On Error GoTo ErrorHandler

        Dim RetCode As Boolean
        Dim IsDemoVersion As Boolean

        Dim iCounter As Integer
        Dim bAllWorked As Boolean

        Dim sSQLCommand As String

        Dim objHostNames As Object = Nothing
        Dim objHostComments As Object = Nothing
        Dim varSplitResult As Object = Nothing
        Dim varForReport As Object = Nothing
        Dim strFirstDomain As String = String.Empty
        ' CheckDb runs once before any host is processed; the progress bar is incremented here and
        ' again at Error_Renamed, so each call advances it twice.
        gobj_DataHandler.CheckDb(strResourceName)
        objFennodexProgressControl.Increment()
        ' Host names and comments come back through ByRef arguments; when the lookup returns False
        ' or leaves the names as Nothing, the loop is skipped and only the cleanup runs.
        If GetDomainListForScanProfile(strProfileName, objHostNames, objHostComments, strReportDisplayName) = True Then
            If Not IsNothing(objHostNames) Then

                ' Evaluated once per call because it depends only on the resource name; True
                ' selects the domain collector with scan option 2, and False selects the server
                ' collector.
                IsDemoVersion = IsDomainResourceName(strResourceName)

                For iCounter = 0 To UBound(objHostNames)
                    ' Reset for each host: RetCode starts True, so a host whose computer list is
                    ' already stored goes straight to collection.
                    bAllWorked = False
                    RetCode = True

                    ' Looks for an existing row pairing this profile with this host; a list is
                    ' saved only when none exists, and a save that returns False sends the host to
                    ' the no-computers log entry instead of to collection.
                    sSQLCommand = "SELECT [Profile Name] FROM tblProfileComputerList " & _
                                        "WHERE [Profile Name] = " & Quotes(strProfileName) & " AND " & _
                                        "[Domain Name] = " & Quotes(objHostNames(CInt(iCounter)))
                    If Not HasData(sSQLCommand, strDatabaseName) Then
                        RetCode = SaveComputerListForScanProfile(strDatabaseName, strProfileName, ProfileType, objHostNames(CInt(iCounter)))
                    End If

                    If RetCode = True Then
                        If bAllWorked = False Then
                            If IsDemoVersion = True Then

                                CollectStandardDomainReportForProfile(strDatabaseName, mstr_SrcTask, strResourceName, strReportTabName, _
                                                                     objHostNames(CInt(iCounter)), 2, strProfileName, ProfileType, strExportReport, strExportFormat, strPrintReport, strPrinterName, email, emailformat, toaddress, fromaddress, mailsubject, mailbody, mailserver, ISZip)
                            Else


                                CollectStandardServerReportForProfile(strDatabaseName, mstr_SrcTask, strResourceName, strReportTabName, _
                                                                     objHostNames(CInt(iCounter)), strProfileName, ProfileType, strExportReport, strExportFormat, strPrintReport, strPrinterName, email, emailformat, toaddress, fromaddress, mailsubject, mailbody, mailserver, ISZip)
                            End If

                        Else
                            WriteToLogFile(ReportExportFolderPath("SELLETOErrorLog.Log"), 0, "This evaluation version of Admin Report Kit for Windows Enterprise generates reports for a single domain only. This version generates reports only for the " & Quotes(strFirstDomain) & " domain (based on the domain you had selected during the first run of the application", "Schedule", "Standard Report Power export", CStr(objHostNames(CInt(iCounter))))
                        End If
                    Else
                        ' Written to the log in the report export folder with the report display
                        ' name, after which the loop moves on to the next host.
                        WriteToLogFile(ReportExportFolderPath("SELLETOErrorLog.Log"), 0, "No computers were found in the " & Quotes(objHostNames(CInt(iCounter))) & " domain for " & Quotes(strProfileName) & " profile.", "Schedule", "PrepareStandardReportData", strReportDisplayName)
                    End If
                Next iCounter
            End If
        End If


Error_Renamed:
        ' Releases the host array and report variant; this point is reached both after a normal
        ' run and after ErrorHandler resumes here.
        If Not IsNothing(objHostNames) Then
            objHostNames = Nothing
        End If

        If Not IsNothing(varForReport) Then
            varForReport = Nothing
        End If

        objFennodexProgressControl.Increment()
        Exit Sub

ErrorHandler:
        ' Errors are logged under the application path, not in the report export folder used by
        ' the loop's messages.
        WriteToLogFile(ApplicationPath("SELLETOErrorLog.Log"), Err.Number, Err.Description, "Schedule", "PrepareStandardReportData", Nothing)
        Resume Error_Renamed
    End Sub

    Private Sub CollectStandardDomainReportForProfile(ByRef strReportDBName As String, ByRef strTaskName As String, ByRef strResourceName As String, _
                                                      ByRef strReportTabName As String, ByRef strDomainName As String, _
                                                      ByRef iScanOption As Short, ByRef strProfileName As String, ByRef ProfileType As ProfileTypeEnum, _
                                                      ByRef strExportReport As String, ByRef strExportFormat As String, _
                                                      ByRef strPrintReport As String, ByRef strPrinterName As String, ByVal email As String, ByVal emailformat As String, ByVal toaddress As String, ByVal fromaddress As String, ByVal mailsubject As String, ByVal mailbody As String, ByVal mailserver As String, ByVal ISZip As String)
        ' Any runtime error is logged and skips the export and mail steps below for this domain.
        On Error GoTo ErrorHandler
        Dim objARKManager As Object
        Dim blnCollected As Boolean
        Dim strComputerName As String = ""
        Dim strReportName As String = String.Empty
        Dim strDomainForReportName As String
        Dim objPrinter As Object
        Dim blnZip As Boolean
        Dim IsPresent As Boolean
        ' A named printer must match an installed printer; if none matches, the routine returns
        ' before collecting, so nothing is exported, printed or mailed for this domain.
        If strPrinterName <> "" Then
            IsPresent = False
            For Each objPrinter In System.Drawing.Printing.PrinterSettings.InstalledPrinters
                If objPrinter = strPrinterName Then
                    ' Writes the matched installed name back to the caller's variable through
                    ' ByRef.
                    strPrinterName = objPrinter
                    IsPresent = True
                    Exit For
                End If
            Next
            If IsPresent = False Then
                Return
            End If

        End If
        ' Clears Grd1's columns from any earlier host so that FillDGrid starts from an empty
        ' layout.
        Grd1.ColumnCount = 0
        LblStatus.Text = "Collecting..."
        gobj_DataHandler.GStr_Resource = strResourceName
        strDomainForReportName = strDomainName




        ' A value without a backslash is treated as a domain name and clears the host; otherwise
        ' the text after the first backslash becomes the host and the domain is cleared, e.g.
        ' ABC\XYZ sets the host to XYZ.
        If InStr(strDomainForReportName, "\") = 0 Then
            gobj_DataHandler.GStr_Domain = strDomainForReportName
            gobj_DataHandler.Gstr_Host = ""
        Else
            gobj_DataHandler.GStr_Domain = ""
            gobj_DataHandler.Gstr_Host = Mid(strDomainForReportName, InStr(strDomainForReportName, "\") + 1)
        End If

        ' The manager is created from the resource name minus its last character, e.g. Domains
        ' gives Domain; an empty resource name makes Left fail on a negative length, which goes to
        ' ErrorHandler.
        objARKManager = CreateObjectForARKManager(Strings.Left(strResourceName, Len(strResourceName) - 1))
        objARKManager.gobj_DataHandler = gobj_DataHandler

        ' Collect is late-bound, so the argument count chosen here selects the overload at run
        ' time. The three Domains tabs pass the scan option and profile. The listed
        ' computer-information resources also clear the connection object and credentials and pass
        ' 0 first. Every other resource passes only the computer name and False.
        If gobj_DataHandler.GStr_Resource = "Domains" And (gobj_DataHandler.GStr_Tab = "Domains-Summary" Or gobj_DataHandler.GStr_Tab = "Domains-Shares" Or gobj_DataHandler.GStr_Tab = "Domains-Applications") Then
            blnCollected = objARKManager.Collect(strComputerName, False, iScanOption, strProfileName)
        Else
            If gobj_DataHandler.GStr_Resource = "NetworkConfigurations" Or gobj_DataHandler.GStr_Resource = "OSInfos" Or gobj_DataHandler.GStr_Resource = "PrinterInfos" Or gobj_DataHandler.GStr_Resource = "HardwareInfos" Or gobj_DataHandler.GStr_Resource = "IEConfigurations" Or gobj_DataHandler.GStr_Resource = "DisplayConfigurations" Or gobj_DataHandler.GStr_Resource = "ComputerStatusInfos" Or gobj_DataHandler.GStr_Resource = "EnvironmentInfos" Then
                objARKManager.ConnectionMGRObject = Nothing
                objARKManager.ConnectAsUserName = Nothing
                objARKManager.ConnectAsUserPassword = Nothing
                blnCollected = objARKManager.Collect(strComputerName, False, 0, iScanOption, strProfileName)
            Else
                blnCollected = objARKManager.Collect(strComputerName, False)
            End If
        End If

        LblStatus.Text = "Exporting..."
        ' The grid is filled only when Collect returns True, using the manager's DefaultQuery
        ' against the report database.
        If blnCollected Then
            FillDGrid(Grd1, objARKManager.DefaultQuery, strReportDBName, "", False, True)
        End If
        If strExportReport = "Y" Then
            Dim strTempDom As String

            ' Report names use only the part after the backslash, e.g. ABC\XYZ with tab Summary
            ' gives XYZ-Summary.
            If InStr(strDomainForReportName, "\") = 0 Then
                strTempDom = strDomainForReportName
            Else
                strTempDom = Mid(strDomainForReportName, InStr(strDomainForReportName, "\") + 1)
            End If

            strReportName = strTempDom & "-" & strReportTabName
            ' Passes the shared export path, the chosen format and the print settings, including
            ' the printer name checked at the start.
            ShowReportViewer(strReportName, objARKManager.DefaultQuery, strReportDBName, gobj_DataHandler.GStr_ExportPath, strExportFormat, strTempDom, strPrintReport, strPrinterName, "")
        End If
        If email = "Y" Then
            Dim strTempDom As String

            If InStr(strDomainForReportName, "\") = 0 Then
                strTempDom = strDomainForReportName
            Else
                strTempDom = Mid(strDomainForReportName, InStr(strDomainForReportName, "\") + 1)
            End If

            strReportName = strTempDom & "-" & strReportTabName
            ' Any value other than "Y" leaves zipping off.
            If ISZip = "Y" Then
                blnZip = True
            Else
                blnZip = False
            End If




            ' Uses the same export path, report name and DefaultQuery as the export step, with the
            ' mail settings taken straight from the caller.
            SendPowerMail(gobj_DataHandler.GStr_ExportPath, toaddress, fromaddress, mailserver, mailsubject, mailbody, emailformat, blnZip, strTempDom, strReportName, objARKManager.DefaultQuery, strReportDBName, False, "", False, Nothing)
        End If
        strComputerName = Nothing
        objARKManager = Nothing
        Exit Sub

ErrorHandler:
        ' Logs with the domain name so the failing domain can be identified; the routine then ends
        ' without resuming, and PrepareStandardReportData goes on with its next host.
        WriteToLogFile(ApplicationPath("SELLETOErrorLog.Log"), Err.Number, Err.Description, "Schedule", "CollectStandardDomainReportForProfile", strDomainName)
        objARKManager = Nothing
    End Sub


#End Region

End Class
