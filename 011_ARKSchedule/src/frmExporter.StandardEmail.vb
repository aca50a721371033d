' Runs scheduled collection for one task and report tab, one schedule row at a time. Each row's
' source name is split into domain and host on gobj_DataHandler, a collector object is created for
' the resource type and run, and its default query fills the grid. When exporting is requested, a
' report title is built from host and domain and handed to the report viewer for export or
' printing. The collector reads the same data handler, so domain, host and resource must be set on
' it before CheckDb and Collect run.
Option Strict Off
Option Explicit On

Imports Microsoft.Win32

Partial Friend Class frmExporter
    Inherits System.Windows.Forms.Form

    'Manipulating the schedule 
    Private Sub CollectStandardReportData_Email(ByRef strTaskName As String, ByRef strReportTabName As String, ByRef strExportReport As String, ByRef strExportFormat As String, ByRef strPrintReport As String, ByRef strPrinterName As String, ByRef strResourceName As String, ByRef strHostName As String, ByRef strReportDBName As String)
        'Purpose : Invokes the Collector of the Domain for Collection and then exports the report.

        On Error Resume Next

        Dim objActiveReport As Object
        Dim strImageFileName As String
        Dim mstrExportFileName As String
        Dim lblnCollectSuccess As Boolean

        Dim mParamObject As Object
        Dim strHostNameOnly As String
        Dim strDomainNameOnly As String
        Dim lstrParamString As String
        Dim lshtDomainScanOption As Short
        Dim lrsDomainInfo As Object
        Dim lstrSrcName As String
        Dim strReportTitle As String
        Dim lblnFound As Boolean
        Dim lvarPrinterName As Object

        lstrParamString = ""
        strImageFileName = String.Empty
        mstrExportFileName = String.Empty

        ' A non-empty printer name must exactly match an installed printer, or the procedure exits
        ' before any collection; an empty name skips the check.
        If Not strPrinterName = "" Then
            lblnFound = False
            For Each lvarPrinterName In Printing.PrinterSettings.InstalledPrinters
                If lvarPrinterName = strPrinterName Then
                    lblnFound = True
                    Exit For
                End If
            Next
            If Not lblnFound Then Exit Sub
        End If

        With gobj_DataHandler
            .GFrm.Grd1.ColumnCount = 0

            lrsDomainInfo = CreateObject("ADODB.RecordSet")
            lrsDomainInfo.CursorLocation = CursorLocationEnum.adUseClient
            ' Task name is compared case-insensitively through lcase, while the tab name must
            ' match exactly; the forward-only, read-only cursor walks each matching row once.
            lrsDomainInfo.Open("Select * from tblSchedules Where lcase(TaskName)=" & Quotes(LCase(strTaskName)) & " And  [STab]=" & Quotes(strReportTabName), mobj_Cn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
            Do Until lrsDomainInfo.EOF
                LblStatus.Text = "Collecting..."


                .GStr_Resource = strResourceName

                lstrSrcName = lrsDomainInfo("Src Name").Value
                ' A source name with no backslash is a domain only; with one, the text after the
                ' first backslash becomes the host.
                If InStr(lstrSrcName, "\") = 0 Then
                    .GStr_Domain = lstrSrcName
                    .Gstr_Host = ""
                    mstrDomainNameForServerReportFileName = ""
                Else
                    .Gstr_Host = Mid(lstrSrcName, InStr(lstrSrcName, "\") + 1)
                    ' The domain used for server report names is taken from the second character
                    ' up to the first backslash.
                    mstrDomainNameForServerReportFileName = lstrSrcName.Substring(1).Substring(0, lstrSrcName.IndexOf("\") - 1)

                    'Server Name-Domain Name Generates a diff report name
                    If strResourceName = "Users" Then .GStr_Domain = mstrDomainNameForServerReportFileName Else .GStr_Domain = ""
                End If
                ' CheckDb runs only after domain and host are set for this row.
                .CheckDb(".")

                ' Two combined resource names map to fixed collector names; any other name loses
                ' its last character, so "Events" requests "Event".
                Select Case strResourceName
                    Case "Users and Groups"
                        mParamObject = CreateObjectForARKManager("User")
                    Case "Shares and Resources"
                        mParamObject = CreateObjectForARKManager("Resource")
                    Case Else
                        mParamObject = CreateObjectForARKManager(Strings.Left(strResourceName, Len(strResourceName) - 1))
                End Select

                ' The collector shares this data handler, so it sees the domain, host and resource
                ' set above.
                mParamObject.gobj_DataHandler = gobj_DataHandler

                ' Collect gets a different argument list per resource: Events pass an empty third
                ' value, domain summary tabs pass the scan option third, and the host inventory
                ' resources pass 0 and then the scan option.
                If .GStr_Resource = "Events" Then
                    lblnCollectSuccess = mParamObject.Collect(lstrParamString, False, "")
                ElseIf (.GStr_Resource = "Domains" And (.GStr_Tab = "Domains-Summary" Or .GStr_Tab = "Domains-Shares" Or .GStr_Tab = "Domains-Applications")) Then
                    lshtDomainScanOption = 0
                    lshtDomainScanOption = GetDomainScanOption(.GStr_Domain, .GStr_Tab, mstr_SrcTask)
                    ' When only selected hosts are scanned, this domain's rows in
                    ' tblDomainSummaryHostsList are deleted and reloaded before collecting, so the
                    ' list reflects the current selection.
                    If lshtDomainScanOption = ScanOptionEnum.SCAN_OPTION_SELECTED Then
                        Zap("tblDomainSummaryHostsList", .DBName(.GStr_Resource), "lcase([Domain Name]) = " & Quotes(LCase(.GStr_Domain)))
                        LoadHostsListForDomain(.GStr_Domain, .GStr_Resource)
                    End If
                    lblnCollectSuccess = mParamObject.Collect(lstrParamString, False, lshtDomainScanOption)
                ElseIf .GStr_Resource = "NetworkConfigurations" Or _
                        .GStr_Resource = "OSInfos" Or _
                        .GStr_Resource = "PrinterInfos" Or _
                        .GStr_Resource = "HardwareInfos" Or _
                        .GStr_Resource = "IEConfigurations" Or _
                        .GStr_Resource = "DisplayConfigurations" Or _
                        .GStr_Resource = "ComputerStatusInfos" Or _
                        .GStr_Resource = "EnvironmentInfos" Then
                    lshtDomainScanOption = 0
                    lshtDomainScanOption = GetDomainScanOption(.GStr_Domain, .GStr_Tab, mstr_SrcTask)
                    If lshtDomainScanOption = ScanOptionEnum.SCAN_OPTION_SELECTED Then
                        Zap("tblDomainSummaryHostsList", .DBName(.GStr_Resource), "lcase([Domain Name]) = " & Quotes(LCase(.GStr_Domain)))
                        LoadHostsListForDomain(.GStr_Domain, .GStr_Resource)
                    End If
                    ' Connection manager and alternate credentials are cleared before these
                    ' inventory collections.
                    mParamObject.ConnectionMGRObject = Nothing
                    mParamObject.ConnectAsUserName = Nothing
                    mParamObject.ConnectAsUserPassword = Nothing
                    lblnCollectSuccess = mParamObject.Collect(lstrParamString, False, 0, lshtDomainScanOption)
                Else
                    lblnCollectSuccess = mParamObject.Collect(lstrParamString, False)
                End If

                objFennodexProgressControl.Increment()
                LblStatus.Text = "Exporting..."
                ' The grid is filled only when Collect returned True, but the export step below
                ' still runs either way.
                If lblnCollectSuccess Then
                    FillDGrid(.GGrid, mParamObject.DefaultQuery, strReportDBName, "", False, True)
                End If

                If strExportReport = "Y" Then
                    If Not strResourceName = "Users" Then
                        ' For resources other than Users, the domain is used when set and the host
                        ' otherwise; Users always uses the host.
                        strHostNameOnly = IIf(Not Len(.GStr_Domain) = 0, .GStr_Domain, .Gstr_Host)
                    Else
                        strHostNameOnly = .Gstr_Host
                    End If

                    strReportTitle = ""
                    strDomainNameOnly = ""
                    ' For host "SRV1", domain "ACME" and file name "Report", the title becomes
                    ' "SRV1 (ACME)-Report"; with no domain it would be "SRV1-Report".
                    If Not ISEmpty(mstrDomainNameForServerReportFileName) Then
                        strDomainNameOnly = mstrDomainNameForServerReportFileName
                        strReportTitle = strHostNameOnly & " (" & mstrDomainNameForServerReportFileName & ")-" & gobj_DataHandler.Gstr_FileName
                    Else
                        strReportTitle = strHostNameOnly & "-" & gobj_DataHandler.Gstr_FileName
                        strDomainNameOnly = strHostNameOnly
                    End If

                    ShowReportViewerEX(strReportTitle, mParamObject.DefaultQuery, strReportDBName, .GStr_ExportPath, strExportFormat, strHostNameOnly, strPrintReport, strPrinterName, "", gobj_DataHandler.Gstr_FileName)
                End If
                ' Per-row state is reset and the collector released before advancing, so the next
                ' row starts clean.
                lstrParamString = ""
                objFennodexProgressControl.Increment()
                mParamObject = Nothing
                lrsDomainInfo.MoveNext()
            Loop

            If strPrintReport = "Y" Then
                objActiveReport = Nothing
            End If

            ' The recordset is closed only after all rows are processed.
            lrsDomainInfo.Close()
            lrsDomainInfo = Nothing
        End With
    End Sub

End Class
