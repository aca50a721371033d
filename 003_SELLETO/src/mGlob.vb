' Holds the shared constants, Win32 declarations and global state for the SELLETO application, and
' fills a TreeView with domains and the computers in them. FillTreeWithDomains and
' FillTreeWithComputers both lock window painting on the tree's form and set Processing, then pick
' a source from mMain.EnumerationMode. In NetBrowser mode they call GetDomains or
' GetComputersInDomain. In ADSearch mode they call objADconnectionManager, and AddNodes then turns
' tblADServers rows from arkmain.lst into computer nodes. Domain nodes get a "Searching
' computers..." placeholder child, which AddNodes later removes or turns into an error message.
#Region "Imports"

Imports System.Drawing
Imports System.Runtime.InteropServices
Imports System.Diagnostics
Imports System.Reflection
Imports Microsoft.Win32
Imports System.Data.OleDb
Imports System.ServiceProcess
Imports ARKManager70.ARKSQLDMO
Imports ARKManager70.ARKConstants
Imports ARKManager70.ARKClasses

#End Region

#Region "Module Level Declares"
Partial Friend Module mGlob
#Region "Constants"

    Private Const MODULE_NAME As String = "SELLETO-mGlob"

    Public Const adExecuteNoRecords As Short = 128

    Public Const ABM_GETTASKBARPOS As Short = 5

    Public Const MAX_PATH As Short = 260
    Public Const TV_FIRST As Short = &H1100S
    ''' <summary>
    ''' TV_FIRST + 25 gives &amp;H1119 (4377), the tree-view message that returns the control's
    ''' tooltip window.
    ''' </summary>
    Public Const TVM_GETTOOLTIPS As Int32 = (TV_FIRST + 25)
    ''' <summary>
    ''' Negative index for GetWindowLong that selects the window style word; test the result against
    ''' WS_DISABLED with And.
    ''' </summary>
    Public Const GWL_STYLE As Short = (-16)
    Public Const WS_DISABLED As Int32 = &H8000000
    Public Const SHARES_ENUMERATION_TABNAME As String = "Reports-Enumeration-Shares"
    Public Const USERGROUP_ENUMERATION_TABNAME As String = "Reports-Enumeration-UserGroups"
    Public Const ALL_SUBFOLDERS As String = "All"
    Public Const NOT_APPLICABLE As String = "Not Applicable"
    Public Const BIF_RETURNONLYFSDIRS As Short = 1

    Public Const VersionNumber As String = "7.4.1"
    Public Const DefaultCaption As String = "Admin Report Kit for Windows Enterprise (SELLETO) v7.4.1"
    Public Const CopyRight As String = "Copyright © 1999-2011 Contoso Corporation. All Rights Reserved."
    Public Const SEPERATOR As String = "*$^&@"

    Public Const PROFILE_SETTINGS As String = "ProfileDetails.xml"
#End Region

