Option Strict Off
Option Explicit On
''' <summary>
''' Archive Manager > History: the archive exports recorded in tblArchiveHistory (Archive.src),
''' newest first.
''' </summary>
Friend Class frmHistoryWindow
    Inherits System.Windows.Forms.Form

    Private Const MODULE_NAME As String = "SELLETO-frmHistoryWindow"

    Private Sub frmHistoryWindow_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Try
            GObj_DataHandler.CheckDB("Archive")
            FillDGrid(Grd1, "Select [Archive Name], [ReportName], [ReportCategory], [Source Name], [Exported Date], [ExportPath] from [tblArchiveHistory] order by [Exported Date] desc", GObj_DataHandler.DBName("Archive"), vbTab & "Archive Name" & vbTab & "Report Name" & vbTab & "Report Category" & vbTab & "Source" & vbTab & "Exported Date" & vbTab & "Export Path")
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "frmHistoryWindow_Load")
        End Try
    End Sub
End Class
