' Runs the scheduled built-in reports from the recordset's current row to its end and writes their
' output into a new time-stamped folder under each row's export path and task name. For each row
' it gets the report's file name from a report object and sets the export format and optional
' printer on the shared data handler and the global printer name. It then asks the report host for
' the input option, which picks either the network collector or the scan-profile collector.
' Leftover .ark files are deleted before the next row.
Imports Microsoft.VisualBasic.Compatibility

Partial Friend Class frmExporter
    Inherits System.Windows.Forms.Form

#Region "Variable(s)"
#End Region
    Private Sub CollectBuiltinReport()
        ' With this in place, any failure, such as a missing field or a failed MkDir or Kill, is
        ' skipped and execution goes on with the next statement.
        On Error Resume Next
        Dim objReport As Object
        Dim lint_RetVal As Short
        Dim lstr_ExportPath As String, str_Description As String
        Dim menm_InputOption As mGlob.ProfileTypeEnum
        str_Description = ""
        With gobj_DataHandler
            lstr_ExportPath = mobjScheduledReportsRs("Export Path").value & "\" & mstr_SrcTask
            ' MkDir raises an error when the folder already exists, and Err.Clear discards it.
            MkDir(lstr_ExportPath)
            Err.Clear()
            ' A time of 14:05:30 becomes "14.05.30", because colons are not allowed in Windows
            ' folder names.
            .GStr_ExportPath = lstr_ExportPath _
                             & "\" & VB6.Format(Today, "yyyy-mm-dd") _
                             & " " & Replace(TimeOfDay, ":", ".")
            MkDir(.GStr_ExportPath)
            ReportExportPath = .GStr_ExportPath
            Do While Not mobjScheduledReportsRs.EOF
                objReport = New ARKManager70.Reports
                objReport.gobj_DataHandler = gobj_DataHandler
                .Gstr_FileName = objReport.GetReportName(mobjScheduledReportsRs("Report Name").value)
                ' A new report object is made for each row and released as soon as the name is
                ' resolved.
                objReport = Nothing

                .GStr_Path = .GStr_ExportPath & "\"
                .Gstr_ExportFormat = mobjScheduledReportsRs("Export Format").value

                ' The printer name is cleared when Print is not "Y", so the previous row's printer
                ' does not carry over.
                If mobjScheduledReportsRs("Print").value = "Y" Then gstr_PrinterName = mobjScheduledReportsRs("Printer").value Else gstr_PrinterName = ""

                lint_RetVal = mGlob.GetReportHostInputOption(CurrentPath("ARKInfo.src", True),
                                                             mobjScheduledReportsRs("Report Name").value, mstr_SrcTask,
                                                             str_Description, menm_InputOption)
                ' Any other return value collects nothing, but the cleanup and the move to the
                ' next row still run.
                Select Case lint_RetVal
                    Case ReportHostInputOptionEnum.HostInputOptionFromNetwork
                        CollectBuiltinReportData(mobjScheduledReportsRs("Email").value, _
                                                 mobjScheduledReportsRs("Email Format").value, _
                                                 mobjScheduledReportsRs("To Address").value, _
                                                 mobjScheduledReportsRs("From Address").value, _
                                                 mobjScheduledReportsRs("Mail Subject").value, _
                                                 mobjScheduledReportsRs("Mail Body").value, _
                                                 mobjScheduledReportsRs("SMTP Server").value, _
                                                 mobjScheduledReportsRs("Is Zip").value)
                    Case ReportHostInputOptionEnum.HostInputOptionFromScanProfile
                        CollectBuiltinReportDataForScanProfile(mobjScheduledReportsRs("Email").value, _
                                                               mobjScheduledReportsRs("Email Format").value, _
                                                               mobjScheduledReportsRs("To Address").value, _
                                                               mobjScheduledReportsRs("From Address").value, _
                                                               mobjScheduledReportsRs("Mail Subject").value, _
                                                               mobjScheduledReportsRs("Mail Body").value, _
                                                               mobjScheduledReportsRs("SMTP Server").value, _
                                                               mobjScheduledReportsRs("Is Zip").value,
                                                               str_Description,
                                                               menm_InputOption,
                                                               mGlob.ReportHostInputOptionEnum.HostInputOptionFromScanProfile)
                End Select
                ' When no .ark files exist, Kill raises an error, which is ignored.
                Kill(.GStr_Path & "*.ark")
                ' Without this step EOF is never reached and the loop never ends.
                Call mobjScheduledReportsRs.MoveNext()
            Loop
        End With
    End Sub
End Class
