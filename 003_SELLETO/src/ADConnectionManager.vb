' Finds the network's domains, lists the computer accounts in a chosen domain through
' System.DirectoryServices, and caches both in local database tables (tblADDomains, and
' tblADServers keyed by [Domain Name]). It also keeps per-domain connection profiles in the shared
' ConnectionTable and passwords that are not saved in profiles in TempProfileTable. Long jobs run
' through processupdater: a Show* method first copies its arguments into fields, then calls
' StartProcess with a process name, and processupdater_ProcessStart matches that name and calls
' the worker with those fields, so the fields must be set before StartProcess. Credentials pass
' between methods through the shared ServerEnumUserName and ServerEnumPassword: GetBindingOptions
' and EstablishLDAPConnection fill them, and the enumeration and binding methods read them. Most
' methods catch their own errors, log them with WriteToLog and return a default value instead of
' throwing.
Imports Pelvera.Office.Application.UI
Imports Pelvera.Office.Application
Imports System.DirectoryServices.ActiveDirectory
Imports System.DirectoryServices
Public Class ADConnectionManager
    ''' <summary>
    ''' Tag passed as the module name to WriteToLog by most handlers here; several older On Error
    ''' handlers log under "mGlob" or another tag instead.
    ''' </summary>
    Public Const MODULE_NAME As String = "ADConnectionManager"
    ''' <summary>
    ''' Declared WithEvents so that processupdater_ProcessStart and processupdater_ProcessCancel
    ''' below are wired to it; every StartProcess call in this class ends up in the ProcessStart
    ''' handler with the process name given.
    ''' </summary>
    Private WithEvents processupdater As New ProcessStatusUpdater(False)
    ''' <summary>
    ''' Read by GetADComputersInDomain and GetADComputersInDomainsEx just before they write
    ''' enumeration results; when True the directory results are thrown away instead of being cached
    ''' in tblADServers.
    ''' </summary>
    Private _isCancelled As Boolean
    ''' <summary>
    ''' The id and grid stored by ShowProcessStatus and ShowStatus; the grid is what the
    ''' "LoadExistingConnections" and "LDAPCONNECTION" cases of the ProcessStart handler work on.
    ''' </summary>
    Private _strCommonEventid As String = String.Empty
    Private _dgCommonGrid As DataGridView
    ''' <summary>
    ''' Credentials, binding mode and domain name staged by ShowStatusEnumeration,
    ''' ShowStatusForAllDomains and ShowBinding for the worker that the ProcessStart handler calls
    ''' later, because that handler receives no arguments of its own.
    ''' </summary>
    Private strUserName As String = String.Empty
    Private strPassword As String = String.Empty
    Private blnLocalBinding As Boolean = False
    Private strBuiltDomainName As String = String.Empty
    ''' <summary>
    ''' Tree, node and picture settings staged by ShowStatusEnumeration and passed on unchanged to
    ''' GetADComputersInDomain or GetADComputersInDomainsEx.
    ''' </summary>
    Private trvATree As TreeView
    Private trvANodeDomain As TreeNode
    Private blnABWithSelectedPicture As Boolean
    Private strAStr_SelPict As String
    Private strAStr_DomainName As String
    Private blnABWithRoot As Boolean
    ''' <summary>
    ''' Receives the host list built by EnumerateADComputersForDomain during the "AllDomains"
    ''' process; callers read it back through DomainMachines once the process ends.
    ''' </summary>
    Private dctDomainMachines As Dictionary(Of String, String)

    Public Property isCancelled() As Boolean
        Get
            Return _isCancelled
        End Get
        Set(ByVal value As Boolean)
            _isCancelled = value
        End Set
    End Property

    ''' <summary>
    ''' Result slot of the "AllDomains" process; the worker assigns a new dictionary here, so a
    ''' caller must read this property afterwards instead of relying on the dictionary it passed in.
    ''' </summary>
    Public Property DomainMachines() As Dictionary(Of String, String)
        Get
            Return dctDomainMachines
        End Get
        Set(ByVal value As Dictionary(Of String, String))
            dctDomainMachines = value
        End Set
    End Property

    ''' <summary>
    ''' Domain name used by the "AllDomains" and "BIND" processes; ShowBinding writes the backing
    ''' field directly, which has the same effect.
    ''' </summary>
    Public Property BuiltDomainName() As String
        Get
            Return strBuiltDomainName
        End Get
        Set(ByVal value As String)
            strBuiltDomainName = value
        End Set
    End Property

    Public Property UserName() As String
        Get
            Return strUserName
        End Get
        Set(ByVal value As String)
            strUserName = value
        End Set
    End Property

    Public Property Password() As String
        Get
            Return strPassword
        End Get
        Set(ByVal value As String)
            strPassword = value
        End Set
    End Property

    Public Property LocalBinding() As Boolean
        Get
            Return blnLocalBinding
        End Get
        Set(ByVal value As Boolean)
            blnLocalBinding = value
        End Set
    End Property

    Public Property ATree() As TreeView
        Get
            Return trvATree
        End Get
        Set(ByVal value As TreeView)
            trvATree = value
        End Set
    End Property

    Public Property ANodeDomain() As TreeNode
        Get
            Return trvANodeDomain
        End Get
        Set(ByVal value As TreeNode)
            trvANodeDomain = value
        End Set
    End Property

    Public Property ABWithSelectedPicture() As Boolean
        Get
            Return blnABWithSelectedPicture
        End Get
        Set(ByVal value As Boolean)
            blnABWithSelectedPicture = value
        End Set
    End Property

    Public Property AStr_SelPict() As String
        Get
            Return strAStr_SelPict
        End Get
        Set(ByVal value As String)
            strAStr_SelPict = value
        End Set
    End Property

    Public Property AStr_DomainName() As String
        Get
            Return strAStr_DomainName
        End Get
        Set(ByVal value As String)
            strAStr_DomainName = value
        End Set
    End Property

    Public Property ABWithRoot() As Boolean
        Get
            Return blnABWithRoot
        End Get
        Set(ByVal value As Boolean)
            blnABWithRoot = value
        End Set
    End Property
#Region " Properties "

    Public Property CommonGrid() As System.Windows.Forms.DataGridView
        Get
            Return _dgCommonGrid
        End Get
        Set(ByVal value As System.Windows.Forms.DataGridView)
            _dgCommonGrid = value
        End Set
    End Property

    Public Property CommonEventid() As String
        Get
            Return _strCommonEventid
        End Get
        Set(value As String)
            _strCommonEventid = value
        End Set
    End Property
#End Region

#Region "ShowProcess,showstatus"
    ''' <summary>
    ''' The id is both stored and used as the process name, so it must equal one of the Case labels
    ''' in processupdater_ProcessStart (for example "LDAPCONNECTION"); any other name starts a
    ''' process that does no work.
    ''' </summary>
    Public Sub ShowProcessStatus(ByVal id As String, ByRef dgGrid As DataGridView)
        Try

            CommonEventid = id
            CommonGrid = dgGrid
            processupdater.StartProcess(Nothing, id, Nothing)
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "ShowProcessStatus")
        End Try
    End Sub
    ''' <summary>
    ''' Signature matches AddRow so that LoadPresentConnections can hand AddRow to the grid's Invoke
    ''' and have the row added on the thread that owns the grid.
    ''' </summary>
    Delegate Sub AddGridViewRowCallBack(ByVal ContentGrid As DataGridView, ByVal values As Object())
    ''' <summary>
    ''' CreateCells builds one cell per grid column from the grid's own column templates and fills
    ''' them in order from values, so values must follow the column order; LoadPresentConnections
    ''' passes domain, user, masked password and status.
    ''' </summary>
    Public Sub AddRow(ByVal ContentGrid As DataGridView, ByVal values As Object())
        Try
            Dim row As New DataGridViewRow()
            row.CreateCells(ContentGrid, values)
            ContentGrid.Rows.Add(row)
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "AddRow")
        End Try
    End Sub

    ''' <summary>
    ''' Uses the fixed process name "LoadExistingConnections", so the work done is
    ''' LoadPresentConnections filling dgGrid from ConnectionTable.
    ''' </summary>
    Public Sub ShowStatus(ByRef dgGrid As DataGridView)
        Try

            CommonGrid = dgGrid
            processupdater.StartProcess(Nothing, "LoadExistingConnections", Nothing)
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "ShowStatus")
        End Try
    End Sub

    ''' <summary>
    ''' Every argument is copied into a field because the ProcessStart handler takes no parameters;
    ''' the ByRef parameters are only read here, never written back. The id is stored, but the
    ''' process started is always "enumerate", which runs GetADComputersInDomain.
    ''' </summary>
    Public Sub ShowStatusEnumeration(ByVal id As String, ByVal stUserName As String, ByVal stPassword As String, ByVal blLocalBinding As Boolean, ByRef trATree As TreeView, ByRef tnANodeDomain As TreeNode, ByRef blABWithSelectedPicture As Boolean, ByRef stAStr_SelPict As String, Optional ByRef stAStr_DomainName As String = "", Optional ByRef blABWithRoot As Boolean = True)
        Try
            CommonEventid = id
            UserName = stUserName
            Password = stPassword
            LocalBinding = blLocalBinding
            ATree = trATree
            ANodeDomain = tnANodeDomain
            ABWithSelectedPicture = blABWithSelectedPicture
            AStr_SelPict = stAStr_SelPict
            AStr_DomainName = stAStr_DomainName
            ABWithRoot = blABWithRoot

            processupdater.StartProcess(Nothing, "enumerate", Nothing)

        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "ShowStatusEnumeration")
        End Try
    End Sub

    ''' <summary>
    ''' Starts "AllDomains", which runs EnumerateADComputersForDomain for this domain; that worker
    ''' replaces dctDomainMachines with its own dictionary, so results come back through
    ''' DomainMachines, not through dctMachines.
    ''' </summary>
    Public Sub ShowStatusForAllDomains(ByVal strDomainName As String, ByRef dctMachines As Dictionary(Of String, String))
        Try
            BuiltDomainName = strDomainName
            dctDomainMachines = dctMachines
            processupdater.StartProcess(Nothing, "AllDomains", Nothing)
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "ShowStatusForAllDomains")
        End Try
    End Sub

    ''' <summary>
    ''' Starts "BIND", whose handler calls MakeBinding with LocalBinding False and the updater
    ''' window as owner; the Boolean result is discarded, so the user learns of failures only
    ''' through MakeBinding's message boxes.
    ''' </summary>
    Public Sub ShowBinding(ByVal strDomainName As String, ByVal strUserName As String, ByVal strPassword As String)
        Try
            strBuiltDomainName = strDomainName
            Me.UserName = strUserName
            Me.Password = strPassword
            processupdater.StartProcess(Nothing, "BIND", Nothing)
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "ShowBinding")
        End Try
    End Sub
