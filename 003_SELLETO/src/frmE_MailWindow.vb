''' <summary>
''' Exports a report into a time-stamped folder and e-mails it as an SMTP attachment. Callers set
''' the report properties (name, query, database, domain or server, header names, table-export flag)
''' before showing the form, and the first activation fills in the stored SMTP server and sender. On
''' Send, the form validates the three required boxes and resolves the From and To text into
''' addresses. Text containing "@" is used as typed; other entries go through a directory lookup. It
''' then cleans the report name, runs one of two export routines, finds the exported file and passes
''' it to SendEmail, which can zip it first through ZipFilesAndFolders, AddFilesAndFolder and
''' AddFileToZip. The shared rootPath is set by ZipFilesAndFolders before each AddFilesAndFolder
''' call and sets the entry names inside the archive.
''' </summary>
Public Class frmE_MailWindow

    ''' <summary>
    ''' Passed as the module tag on every WriteToLog call in this form.
    ''' </summary>
    Private Const MODULE_NAME = "E_MailWindow"
    Private mReportDTable As DataTable
    ''' <summary>
    ''' Backs ReportName. cmdSend_Click may shorten and clean this value before export, and the
    ''' attachment path is built from it, so the exported file name is expected to match it.
    ''' </summary>
    Public mReportName As String
    Public mServerName As String
    Public mdomainName As String = String.Empty
    Public databaseName As String = String.Empty
    Public query As String = String.Empty
    ''' <summary>
    ''' Folder prefix stripped from file paths to form archive entry names. Because it is Shared,
    ''' one value serves every instance of the form, and it must be set before AddFilesAndFolder
    ''' runs.
    ''' </summary>
    Private Shared rootPath As String
    ''' <summary>
    ''' Activated fires each time the form regains focus; this flag limits the loading of stored
    ''' settings to the first activation.
    ''' </summary>
    Private blnfrmActivated As Boolean
    Public headernames As String
    ''' <summary>
    ''' When True, cmdSend_Click exports through ShowReportViewerEX_Email (OLE DB DataSet) instead
    ''' of ShowReportViewer_Email (ADO recordset).
    ''' </summary>
    Public IsTableExport As Boolean
    ''' <summary>
    ''' When True, report names of 50 or more characters are cut to 48 before export.
    ''' </summary>
    Public isRegistryReport As Boolean
    Public Property RegistryReport() As Boolean
        Get
            Return isRegistryReport
        End Get
        Set(ByVal value As Boolean)
            isRegistryReport = value
        End Set
    End Property
    Public Property TableExport() As Boolean
        Get
            Return IsTableExport
        End Get
        Set(ByVal value As Boolean)
            IsTableExport = value
        End Set
    End Property
    ''' <summary>
    ''' Tab-separated column display names. Element 0 is skipped, and element i renames column i-1,
    ''' so a leading tab is expected.
    ''' </summary>
    Public Property HeaderName() As String
        Get
            Return headernames
        End Get
        Set(ByVal value As String)
            headernames = value
        End Set
    End Property
    Public WriteOnly Property ReportDataTable() As DataTable
        Set(ByVal value As DataTable)
            mReportDTable = value
        End Set
    End Property
    Public Property ReportName() As String
        Get
            Return mReportName
        End Get
        Set(ByVal value As String)
            mReportName = value
        End Set
    End Property

    ''' <summary>
    ''' Query run against DBName by both export routines; an empty query makes them return before
    ''' anything is exported.
    ''' </summary>
    Public Property SQLQUERY() As String
        Get
            Return query
        End Get
        Set(ByVal value As String)
            query = value
        End Set
    End Property
    Public Property ReportServerName() As String
        Get
            Return mServerName
        End Get
        Set(ByVal value As String)
            mServerName = value
        End Set
    End Property
    Public Property DBName() As String
        Get
            Return databaseName
        End Get
        Set(ByVal value As String)
            databaseName = value
        End Set
    End Property
    ''' <summary>
    ''' When non-empty, this is passed to the table export as the domain header, and
    ''' ReportServerName is not used; otherwise the server name is used instead.
    ''' </summary>
    Public Property ReportDomainName() As String
        Get
            Return mdomainName
        End Get
        Set(ByVal value As String)
            mdomainName = value
        End Set
    End Property
    ''' <summary>
    ''' Checks the SMTP server, From and To boxes in that order and stops at the first one that is
    ''' blank after trimming, pointing a balloon tip at it. Returns True only when all three have
    ''' text.
    ''' </summary>
    Private Function ValidateInputs() As Boolean
        If Trim(txtSMTPServerName.Text) = "" Then
            ShowBaloonTooltip("Enter SMTP server name.", txtSMTPServerName, "SELLETO", ToolTipIcon.Info)
            ShowBaloonTooltip("Enter SMTP server name.", txtSMTPServerName, "SELLETO", ToolTipIcon.Info)
            Return False
        ElseIf txtFromAddress.Text.Trim() = "" Then
            ShowBaloonTooltip("Enter a value for From address.", txtFromAddress, "SELLETO", ToolTipIcon.Info)
            ShowBaloonTooltip("Enter a value for From address.", txtFromAddress, "SELLETO", ToolTipIcon.Info)
            Return False
        ElseIf txtToAddress.Text.Trim() = "" Then
            ShowBaloonTooltip("Enter a value for To address.", txtToAddress, "SELLETO", ToolTipIcon.Info)
            ShowBaloonTooltip("Enter a value for To address.", txtToAddress, "SELLETO", ToolTipIcon.Info)
            Return False
        End If
        Return True
    End Function
    ''' <summary>
    ''' Send handler. It runs validation, address resolution, name cleaning, export, attachment
    ''' lookup, sending and cleanup in that order, and each later step depends on values produced by
    ''' the earlier ones.
    ''' </summary>
    Private Sub cmdSend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSend.Click
        Dim strarr(-1) As String
        Dim strReportPath As String
        Dim strExportFormat As String
        Dim objActiveDirectory As Pelvera.DirectoryServices.ActiveDirectory
        Dim strAttachmentPath As String
        Dim bReturn As Boolean
        Dim blnIsZipNeeded As Boolean
        Dim strMsg As String = ""
        Dim strSMTPServerName As String = ""
        Dim FromAddress As String
        Dim strFromAddress As String = String.Empty
        Dim strToAddress As String = String.Empty
        Dim strCurrentTimeStamp As String = String.Empty
        Dim strExportTimeStampPath As String
        Dim strTimeStampFolderPath As String
        Dim attachmentFileName As String
        Dim stringSubject As String = String.Empty
        Dim strBodyText As String
        Dim strAttachmentFormat As String
        Dim tempFilename As String
        Dim CrystalReportStatus As String
        Try
            ' On failure the form stays open with the balloon showing; nothing is resolved or
            ' exported.
            If Not ValidateInputs() Then
                Exit Sub
            End If
            strSMTPServerName = Me.txtSMTPServerName.Text.Trim

            ' GetFromAddress shows its own message on failure. Clearing the address here makes the
            ' emptiness check further down skip sending.
            If Not GetFromAddress(Me.txtFromAddress, strFromAddress) Then
                strFromAddress = String.Empty
            End If
            ' GetToAddress can leave a partial list of the valid entries. Clearing it on failure
            ' means one bad recipient stops the whole send.
            If Not GetToAddress(Me.txtToAddress, strToAddress) Then
                strToAddress = String.Empty
            End If
            stringSubject = Me.txtEmailSubject.Text.Trim
            strBodyText = Me.txtEmailBodyText.Text.Trim
            ' The selected format is used both as the export format and as the file extension
            ' searched for afterwards. Activated selects index 0 when the list has items.
            strAttachmentFormat = Me.cboExportFormat.SelectedItem.ToString
            blnIsZipNeeded = Me.chkZip.Checked
            If RegistryReport Then
                ' A 49-character name is kept; a 50-character or longer name becomes its first 48
                ' characters.
                If ReportName.Length >= 50 Then
                    WriteToLog(0, "Report name is longer than 50 characters and has been truncated", MODULE_NAME, "cmdSend_Click")
                    ReportName = ReportName.Substring(0, 48)
                End If
            End If
            ' ReportName becomes the export file name, so characters Windows forbids in file names
            ' are replaced. "<" and ">" are each matched on their own.
            If ReportName.Contains("/") Or ReportName.Contains("\") Or ReportName.Contains("|") Or ReportName.Contains("<") Or ReportName.Contains(">") Or ReportName.Contains("*") Or ReportName.Contains("?") Or ReportName.Contains(":") Or ReportName.Contains(Chr(34)) Then
                ' Each forbidden character becomes an underscore, so "Q1/Q2: Users" becomes
                ' "Q1_Q2_ Users".
                ReportName = ReportName.Replace("/", "_")
                ReportName = ReportName.Replace("\", "_")
                ReportName = ReportName.Replace("|", "_")
                ReportName = ReportName.Replace("<", "_")
                ReportName = ReportName.Replace(">", "_")
                ReportName = ReportName.Replace("*", "_")
                ReportName = ReportName.Replace("?", "_")
                ReportName = ReportName.Replace(":", "_")
                ReportName = ReportName.Replace(Chr(34), "_")
            End If
            ' Directory helper that writes its errors to the application's error log file.
            objActiveDirectory = New Pelvera.DirectoryServices.ActiveDirectory("Admin Report Kit for Windows Enterprise", "SELLETO", CurrentPath("SELLETOErrorLog.Log", True))
            ' Sending goes ahead only when GetDisplayNames reports success for the To box;
            ' otherwise the handler ends with no message from here.
            If objActiveDirectory.GetDisplayNames(Me.txtToAddress) Then
                If Not String.IsNullOrEmpty(strSMTPServerName) Then
                    ' An empty From or To after resolution ends the handler without sending; the
                    ' resolving functions have already shown their own messages.
                    If Not String.IsNullOrEmpty(strFromAddress) And Not String.IsNullOrEmpty(strToAddress) Then

                        ' Create time stamp folder to store the reports to send as attachment
                        strCurrentTimeStamp = Format(Today, "yyyy-MM-dd") & " " & Replace(TimeOfDay, ":", ".")
                        ' Folder name is the date as yyyy-MM-dd, a space, and the time of day with
                        ' colons turned into dots, because colons are not allowed in folder names.
                        strExportTimeStampPath = String.Empty
                        strExportTimeStampPath = System.IO.Path.Combine(CurrentPath("Export", True), strCurrentTimeStamp)
                        strTimeStampFolderPath = String.Empty
                        Dim CurrentlyLoggedonUser As String
                        CurrentlyLoggedonUser = String.Empty
                        ' Only one of these two ends up non-empty. CurrentlyLoggedonUser carries
                        ' the domain name and strTimeStampFolderPath carries the server name, and
                        ' they are passed as the domain and host arguments of the export routines.
                        If Not String.IsNullOrEmpty(ReportDomainName) Then
                            CurrentlyLoggedonUser = ReportDomainName
                        Else
                            strTimeStampFolderPath = ReportServerName
                        End If
                        If IsTableExport Then
                            If Not String.IsNullOrEmpty(HeaderName) Then
                                ' HeaderName is passed as FieldDisplayName; when it is empty, the
                                ' optional default "" leaves the query's own column names.
                                ShowReportViewerEX_Email(ReportName, SQLQUERY, DBName, strExportTimeStampPath, Me.cboExportFormat.SelectedItem.ToString, HeaderName, CurrentlyLoggedonUser, strTimeStampFolderPath)
                            Else
                                ShowReportViewerEX_Email(ReportName, SQLQUERY, DBName, strExportTimeStampPath, Me.cboExportFormat.SelectedItem.ToString, , CurrentlyLoggedonUser, strTimeStampFolderPath)
                            End If

                        Else
                            If Not String.IsNullOrEmpty(HeaderName) Then
                                ' The argument order differs from the table export: the server
                                ' name goes in the sixth slot and the header names in the eighth,
                                ' with the report-name slot left at its default.
                                ShowReportViewer_Email(ReportName, SQLQUERY, DBName, strExportTimeStampPath, Me.cboExportFormat.SelectedItem.ToString, strTimeStampFolderPath, , HeaderName)
                            Else
                                ShowReportViewer_Email(ReportName, SQLQUERY, DBName, strExportTimeStampPath, Me.cboExportFormat.SelectedItem.ToString, strTimeStampFolderPath, , )

                            End If
                        End If


                        ' Expected attachment: <Export>\<time stamp>\<ReportName>.<format>. If the
                        ' export wrote a different name, the search below finds the file.
                        strAttachmentPath = System.IO.Path.Combine(CurrentPath("Export", True), strCurrentTimeStamp & "\" & mReportName & "." & strAttachmentFormat)
                        ' The zip archive goes beside the attachment under the same base name.
                        attachmentFileName = System.IO.Path.Combine(CurrentPath("Export", True), strCurrentTimeStamp & "\" & mReportName & ".zip")

                        ' Only the Export root is created here. The time-stamp folder must already
                        ' exist from the export step, or GetFiles below throws and the outer
                        ' handler logs it.
                        If Not System.IO.Directory.Exists(CurrentPath("Export", True)) Then
                            System.IO.Directory.CreateDirectory(CurrentPath("Export", True))
                        End If
                        ' Fallback: take the first file with the chosen extension anywhere under
                        ' the time-stamp folder.
                        If Not System.IO.File.Exists(strAttachmentPath) Then
                            For Each tempFilename In System.IO.Directory.GetFiles(strExportTimeStampPath, "*." & strAttachmentFormat, System.IO.SearchOption.AllDirectories)
                                strAttachmentPath = tempFilename
                                ' The zip name reuses the found path with the extension swapped.
                                ' For "...\Report.pdf", the index after the last dot points at
                                ' "pdf", removing format-length (3) characters and appending "zip"
                                ' gives "...\Report.zip".
                                attachmentFileName = strAttachmentPath.Remove(strAttachmentPath.LastIndexOf(".") + 1, strAttachmentFormat.Length) + "zip"
                                ' Leaves the loop after the first match.
                                GoTo Outloop
                            Next
                        End If
Outloop:
                        ' The raw From text is passed as the display name, so a typed login name
                        ' shows as the sender's name while the resolved address is used as the
                        ' sender.
                        bReturn = SendEmail(strFromAddress, strToAddress, stringSubject, strBodyText, strAttachmentFormat, strSMTPServerName, strAttachmentPath, blnIsZipNeeded, attachmentFileName, strMsg, txtFromAddress.Text)

                        ' The SMTP server and sender are stored only after a successful send.
                        If bReturn Then
                            If Not String.IsNullOrEmpty(strFromAddress) Then
                                StoreConfigSettings(txtSMTPServerName.Text, strFromAddress)
                            Else
                                StoreConfigSettings(txtSMTPServerName.Text, txtFromAddress.Text)
                            End If
                            WriteToLog(0, "Mail was sent successfully", MODULE_NAME, "cmdSend_Click")
                            ' Close does not end this handler, so the export folder below is still
                            ' deleted.
                            Me.Close()

                        Else
                            ' strMsg holds either the list of failed recipients or the exception
                            ' text from SendEmail; the form stays open for another attempt.
                            If Not String.IsNullOrEmpty(strMsg) Then
                                MessageBox.Show(strMsg, "E-mail", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            End If
                        End If

                        ' Delete export folder
                        If System.IO.Directory.Exists(strExportTimeStampPath) Then
                            ' Recursive delete removes the export file and any zip. SendEmail has
                            ' already disposed the attachment and the message, releasing the file
                            ' handles.
                            System.IO.Directory.Delete(strExportTimeStampPath, True)
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            ' Any exception is only logged; the user sees no message and the form stays open.
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "cmdSend_Click()")
        Finally
            objActiveDirectory = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Resolves the From box into a single address in the ByRef output. Returns True only when a
    ''' value results that passes IsValidMailAddress; on every failure it shows a message box.
    ''' </summary>
    Private Function GetFromAddress(ByVal FromTextBox As TextBox, ByRef strFromAddress As String) As Boolean
        GetFromAddress = False
        Try
            If Not String.IsNullOrEmpty(FromTextBox.Text.Trim) Then
                ' Check if ; entered, so that the text can be a fullpath name since current logic cannot resolve full path (delimited by ;) or login name into proper address
                If FromTextBox.Text.Contains(";") Then
                    ' An empty result here always ends in the invalid-address message below.
                    strFromAddress = String.Empty
                Else
                    ' Check for @, if @ is present no need to call active directory to resolve the address
                    If FromTextBox.Text.Contains("@") Then
                        strFromAddress = FromTextBox.Text.Trim
                    Else
                        Dim objActiveDirectory As Pelvera.DirectoryServices.ActiveDirectory = New Pelvera.DirectoryServices.ActiveDirectory("Admin Report Kit for Windows Enterprise", "SELLETO", CurrentPath("SELLETOErrorLog.Log", True))
                        ' The lookup writes straight into the ByRef output, so the resolved value
                        ' goes through the same format check as a typed address.
                        objActiveDirectory.GetEMailAddressForADObjects((FromTextBox.Text.Trim), strFromAddress)

                    End If
                End If
                ' Check the format of the address is right or wrong
                If Not IsValidMailAddress(strFromAddress) Then
                    strFromAddress = String.Empty
                End If
                ' Set to True first, then turned back to False when the check left the address
                ' empty.
                GetFromAddress = True
                If String.IsNullOrEmpty(strFromAddress) Then
                    MessageBox.Show("Enter a valid From address in someone@example.com format.", "E-mail", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    GetFromAddress = False
                End If
            Else
                MessageBox.Show("Enter a value for From address.", "E-mail", MessageBoxButtons.OK, MessageBoxIcon.Information)
                GetFromAddress = False

            End If
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetFromAddress")
            GetFromAddress = False
        End Try
    End Function
    Private Function GetToAddress(ByVal ToTextBox As RichTextBox, ByRef strToAddress As String) As Boolean
        GetToAddress = False
        Dim strTempAddressArray(-1) As String
        Dim iCount As Integer
        Dim objActiveDirectory As Pelvera.DirectoryServices.ActiveDirectory

        Try
            If Not String.IsNullOrEmpty(ToTextBox.Text.Trim) Then
                ' TrimEnd removes trailing ";" and spaces so a closing separator does not produce
                ' an empty last entry that would fail.
                strTempAddressArray = ToTextBox.Text.Trim.TrimEnd(";"c, " "c).Split(";"c)
                For iCount = 0 To strTempAddressArray.GetUpperBound(0)
                    ' Resolve the entry to a proper address
                    If Not String.IsNullOrEmpty(strTempAddressArray(iCount)) Then
                        ' This check is to avoid calls to active directory which are costly
                        If strTempAddressArray(iCount).Contains("@") Then
                            ' strToAddress serves as a scratch value for each entry here; the
                            ' final joined list is built after the loop.
                            strToAddress = strTempAddressArray(iCount).Trim
                        Else
                            objActiveDirectory = New Pelvera.DirectoryServices.ActiveDirectory("Admin Report Kit for Windows Enterprise", "SELLETO", CurrentPath("SELLETOErrorLog.Log", True))
                            objActiveDirectory.GetEMailAddressForADObjects((strTempAddressArray(iCount).Trim), strToAddress)
                        End If
                        strTempAddressArray(iCount) = strToAddress
                    Else
                        strTempAddressArray(iCount) = String.Empty
                    End If
                    ' Check the format of the address is right or wrong
                    If Not IsValidMailAddress(strTempAddressArray(iCount)) Then
                        strTempAddressArray(iCount) = String.Empty
                    End If
                Next
                ' Provisional result; the joining loop below sets False for any entry left empty.
                GetToAddress = True
            Else
                ' With an empty box the array keeps upper bound -1, so the joining loop runs zero
                ' times and the output becomes "".
                MessageBox.Show("Enter a value for To address.", "E-mail", MessageBoxButtons.OK, MessageBoxIcon.Information)
                GetToAddress = False

            End If
            ' Rebuilds the output from the checked entries only.
            strToAddress = ""
            For iCount = 0 To strTempAddressArray.GetUpperBound(0)
                If String.IsNullOrEmpty(strTempAddressArray(iCount)) Then
                    ShowBaloonTooltip("Enter a valid To address in someone@example.com format.", txtToAddress, "E-mail", ToolTipIcon.Info)
                    ShowBaloonTooltip("Enter a valid To address in someone@example.com format.", txtToAddress, "E-mail", ToolTipIcon.Info)
                    GetToAddress = False
                Else
                    If iCount = 0 Then
                        strToAddress = strToAddress & strTempAddressArray(iCount)
                    Else
                        strToAddress = strToAddress & ";" & strTempAddressArray(iCount)
                    End If

                End If

            Next
        Catch ex As Exception
            ' On an exception the output is cleared.
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetToAddress")
            strToAddress = ""
        End Try

    End Function
    ''' <summary>
    ''' Builds a MailMessage with one attachment and sends it through an SmtpClient for the given
    ''' host. Returns True only when Send completes. ReportStatus receives the failure text, or ""
    ''' on success. Recipients are split on ";" and empty pieces are skipped.
    ''' </summary>
    Public Function SendEmail(ByVal sender As String, ByVal recipients As String, ByVal subject As String, ByVal body As String, ByVal attachmentFormat As String, ByVal smtpServerName As String, ByVal attachmentPath As String, ByVal IsZipNeeded As Boolean, ByVal ZipfilePathName As String, Optional ByRef ReportStatus As String = "", Optional ByVal SenderDisplayName As String = "") As Boolean
        Dim strSMTPError As String = ""
        SendEmail = False
        Dim strMailFailureStatus As String = ""
        Dim seperator As Char = ";"
        Dim AttachmentFile As String = ""
        Try
            Dim zipStatus As Boolean = False
            ' An empty server name is replaced by the literal host name "Default".
            If String.IsNullOrEmpty(smtpServerName) Then
                smtpServerName = "Default"
            End If
            strSMTPError = smtpServerName
            If Not String.IsNullOrEmpty(strSMTPError) Then
                Dim msg As New System.Net.Mail.MailMessage
                If Not String.IsNullOrEmpty(SenderDisplayName) Then
                    ' Without a display name, the address itself is used as the name. MailAddress
                    ' throws on a malformed address, and the outer handler records that in
                    ' ReportStatus.
                    msg.From = New System.Net.Mail.MailAddress(sender, SenderDisplayName)
                Else
                    msg.From = New System.Net.Mail.MailAddress(sender, sender)
                End If
                Dim strToStringArray() As String = recipients.Split(seperator)
                For Each strEMail As String In strToStringArray
                    If Not String.IsNullOrEmpty(strEMail) Then
                        ' A malformed recipient throws here and is also reported through the outer
                        ' handler.
                        msg.To.Add(strEMail)
                    End If
                Next
                msg.Subject = subject
                msg.Body = body
                ' Zipping happens only on request. If ZipFilesAndFolders returns False, the
                ' unzipped file is attached instead.
                If IsZipNeeded Then
                    zipStatus = ZipFilesAndFolders(attachmentPath, ZipfilePathName)
                End If
                Dim AttachmentObject As System.Net.Mail.Attachment
                If zipStatus Then
                    AttachmentObject = New System.Net.Mail.Attachment(ZipfilePathName)
                Else
                    AttachmentObject = New System.Net.Mail.Attachment(attachmentPath)
                End If

                msg.Attachments.Add(AttachmentObject)

                Dim client As System.Net.Mail.SmtpClient = Nothing

                Try

                    ' No credentials, port or SSL settings are applied here, only the host name.
                    client = New System.Net.Mail.SmtpClient(strSMTPError)
                    client.Send(msg)
                    SendEmail = True
                    msg.Attachments.Clear()
                    client = Nothing
                    AttachmentObject.Dispose()
                Catch ex_InvalidRec As System.Net.Mail.SmtpFailedRecipientsException
                    SendEmail = False
                    WriteToLog(Err.Number, Err.Description, MODULE_NAME, "SendEmail - SMTPException")
                    strMailFailureStatus = "Failed to deliver message to following recipients."
                    ' Builds the status as a header line followed by one failed recipient per
                    ' line.
                    For i As Integer = 0 To ex_InvalidRec.InnerExceptions.Length - 1
                        WriteToLog(Err.Number, Err.Description, MODULE_NAME, "SendEmail - Failed to deliver message to " & ex_InvalidRec.InnerExceptions(i).FailedRecipient)
                        strMailFailureStatus = strMailFailureStatus & vbNewLine & ex_InvalidRec.InnerExceptions(i).FailedRecipient
                    Next i
                Catch ex As System.Net.Mail.SmtpException
                    SendEmail = False
                    strMailFailureStatus = strMailFailureStatus & ex.Message
                    WriteToLog(Err.Number, Err.Description, MODULE_NAME, " SendEmail - SMTPException")
                Catch ex As Exception
                    SendEmail = False
                    strMailFailureStatus = strMailFailureStatus & ex.Message
                    WriteToLog(Err.Number, Err.Description, MODULE_NAME, "SendEmail")
                Finally
                    ' Disposing the attachment and message releases the attached file so the
                    ' caller can delete the export folder.
                    AttachmentObject.Dispose()
                    msg.Dispose()
                    ' TypeOf ... Is gives False for Nothing, so this also covers a client that was
                    ' never created or was already cleared.
                    If TypeOf client Is IDisposable Then DirectCast(client, IDisposable).Dispose()
                End Try
            Else
                strMailFailureStatus = strMailFailureStatus & "SMTP Server name is not set. Go to Tools menu and click E-mail Settings to Enter SMTP Server name."
                WriteToLog(Err.Number, "SMTP Server name is not set. Go to Tools menu and click E-mail Settings to Enter SMTP Server name.", MODULE_NAME, "SendEmail")
                SendEmail = False
            End If
        Catch ex As Exception
            SendEmail = False
            strMailFailureStatus = strMailFailureStatus & ex.Message
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "SendEmail")
        Finally
            ' Set in Finally so the caller always receives the collected failure text.
            ReportStatus = strMailFailureStatus
        End Try
        If Not String.IsNullOrEmpty(ReportStatus) Then
        End If
    End Function
    ''' <summary>
    ''' Adds a file, or every file in a folder and its subfolders, to the package. Entry names are
    ''' the path relative to rootPath, which ZipFilesAndFolders must set so that it prefixes every
    ''' item.
    ''' </summary>
    Private Sub AddFilesAndFolder(ByVal itemToZip As String, ByVal zipFilePackage As System.IO.Packaging.Package)
        Dim relativePath As String = ""
        Try
            If System.IO.Directory.Exists(itemToZip) Then
                If System.IO.Directory.GetFiles(itemToZip).Length > 0 Then
                    ' For Loop to add files to Zip file 
                    For Each item In System.IO.Directory.GetFiles(itemToZip)
                        ' The +1 skips the separator. With rootPath "C:\Out\T",
                        ' "C:\Out\T\sub\a.pdf" becomes the entry "sub\a.pdf".
                        relativePath = item.Substring(rootPath.Length + 1, item.Length - rootPath.Length - 1)
                        AddFileToZip(relativePath, item, zipFilePackage)
                    Next
                End If
                If System.IO.Directory.GetDirectories(itemToZip).Length > 0 Then
                    ' Recursive call for any directories 
                    For Each folder In System.IO.Directory.GetDirectories(itemToZip)
                        ' Recurses once per subfolder level; rootPath is unchanged, so nested
                        ' files keep their subfolder prefix.
                        AddFilesAndFolder(folder, zipFilePackage)
                    Next
                End If
            Else
                ' To Handle when only single file is given 
                If System.IO.File.Exists(itemToZip) Then
                    ' For a single file, rootPath is its folder, so the entry name is just the
                    ' file name, such as "Report.pdf".
                    relativePath = itemToZip.Substring(rootPath.Length + 1, itemToZip.Length - rootPath.Length - 1)
                    AddFileToZip(relativePath, itemToZip, zipFilePackage)
                End If
            End If
        Catch ex As Exception
            ' Errors are logged and swallowed, so the caller is not told that an item was left out
            ' of the archive.
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "AddFilesAndFolder")
        End Try
    End Sub
    ''' <summary>
    ''' Writes one file into the package as a part named after zipPath. Package parts also cause a
    ''' [Content_Types].xml entry to be written into the archive.
    ''' </summary>
    Private Sub AddFileToZip(ByVal zipPath As String, ByVal sourceFilePath As String, ByVal zipFilePackage As System.IO.Packaging.Package)
        Dim uriPartPath As String = ""
        Dim fileMIMEType As String = ""
        Try
            If zipPath.Contains(" ") Then
                ' Spaces become underscores in the part name, so "My Report.pdf" is stored as part
                ' "/My_Report.pdf".
                uriPartPath = zipPath.Replace(" ", "_")
            Else
                uriPartPath = zipPath
            End If
            Dim partUri As System.Uri = System.IO.Packaging.PackUriHelper.CreatePartUri(New Uri(uriPartPath, UriKind.Relative))
            ' CreatePart throws when the part already exists, so an existing part with the same
            ' name is deleted and replaced.
            If zipFilePackage.PartExists(partUri) Then
                zipFilePackage.DeletePart(partUri)
            End If
            ' Find the type of File 
            fileMIMEType = "application/zip"
            ' Lowercased so ".PDF" matches the cases below.
            Dim strExtension As String = System.IO.Path.GetExtension(sourceFilePath).ToLower
            Select Case strExtension
                Case ".xml" : fileMIMEType = "text/xml"
                Case ".txt" : fileMIMEType = "text/plain"
                Case ".rtf" : fileMIMEType = "application/rtf"
                Case ".gif" : fileMIMEType = "image/gif"
                Case ".jpeg" : fileMIMEType = "image/jpeg"
                Case ".tiff" : fileMIMEType = "image/tiff"
                Case ".pdf" : fileMIMEType = "application/pdf"
                ' These extensions set nothing, so they keep the initial "application/zip" type.
                Case ".doc", ".docx", ".ppt"
                Case ".xls" : fileMIMEType = "application/octet-stream"
                Case Else
                    fileMIMEType = "application/octet-stream"
            End Select
            ' Add the File to Package
            Dim zipPackagePart As System.IO.Packaging.PackagePart = zipFilePackage.CreatePart(partUri, fileMIMEType, System.IO.Packaging.CompressionOption.Normal)
            ' The whole file is read into memory and written to the part stream, which Using
            ' closes; the part is stored with Normal compression.
            Dim fileBytes As Byte() = System.IO.File.ReadAllBytes(sourceFilePath)
            Using partStream As System.IO.Stream = zipPackagePart.GetStream()
                partStream.Write(fileBytes, 0, fileBytes.Length)
            End Using
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "AddFileToZip")
        End Try
    End Sub

    ''' <summary>
    ''' Creates a zip package at zipFilePath from a ";"-separated list of files and folders,
    ''' skipping items that do not exist. Returns True once the package is flushed and closed
    ''' without an exception.
    ''' </summary>
    Public Function ZipFilesAndFolders(ByVal itemToZip As String, ByVal zipFilePath As String) As Boolean
        ZipFilesAndFolders = False
        Dim Seperator As Char = ";"
        Dim zipFilePackage As System.IO.Packaging.Package = Nothing

        Try
            ' Delete ZipPath if it exists
            If Not String.IsNullOrEmpty(zipFilePath) Then
                Try
                    If System.IO.File.Exists(zipFilePath) Then
                        System.IO.File.Delete(zipFilePath)
                    End If
                Catch ex As Exception
                    WriteToLog(Err.Number, Err.Description, MODULE_NAME, "ZipFilesAndFolders")
                End Try

            End If
            ' An empty or invalid path throws here, giving False, and SendEmail then attaches the
            ' plain file.
            zipFilePackage = System.IO.Packaging.Package.Open(zipFilePath, System.IO.FileMode.OpenOrCreate, System.IO.FileAccess.ReadWrite)
            For Each item As String In itemToZip.Split(Seperator)
                If System.IO.Directory.Exists(item) Then
                    ' For a folder, entries are relative to the folder itself, so the folder's own
                    ' name is not part of the entry names.
                    rootPath = item
                    AddFilesAndFolder(item, zipFilePackage)
                ElseIf System.IO.File.Exists(item) Then
                    Dim itemInfo As System.IO.FileInfo = New System.IO.FileInfo(item)
                    ' For a file, rootPath is its containing folder.
                    rootPath = itemInfo.Directory.FullName
                    AddFilesAndFolder(item, zipFilePackage)
                End If
            Next
            ' Flush writes the parts and Close finishes the archive; Finally calls Close again
            ' only as a guard.
            ZipFilesAndFolders = True
            zipFilePackage.Flush()
            zipFilePackage.Close()
        Catch ex As Exception
            ZipFilesAndFolders = False
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "ZipFilesAndFolders")
        Finally
            Try
                If zipFilePackage IsNot Nothing Then zipFilePackage.Close()
            Catch ex As Exception
                WriteToLog(Err.Number, Err.Description, MODULE_NAME, "ZipFilesAndFolders")
            End Try
        End Try
    End Function
    ''' <summary>
    ''' Runs the same GetDisplayNames call that cmdSend_Click uses as its gate, ignoring the result.
    ''' </summary>
    Private Sub CheckNameButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckNameButton.Click
        Dim objActiveDirectory As Pelvera.DirectoryServices.ActiveDirectory
        Try
            objActiveDirectory = New Pelvera.DirectoryServices.ActiveDirectory("Admin Report Kit for Windows Enterprise", "SELLETO", CurrentPath("SELLETOErrorLog.Log", True))
            objActiveDirectory.GetDisplayNames(Me.txtToAddress)

        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "CheckNameButton_Click()")
        Finally
            objActiveDirectory = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' On the first activation only, loads the stored SMTP server and sender. The stored sender
    ''' replaces the From text only when it is non-empty. The subject defaults to the report name as
    ''' set before display, and the first export format is selected.
    ''' </summary>
    Private Sub E_MailWindow_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        If blnfrmActivated = False Then
            Dim strCurrentloggedonuser As String = ""
            Dim strPrevSMTP As String = ""
            blnfrmActivated = True
            GetPreviousSettings(strPrevSMTP, strCurrentloggedonuser)
            If Not String.IsNullOrEmpty(strCurrentloggedonuser) Then
                Me.txtFromAddress.Text = strCurrentloggedonuser
            End If
            Me.txtSMTPServerName.Text = strPrevSMTP
            Me.txtEmailSubject.Text = mReportName
            If Me.cboExportFormat.Items.Count > 0 Then Me.cboExportFormat.SelectedIndex = 0
        End If
    End Sub
    ''' <summary>
    ''' Looks up a user by sAMAccountName and returns their cn, or "" on any failure. It binds to
    ''' RootDSE to read defaultNamingContext, binds to that domain root, and then searches the
    ''' subtree for a person/user object with that account name.
    ''' </summary>
    Private Function CurrentlyLoggedonUserName(ByVal UserName As String) As String
        CurrentlyLoggedonUserName = String.Empty
        ' Setup a DirectoryEntry object.
        Dim myDirectoryEntry As DirectoryServices.DirectoryEntry = Nothing
        Dim myDirectorySearcher As DirectoryServices.DirectorySearcher = Nothing
        Dim mySearchResultColl As DirectoryServices.SearchResultCollection
        Dim mySearchResult As DirectoryServices.SearchResult
        Dim myPath As String = String.Empty
        Dim strdefaultNamingContext As String = String.Empty
        Try
            If OpenDirectoryEntryObject("LDAP://RootDSE", String.Empty, String.Empty, DirectoryServices.AuthenticationTypes.Secure, myDirectoryEntry) Then
                ' If the attribute is missing, Item(0) throws and the handler returns "".
                strdefaultNamingContext = myDirectoryEntry.Properties("defaultNamingContext").Item(0).ToString()
                If Not String.IsNullOrEmpty(strdefaultNamingContext) Then
                    myPath = "LDAP://" & strdefaultNamingContext
                    ' If the naming context is empty, myPath stays "" and the next bind returns
                    ' False, so the result stays empty.
                    myDirectoryEntry.Close()
                    myDirectoryEntry = Nothing
                End If
                If OpenDirectoryEntryObject(myPath, String.Empty, String.Empty, DirectoryServices.AuthenticationTypes.Secure, myDirectoryEntry) Then
                    ' Filter special characters are escaped, backslash first so later escapes are
                    ' not escaped again; "a*b" becomes "a\2ab". Nothing is treated as "".
                    Dim strEscapedUserName As String = If(UserName, "").Replace("\", "\5c").Replace("*", "\2a").Replace("(", "\28").Replace(")", "\29").Replace(Chr(0), "\00")
                    If OpenDirectorySearcher(myDirectoryEntry, DirectoryServices.SearchScope.Subtree, New String() {"cn", "sAMAccountName"}, String.Concat("(&(ObjectCategory=person)(objectclass=user)(sAMAccountName=", strEscapedUserName, "))"), myDirectorySearcher) Then
                        mySearchResultColl = myDirectorySearcher.FindAll()
                        If mySearchResultColl.Count > 0 Then
                            For Each mySearchResult In mySearchResultColl
                                ' Each result overwrites the value, so when several accounts
                                ' match, the last one returned wins.
                                CurrentlyLoggedonUserName = mySearchResult.Properties("cn").Item(0).ToString()
                            Next
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "CurrentlyLoggedonUserName")
            CurrentlyLoggedonUserName = String.Empty
        End Try
    End Function

    Private Sub CloseButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Setting DialogResult lets a ShowDialog caller see a cancel.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub CheckNamesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckNamesToolStripMenuItem.Click
        ' The menu item reuses the Check Names button handler.
        CheckNameButton_Click(CheckNameButton, New System.EventArgs)
    End Sub

    Private Sub txtToAddress_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtToAddress.TextChanged
        If txtToAddress.Text.Length = 0 Then
            ' A RichTextBox inherits formatting at the insertion point, so resetting it when the
            ' box is emptied keeps new text from carrying over earlier styling.
            txtToAddress.SelectionFont = New Font(Control.DefaultFont, FontStyle.Regular)
            txtToAddress.SelectionColor = SystemColors.WindowText
        End If
    End Sub

    Private Sub cmdAddressBook_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddressBook.Click
        Dim objActiveDirectory As Pelvera.DirectoryServices.ActiveDirectory = New Pelvera.DirectoryServices.ActiveDirectory("Admin Report Kit for Windows Enterprise", "SELLETO", CurrentPath("SELLETOErrorLog.Log", True))
        ' Opens the address-book dialog owned by this form to fill the To box.
        objActiveDirectory.ShowAddressBookDialog(txtToAddress, Me)
        objActiveDirectory = Nothing

    End Sub

    ''' <summary>
    ''' Reconfigures the single shared ToolTip1 on each call and shows a balloon anchored to the
    ''' given control. The mouse and text handlers below clear it.
    ''' </summary>
    Private Sub ShowBaloonTooltip(ByVal TipString As String, ByRef Parent As IWin32Window, Optional ByVal TipCaption As String = "", Optional ByRef Tipicon As ToolTipIcon = ToolTipIcon.None)
        With ToolTip1
            .ToolTipTitle = TipCaption
            .ToolTipIcon = Tipicon
            .ShowAlways = False
            .IsBalloon = True
            .BackColor = Color.AliceBlue
            .Show(TipString, Parent)
        End With
    End Sub

    Private Sub txtSMTPServerName_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtSMTPServerName.MouseDown, txtFromAddress.MouseDown, txtToAddress.MouseDown
        ' Clicking any of the three boxes removes all balloon tips.
        ToolTip1.RemoveAll()
    End Sub
    ''' <summary>
    ''' Balloons clear while typing in the SMTP or From box, but for the To box only once it is
    ''' validated on leaving.
    ''' </summary>
    Private Sub txtSMTPServerName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSMTPServerName.TextChanged, txtFromAddress.TextChanged, txtToAddress.Validated
        ToolTip1.RemoveAll()

    End Sub
    Public Function IsValidMailAddress(ByVal EmailAddress As String) As Boolean
        IsValidMailAddress = False
        Dim strArr() As String = {}

        Try
            If Not String.IsNullOrEmpty(EmailAddress) Then

                ' Remove the leading and trailing spaces.
                EmailAddress = EmailAddress.Trim()
                ' Email address must not be null or empty
                ' Email address should be contain @ symbol
                ' Email address must not begin with .
                ' Email address must not end with .
                ' Email address must not contain ..
                ' Email address must not begin with @
                ' Email address must not end with @
                ' Email address must not have more than one @
                ' Email address's end part must contain .
                ' Email address's end part must not begin with -
                ' Email address's Start part must not end with .
                If Not EmailAddress.Contains("@") Then Exit Function
                If EmailAddress.StartsWith(".") Then Exit Function
                If EmailAddress.EndsWith(".") Then Exit Function
                If EmailAddress.Contains("..") Then Exit Function
                If EmailAddress.StartsWith("@") Then Exit Function
                If EmailAddress.EndsWith("@") Then Exit Function
                strArr = EmailAddress.Split("@")
                ' An upper bound above 1 means more than one "@".
                If strArr.GetUpperBound(0) > 1 Then Exit Function
                ' strArr(1) exists here because the address contains "@" and does not start or end
                ' with it.
                If Not strArr(1).Contains(".") Then Exit Function
                If strArr(1).StartsWith("-") Then Exit Function
                If strArr(0).EndsWith(".") Then Exit Function

                ' Valid mail settings given
                IsValidMailAddress = True

            End If
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "IsValidMailSettingsGiven")
            IsValidMailAddress = False
        End Try
    End Function
    ''' <summary>
    ''' Creates a searcher in the ByRef output. A PageSize of 1000 turns on paged searching, so
    ''' results past the server's size limit are still returned.
    ''' </summary>
    Public Function OpenDirectorySearcher(ByVal objDirectoryEntry As DirectoryServices.DirectoryEntry, ByVal SearchScopeMode As DirectoryServices.SearchScope, ByVal PropertiesToLoad() As String, ByVal FilterString As String, ByRef objDirectorySearcher As DirectoryServices.DirectorySearcher) As Boolean
        Try
            objDirectorySearcher = New DirectoryServices.DirectorySearcher(objDirectoryEntry)

            With objDirectorySearcher
                .SearchScope = SearchScopeMode
                .PropertiesToLoad.AddRange(PropertiesToLoad)
                .PageSize = 1000
                .Filter = FilterString
            End With
            Return True

        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "OpenDirectorySearcher")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Creates a DirectoryEntry in the ByRef output. With an empty user name, the current
    ''' credentials are used and AuthenticationMode is ignored. An empty path returns False, the
    ''' default value. Construction does not bind, so a bad path first fails when a property is
    ''' read.
    ''' </summary>
    Public Function OpenDirectoryEntryObject(ByVal ADsPath As String, ByVal strUserName As String, ByVal strPassword As String, ByVal AuthenticationMode As DirectoryServices.AuthenticationTypes, ByRef objDirectoryEntry As DirectoryServices.DirectoryEntry) As Boolean
        Try
            If Not String.IsNullOrEmpty(ADsPath) Then
                If strUserName = "" Then
                    objDirectoryEntry = New DirectoryServices.DirectoryEntry(ADsPath)
                Else
                    objDirectoryEntry = New DirectoryServices.DirectoryEntry(ADsPath, strUserName, strPassword, AuthenticationMode)
                End If
                Return True
            End If
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "OpenDirectoryEntryObject Binding to the object path '" & ADsPath & "' using credential '" & strUserName & "'")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Runs the query through late-bound ADO, renames fields from FieldDisplayName, builds the
    ''' report with "Report Name" and optional "Source" headers, and exports it into the time-stamp
    ''' folder.
    ''' </summary>
    Public Function ShowReportViewer_Email(ByVal strReportTitle As String, ByVal StrQuery As String, ByVal strDBFullPath As String, ByVal strTimeStampFolderPath As String, ByVal strExportFormat As String, ByVal strDomainORServerName As String, Optional ByVal reportname As String = "", Optional ByVal FieldDisplayName As String = "") As Boolean

        Dim adoConn As Object = Nothing
        Dim adoRs As Object = Nothing
        Dim objARKRV As Pelvera.ReportViewer.Manager.Main = Nothing
        Dim strExportStatus As String = ""
        Dim aryTemp() As String = Nothing
        ShowReportViewer_Email = False

        Try
            adoConn = CreateObject("ADODB.Connection")
            adoRs = CreateObject("ADODB.RecordSet")

            ' An empty query returns before the cursor or the connection is touched; Finally still
            ' closes the two created objects.
            If ISEmpty(StrQuery) = True Then Exit Function

            Cursor.Current = Cursors.WaitCursor

            mMain.CheckEval(False)

            Dim bIsShareware As Boolean = False


            ' The viewer receives the inverse of GB_FullVersion as its shareware flag.
            If GB_FullVersion = True Then
                bIsShareware = False
            Else
                bIsShareware = True
            End If

            If OpenConnection(adoConn, strDBFullPath) = True Then

                'Fill in the recordset using the supplied SQL query FileDBPath
                Err.Clear()

                If OpenRecordSet(adoRs, StrQuery, adoConn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly) = True Then

                    'Create and initialize the report viewer.
                    objARKRV = New Pelvera.ReportViewer.Manager.Main("Admin Report Kit for Windows Enterprise", "7.4.1", "SELLETO", Application.StartupPath, CurrentPath("SELLETOErrorLog.log", True), bIsShareware, "", 10, False, False, True, False)

                    'Add the report header
                    objARKRV.AddReportHeader("Report Name", strReportTitle)
                    If Not ISEmpty(strDomainORServerName) Then
                        objARKRV.AddReportHeader("Source", strDomainORServerName)
                    End If
                    ' The header above keeps the original title; only the export file name is
                    ' changed, so "Users: A/B" is exported as "Users- A-B".
                    strReportTitle = strReportTitle.Replace(":", "-")
                    strReportTitle = strReportTitle.Replace("/", "-")
                    strReportTitle = strReportTitle.Replace("=", "-")


                    'set header as fields name
                    If Not String.IsNullOrEmpty(FieldDisplayName) Then
                        ' "\tFull Name\tEmail" splits into ["", "Full Name", "Email"], renaming
                        ' field 0 to "Full Name" and field 1 to "Email". The late-bound Let
                        ' assigns each field's Name.
                        aryTemp = FieldDisplayName.Split(vbTab)
                        For intFldLoop As Integer = 1 To aryTemp.GetLength(0) - 1
                            CallByName(adoRs.Fields(intFldLoop - 1), "Name", CallType.Let, aryTemp(intFldLoop))
                        Next
                    End If

                    If objARKRV.CreateReportUsingRecordSet(adoRs) Then

                        'load the report into the report viewer.
                        If (objARKRV.LoadReportViewer()) Then
                            objARKRV.Export(strTimeStampFolderPath, strReportTitle, strExportFormat, True, "")

                        End If
                    End If


                End If

                'Close the recordset and connection object
                CloseRecordset(adoRs, True)

            End If

            'Close the connection
            CloseConnection(adoConn)

        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "ShowReportViewer_Email")
            ShowReportViewer_Email = False
        Finally
            objARKRV = Nothing
            ' These run even after the normal-path closes above, so CloseRecordset and
            ' CloseConnection must accept objects that are already closed.
            If Not adoRs Is Nothing Then CloseRecordset(adoRs, True)
            If Not adoConn Is Nothing Then CloseConnection(adoConn)
        End Try
    End Function

    ''' <summary>
    ''' Fills a DataSet table "ResultTable" through OLE DB, renames columns from FieldDisplayName,
    ''' adds a Domain or Server header and exports the report. The optional domain and host defaults
    ''' are the literal text "Nothing"; cmdSend_Click always passes both, one of them empty.
    ''' </summary>
    Public Function ShowReportViewerEX_Email(ByVal strReportTitle As String, ByVal strQuery As String, ByVal strDBFullPath As String, ByVal strTimeStampFolderPath As String, ByVal strExportFormat As String, Optional ByVal FieldDisplayName As String = "", Optional ByVal strDomainName As String = "Nothing", Optional ByVal strHostName As String = "Nothing") As Boolean
        Dim intFldLoop As Integer
        Dim adoConn As Object
        Dim adoConnnew As ADODB.OleDb.OleDbConnection = Nothing
        Dim adoRsnew As ADODB.OleDb.OleDbDataAdapter = Nothing
        Dim strConnectionString As String = String.Empty
        Dim dsNew As DataSet = Nothing
        Dim adoRs As Object = Nothing
        Dim fld As New Object
        Dim objARKRV As Pelvera.ReportViewer.Manager.Main = Nothing
        Dim strExportStatus As String = ""
        Dim aryTemp() As String = Nothing
        Dim counter As Short = 0
        Try
            Dim bIsEval As Boolean = (gFennodexEvalType = FENNODEXEvalType.FennodexEvalTypeEval)
            ' Finally always assigns the result from counter, replacing this value.
            If bIsEval Then ShowReportViewerEX_Email = True Else ShowReportViewerEX_Email = False
            Dim strReportTitleOriginal As String = strReportTitle
            If ISEmpty(strQuery) = True Then Exit Function

            Cursor.Current = Cursors.WaitCursor

            mMain.CheckEval(False)

            Dim bIsShareware As Boolean = False

            If GB_FullVersion = True Then
                bIsShareware = False
            Else
                bIsShareware = True
            End If

            If OpenOLEDBConnection(adoConnnew, strDBFullPath) = True Then

                adoRsnew = New ADODB.OleDb.OleDbDataAdapter(strQuery, adoConnnew)
                dsNew = New DataSet
                adoRsnew.Fill(dsNew, "ResultTable")
                Err.Clear()
                'set header as fields name
                If Not ISEmpty(FieldDisplayName) Then
                    aryTemp = FieldDisplayName.Split(vbTab)
                    For intFldLoop = 1 To aryTemp.GetLength(0) - 1
                        ' A display name that duplicates another column name throws, and the
                        ' function returns False.
                        dsNew.Tables("ResultTable").Columns(intFldLoop - 1).ColumnName = aryTemp(intFldLoop)
                    Next
                End If

                'Create and initialize the report viewer.
                objARKRV = New Pelvera.ReportViewer.Manager.Main("Admin Report Kit for Windows Enterprise", "7.4.1", "SELLETO", CurrentPath("", False), CurrentPath("SELLETOErrorLog.Log", True), bIsShareware, mMain.gstrLicenseDisplayName, 10, False, False, True, False)
                strReportTitleOriginal = strReportTitleOriginal.Replace(":", "-")
                strReportTitleOriginal = strReportTitleOriginal.Replace("/", "-")
                strReportTitleOriginal = strReportTitleOriginal.Replace("=", "-")
                'Add the report header

                objARKRV.AddReportHeader("Report Name", strReportTitleOriginal)
                ' The domain header takes precedence over the server header; when both are empty,
                ' neither is added.
                If Not (String.IsNullOrEmpty(strDomainName) And String.IsNullOrEmpty(strHostName)) Then
                    If Not strDomainName = "" Then
                        objARKRV.AddReportHeader("Domain ", strDomainName)
                    ElseIf Not strHostName = "" Then
                        objARKRV.AddReportHeader("Server ", strHostName)
                    End If

                End If



                'load the report into the report viewer.
                If objARKRV.CreateReportUsingDataTable(dsNew.Tables("ResultTable")) Then
                    If (objARKRV.LoadReportViewer()) Then

                        ' The export uses strReportTitle as passed; only the header uses the
                        ' dash-replaced copy.
                        objARKRV.Export(strTimeStampFolderPath, strReportTitle, strExportFormat, True, "")
                        ' -1 marks success and converts to True when Finally assigns it to the
                        ' Boolean result; 0 converts to False.
                        counter = -1

                    End If
                End If

            End If
            CloseOLEDBConnection(adoConnnew)
            ' Releases any window left locked by LockWindowUpdate.
            LockWindowUpdate(0)
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "ShowReportViewerEx_Email")
            counter = 0
        Finally
            objARKRV = Nothing
            ' Runs on every path, so the result is True only when the export step was reached.
            ShowReportViewerEX_Email = counter
            If Not adoConnnew Is Nothing Then CloseOLEDBConnection(adoConnnew)
        End Try
    End Function
End Class
