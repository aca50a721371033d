' Provides shared helpers for a directory-services tool: binding to LDAP entries and searchers,
' resolving a server's default naming context, picking LDAP recipient filters, checking mail
' addresses, exporting a report without user interaction, and packing files into a zip package.
' The directory helpers return a Boolean and hand back the bound object through a ByRef argument,
' so callers test the result before using that object. Each routine catches its own errors and
' appends them to a log file through WriteToLogFile, most of them using gErrorLogFileName, which
' must be set first. ZipFilesAndFolders sets rootPath for each item before the two private zip
' routines run, so those routines depend on being called through it.
Option Strict On
Option Explicit On
Imports System.Text.RegularExpressions
Module Common

#Region "Declarations"

    Private Const MODULE_NAME As String = "Pelvera.DirectoryServices.Common"
    Public Const NT_FORMAT As Short = 0
    Public Const AD_FORMAT As Short = 1

    Public gProductLongName As String
    Public gProductShortName As String
    ''' <summary>
    ''' Log file used by most routines here. If it is empty or cannot be written, WriteToLogFile
    ''' shows a message box instead.
    ''' </summary>
    Public gErrorLogFileName As String
    ''' <summary>
    ''' Root folder for the item currently being zipped. ZipFilesAndFolders sets it, and
    ''' AddFilesAndFolder strips it from each file path to get the entry name.
    ''' </summary>
    Private rootPath As String