#Region "Declaration section"
    ''' <summary>
    ''' One manager instance is created when the module loads and is shared by both fill routines in
    ''' ADSearch mode.
    ''' </summary>
    Public objADconnectionManager As New ADConnectionManager

    Public gSource As String
    Public ReportName As String
    Public TreeLastRefreshed As Date
    Public GI_ActiveWindows As Short
    ''' <summary>
    ''' Set to True at the start of FillTreeWithDomains and FillTreeWithComputers and back to False
    ''' at their end, so it is True only while a tree fill is running.
    ''' </summary>
    Public Processing As Boolean

    Public glNumLicenses As Integer

    Public isReportCancelled As Boolean

    ''' <summary>
    ''' Backing field for IsInputAlreadyGiven; mergeresult below backs StopMerge.
    ''' </summary>
    Dim blinputgivenalready As Boolean
    Dim mergeresult As Boolean

    Public Const BYDATE As String = "By Date"
    Public Const ByREPORT As String = "By reports"

    Public Const STEP1 As String = "This is testing process"

    Public Const STEP2 As String = Nothing

    Public Const STEP3 As String = Nothing

    Public Const STEP4 As String = Nothing

    Public Const STEP5 As String = Nothing

    Public Const DESCSTEP1 As String = Nothing

    Public Const DESCSTEP2 As String = Nothing

    Public Const DESCSTEP3 As String = Nothing

    Public Const DESCSTEP4 As String = Nothing

    Public Const DESCSTEP5 As String = Nothing
#End Region

#Region "WIN32 API functions"

    ''' <summary>
    ''' ANSI entry point, so string arguments are marshalled as single-byte text.
    ''' </summary>
    Public Declare Function ShellExecute Lib "shell32.dll" Alias "ShellExecuteA" (ByVal hwnd As Integer, ByVal lpOperation As String, ByVal lpFile As String, ByVal lpParameters As String, ByVal lpDirectory As String, ByVal nShowCmd As Integer) As Integer

    Private Declare Function SHAppBarMessage Lib "shell32.dll" (ByVal dwMessage As Integer, ByRef pData As APPBARDATA) As Integer

    ''' <summary>
    ''' Returns an item ID list pointer as Integer. Pass it to SHGetPathFromIDList with a buffer
    ''' pre-sized to MAX_PATH characters, then release it with CoTaskMemFree.
    ''' </summary>
    Public Declare Function SHBrowseForFolder Lib "shell32" (ByRef lpbi As BrowseInfo) As Integer
    Public Declare Sub CoTaskMemFree Lib "ole32.dll" (ByVal hMem As Integer)
    Public Declare Function SHGetPathFromIDList Lib "shell32" (ByVal pidList As Integer, ByVal lpBuffer As String) As Integer

    ''' <summary>
    ''' Passing a form handle suspends painting of that window; passing 0 resumes it. Only one
    ''' window can be locked at a time.
    ''' </summary>
    Public Declare Function LockWindowUpdate Lib "user32" (ByVal hwndLock As Integer) As Integer
    Public Declare Function SetParent Lib "user32" (ByVal hWndChild As Integer, ByVal hWndNewParent As Integer) As Integer
    ''' <summary>
    ''' The two SendMessage overloads differ only in lParam type, and VB picks between them from the
    ''' argument passed.
    ''' </summary>
    Public Declare Function SendMessage Lib "user32" Alias "SendMessageA" (ByVal hwnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByRef lParam As String) As Integer
    Public Declare Function SendMessage Lib "user32" Alias "SendMessageA" (ByVal hwnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByRef lParam As Long) As Integer
    Public Declare Function GetWindowLong Lib "user32" Alias "GetWindowLongA" (ByVal hwnd As Integer, ByVal nIndex As Integer) As Integer
    Public Declare Function EnableWindow Lib "user32" (ByVal hwnd As Integer, ByVal fEnable As Integer) As Integer
    Public Declare Function ReleaseCapture Lib "user32" () As Integer
    Public Declare Function HideCaret Lib "user32" (ByVal hwnd As Integer) As Integer
    Public Declare Function ShowCaret Lib "user32" (ByVal hwnd As Integer) As Integer