#End Region
#Region "ShowConFigSettings()"
    ''' <summary>
    ''' Shows the configuration form modally on its "enumeration" page, and only when it is not
    ''' already visible. Setting the default form instance to Nothing afterwards makes the next
    ''' reference create a fresh form.
    ''' </summary>
    Public Sub ShowEnumerationSettings(ByVal strNodeName As String)
        Try
            If Not frmConfigurationSettings.Visible Then
                frmConfigurationSettings.ToSelectNodeTag = "enumeration"
                frmConfigurationSettings.ShowDialog()
                frmConfigurationSettings = Nothing
            End If
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "ShowConFigSettings")
        End Try
    End Sub
#End Region


    ''' <summary>
    ''' Fills ATree with one node per row of tblADDomains and reloads that table from the network
    ''' first when it is empty. With ABForced both tblADDomains and tblADServers are cleared
    ''' beforehand, so the later HasData checks see empty tables and every cached computer list is
    ''' rebuilt on demand. The return value is set to True before any work and stays True even when
    ''' an error is logged.
    ''' </summary>
    Public Function GetDomainsAD _
        (ByRef ATree As TreeView, _
         ByRef ABOnlyDomains As Boolean, _
         ByRef ABWithRoot As Boolean, _
         ByRef AStr_SelPict As String, _
         ByRef ABForced As Boolean _
         ) As Boolean
        ' Any runtime error jumps to the handler at the end, which logs it and resumes at the
        ' cleanup label so the recordset and connection are still closed.
        On Error GoTo L1

        GetDomainsAD = True

        Dim xtreeviewnode As TreeNode
        Dim xconnection As Object
        Dim xrecordset As Object

        'drop the present domain list table, if forced
        If ABForced = True Then
            Zap("tblADDomains", CurrentPath("ArkMain.lst", True), "")
            Zap("tblADServers", CurrentPath("ArkMain.lst", True), "")
        End If
        'reload only if the table is empty

        If HasData("Select * from tblADDomains", CurrentPath("ARKMain.lst", True)) = False Then

            'if the listing was a refresh
            'set the lastrefresher datetime to now
            If AStr_SelPict = "greencomputer" Then
                ' Only a listing drawn with the "greencomputer" picture counts as a refresh, and
                ' only when the table really is reloaded; TreeLastRefreshed is stamped before the
                ' reload starts.
                TreeLastRefreshed = Now
            End If
            LoadADDomainList()
        End If

        ' ADO is used late-bound through CreateObject, so the recordset members used below are
        ' resolved at run time.
        xconnection = CreateObject("ADODB.Connection")
        xrecordset = CreateObject("ADODB.Recordset")

        ' Rows are read back through the database that the data handler names "DomainList", while
        ' LoadADDomainList writes through the file from CurrentPath.
        If OpenConnection(xconnection, GObj_DataHandler.DBName("DomainList")) = True Then
            If OpenRecordSet _
                (xrecordset, _
                 "Select * from tblADDomains", _
                 xconnection, _
                 CursorTypeEnum.adOpenForwardOnly, _
                 LockTypeEnum.adLockReadOnly _
                 ) = True Then
                Do Until xrecordset.EOF
                    If ABWithRoot = True Then
                        ' With ABWithRoot the tree must already hold a root node at index 0; the
                        ' domain nodes are added under it. Otherwise they become top-level nodes.
                        xtreeviewnode = ATree.Nodes(0).Nodes.Add("", xrecordset("Domain Name").Value, AStr_SelPict, AStr_SelPict)
                    Else
                        xtreeviewnode = ATree.Nodes.Add("", xrecordset("Domain Name").Value, AStr_SelPict, AStr_SelPict)
                    End If
                    If ABOnlyDomains = False Then
                        ' The placeholder child gives the domain node an expand marker before any
                        ' computers are known; the text and "torch" image show while the computers
                        ' are being looked up.
                        xtreeviewnode.Nodes.Add("", "Searching computers...", "torch", "torch")
                        If ATree.FindForm.Name = "frmChooseComputers" Then
                            ' Only on the frmChooseComputers form do domain nodes get a key, the
                            ' domain name with a "D" prefix (domain CORP gets key "DCORP");
                            ' elsewhere in this mode the key stays the empty string passed to Add.
                            xtreeviewnode.Name = "D" & xtreeviewnode.Text
                        End If
                    Else
                        ' In domains-only mode the key is the plain domain name, so a lookup by
                        ' name finds the node directly.
                        xtreeviewnode.Name = xtreeviewnode.Text
                    End If
                    xrecordset.MoveNext()
                Loop
            End If
        End If
' Cleanup target for both the normal path and the error path; the helpers are called even when the
' objects were never opened.
L0:
        CloseRecordset(xrecordset, True)
        CloseConnection(xconnection)
        Exit Function
L1:
        WriteToLog(Err.Number, Err.Description, "SELLETO-mGlob", "GetDomainsAD")
        Resume L0

    End Function
    'will be loading the domain list table with the list of all domains
    'in the network or forest or NT domain
    'This is stored in the database
    Public Sub LoadADDomainList()

        ' Appends every domain visible to the WinNT provider to tblADDomains. It does not check
        ' for rows already present, and every caller in this class runs it only after HasData has
        ' reported the table empty, so repeated calls would add duplicate rows. Errors are logged,
        ' and both ADO objects are closed in the Catch as well as on the normal path.
        Dim objDomainEntry As DirectoryEntry = New DirectoryEntry()
        Dim objDomainRS As Object = New Object()
        Dim objDomainCN As Object = New Object()
        Try

            objDomainCN = CreateObject("ADODB.Connection")
            objDomainRS = CreateObject("ADODB.Recordset")
            If OpenConnection(objDomainCN, CurrentPath("ArkMain.lst", True)) = True Then
                ' The always-false condition 1=2 returns no rows but still carries the table's
                ' columns, so the recordset can take AddNew and Update without reading existing
                ' data.
                If OpenRecordSet(objDomainRS, "select * from tblADDomains where 1=2", objDomainCN, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic) = True Then
                    ' A DirectoryEntry on the bare "WinNT:" path lists the provider's top-level
                    ' entries, which include the domains and workgroups on the network.
                    objDomainEntry.Path = "WinNT:"

                    For Each BaseEntry As DirectoryEntry In objDomainEntry.Children

                        ' Only entries whose schema class is "Domain" and whose name is not empty
                        ' become rows; anything else among the children is skipped.
                        If BaseEntry.SchemaClassName = "Domain" Then
                            If Not String.IsNullOrEmpty(BaseEntry.Name) Then
                                objDomainRS.Addnew()

                                objDomainRS("Domain Name") = BaseEntry.Name
                                objDomainRS.Update()
                            End If

                        End If
                    Next
                End If
                CloseRecordset(objDomainRS, True)
            End If

            CloseConnection(objDomainCN)

        Catch ex As Exception
            ' Closing here covers failures between open and close; the Finally then drops both
            ' references whether or not an error happened.
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "LoadADDomainList")
            CloseRecordset(objDomainRS, True)
            CloseConnection(objDomainCN)
        Finally
            If objDomainCN IsNot Nothing Then
                objDomainCN = Nothing
            End If
            If objDomainRS IsNot Nothing Then
                objDomainRS = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Runs the same steps as GetDomainsAD: optional forced clearing of both tables, a reload when
    ''' tblADDomains is empty, then one tree node per domain with the same key and placeholder
    ''' rules. It also returns True whatever happens; only the labels written to the error log
    ''' differ.
    ''' </summary>
    Public Function GetADDomainsEX _
      (ByRef ATree As TreeView, _
       ByRef ABOnlyDomains As Boolean, _
       ByRef ABWithRoot As Boolean, _
       ByRef AStr_SelPict As String, _
       ByRef ABForced As Boolean _
        ) As Boolean
        On Error GoTo L1

        GetADDomainsEX = True

        Dim xtreeviewnode As TreeNode
        Dim xconnection As Object
        Dim xrecordset As Object

        'drop the present domain list table, if forced
        If ABForced = True Then
            Zap("tblADDomains", CurrentPath("ArkMain.lst", True), "")
            Zap("tblADServers", CurrentPath("ArkMain.lst", True), "")
        End If
        'reload only if the table is empty

        If HasData("Select * from tblADDomains", CurrentPath("ARKMain.lst", True)) = False Then

            'if the listing was a refresh
            'set the lastrefresher datetime to now
            If AStr_SelPict = "greencomputer" Then
                ' As in GetDomainsAD, the refresh time is stamped only for the "greencomputer"
                ' picture and only when the domain table is about to be reloaded.
                TreeLastRefreshed = Now
            End If
            LoadADDomainList()
        End If

        xconnection = CreateObject("ADODB.Connection")
        xrecordset = CreateObject("ADODB.Recordset")

        If OpenConnection(xconnection, GObj_DataHandler.DBName("DomainList")) = True Then
            If OpenRecordSet _
                (xrecordset, _
                 "Select * from tblADDomains", _
                 xconnection, _
                 CursorTypeEnum.adOpenForwardOnly, _
                 LockTypeEnum.adLockReadOnly _
                 ) = True Then
                Do Until xrecordset.EOF
                    If ABWithRoot = True Then
                        ' Needs an existing root node at index 0 when ABWithRoot is True; without
                        ' it, indexing Nodes(0) raises an error that goes to the log.
                        xtreeviewnode = ATree.Nodes(0).Nodes.Add("", xrecordset("Domain Name").Value, AStr_SelPict, AStr_SelPict)
                    Else
                        xtreeviewnode = ATree.Nodes.Add("", xrecordset("Domain Name").Value, AStr_SelPict, AStr_SelPict)
                    End If
                    If ABOnlyDomains = False Then
                        xtreeviewnode.Nodes.Add("", "Searching computers...", "torch", "torch")
                        If ATree.FindForm.Name = "frmChooseComputers" Then
                            xtreeviewnode.Name = "D" & xtreeviewnode.Text
                        End If
                    Else
                        xtreeviewnode.Name = xtreeviewnode.Text
                    End If
                    xrecordset.MoveNext()
                Loop
            End If
        End If
L0:
        CloseRecordset(xrecordset, True)
        CloseConnection(xconnection)
        Exit Function
