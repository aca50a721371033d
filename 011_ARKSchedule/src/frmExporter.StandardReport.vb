' Collects the scheduled task's standard resource-tab reports into a new export folder stamped
' with the date and time. It walks mobjScheduledReportsRs row by row and splits each report name
' into a resource and a tab. Each row's values go into shared fields on gobj_DataHandler and
' gstr_PrinterName. The report's host input option then decides whether the data is recollected
' through CollectStandardReportData or prepared from a scan profile through
' PrepareStandardReportData. The recordset must already be open, and mstr_SrcTask must hold the
' task name.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility

Partial Friend Class frmExporter
	Inherits System.Windows.Forms.Form

    ''
    ' Collects the standard Report  to the
    ' relevant folders.
    ''
	Private Sub CollectStandardReport()
        ' Runtime errors do not stop the loop; the split below relies on Err.Number to tell
        ' whether it worked.
        On Error Resume Next
        Dim iHostInputOption As Short
        Dim profileType As ProfileTypeEnum
        Dim strSelectString As String
        Dim strFileName As String
        Dim strReportPath As String = ""
        Dim strResource, strTab As String
        Dim blnSplitOk As Boolean
        Dim GDb As Object
        GDb = gobj_DataHandler
        ' The task folder is the row's export path joined to the task name, such as C:\Out plus
        ' Task1, giving C:\Out\Task1.
        strSelectString = mobjScheduledReportsRs("Export Path").value & "\" & mstr_SrcTask
        'Make sure the export path exists
        If Len(Dir(strSelectString, vbReadOnly + vbHidden + vbSystem + vbDirectory)) = 0 Then
            ' If the task folder cannot be created, nothing is collected.
            If CreateFolder(strSelectString) = False Then Exit Sub
        End If

        Err.Clear()
        ' The time's colons become dots so it can be used in a folder name; 14:05:09 becomes
        ' 14.05.09. ReportExportPath keeps the same path for code outside this method.
        GDb.GStr_ExportPath = strSelectString & "\" & VB6.Format(Today, "yyyy-mm-dd") & " " & Replace(TimeOfDay, ":", ".")
        ReportExportPath = GDb.GStr_ExportPath  'Global holding the report path

        'Make sure the export path exists
        If Len(Dir(GDb.GStr_ExportPath, vbReadOnly + vbHidden + vbSystem + vbDirectory)) = 0 Then
            If CreateFolder(GDb.GStr_ExportPath) = False Then Exit Sub
        End If

        While Not mobjScheduledReportsRs.EOF
            strFileName = CStr(mobjScheduledReportsRs("Report Name").Value)
            Err.Clear()
            ' The report name is split at its first hyphen, so "Users-Members" gives resource
            ' "Users" and tab "Members". With no hyphen, InStr returns 0 and Mid gets a length of
            ' -1, which raises the error caught below.
            strResource = Mid(strFileName, 1, InStr(strFileName, "-") - 1)
            strTab = Mid(strFileName, InStr(strFileName, "-") + 1)
            blnSplitOk = (Err.Number = 0)

            'Special cases when it comes to resource-tab
            If strResource = "Users and Groups" Then
                gobj_DataHandler.GStr_Resource = "Users"
                strResource = "Users"
                strFileName = "Users-" & strTab
                strFileName = GetDisplayTabNameFromInternalTabName(strFileName)
                GDb.Gstr_FileName = mobjScheduledReportsRs("Report Name").Value
                GDb.GStr_Tab = strFileName
            ElseIf strResource = "Shares and Resources" Then
                gobj_DataHandler.GStr_Resource = "Resources"
                strResource = "Resources"
                strFileName = "Resources-" & strTab
                strFileName = GetDisplayTabNameFromInternalTabName(strFileName)
                GDb.Gstr_FileName = mobjScheduledReportsRs("Report Name").Value
                GDb.GStr_Tab = strFileName
            Else
                gobj_DataHandler.GStr_Resource = strResource
                strFileName = GetDisplayTabNameFromInternalTabName(strFileName)
                GDb.Gstr_FileName = strFileName
                GDb.GStr_Tab = mobjScheduledReportsRs("Report Name").Value
            End If

            ' The trailing backslash lets file names and the *.ark pattern be appended directly.
            GDb.GStr_Path = GDb.GStr_ExportPath & "\"
            GDb.Gstr_ExportFormat = mobjScheduledReportsRs("Export Format").value

            'Can modify, not important anymore.
            If mobjScheduledReportsRs("Print") = "Y" Then
                gstr_PrinterName = mobjScheduledReportsRs("Printer").value
            Else
                gstr_PrinterName = ""
            End If

            'Get the host input option of the report selected
            iHostInputOption = -1
            ' The lookup runs only when the split worked. It also fills strReportPath and
            ' profileType, which the scan-profile branch passes on.
            If blnSplitOk Then iHostInputOption = GetReportHostInputOption(CurrentPath("ARKInfo.src", True), mobjScheduledReportsRs("Report Name").value, mstr_SrcTask, strReportPath, profileType)

            ' A row whose option matches neither branch produces no output.
            If iHostInputOption = ReportHostInputOptionEnum.HostInputOptionFromNetwork Then 'Report is not available and use a UDF to recollect
                Call CollectStandardReportData(mstr_SrcTask, mobjScheduledReportsRs("Report Name").value, mobjScheduledReportsRs("Export").value, mobjScheduledReportsRs("Export Format").value, mobjScheduledReportsRs("Print").value, gstr_PrinterName, strResource, vbNullString, gobj_DataHandler.DBName(strResource), mobjScheduledReportsRs("Email").value, mobjScheduledReportsRs("Email Format").value, mobjScheduledReportsRs("To Address").value, mobjScheduledReportsRs("From Address").value, mobjScheduledReportsRs("Mail Subject").value, mobjScheduledReportsRs("Mail Body").value, mobjScheduledReportsRs("SMTP Server").value, mobjScheduledReportsRs("Is Zip").value)
            ElseIf iHostInputOption = ReportHostInputOptionEnum.HostInputOptionFromScanProfile Then
                Call PrepareStandardReportData(gobj_DataHandler.DBName(strResource), strResource, mobjScheduledReportsRs("Report Name").value, strFileName, iHostInputOption, strReportPath, profileType, vbNullString, mobjScheduledReportsRs("Export").value, mobjScheduledReportsRs("Export Format").value, mobjScheduledReportsRs("Print").value, gstr_PrinterName, mobjScheduledReportsRs("Email").value, mobjScheduledReportsRs("Email Format").value, mobjScheduledReportsRs("To Address").value, mobjScheduledReportsRs("From Address").value, mobjScheduledReportsRs("Mail Subject").value, mobjScheduledReportsRs("Mail Body").value, mobjScheduledReportsRs("SMTP Server").value, mobjScheduledReportsRs("Is Zip").value)
            End If

            ' Without this step the loop would never reach EOF.
            mobjScheduledReportsRs.MoveNext()
        End While
        ' After all rows are done, the .ark files left in the stamped folder are deleted.
        Kill(GDb.GStr_Path & "*.ark")
        GDb = Nothing
    End Sub
End Class
