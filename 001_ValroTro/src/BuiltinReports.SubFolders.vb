' Builds file and folder permission reports for a path on a server, down to a chosen depth.
' FindSubFilePermissions and FindSubFolderPermissions follow the same steps. Each resolves the
' domain controller for the given domain and gathers or checks credentials through the shared
' connection manager. It then reports the root, and either processes the root alone or walks the
' tree breadth-first and reports each collected path except the root. Both set class-level state
' (mROOTFOLDERPATH, AssignedDomainName, AssignedDomainController, stored credentials) before any
' report call, SetStausText shows progress, and the CheckISEqualACl pair tell whether an item
' carries only inherited access rules.
Imports System.Threading
Imports System.Windows.Forms
Imports Microsoft.Win32
Imports FenleVex
Imports System.IO
Imports FenleVex.mConstants
Imports System.Data.SqlClient
Imports ValroTro.FileReportPerm
Imports System.Management
Imports System.DirectoryServices
Imports ValroTro.mFunctions
Imports ValroTro.mConstants
Imports ValroTro.mEnums
Imports ValroTro.mVariables
Imports System.Security.AccessControl
Imports System.Security.Principal

Partial Public Class BuiltinReports

    ''' <summary>
    ''' Reports effective permissions for files under strFolderPath. lSubFolderLevel sets the depth:
    ''' 0 reports the root and hands it to ProcessDirectoryWithFile, while n &gt; 0 collects folders
    ''' and files n levels down and reports each one. Every failure ends in the Catch block and is
    ''' logged, so the caller never sees an exception.
    ''' </summary>
    Private Sub FindSubFilePermissions(ByVal strServerName As String, ByVal strFolderPath As String, ByVal bEnumSubFolder As Boolean, ByVal lSubFolderLevel As Long, ByVal bhidesameperm As Boolean, ByVal DomainName As String)

        Dim blnRightsCancelled As Boolean
        Dim collectfolderpaths As List(Of String) = New List(Of String)()
        Dim enumDisplayMode As mVariables.ConMGRConnectionStatusEnum
        Dim UserObject As Object
        Dim blnCredentialsChanged As Boolean

        blnRightsCancelled = False
        Dim conNamespace As Object
        conNamespace = Nothing
        UserObject = Nothing
        Dim objLoginResult As Object = Nothing
        Dim DomainNameNative As String = String.Empty
        Dim parameter() As String

        Try

            ' Stored first so the status text and the root comparison in the traversal loop both
            ' use the same root string.
            mROOTFOLDERPATH = strFolderPath
            SetStausText("", "", "Finding domain Controller.Please wait")

            If Not String.IsNullOrEmpty(DomainName) Then
                Dim ObjArkStdReports As Object = CreateObject("ARKRpt70.ARKStandardReports")
                ObjArkStdReports.WndHandle = 0
                ObjArkStdReports.ErrorLogFileName = CurrentPath("SELLETOErrorLog.Log")
                ObjArkStdReports.DBFileName = CurrentPath("Reports")

                ' The domain is the first backslash-separated segment with its first character
                ' removed; for example "xCORP\alice" splits to "xCORP" and becomes "CORP". If that
                ' first segment is empty, DomainNameNative stays empty.
                parameter = DomainName.Split("\"c)
                If parameter.Length > 0 Then
                    If Not String.IsNullOrEmpty(parameter(0)) Then
                        DomainNameNative = parameter(0).Remove(0, 1)
                    End If
                End If

                AssignedDomainName = DomainNameNative

                ' The COM call fills AssignedDomainController for the domain; the result is then
                ' stripped of backslash pairs and surrounding spaces, so "\\DC01 " becomes "DC01".
                ObjArkStdReports.GetDCName(DomainNameNative, strServerName, AssignedDomainController)
                ObjArkStdReports = Nothing
                AssignedDomainController = AssignedDomainController.Replace("\\", "").Trim
            End If


            ' When DomainName is empty the lookup is skipped and AssignedDomainController keeps
            ' whatever value it already held; an empty value only logs a warning and the report
            ' still runs.
            If AssignedDomainController = "" Then
                WriteToLog(0, "Unable to find domain controller.The reported information may be incorrect", MODULE_NAME, "FindSubFilePermissions")
            End If

            enumDisplayMode = mVariables.ConMGRConnectionStatusEnum.ConMGRConnectionStatusNotConnected
            blnRightsCancelled = True

            ' Interactive runs without rights reuse the credentials stored in the connection
            ' manager for the domain and, unless the login was cancelled, open a WMI connection to
            ' root\cimv2 on the domain controller. If ConnectToComputer reports changed
            ' credentials they are read again so the stored user name and password match the new
            ' login. Non-interactive runs only record whether rights are present.
            If IsInteractive = "Y" Then

                If HasRights() = False Then
                    Dim loginStatus = mobjConnectionMGR.GetConnectionStatus(AssignedDomainName)
                    Dim objconnection = Nothing
                    If mobjConnectionMGR.GetConnectionObject(AssignedDomainName, objconnection) Then
                        mstrUserName = objconnection.GetInfo(mVariables.ConMGRPropertyEnum.ConMGRPropertyUserName)
                        mstrPassword = objconnection.GetInfo(mVariables.ConMGRPropertyEnum.ConMGRPropertyPassword)
                        objconnection = Nothing
                    End If
                    ' this implies the login attempt was succesful

                    If (Not loginStatus = mVariables.ConMGRPropertyEnum.ConMGRPropertyLoginCanceled) Then
                        blnCanBindToHost = ConnectToComputer(mobjConnectionMGR, AssignedDomainName, AssignedDomainController, "root\cimv2", mstrUserName, mstrPassword, conNamespace, blnRightsCancelled, MainWindowHandle, enumDisplayMode, blnCredentialsChanged, objLoginResult)
                        If blnCredentialsChanged Then
                            If mobjConnectionMGR.GetConnectionObject(AssignedDomainName, UserObject) Then
                                mstrUserName = UserObject.GetInfo(mVariables.ConMGRPropertyEnum.ConMGRPropertyUserName)
                                mstrPassword = UserObject.GetInfo(mVariables.ConMGRPropertyEnum.ConMGRPropertyPassword)
                                UserObject = Nothing
                            End If
                        End If
                    End If

                Else
                    blnCanBindToHost = True
                End If
            Else
                mblnHasRights = HasRights()
            End If


            ' An empty uitext switches the status display to the folder and processing labels.
            SetStausText(mROOTFOLDERPATH, mROOTFOLDERPATH, "")
            'pass in the root directory
            GetFileObjectEffectivePermission(strServerName, mROOTFOLDERPATH, bhidesameperm)

            If lSubFolderLevel = 0 Then
                'root files only 
                ProcessDirectoryWithFile(mROOTFOLDERPATH, strServerName, bhidesameperm)

            Else

                ' The collected list holds the root plus every folder and file down to
                ' lSubFolderLevel levels; the root was already reported above, so the loop skips
                ' it.
                TraverseSubFolderFiles(strFolderPath, lSubFolderLevel, collectfolderpaths)
                For Each dir As String In collectfolderpaths
                    SetStausText(mROOTFOLDERPATH, Path.GetFileName(dir), "")
                    If String.Equals(mROOTFOLDERPATH, dir) Then
                        'skip the file for root folder
                    Else
                        'find all files for other folders 
                        GetFileObjectEffectivePermission(strServerName, dir, bhidesameperm)
                    End If
                Next
            End If

        Catch ex As Exception
            ' Err.Number mirrors the caught exception; 5 is logged as access denied, anything else
            ' with its own description.
            If Err.Number = 5 Then
                WriteToLog(Err.Number, "Access is denied", MODULE_NAME, "FindSubFilePermissions")
            Else
                WriteToLog(Err.Number, Err.Description, MODULE_NAME, "FindSubFilePermissions")
            End If
        Finally

        End Try
    End Sub


    ''' <summary>
    ''' Appends the direct subfolders and then the files of path, so the caller's list holds both
    ''' kinds of entries. If listing fails, for instance on a missing path or denied access, the
    ''' error is logged and any entries added before the failure stay in the list.
    ''' </summary>
    Private Sub CollectLevelFolderPathWithFile(ByVal path As String, ByRef collectedsubfolders As List(Of String))
        Try
            For Each dir As String In System.IO.Directory.GetDirectories(path)
                collectedsubfolders.Add(dir)
            Next
            For Each dir2 As String In System.IO.Directory.GetFiles(path)
                collectedsubfolders.Add(dir2)
            Next

        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "CollectLevelFolderPathwithfile")
        End Try
    End Sub

    ''' <summary>
    ''' Walks the tree breadth-first for i levels. Each pass expands only the entries found by the
    ''' previous pass, skipping files, and afterwards hands the new entries with mycollector to
    ''' Copyitems. For example, with i = 2 and a root holding folder A and file f, pass one yields A
    ''' and f, and pass two lists A's contents while f is skipped. With i &lt;= 0 the loop does not
    ''' run and only the root is returned. listedpath is replaced by the new list, not appended to.
    ''' </summary>
    Private Sub TraverseSubFolderFiles(ByVal rootpath As String, ByVal i As Long, ByRef listedpath As List(Of String))
        Dim mycollector As List(Of String) = New List(Of String)()
        Dim lvltoexpand As List(Of String) = New List(Of String)()
        Dim lvlcollector As List(Of String)
        Dim l As Integer
        Try
            mycollector.Add(rootpath)
            ' lvltoexpand is the same list as mycollector here, so mycollector must not change while
            ' lvltoexpand is enumerated. Copyitems is called only after the inner loop has finished.
            lvltoexpand = mycollector
            For l = 0 To i - 1
                lvlcollector = New List(Of String)()
                For Each subfolder As String In lvltoexpand
                    ' Entries from CollectLevelFolderPathWithFile include files, which cannot be
                    ' listed, so only folders are expanded.
                    If Not File.Exists(subfolder) Then
                        CollectLevelFolderPathWithFile(subfolder, lvlcollector)
                    End If
                Next
                Copyitems(lvlcollector, mycollector)
                lvltoexpand = lvlcollector
            Next
            ' On an exception this assignment is skipped and the caller keeps the list it passed
            ' in.
            listedpath = mycollector

        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "TraverseSubFolderFiles")
        End Try

    End Sub


    ''' <summary>
    ''' Same flow as FindSubFilePermissions but for folders: the root goes to
    ''' GetFolderObjectEffectivePermission, depth 0 hands the root to ProcessDirectory, and deeper
    ''' runs collect paths with TraverseSubFolders.
    ''' </summary>
    Private Sub FindSubFolderPermissions(ByVal strServerName As String, ByVal strFolderPath As String, ByVal bEnumSubFolder As Boolean, ByVal lSubFolderLevel As Long, ByVal bhidesameperm As Boolean, ByVal DomainName As String)

        Dim blnRightsCancelled As Boolean
        Dim collectfolderpaths As List(Of String) = New List(Of String)()
        Dim enumDisplayMode As mVariables.ConMGRConnectionStatusEnum
        Dim UserObject As Object
        Dim blnCredentialsChanged As Boolean

        blnRightsCancelled = False
        Dim conNamespace As Object
        conNamespace = Nothing
        UserObject = Nothing
        Dim objLoginResult As Object = Nothing
        Dim DomainNameNative As String = String.Empty
        Dim parameter() As String

        Try

            mROOTFOLDERPATH = strFolderPath
            SetStausText("", "", "Finding domain controller.Please wait")

            If Not String.IsNullOrEmpty(DomainName) Then
                Dim ObjArkStdReports As Object = CreateObject("ARKRpt70.ARKStandardReports")
                ObjArkStdReports.WndHandle = 0
                ObjArkStdReports.ErrorLogFileName = CurrentPath("SELLETOErrorLog.Log")
                ObjArkStdReports.DBFileName = CurrentPath("Reports")

                ' Same domain parsing as in FindSubFilePermissions: the first backslash-separated
                ' segment minus its first character.
                parameter = DomainName.Split("\"c)
                If parameter.Length > 0 Then
                    If Not String.IsNullOrEmpty(parameter(0)) Then
                        DomainNameNative = parameter(0).Remove(0, 1)
                    End If
                End If

                AssignedDomainName = DomainNameNative

                ObjArkStdReports.GetDCName(DomainNameNative, strServerName, AssignedDomainController)
                ObjArkStdReports = Nothing
                AssignedDomainController = AssignedDomainController.Replace("\\", "").Trim
            End If


            If AssignedDomainController = "" Then
                WriteToLog(0, "Unable to find domain controller.The reported information may be incorrect", MODULE_NAME, "FindSubFolderPermissions")
            End If


            enumDisplayMode = mVariables.ConMGRConnectionStatusEnum.ConMGRConnectionStatusNotConnected
            blnRightsCancelled = True

            ' Same credential handling as the file report: stored credentials are reused and a WMI
            ' connection is attempted only for interactive runs without rights.
            If IsInteractive = "Y" Then

                If HasRights() = False Then
                    Dim loginStatus = mobjConnectionMGR.GetConnectionStatus(AssignedDomainName)
                    Dim objconnection = Nothing
                    If mobjConnectionMGR.GetConnectionObject(AssignedDomainName, objconnection) Then
                        mstrUserName = objconnection.GetInfo(mVariables.ConMGRPropertyEnum.ConMGRPropertyUserName)
                        mstrPassword = objconnection.GetInfo(mVariables.ConMGRPropertyEnum.ConMGRPropertyPassword)
                        objconnection = Nothing
                    End If
                    ' this implies the login attempt was succesful

                    If (Not loginStatus = mVariables.ConMGRPropertyEnum.ConMGRPropertyLoginCanceled) Then
                        blnCanBindToHost = ConnectToComputer(mobjConnectionMGR, AssignedDomainName, AssignedDomainController, "root\cimv2", mstrUserName, mstrPassword, conNamespace, blnRightsCancelled, MainWindowHandle, enumDisplayMode, blnCredentialsChanged, objLoginResult)
                        If blnCredentialsChanged Then
                            If mobjConnectionMGR.GetConnectionObject(AssignedDomainName, UserObject) Then
                                mstrUserName = UserObject.GetInfo(mVariables.ConMGRPropertyEnum.ConMGRPropertyUserName)
                                mstrPassword = UserObject.GetInfo(mVariables.ConMGRPropertyEnum.ConMGRPropertyPassword)
                                UserObject = Nothing
                            End If
                        End If
                    End If

                Else
                    blnCanBindToHost = True
                End If
            Else
                mblnHasRights = HasRights()
            End If


            SetStausText(mROOTFOLDERPATH, mROOTFOLDERPATH, "")

            'pass in the root directory
            GetFolderObjectEffectivePermission(strServerName, mROOTFOLDERPATH, bhidesameperm)

            If lSubFolderLevel = 0 Then
                'root files & folder only 
                ProcessDirectory(mROOTFOLDERPATH, strServerName, bhidesameperm)

            Else

                ' The root is part of collectfolderpaths and was reported above, so it is skipped
                ' inside the loop.
                TraverseSubFolders(strFolderPath, lSubFolderLevel, collectfolderpaths)
                For Each dir As String In collectfolderpaths
                    SetStausText(mROOTFOLDERPATH, Path.GetFileName(dir), "")
                    If Not String.Equals(dir, mROOTFOLDERPATH) Then
                        GetFolderObjectEffectivePermission(strServerName, dir, bhidesameperm)
                    End If
                Next

            End If

        Catch ex As Exception
            If Err.Number = 5 Then
                WriteToLog(Err.Number, "Acess is denied", MODULE_NAME, "FindSubFolderPermissions")
            Else
                WriteToLog(Err.Number, Err.Description, MODULE_NAME, "FindSubFolderPermissions")
            End If
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' A strInteractive value other than "N" targets the interactive text boxes, "N" the export
    ''' ones, and nothing is written unless both boxes of the chosen pair exist. A non-empty uitext
    ''' replaces only the folder box text; an empty one fills both boxes with the folder and
    ''' processing labels. No value is assigned to the result, so it returns False.
    ''' </summary>
    Private Function SetStausText(ByVal Foldertext As String, ByVal Processingtext As String, ByVal uitext As String) As Boolean
        If strInteractive <> "N" Then
            If Not txtFolderTextorginal Is Nothing Then
                If Not txtProcessingFolderorginal Is Nothing Then
                    If Not uitext = "" Then
                        txtFolderTextorginal.Text = uitext
                    Else
                        txtFolderTextorginal.Text = ""
                        txtFolderTextorginal.Text = "Current folder:" & Foldertext
                        txtProcessingFolderorginal.Text = ""
                        txtProcessingFolderorginal.Text = "Currently processing:" & Processingtext
                    End If
                End If
            End If
        Else
            If Not txtFolderTextorginal_PowerExport Is Nothing Then
                If Not txtProcessingFolderorginal_PowerExport Is Nothing Then
                    If Not uitext = "" Then
                        txtFolderTextorginal_PowerExport.Text = uitext
                    Else
                        txtFolderTextorginal_PowerExport.Text = ""
                        txtFolderTextorginal_PowerExport.Text = "Current folder:" & Foldertext
                        txtProcessingFolderorginal_PowerExport.Text = ""
                        txtProcessingFolderorginal_PowerExport.Text = "Currently processing:" & Processingtext
                    End If
                End If
            End If
        End If

    End Function
    ''' <summary>
    ''' Only Foldertext reaches the processing dialog, as its report description.
    ''' </summary>
    Private Function SetStatusUpdater(ByVal Foldertext As String, ByVal Processingtext As String) As Boolean

        objProcessingDlg.SetReportDescription(Foldertext)

    End Function