L1:
        WriteToLog(Err.Number, Err.Description, "mGlob", "GetDomainex")
        Resume L0

    End Function

    ''' <summary>
    ''' Makes sure tblADServers holds the computers of one domain, enumerating the directory only
    ''' when no row for that domain is cached; the tree and picture arguments serve only to pick the
    ''' domain name. It returns True once the name is chosen and never changes the tree itself.
    ''' Exceptions are logged, and the function then keeps whatever value it had.
    ''' </summary>
    Public Function GetADComputersInDomain(ByVal UserName As String, ByVal Password As String, ByVal LocalBinding As Boolean, ByRef ATree As TreeView, ByRef ANodeDomain As TreeNode, ByRef ABWithSelectedPicture As Boolean, ByRef AStr_SelPict As String, Optional ByRef AStr_DomainName As String = "", Optional ByRef ABWithRoot As Boolean = True) As Boolean

        Dim dcComputerItems As Dictionary(Of String, String)
        Dim strDomainName As String


        Try

            ' The node's text wins only when ABWithRoot is True and a node was given; otherwise
            ' AStr_DomainName is used, which is empty by default.
            If ABWithRoot = True And Not ANodeDomain Is Nothing Then
                strDomainName = ANodeDomain.Text
            Else
                strDomainName = AStr_DomainName

            End If

            GetADComputersInDomain = True
            processupdater.OnProcessStatusUpdate("Enumerating servers....")
            processupdater.OnProcessStatusUpdate("Enumerating servers in domain" & Space(1) & strDomainName)

            ' Doubling each single quote keeps the name a valid SQL literal, so a domain written
            ' O'Neil becomes 'O''Neil' in the query.
            If HasData("Select * from tblADServers where [Domain Name]='" & Replace(strDomainName, "'", "''") & "'", CurrentPath("ARKMain.lst", True)) = False Then
                dcComputerItems = EnumerateComputersTreeNode(strDomainName, UserName, Password, LocalBinding)
                ' Results are cached only when isCancelled is still False, so a cancelled run
                ' leaves no rows and the next call enumerates again.
                If isCancelled = False Then
                    SaveADComputerListToDB(strDomainName, dcComputerItems)
                End If
            End If
            processupdater.OnProcessStatusUpdate("Loading computers...")

        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, "mGlob", "GetADComputersInDomain")
        End Try

    End Function

    ''' <summary>
    ''' Returns a dictionary from computer name to a role label ("Member", "DC" or an empty string)
    ''' for every enabled computer account in the domain. Without LocalBinding it binds with the
    ''' given credentials, to a domain controller when one is found and to the domain by name
    ''' otherwise; LocalBinding uses the current logon. Errors are logged and the entries collected
    ''' so far are returned, so a failure yields a partial or empty dictionary, never Nothing.
    ''' </summary>
    Public Function EnumerateComputersTreeNode(ByVal strDomainName As String, ByVal UserName As String, ByVal Password As String, ByVal IsLocalBinding As Boolean) As Dictionary(Of String, String)
        Dim sdCntxt As DirectoryServices.ActiveDirectory.DirectoryContext
        Dim strServerName As String = String.Empty
        Dim dcServerItems As New Dictionary(Of String, String)
        Dim objDomain As Domain
        Dim objDirectorySearcher As DirectorySearcher
        Dim objDirectorySearchResult As SearchResult
        Dim strPropertiesToLoad() As String
        Dim strDCName As String
        Dim nodeId As Integer = 0
        Dim objDomainEntry As DirectoryEntry
        Dim objSearchResultCollection As SearchResultCollection
        Dim strServerTypes As String
        Try
            processupdater.OnProcessStatusUpdate("Binding to domain:" & Space(1) & strDomainName)
            If IsLocalBinding = False Then
                strDCName = GetDomainController(strDomainName)
                If String.IsNullOrEmpty(strDCName) = False Then
                    ' Removes every "\\" from the controller name, so "\\DC01" becomes "DC01", the
                    ' bare server name a DirectoryServer context needs.
                    strDCName = strDCName.Replace("\\", "").Trim
                    sdCntxt = New DirectoryServices.ActiveDirectory.DirectoryContext(DirectoryServices.ActiveDirectory.DirectoryContextType.DirectoryServer, strDCName, UserName, Password)
                Else
                    sdCntxt = New DirectoryServices.ActiveDirectory.DirectoryContext(DirectoryServices.ActiveDirectory.DirectoryContextType.Domain, strDomainName, UserName, Password)
                End If


            Else

                sdCntxt = New DirectoryServices.ActiveDirectory.DirectoryContext(DirectoryServices.ActiveDirectory.DirectoryContextType.Domain, strDomainName)


            End If
            ' Cancellation is checked once, before contacting the directory; a cancel during the
            ' search does not stop it.
            If isCancelled = False Then
                objDomain = DirectoryServices.ActiveDirectory.Domain.GetDomain(sdCntxt)
                objDomainEntry = objDomain.GetDirectoryEntry()
                If Not objDomainEntry Is Nothing Then

                    If String.IsNullOrEmpty(objDomainEntry.Path) = False Then
                        strPropertiesToLoad = {"useraccountcontrol", "name"}
                        ' Only computer objects are returned, and only the useraccountcontrol and
                        ' name attributes are loaded, which keeps each result small.
                        objDirectorySearcher = New DirectorySearcher(objDomainEntry, "(&(objectcategory=computer))", strPropertiesToLoad)
                        ' Setting a page size makes the searcher fetch results in pages of 1000,
                        ' so a domain with more computers than the server's single-query limit is
                        ' still returned in full.
                        objDirectorySearcher.PageSize = 1000
                        objSearchResultCollection = objDirectorySearcher.FindAll()
                        For Each objDirectorySearchResult In objSearchResultCollection
                            strServerName = String.Empty
                            strServerTypes = String.Empty
                            With objDirectorySearchResult.Properties
                                ' The attribute holds one value; the loop simply copies it into
                                ' nodeId as an Integer.
                                For Each valNodeId As Integer In .Item("useraccountcontrol")
                                    nodeId = valNodeId
                                Next
                                ' Accounts with the 2 bit set are skipped entirely: 4098 (4096 +
                                ' 2) is left out, 4096 is kept.
                                If (nodeId And 2) <> 2 Then
                                    ' Tests run in this order and the first match wins: 4096 (the
                                    ' 4096 bit) gives "Member", 532480 (524288 + 8192, both bits
                                    ' needed) gives "DC", and 8192 alone also gives "DC". A value
                                    ' matching none of the tests leaves the label empty, though
                                    ' the computer is still added.
                                    If (nodeId And 4096) = 4096 Then
                                        strServerName = "Member"
                                    ElseIf (nodeId And 532480) = 532480 Then
                                        strServerName = "DC"
                                    ElseIf (nodeId And 8192) = 8192 Then
                                        strServerName = "DC"

                                    ElseIf (nodeId And 67112960) = 67112960 Then
                                        strServerName = "DC"
                                    End If
                                    ' The name attribute holds one value; the last value seen is
                                    ' kept as the key.
                                    For Each value As String In .Item("name")
                                        strServerTypes = value.ToString

                                    Next
                                    If Not String.IsNullOrEmpty(strServerTypes) Then
                                        ' Dictionary.Add throws on a repeated key, which ends the
                                        ' loop in the Catch; the entries added before it are still
                                        ' returned.
                                        dcServerItems.Add(strServerTypes, strServerName)
                                    End If
                                End If

                            End With
                        Next
                    End If
                End If

            End If

        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "EnumerateComputersTreeNode for domain=" & strDomainName)

        Finally
            ' Disposing the result collection, searcher, directory entry and Domain object
            ' releases their unmanaged handles on every path; each is checked for Nothing because
            ' an early failure may leave it unset.
            If objSearchResultCollection IsNot Nothing Then objSearchResultCollection.Dispose()
            If objDirectorySearcher IsNot Nothing Then objDirectorySearcher.Dispose()
            If objDomainEntry IsNot Nothing Then objDomainEntry.Dispose()
            If objDomain IsNot Nothing Then objDomain.Dispose()
            sdCntxt = Nothing
            objSearchResultCollection = Nothing
            objDomain = Nothing
            objDomainEntry = Nothing
            objDirectorySearcher = Nothing
        End Try
        Return dcServerItems
    End Function

    ''' <summary>
    ''' Appends one tblADServers row per entry, holding the domain, the computer name (the key) and
    ''' the role label (the value), and posts a progress message for each entry. Existing rows are
    ''' not checked, so callers run it only when HasData found no rows for the domain.
    ''' </summary>
    Public Sub SaveADComputerListToDB(ByVal strDomainName As String, ByVal dcComputerItems As Dictionary(Of String, String))

        Dim objMyCN As Object = New Object()
        Dim objMyRS As Object = New Object
        Dim strServerName As String

        Try


            objMyCN = CreateObject("ADODB.Connection")
            objMyRS = CreateObject("ADODB.Recordset")

            If OpenConnection(objMyCN, CurrentPath("ArkMain.lst", True)) = True Then
                If OpenRecordSet _
                   (objMyRS, _
                    "Select * from tblADServers where 1=2", _
                    objMyCN, _
                    CursorTypeEnum.adOpenForwardOnly, _
                    LockTypeEnum.adLockOptimistic _
                     ) = True Then


                    For Each keyvalue As String In dcComputerItems.Keys
                        processupdater.OnProcessStatusUpdate("Loading computers...")
                        strServerName = String.Empty
                        ' The value is always found because the key comes from the same
                        ' dictionary; it can still be an empty label from
                        ' EnumerateComputersTreeNode.
                        dcComputerItems.TryGetValue(keyvalue, strServerName)

                        If Not String.IsNullOrEmpty(keyvalue) Then
                            objMyRS.Addnew()

                            objMyRS("Domain Name") = strDomainName
                            objMyRS("Host Name") = keyvalue
                            objMyRS("Server Type") = strServerName
                            objMyRS.Update()

                        End If

                    Next

                End If
                CloseRecordset(objMyRS, True)
            End If

            CloseConnection(objMyCN)
            ' Exit Sub inside the Try still runs the Finally, which drops both ADO references.
            Exit Sub
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "SaveADComputerListToDB")

        Finally
            If objMyCN IsNot Nothing Then
                objMyCN = Nothing
            End If
            If objMyRS IsNot Nothing Then
                objMyRS = Nothing
            End If

        End Try
    End Sub

    ''' <summary>
    ''' Performs the same cache check, directory enumeration and save as GetADComputersInDomain, but
    ''' with On Error handling: any error jumps to the handler, is logged, and the function returns
    ''' whatever value it had at that point. The ProcessStart handler calls it for the "enumerateex"
    ''' process.
    ''' </summary>
    Public Function GetADComputersInDomainsEx(ByVal UserName As String, ByVal Password As String, ByVal LocalBinding As Boolean, ByRef ATree As TreeView, ByRef ANodeDomain As TreeNode, ByRef ABWithSelectedPicture As Boolean, ByRef AStr_SelPict As String, Optional ByRef AStr_DomainName As String = "", Optional ByRef ABWithRoot As Boolean = True) As Boolean

        Dim dcComputerItems As Dictionary(Of String, String)
        Dim strDomainName As String

        On Error GoTo L0

        If ABWithRoot = True And Not ANodeDomain Is Nothing Then
            strDomainName = ANodeDomain.Text
        Else
            strDomainName = AStr_DomainName

        End If

        GetADComputersInDomainsEx = True
        processupdater.OnProcessStatusUpdate("Enumerating servers....")
        processupdater.OnProcessStatusUpdate("Enumerating servers in" & Space(1) & strDomainName)

        ' Enumeration runs only when tblADServers has no row for the domain, with single quotes in
        ' the name doubled for the SQL literal.
        If HasData("Select * from tblADServers where [Domain Name]='" & Replace(strDomainName, "'", "''") & "'", CurrentPath("ARKMain.lst", True)) = False Then
            dcComputerItems = EnumerateComputersTreeNode(strDomainName, UserName, Password, LocalBinding)
            If isCancelled = False Then
                SaveADComputerListToDB(strDomainName, dcComputerItems)
            End If
        End If
        Exit Function

