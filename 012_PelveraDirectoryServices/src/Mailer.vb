''' <summary>
''' Mails a report: ShowEmailDialog lets the user send it through E_MailWindow, and
''' SendMailInScheduleMode sends it unattended. Either way the report is exported through the
''' report viewer into a timestamped subfolder of the export path, optionally zipped, attached,
''' and the subfolder is deleted afterwards.
''' </summary>
Public Class Mailer

    Private Const MODULE_NAME As String = "Pelvera.DirectoryServices.Mailer"

    Private mstrProductLongName As String
    Private mstrProductShortName As String
    Private mstrProductShortVersion As String
    Private mstrReportName As String
    Private mstrExportPath As String
    Private mstrErrorLogFileName As String
    Private mIsEval As Boolean
    Private mEvalCount As Integer
    Private mstrSMTPServerName As String
    Private mstrFromAddress As String
    Private mReportHeaders As New Dictionary(Of String, String)

    Public Sub New(ByVal productLongName As String, ByVal productShortName As String, ByVal productShortVersion As String, ByVal reportName As String, ByVal exportPath As String, ByVal errorLogFileName As String, ByVal isEval As Boolean, ByVal evalRecordCount As Integer, ByVal smtpServerName As String, ByVal fromAddress As String)
        mstrProductLongName = productLongName
        mstrProductShortName = productShortName
        mstrProductShortVersion = productShortVersion
        mstrReportName = reportName
        mstrExportPath = exportPath
        mstrErrorLogFileName = errorLogFileName
        mIsEval = isEval
        mEvalCount = evalRecordCount
        mstrSMTPServerName = smtpServerName
        mstrFromAddress = fromAddress

        gProductLongName = productLongName
        gProductShortName = productShortName
        gErrorLogFileName = errorLogFileName
    End Sub

    ''' <summary>
    ''' The SMTP server of the last successful send from the dialog.
    ''' </summary>
    Public ReadOnly Property SMTPServerName() As String
        Get
            Return mstrSMTPServerName
        End Get
    End Property

    Public ReadOnly Property FromAddress() As String
        Get
            Return mstrFromAddress
        End Get
    End Property

    ''' <summary>
    ''' A header shown above the exported report; a second header of the same name replaces the
    ''' first.
    ''' </summary>
    Public Sub AddReportHeader(ByVal headerName As String, ByVal headerValue As String)
        mReportHeaders(headerName) = headerValue
    End Sub

    Public Function ShowEmailDialog(ByVal reportTable As DataTable) As SendStatus
        Using dlgMail As E_MailWindow = NewMailWindow(reportTable)
            ShowEmailDialog = If(dlgMail.ShowDialog() = DialogResult.OK, SendStatus.EMAILSENT, SendStatus.ESCAPEPRESSED)
            mstrSMTPServerName = dlgMail.SMTPServerName
            mstrFromAddress = dlgMail.FromAddress
        End Using
    End Function

    ''' <summary>
    ''' Sends the report to the ';'-separated recipients (names are looked up in the directory).
    ''' Nothing is sent, and False returned, when the sender or a recipient is no valid address or
    ''' the export writes no file.
    ''' </summary>
    Public Function SendMailInScheduleMode(ByVal reportTable As DataTable, ByVal toAddress As String, ByVal subject As String, ByVal body As String, ByVal exportFormat As String, ByVal isZipNeeded As Boolean) As Boolean
        Dim recipients As New List(Of String)
        Dim strAddress As String = String.Empty
        Dim strReportName As String = mstrReportName.Replace(":", "-").Replace("/", "-").Replace("=", "-")
        Dim strSubFolder As String = System.IO.Path.Combine(mstrExportPath, Now.ToString("MM-dd-yyyy-HH-mm-ss"))
        Dim strExportedFiles() As String
        Dim oADAccountManagement As New ActiveDirectory(mstrProductLongName, mstrProductShortName, mstrErrorLogFileName)

        Try
            SendMailInScheduleMode = False
            For Each strEntry As String In toAddress.Split(";"c)
                strAddress = strEntry.Trim
                If strAddress = "" Then Continue For
                If Not strAddress.Contains("@") Then
                    oADAccountManagement.GetEMailAddressForADObjects(strEntry.Trim, strAddress)
                End If
                If Not Common.IsValidMailAddress(strAddress) Then
                    Common.WriteToLogFile(MODULE_NAME, "SendMailInScheduleMode", "Not a valid To address: " & strEntry, mstrErrorLogFileName, 0)
                    Exit Function
                End If
                recipients.Add(strAddress)
            Next
            If recipients.Count = 0 Or Not Common.IsValidMailAddress(mstrFromAddress) Then
                Common.WriteToLogFile(MODULE_NAME, "SendMailInScheduleMode", "Not a valid From or To address: " & mstrFromAddress & " / " & toAddress, mstrErrorLogFileName, 0)
                Exit Function
            End If

            Common.ShowReportViewerInNonInteractiveMode(reportTable, strSubFolder, exportFormat, mstrProductLongName, mstrProductShortVersion, mstrProductShortName, mstrErrorLogFileName, mstrExportPath, strReportName, mIsEval, mEvalCount, mReportHeaders)
            strExportedFiles = If(System.IO.Directory.Exists(strSubFolder), System.IO.Directory.GetFiles(strSubFolder), New String() {})
            If strExportedFiles.Length = 0 Then
                Common.WriteToLogFile(MODULE_NAME, "SendMailInScheduleMode", "The report " & strReportName & " was not exported.", mstrErrorLogFileName, 0)
                Exit Function
            End If

            Using wndMail As E_MailWindow = NewMailWindow(reportTable)
                SendMailInScheduleMode = wndMail.SendEmail(mstrFromAddress, String.Join(";", recipients), subject, body, exportFormat, mstrSMTPServerName, strExportedFiles(0), isZipNeeded, System.IO.Path.ChangeExtension(strExportedFiles(0), "zip"))
            End Using
            System.IO.Directory.Delete(strSubFolder, True)
        Catch ex As Exception
            SendMailInScheduleMode = False
            Common.WriteToLogFile(MODULE_NAME, "SendMailInScheduleMode", ex.Message, mstrErrorLogFileName, 0)
        End Try
    End Function

    Private Function NewMailWindow(ByVal reportTable As DataTable) As E_MailWindow
        Dim wndMail As New E_MailWindow
        wndMail.ReportDataTable = reportTable
        wndMail.ReportName = mstrReportName
        wndMail.ProductLongName = mstrProductLongName
        wndMail.ProductShortName = mstrProductShortName
        wndMail.ProductShortVersion = mstrProductShortVersion
        wndMail.IsevalPeriod = mIsEval.ToString
        wndMail.EValRecordCount = mEvalCount
        wndMail.ExportPath = mstrExportPath
        wndMail.ErrorLogFileName = mstrErrorLogFileName
        wndMail.SMTPServerName = mstrSMTPServerName
        wndMail.FromAddress = mstrFromAddress
        wndMail.ReportHeaders = mReportHeaders
        Return wndMail
    End Function

End Class
