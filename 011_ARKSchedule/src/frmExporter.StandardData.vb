' Runs one scheduled report task: it reads each matching row of tblSchedules, points the shared
' gobj_DataHandler at that row's domain or host, and creates a collector object for the resource
' type. It then collects data, fills the grid, and optionally exports or prints the report and
' emails it. The collector and the report helpers all read the same handler fields (GStr_Domain,
' Gstr_Host, GStr_Resource, GStr_Tab, GStr_ExportPath, Gstr_FileName) and the form-level
' mstrDomainNameForServerReportFileName. Those fields must be set for each row before Collect
' runs.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Partial Friend Class frmExporter
	Inherits System.Windows.Forms.Form
    Private Sub CollectStandardReportData(ByRef strTaskName As String, ByRef strReportTabName As String, ByRef strExportReport As String, ByRef strExportFormat As String, ByRef strPrintReport As String, ByRef strPrinterName As String, ByRef strResourceName As String, ByRef strHostName As String, ByRef strReportDBName As String, ByVal email As String, ByVal emailformat As String, ByVal toaddress As String, ByVal fromaddress As String, ByVal mailsubject As String, ByVal mailbody As String, ByVal mailserver As String, ByVal ISZip As String)

        ' Any failing statement is skipped and execution continues, so a bad row, a null column or
        ' a failing Collect never stops the loop and produces no error report.
        On Error Resume Next
        Dim strStatus As String = ""
        Dim iScanOption As Short
        Dim blnCollect As Boolean
        Dim gobj_Resource As Object
        Dim objRSet As Object
        Dim strSrcName, strAttachFileName, strHeader, strEmailReportTitle As String
        Dim strDomainNameTitlePart As String = ""
        strAttachFileName = String.Empty
        Dim blnIsAvailablePrinter As Boolean
        Dim Cls As Object
        Dim PrinterEnumerator As Object
        Dim IsZipFormat As Boolean
        '**** Checks that the printer is installed
        If strPrinterName <> "" Then
            blnIsAvailablePrinter = False
            For Each PrinterEnumerator In System.Drawing.Printing.PrinterSettings.InstalledPrinters
                ' The late-bound comparison uses the default Binary compare, so the name must
                ' match exactly, including case.
                If PrinterEnumerator = strPrinterName Then
                    blnIsAvailablePrinter = True
                    Exit For
                End If
            Next PrinterEnumerator
            If blnIsAvailablePrinter = False Then Exit Sub
        End If
        With gobj_DataHandler
            ' Clearing the columns stops the previous run's grid layout from mixing with this
            ' task's results.
            .GFrm.Grd1.ColumnCount = 0
            objRSet = CreateObject("ADODB.RecordSet")
            objRSet.CursorLocation = CursorLocationEnum.adUseClient
            ' The task name is lower-cased on both sides, so it matches case-insensitively, but
            ' the tab name must match exactly. The recordset is client-side, forward-only and
            ' read-only because it is only walked once.
            objRSet.Open("Select * from tblSchedules Where lcase(TaskName)=" & Quotes(VB.LCase(strTaskName)) & " And  [STab]=" & Quotes(strReportTabName), mobj_Cn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
            Do While Not objRSet.EOF
                LblStatus.Text = "Collecting..."
                .GStr_Resource = strResourceName
                strSrcName = objRSet("Src Name").Value
                ' A source name with no backslash is treated as a whole domain; otherwise the text
                ' after the first backslash is the host.
                If InStr(strSrcName, "\") = 0 Then
                    .GStr_Domain = strSrcName
                    .Gstr_Host = ""
                    mstrDomainNameForServerReportFileName = ""
                Else
                    .Gstr_Host = Mid(strSrcName, InStr(strSrcName, "\") + 1)
                    ' Drops the first character and keeps the characters before the first
                    ' backslash, which also become part of the report header.
                    mstrDomainNameForServerReportFileName = strSrcName.Substring(1).Substring(0, strSrcName.IndexOf("\") - 1)
                    ' Only the "Users" resource keeps the domain alongside the host; every other
                    ' resource collects with an empty domain.
                    If strResourceName = "Users" Then
                        .GStr_Domain = mstrDomainNameForServerReportFileName
                    Else
                        .GStr_Domain = ""
                    End If
                End If
                .CheckDb(".")
                If strResourceName = "Users and Groups" Then
                    gobj_Resource = CreateObjectForARKManager("User")
                ElseIf strResourceName = "Shares and Resources" Then
                    gobj_Resource = CreateObjectForARKManager("Resource")
                Else
                    ' Other resource names lose their last character to form the collector type,
                    ' e.g. "Events" becomes "Event".
                    gobj_Resource = CreateObjectForARKManager(VB.Left(strResourceName, Len(strResourceName) - 1))
                End If
                ' The collector shares the same handler, so the domain, host and resource set
                ' above drive what it collects.
                gobj_Resource.gobj_DataHandler = gobj_DataHandler
                If .GStr_Resource = "Events" Then
                    blnCollect = gobj_Resource.Collect(strStatus, False, "")
                ElseIf .GStr_Resource = "Domains" And (.GStr_Tab = "Domains-Summary" Or .GStr_Tab = "Domains-Shares" Or .GStr_Tab = "Domains-Applications") Then
                    iScanOption = 0
                    iScanOption = GetDomainScanOption(.GStr_Domain, .GStr_Tab, mstr_SrcTask)
                    ' When the scan option is "selected", the domain's hosts list is cleared and
                    ' reloaded before collecting, so rows from an earlier run are not reused.
                    If iScanOption = ScanOptionEnum.SCAN_OPTION_SELECTED Then
                        Call Zap("tblDomainSummaryHostsList", .DBName(.GStr_Resource), "lcase([Domain Name]) = " & Quotes(LCase(.GStr_Domain)))
                        LoadHostsListForDomain(.GStr_Domain, .GStr_Resource)
                    End If
                    blnCollect = gobj_Resource.Collect(strStatus, False, iScanOption)
                ElseIf .GStr_Resource = "NetworkConfigurations" Or .GStr_Resource = "OSInfos" Or .GStr_Resource = "PrinterInfos" Or .GStr_Resource = "HardwareInfos" Or .GStr_Resource = "IEConfigurations" Or .GStr_Resource = "DisplayConfigurations" Or .GStr_Resource = "ComputerStatusInfos" Or .GStr_Resource = "EnvironmentInfos" Then
                    iScanOption = 0
                    iScanOption = GetDomainScanOption(.GStr_Domain, .GStr_Tab, mstr_SrcTask)
                    If iScanOption = ScanOptionEnum.SCAN_OPTION_SELECTED Then
                        Call Zap("tblDomainSummaryHostsList", .DBName(.GStr_Resource), "lcase([Domain Name]) = " & Quotes(LCase(.GStr_Domain)))
                        LoadHostsListForDomain(.GStr_Domain, .GStr_Resource)
                    End If
                    ' The connection manager and the alternate credentials are reset before this
                    ' group of resources collects, and Collect receives 0 plus the scan option.
                    gobj_Resource.ConnectionMGRObject = Nothing
                    gobj_Resource.ConnectAsUserName = Nothing
                    gobj_Resource.ConnectAsUserPassword = Nothing
                    blnCollect = gobj_Resource.Collect(strStatus, False, 0, iScanOption)
                Else
                    blnCollect = gobj_Resource.Collect(strStatus, False)
                End If
                ' Progress advances twice per schedule row: once after collection and once after
                ' export and email.
                objFennodexProgressControl.Increment()
                LblStatus.Text = "Exporting..."
                ' The grid is filled only on a successful collect, but export and email below
                ' still run when Collect fails.
                If blnCollect = True Then
                    FillDGrid(.GGrid, gobj_Resource.DefaultQuery, strReportDBName)
                End If
                If strExportReport = "Y" Then

                    If strResourceName <> "Users" Then
                        ' The title is the domain when one is set, otherwise the host; for "Users"
                        ' it is always the host.
                        strEmailReportTitle = IIf(Not Len(.GStr_Domain) = 0, .GStr_Domain, .GStr_Host)
                    Else
                        strEmailReportTitle = .GStr_Host
                    End If
                    strHeader = ""
                    strDomainNameTitlePart = ""
                    ' Example: title "PC01", domain part "CORP", file name "Inventory" gives "PC01
                    ' (CORP)-Inventory"; with no domain part it gives "PC01-Inventory".
                    If Not ISEmpty(mstrDomainNameForServerReportFileName) Then
                        strDomainNameTitlePart = mstrDomainNameForServerReportFileName
                        strHeader = strEmailReportTitle & " (" & mstrDomainNameForServerReportFileName & ")" & "-" & gobj_DataHandler.Gstr_FileName
                    Else
                        strHeader = strEmailReportTitle & "-" & gobj_DataHandler.Gstr_FileName
                        strDomainNameTitlePart = strEmailReportTitle
                    End If
                    Call ShowReportViewerEX(strHeader, gobj_Resource.DefaultQuery, strReportDBName, .GStr_ExportPath, strExportFormat, strEmailReportTitle, strPrintReport, strPrinterName, , gobj_DataHandler.Gstr_FileName)
                End If

                ' The title and header are rebuilt here, so emailing works even when export is
                ' off.
                If email = "Y" Then

                    If strResourceName <> "Users" Then
                        strEmailReportTitle = IIf(Not Len(.GStr_Domain) = 0, .GStr_Domain, .GStr_Host)
                    Else
                        strEmailReportTitle = .GStr_Host
                    End If
                    strHeader = ""
                    strDomainNameTitlePart = ""
                    If Not ISEmpty(mstrDomainNameForServerReportFileName) Then
                        strDomainNameTitlePart = mstrDomainNameForServerReportFileName
                        strHeader = strEmailReportTitle & " (" & mstrDomainNameForServerReportFileName & ")" & "-" & gobj_DataHandler.Gstr_FileName
                    Else
                        strHeader = strEmailReportTitle & "-" & gobj_DataHandler.Gstr_FileName
                        strDomainNameTitlePart = strEmailReportTitle
                    End If
                    LblStatus.Text = "Emailing " & VB.Space(1) & strHeader

                    ' Only the exact value "Y" turns on zipping; any other value sends the report
                    ' unzipped.
                    If ISZip = "Y" Then
                        IsZipFormat = True
                    Else
                        IsZipFormat = False
                    End If
                    SendPowerMail(.GStr_ExportPath, toaddress, fromaddress, mailserver, mailsubject, mailbody, emailformat, IsZipFormat, strEmailReportTitle, strHeader, gobj_Resource.DefaultQuery, strReportDBName, False, "")

                End If

                ' Clearing the status keeps one row's message from carrying into the next row's
                ' Collect.
                strStatus = ""
                objFennodexProgressControl.Increment()
                ' The collector is released each row, and a fresh one is created on the next
                ' iteration.
                gobj_Resource = Nothing

                objRSet.MoveNext()
            Loop
            If strPrintReport = "Y" Then
                Cls = Nothing
            End If
            objRSet.Close()
            objRSet = Nothing
        End With
    End Sub


End Class