L0:
        WriteToLog(Err.Number, Err.Description, "mGlob", "GetComputersInDomain")
    End Function

    ''' <summary>
    ''' Keeps exactly one TempProfileTable row per domain with user name, password and logon-context
    ''' flag, a later call replacing the earlier row. The table gets its columns, with [Domain Name]
    ''' as primary key, on first use. The flag goes into a String column, so it is stored as text
    ''' "True" or "False", which EstablishLDAPConnection compares case-insensitively.
    ''' </summary>
    Public Sub SaveInTempTable(ByVal DomainName As String, ByVal Username As String, ByVal strpassword As String, ByVal IsLocal As Boolean)
        Dim dttemprow As DataRow
        Dim blnIns As Boolean
        Dim drDomainRow As DataRow
        Try

            ' With no rows the table is built if needed and the row added directly; if the columns
            ' already exist they are reused as they are.
            If TempProfileTable.Rows.Count <= 0 Then
                If TempProfileTable.Columns.Count <= 0 Then
                    TempProfileTable.Columns.Add("Domain Name", Type.GetType("System.String"))
                    TempProfileTable.PrimaryKey = New DataColumn() {TempProfileTable.Columns("Domain Name")}
                    TempProfileTable.Columns.Add("User Name", Type.GetType("System.String"))
                    TempProfileTable.Columns.Add("Password", Type.GetType("System.String"))
                    TempProfileTable.Columns.Add("IsLocal", Type.GetType("System.String"))
                End If
                dttemprow = TempProfileTable.NewRow
                dttemprow("Domain Name") = DomainName
                dttemprow("User Name") = Username
                dttemprow("Password") = strpassword
                dttemprow("IsLocal") = IsLocal
                TempProfileTable.Rows.Add(dttemprow)
                dttemprow = Nothing
            Else
                blnIns = True
                ' The primary key is set again before Rows.Contains, because Contains searches by
                ' primary key and throws when the table has none.
                TempProfileTable.PrimaryKey = New DataColumn() {TempProfileTable.Columns("Domain Name")}
                If TempProfileTable.Rows.Contains(DomainName) = True Then
                    Dim drDomainRows() As DataRow = Nothing
                    drDomainRows = TempProfileTable.Select("[Domain Name]=" & Quotes(DomainName))
                    For Each drDomainRow In drDomainRows
                        TempProfileTable.Rows.Remove(drDomainRow)
                    Next

                End If
                If blnIns = True Then
                    dttemprow = TempProfileTable.NewRow
                    dttemprow("Domain Name") = DomainName
                    dttemprow("User Name") = Username
                    dttemprow("Password") = strpassword
                    dttemprow("IsLocal") = IsLocal
                    TempProfileTable.Rows.Add(dttemprow)
                    dttemprow = Nothing
                End If

            End If

            ' Committing the changes leaves the table with no pending edits, so the new row counts
            ' as an original row from here on.
            TempProfileTable.AcceptChanges()
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "SaveInTempTable")
        End Try
    End Sub
    ''' <summary>
    ''' Adds or replaces the ConnectionTable row for a domain and returns True when a row was
    ''' written, False when the user declines to overwrite or an exception is logged. The column
    ''' order set here (0 domain, 1 option, 2 logon context, 3 user, 4 credential saved, 5 status)
    ''' is relied on by index in GetBindingOptions and EditExistingConnection. ConnectionTable has
    ''' no password column, so when credentials are not saved the password goes to TempProfileTable
    ''' through SaveInTempTable.
    ''' </summary>
    Public Function SaveInConnectionTable(ByVal parent As IWin32Window, ByVal DomainName As String, ByVal OptionSelected As Integer, ByVal IsLogonContext As Boolean, ByVal Username As String, ByVal IsSaveAplet As Boolean, ByVal Status As String, ByVal password As String, Optional ByVal IsEditMode As Boolean = False) As Boolean
        Dim dtRow As DataRow
        Dim dtRowA() As DataRow
        Dim dsROw As DataRow
        Dim blnIns As Boolean = True
        Try

            If ConnectionTable.Rows.Count <= 0 Then
                If ConnectionTable.Columns.Count = 0 Then

                    ConnectionTable.Columns.Add("Domain Name", Type.GetType("System.String"))
                    ConnectionTable.PrimaryKey = New DataColumn() {ConnectionTable.Columns("Domain Name")}
                    ConnectionTable.Columns.Add("Option Selected", Type.GetType("System.Int32"))
                    ConnectionTable.Columns.Add("Is LogonContext", Type.GetType("System.Boolean"))
                    ConnectionTable.Columns.Add("User Name", Type.GetType("System.String"))
                    ConnectionTable.Columns.Add("Is Credential Saved", Type.GetType("System.Boolean"))
                    ConnectionTable.Columns.Add("Connection Status", Type.GetType("System.String"))


                End If
                'only for the first time do this coz after succesful validation the first time , the system should be static with respect to the connection manager UI
                dtRow = ConnectionTable.NewRow
                dtRow("Domain Name") = DomainName
                dtRow("Option Selected") = OptionSelected
                dtRow("Is LogonContext") = IsLogonContext
                dtRow("User Name") = Username
                dtRow("Is Credential Saved") = IsSaveAplet
                dtRow("Connection Status") = Status
                ConnectionTable.Rows.Add(dtRow)
                dtRow = Nothing
                If IsSaveAplet = False Then
                    SaveInTempTable(DomainName, Username, password, IsLogonContext)
                End If
            Else
                ConnectionTable.PrimaryKey = New DataColumn() {ConnectionTable.Columns("Domain Name")}
                If ConnectionTable.Rows.Contains(DomainName) = True Then
                    'only in the edit mode this code should be executed 
                    If IsEditMode = True Then
                        Dim dsRowS() As DataRow = Nothing
                        dsRowS = ConnectionTable.Select("[Domain Name]=" & Quotes(DomainName))
                        For Each dsROw In dsRowS
                            ConnectionTable.Rows.Remove(dsROw)
                        Next
                    Else 'if not the edit mode ask for the user confirmation to update 
                        'this happens when the same profile attemptes for a save
                        If MessageBox.Show(parent, "The profile already exist. Do you want to update it?", "SELLETO", MessageBoxButtons.YesNo, MessageBoxIcon.Information) = DialogResult.No Then
                            ' Answering No keeps the existing row, writes nothing and makes the
                            ' function return False.
                            blnIns = False
                        Else
                            dtRowA = Nothing
                            dtRowA = ConnectionTable.Select("[Domain Name]=" & Quotes(DomainName))
                            For Each dsROw In dtRowA
                                ConnectionTable.Rows.Remove(dsROw)
                            Next
                        End If
                    End If

                End If
                If blnIns = True Then
                    dtRow = ConnectionTable.NewRow
                    dtRow("Domain Name") = DomainName
                    dtRow("Option Selected") = OptionSelected
                    dtRow("Is LogonContext") = IsLogonContext
                    dtRow("User Name") = Username
                    dtRow("Is Credential Saved") = IsSaveAplet
                    dtRow("Connection Status") = Status
                    ConnectionTable.Rows.Add(dtRow)
                    dtRow = Nothing
                    If IsSaveAplet = False Then
                        SaveInTempTable(DomainName, Username, password, IsLogonContext)

                    End If

                End If

            End If

            ' Accepting changes commits the removals and the new row so later Find and Contains
            ' calls see a single row for the domain.
            ConnectionTable.AcceptChanges()
            Return blnIns
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "SaveInConnectionTable")
            Exit Try
        End Try
    End Function

    ''' <summary>
    ''' Tests whether the domain can be bound and returns True on success. It binds through LDAP to
    ''' the domain controller when one is found, and through WinNT to the domain name otherwise,
    ''' without credentials when IsLocal is True. A DirectoryEntry binds only when a property is
    ''' first read, so reading Guid is what actually contacts the directory. On failure it shows a
    ''' message box owned by ParentWindow when given, logs the error and returns False.
    ''' </summary>
    Public Function MakeBinding _
        (ByVal strDomainName As String, _
         ByVal Username As String, _
         ByVal Password As String, _
         Optional ByVal IsLocal As Boolean = False, _
         Optional ByVal ParentWindow As IWin32Window = Nothing) As Boolean
        Dim blnResult As Boolean = False
        Dim strDCName As String = String.Empty
        Dim objMyWNTDomain As DirectoryEntry = Nothing


        Try
            strDCName = GetDomainController(strDomainName)
            strDCName = strDCName.Replace("\\", "").Trim
            If IsLocal = False Then
                If String.IsNullOrEmpty(strDCName) = False Then
                    objMyWNTDomain = New DirectoryEntry("LDAP://" & strDCName, Username, Password)
                Else
                    objMyWNTDomain = New DirectoryEntry("WinNT://" & strDomainName, Username, Password)
                End If

            Else
                If String.IsNullOrEmpty(strDCName) = False Then
                    objMyWNTDomain = New DirectoryEntry("LDAP://" & strDCName)
                Else
                    objMyWNTDomain = New DirectoryEntry("WinNT://" & strDomainName)
                End If
            End If
            If Not objMyWNTDomain Is Nothing Then
                If objMyWNTDomain.Guid.ToString Is Nothing = False Then
                    If String.IsNullOrEmpty(objMyWNTDomain.Guid.ToString) = False Then
                        blnResult = True
                    End If
                End If
            End If
            Return blnResult
        Catch ex As Exception
            ' The error number selects the message: this code gives the domain-does-not-exist
            ' text, the next one the logon-failure text, and any other error shows the exception
            ' message itself.
            If Err.Number = -2147467259 Then
                If Not ParentWindow Is Nothing Then
                    MessageBox.Show(ParentWindow, "The specified domain does not exist. Specify a valid domain name.", "SELLETO", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Else
                    MessageBox.Show("The specified domain does not exist. Specify a valid domain name.", "SELLETO", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If

            ElseIf Err.Number = -2147023677 Then
                If Not ParentWindow Is Nothing Then
                    MessageBox.Show(ParentWindow, "Logon failure : unknown username or bad password", "SELLETO", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Else
                    MessageBox.Show("Logon failure : unknown username or bad password", "SELLETO", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
                ' After the logon-failure code, when no controller name was found before the bind,
                ' the controller is looked up again and any existing connection to \\<controller>
                ' is cancelled with force.
                If String.IsNullOrEmpty(strDCName) Then
                    Dim strTempDC As String = String.Empty
                    strTempDC = GetDomainController(strDomainName)
                    If String.IsNullOrEmpty(strTempDC) = False Then
                        Dim nreturntype As Integer = 0
                        Dim objName As String = "\\" & strTempDC
                        nreturntype = WNetCancelConnection2(objName, 0, True)
                        blnResult = nreturntype <> 0
                    End If
                End If
            Else
                If Not ParentWindow Is Nothing Then
                    MessageBox.Show(ParentWindow, ex.Message, "SELLETO", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Else
                    MessageBox.Show(ex.Message, "SELLETO", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            End If
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "MakeBinding for domain=" & strDomainName)
            Return False
        Finally
            ' Disposing in Finally releases the entry on every path, including both Return
            ' statements.
            If objMyWNTDomain IsNot Nothing Then objMyWNTDomain.Dispose()
        End Try


    End Function

    ''' <summary>
    ''' Binds to the domain root with the given credentials and, on success, hands the entry to the
    ''' caller through objEntry and returns True; the caller then owns the entry. Clearing the
    ''' locals in Finally does not affect the entry already passed out, and on failure objEntry is
    ''' left as it was.
    ''' </summary>
    Public Function OpenLDAPBinding(ByVal DomainName As String, ByVal UserName As String, ByVal Password As String, ByRef objEntry As DirectoryEntry) As Boolean


        Dim sdCntxt As DirectoryServices.ActiveDirectory.DirectoryContext
        Dim objDomain As Domain
        Dim objDomainEntry As DirectoryEntry

        Dim blnBindingResult As Boolean = False
        Try

            If IsLocalBinding = False Then
                sdCntxt = New DirectoryServices.ActiveDirectory.DirectoryContext(DirectoryServices.ActiveDirectory.DirectoryContextType.Domain, DomainName, UserName, Password)
            Else
                sdCntxt = New DirectoryServices.ActiveDirectory.DirectoryContext(DirectoryServices.ActiveDirectory.DirectoryContextType.Domain, DomainName)
            End If

            objDomain = DirectoryServices.ActiveDirectory.Domain.GetDomain(sdCntxt)
            objDomainEntry = objDomain.GetDirectoryEntry()
            If Not objDomainEntry Is Nothing Then
                If String.IsNullOrEmpty(objDomainEntry.Path) = False Then
                    blnBindingResult = True
                    objEntry = objDomainEntry
                End If
            End If

        Catch ex As Exception
            blnBindingResult = False
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "OpenLDAPBinding")

        Finally
            sdCntxt = Nothing
            objDomain = Nothing
            objDomainEntry = Nothing
        End Try
        Return blnBindingResult
    End Function

    ''' <summary>
    ''' Win32 call from mpr.dll that drops a network connection by name; 0 is the success return.
    ''' Flags 0 leave any saved persistent connection untouched, and fForce True disconnects even
    ''' when files are open.
    ''' </summary>
    Private Declare Auto Function WNetCancelConnection2 Lib "mpr.dll" ( _
               ByVal lpName As String, _
               ByVal dwFlags As Integer, _
               ByVal fForce As Boolean _
       ) As Integer

    ''' <summary>
    ''' Decides whether a stored connection can be reused for a domain or the connection manager
    ''' dialog must be shown, and returns True when binding can go ahead. On reuse it leaves the
    ''' user and password in ServerEnumUserName and ServerEnumPassword. Example: row {CORP, 1,
    ''' False, alice, False, Connected} with no saved profile for alice but a TempProfileTable row
    ''' for CORP holding a password means no dialog and a return of True with both values set.
    ''' blnIsLocal receives the logon-context flag.
    ''' </summary>
    Public Function GetBindingOptions(ByVal strDomainName As String, Optional ByRef blnIsLocal As Boolean = False, Optional ByVal parent As IWin32Window = Nothing) As Boolean
        Dim blnCreate As Boolean = True
        Dim dtRow As DataRow
        Dim returnState As Boolean = False
        Dim strStatus As String = String.Empty
        Dim dialogResult As DialogResult
        Dim blnLocal As Boolean = False

        Try


            If ConnectionTable.Rows.Count > 0 Then

                If ConnectionTable.Rows.Contains(strDomainName) = True Then
                    dtRow = ConnectionTable.Rows.Find(strDomainName)
                    If Not dtRow Is Nothing Then
                        ' Columns are read by position: 3 user name, 5 status, 2 logon context.
                        ServerEnumUserName = dtRow(3).ToString
                        strStatus = dtRow(5).ToString
                        blnLocal = CBool(dtRow(2).ToString)
                        ' The shared password is cleared before the lookup so that one left from
                        ' another domain cannot pass the emptiness test below.
                        ServerEnumPassword = String.Empty
                        If String.Equals(strStatus, "Connected") Then
                            If blnLocal = False Then


                                ' Only the password comes back from this call, since the user name
                                ' is passed by value; the user name is already set from the row.
                                FindCredentailsOfConnectionManager(strDomainName, ServerEnumUserName, ServerEnumPassword)
                                ' Reuse without the dialog needs a "Connected" status and either
                                ' the logon-context flag or both a user name and a password.
                                If String.IsNullOrEmpty(ServerEnumUserName) = True Or String.IsNullOrEmpty(ServerEnumPassword) = True Then
                                    blnCreate = True
                                Else
                                    blnCreate = False

                                End If
                            Else
                                blnCreate = False

                            End If


                        Else
                            blnCreate = True
                        End If
                    End If


                Else
                    blnCreate = True
                End If
            Else
                blnCreate = True
            End If
            ' Both branches show the dialog with parent as owner; OK and Retry both count as
            ' success.
            If blnCreate Then
                frmConnectionManager.DomainToProcess = strDomainName
                If Not parent Is Nothing Then
                    dialogResult = frmConnectionManager.ShowDialog(parent)
                    If dialogResult = Windows.Forms.DialogResult.OK Then
                        returnState = True
                    ElseIf dialogResult = Windows.Forms.DialogResult.Retry Then
                        returnState = True
                    End If
                Else
                    dialogResult = frmConnectionManager.ShowDialog(parent)
                    If dialogResult = Windows.Forms.DialogResult.OK Then
                        returnState = True
                    ElseIf dialogResult = Windows.Forms.DialogResult.Retry Then
                        returnState = True
                    End If

                End If
                ' The logon-context flag is read again from ConnectionTable after the dialog, so
                ' blnIsLocal matches whatever the dialog left in the table.
                FindLogonContextFromConnectionTable(strDomainName, blnLocal)


            Else
                If blnLocal = False Then

                    If String.IsNullOrEmpty(ServerEnumUserName) = False And String.IsNullOrEmpty(ServerEnumPassword) = False Then
                        returnState = True

                    End If
                Else
                    returnState = True
                End If
            End If
            blnIsLocal = blnLocal


        Catch ex As Exception
            WriteToLog(Err.Number, "Domain=" & strDomainName & Space(1) & Err.Description, MODULE_NAME, "GetBindingOptions")
        End Try
        ' If an exception was logged, the result is whatever returnState held at that point, False
        ' unless a success branch had already run.
        Return returnState

    End Function

    ''' <summary>
    ''' Looks the password up first in the saved profile named by the user name, then in
    ''' TempProfileTable column 2 keyed by domain. When neither has it, strPassword is left
    ''' unchanged, which is why GetBindingOptions clears it first.
    ''' </summary>
    Public Sub FindCredentailsOfConnectionManager(ByVal strDomainName As String, ByVal strUserName As String, ByRef strPassword As String)

        Try
            If ProfileManagment.IsProfileExists(strUserName) = True Then
                strPassword = ProfileManagment.GetPasswordForProfile(strUserName)
            Else
                If TempProfileTable.Rows.Count > 0 Then

                    If TempProfileTable.Rows.Contains(strDomainName) = True Then
                        Dim shrowA As DataRow
                        shrowA = TempProfileTable.Rows.Find(strDomainName)
                        If Not shrowA Is Nothing Then

                            strPassword = shrowA(2).ToString
                        End If
                    End If
                End If
            End If

        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "FindCredentailsOfConnection")
            Exit Try
        End Try
    End Sub


    ''' <summary>
    ''' Sets the status column of the domain's row and commits it. The row must exist: Find returns
    ''' Nothing for an unknown domain, IndexOf then gives -1, and indexing with -1 throws, which the
    ''' Catch only logs.
    ''' </summary>
    Public Sub UpdateConnectionTable(ByVal strDomainName As String, ByVal ConnectionState As String)

        Dim pos As Integer
        Try
            If Not String.IsNullOrEmpty(strDomainName) Then

                If ConnectionTable.Rows.Count > 0 Then

                    pos = ConnectionTable.Rows.IndexOf(ConnectionTable.Rows.Find(strDomainName))
                    ConnectionTable.Rows(pos)("Connection Status") = ConnectionState
                    ConnectionTable.AcceptChanges()

                End If

            End If


        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "UpdateConnectionTable")
        End Try
    End Sub

    ''' <summary>
    ''' Adds one grid row per tblADDomains row, loading the table from the network first when it is
    ''' empty. Values are written by position from index 0, so the grid has to start with no rows or
    ''' the names land in the rows already there. The function always returns True; errors are
    ''' logged and the cleanup still runs.
    ''' </summary>
    Public Function LoadADDomainsInGridView(ByRef dgDomains As DataGridView) As Boolean
        LoadADDomainsInGridView = True
        On Error GoTo L1

        Dim xconnection As Object
        Dim xrecordset As Object
        Dim n As Integer

        If HasData("Select * from tblADDomains", CurrentPath("ARKMain.lst", True)) = False Then
            LoadADDomainList()
        End If

        xconnection = CreateObject("ADODB.Connection")
        xrecordset = CreateObject("ADODB.Recordset")

        If OpenConnection(xconnection, GObj_DataHandler.DBName("DomainList")) = True Then
            If OpenRecordSet _
                (xrecordset, _
                 "Select * from tblADDomains", _
                 xconnection, _
                 CursorTypeEnum.adOpenForwardOnly, _
                 LockTypeEnum.adLockReadOnly _
                 ) = True Then
                n = 0
                Do Until xrecordset.EOF
                    ' Each Add appends one empty row, which the next statement fills through index
                    ' n in its "DomainName" column.
                    dgDomains.Rows.Add()
                    dgDomains.Rows(n).Cells("DomainName").Value = xrecordset("Domain Name").Value
                    n = n + 1
                    xrecordset.MoveNext()
                Loop

            End If
        End If