#Region "Functions"

    ''' <summary>
    ''' Returns True only when strCurrentpath differs from the root and has at least one access
    ''' rule, every one of them inherited. Any explicit rule ends the function at once with False,
    ''' and the root path itself or an empty rule list also give False. For example, a folder with
    ''' three inherited rules gives True; one explicit rule among them gives False.
    ''' </summary>
    Private Function CheckISEqualACl(ByVal strRootFolderPath As String, ByVal strCurrentpath As String) As Boolean
        Dim objACL As Security.AccessControl.DirectorySecurity = Nothing
        Dim objAuthRules As Security.AccessControl.AuthorizationRuleCollection = Nothing
        Dim IsEqual As Boolean = False
        Try
            If Not String.Equals(strRootFolderPath, strCurrentpath) Then
                objACL = System.IO.Directory.GetAccessControl(strCurrentpath)
                'contains the list of users for the specific directory
                objAuthRules = objACL.GetAccessRules( _
                                    True, True, GetType(System.Security.Principal.SecurityIdentifier))

                For Each rule As Security.AccessControl.FileSystemAccessRule In objAuthRules
                    If rule.IsInherited() = True Then ' To show inherited permissions other than root folder of the specified root,set IsInherited=True
                        IsEqual = True
                    Else
                        IsEqual = False
                        ' Exit Function returns the function's own return value, which is never
                        ' assigned, so the result here is False.
                        Exit Function
                    End If
                Next
            End If
        Catch ex As Exception
            ' A failure to read the ACL lands here; if it happens before the loop the function
            ' returns False.
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "CheckISEqualACl")
        Finally
            objACL = Nothing
            objAuthRules = Nothing
        End Try
        Return IsEqual

    End Function

    'for file
    Private Function CheckISEqualACl_FILE(ByVal strRootFolderPath As String, ByVal strCurrentpath As String) As Boolean
        ' File counterpart of CheckISEqualACl: the ACL is read with File.GetAccessControl and the
        ' same test is applied, so a file gives True only when it has rules and all of them are
        ' inherited.
        Dim objACL As Security.AccessControl.FileSecurity = Nothing
        Dim objAuthRules As Security.AccessControl.AuthorizationRuleCollection = Nothing
        Dim IsEqual As Boolean = False
        Dim strTYpe As String = String.Empty
        Try
            If strTYpe = "Folder" Then
                IsEqual = CheckISEqualACl(strRootFolderPath, strCurrentpath)
                Exit Function
            End If

            If Not String.Equals(strRootFolderPath, strCurrentpath) Then
                objACL = System.IO.File.GetAccessControl(strCurrentpath)
                'contains the list of users for the specific file
                objAuthRules = objACL.GetAccessRules( _
                                    True, True, GetType(System.Security.Principal.SecurityIdentifier))

                For Each rule As Security.AccessControl.FileSystemAccessRule In objAuthRules
                    If rule.IsInherited() = True Then ' To show inherited permissions other than root folder of the specified root,set IsInherited=True
                        IsEqual = True
                    Else
                        IsEqual = False
                        ' As in the folder version, this exit returns the unassigned function
                        ' value, which is False.
                        Exit Function
                    End If
                Next
            End If
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "CheckISEqualAClForFile")
        Finally
            objACL = Nothing
            objAuthRules = Nothing
            strTYpe = Nothing
        End Try
        Return IsEqual

    End Function

#End Region


End Class
