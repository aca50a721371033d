' Exports a report to a file and e-mails it, optionally zipped, through an SMTP server. The caller
' sets the write-only properties (data table, report name, product names, export path, log file,
' headers) before showing the form. On its first activation the form prefills its fields.
' cmdSend_Click then checks the boxes, turns the names in the From and To boxes into mail
' addresses through ActiveDirectory, exports the report into a new time-stamped subfolder, passes
' the file to SendEmail and deletes the subfolder. On success the server name and From address are
' stored so the caller can read them back, and the dialog closes with DialogResult.OK.
Imports System.DirectoryServices
Imports System.Net.Mail
Imports System.IO

Friend Class E_MailWindow

    Const MODULE_NAME As String = "E_MailWindow"

#Region " Private Members "

    ''' <summary>
    ''' Set only through ReportDataTable and passed unchanged to the non-interactive export in
    ''' cmdSend_Click.
    ''' </summary>
    Private mReportDTable As DataTable
    Private Shared rootPath As String
    ''' <summary>
    ''' Guards E_MailWindow_Activated so the fields are prefilled only once. Activated fires again
    ''' each time the form regains focus, and without this flag it would overwrite the user's edits.
    ''' </summary>
    Private blnfrmActivated As Boolean

    ''' <summary>
    ''' The evaluation flag and record count are only forwarded to the export call; how they limit
    ''' the report is decided there.
    ''' </summary>
    Private mIsEval As Boolean
    Private mEvalCount As Integer

    Dim mstrErrorLogFileName As String
    Dim mstrExportPath As String
    Dim mstrReportName As String
    Dim mstrProductLongName As String
    Dim mstrProductShortName As String
    Dim mstrProductShortVersion As String

    ''' <summary>
    ''' Hold the values from the last successful send. The caller may preset them to prefill the
    ''' form and can read them back after DialogResult.OK.
    ''' </summary>
    Dim mstrSMTPServerName As String
    Dim mstrFromAddress As String

    Dim mReportHeaders As Dictionary(Of String, String)

    ''' <summary>
    ''' Checks the SMTP server, From and To boxes in that order and stops at the first one that is
    ''' blank or only whitespace, pointing a balloon tip at it. It checks only that each box has
    ''' text; address format is checked later by GetFromAddress and GetToAddress.
    ''' </summary>
    Private Function ValidateInputs() As Boolean

        If Trim(txtSMTPServerName.Text) = "" Then

            ShowBaloonTooltip("Enter SMTP server name.", txtSMTPServerName, mstrProductShortName, ToolTipIcon.Info)
            ShowBaloonTooltip("Enter SMTP server name.", txtSMTPServerName, mstrProductShortName, ToolTipIcon.Info)

            Return False
        End If

        If txtFromAddress.Text.Trim = "" Then

            ShowBaloonTooltip("Enter a value for From address.", txtFromAddress, mstrProductShortName, ToolTipIcon.Info)
            ShowBaloonTooltip("Enter a value for From address.", txtFromAddress, mstrProductShortName, ToolTipIcon.Info)

            Return False
        End If

        If txtToAddress.Text.Trim = "" Then

            ShowBaloonTooltip("Enter a value for To address.", txtToAddress, mstrProductShortName, ToolTipIcon.Info)
            ShowBaloonTooltip("Enter a value for To address.", txtToAddress, mstrProductShortName, ToolTipIcon.Info)

            Return False
        End If

        Return True

    End Function

#End Region

#Region " Public Properties "

    Public WriteOnly Property ReportDataTable() As DataTable

        Set(ByVal value As DataTable)

            mReportDTable = value

        End Set

    End Property

    Public WriteOnly Property ReportName() As String

        Set(ByVal value As String)

            mstrReportName = value

        End Set

    End Property

    Public WriteOnly Property ProductLongName() As String

        Set(ByVal value As String)

            mstrProductLongName = value

        End Set

    End Property

    Public WriteOnly Property ProductShortName() As String

        Set(ByVal value As String)

            mstrProductShortName = value

        End Set

    End Property

    Public WriteOnly Property ProductShortVersion() As String

        Set(ByVal value As String)

            mstrProductShortVersion = value

        End Set

    End Property

    Public WriteOnly Property IsevalPeriod() As String

        Set(ByVal value As String)

            ' CBool accepts text such as "True" or "False", or a number, where zero is False and
            ' any other number True. Any other text throws InvalidCastException to the code
            ' setting the property.
            mIsEval = CBool(value)

        End Set

    End Property

    Public WriteOnly Property EValRecordCount() As Integer

        Set(ByVal value As Integer)

            mEvalCount = value

        End Set

    End Property

    Public WriteOnly Property ExportPath() As String

        Set(ByVal value As String)

            mstrExportPath = value

        End Set

    End Property

    Public WriteOnly Property ErrorLogFileName() As String
        Set(ByVal value As String)
            mstrErrorLogFileName = value
        End Set

    End Property

    ''' <summary>
    ''' Read/write so the caller can preset the server shown on activation and read back the one
    ''' used by the last successful send.
    ''' </summary>
    Public Property SMTPServerName() As String
        Get
            Return mstrSMTPServerName
        End Get
        Set(ByVal value As String)
            mstrSMTPServerName = value
        End Set
    End Property

    Public Property FromAddress() As String
        Get
            Return mstrFromAddress
        End Get
        Set(ByVal value As String)
            mstrFromAddress = value
        End Set
    End Property

    Public WriteOnly Property ReportHeaders() As Dictionary(Of String, String)

        Set(ByVal value As Dictionary(Of String, String))

            mReportHeaders = value

        End Set

    End Property

#End Region

#Region " Button Events "

    ''' <summary>
    ''' Runs the whole send: input checks, address resolution, export, attachment lookup, sending
    ''' and cleanup. A stage that fails simply stops the chain. The helpers show their own messages,
    ''' and exceptions raised here are only logged, with nothing shown to the user.
    ''' </summary>
    Private Sub cmdSend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSend.Click

        Dim strReportAttachmentFilepath() As String = New String() {}

        Dim strEmailBody As String
        Dim strAttachmentFormat As String
        Dim oADAccountManagement As ActiveDirectory

        Dim strUserDefinedSMTPServerName As String = String.Empty
        Dim strUserDefinedFromAddress As String = String.Empty
        Dim strUserDefinedToAddress As String = String.Empty

        Dim strErrorMessage As String = String.Empty
        Dim strReportSubject As String = String.Empty

        Dim blnIsZipNeeded As Boolean
        Dim blnResult As Boolean = False
        Dim strZipFilePathName As String = ""

        Dim strSubFolderName As String

        Dim strFilePathName As String
        Dim strSingleFilePath As String

        Try
            'Check whether all the required fields are entered
            If Not ValidateInputs() Then

                Return

            End If

            'Get the SMTP Server name
            strUserDefinedSMTPServerName = txtSMTPServerName.Text.Trim

            'Get the from address
            If Not GetFromAddress(txtFromAddress, strUserDefinedFromAddress) Then

                ' A failed From resolution leaves an empty address, and the non-empty check below
                ' then skips the export.
                strUserDefinedFromAddress = String.Empty

            End If

            'Get the to address
            If Not GetToAddress(txtToAddress, strUserDefinedToAddress) Then

                strUserDefinedToAddress = String.Empty

            End If

            strReportSubject = txtEmailSubject.Text.Trim
            strEmailBody = txtEmailBodyText.Text.Trim
            ' The format text, lowercased as the report viewer writes the extension (such as "pdf"),
            ' is used both as the file extension and in the search pattern for the exported file.
            strAttachmentFormat = LCase(cboExportFormat.SelectedItem.ToString)

            blnIsZipNeeded = chkZip.Checked

            ' The To box is passed to GetDisplayNames on the next statement, and the rest of the
            ' send runs only if that returns True; otherwise the click ends with no further
            ' action.
            oADAccountManagement = New ActiveDirectory(mstrProductLongName, mstrProductShortName, mstrErrorLogFileName)

            'if openusers having dlists
            If oADAccountManagement.GetDisplayNames(txtToAddress) Then

                If Not String.IsNullOrEmpty(strUserDefinedSMTPServerName) Then

                    If (Not String.IsNullOrEmpty(strUserDefinedFromAddress) _
                        And Not String.IsNullOrEmpty(strUserDefinedToAddress)) Then
                        'creating subfolder name
                        Dim strSubFolderNameParts As String() = New String(10) {Now.ToString("MM"), "-", _
                                                        Now.ToString("dd"), "-", _
                                                        Now.ToString("yyyy"), "-", _
                                                        Now.ToString("HH"), "-", _
                                                        Now.ToString("mm"), "-", _
                                                        Now.ToString("ss")}
                        ' The eleven parts join into a folder name of the form MM-dd-yyyy-HH-mm-ss
                        ' taken from the local clock. Each send therefore exports into its own
                        ' subfolder of the export path, which can be deleted as a whole
                        ' afterwards.
                        strSubFolderName = String.Concat(strSubFolderNameParts)

                        'create filename
                        mstrReportName = mstrReportName.Replace(":", "-")
                        ' Together with the colon replacement above, slashes and equals signs
                        ' become hyphens; for example "Users: A/B" becomes "Users- A-B". The field
                        ' itself is changed, so the cleaned name is also kept for any later send
                        ' from this form.
                        mstrReportName = mstrReportName.Replace("/", "-")
                        mstrReportName = mstrReportName.Replace("=", "-")
                        mstrReportName = mstrReportName.Replace("=", "-")

                        ' Exports the report into the time-stamped subfolder in the chosen format.
                        ' The code below expects the file at subfolder\ReportName.format and
                        ' searches the subfolder only when it is not there.
                        Common.ShowReportViewerInNonInteractiveMode(mReportDTable, Path.Combine(mstrExportPath, strSubFolderName), strAttachmentFormat, mstrProductLongName, mstrProductShortVersion, mstrProductShortName, mstrErrorLogFileName, mstrExportPath, mstrReportName, mIsEval, mEvalCount, mReportHeaders)


                        ' Expected locations of the export and its zip. For report name Sales and
                        ' format pdf these are ExportPath\<subfolder>\Sales.pdf and
                        ' ExportPath\<subfolder>\Sales.zip.
                        strFilePathName = mstrExportPath + "\" + strSubFolderName + "\" + mstrReportName + "." + strAttachmentFormat

                        'creating zip file name
                        strZipFilePathName = mstrExportPath + "\" + strSubFolderName + "\" + mstrReportName + ".zip"

                        If Not Directory.Exists(mstrExportPath) Then
                            Directory.CreateDirectory(mstrExportPath)
                        End If


                        ' If the export wrote a different file name, the first file with the
                        ' format's extension found anywhere under the subfolder is used instead,
                        ' and the zip name follows it. If none is found, the expected path is
                        ' passed on unchanged.
                        If Not File.Exists(strFilePathName) Then

                            'Getting the all the files exist in the folder which is specified in the Export Path
                            strReportAttachmentFilepath = Directory.GetFiles(mstrExportPath + "\" + strSubFolderName, "*." + strAttachmentFormat, SearchOption.AllDirectories)

                            For Each strSingleFilePath In strReportAttachmentFilepath

                                strFilePathName = strSingleFilePath
                                ' This derives the zip name from the file actually found by
                                ' swapping its extension. For example, "...\Report.pdf" with
                                ' format "pdf" becomes "...\Report.zip".
                                strZipFilePathName = strFilePathName.Remove(strFilePathName.LastIndexOf(".") + 1, strAttachmentFormat.Length) + "zip"

                                Exit For

                            Next

                        End If

                        ' The skipped argument is ReportStatus. The raw From box text goes in as
                        ' the sender display name, so a name typed there becomes the display name
                        ' while the resolved address is the actual sender.
                        blnResult = SendEmail(strUserDefinedFromAddress, strUserDefinedToAddress, strReportSubject, strEmailBody _
                                                                                          , strAttachmentFormat, strUserDefinedSMTPServerName, strFilePathName _
                                                                                         , blnIsZipNeeded, strZipFilePathName, , txtFromAddress.Text)


                        'if E-mail sending is success
                        If blnResult = True Then

                            ' Stored only after a successful send, so the caller reads back values
                            ' that worked.
                            mstrSMTPServerName = strUserDefinedSMTPServerName
                            mstrFromAddress = strUserDefinedFromAddress

                            Me.DialogResult = DialogResult.OK

                            ' Close does not end this method; the subfolder cleanup below still
                            ' runs.
                            Me.Close()

                        Else


                            'Show the error message in the Dialog Box
                            If Not String.IsNullOrEmpty(strErrorMessage) Then

                                MessageBox.Show(strErrorMessage, "E-mail")

                            End If

                        End If

                        'Delete Auto Saved Report


                        If Directory.Exists(mstrExportPath + "\" + strSubFolderName) Then
                            ' Removes the subfolder with the exported file and any zip, whether
                            ' the send succeeded or not. This needs the attachment's file handle
                            ' released, which SendEmail does before returning.
                            Directory.Delete(mstrExportPath + "\" + strSubFolderName, True)
                        End If

                    End If

                End If

            End If

        Catch ex As Exception

            'If while intial AD binding error occured writing during entry to log file
            Common.WriteToLogFile(MODULE_NAME, "cmdSend_Click()", ex.Message, mstrErrorLogFileName, 0)

        Finally

            oADAccountManagement = Nothing

        End Try

    End Sub

    ''' <summary>
    ''' Resolves the From box to one mail address, returned through strFromAddress. Text with a
    ''' semicolon is rejected as more than one sender, text containing "@" is taken as an address,
    ''' and anything else is looked up as a directory name. The result must pass
    ''' Common.IsValidMailAddress; otherwise the user is told and False is returned. The Finally
    ''' sets the return value, so a logged exception also yields False.
    ''' </summary>
    Private Function GetFromAddress(ByVal FromTextBox As TextBox, ByRef strFromAddress As String) As Boolean

        Dim Result As Boolean = False
        Dim oADAccountManagement As ActiveDirectory

        Try

            If Not String.IsNullOrEmpty(FromTextBox.Text.Trim) Then

                If FromTextBox.Text.Contains(";") Then

                    strFromAddress = String.Empty

                Else

                    If FromTextBox.Text.Contains("@") Then

                        strFromAddress = FromTextBox.Text.Trim

                    Else

                        ' A bare name, such as the cn that Activated puts in the box by default,
                        ' is turned into an address by this directory lookup.
                        oADAccountManagement = New ActiveDirectory(mstrProductLongName, mstrProductLongName, mstrErrorLogFileName)

                        oADAccountManagement.GetEMailAddressForADObjects(FromTextBox.Text.Trim, strFromAddress)

                    End If

                End If

                'Check the From Address format
                If Not Common.IsValidMailAddress(strFromAddress) Then

                    strFromAddress = String.Empty

                End If

                ' Result is True for now; the check below sets it back to False when no usable
                ' address came out, whether from a semicolon, a failed lookup or a bad format.
                Result = True

                If String.IsNullOrEmpty(strFromAddress) Then

                    MessageBox.Show("Enter a valid From address in someone@example.com format.", "E-mail", MessageBoxButtons.OK, MessageBoxIcon.Information)

                    Result = False

                End If

            Else

                MessageBox.Show("Enter a value for From address.", "E-mail", MessageBoxButtons.OK, MessageBoxIcon.Information)

                Result = False

            End If

        Catch ex As Exception

            Common.WriteToLogFile(MODULE_NAME, "GetFromAddress", ex.Message, mstrErrorLogFileName, 0)

            Result = False

        Finally

            GetFromAddress = Result

        End Try

    End Function

    Private Function GetToAddress(ByVal ToTextBox As RichTextBox, ByRef strToAddress As String) As Boolean

        Dim Result As Boolean = False
        Dim loopIndex As Integer
        Dim oADAccountManagement As ActiveDirectory

        Dim arrStrNames As String() = New String() {}


        Try
            If Not String.IsNullOrEmpty(ToTextBox.Text.Trim) Then

                'If two or more mail addresses are specified at To address then split the semi-colon separated mail addresses
                'into multiple mail addresses

                arrStrNames = ToTextBox.Text.Split(";"c)

                For loopIndex = 0 To arrStrNames.GetUpperBound(0)

                    ' Entries are tested before trimming, so only truly empty pieces, such as
                    ' those from ";;" or a trailing ";", take the Else branch.
                    If Not String.IsNullOrEmpty(arrStrNames(loopIndex)) Then

                        If arrStrNames(loopIndex).Contains("@") Then

                            ' strToAddress is used as scratch space for each resolved entry and is
                            ' cleared before the join below.
                            strToAddress = arrStrNames(loopIndex).Trim

                        Else

                            oADAccountManagement = New ActiveDirectory(mstrProductLongName, mstrProductLongName, mstrErrorLogFileName)

                            oADAccountManagement.GetEMailAddressForADObjects(arrStrNames(loopIndex).Trim, strToAddress)

                        End If

                        'Replace the display name with the Mail Address
                        arrStrNames(loopIndex) = strToAddress

                    Else

                        arrStrNames(loopIndex) = String.Empty

                    End If

                    ' Every entry, typed or looked up, must pass the format check; a failing one
                    ' is blanked and is reported by the loop below.
                    If Not Common.IsValidMailAddress(arrStrNames(loopIndex)) Then

                        arrStrNames(loopIndex) = String.Empty

                    End If


                Next

                Result = True

            Else

                MessageBox.Show("Enter a value for To address.", "E-mail", MessageBoxButtons.OK, MessageBoxIcon.Information)

                Result = False

            End If


            ' From here the array is joined into the final list. When the box was blank the array
            ' is empty, GetUpperBound(0) is -1, the loop does not run, and the result stays an
            ' empty string.
            strToAddress = ""

            'Add the mail addresses to calculate the total length and perform string operation to create single mail address
            For loopIndex = 0 To arrStrNames.GetUpperBound(0)

                If String.IsNullOrEmpty(arrStrNames(loopIndex)) Then

                    ShowBaloonTooltip("Enter a valid To address in someone@example.com format.", txtToAddress, "E-mail", ToolTipIcon.Info)
                    ShowBaloonTooltip("Enter a valid To address in someone@example.com format.", txtToAddress, "E-mail", ToolTipIcon.Info)

                    Result = False

                Else

                    ' No separator goes before the first entry; each later entry is preceded by
                    ' ";".
                    If loopIndex = 0 Then

                        strToAddress = strToAddress + arrStrNames(loopIndex)

                    Else

                        strToAddress = strToAddress + ";" + arrStrNames(loopIndex)

                    End If

                End If

            Next

        Catch ex As Exception

            Common.WriteToLogFile(MODULE_NAME, "GetFromAddress", ex.Message, mstrErrorLogFileName, 0)

            ' On an exception the partly built list is discarded.
            strToAddress = ""

        Finally

            GetToAddress = Result

        End Try

    End Function

    ''' <summary>
    ''' Builds and sends one message and returns True only when SmtpClient.Send completes. It
    ''' attaches one file: the zip at ZipfilePathName when zipping was requested and
    ''' Common.ZipFilesAndFolders returned True, otherwise the file at attachmentPath. Failure text
    ''' is collected in FailedEmailStatus, copied to ReportStatus, logged and shown in a message box
    ''' before returning.
    ''' </summary>
    Friend Function SendEmail(ByVal sender As String, ByVal recipients As String, ByVal subject As String, ByVal body As String, ByVal attachmentFormat As String, ByVal smtpServerName As String, ByVal attachmentPath As String _
                                     , ByVal IsZipNeeded As Boolean, ByVal ZipfilePathName As String, Optional ByRef ReportStatus As String = "", Optional ByVal SenderDisplayName As String = "") As Boolean

        Dim FailedEmailStatus As String = ""
        Dim SuccessReport As Boolean = False
        Dim delimeter As Char = ";"c
        Dim ErrorMessage As String = ""

        Dim ConvertedBinaryData As Byte()
        Dim HtmlBodyText As String
        Dim objAlternateView As AlternateView
        Dim objInputStream As IO.Stream
        Dim objMemoryStream As IO.MemoryStream

        Dim objPlainTextAlternateView As AlternateView

        Dim objSmtpMail As SmtpClient
        Dim attachement As Attachment

        ' Both footers are built from the product name and version fields, so those properties
        ' should be set before a send.
        Dim FooterHtml As String = "<br /><br /><br /><hr color=""#0000ff"" style=""font-size: 12pt; font-family: Times New Roman"" /><span style=""font-size: 10pt; font-family: Tahoma"">This is automatically generated mail from " + mstrProductLongName + " v" + mstrProductShortVersion + " (" + mstrProductShortName + "). Please visit </span><a href=""http://www.productsite.example/""><span style=""font-size: 10pt; font-family: Tahoma"">www.productsite.example</span></a><span style=""font-size: 10pt; font-family: Tahoma"">" + " for updates and more products.</span>"
        Dim FooterText As String = vbCrLf + vbCrLf + vbCrLf + "This is automatically generated mail from " & mstrProductLongName & " " + mstrProductShortVersion + " (" & mstrProductShortName & "). Please visit www.productsite.example for updates and more products."
        Try

            Dim result As Boolean = False

            ' A blank server name becomes the host name "Default".
            If String.IsNullOrEmpty(smtpServerName) Then
                smtpServerName = "Default"
            End If

            If Not String.IsNullOrEmpty(smtpServerName) Then

                Dim m As System.Net.Mail.MailMessage
                m = New System.Net.Mail.MailMessage
                ' Without a display name, the address itself is used as the display name.
                If Not String.IsNullOrEmpty(SenderDisplayName) Then
                    m.From = New System.Net.Mail.MailAddress(sender, SenderDisplayName)
                Else
                    m.From = New System.Net.Mail.MailAddress(sender, sender)
                End If

                ' Empty pieces, such as those from a trailing ";", are skipped.
                ' MailAddressCollection.Add throws FormatException on a malformed address, which
                ' reaches the outer Catch and fails the send.
                For Each sRecipients As String In recipients.Split(delimeter)

                    If Not String.IsNullOrEmpty(sRecipients) Then

                        m.To.Add(sRecipients)

                    End If

                Next

                m.Subject = subject

                ' Plain text is added as the first alternative view and HTML as the second. Mail
                ' clients generally show the last view they can render, so HTML readers get the
                ' HTML version.
                objPlainTextAlternateView = AlternateView.CreateAlternateViewFromString(body + FooterText, Nothing, "text/plain")

                ' Each line feed becomes <br />, so line breaks carry into the HTML view; for
                ' example "Hi" & vbCrLf & "See attached" becomes "Hi" & vbCr & "<br />See
                ' attached".
                HtmlBodyText = body.Replace(vbLf, "<br />")
                objAlternateView = AlternateView.CreateAlternateViewFromString(HtmlBodyText + FooterHtml, Nothing, "text/html")

                objMemoryStream = New MemoryStream

                ' The logo comes from the form's resources, which hold no images in this build.
                If Not PicPelveraLogo.Image Is Nothing Then
                    PicPelveraLogo.Image.Save(objMemoryStream, PicPelveraLogo.Image.RawFormat)
                End If

                ConvertedBinaryData = objMemoryStream.ToArray

                objInputStream = New MemoryStream(ConvertedBinaryData)

                m.AlternateViews.Add(objPlainTextAlternateView)

                m.AlternateViews.Add(objAlternateView)
                m.Body = body
                ' result starts False, so the original file is attached when zipping was not
                ' requested or the zip step reports failure.
                If IsZipNeeded Then

                    result = Common.ZipFilesAndFolders(attachmentPath, ZipfilePathName, mstrErrorLogFileName)

                End If

                'Attach the new files to the e-mail
                If result Then

                    attachement = New System.Net.Mail.Attachment(ZipfilePathName)
                Else
                    attachement = New System.Net.Mail.Attachment(attachmentPath)
                End If

                m.Attachments.Add(attachement)

                Try

                    objSmtpMail = New SmtpClient(smtpServerName)

                    objSmtpMail.Send(m)

                    SuccessReport = True

                Catch smtpEx As System.Net.Mail.SmtpFailedRecipientsException

                    ' This handler sits before the SmtpException one because
                    ' SmtpFailedRecipientsException derives from SmtpException and would otherwise
                    ' be caught there. It logs each failed recipient and lists each on its own
                    ' line.
                    SuccessReport = False

                    'Defining log error message of failed recipients
                    Common.WriteToLogFile(MODULE_NAME, "SendEmail - SMTPException", smtpEx.Message, mstrErrorLogFileName, 0)

                    FailedEmailStatus = "Failed to deliver message to following recipients."

                    For intLoopCounter As Integer = 0 To (smtpEx.InnerExceptions.Length - 1)

                        Common.WriteToLogFile(MODULE_NAME, "SendEmail - Failed to deliver message to " + smtpEx.InnerExceptions(intLoopCounter).FailedRecipient, smtpEx.Message, mstrErrorLogFileName, 0)

                        FailedEmailStatus = FailedEmailStatus & vbCrLf & smtpEx.InnerExceptions(intLoopCounter).FailedRecipient

                    Next

                Catch smtpEx As System.Net.Mail.SmtpException

                    SuccessReport = False

                    ' Appended to any earlier text, so the message box shows everything collected
                    ' during this call.
                    FailedEmailStatus = FailedEmailStatus & smtpEx.Message

                    'Defining log error message smtpexception
                    Common.WriteToLogFile(MODULE_NAME, "SendEmail - SMTPException", smtpEx.Message, mstrErrorLogFileName, 0)

                Catch ex As Exception

                    SuccessReport = False

                    FailedEmailStatus = FailedEmailStatus & ex.Message

                    'Defining log error message 
                    Common.WriteToLogFile(MODULE_NAME, "SendEmail", ex.Message, mstrErrorLogFileName, 0)

                Finally

                    ' Disposing the attachment releases its open file, sent or not, which the caller
                    ' needs before it can delete the export subfolder.
                    m.Attachments.Clear()
                    objSmtpMail = Nothing
                    attachement.Dispose()
                    m.Dispose()

                End Try

                objInputStream.Dispose()
                objMemoryStream.Dispose()

            Else

                FailedEmailStatus = FailedEmailStatus & "SMTP Server name is not set. Go to Tools menu and click E-mail Settings to Enter SMTP Server name."

                'Defining log error message 
                Common.WriteToLogFile(MODULE_NAME, "SendEmail", "SMTP Server name is not set. Go to Tools menu and click E-mail Settings to Enter SMTP Server name.", mstrErrorLogFileName, 0)

                SuccessReport = False
            End If

        Catch ex As Exception

            SuccessReport = False
            FailedEmailStatus = FailedEmailStatus & ex.Message
            'Defining log error message 
            Common.WriteToLogFile(MODULE_NAME, "SendEmail", ex.Message, mstrErrorLogFileName, 0)

        Finally

            ' Runs on every path, so ReportStatus gets the failure text, or an empty string after
            ' a successful send.
            ReportStatus = FailedEmailStatus

        End Try

        ' Every collected failure is shown to the user here, before the result is returned.
        If Not String.IsNullOrEmpty(FailedEmailStatus) Then
            MessageBox.Show(FailedEmailStatus, "E-mail", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

        SendEmail = SuccessReport

    End Function

#End Region

#Region " Menu Item Events "

    ''' <summary>
    ''' Runs the directory check on the To box alone, without sending. The same GetDisplayNames call
    ''' must succeed before cmdSend_Click will send.
    ''' </summary>
    Private Sub CheckNameButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckNameButton.Click

        Dim oADAccountManagement As ActiveDirectory

        Try

            oADAccountManagement = New ActiveDirectory(mstrProductLongName, mstrProductShortName, mstrErrorLogFileName)

            oADAccountManagement.GetDisplayNames(txtToAddress)

        Catch ex As Exception

            Common.WriteToLogFile(MODULE_NAME, "CheckNameButton_Click()", ex.Message, mstrErrorLogFileName, 0)

        Finally

            oADAccountManagement = Nothing

        End Try
    End Sub

#End Region

#Region " Form Activated Event "

    ''' <summary>
    ''' Prefills the form on the first activation only. The From box gets the stored address, or
    ''' else the directory cn of the Windows user, which GetFromAddress later resolves to an
    ''' address. The subject defaults to the report name, and the first export format is selected,
    ''' which cmdSend_Click relies on when it reads SelectedItem.
    ''' </summary>
    Private Sub E_MailWindow_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Dim Messagetitle As String
        Dim Message As String

        If blnfrmActivated = False Then

            Messagetitle = ""
            Message = ""

            blnfrmActivated = True

            If Not String.IsNullOrEmpty(mstrFromAddress) Then

                txtFromAddress.Text = mstrFromAddress

            Else

                txtFromAddress.Text = CurrentlyLoggedonUserName(Environment.UserName)

            End If

            txtSMTPServerName.Text = mstrSMTPServerName

            txtEmailSubject.Text = mstrReportName

            If cboExportFormat.Items.Count > 0 Then

                cboExportFormat.SelectedIndex = 0

            End If

        End If

    End Sub

#End Region

#Region " Current user Name "

    ''' <summary>
    ''' Looks up the directory cn of the given login name and returns it, or an empty string when a
    ''' bind or search fails or nothing matches; an empty result leaves the From box blank.
    ''' </summary>
    Private Function CurrentlyLoggedonUserName(ByVal UserName As String) As String

        Dim SearchRoot As DirectoryEntry = Nothing
        Dim Searcher As DirectorySearcher = Nothing
        Dim objSearchResult As SearchResult
        Dim SearchResults As SearchResultCollection

        Dim strLDAPPath As String = String.Empty
        Dim strCurrentDefaultNamingContext As String = String.Empty
        Dim strUserLoginName As String = String.Empty

        Try

            If Common.OpenDirectoryEntryObject("LDAP://RootDSE", String.Empty, String.Empty, AuthenticationTypes.Secure, SearchRoot) Then

                strCurrentDefaultNamingContext = SearchRoot.Properties("defaultNamingContext")(0).ToString

                If Not String.IsNullOrEmpty(strCurrentDefaultNamingContext) Then

                    strLDAPPath = "LDAP://" & strCurrentDefaultNamingContext

                    SearchRoot.Close()
                    SearchRoot = Nothing

                End If

                If Common.OpenDirectoryEntryObject(strLDAPPath, String.Empty, String.Empty, AuthenticationTypes.Secure, SearchRoot) Then

                    ' Searches the whole domain for user objects whose sAMAccountName equals the
                    ' escaped login name, loading only cn and sAMAccountName.
                    If Common.OpenDirectorySearcher(SearchRoot, SearchScope.Subtree, New String() {"cn", "sAMAccountName"}, "(&(ObjectCategory=person)(objectclass=user)(sAMAccountName=" & EscapeLdapFilterValue(UserName) & "))", Searcher) Then

                        SearchResults = Searcher.FindAll()

                        If SearchResults.Count > 0 Then

                            ' If several entries match, the cn of the last one is kept.
                            For Each objSearchResult In SearchResults

                                strUserLoginName = objSearchResult.Properties("cn")(0).ToString

                            Next

                        End If

                    End If

                End If

            End If

        Catch ex As Exception

            Common.WriteToLogFile(MODULE_NAME, "CurrentlyLoggedonUserName", ex.Message, mstrErrorLogFileName, 0)

            strUserLoginName = String.Empty

        Finally

            CurrentlyLoggedonUserName = strUserLoginName

        End Try

    End Function

    ''' <summary>
    ''' Escapes characters that have a meaning in LDAP search filters. The backslash is replaced
    ''' first so that the backslashes added by later replacements are not escaped again; for example
    ''' "a*(b)" becomes "a\2a\28b\29". Nothing or an empty string is returned unchanged.
    ''' </summary>
    Friend Shared Function EscapeLdapFilterValue(ByVal Value As String) As String
        If String.IsNullOrEmpty(Value) Then
            Return Value
        End If
        Return Value.Replace("\", "\5c").Replace("*", "\2a").Replace("(", "\28").Replace(")", "\29").Replace(vbNullChar, "\00")
    End Function

    Private Sub CheckNamesToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckNamesToolStripMenuItem.Click
        ' The menu item reuses the Check Names button handler, so both run the same directory
        ' check.
        CheckNameButton_Click(CheckNameButton, New System.EventArgs)
    End Sub

    Private Sub txtToAddress_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtToAddress.TextChanged
        ' When the To box is emptied, the selection font and color go back to defaults so text
        ' typed next does not take on formatting left by earlier content.
        If txtToAddress.Text.Length = 0 Then
            Me.txtToAddress.SelectionFont = New Font(Control.DefaultFont, FontStyle.Regular)
            Me.txtToAddress.SelectionColor = SystemColors.WindowText
        End If
    End Sub

#End Region
    ''' <summary>
    ''' Opens the address book for the To box with this form as owner; what gets added to the box is
    ''' decided by ActiveDirectory.
    ''' </summary>
    Private Sub cmdAddressBook_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddressBook.Click
        Dim oADAccountManagement As New ActiveDirectory(mstrProductLongName, mstrProductShortName, mstrErrorLogFileName)
        oADAccountManagement.ShowAddressBookDialog(txtToAddress, Me)
        oADAccountManagement = Nothing
    End Sub

    ''' <summary>
    ''' Reconfigures the single shared ToolTip1 as a light-blue balloon and shows the text next to
    ''' the given control. Because every caller shares it, each call replaces the previous tip's
    ''' title and icon.
    ''' </summary>
    Private Sub ShowBaloonTooltip(ByVal TipString As String, ByRef Parent As System.Windows.Forms.IWin32Window, Optional ByVal TipCaption As String = "", _
                                   Optional ByRef Tipicon As System.Windows.Forms.ToolTipIcon = System.Windows.Forms.ToolTipIcon.None)
        With ToolTip1
            .ToolTipTitle = TipCaption
            .ToolTipIcon = Tipicon
            .ShowAlways = False
            .IsBalloon = True
            .BackColor = System.Drawing.Color.AliceBlue
            .Show(TipString, Parent)
        End With
    End Sub

    ''' <summary>
    ''' Clicking into any of the three input boxes clears whichever balloon is showing.
    ''' </summary>
    Private Sub txtSMTPServerName_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtSMTPServerName.MouseDown, txtToAddress.MouseDown, txtFromAddress.MouseDown
        ToolTip1.RemoveAll()
    End Sub

    ''' <summary>
    ''' Balloons are also cleared when the server or From text changes, and, for the To box, when it
    ''' is validated as focus leaves it.
    ''' </summary>
    Private Sub txtSMTPServerName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSMTPServerName.TextChanged, txtToAddress.Validated, txtFromAddress.TextChanged
        ToolTip1.RemoveAll()
    End Sub

    Private Sub E_MailWindow_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
    End Sub
End Class