L0:
        CloseRecordset(xrecordset, True)
        CloseConnection(xconnection)
        Exit Function
L1:
        WriteToLog(Err.Number, Err.Description, "mGlob", "GetDomainex")
        Resume L0
    End Function

    ''' <summary>
    ''' Rebuilds the connection grid from ConnectionTable on the calling thread, clearing it even
    ''' when the table is empty. Passwords are shown only as asterisks from SetPassWordChar. The
    ''' status cell is green when the text is exactly "Connected" (case-sensitive) and red for
    ''' anything else.
    ''' </summary>
    Public Sub LoadExistingConnection(ByVal dgStore As DataGridView)
        Dim dtrows() As DataRow

        Try

            Dim pos As Integer

            If ConnectionTable.Rows.Count <= 0 Then

                dgStore.Rows.Clear()

                Exit Sub
            End If
            dgStore.Rows.Clear()
            ' Rows are taken through a filter on [Domain Name], so only rows passing that
            ' comparison reach the grid.
            dtrows = ConnectionTable.Select("[Domain Name]<>" & Quotes(""))
            pos = 0

            Dim shrow As DataRow
            For Each shrow In dtrows
                dgStore.Rows.Add()

                dgStore.Rows(pos).Cells("DomainName").Value = shrow("Domain Name").ToString
                dgStore.Rows(pos).Cells("UserName").Value = shrow("User Name").ToString
                Dim pwd As String = String.Empty
                SetPassWordChar(shrow("User Name").ToString, pwd, shrow("Domain Name").ToString)
                dgStore.Rows(pos).Cells("Password").Value = pwd
                dgStore.Rows(pos).Cells("ConnectionStatus").Value = shrow("Connection Status").ToString
                If String.Equals(shrow("Connection Status").ToString, "Connected") Then
                    dgStore.Rows(pos).Cells("ConnectionStatus").Style.ForeColor = Color.Green
                Else
                    dgStore.Rows(pos).Cells("ConnectionStatus").Style.ForeColor = Color.Red
                End If
                pos = pos + 1

            Next

            dgStore.Refresh()
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "LoadExistingConnection")
        Finally
            dtrows = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Builds a name-to-value dictionary from the grid row for the properties form. "Is Credential
    ''' Saved" is worked out again from whether a saved profile exists for the user name, not read
    ''' from ConnectionTable.
    ''' </summary>
    Public Sub ShowConnectionProperties(ByVal dgRow As DataGridViewRow)
        Dim dcProfileProperties As New Dictionary(Of String, String)
        Dim objProfileProperties As frmConnectionProperties
        Try

            dcProfileProperties.Add("Domain Name", dgRow.Cells("DomainName").Value)
            dcProfileProperties.Add("User Name", dgRow.Cells("UserName").Value)
            If ProfileManagment.IsProfileExists(dgRow.Cells("UserName").Value) = True Then
                dcProfileProperties.Add("Is Credential Saved", "True")
            Else
                dcProfileProperties.Add("Is Credential Saved", "False")
            End If
            dcProfileProperties.Add("Connection Status", dgRow.Cells("ConnectionStatus").Value)
            objProfileProperties = New frmConnectionProperties
            objProfileProperties.SetDataSource(dcProfileProperties)
            objProfileProperties.ShowDialog()
            objProfileProperties = Nothing

        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "ShowConnectionProperties")
            Exit Try
        End Try
    End Sub

    ''' <summary>
    ''' Asks before removing the domain's ConnectionTable rows, then reloads the grid whatever the
    ''' answer. Rows.Remove takes the rows out at once, so no AcceptChanges is needed before the
    ''' reload.
    ''' </summary>
    Public Sub DeleteConnectionEntry(ByVal DomainName As String, ByVal dgGrid As DataGridView)
        Dim dtRowA() As DataRow
        Dim dtROw As DataRow
        Try

            If ConnectionTable.Rows.Count <= 0 Then

                Exit Sub
            End If
            dtRowA = ConnectionTable.Select("[Domain Name]=" & Quotes(DomainName))
            If MessageBox.Show("Do you want to delete '" & DomainName & "' from the list?", "SELLETO", MessageBoxButtons.YesNo, MessageBoxIcon.Information) = DialogResult.Yes Then
                For Each dtROw In dtRowA
                    ConnectionTable.Rows.Remove(dtROw)
                Next
            End If
            LoadExistingConnection(dgGrid)
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "DeleteConnectionEntry")
        Finally
            dtRowA = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Opens the enumeration form in mode 0 for a new connection and refreshes the grid only when
    ''' the form closes with OK.
    ''' </summary>
    Public Sub MakeNewConnection(ByVal dgGrid As DataGridView)
        Dim frmenum As frmEnumeration
        Try
            frmenum = New frmEnumeration
            frmenum.OperationMode = 0
            If frmenum.ShowDialog = Windows.Forms.DialogResult.OK Then
                LoadExistingConnection(dgGrid)
            End If
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "MakeNewConnection")
            Exit Try
        End Try
    End Sub

    ''' <summary>
    ''' Connects the domain of the first selected grid row and updates that row's status cell. With
    ''' a saved profile it binds with the profile's password, sets the shared credentials, marks
    ''' ConnectionTable "Connected" and returns True. Without one it gathers the user, password and
    ''' logon flag from TempProfileTable, asks for a missing password, and leaves the binding to
    ''' ConnectToServer, in which case the function still returns False. Nothing happens when the
    ''' grid is empty or no row is selected.
    ''' </summary>
    Public Function EstablishLDAPConnection(ByVal dgConnectEntries As DataGridView) As Boolean

        Dim strDomainname As String
        Dim strusername As String
        Dim strPassword As String
        Dim dtRowA As DataRow
        Dim blnTempIslocal As Boolean = False

        Dim blnConnection As Boolean = False

        Try
            processupdater.OnProcessStatusUpdate("Connecting...")
            processupdater.OnProcessStatusUpdate("Intializing connection....")
            ' Clearing the shared credentials first means a failed attempt leaves them empty
            ' rather than holding another domain's values.
            ServerEnumUserName = String.Empty
            ServerEnumPassword = String.Empty
            If dgConnectEntries.Rows.Count > 0 Then
                If dgConnectEntries.SelectedRows.Count > 0 Then
                    strDomainname = dgConnectEntries.SelectedRows(0).Cells("DomainName").Value.ToString
                    strusername = dgConnectEntries.SelectedRows(0).Cells("UserName").Value.ToString
                    strPassword = String.Empty
                    If ProfileManagment.IsProfileExists(strusername) = True Then

                        strPassword = ProfileManagment.GetPasswordForProfile(strusername)
                        If MakeBinding(strDomainname, strusername, strPassword, False, processupdater.UpdaterUI) = True Then
                            processupdater.OnProcessStatusUpdate("Binding to domain:" & Space(1) & strDomainname)

                            dgConnectEntries.SelectedRows(0).Cells("ConnectionStatus").Value = "Connected"
                            dgConnectEntries.SelectedRows(0).Cells("ConnectionStatus").Style.ForeColor = Color.Green
                            ServerEnumUserName = strusername
                            ServerEnumPassword = strPassword

                            processupdater.OnProcessStatusUpdate("Updating connection information....")
                            UpdateConnectionTable(strDomainname, "Connected")
                            blnConnection = True
                        Else
                            dgConnectEntries.SelectedRows(0).Cells("ConnectionStatus").Value = "Not Connected"
                            dgConnectEntries.SelectedRows(0).Cells("ConnectionStatus").Style.ForeColor = Color.Red

                        End If
                    Else
                        ' The logon-context flag comes from ConnectionTable through the shared
                        ' objADconnectionManager instance and may then be overridden by the temp
                        ' row.
                        objADconnectionManager.FindLogonContextFromConnectionTable(strDomainname, blnTempIslocal)
                        ServerEnumUserName = strusername
                        If Not TempProfileTable Is Nothing Then
                            If TempProfileTable.Rows.Count > 0 Then
                                dtRowA = TempProfileTable.Rows.Find(strDomainname)
                                If Not dtRowA Is Nothing Then
                                    ' TempProfileTable columns are read by position: 1 user name,
                                    ' 2 password, 3 logon flag stored as text.
                                    ServerEnumUserName = dtRowA(1).ToString
                                    ServerEnumPassword = dtRowA(2).ToString
                                    ' The flag was written as a Boolean into a String column, so a
                                    ' case-insensitive compare with "TRUE" matches the stored
                                    ' "True".
                                    If String.Equals(dtRowA(3).ToString, "TRUE", StringComparison.InvariantCultureIgnoreCase) Then
                                        blnTempIslocal = True
                                    End If
                                End If
                            End If
                        Else
                            FindLogonContextFromConnectionTable(strDomainname, blnTempIslocal)
                        End If


                        If blnTempIslocal = False Then

                            If String.IsNullOrEmpty(ServerEnumPassword) = True Then
                                Dim frmpassword As frmPasswordConnect
                                frmpassword = New frmPasswordConnect(strDomainname, strusername)
                                ' The password dialog is owned by the updater window. When it is
                                ' cancelled the password stays empty, and the check further down
                                ' then skips the connection attempt.
                                If (frmpassword.ShowDialog(processupdater.UpdaterUI) = System.Windows.Forms.DialogResult.OK) Then

                                    'then set the password   
                                    ServerEnumUserName = strusername
                                    ServerEnumPassword = frmpassword.txtPassword.Text.Trim


                                End If


                            End If

                        End If

                        If blnTempIslocal = False Then

                            ' A non-local connection is attempted only with both a user name and a
                            ' password; a logon-context connection is attempted in every case.
                            If (String.IsNullOrEmpty(ServerEnumUserName) = False And String.IsNullOrEmpty(ServerEnumPassword) = False) Then
                                ConnectToServer(strDomainname, blnTempIslocal, processupdater.UpdaterUI, dgConnectEntries)
                            End If

                        Else
                            ConnectToServer(strDomainname, blnTempIslocal, processupdater.UpdaterUI, dgConnectEntries)
                        End If


                    End If



                End If
            End If

        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "EstablishLDAPConnection")
        End Try
        Return blnConnection
    End Function