#End Region

    ''Opens directory searcher object
    Public Function OpenDirectorySearcher(ByVal objDirectoryEntry As System.DirectoryServices.DirectoryEntry, ByVal SearchScopeMode As System.DirectoryServices.SearchScope, ByVal PropertiesToLoad As String(), ByVal FilterString As String, ByRef objDirectorySearcher As System.DirectoryServices.DirectorySearcher) As Boolean
        ' A PropertiesToLoad array of Nothing makes AddRange throw. The error is logged, False is
        ' returned, and the ByRef searcher is left already created.
        Try
            objDirectorySearcher = New System.DirectoryServices.DirectorySearcher(objDirectoryEntry)
            With objDirectorySearcher
                .SearchScope = SearchScopeMode
                .PropertiesToLoad.AddRange(PropertiesToLoad)
                ' A non-zero PageSize makes the searcher run a paged search, so result sets larger
                ' than the server's size limit still come back in full, 1000 entries per page.
                .PageSize = 1000
                .Filter = FilterString
            End With
            Return True
        Catch oExcp As Exception
            WriteToLogFile(MODULE_NAME, "OpenDirectorySearcher", oExcp.Message, gErrorLogFileName)
            Return False
        End Try
    End Function

    ''Create a direcory entry object using the user credential
    Public Function OpenDirectoryEntryObject(ByVal ADsPath As String, ByVal strUserName As String, ByVal strPassword As String, ByVal AuthenticationMode As System.DirectoryServices.AuthenticationTypes, ByRef objDirectoryEntry As System.DirectoryServices.DirectoryEntry) As Boolean
        Try

            ' A null or empty path skips the Try body, so the function falls through and returns
            ' False without touching objDirectoryEntry.
            If Not String.IsNullOrEmpty(ADsPath) Then
                ' In VB a Nothing string equals "", so a missing user name also binds with the
                ' current process credentials, and the password and authentication mode are then
                ' ignored.
                If strUserName = "" Then
                    objDirectoryEntry = New System.DirectoryServices.DirectoryEntry(ADsPath)
                Else
                    objDirectoryEntry = New System.DirectoryServices.DirectoryEntry(ADsPath, strUserName, strPassword, AuthenticationMode)
                End If
                ' Mono reads a rootDSE's attributes only once the entry has looked itself up on the
                ' server, which reading its Name does.
                If ADsPath.EndsWith("/rootDSE", StringComparison.OrdinalIgnoreCase) Then Call objDirectoryEntry.Name.ToString()
                Return True
            End If
        Catch oExp As Exception
            WriteToLogFile(MODULE_NAME, "OpenDirectoryEntryObject  Binding to the object path '" & ADsPath & "' using credential '" & strUserName & "'", Err.Description, gErrorLogFileName)
            Return False
        End Try
    End Function

    ''Procedure to write the details into log file
    Public Sub WriteToLogFile(ByVal strModuleName As String, ByVal strFunctionName As String, ByVal strErrorMessage As String, ByVal ErrLogFileName As String, Optional ByVal ErrorNumber As Long = 0)
        Dim oStream As System.IO.StreamWriter = Nothing
        Try
            oStream = System.IO.File.AppendText(ErrLogFileName)
            If ErrorNumber = 0 Then
                ' Line layout: timestamp, three spaces, module-function, a tab, then the message.
                ' A non-zero ErrorNumber adds the number and another tab before the message.
                oStream.WriteLine(Now.ToString & Space(3) & strModuleName & "-" & strFunctionName & vbTab & strErrorMessage)
            Else
                oStream.WriteLine(Now.ToString & Space(3) & strModuleName & "-" & strFunctionName & vbTab & ErrorNumber & vbTab & strErrorMessage)
            End If
            oStream.Flush()
            oStream.Close()
        Catch ex As Exception
            Windows.Forms.MessageBox.Show("Error occurred while writing to log file: " & vbCrLf & ex.Message, gProductShortName, Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Exclamation)
        Finally
            Try
                If oStream IsNot Nothing Then oStream.Dispose()
            Catch
            End Try
        End Try
    End Sub
    Private Function GetDefalutNamingContextEx(ByVal ServerName As String, ByVal UserName As String, ByVal Password As String) As String
        Dim DirFolderName As String = String.Empty
        Dim objDEntry As System.DirectoryServices.DirectoryEntry = Nothing
        Dim strADSUrl As String
        strADSUrl = String.Empty
        Try
            If String.IsNullOrEmpty(ServerName) Then
                strADSUrl = "LDAP://rootDSE"
            Else
                strADSUrl = "LDAP://" & ServerName & "/rootDSE"
            End If
            If OpenDirectoryEntryObject(strADSUrl, UserName, Password, System.DirectoryServices.AuthenticationTypes.Secure, objDEntry) Then
                ' Item(0) throws when the attribute is absent. The Catch logs it, and Finally
                ' still returns the rootDSE URL built above.
                DirFolderName = objDEntry.Properties("defaultNamingContext").Item(0).ToString()
                If Not String.IsNullOrEmpty(DirFolderName) Then
                    If String.IsNullOrEmpty(ServerName) Then
                        strADSUrl = "LDAP://" & DirFolderName
                    Else
                        strADSUrl = "LDAP://" & ServerName & "/" & DirFolderName
                    End If
                    objDEntry.Close()
                    objDEntry = Nothing
                End If
            End If
        Catch ex As Exception
            WriteToLogFile(MODULE_NAME, "GetDefalutNamingContextEX", ex.Message, gErrorLogFileName)
        Finally
            ' The return value is set in Finally so that every path, including a caught exception,
            ' yields the last URL built.
            GetDefalutNamingContextEx = strADSUrl
            If objDEntry IsNot Nothing Then objDEntry.Close()
        End Try
    End Function
    ''Function to get the default name context
    Public Function GetDefalutNamingContext(ByVal ServerName As String) As String
        On Error Resume Next

        ' Empty credentials reach OpenDirectoryEntryObject as a blank user name, so the bind uses
        ' the current user.
        Return GetDefalutNamingContextEx(ServerName, String.Empty, String.Empty)
    End Function

    ''Function to get the default name context
    Public Function GetDefalutNamingContext(ByVal ServerName As String, ByVal UserName As String, ByVal Password As String) As String
        On Error Resume Next
        Return GetDefalutNamingContextEx(ServerName, UserName, Password)
    End Function

    ''Returns the LDAP filter string
    Public Function GetLDAPFilterString(ByVal RecipientObjectClassName As String) As String
        Dim strFilter As String = String.Empty
        Try
            ' All five names are matched case-insensitively. Any unrecognised name falls
            ' through to the combined filter below.
            If String.Compare(RecipientObjectClassName, "Mailbox-Enabled User", True) = 0 Then
                strFilter = "(&(objectCategory=person)(objectClass=user)(|(homeMDB=*)(msExchHomeServerName=*)))"
            ElseIf String.Compare(RecipientObjectClassName, "Mail-Enabled User", True) = 0 Then
                strFilter = "(&(mailnickname=*)(|(&(objectCategory=person)(objectClass=user)(!(homeMDB=*))(!(msExchHomeServerName=*)))))"
            ElseIf String.Compare(RecipientObjectClassName, "Mail-Enabled Group", True) = 0 Then
                strFilter = "(&(mailnickname=*)(|(&(objectCategory=group)(!(homeMDB=*))(!(msExchHomeServerName=*)))))"
            ElseIf String.Compare(RecipientObjectClassName, "Contact", True) = 0 Then
                strFilter = "(&(objectCategory=person)(objectClass=contact))"
            ElseIf String.Compare(RecipientObjectClassName, "Public Folder", True) = 0 Then
                strFilter = "(&(objectCategory=publicFolder)(objectClass=publicFolder)(|(homeMDB=*)(msExchHomeServerName=*)))"
            Else
                ' Fallback for unknown or null names: matches every mail-nicknamed object that any
                ' of the five named categories would match. A null name falls here too, because
                ' String.Compare with Nothing returns non-zero.
                strFilter = "(&(&(&(mailnickname=*)(|(&(objectCategory=person)(objectClass=user)(!(homeMDB=*))(!(msExchHomeServerName=*)))(&(objectCategory=person)(objectClass=user)(|(homeMDB=*)(msExchHomeServerName=*)))(&(objectCategory=person)(objectClass=contact))(objectCategory=group)(objectCategory=publicFolder)))))"
            End If
            GetLDAPFilterString = strFilter
        Catch ex As Exception
            WriteToLogFile(MODULE_NAME, "GetLDAPFilterString", ex.Message, gErrorLogFileName)
            GetLDAPFilterString = String.Empty
        End Try
    End Function

    ''Determine whether the e-mail address is a valid mail address
    Friend Function IsValidMailAddress(ByVal EmailAddress As String) As Boolean
        Dim IsValidMailAddressRet As Boolean = False
        Dim arrMailDomain(-1) As String
        Try
            Dim txtpattern As String = "^(?("")("".+?""@)|(([0-9a-zA-Z]((\.(?!\.))|[-!#\$%&'\*\+/=\?\^`\{\}\|~\w])*)(?<=[0-9a-zA-Z])@))(?(\[)(\[(\d{1,3}\.){3}\d{1,3}\])|(([0-9a-zA-Z][-\w]*[0-9a-zA-Z]\.)+[a-zA-Z]{2,6}))$"
            ' A Nothing address makes IsMatch throw. The Catch below turns that into a logged
            ' False.
            IsValidMailAddressRet = System.Text.RegularExpressions.Regex.IsMatch(EmailAddress, txtpattern)
        Catch oExp As Exception
            WriteToLogFile(MODULE_NAME, "IsValidMailAddress", oExp.Message, gErrorLogFileName)
            IsValidMailAddressRet = False
        Finally
            IsValidMailAddress = IsValidMailAddressRet
        End Try
    End Function


    ''' <summary>
    ''' Builds the report from the DataTable and exports it to strTimeStampFolderPath without
    ''' showing a window. Returns True only when creating the report and loading the viewer both
    ''' succeed and Export then returns without throwing. Export's own outcome is not checked.
    ''' </summary>
    Public Function ShowReportViewerInNonInteractiveMode(ByVal mReportDTable As DataTable, ByVal strTimeStampFolderPath As String, ByVal strExportFormat As String, ByVal strProductLongName As String, ByVal strProductShortVersion As String, ByVal strProductShortName As String, ByVal strErrorLogFileName As String, ByVal strExportPath As String, ByVal strReportName As String, ByVal IsEval As Boolean, ByVal EvalCount As Integer, ByVal ReportHeaders As Dictionary(Of String, String)) As Boolean
        Dim frmReportViewer As Pelvera.ReportViewer.Manager.Main = Nothing
        Dim ReportHeader As KeyValuePair(Of String, String)

        Try
            ShowReportViewerInNonInteractiveMode = False
            ' A missing table is logged and returns False before the wait cursor is set or a
            ' viewer is created.
            If mReportDTable Is Nothing Then
                WriteToLogFile(MODULE_NAME, "ShowReportViewerInNonInteractiveMode", "DataTable object can not be nothing", strErrorLogFileName)
                Exit Function
            End If

            Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor
            frmReportViewer = New Pelvera.ReportViewer.Manager.Main(strProductLongName, strProductShortVersion, strProductShortName, strExportPath, strErrorLogFileName, IsEval, "", EvalCount, False, False, True, False)
            If Not ReportHeaders Is Nothing Then
                For Each ReportHeader In ReportHeaders
                    frmReportViewer.AddReportHeader(ReportHeader.Key, ReportHeader.Value)
                Next
            End If
            ' Fixed page-setup values (8.5, 11 and four 0.25 values) are applied to every export
            ' from this path.
            frmReportViewer.SetExportPageSetupSettings(True, 8.5D, 11, "", 0.25D, 0.25D, 0.25D, 0.25D)
            If frmReportViewer.CreateReportUsingDataTable(mReportDTable) Then
                If frmReportViewer.LoadReportViewer() Then
                    frmReportViewer.Export(strTimeStampFolderPath, strReportName, strExportFormat, True, "")
                    ShowReportViewerInNonInteractiveMode = True
                End If
            End If
        Catch oExp As Exception
            WriteToLogFile(MODULE_NAME, "ShowReportViewerInNonInteractiveMode", oExp.Message, strErrorLogFileName)
            ShowReportViewerInNonInteractiveMode = False
        Finally
            ShowReportViewerInNonInteractiveMode = ShowReportViewerInNonInteractiveMode
        End Try
    End Function

    ''Adds single file to Zip file
    Private Sub AddFilesAndFolder(ByVal itemToZip As String, ByVal zipFilePackage As System.IO.Packaging.Package, ByVal strErrorLogFileName As String)
        ' Relies on rootPath set by ZipFilesAndFolders. Folders are walked recursively; a single
        ' file is stored under its bare name.
        Dim FilePath As String = ""
        Try
            If System.IO.Directory.Exists(itemToZip) Then
                If System.IO.Directory.GetFiles(itemToZip).Length > 0 Then
                    ' The path relative to the root folder is kept, so the folder tree is
                    ' preserved in the package.
                    For Each Filename As String In System.IO.Directory.GetFiles(itemToZip)
                        ' With rootPath "C:\out" and file "C:\out\sub\a.txt", the entry name
                        ' becomes "sub/a.txt". Slashes are trimmed and turned forward because
                        ' package part URIs use "/".
                        FilePath = Filename.Substring(rootPath.Length).TrimStart("\"c, "/"c).Replace("\", "/")
                        AddFileToZip(FilePath, Filename, zipFilePackage, strErrorLogFileName)
                    Next
                End If
                ' Each subfolder is zipped recursively with the same relative naming.
                If System.IO.Directory.GetDirectories(itemToZip).Length > 0 Then
                    For Each foldername As String In System.IO.Directory.GetDirectories(itemToZip)
                        AddFilesAndFolder(foldername, zipFilePackage, strErrorLogFileName)
                    Next
                End If

            Else
                If System.IO.File.Exists(itemToZip) Then
                    FilePath = System.IO.Path.GetFileName(itemToZip)
                    AddFileToZip(FilePath, itemToZip, zipFilePackage, strErrorLogFileName)
                End If
            End If
        Catch ex As Exception
            WriteToLogFile(MODULE_NAME, "AddFilesAndFolder", ex.Message, strErrorLogFileName)
        End Try

    End Sub
    ''Add single file to Zip file
    Private Sub AddFileToZip(ByVal zipPath As String, ByVal sourceFilePath As String, ByVal zipFilePackage As System.IO.Packaging.Package, ByVal strErrorLogFileName As String)
        Dim fileContent() As Byte
        Dim newPackagePart As System.IO.Packaging.PackagePart
        Dim fileUri As Uri

        Dim partPath As String = ""
        Dim contentType As String = ""
        Try
            If zipPath.Contains("") Then
                ' Spaces become underscores in the part name, so "my dir/a b.pdf" is stored as
                ' "my_dir/a_b.pdf". Two source names that differ only in space versus underscore
                ' therefore map to the same part.
                partPath = zipPath.Replace(" ", "_")
            Else
                partPath = zipPath
            End If

            ' CreatePartUri adds the leading "/" and validates the name. An invalid name throws
            ' here, and that one file is logged and skipped.
            fileUri = System.IO.Packaging.PackUriHelper.CreatePartUri(New Uri(partPath, UriKind.Relative))

            ' Deleting an existing part first lets a later file with the same entry name replace
            ' the earlier one instead of making CreatePart throw.
            If zipFilePackage.PartExists(fileUri) Then zipFilePackage.DeletePart(fileUri)
            contentType = "application/zip"
            ' The content type comes from the lower-cased extension. Any extension not listed,
            ' including ".jpg" and ".tif", gets application/octet-stream.
            Dim fileExt As String = System.IO.Path.GetExtension(sourceFilePath).ToLower()
            If fileExt = ".xml" Then
                contentType = "text/xml"
            ElseIf fileExt = ".txt" Then
                contentType = "text/plain"
            ElseIf fileExt = ".rtf" Then
                contentType = "application/rtf"
            ElseIf fileExt = ".gif" Then
                contentType = "image/gif"
            ElseIf fileExt = ".jpeg" Then
                contentType = "image/jpeg"
            ElseIf fileExt = ".tiff" Then
                contentType = "image/tiff"
            ElseIf fileExt = ".pdf" Then
                contentType = "application/pdf"
            ElseIf fileExt = ".doc" OrElse fileExt = ".docx" OrElse fileExt = ".ppt" OrElse fileExt = ".xls" Then
                contentType = "application/octet-stream"
            Else
                contentType = "application/octet-stream"
            End If
            newPackagePart = zipFilePackage.CreatePart(fileUri, contentType, System.IO.Packaging.CompressionOption.Normal)
            ' The whole file is read into memory before it is written to the part stream.
            fileContent = System.IO.File.ReadAllBytes(sourceFilePath)
            Using partStream As System.IO.Stream = newPackagePart.GetStream()
                partStream.Write(fileContent, 0, fileContent.Length)
            End Using

        Catch ex As Exception
            ' Failures are logged per file and do not stop the other files or change
            ' ZipFilesAndFolders' result.
            WriteToLogFile(MODULE_NAME, "AddFileToZip", ex.Message, strErrorLogFileName)
        End Try
    End Sub
    ''Function to Zip the files and folders
    Public Function ZipFilesAndFolders(ByVal itemToZip As String, ByVal zipFilePath As String, ByVal strErrorLogFileName As String) As Boolean
        ' itemToZip is a semicolon-separated list of files and folders, e.g. "C:\out;C:\log.txt".
        Dim Seperator As Char = ";"c
        Dim Fileinfo As System.IO.FileInfo
        Dim ZipPackage As System.IO.Packaging.Package = Nothing
        Try
            ZipFilesAndFolders = False
            'A new package is created each time
            If Not String.IsNullOrEmpty(zipFilePath) Then
                Try
                    ' Deleting any existing archive first means OpenOrCreate always starts a fresh
                    ' package. If the delete fails, the error is logged and the package is opened
                    ' over the old file.
                    If System.IO.File.Exists(zipFilePath) Then System.IO.File.Delete(zipFilePath)
                Catch ex As Exception
                    WriteToLogFile(MODULE_NAME, "ZipFilesAndFolders", ex.Message, strErrorLogFileName)
                End Try
            End If
            ' An empty or null zipFilePath makes Open throw, which the outer Catch turns into
            ' False.
            ZipPackage = System.IO.Packaging.Package.Open(zipFilePath, System.IO.FileMode.OpenOrCreate, System.IO.FileAccess.ReadWrite)
            Dim ZipContents As String = itemToZip
            Dim fileArray As String() = ZipContents.Split(Seperator)
            For Each File As String In fileArray
                ' For a folder, rootPath is the folder itself, so its contents sit at the archive
                ' root without the folder's own name. Entries that are neither a file nor a folder
                ' are skipped silently.
                If System.IO.Directory.Exists(File) Then
                    rootPath = File
                    AddFilesAndFolder(File, ZipPackage, strErrorLogFileName)
                ElseIf System.IO.File.Exists(File) Then
                    Fileinfo = New System.IO.FileInfo(File)
                    ' For a single file, rootPath is its parent folder, though AddFilesAndFolder
                    ' stores a file item under its file name alone.
                    rootPath = Fileinfo.Directory.FullName
                    AddFilesAndFolder(File, ZipPackage, strErrorLogFileName)
                End If
            Next

            ' True means every listed item was processed. Individual files that failed inside
            ' AddFileToZip have only been logged.
            ZipFilesAndFolders = True


            ' Flush writes pending parts to disk before Close. If either throws, the result is
            ' reset to False.
            ZipPackage.Flush()
            ZipPackage.Close()

        Catch ex As Exception
            ZipFilesAndFolders = False
            WriteToLogFile(MODULE_NAME, "ZipFilesAndFolders", ex.Message, strErrorLogFileName)
        Finally
            Try
                ' Closing again in Finally releases the archive file when an exception skipped the
                ' Close above.
                If ZipPackage IsNot Nothing Then ZipPackage.Close()
            Catch ex As Exception
                WriteToLogFile(MODULE_NAME, "ZipFilesAndFolders", ex.Message, strErrorLogFileName)
            End Try
        End Try
    End Function

End Module
