' Runs the scheduled built-in permissions reports, one recordset row at a time, into a single
' export folder named by date and time under the row's export path and task.
' CollectBuiltinPermissionsReport walks mobjScheduledReportsRs and sets the shared
' gobj_DataHandler fields (file name, output folder, format) and gstr_PrinterName for each row. It
' then hands the row's mail settings to CollectBuiltinPermissionsReportData. That method checks
' the printer, loads options, builds the report into Grd1, exports it through the report viewer
' and emails it. Both methods read the current row, so the cursor must not move while a report is
' being produced.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports Microsoft.Office.Interop
Imports ArkFileScan
Imports ArkGroupScan
Imports ArkExcludeReports
Imports ArkSecurityCore
Imports ArkSharedScan
Imports System.Data
Imports ADODB.OleDb
Imports System.Security.Cryptography
Imports System.Math

Imports Microsoft.Reporting.WinForms
Imports Pelvera.ReportViewer.Manager

Partial Friend Class frmExporter
    Inherits System.Windows.Forms.Form

#Region "   Declaration     "

    'Progress bar shown while taking a report (builtin or custom)

#End Region '---------------------------  end of declartion ------------------------------

#Region "******************REPORT COLLECTION OF BUILT IN REPORTS *************************"

    ''' <summary>
    ''' Because of On Error Resume Next, a failure in any step, including an error re-raised by
    ''' CollectBuiltinPermissionsReportData, does not stop the loop. Execution goes on to the
    ''' cleanup and the next row.
    ''' </summary>
    Private Sub CollectBuiltinPermissionsReport()
        On Error Resume Next
        Dim objReports As Object
        Dim gstr_ExportSourcePath As String
        gstr_ExportSourcePath = mobjScheduledReportsRs("Export Path").value & "\" & mstr_SrcTask

        ' MkDir raises an error when the folder already exists. That error is ignored here and
        ' then cleared, so an existing task folder is reused.
        MkDir((gstr_ExportSourcePath))
        Err.Clear()
        ' The folder name is the date in yyyy-mm-dd form, a space, then the time of day with
        ' colons turned into dots, because Windows folder names cannot contain colons. Every row
        ' in this run shares this one folder.
        gobj_DataHandler.GStr_ExportPath = gstr_ExportSourcePath & "\" & _
                                          VB6.Format(Today, "yyyy-mm-dd") & _
                                          " " & _
                                          Replace(TimeOfDay, ":", ".")

        MkDir(gobj_DataHandler.GStr_ExportPath)
        ReportExportPath = gobj_DataHandler.GStr_ExportPath
        Do While mobjScheduledReportsRs.EOF = False 'Looping through Recodset
            ' creating object of Reports Class.
            objReports = New ARKManager70.Reports
            With objReports
                .gobj_DataHandler = gobj_DataHandler
                ' Only the report's name is needed here. The Reports object is released right
                ' after.
                gobj_DataHandler.Gstr_FileName = .GetReportName(mobjScheduledReportsRs("Report Name").value)
            End With

            objReports = Nothing
            gobj_DataHandler.GStr_Path = gobj_DataHandler.GStr_ExportPath & "\"

            gobj_DataHandler.Gstr_ExportFormat = mobjScheduledReportsRs("Export Format").value
            ' Any Print value other than "Y" clears the printer name, which makes the data method
            ' skip the installed-printer check.
            If mobjScheduledReportsRs("Print").value = "Y" Then
                gstr_PrinterName = mobjScheduledReportsRs("Printer").value
            Else
                gstr_PrinterName = ""
            End If
            Me.CollectBuiltinPermissionsReportData(mobjScheduledReportsRs("Email").value,
                                mobjScheduledReportsRs("Email Format").value,
                                mobjScheduledReportsRs("To Address").value,
                                mobjScheduledReportsRs("From Address").value,
                                mobjScheduledReportsRs("Mail Subject").value,
                                mobjScheduledReportsRs("Mail Body").value,
                                mobjScheduledReportsRs("SMTP Server").value,
                                mobjScheduledReportsRs("Is Zip").value)
            ' Deletes the .ark working files left in the export folder by this report, including
            ' the temporary print file passed to the mailer, before the next row is processed.
            Kill((gobj_DataHandler.GStr_Path & "*.ark"))
            mobjScheduledReportsRs.MoveNext()
        Loop

        ' The shared handler is released after the last row, so any later use needs a new instance
        ' assigned first.
        gobj_DataHandler = Nothing 'Releasing object
    End Sub


    Private Sub CollectBuiltinPermissionsReportData(ByVal email As String, _
                                                   ByVal emailformat As String, _
                                                   ByVal toaddress As String, _
                                                   ByVal fromaddress As String, _
                                                   ByVal mailsubject As String, _
                                                   ByVal mailbody As String, _
                                                   ByVal mailserver As String, _
                                                   ByVal ISZip As String _
                                                   )

        On Error GoTo ErrHandler
        Dim IsSharesListSelectionRequired As Boolean
        Dim IsUsersListSelectionRequired As Boolean
        Dim objReports As Object
        Dim CheckExists As Boolean
        Dim prtName As Object
        Dim gstr_Domain As String = ""
        Dim gstr_Printer As String = ""
        Dim DS1 As DataTable, IsZipDone As Boolean
        Dim DS2 As DataTable
        'If Printer specified is not available, then do not proceed
        If gstr_PrinterName <> "" Then
            CheckExists = False
            For Each prtName In Drawing.Printing.PrinterSettings.InstalledPrinters
                If prtName = gstr_PrinterName Then
                    gstr_Printer = prtName
                    CheckExists = True
                    Exit For
                End If
            Next
            If CheckExists = False Then
                Exit Sub
            End If
        End If


        ' Clears the grid's columns so the report built below does not mix with columns from the
        ' previous row.
        gobj_DataHandler.GFrm.Grd1.ColumnCount = 0
        gobj_DataHandler.GStr_Resource = "Reports"
        gobj_DataHandler.CheckDb(".")
        ReportExportPath = gobj_DataHandler.GStr_ExportPath
        '***************************************
        txtStatus.Text = "Collecting report settings..."
        Me.Refresh()
        objReports = New ARKManager70.Reports
        With objReports
            .gobj_DataHandler = gobj_DataHandler
            ' These two flags, looked up from the report name, decide whether the selected
            ' accounts and shares are loaded from the database before the report is prepared.
            IsUsersListSelectionRequired = .IsUsersListSelectionRequired(mobjScheduledReportsRs("Report Name").Value)
            IsSharesListSelectionRequired = .IsSharesListSelectionRequired(mobjScheduledReportsRs("Report Name").Value)
        End With

        Call LoadFolderPermReportLevelOptions()
        If IsUsersListSelectionRequired = True Then
            'Getting the selected members from database
            Call LoadSelectedUserAndGroupAccounts()
        End If
        ' On a successful run the progress bar is advanced six times per report.
        objFennodexProgressControl.Increment()

        If IsSharesListSelectionRequired = True Then
            'Getting the selected shares from database
            Call LoadSelectedSharedFolders()
        End If
        objFennodexProgressControl.Increment()

        '********************************************
        txtStatus.Text = "Collecting report..."
        Me.Refresh()
        Call PrepareFolderPermissionsReport(mobjScheduledReportsRs("Report Name").Value, _
                                            mstr_SrcTask, gobj_DataHandler.DBName("Reports"))
        objFennodexProgressControl.Increment()

        txtStatus.Text = "Exporting report..."
        Me.Refresh()
        objFennodexProgressControl.Increment()

        ' The display name set here is used as the report title for both the export and the email.
        gobj_DataHandler.GStr_Tab = objReports.GetReportName(mobjScheduledReportsRs("Report Name").value)

        If mobjScheduledReportsRs("Export").value = "Y" Then
            ' Uses the domain when one is set, otherwise the host. If both are empty, gstr_Domain
            ' keeps its initial empty string.
            If ISEmpty(gobj_DataHandler.GStr_Domain) = False Then
                gstr_Domain = gobj_DataHandler.GStr_Domain
            ElseIf ISEmpty(gobj_DataHandler.Gstr_Host) = False Then
                gstr_Domain = gobj_DataHandler.Gstr_Host
            End If

            ' A fresh table is filled from the grid for the export. Emailing fills its own
            ' separate table below, so each path works from the grid on its own.
            DS1 = New DataTable
            Call SavePermissionDataInTableForReportViwer(Grd1, DS1)
            Call ShowReportViewerForPermissionReports(gobj_DataHandler.GStr_Tab, DS1, gobj_DataHandler.Gstr_ExportPath, gobj_DataHandler.Gstr_ExportFormat, gstr_Domain, mobjScheduledReportsRs("Print").value, gstr_Printer, "")
        End If

        '******************************CALLING OF EMAILING FUNCTION *********************************
        txtStatus.Text = "Emailing reports..."
        If email = "Y" Then

            If ISEmpty(gobj_DataHandler.GStr_Domain) = False Then
                gstr_Domain = gobj_DataHandler.GStr_Domain
            ElseIf ISEmpty(gobj_DataHandler.Gstr_Host) = False Then
                gstr_Domain = gobj_DataHandler.Gstr_Host
            End If
            DS2 = New DataTable
            Call SavePermissionDataInTableForReportViwer(Grd1, DS2)
            ' Only "Y" turns zipping on. Any other value, including an empty string, sends the
            ' files unzipped.
            If ISZip = "Y" Then
                IsZipDone = True
            Else
                IsZipDone = False
            End If
            Call SendPowerMail((gobj_DataHandler.Gstr_ExportPath), toaddress, fromaddress, mailserver, mailsubject, mailbody, emailformat, IsZipDone, gstr_Domain, gobj_DataHandler.GStr_Tab, "SELECT * FROM [tblPermissions]", gobj_DataHandler.Gstr_ExportPath & "\" & "TempPermissionForPrint.ark", False, "", True, DS2)

        End If
        '*************************************************************************************
        objFennodexProgressControl.Increment()
        objFennodexProgressControl.Increment()
        objReports = Nothing
        Exit Sub
ErrHandler:
        ' The Err values are copied first, because the status update and log call could reset Err
        ' before it is re-raised.
        Dim errNumber As Integer = Err.Number
        Dim errSource As String = Err.Source
        Dim errDescription As String = Err.Description
        txtStatus.Text = "Report failed: " & errDescription
        WriteToLogFile(ReportExportFolderPath("SELLETOErrorLog.Log"), errNumber, errDescription, "Schedule", "CollectBuiltinPermissionsReportData", Nothing)
        objReports = Nothing
        ' Re-raises the original error to the caller after logging it. Under the caller's Resume
        ' Next, that means the cleanup runs and the next row begins.
        Err.Raise(errNumber, errSource, errDescription)
    End Sub
#End Region '------------------------   end of report collection ------------------------

End Class
