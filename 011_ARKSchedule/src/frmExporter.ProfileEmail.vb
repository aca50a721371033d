' Collects inventory data for one scheduled profile target, loads it into the grid Grd1 and
' optionally exports or prints it through ShowReportViewer. The domain routine makes one
' collection for a domain or a single backslash-qualified host, while the server routine loops
' over the hosts stored for the profile and domain in tblProfileComputerList. Both set Resource,
' Domain and Host on the shared gobj_DataHandler before calling the collector, which receives that
' same handler. The order is fixed: verify the printer, clear the grid, set up the handler and
' collector, call Collect, fill the grid, then export.
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports Microsoft.Win32

Imports ARKManager70.clsWMIHandler
Imports ARKManager70.ARKDBHandler

Imports ARKManager70.WMIResource

Partial Friend Class frmExporter
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs one collection for a domain, or for a host when strDomainName holds a backslash.
    ''' iScanOption and strProfileName reach the collector only for the tab or resource cases picked
    ''' below.
    ''' </summary>
    Private Sub CollectStandardDomainReportForProfile_Email(ByRef strReportDBName As String, ByRef strTaskName As String, ByRef strResourceName As String, ByRef strReportTabName As String, ByRef strDomainName As String, ByRef iScanOption As Short, ByRef strProfileName As String, ByRef ProfileType As ProfileTypeEnum, ByRef strExportReport As String, ByRef strExportFormat As String, ByRef strPrintReport As String, ByRef strPrinterName As String)

        ' Any runtime error is logged and skips the export below for this domain.
        On Error GoTo ErrorHandler

        Dim bl_ResultValue As Boolean
        Dim obj_Object As Object
        Dim obj_Printer As Object
        Dim bl_Printer As Boolean
        Dim strDomain As String
        Dim strReportPath As String
        Dim strstart As String = ""
        Dim strmachineName As String = String.Empty

        Dim strMessageBody As String

        ' A named printer must match an installed printer, or nothing is collected. The matched
        ' entry is written back through the ByRef parameter.
        If strPrinterName <> "" Then

            bl_Printer = False

            For Each obj_Printer In System.Drawing.Printing.PrinterSettings.InstalledPrinters
                If obj_Printer = strPrinterName Then
                    strPrinterName = obj_Printer
                    bl_Printer = True
                    Exit For
                End If
            Next

            If bl_Printer = False Then Exit Sub

        End If


        ' Dropping every column lets FillDGrid rebuild the grid from this report's query rather
        ' than keep an earlier report's layout.
        Grd1.ColumnCount = 0

        LblStatus.Text = "Collecting..."

        gobj_DataHandler.GStr_Resource = strResourceName
        strDomain = strDomainName
        ' For "CORP" the domain is CORP and the host is empty. For "CORP\PC01" InStr returns 5, so
        ' Mid from position 6 sets the host to "PC01" and the domain to empty.
        If InStr(strDomain, "\") = 0 Then
            gobj_DataHandler.GStr_Domain = strDomain
            gobj_DataHandler.Gstr_Host = ""
        Else
            gobj_DataHandler.GStr_Domain = ""
            gobj_DataHandler.Gstr_Host = Mid(strDomain, (InStr(strDomain, "\") + 1))
        End If


        ' The collector is chosen by the resource name minus its last character, so "OSInfos"
        ' becomes "OSInfo". An empty name makes the length -1, Left raises an error, and the
        ' handler logs it.
        obj_Object = CreateObjectForARKManager(Strings.Left(strResourceName, Len(strResourceName) - 1))
        obj_Object.gobj_DataHandler = gobj_DataHandler
        ' The late-bound Collect is called with three argument shapes, which must match the
        ' collector's signature. Domain tabs pass the scan option and profile. The listed
        ' machine-info resources first clear the connection manager and credentials and pass an
        ' extra 0. All others pass only the start value and False.
        If gobj_DataHandler.GStr_Resource = "Domains" And (gobj_DataHandler.GStr_Tab = "Domains-Summary" Or gobj_DataHandler.GStr_Tab = "Domains-Shares" Or gobj_DataHandler.GStr_Tab = "Domains-Applications") Then
            bl_ResultValue = obj_Object.Collect(strstart, False, iScanOption, strProfileName)
        Else
            If gobj_DataHandler.GStr_Resource = "NetworkConfigurations" Or gobj_DataHandler.GStr_Resource = "OSInfos" Or gobj_DataHandler.GStr_Resource = "PrinterInfos" Or gobj_DataHandler.GStr_Resource = "HardwareInfos" Or gobj_DataHandler.GStr_Resource = "IEConfigurations" Or gobj_DataHandler.GStr_Resource = "DisplayConfigurations" Or gobj_DataHandler.GStr_Resource = "ComputerStatusInfos" Or gobj_DataHandler.GStr_Resource = "EnvironmentInfos" Then
                obj_Object.ConnectionMGRObject = Nothing
                obj_Object.ConnectAsUserName = Nothing
                obj_Object.ConnectAsUserPassword = Nothing
                bl_ResultValue = obj_Object.Collect(strstart, False, 0, iScanOption, strProfileName)
            Else
                bl_ResultValue = obj_Object.Collect(strstart, False)
            End If
        End If

        LblStatus.Text = "Exporting..."

        ' The grid is filled only when Collect succeeds, but the export step below still runs
        ' either way.
        If bl_ResultValue Then

            Call FillDGrid(Grd1, obj_Object.DefaultQuery, strReportDBName, "", False, True)

        End If
tt:
        ' The report is named after the target: the whole domain, or the host part after the
        ' backslash. For example, "CORP\PC01" with tab "Hardware" gives "PC01-Hardware".
        If strExportReport = "Y" Then
            If InStr(strDomain, "\") = 0 Then
                strReportPath = strDomain
            Else
                strReportPath = Mid(strDomain, (InStr(strDomain, "\") + 1))
            End If
            strMessageBody = strReportPath & "-" & strReportTabName
            Call ShowReportViewer(strMessageBody, obj_Object.DefaultQuery, strReportDBName, gobj_DataHandler.GStr_ExportPath, strExportFormat, strReportPath, strPrintReport, strPrinterName, "")
        End If
        ' Normal flow skips the Status block and goes straight to cleanup.
        GoTo Finish
Status:
        If strExportReport = "Y" Then
            If InStr(strDomain, "\") = 0 Then
                strReportPath = strDomain
            Else
                strReportPath = Mid(strDomain, (InStr(strDomain, "\") + 1))
            End If
            strMessageBody = strReportPath & "-" & strReportTabName
            Call ShowReportViewer(strMessageBody, obj_Object.DefaultQuery, strReportDBName, gobj_DataHandler.GStr_ExportPath, strExportFormat, strReportPath, strPrintReport, strPrinterName, "")
        End If

Finish:
        strstart = Nothing
        obj_Object = Nothing
        Exit Sub

ErrorHandler:
        ' The domain name is logged as context. After an error nothing is exported for this
        ' domain.
        WriteToLogFile(ApplicationPath("SELLETOErrorLog.Log"), Err.Number, Err.Description, "Schedule", "CollectStandardDomainReportForProfile_Email", strDomainName)
        obj_Object = Nothing
    End Sub

    ''' <summary>
    ''' Repeats the collect, fill and export cycle for each host stored for the profile in the
    ''' report database. One collector object is shared by every host.
    ''' </summary>
    Private Sub CollectStandardServerReportForProfile_Email(ByRef strReportDBName As String, ByRef strTaskName As String, ByRef strResourceName As String, ByRef strReportTabName As String, ByRef strDomainName As String, ByRef strProfileName As String, ByRef ProfileType As ProfileTypeEnum, ByRef strExportReport As String, ByRef strExportFormat As String, ByRef strPrintReport As String, ByRef strPrinterName As String, ByVal email As String, ByVal emailformat As String, ByVal toaddress As String, ByVal fromaddress As String, ByVal mailsubject As String, ByVal mailbody As String, ByVal mailserver As String, ByVal ISZip As String)

        ' With errors suppressed, a failing statement is skipped and the loop moves on to later
        ' hosts instead of stopping.
        On Error Resume Next

        Dim bl_ResultValue As Boolean
        Dim obj_Object As Object
        Dim obj_Connection As Object
        Dim obj_RecordSet As Object
        Dim obj_Printer As Object
        Dim bl_Printer As Boolean


        Dim strHostName As String
        Dim strReportPath As String
        Dim strstart As String = ""
        Dim strHotFixID As String = ""
        Dim strmachineName As String = String.Empty
        Dim strMessageBody As String


        If strPrinterName <> "" Then

            bl_Printer = False

            For Each obj_Printer In System.Drawing.Printing.PrinterSettings.InstalledPrinters
                If obj_Printer = strPrinterName Then
                    strPrinterName = obj_Printer
                    bl_Printer = True
                    Exit For
                End If
            Next

            If bl_Printer = False Then Exit Sub

        End If

        Grd1.ColumnCount = 0

        obj_Object = CreateObjectForARKManager(Strings.Left(strResourceName, Len(strResourceName) - 1))
        obj_Object.gobj_DataHandler = gobj_DataHandler

        ' ADO objects are created late-bound, so the enum values passed below must match what ADO
        ' expects.
        obj_Connection = CreateObject("ADODB.Connection")
        obj_RecordSet = CreateObject("ADODB.Recordset")


        If OpenConnection(obj_Connection, strReportDBName) Then
            ' A forward-only, read-only, server-side cursor reads the host rows in a single pass
            ' in table order.
            If OpenRecordSet(obj_RecordSet, "SELECT * FROM [tblProfileComputerList] WHERE [Profile Name] = " & Quotes(strProfileName) & "AND [Domain Name] = " & Quotes(strDomainName), obj_Connection, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly, CursorLocationEnum.adUseServer) Then
                Do While Not obj_RecordSet.EOF
                    LblStatus.Text = "Collecting..."
                    gobj_DataHandler.GStr_Resource = strResourceName
                    strHostName = obj_RecordSet("Host Name").Value
                    ' Only the Users resource keeps the domain name. Other resources target the
                    ' host alone, which also controls the message format below.
                    If Not gobj_DataHandler.GStr_Resource = "Users" Then
                        gobj_DataHandler.GStr_Domain = ""
                        gobj_DataHandler.Gstr_Host = strHostName
                    Else
                        gobj_DataHandler.GStr_Domain = strDomainName
                        gobj_DataHandler.Gstr_Host = strHostName
                    End If

                    ' The Events collector is given an extra empty-string argument, while the
                    ' others take two arguments.
                    If gobj_DataHandler.GStr_Resource = "Events" Then
                        bl_ResultValue = obj_Object.Collect(strstart, False, "")

                    Else
                        bl_ResultValue = obj_Object.Collect(strstart, False)
                    End If

                    LblStatus.Text = "Exporting..."
                    If bl_ResultValue Then
                        Call FillDGrid(Grd1, obj_Object.DefaultQuery, strReportDBName, "", False, True)
                    End If

                    If strExportReport = "Y" Then

                        ' The file path uses the host part after any backslash, but the message
                        ' keeps the full host name.
                        If InStr(strHostName, "\") = 0 Then
                            strReportPath = strHostName
                        Else
                            strReportPath = Mid(strHostName, (InStr(strHostName, "\") + 1))
                        End If
                        strMessageBody = ""
                        ' Because the domain is set only for Users, "PC01" in "CORP" gives
                        ' "PC01(CORP)-Users". Any other resource gives "PC01-Hardware".
                        If Not gobj_DataHandler.GStr_Domain = "" Then
                            strMessageBody = strHostName & "(" & strDomainName & ")" & "-" & strReportTabName
                        Else
                            strMessageBody = strHostName & "-" & strReportTabName

                        End If

                        Call ShowReportViewer(strMessageBody, obj_Object.DefaultQuery, strReportDBName, gobj_DataHandler.GStr_ExportPath, strExportFormat, strReportPath, strPrintReport, strPrinterName, "")
                    End If

                    ' The start value is reset for each host. MoveNext is the only thing that
                    ' moves the loop toward EOF.
                    strstart = Nothing
                    obj_RecordSet.MoveNext()
                Loop
            End If
        End If
' Cleanup falls through both labels after the last host, so the recordset and connection are
' closed once.
tt:
        obj_Object = Nothing

Status:
        Call CloseRecordset(obj_RecordSet, True)
        Call CloseConnection(obj_Connection)

    End Sub
End Class