#Region "Enumerate All Domains "

    ''' <summary>
    ''' Ensures the given database holds the computers of one domain: when it has none, it gets
    ''' binding options without an owner window, enumerates with the shared credentials and writes
    ''' the result there. It returns True only after such a write, and False when rows already
    ''' existed or binding was refused. After a refusal the domain's rows in that database are
    ''' cleared. The second HasData check repeats the first once GetBindingOptions returns, so
    ''' nothing is written if rows were added in the meantime.
    ''' </summary>
    Public Function CollectADComputersInDomain(ByVal strDomainName As String, ByVal strDatabaseName As String) As Boolean
        Dim blnRet As Boolean = False
        Dim dcServerItems As New Dictionary(Of String, String)
        Dim eIsLocal As Boolean = False

        Try
            If HasData("Select * from tblADServers where [Domain Name]='" & Replace(strDomainName, "'", "''") & "'", strDatabaseName) = False Then
                If GetBindingOptions(strDomainName, eIsLocal, Nothing) Then
                    If HasData("Select * from tblADServers where [Domain Name]='" & Replace(strDomainName, "'", "''") & "'", strDatabaseName) = False Then
                        dcServerItems = EnumerateComputersTreeNode(strDomainName, ServerEnumUserName, ServerEnumPassword, eIsLocal)
                        SaveADComputersInDomainToDB(strDomainName, strDatabaseName, dcServerItems)
                        blnRet = True
                    End If
                Else
                    Zap("tblADServers", strDatabaseName, "[Domain Name]=" & Quotes(strDomainName))
                    blnRet = False
                End If
            End If

            Return blnRet


        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "CollectADComputersInDomain")
            Exit Try
        End Try
    End Function

    ''' <summary>
    ''' Writes the computer list into tblADServers of the database file given, one row per non-empty
    ''' name with domain, name and role label. It is the same append as SaveADComputerListToDB
    ''' without the progress messages.
    ''' </summary>
    Public Sub SaveADComputersInDomainToDB(ByVal strDomainName As String, ByVal strDatabaseName As String, ByVal dcComputerItems As Dictionary(Of String, String))

        Dim objMyCN As Object = New Object
        Dim objMyRS As Object = New Object

        Dim strLocalServerName As String


        Try

            objMyCN = CreateObject("ADODB.Connection")
            objMyRS = CreateObject("ADODB.Recordset")

            If OpenConnection(objMyCN, strDatabaseName) = True Then
                If OpenRecordSet _
                    (objMyRS, _
                    "Select * from tblADServers where 1=2", _
                    objMyCN, _
                    CursorTypeEnum.adOpenForwardOnly, _
                    LockTypeEnum.adLockOptimistic _
                    ) = True Then

                    For Each keyvalue As String In dcComputerItems.Keys
                        strLocalServerName = String.Empty

                        dcComputerItems.TryGetValue(keyvalue, strLocalServerName)

                        If Not String.IsNullOrEmpty(keyvalue) Then
                            objMyRS.Addnew()
                            objMyRS("Domain Name") = strDomainName
                            objMyRS("Host Name") = keyvalue
                            objMyRS("Server Type") = strLocalServerName
                            objMyRS.Update()

                        End If
                    Next
                End If
                CloseRecordset(objMyRS, True)

            End If
            CloseConnection(objMyCN)

        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "SaveADComputersInDomainToDB")

        Finally
            If objMyCN IsNot Nothing Then
                objMyCN = Nothing
            End If
            If Not objMyRS Is Nothing Then
                objMyRS = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Worker for the "AllDomains" process. After GetBindingOptions succeeds it either enumerates
    ''' the directory, when no rows are cached, with the role label as each value, or reads the
    ''' cached host names, with the domain name as each value, so callers should use only the keys.
    ''' When binding is refused the cached rows for the domain are deleted and the result is empty.
    ''' The dictionary ends in dctDomainMachines, not in the dctServerItems argument.
    ''' </summary>
    Public Sub EnumerateADComputersForDomain(ByVal strDomainName As String, ByRef dctServerItems As Dictionary(Of String, String))

        Dim dcServerItems As New Dictionary(Of String, String)
        Dim objMyCN = New Object()
        Dim objMyRS = New Object()
        Dim eIsLocal As Boolean = False
        Dim IsReturnStateValid As Boolean = False

        Try
            processupdater.OnProcessStatusUpdate("Enumerating servers...")
            processupdater.OnProcessStatusUpdate("Enumerating servers for:" & Space(1) & strDomainName)
            ' The updater window owns any connection dialog that GetBindingOptions shows.
            IsReturnStateValid = GetBindingOptions(strDomainName, eIsLocal, processupdater.UpdaterUI)
            If IsReturnStateValid = True Then

                If HasData("Select * from tblADServers where [Domain Name]='" & Replace(strDomainName, "'", "''") & "'", CurrentPath("ArkMain.lst", True)) = False Then
                    processupdater.OnProcessStatusUpdate("Enumerating servers for:" & Space(1) & strDomainName)
                    dcServerItems = EnumerateComputersTreeNode(strDomainName, ServerEnumUserName, ServerEnumPassword, eIsLocal)
                Else

                    objMyCN = CreateObject("ADODB.Connection")
                    objMyRS = CreateObject("ADODB.Recordset")


                    If OpenConnection(objMyCN, CurrentPath("ARKMain.lst", True)) = True Then
                        IsReturnStateValid = OpenRecordSet _
                            (objMyRS, _
                            "Select * from tblADServers where [Domain Name]='" & Replace(strDomainName, "'", "''") & "'", _
                            objMyCN, _
                            CursorTypeEnum.adOpenForwardOnly, _
                            LockTypeEnum.adLockReadOnly _
                             )
                        If IsReturnStateValid = True Then


                            Do While Not objMyRS.EOF
                                processupdater.OnProcessStatusUpdate("Enumerating servers for:" & Space(1) & strDomainName)

                                ' Dictionary.Add throws on a repeated host name; the Catch then
                                ' logs it and dctDomainMachines keeps its previous value.
                                dcServerItems.Add(objMyRS("Host Name").value, strDomainName)


                                objMyRS.MoveNext()
                            Loop
                        End If
                        CloseRecordset(objMyRS, True)


                    End If
                    CloseConnection(objMyCN)
                End If

            Else
                Zap("tblADServers", CurrentPath("arkmain.lst", True), "[Domain Name]=" & Quotes(strDomainName))
            End If

            ' Reached only when no exception occurred, so a failed run leaves DomainMachines
            ' unchanged.
            dctDomainMachines = dcServerItems

        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "EnumerateADComputersForDomain")
        Finally

            If Not objMyCN Is Nothing Then
                objMyCN = Nothing

            End If
            If Not objMyRS Is Nothing Then
                objMyRS = Nothing

            End If


        End Try
    End Sub

    ''' <summary>
    ''' Gathers what is needed to bind to a domain: the user name and logon flag from
    ''' ConnectionTable, then the password from the saved profile or, for non-logon-context
    ''' connections only, from TempProfileTable column 2. Any output that cannot be found keeps the
    ''' value the caller passed in.
    ''' </summary>
    Public Sub GetBindingCredentials(ByVal StrDomainName As String, ByRef strUserName As String, ByRef strPassword As String, ByRef blnLocalConnect As Boolean)
        Dim blnConnection As Boolean = False
        Dim dtRow As DataRow
        Try
            FindUserNameFromConnectionTable(StrDomainName, strUserName, blnConnection)
            blnLocalConnect = blnConnection
            If ProfileManagment.IsProfileExists(strUserName) = True Then
                strPassword = ProfileManagment.GetPasswordForProfile(strUserName)
            Else
                If blnConnection = False Then
                    If TempProfileTable.Rows.Count > 0 Then
                        If TempProfileTable.Rows.Contains(StrDomainName) = True Then
                            dtRow = TempProfileTable.Rows.Find(StrDomainName)
                            If Not dtRow Is Nothing Then
                                strPassword = dtRow(2).ToString
                            End If
                        End If
                    End If
                End If

            End If

        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetBindingCredentials")
            Exit Try
        End Try
    End Sub

    ''' <summary>
    ''' Copies the user name and logon flag of the domain's ConnectionTable row into the ByRef
    ''' arguments. Find returns Nothing for an unknown domain and IndexOf then gives -1, which the
    ''' pos check uses to leave both arguments untouched.
    ''' </summary>
    Public Sub FindUserNameFromConnectionTable(ByVal strDomainName As String, ByRef strUsername As String, ByRef blnIsLocal As Boolean)
        Dim pos As Integer
        Try
            If Not String.IsNullOrEmpty(strDomainName) Then
                If ConnectionTable.Rows.Count > 0 Then

                    pos = ConnectionTable.Rows.IndexOf(ConnectionTable.Rows.Find(strDomainName))
                    If pos > -1 Then
                        ' The column values are converted implicitly from Object; a DBNull in
                        ' either column makes the conversion throw, and the Catch logs it.
                        strUsername = ConnectionTable.Rows(pos)("User Name")
                        blnIsLocal = ConnectionTable.Rows(pos)("Is LogonContext")

                    End If

                End If

            End If

        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "FindUserNameFromConnectionTable")
            Exit Try
        End Try
    End Sub

    ''' <summary>
    ''' Same lookup as FindUserNameFromConnectionTable but returns only the logon-context flag; an
    ''' empty name or unknown domain leaves blnIsLocal as passed in.
    ''' </summary>
    Public Sub FindLogonContextFromConnectionTable(ByVal strDomainName As String, ByRef blnIsLocal As Boolean)

        Dim pos As Integer
        Try
            If Not String.IsNullOrEmpty(strDomainName) Then
                If ConnectionTable.Rows.Count > 0 Then

                    pos = ConnectionTable.Rows.IndexOf(ConnectionTable.Rows.Find(strDomainName))
                    If pos > -1 Then
                        blnIsLocal = ConnectionTable.Rows(pos)("Is LogonContext")

                    End If

                End If

            End If

        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "FindLogonContextFromConnectionTable")
            Exit Try
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Worker for "LoadExistingConnections": clears the grid and adds one row per connection,
    ''' masked password included, through the grid's Invoke so AddRow runs on the grid's own thread.
    ''' Unlike LoadExistingConnection it returns before clearing when ConnectionTable is empty, so
    ''' the grid keeps its old rows. Each domain name is also posted as a progress message.
    ''' </summary>
    Public Sub LoadPresentConnections(ByRef dgStore As DataGridView)
        Dim dtrows() As DataRow
        Try
            processupdater.OnProcessStatusUpdate("Collecting existing connections...")

            If ConnectionTable.Rows.Count <= 0 Then

                Exit Sub
            End If

            dgStore.Rows.Clear()
            dtrows = ConnectionTable.Select("[Domain Name]<>" & Quotes(""))
            Dim pwd As String

            Dim shrow As DataRow
            For Each shrow In dtrows
                If Not dgStore Is Nothing Then
                    pwd = String.Empty
                    SetPassWordChar(shrow("User Name").ToString, pwd, shrow("Domain Name").ToString)


                    Dim strvalues() As Object = {shrow("Domain Name").ToString, shrow("User Name").ToString, pwd, shrow("Connection Status").ToString}
                    ' Invoke runs AddRow synchronously on the grid's owning thread, so the next
                    ' status message is posted only after the row exists.
                    dgStore.Invoke(New AddGridViewRowCallBack(AddressOf AddRow), dgStore, strvalues)
                    processupdater.OnProcessStatusUpdate(shrow("Domain Name").ToString)

                End If

            Next

        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "LoadPresentConnections")
        Finally
            dtrows = Nothing

        End Try

    End Sub
    ''' <summary>
    ''' Runs the same binding check, directory-or-cache choice and deletion after a refused binding
    ''' as EnumerateADComputersForDomain, but returns the dictionary through dctServerItems. As
    ''' there, the values are role labels from the directory but the domain name when read from the
    ''' cache.
    ''' </summary>
    Public Sub StoredADComputersForDomain(ByVal strDomainName As String, ByRef dctServerItems As Dictionary(Of String, String))
        Dim dcServerItems As New Dictionary(Of String, String)
        Dim objMyCN = New Object()
        Dim objMyRS = New Object()

        Dim eIsLocal As Boolean = False
        Dim IsReturnStateValid As Boolean = False
        Try
            processupdater.OnProcessStatusUpdate("Enumerating servers...")
            processupdater.OnProcessStatusUpdate("Enumerating servers for:" & Space(1) & strDomainName)
            IsReturnStateValid = GetBindingOptions(strDomainName, eIsLocal, processupdater.UpdaterUI)
            If IsReturnStateValid = True Then

                If HasData("Select * from tblADServers where [Domain Name]='" & Replace(strDomainName, "'", "''") & "'", CurrentPath("ArkMain.lst", True)) = False Then
                    processupdater.OnProcessStatusUpdate("Enumerating servers for:" & Space(1) & strDomainName)
                    dcServerItems = EnumerateComputersTreeNode(strDomainName, ServerEnumUserName, ServerEnumPassword, eIsLocal)
                Else

                    objMyCN = CreateObject("ADODB.Connection")
                    objMyRS = CreateObject("ADODB.Recordset")


                    If OpenConnection(objMyCN, CurrentPath("ARKMain.lst", True)) = True Then
                        IsReturnStateValid = OpenRecordSet _
                            (objMyRS, _
                            "Select * from tblADServers where [Domain Name]='" & Replace(strDomainName, "'", "''") & "'", _
                            objMyCN, _
                            CursorTypeEnum.adOpenForwardOnly, _
                            LockTypeEnum.adLockReadOnly _
                             )
                        If IsReturnStateValid = True Then


                            Do While Not objMyRS.EOF
                                processupdater.OnProcessStatusUpdate("Enumerating servers for:" & Space(1) & strDomainName)

                                dcServerItems.Add(objMyRS("Host Name").value, strDomainName)


                                objMyRS.MoveNext()
                            Loop
                        End If
                        CloseRecordset(objMyRS, True)


                    End If
                    CloseConnection(objMyCN)
                End If

            Else
                Zap("tblADServers", CurrentPath("arkmain.lst", True), "[Domain Name]=" & Quotes(strDomainName))

            End If

            ' On an exception this assignment is skipped and dctServerItems keeps what the caller
            ' passed.
            dctServerItems = dcServerItems


        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "StoredADComputersForDomain")


        Finally

            If Not objMyCN Is Nothing Then
                objMyCN = Nothing

            End If
            If Not objMyRS Is Nothing Then
                objMyRS = Nothing

            End If


        End Try
    End Sub

    ''' <summary>
    ''' Passes the cancel request on to the updater; isCancelled is not changed here.
    ''' </summary>
    Private Sub processupdater_ProcessCancel(ByVal sender As Object, ByVal e As Pelvera.Office.Application.UI.ProcessCancelEventArgs) Handles processupdater.ProcessCancel
        processupdater.CancelProcess()
    End Sub

    ''' <summary>
    ''' Runs on each StartProcess call: the progress display is set to marquee and cancelable, then
    ''' the process name chooses the worker, which reads its inputs from the fields the Show*
    ''' methods set. Return values from the workers are discarded, and an unknown name does nothing.
    ''' </summary>
    Private Sub processupdater_ProcessStart(ByVal sender As Object, ByVal e As Pelvera.Office.Application.UI.ProcessStartEventArgs) Handles processupdater.ProcessStart
        processupdater.MarqueeStyle = True
        processupdater.CanCancel = True
        Try

            Select Case e.ProcessName
                Case "LoadExistingConnections"
                    LoadPresentConnections(CommonGrid)

                Case "enumerate"
                    GetADComputersInDomain(UserName, Password, LocalBinding, ATree, ANodeDomain, ABWithSelectedPicture, AStr_SelPict, AStr_DomainName, ABWithRoot)
                Case "enumerateex"
                    GetADComputersInDomainsEx(UserName, Password, LocalBinding, ATree, ANodeDomain, ABWithSelectedPicture, AStr_SelPict, AStr_DomainName, ABWithRoot)
                Case "AllDomains"
                    EnumerateADComputersForDomain(BuiltDomainName, dctDomainMachines)
                Case "LDAPCONNECTION"
                    EstablishLDAPConnection(CommonGrid)
                Case "BIND"
                    MakeBinding(BuiltDomainName, UserName, Password, False, processupdater.UpdaterUI)

            End Select


        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "processupdater_ProcessStart")
        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds tblDomainSummaryHostsList for one domain in two database files from its host list,
    ''' which comes from the directory when nothing is cached and from StoredADComputersForDomain
    ''' otherwise. If binding is refused, the domain's tblADServers rows in strDatabaseName are
    ''' deleted and the list stays empty, yet the summary rows are still cleared below, leaving the
    ''' domain with no summary hosts. Errors are logged and every ADO object is closed at the
    ''' cleanup label.
    ''' </summary>
    Sub SaveComputerListForADEntireDomainScan(ByVal strDomainName As String, ByVal strDatabaseName As String)
        On Error GoTo L1

        Dim objMyCN As Object = Nothing
        Dim objMyServerCN As Object = Nothing
        Dim strSql As String
        Dim strSQL1 As String

        Dim objMyRS As Object = Nothing
        Dim strServerName As String
        Dim dcServerItems As New Dictionary(Of String, String)
        Dim blnIsLocal As Boolean = False

        If GetBindingOptions(strDomainName, blnIsLocal, Nothing) = True Then
            If HasData("Select * from tblADServers where [Domain Name]='" & Replace(strDomainName, "'", "''") & "'", CurrentPath("ArkMain.lst", True)) = False Then
                dcServerItems = EnumerateComputersTreeNode(strDomainName, ServerEnumUserName, ServerEnumPassword, blnIsLocal)
            Else
                ' StoredADComputersForDomain calls GetBindingOptions again, so the binding check
                ' runs twice on this path.
                StoredADComputersForDomain(strDomainName, dcServerItems)
            End If
        Else
            Zap("tblADServers", strDatabaseName, "[Domain Name]=" & mGlob.Quotes(strDomainName))
        End If


        strSql = "tblDomainSummaryHostsList"
        ' Both the column and the quoted literal are lowercased, so rows stored as "Corp" and
        ' "CORP" are both removed when the domain is given as "corp".
        strSQL1 = "lcase([Domain Name]) = " & LCase(Quotes(strDomainName))
        Zap(strSql, GObj_DataHandler.DBName("."), strSQL1)
        ' The second file's clear is limited to rows with no TaskName, so rows tied to a task
        ' survive there.
        strSQL1 = strSQL1 & " And TaskName is null"
        Zap(strSql, CurrentPath("ARKInfo.src", True), strSQL1)

        objMyCN = CreateObject("ADODB.Connection")


        If OpenConnection(objMyCN, CurrentPath("ARKInfo.src", True)) = True Then
            objMyServerCN = CreateObject("ADODB.Connection")

            If OpenConnection(objMyServerCN, CurrentPath("ArkDom.ark", True)) = True Then
                objMyRS = CreateObject("ADODB.Recordset")

                If OpenRecordSet _
                   (objMyRS, _
                    "SELECT * FROM " & strSql & " WHERE 1=2", _
                    objMyCN, _
                    CursorTypeEnum.adOpenDynamic, _
                    LockTypeEnum.adLockPessimistic _
                     ) = True Then


                    ' Each host is written twice: through the recordset on the first connection
                    ' and by an INSERT statement on the second, which keeps the two files'
                    ' summaries in step.
                    For Each searchresultkey As String In dcServerItems.Keys
                        strServerName = searchresultkey

                        objMyRS.AddNew()
                        objMyRS("Domain Name").Value = strDomainName
                        objMyRS("Host Name").Value = strServerName

                        objMyRS.Update()
                        ' The INSERT runs only while the second connection's state is non-zero,
                        ' meaning open; adExecuteNoRecords tells ADO the command returns no rows.
                        If objMyServerCN.state Then
                            objMyServerCN.Execute("Insert into tblDomainSummaryHostsList ([Domain Name],[Host Name]) " & _
                                                  "values (" & Quotes(strDomainName) & _
                                                  "," & _
                                                  Quotes(strServerName) & ")", , adExecuteNoRecords)
                        End If

                    Next
                    CloseRecordset(objMyRS, True)

                End If
                CloseConnection(objMyServerCN)


            End If
            CloseConnection(objMyCN)
        End If
L0:
        CloseRecordset(objMyRS, True)
        CloseConnection(objMyCN)
        CloseConnection(objMyServerCN)
        Exit Sub
L1:
        WriteToLog(Err.Number, Err.Description, MODULE_NAME, "SaveComputerListForADEntireDomainScan")
        Resume L0
    End Sub

    ''' <summary>
    ''' Asks a late-bound COM reporting object for the domain controller of strDomainName, which it
    ''' writes into strDc by reference. An empty string means none was found, and callers then fall
    ''' back to domain-name binding. Callers remove the leading "\\" from the result themselves.
    ''' </summary>
    Private Function GetDomainController(ByRef strDomainName As String) As String
        Dim strDc As String = String.Empty
        Dim objARK As Object = CreateObject("ARKRpt70.ARKStandardReports")
        objARK.WndHandle = 0
        objARK.ErrorLogFileName = CurrentPath("SELLETOErrorLog.Log", True)
        objARK.DBFileName = CurrentPath("Reports", True)
        objARK.GetDCName(strDomainName, Nothing, strDc)
        objARK = Nothing
        Return strDc
    End Function

    ''' <summary>
    ''' Opens the enumeration form in mode 1 pre-filled from the first ConnectionTable row for the
    ''' domain, then reloads the grid through the shared instance. Columns are read by position: 0
    ''' domain, 1 option ("1" selects from the list, anything else means the name was typed), 2
    ''' logon context, 3 user, 4 credential saved. Nothing happens when the table is empty.
    ''' </summary>
    Public Sub EditExistingConnection(ByVal strDomainName As String, ByVal dgConnectEntries As DataGridView)
        Dim dtArray() As DataRow
        Dim objconnectInfo As New ConnectionSelInfo
        Dim pos As Integer
        Dim frmEnum As New frmEnumeration
        Try


            If ConnectionTable.Rows.Count <= 0 Then

                Exit Sub
            End If
            processupdater.OnProcessStatusUpdate("Collecting existing connection information...")
            dtArray = ConnectionTable.Select("[Domain Name]=" & Quotes(strDomainName))
            Dim rowd As DataRow
            For Each rowd In dtArray
                processupdater.OnProcessStatusUpdate("Loading connection information...")
                objconnectInfo.OperationMode = 1


                If String.Equals(rowd(1).ToString, "1", StringComparison.InvariantCultureIgnoreCase) Then
                    objconnectInfo.SelectDomain = True
                    pos = -1
                    objconnectInfo.DomainName = rowd(0).ToString


                Else
                    objconnectInfo.EnterDomainName = True

                    objconnectInfo.DomainName = rowd(0).ToString

                End If
                If String.Equals(rowd(2).ToString, "True", StringComparison.InvariantCultureIgnoreCase) Then
                    objconnectInfo.Connect = True
                Else
                    objconnectInfo.Connect = False
                End If
                ' CStr turns the Boolean column into "True" or "False", which is then compared
                ' case-insensitively.
                If String.Equals(CStr(rowd(4)), "True", StringComparison.InvariantCultureIgnoreCase) Then
                    objconnectInfo.StoreApplet = True
                Else
                    objconnectInfo.StoreApplet = False
                End If 'is saveAplet set ends

                objconnectInfo.UserName = rowd(3).ToString

                frmEnum.ConnectInfo = objconnectInfo
                frmEnum.ShowDialog()
                ' The form is disposed and its variable cleared right after the dialog, so the
                ' Finally disposes it only when no row matched and the dialog never opened.
                frmEnum.Dispose()
                frmEnum = Nothing

                ' Exit For limits editing to a single dialog even if several rows match.
                Exit For
            Next
            mGlob.objADconnectionManager.LoadExistingConnection(dgConnectEntries)

        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "EditExistingConnection")
        Finally
            If frmEnum IsNot Nothing Then frmEnum.Dispose()
            ' Clears the default instance of the form class as well, so its next use by name
            ' creates a new form.
            frmEnumeration = Nothing
        End Try


    End Sub


    ''' <summary>
    ''' Selects the grid row that holds DomainToProcess in any cell. If the name is empty or no cell
    ''' matches, i stays 0 and the first row is selected. Nothing happens on an empty grid.
    ''' </summary>
    Public Sub SelectDomainInGrid(ByVal dgConnectEntries As DataGridView, ByVal DomainToProcess As String)


        Dim i As Long = 0
        Dim posFound As Boolean = False

        Try

            If dgConnectEntries.Rows.Count > 0 Then
                If String.IsNullOrEmpty(DomainToProcess) = False Then
                    For rowIndex As Integer = 0 To dgConnectEntries.Rows.Count - 1
                        For Each dgCell As DataGridViewCell In dgConnectEntries.Rows(rowIndex).Cells
                            If dgCell.Value = DomainToProcess Then
                                i = rowIndex
                                posFound = True
                                Exit For
                            End If
                            If posFound = True Then
                                Exit For
                            End If
                        Next
                    Next
                End If

                dgConnectEntries.Rows(i).Selected = True
            End If
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "SelectDomainInGrid")
            Exit Try
        End Try
    End Sub

    ''' <summary>
    ''' Returns through Password a string of asterisks as long as the domain's real password, for
    ''' example "abc1" gives "****", so the grid never shows the password itself. The password comes
    ''' from the saved profile named strProfileName or else from TempProfileTable column 2 keyed by
    ''' domain. An empty profile name or a missing password gives an empty string.
    ''' </summary>
    Public Sub SetPassWordChar(ByVal strProfileName As String, ByRef Password As String, ByVal StrDomainName As String)
        Dim strProwFilename As String = String.Empty
        Dim strMaskedPassword As String = String.Empty
        Dim strPwd As String = String.Empty
        Dim ch As Char
        Dim dtrow As DataRow
        Dim chS As Char
        Try
            strProwFilename = strProfileName
            If Not String.IsNullOrEmpty(strProwFilename) Then

                If ProfileManagment.IsProfileExists(strProwFilename) = True Then

                    strPwd = ProfileManagment.GetPasswordForProfile(strProwFilename)
                    For Each ch In strPwd
                        strMaskedPassword = strMaskedPassword & "*"
                    Next

                Else
                    If TempProfileTable.Rows.Count > 0 Then
                        If TempProfileTable.Rows.Contains(StrDomainName) = True Then
                            dtrow = TempProfileTable.Rows.Find(StrDomainName)
                            If Not dtrow Is Nothing Then
                                strPwd = dtrow(2).ToString
                                For Each chS In strPwd
                                    strMaskedPassword = strMaskedPassword & "*"

                                Next

                            End If

                        End If
                    End If

                End If
            End If


            Password = strMaskedPassword

        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "SetPassWordChar")
            Exit Try
        End Try
    End Sub

    ''' <summary>
    ''' True only when the domain's ConnectionTable row exists and its status equals "Connected"
    ''' ignoring case, for example "connected"; the user name is then copied into strUserName. An
    ''' unknown domain, or an exception after it is logged, gives False and leaves strUserName
    ''' unchanged.
    ''' </summary>
    Public Function IsDomainConnected(ByVal strDomainName As String, ByRef strUserName As String) As Boolean
        Dim blnConnected As Boolean = False
        Dim pos As Integer
        Try
            If Not String.IsNullOrEmpty(strDomainName) Then

                If ConnectionTable.Rows.Count > 0 Then

                    pos = ConnectionTable.Rows.IndexOf(ConnectionTable.Rows.Find(strDomainName))
                    If pos > -1 Then

                        If String.Equals(ConnectionTable.Rows(pos)("Connection Status"), "Connected", StringComparison.InvariantCultureIgnoreCase) Then
                            blnConnected = True
                            strUserName = ConnectionTable.Rows(pos)("User Name")

                        End If
                    End If
                End If

            End If
            Return blnConnected
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "IsDomainConnected")
            Exit Try
        End Try
    End Function

    ''' <summary>
    ''' Binds with the shared ServerEnumUserName and ServerEnumPassword and reports the result in
    ''' the first selected grid row, which must exist. On success the credentials are stored in
    ''' TempProfileTable for this domain and ConnectionTable is marked "Connected"; on failure only
    ''' the grid cell changes.
    ''' </summary>
    Public Sub ConnectToServer(ByVal strDomainName As String, ByVal IsLocal As Boolean, ByVal parent As IWin32Window, ByVal dgConnectEntries As DataGridView)
        Try

            If objADconnectionManager.MakeBinding(strDomainName, ServerEnumUserName, ServerEnumPassword, IsLocal, parent) Then


                dgConnectEntries.SelectedRows(0).Cells("ConnectionStatus").Value = "Connected"
                dgConnectEntries.SelectedRows(0).Cells("ConnectionStatus").Style.ForeColor = Color.Green

                objADconnectionManager.SaveInTempTable(strDomainName, ServerEnumUserName, ServerEnumPassword, IsLocal)
                objADconnectionManager.UpdateConnectionTable(strDomainName, "Connected")


            Else
                dgConnectEntries.SelectedRows(0).Cells("ConnectionStatus").Value = "Not Connected"
                dgConnectEntries.SelectedRows(0).Cells("ConnectionStatus").Style.ForeColor = Color.Red


            End If

        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "ConnectToServer")
            Exit Try
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the domain's TempProfileTable rows, resetting the primary key first because
    ''' Rows.Contains needs one. Rows.Remove takes them out at once; a Nothing or empty table is
    ''' left alone.
    ''' </summary>
    Public Sub RemoveEntryFromTempTable(ByVal DomainName As String)
        Dim blnDel As Boolean
        Dim dtRowA() As DataRow
        Dim dsROw As DataRow
        Try
            blnDel = True

            If Not TempProfileTable Is Nothing Then


                If TempProfileTable.Rows.Count > 0 Then
                    TempProfileTable.PrimaryKey = New DataColumn() {TempProfileTable.Columns("Domain Name")}
                    If TempProfileTable.Rows.Contains(DomainName) = True Then
                        dtRowA = Nothing
                        dtRowA = TempProfileTable.Select("[Domain Name]=" & Quotes(DomainName))
                        For Each dsROw In dtRowA
                            TempProfileTable.Rows.Remove(dsROw)
                        Next

                    End If


                End If

            End If

        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "RemoveEntryFromTempTable")
            Exit Try
        End Try
    End Sub

End Class