#End Region

    Private _SelectedCategory As String = String.Empty

    Public strmailsubject As String = String.Empty
    Public strfromaddress As String = String.Empty
    Public strmailbody As String = String.Empty
    Public strmailserver As String = String.Empty
    ''' <summary>
    ''' Filled by FillTreeWithComputers from GetBindingCredentials and reset to empty before each
    ''' lookup, so a previous domain's values never carry over.
    ''' </summary>
    Private strServerEnumUserName As String = String.Empty
    Private strServerEnumPassword As String = String.Empty

    ''' <summary>
    ''' Holds the flag that GetBindingCredentials returns through its ByRef "cleared" argument.
    ''' </summary>
    Private blnIsLocalBinding As Boolean = False

    Public Event test As testEventHandler
    Public Property IsLocalBinding() As Boolean
        Get
            Return blnIsLocalBinding
        End Get
        Set(ByVal value As Boolean)
            blnIsLocalBinding = value
        End Set
    End Property
    Public Property ServerEnumUserName() As String
        Get
            Return strServerEnumUserName
        End Get
        Set(ByVal value As String)
            strServerEnumUserName = value
        End Set
    End Property
    Public Property ServerEnumPassword() As String
        Get
            Return strServerEnumPassword
        End Get
        Set(ByVal value As String)
            strServerEnumPassword = value
        End Set
    End Property
    Public Property StopMerge() As Boolean
        Get
            Return mergeresult
        End Get
        Set(ByVal Value As Boolean)
            mergeresult = Value
        End Set
    End Property

    Public Property IsInputAlreadyGiven() As Boolean
        Get
            Return blinputgivenalready
        End Get
        Set(ByVal Value As Boolean)
            blinputgivenalready = Value
        End Set
    End Property
    ''' <summary>
    ''' Rebuilds the tree from scratch. It clears every node, optionally adds a bold, highlighted
    ''' root through AddRootTreeNode, and then adds the domains beneath it. On frmChooseComputers
    ''' the root reads "Enterprise". Once children are added, the root is expanded and selected so
    ''' the domain list is visible. Any EnumerationMode other than NetBrowser or ADSearch leaves
    ''' only the root.
    ''' </summary>
    Public Sub FillTreeWithDomains(ByRef ATTreeView As TreeView, ByRef ABOnlyDomains As Boolean, Optional ByRef ABWithRoot As Boolean = True, Optional ByRef AStr_SelPict As String = "computers", Optional ByRef AB_Forced As Boolean = False)

        Dim objNode As TreeNode = Nothing
        Cursor.Current = Cursors.WaitCursor
        ATTreeView.Refresh()
        ' Painting of the whole form is frozen while nodes are cleared and re-added, and released
        ' by LockWindowUpdate(0) at the end.
        LockWindowUpdate(ATTreeView.FindForm.Handle.ToInt32)
        Processing = True
        ATTreeView.Nodes.Clear()
        ATTreeView.ImageList = mdiARK.img16by16
        If ABWithRoot = True Then
            ' objNode is filled ByRef by AddRootTreeNode and is styled only when that call reports
            ' success.
            If AddRootTreeNode(ATTreeView, mMain.GObj_DataHandler.gstr_resource, objNode, "net") = True Then
                If ATTreeView.FindForm.Name = "frmChooseComputers" Then
                    objNode.Text = "Enterprise"
                End If
                objNode.ForeColor = SystemColors.Highlight
                objNode.NodeFont = New Font(Control.DefaultFont, FontStyle.Bold)
                objNode.Text = objNode.Text + String.Empty
            End If
        End If
        If mMain.EnumerationMode = EnumMode.NetBrowser Then
            GetDomains(ATTreeView, ABOnlyDomains, ABWithRoot, AStr_SelPict, AB_Forced)
        ElseIf mMain.EnumerationMode = EnumMode.ADSearch Then
            objADconnectionManager.GetDomainsAD(ATTreeView, ABOnlyDomains, ABWithRoot, AStr_SelPict, AB_Forced)
        End If
        ' objNode stays Nothing if the root could not be added, so the Nothing check guards the
        ' expand.
        If ABWithRoot = True Then
            If objNode IsNot Nothing Then
                objNode.Expand()
                ATTreeView.SelectedNode = objNode
            End If
        End If
        Processing = False
        LockWindowUpdate(0)
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Expands one domain into its computers. In ADSearch mode the domain name comes from the
    ''' node's text, or from AStr_DomainName when there is no root or no node. Computer nodes always
    ''' come from AddNodes reading tblADServers. The form is re-enabled at the end regardless of its
    ''' state on entry.
    ''' </summary>
    Public Sub FillTreeWithComputers(ByRef ATTreeView As TreeView, ByRef ANodeDomain As TreeNode, Optional ByRef ABWithSelectedPicture As Boolean = True, Optional ByRef AStr_SelPict As String = "greencomputer", Optional ByRef AStr_DomainName As String = "", Optional ByRef ABWithRoot As Boolean = True)
        Dim cleared As Boolean
        Dim strComputerName As String
        Cursor.Current = Cursors.WaitCursor
        ATTreeView.ImageList = mdiARK.img16by16
        ATTreeView.Refresh()
        LockWindowUpdate(ATTreeView.FindForm.Handle.ToInt32)
        Processing = True
        If mMain.EnumerationMode = EnumMode.NetBrowser Then
            GetComputersInDomain(ATTreeView, ANodeDomain, ABWithSelectedPicture, AStr_SelPict, AStr_DomainName, ABWithRoot)
        ElseIf mMain.EnumerationMode = EnumMode.ADSearch Then
            strComputerName = String.Empty
            If ABWithRoot = True And ANodeDomain IsNot Nothing Then
                strComputerName = ANodeDomain.Text
            Else
                strComputerName = AStr_DomainName
            End If

            ' When this returns True, nothing is enumerated and only rows already stored for the
            ' domain are shown.
            If ShowEvalMessageForServers(strComputerName) = False Then
                ' If binding options are refused, the domain's cached rows are deleted first.
                ' AddNodes then finds none and marks the domain node with "No Servers/Workstations
                ' found" and the error images.
                If objADconnectionManager.GetBindingOptions(strComputerName, False) = True Then
                    ServerEnumUserName = String.Empty
                    ServerEnumPassword = String.Empty
                    cleared = False
                    ' cleared is passed ByRef and comes back as the local-binding flag stored in
                    ' IsLocalBinding.
                    objADconnectionManager.GetBindingCredentials(strComputerName, ServerEnumUserName, ServerEnumPassword, cleared)
                    IsLocalBinding = cleared
                    Call objADconnectionManager.ShowStatusEnumeration("enumerate", ServerEnumUserName, ServerEnumPassword, IsLocalBinding, ATTreeView, ANodeDomain, ABWithSelectedPicture, AStr_SelPict, AStr_DomainName, ABWithRoot)
                    ' AddNodes runs after the status enumeration and reads tblADServers for this
                    ' domain.
                    AddNodes(ATTreeView, ANodeDomain, ABWithSelectedPicture, AStr_SelPict, AStr_DomainName, ABWithRoot)
                Else
                    Zap("tblADServers", CurrentPath("arkmain.lst"), "[Domain Name]=" & Quotes(strComputerName))

                    AddNodes(ATTreeView, ANodeDomain, ABWithSelectedPicture, AStr_SelPict, AStr_DomainName, ABWithRoot)
                    ' ANodeDomain can be Nothing when there is no root, so it is checked before
                    ' FirstNode is used. FirstNode assumes the placeholder child is still present.
                    If Not ANodeDomain Is Nothing AndAlso ANodeDomain.ImageKey = "domainerror" Then
                        ANodeDomain.FirstNode.Text = "No Servers/Workstations found"
                        ANodeDomain.ImageKey = "domainerror"
                        ANodeDomain.FirstNode.ImageKey = "computererror"
                        ANodeDomain.FirstNode.SelectedImageKey = "computererror"
                    End If
                End If
            Else
                AddNodes(ATTreeView, ANodeDomain, ABWithSelectedPicture, AStr_SelPict, AStr_DomainName, ABWithRoot)
                If Not ANodeDomain Is Nothing AndAlso ANodeDomain.ImageKey = "domainerror" Then
                    ANodeDomain.FirstNode.Text = "No Servers/Workstations found"
                    ANodeDomain.ImageKey = "domainerror"
                    ANodeDomain.FirstNode.ImageKey = "computererror"
                    ANodeDomain.FirstNode.SelectedImageKey = "computererror"
                End If
            End If
        End If

        ' The form is re-enabled even if the caller never disabled it.
        ATTreeView.FindForm.Enabled = True
        Processing = False
        LockWindowUpdate(0)
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Reads the tblADServers rows for one domain from arkmain.lst and adds one node per Host Name.
    ''' With a root and a domain node, the hosts go under that node and replace its placeholder.
    ''' Otherwise the whole tree is cleared and the hosts become top-level nodes. Each node key is
    ''' "D" + domain + "\" + host: domain CORP and host SRV1 give "DCORP\SRV1".
    ''' </summary>
    Public Sub AddNodes(ByRef ATree As TreeView, ByRef ANodeDomain As TreeNode, ByRef ABWithSelectedPicture As Boolean, ByRef AStr_SelPict As String, Optional ByRef AStr_DomainName As String = "", Optional ByRef ABWithRoot As Boolean = True)
        Dim RSTemp As Object = New Object
        Dim CNTemp As Object = New Object
        Dim objNode As TreeNode
        Dim strDomainName As String = String.Empty
        Dim lngTotalRecords As Short
        Try
            If ABWithRoot = True And ANodeDomain IsNot Nothing Then
                strDomainName = ANodeDomain.Text
            Else
                strDomainName = AStr_DomainName
            End If

            CNTemp = CreateObject("ADODB.Connection")
            RSTemp = CreateObject("ADODB.Recordset")

            If OpenConnection(CNTemp, CurrentPath("arkmain.lst")) = True Then
                ' Single quotes in the domain name are doubled so the SQL literal stays closed,
                ' turning O'Brien into O''Brien. A forward-only, read-only cursor is enough for
                ' the single pass below.
                If OpenRecordSet(RSTemp, "Select * from tblADServers where [Domain Name]='" & Replace(strDomainName, "'", "''") & "'", CNTemp, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly) = True Then
                    lngTotalRecords = 0
                    If ABWithRoot = True And ANodeDomain IsNot Nothing Then

                        ' EOF right after opening means there are no rows. The placeholder child
                        ' is reused as the message instead of being removed.
                        If RSTemp.EOF Then
                            ANodeDomain.FirstNode.Text = "No Servers/Workstations found"
                            ANodeDomain.ImageKey = "domainerror"
                            ANodeDomain.FirstNode.ImageKey = "computererror"
                            ANodeDomain.FirstNode.SelectedImageKey = "computererror"
                        Else
                            ' Removes the first child, the "Searching computers..." placeholder
                            ' GetDomains added, before the host nodes are appended.
                            ANodeDomain.Nodes(0).Remove()
                            Do While Not RSTemp.EOF
                                objNode = ANodeDomain.Nodes.Add("D" & ANodeDomain.Text & "\" & RSTemp("Host Name").value, RSTemp("Host Name").value, AStr_SelPict, AStr_SelPict)
                                If ABWithSelectedPicture = True Then
                                    objNode.SelectedImageKey = "greencomputersel"
                                End If
                                RSTemp.MoveNext()
                            Loop
                        End If
                    Else
                        ATree.Nodes.Clear()
                        If RSTemp.EOF Then
                            ' With no rows, a single top-level message node with an empty key is
                            ' added.
                            ATree.Nodes.Add("", "No Servers/Workstations found", "domainerror")
                        Else
                            Do While Not RSTemp.EOF
                                objNode = ATree.Nodes.Add("D" & strDomainName & "\" & RSTemp("Host Name").Value, RSTemp("Host Name").Value, AStr_SelPict, AStr_SelPict)
                                If ABWithSelectedPicture = True Then
                                    objNode.SelectedImageKey = "greencomputersel"
                                End If
                                RSTemp.MoveNext()
                            Loop
                        End If
                    End If
                End If
                ' The recordset is closed only when the connection opened, but closing the
                ' connection is always attempted.
                CloseRecordset(RSTemp)
            End If
            CloseConnection(CNTemp)
        Catch exp As Exception
            If CNTemp IsNot Nothing Then
                CNTemp = Nothing
            End If
            If RSTemp IsNot Nothing Then
                RSTemp = Nothing
            End If
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Loads domain names into the tree. When ABForced is set, tblDomains and tblServers are
    ''' emptied first. If tblDomains then has no rows, the ARKSupport70.ARKInfo component writes a
    ''' new domain list into ARKMain.lst, logging to SELLETOErrorLog.Log. Each domain becomes a node
    ''' under the root, or at top level when there is no root. The result is set to True first and
    ''' never changed, so it is True even after a logged error.
    ''' </summary>
    Public Function GetDomains(ByRef ATree As TreeView, ByRef ABOnlyDomains As Boolean, ByRef ABWithRoot As Boolean, ByRef AStr_SelPict As String, ByRef ABForced As Boolean) As Boolean
        Dim objARKInfo As Object
        Dim objCN As Object
        Dim objRS As Object
        Dim objNode As TreeNode

        On Error GoTo ErrorTrap
        GetDomains = True
        If ABForced Then
            Zap("tblDomains", CurrentPath("ArkMain.lst"))
            Zap("tblServers", CurrentPath("ArkMain.lst"))
        End If

        If Not HasData("Select * from tblDomains", CurrentPath("ARKMain.lst")) Then
            'If the tree view is refreshed then the last refreshed global variable is set to current date time.
            If AStr_SelPict = "greencomputer" Then
                ' Only callers passing "greencomputer" record the time; FillTreeWithDomains'
                ' default picture "computers" does not.
                TreeLastRefreshed = Now
            End If
            objARKInfo = CreateObject("ARKSupport70.ARKInfo")
            objARKInfo.ErrorLogFileName = CurrentPath("SELLETOErrorLog.Log")
            objARKInfo.GetDomainList(CurrentPath("ARKMain.lst"))
            objARKInfo = Nothing
        End If

        objCN = CreateObject("ADODB.Connection")
        objRS = CreateObject("ADODB.Recordset")

        ' The rows are read through the connection named by DBName("DomainList"), not by a fixed
        ' file path.
        If OpenConnection(objCN, mMain.GObj_DataHandler.DBName("DomainList")) Then
            If OpenRecordSet(objRS, "Select * from tblDomains", objCN, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly) Then
                Do While objRS.EOF = False
                    If ABWithRoot = True Then
                        ' With a root, Nodes(0) must already hold the root that
                        ' FillTreeWithDomains added.
                        objNode = ATree.Nodes(0).Nodes.Add("", objRS("Domain Name").Value, AStr_SelPict, AStr_SelPict)
                    Else
                        objNode = ATree.Nodes.Add("", objRS("Domain Name").Value, AStr_SelPict, AStr_SelPict)
                    End If
                    If ABOnlyDomains = False Then
                        ' The placeholder child gives the domain an expand marker before any
                        ' computers are known, and FillTreeWithComputers later replaces it. On
                        ' frmChooseComputers the key is "D" + name, matching the "D" prefix of
                        ' computer keys.
                        objNode.Nodes.Add("", "Searching computers...", "torch", "torch")
                        If ATree.FindForm.Name = "frmChooseComputers" Then
                            objNode.Name = "D" + objNode.Text
                        End If
                    Else
                        ' In domains-only mode the node key is the plain domain name.
                        objNode.Name = objNode.Text
                    End If
                    objRS.MoveNext()
                Loop
            End If
        End If

' Reached both on normal completion and through Resume from ErrorTrap, so the recordset and
' connection are closed on either path.
CleanUp:
        CloseRecordset(objRS)
        CloseConnection(objCN)
        Exit Function

ErrorTrap:
        ' The error is logged with the module and routine names before control resumes at CleanUp.
        mMain.WriteToLog(Err.Number, Err.Description, "mGlob", "GetDomains")
        Resume CleanUp
    End Function

Public previousnode As System.Windows.Forms.TreeNode

End Module
#End Region
