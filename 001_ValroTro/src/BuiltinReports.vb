' Collects share, folder and file permission data for a list of UNC paths and records the report's
' status. The caller first sets the table names, app path and the textboxes through the
' properties, then calls either CollectPermissions, which stores its inputs and opens a modal
' processing dialog, or the GetShare*Permissions methods, which walk each share. The walkers share
' the cached server, domain and credential fields, the SpecificAccounts map, and the
' mblnReportCollectionCanceled flag. That flag is raised whenever the cancel textbox holds text,
' and it stops the recursive and level-by-level folder traversals. PrepareReport closes the dialog
' and writes a status letter of D for done or C for canceled.
Option Strict Off
Option Explicit On

Imports System.DirectoryServices
Imports System.IO
Imports System.Data.Odbc
Imports Microsoft.VisualBasic
Imports System.Runtime.InteropServices
Imports ValroTro.mVariables
Imports ValroTro.mFunctions

Partial Public Class BuiltinReports
    ''''''''''''''''''''''''''''''''''''''''''''''''''' 
    ' CONSTANTS
    ''''''''''''''''''''''''''''''''''''''''''''''''''' 
    Private Const MODULE_NAME As String = "Built-in Reports"

    Private mstrAppPath As String
    Private mstrUserName As String
    Private mstrPassword As String
    Private mstrDomainName As String
    Private mstrHostName As String
    Private mstrErrorLogFile As String
    Private mstrReportID As String
    Private mstrReportDBName As String
    Private miScanOption As Short
    Private mClientWndHandle As Integer
    ''' <summary>
    ''' Set to True by the directory walkers when the cancel textbox holds text. Once True, the
    ''' share loop in GetShareFolderPermissions and both recursive walkers stop starting new items.
    ''' </summary>
    Private mblnReportCollectionCanceled As Boolean
    ''' <summary>
    ''' Set by PrepareReport when no cancel was seen, and read there to choose the status letter D
    ''' or C.
    ''' </summary>
    Private mblnReportCollectionComplete As Boolean

    ' Processing Dialog.
    Private WithEvents objProcessingDlg As ProcessingDialog

    ' Scan profile name.
    Private mstrScanProfileName As String

    ''' <summary>
    ''' Passed as the first argument to SetStausText on every item the recursive walkers visit. It
    ''' is written only through the private RootFolderPath property.
    ''' </summary>
    Private mROOTFOLDERPATH As String
    ''' <summary>
    ''' Late-bound object that can only be injected through the write-only ConnectionMGRObject
    ''' property.
    ''' </summary>
    Private mobjConnectionMGR As Object

    '''''''''''''''''''''''''''''''''''''''''''''''
    ' status of arkdatacom
    ' used variable as mobjfrmhandle
    '''''''''''''''''''''''''''''''''''''''''''''''
    Private mobjfrmhandle As Object
    Private mstrMainTableName As String
    Private mstrFolderSecurityTable As String

    ''' <summary>
    ''' Name of the table that receives share permissions. CollectPermissions and both
    ''' GetShare*Permissions methods overwrite it with their first table argument.
    ''' </summary>
    Public Property MainTable() As String
        Get
            MainTable = mstrMainTableName
        End Get
        Set(ByVal Value As String)
            mstrMainTableName = Value
        End Set
    End Property

    Public Property FolderSecurityTable() As String
        Get
            FolderSecurityTable = mstrFolderSecurityTable
        End Get
        Set(ByVal Value As String)
            mstrFolderSecurityTable = Value
        End Set
    End Property

    Public WriteOnly Property ConnectionMGRObject() As Object
        Set(ByVal Value As Object)
            mobjConnectionMGR = Value
        End Set
    End Property

    ''' <summary>
    ''' Also copies the value into the global gstrAppPath, so module-level code sees the same
    ''' folder. CurrentPath builds file paths from the private copy.
    ''' </summary>
    Public Property AppPath() As String
        Set(ByVal Value As String)
            mstrAppPath = Value
            gstrAppPath = Value
        End Set
        Get
            Return mstrAppPath
        End Get
    End Property

    ''' <summary>
    ''' The handle is boxed into an Object field and unboxed with CInt on read. Reading before any
    ''' assignment gives CInt(Nothing), which is 0.
    ''' </summary>
    Public Property MainWindowHandle() As Integer
        Set(ByVal Value As Integer)
            mobjfrmhandle = Value
        End Set
        Get
            Return CInt(mobjfrmhandle)
        End Get
    End Property

    ''' <summary>
    ''' Backed by strInteractive, which starts as String.Empty, so an unset value reads as an empty
    ''' string.
    ''' </summary>
    Public Property IsInteractive() As String
        Get
            IsInteractive = strInteractive
        End Get
        Set(ByVal strValue As String)
            strInteractive = strValue
        End Set
    End Property

    Public WriteOnly Property ErrorLogFileName() As String
        Set(ByVal Value As String)
            mstrErrorLogFile = Value
        End Set
    End Property

    ''' <summary>
    ''' These public fields hold the server, domain and domain controller the current credentials
    ''' belong to. The share loops blank them whenever a share lives on a different server.
    ''' </summary>
    Public _servername As String = String.Empty
    Public _Userdomainname As String = String.Empty
    Public _DomainController As String = String.Empty
    ''' <summary>
    ''' The controls are created up front so the properties and the walkers have a textbox to read
    ''' even when the caller never assigns one. txtCancelText is the one the walkers poll for
    ''' cancellation.
    ''' </summary>
    Private txtFolderTextorginal As New System.Windows.Forms.RichTextBox
    Private txtProcessingFolderorginal As New System.Windows.Forms.RichTextBox
    Private txtFolderTextorginal_PowerExport As New System.Windows.Forms.TextBox
    Private txtProcessingFolderorginal_PowerExport As New System.Windows.Forms.TextBox
    Private txtCancelText As New System.Windows.Forms.TextBox

    Public Property AssignedServerName() As String
        Get
            Return _servername
        End Get
        Set(ByVal value As String)
            _servername = value
        End Set
    End Property

    Public Property AssignedDomainName() As String
        Get
            Return _Userdomainname
        End Get
        Set(ByVal Value As String)
            _Userdomainname = Value
        End Set
    End Property

    Public Property AssignedDomainController() As String
        Get
            Return _DomainController
        End Get
        Set(ByVal value As String)
            _DomainController = value
        End Set
    End Property


    Private Property RootFolderPath() As String
        Get
            Return mROOTFOLDERPATH
        End Get
        Set(ByVal value As String)
            mROOTFOLDERPATH = value
        End Set
    End Property

    Public WriteOnly Property DomainName() As String
        Set(ByVal Value As String)
            mstrDomainName = Value
        End Set
    End Property

    ''' <summary>
    ''' Joins the app path and a file name with exactly one backslash. For example, "C:\App" with
    ''' "x.log" and "C:\App\" with "x.log" both give "C:\App\x.log".
    ''' </summary>
    Public Function CurrentPath(ByRef strFileName As String) As String
        CurrentPath = mstrAppPath & IIf(Right(mstrAppPath, 1) <> "\", "\", "") & strFileName
    End Function


    Public Property PermissionReportFolderTexboxORG() As System.Windows.Forms.RichTextBox
        Get
            Return txtFolderTextorginal
        End Get
        Set(ByVal value As System.Windows.Forms.RichTextBox)
            txtFolderTextorginal = value
        End Set
    End Property

    Public Property PermissionReportFolderTexboxORG_PowerExport() As System.Windows.Forms.TextBox
        Get
            Return txtFolderTextorginal_PowerExport
        End Get
        Set(ByVal value As System.Windows.Forms.TextBox)
            txtFolderTextorginal_PowerExport = value
        End Set
    End Property

    ''' <summary>
    ''' Exposes the textbox used as a cancel signal. Once its text is no longer blank, the walkers
    ''' set mblnReportCollectionCanceled and stop.
    ''' </summary>
    Public Property PermissionReportCancel() As System.Windows.Forms.TextBox
        Get
            Return txtCancelText
        End Get
        Set(ByVal value As System.Windows.Forms.TextBox)
            txtCancelText = value
        End Set
    End Property


    Public Property PermissionReportFolderProcessingTexboxORG() As System.Windows.Forms.RichTextBox
        Get
            Return txtProcessingFolderorginal
        End Get
        Set(ByVal value As System.Windows.Forms.RichTextBox)
            txtProcessingFolderorginal = value
        End Set
    End Property

    Public Property PermissionReportFolderProcessingTexboxORG_PowerExport() As System.Windows.Forms.TextBox
        Get
            Return txtProcessingFolderorginal_PowerExport
        End Get
        Set(ByVal value As System.Windows.Forms.TextBox)
            txtProcessingFolderorginal_PowerExport = value
        End Set
    End Property
    Public Const ALLOW As String = "$Allow"
    Public Const DENY As String = "$Deny"
    Public Const NOTINHERITED As String = "NI"
    Public Const SEPERATOR As String = "*$^&@"
    Private mblnHasRights As Boolean = False
    Private strInteractive As String = String.Empty

    Private lngLevelCount As Long = 0
    Private strReportId As String = String.Empty

    Public Property ReportId() As String
        Get
            Return strReportId
        End Get
        Set(ByVal value As String)
            strReportId = value
        End Set
    End Property

    '''''''''''''''''''''''''
    'Processing purpose variables.
    Private varShareFolderListForProcessing As Object()
    ''' <summary>
    ''' This field and the two below are copied from CollectPermissions' arguments before the dialog
    ''' opens, so they hold that call's inputs while the dialog runs.
    ''' </summary>
    Private varEnumShareFolderLevelForProcessing As Object()
    Private varShareFolderLevelListForProcessing As Object()
    Private blnHideSamePermissionForProcessing As Boolean
    Private blnCanBindToHost As Boolean = False
    ''' <summary>
    ''' Map from a string key to a list of strings. The share loops replace it with the result of
    ''' GetSelectedAccounts before each share is processed.
    ''' </summary>
    Private SpecificAccounts As New System.Collections.Generic.Dictionary(Of String, System.Collections.Generic.List(Of String))()

    ''' <summary>
    ''' Win32 flag for NetUserGetLocalGroups that also returns groups the user belongs to
    ''' indirectly.
    ''' </summary>
    Private Const LG_INCLUDE_INDIRECT As Long = 1

    ''' <summary>
    ''' ANSI form. accountName and domainName are buffers the caller must size, and cbAccount and
    ''' cbDomainName pass those sizes in and receive the lengths back.
    ''' </summary>
    Public Declare Ansi Function LookupAccountSid Lib "advapi32.dll" Alias "LookupAccountSidA" (ByVal systemName As String, ByVal psid() As Byte, ByVal accountName As String, ByRef cbAccount As Integer, ByVal domainName As String, ByRef cbDomainName As Integer, ByRef use As Integer) As Boolean

    ''' <summary>
    ''' Sid is a caller-allocated buffer. Under the usual Win32 pattern, a first call with cbSid set
    ''' to 0 fails and reports the sizes needed in cbSid and cchReferencedDomainName.
    ''' </summary>
    Private Declare Auto Function LookupAccountName Lib "advapi32.dll" (ByVal lpSystemName As String, ByVal lpAccountName As String, ByVal Sid As IntPtr, ByRef cbSid As Integer, ByVal lpReferenceDomainName As String, ByRef cchReferencedDomainName As Integer, ByRef peUse As Integer) As Boolean

    ''' <summary>
    ''' ptrSid receives a string that Windows allocates with LocalAlloc, so it must be released with
    ''' LocalFree once it has been read.
    ''' </summary>
    Public Declare Auto Function ConvertSidToStringSid Lib "advapi32.dll" (ByVal pSID As IntPtr, ByRef ptrSid As IntPtr) As Boolean

    ''' <summary>
    ''' Returns a NET_API_STATUS code, where 0 means success. The BufPtr buffer must be released
    ''' with NetApiBufferFree.
    ''' </summary>
    Private Declare Auto Function NetGroupGetUsers Lib "Netapi32.dll" (<MarshalAs(UnmanagedType.LPWStr)> ByVal ServerName As String, <MarshalAs(UnmanagedType.LPWStr)> ByVal GroupName As String, ByVal Level As Integer, ByRef BufPtr As IntPtr, ByVal PrefMaxLen As Integer, ByRef EntriesRead As Integer, ByRef TotalEntries As Integer, ByVal handle As IntPtr) As Integer

    ''' <summary>
    ''' The DOMAIN_CONTROLLER_INFO buffer returned through the last argument is allocated by
    ''' Netapi32 and is released with NetApiBufferFree.
    ''' </summary>
    Private Declare Auto Function DsGetDcName Lib "Netapi32.dll" (ByVal ComputerName As String, ByVal DomainName As String, ByVal DomainGuid As Integer, ByVal SiteName As String, ByVal Flags As Flags, ByRef pDOMAIN_CONTROLLER_INFO As IntPtr) As Integer

    Private Declare Auto Function NetUserGetLocalGroups Lib "Netapi32.dll" (ByVal ServerName As String, ByVal UserName As String, ByVal Level As Integer, ByVal Flags As Integer, ByRef BufPtr As IntPtr, ByVal PrefMaxLen As Integer, ByRef EntriesRead As Integer, ByRef TotalEntries As Integer) As Integer

    ''' <summary>
    ''' Releases buffers returned by the Netapi32 calls declared above. It returns 0 on success.
    ''' </summary>
    Private Declare Auto Function NetApiBufferFree Lib "Netapi32.dll" (ByVal BufPtr As IntPtr) As Integer

    ''' <summary>
    ''' Stores the inputs in the processing fields, then builds a modal dialog with no progress bar
    ''' and no usable cancel button, and hands it this object as its data collector. ShowDialog
    ''' blocks until the dialog is closed, for example by PrepareReport's CloseDialog.
    ''' </summary>
    Public Sub CollectPermissions(ByVal varShareFoldersList As Object(), ByVal varEnumShareFolderslevel As Object(), ByVal varSubFolderlevelList As Object(), ByVal strTableName1 As String, ByVal strTableName2 As String, ByVal blnHideIdenticalPermissons As Boolean)
        ' Any failure, including one raised while the dialog is showing, is logged under this
        ' method's name and not rethrown.
        On Error GoTo ErrorHandler
        varShareFolderListForProcessing = varShareFoldersList
        varEnumShareFolderLevelForProcessing = varEnumShareFolderslevel
        varShareFolderLevelListForProcessing = varSubFolderlevelList
        mstrMainTableName = strTableName1
        mstrFolderSecurityTable = strTableName2
        blnHideSamePermissionForProcessing = blnHideIdenticalPermissons

        ' PrepareReport uses this same field, so CollectPermissions must run first. Otherwise
        ' PrepareReport fails on Nothing and only logs the error.
        objProcessingDlg = New ProcessingDialog

        Dim dlgProgress As frmProgressDialog = New frmProgressDialog
        dlgProgress.Text = "Working"
        objProcessingDlg.ProgressDialog = dlgProgress
        objProcessingDlg.ShowProgressBar(False)
        objProcessingDlg.DataCollectorObject = Me
        objProcessingDlg.ShowCancelButton(False)
        objProcessingDlg.CancelButtonEnabled = False

        objProcessingDlg.ShowDialog()
        Exit Sub
ErrorHandler:
        WriteToLog(Err.Number, Err.Description, MODULE_NAME, "CollectPermissions")
    End Sub

    ''' <summary>
    ''' Expects objProcessingDlg to be set already. It resets the dialog's text, closes it, derives
    ''' the status letter and writes it through SetReportStatus.
    ''' </summary>
    Public Sub PrepareReport()
        On Error GoTo ErrorHandler
        Dim ReportType As String

        objProcessingDlg.EnableCancelButton(False)
        objProcessingDlg.ShowProgressBar(False)
        objProcessingDlg.SetReportDescription("Preparing to collect report...")

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Arrow

        Select Case ReportId
            Case "Report214"

            Case "Report215"

        End Select

        objProcessingDlg.CloseDialog()

        ' A completed run is only declared when no cancel was seen. When canceled stays False the
        ' flag becomes True and the letter stays D; when canceled is True and the flag is False,
        ' the letter becomes C.
        If Not mblnReportCollectionCanceled Then
            mblnReportCollectionComplete = True
        End If

        ReportType = "D"
        If Not mblnReportCollectionComplete Then
            ReportType = "C"
        End If

        ' The host is passed in UNC form, so a host named srv becomes "\\srv". The report ID is
        ' passed for two of the arguments.
        Call SetReportStatus("\\" & mstrHostName, mstrReportID, mstrReportID, mstrReportDBName, ReportType)

' Reached both on success and, through Resume ExitHandler, after a logged error, so the cursor is
' always reset to the default.
ExitHandler:
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        Exit Sub
ErrorHandler:
        WriteToLog(Err.Number, Err.Description, MODULE_NAME, "PrepareReport")
        Resume ExitHandler
    End Sub

    ''' <summary>
    ''' Gets share folders permission.
    ''' </summary>
    ''' <param name="varShareFoldersList">Collection of shared folder.</param>
    ''' <param name="varEnumShareFolderslevel">Collection consists of flag for each variable.</param>
    ''' <param name="varSubFolderlevelList">Level of folders.</param>
    ''' <param name="strTableName1">Table name to which share permissions gets inserted.</param>
    ''' <param name="strTableName2">Table name to which folder paths with permissions gets inserted.</param>
    ''' <param name="blnHideIdenticalPermissons">Flag to hide same permission paths.</param>
    Public Sub GetShareFolderPermissions(ByVal varShareFoldersList As Object(), ByVal varEnumShareFolderslevel As Object(), ByVal varSubFolderlevelList As Object(), ByVal strTableName1 As String, ByVal strTableName2 As String, ByVal blnHideIdenticalPermissons As Boolean, ByVal varShareDomainList As Object())
        ' Runs through the shares in order. For each one it takes the server part of the UNC path,
        ' clears the cached server, domain and credentials when that server differs from
        ' AssignedServerName, refreshes SpecificAccounts and hands the work to
        ' FindSubFolderPermissions.
        Dim strServerName As String = String.Empty
        Dim i As Integer
        Try
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Arrow
            mstrMainTableName = strTableName1
            mstrFolderSecurityTable = strTableName2
            ' The caller's arrays (002 Reports.FolderPermissions) end in one empty slot, left out here.
            For i = 0 To varShareFoldersList.GetUpperBound(0) - 1
                ' Checked before each share, so a cancel raised while one share is being walked
                ' skips all the shares after it.
                If Not mblnReportCollectionCanceled = True Then
                    strServerName = GetServerNameFromUNCPath(CStr(varShareFoldersList(i)))
                    ' String.Compare is case-sensitive, so "SRV1" and "srv1" count as different
                    ' servers and still clear the cached credentials.
                    If String.Compare(strServerName, Me.AssignedServerName) <> 0 Then
                        Me.AssignedDomainController() = ""
                        Me.AssignedServerName() = ""
                        Me.AssignedDomainName = ""
                        mstrUserName = ""
                        mstrPassword = ""
                    End If
                    SpecificAccounts = GetSelectedAccounts()
                    ' The four arrays are read in parallel at index i. A value that CBool or CLng
                    ' cannot convert throws, and the Catch below then ends processing for all
                    ' remaining shares.
                    FindSubFolderPermissions(strServerName, CStr(varShareFoldersList(i)), CBool(varEnumShareFolderslevel(i)), CLng(varSubFolderlevelList(i)), blnHideIdenticalPermissons, CStr(varShareDomainList(i)))

                Else
                    Exit For
                End If
            Next i
        Catch ex As Exception
            ' Inside a Catch block Visual Basic fills the Err object from the exception, so
            ' Err.Number and Err.Description describe the failure that stopped the loop.
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetShareFoldersPermissions")
        End Try
    End Sub

    ''' <summary>
    ''' Gets share file permission.
    ''' </summary>
    ''' <param name="varShareFoldersList">Collection of shared file.</param>
    ''' <param name="varEnumShareFolderslevel">Collection consists of flag for each variable.</param>
    ''' <param name="varSubFolderlevelList">Level of folders.</param>
    ''' <param name="strTableName1">Table name to which share permissions gets inserted.</param>
    ''' <param name="strTableName2">Table name to which folder paths with permissions gets inserted.</param>
    ''' <param name="blnHideIdenticalPermissons">Flag to hide same permission paths.</param>
    Public Sub GetShareFilePermissions(ByVal varShareFoldersList As Object(), ByVal varEnumShareFolderslevel As Object(), ByVal varSubFolderlevelList As Object(), ByVal strTableName1 As String, ByVal strTableName2 As String, ByVal blnHideIdenticalPermissons As Boolean, ByVal varShareDomainList As Object())
        ' Same per-share flow as GetShareFolderPermissions, but calls FindSubFilePermissions. The
        ' loop visits every share regardless of mblnReportCollectionCanceled and does not change
        ' the cursor.
        Dim strServerName As String = String.Empty
        Dim i As Integer
        Try
            mstrMainTableName = strTableName1
            mstrFolderSecurityTable = strTableName2

            ' The caller's arrays (002 Reports.FolderPermissions) end in one empty slot, left out here.
            For i = 0 To varShareFoldersList.GetUpperBound(0) - 1

                strServerName = GetServerNameFromUNCPath(CStr(varShareFoldersList(i)))
                ' As in the folder variant, a change of server blanks the cached domain
                ' controller, server, domain, user name and password.
                If String.Compare(strServerName, Me.AssignedServerName) <> 0 Then
                    Me.AssignedDomainController() = String.Empty
                    Me.AssignedServerName() = String.Empty
                    Me.AssignedDomainName = String.Empty
                    mstrUserName = String.Empty
                    mstrPassword = String.Empty
                End If
                SpecificAccounts = GetSelectedAccounts()
                FindSubFilePermissions(strServerName, CStr(varShareFoldersList(i)), CBool(varEnumShareFolderslevel(i)), CLng(varSubFolderlevelList(i)), blnHideIdenticalPermissons, CStr(varShareDomainList(i)))

            Next i
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetShareFilePermissions")
        End Try
    End Sub

    ''' <summary>
    ''' Appends the immediate subdirectories of path to the caller's list. GetDirectories builds the
    ''' whole array before the loop, so if listing fails nothing is added for that path and the
    ''' error is only logged.
    ''' </summary>
    Private Sub CollectLevelFolderPath(ByVal path As String, ByRef collectedsubfolders As System.Collections.Generic.List(Of String))
        Dim dir As String
        Try
            For Each dir In Directory.GetDirectories(path)
                collectedsubfolders.Add(dir)
            Next
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "CollectLevelFolderPath")
        End Try
    End Sub

    ''' <summary>
    ''' Walks the tree depth-first: each subdirectory gets a status update and a permission read,
    ''' then its own subtree is processed before the next sibling. Recursion depth equals folder
    ''' depth.
    ''' </summary>
    Public Sub ProcessDirectory(ByVal targetDirectory As String, ByVal StrServerName As String, ByVal lbhidesamperm As Boolean)
        ' When listing fails, directoryNames stays Nothing and the loop is skipped. Errors raised
        ' during an entry are logged at the bottom of the loop, and the walk moves on to the next
        ' entry.
        On Error Resume Next
        Dim fileEntry As String
        Dim directoryNames As String() = Directory.GetDirectories(targetDirectory)
        If txtCancelText IsNot Nothing Then
            ' The text is trimmed first, so whitespace alone does not cancel. For example, "x"
            ' cancels but " " does not.
            If Not String.IsNullOrEmpty(txtCancelText.Text.Trim()) Then
                mblnReportCollectionCanceled = True
                Exit Sub
            End If
        End If
        If directoryNames IsNot Nothing Then
            For Each fileEntry In directoryNames
                If Not String.IsNullOrEmpty(fileEntry) Then
                    ' A cancel raised deeper in the recursion sets the shared flag. Each enclosing
                    ' level sees it on its next entry and leaves its loop.
                    If Not mblnReportCollectionCanceled Then
                        SetStausText(mROOTFOLDERPATH, Path.GetFileName(fileEntry), "")
                        GetFolderObjectEffectivePermission(StrServerName, fileEntry, lbhidesamperm)
                        ProcessDirectory(fileEntry, StrServerName, lbhidesamperm)
                    Else
                        Exit For
                    End If
                End If
                If (Err.Number <> 0) Then
                    WriteToLog(Err.Number, Err.Description, MODULE_NAME, "ProcessDirectory")
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Walks files before folders at each level. Every file, and then every subdirectory itself,
    ''' goes to GetFileObjectEffectivePermission, and the walk then recurses into each subdirectory.
    ''' </summary>
    Public Sub ProcessDirectoryWithFile(ByVal targetDirectory As String, ByVal StrServerName As String, ByVal lbhidesamperm As Boolean)
        On Error Resume Next
        Dim fileEntry, dir As String
        Dim directoryNames As String()
        ' The entry check trims the text, but the check in the directory loop below compares the
        ' raw text with "". A single space therefore cancels there but not here.
        If Not String.IsNullOrEmpty(txtCancelText.Text.Trim()) Then
            mblnReportCollectionCanceled = True
            Exit Sub
        End If
        Dim files As String() = Directory.GetFiles(targetDirectory)
        If files IsNot Nothing Then
            For Each fileEntry In files
                ' Re-checked before each file, so a cancel typed mid-folder stops the remaining
                ' files in that folder.
                If Not String.IsNullOrEmpty(txtCancelText.Text.Trim()) Then
                    mblnReportCollectionCanceled = True
                End If
                If Not String.IsNullOrEmpty(fileEntry) Then
                    If Not mblnReportCollectionCanceled Then
                        SetStausText(mROOTFOLDERPATH, Path.GetFileName(fileEntry), "")
                        GetFileObjectEffectivePermission(StrServerName, fileEntry, lbhidesamperm)
                    End If
                End If
            Next
        End If
        ' Subdirectories are listed only after all files in targetDirectory have been handled.
        directoryNames = System.IO.Directory.GetDirectories(targetDirectory)
        If directoryNames IsNot Nothing Then
            For Each dir In directoryNames
                If txtCancelText IsNot Nothing Then
                    If txtCancelText.Text <> "" Then
                        mblnReportCollectionCanceled = True
                    End If
                End If
                If dir <> "" Then
                    If Not mblnReportCollectionCanceled Then
                        SetStausText(mROOTFOLDERPATH, Path.GetFileName(dir), "")
                        GetFileObjectEffectivePermission(StrServerName, dir, lbhidesamperm)
                        ProcessDirectoryWithFile(dir, StrServerName, lbhidesamperm)

                    End If
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Expands the tree level by level for i levels, starting from rootpath. With i = 2 the list
    ''' ends up holding the root, its children and its grandchildren; with i = 0 it holds only the
    ''' root.
    ''' </summary>
    Private Sub TraverseSubFoldersLevel(ByVal rootpath As String, ByVal i As Long, ByVal ServerName As String, ByVal hidesameperm As Boolean)
        Dim collectedsubFolders As New System.Collections.Generic.List(Of String)
        Dim CollectedSubFoldersByLevel As New System.Collections.Generic.List(Of String)
        Dim listFolder As System.Collections.Generic.List(Of String)
        Try
            collectedsubFolders.Add(rootpath)
            ' On the first pass both variables refer to the same list. That is harmless only
            ' because Copyitems runs after the For Each over it has finished, since appending
            ' during the enumeration would throw.
            CollectedSubFoldersByLevel = collectedsubFolders
            For k As Integer = 0 To i - 1
                listFolder = New System.Collections.Generic.List(Of String)()
                For Each str As String In CollectedSubFoldersByLevel
                    CollectLevelFolderPath(str, listFolder)
                Next
                Copyitems(listFolder, collectedsubFolders)
                ' The next pass scans only the folders found in this pass, so no folder is listed
                ' twice.
                CollectedSubFoldersByLevel = listFolder
            Next
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "TraverseSubFoldersLevel")
        End Try
    End Sub

    ''' <summary>
    ''' Same level-limited breadth-first expansion, but the result is returned through listedpath.
    ''' That assignment happens only after every level is done, so on an exception the caller's list
    ''' is left unchanged.
    ''' </summary>
    Private Sub TraverseSubFolders(ByVal rootpath As String, ByVal itemcount As Long, ByRef listedpath As System.Collections.Generic.List(Of String))
        Dim collectedsubFolders As New System.Collections.Generic.List(Of String)
        Dim collectedSubFoldersByLevel As New System.Collections.Generic.List(Of String)
        Dim listFolder As System.Collections.Generic.List(Of String)
        Try
            collectedsubFolders.Add(rootpath)
            collectedSubFoldersByLevel = collectedsubFolders
            For k As Integer = 0 To itemcount - 1
                listFolder = New System.Collections.Generic.List(Of String)()
                For Each str As String In collectedSubFoldersByLevel
                    CollectLevelFolderPath(str, listFolder)
                Next

                Copyitems(listFolder, collectedsubFolders)
                collectedSubFoldersByLevel = listFolder

            Next
            listedpath = collectedsubFolders
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "TraverseSubFolders")
        End Try
    End Sub


    ''' <summary>
    ''' Expands from mainpath level by level with no depth limit, adding mainpath and every folder
    ''' found to the caller's list. It stops when a whole level yields no subfolders.
    ''' </summary>
    Private Sub CollectSubItems(ByVal mainpath As String, ByRef collectedsubpath As System.Collections.Generic.List(Of String), ByRef ServerName As String, ByRef hidesameperm As Boolean)
        Dim collectedsubFolders As System.Collections.Generic.List(Of String)
        Dim collectedsubFolderbylevel As System.Collections.Generic.List(Of String)
        Try
            collectedsubFolderbylevel = New System.Collections.Generic.List(Of String)
            collectedsubFolders = New System.Collections.Generic.List(Of String)
            collectedsubpath.Add(mainpath)
            collectedsubFolderbylevel.Add(mainpath)
            Do
                ' Cleared at the start of each pass, which is why the frontier is copied into its
                ' own list below rather than shared.
                collectedsubFolders.Clear()
                For Each str As String In collectedsubFolderbylevel
                    CollectFolders(str, collectedsubFolders, ServerName, hidesameperm)
                Next
                Copyitems(collectedsubFolders, collectedsubpath)
                collectedsubFolderbylevel.Clear()
                ' Copying instead of aliasing keeps the frontier intact when collectedsubFolders
                ' is cleared at the top of the next pass. If it were shared, the loop would scan
                ' nothing.
                Copyitems(collectedsubFolders, collectedsubFolderbylevel)
            Loop While (collectedsubFolders.Count <> 0)
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "CollectSubItems")
        End Try
    End Sub

    ''' <summary>
    ''' Adds the immediate subdirectories of path. An empty path adds nothing, and a listing error
    ''' is logged and adds nothing.
    ''' </summary>
    Private Sub CollectFolders(ByVal path As String, ByRef Collectedpath As System.Collections.Generic.List(Of String), ByRef ServerName As String, ByRef bhideperm As Boolean)
        On Error GoTo ErrorHandler
        Dim dir As String
        If path <> "" Then
            For Each dir In Directory.GetDirectories(path)
                Collectedpath.Add(dir)
            Next
        End If
        Exit Sub
ErrorHandler:
        WriteToLog(Err.Number, Err.Description, MODULE_NAME, "CollectFolders")
    End Sub

    ''' <summary>
    ''' Appends every item of ref to dest in order. Because Lists are reference types, the caller's
    ''' dest changes even though it is passed ByVal. The loop bound is read once, so passing the
    ''' same list for both arguments doubles it, for example 3 items become 6.
    ''' </summary>
    Private Sub Copyitems(ByVal ref As System.Collections.Generic.List(Of String), ByVal dest As System.Collections.Generic.List(Of String))
        Dim i As Integer
        Try
            For i = 0 To ref.Count - 1
                dest.Add(ref(i))
            Next
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "Copyitems")
        End Try
    End Sub

End Class
