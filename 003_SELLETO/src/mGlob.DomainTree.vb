' Reads and writes the Y/N action pane settings kept in tblCustomPropertySettings of the "Filter"
' database, sets up read-only grids, works out a domain and host name from a selected tree node,
' and fills tree views with domains and computers. Tree filling branches on EnumerationMode:
' NetBrowser reads a local domain list that an ARKSupport70.ARKInfo COM object fills on demand,
' while ADSearch hands the work to objADconnectionManager. Both fill routines set the shared
' Processing flag and freeze form redraw with LockWindowUpdate, and clear both when they finish.
' ADO objects are late-bound through CreateObject and closed in Finally blocks or exit labels.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Windows.Forms.Cursor
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports Pelvera.Office.Application.WindowsManagement
Imports System.Net.Mail

Imports ArkManager70
Imports System.Security.Cryptography
Imports ArkDomainScanner70

Imports System.Runtime.Serialization.Formatters
Imports System.Runtime.Serialization.Formatters.Soap

Partial Module mGlob

    ''' <summary>
    ''' Each row is checked against the three property names, and its value is copied into the
    ''' matching ByRef output. An output whose row is missing keeps the value the caller passed in.
    ''' The result becomes True once any row is read. It stays False for an empty table, a
    ''' connection or recordset that fails to open, or an exception.
    ''' </summary>
    Public Function GetActionPaneSetting(Optional ByRef strShowActionPane As String = "", Optional ByRef strAutoHideMode As String = "", Optional ByRef strActionPaneALertMSG As String = "") As Boolean
        Dim objADOConnection As Object = Nothing
        Dim objADORecordSet As Object = Nothing
        Dim strPropertyName As Object

        Try
            objADOConnection = CreateObject("ADODB.Connection")
            objADORecordSet = CreateObject("ADODB.Recordset")

            If OpenConnection(objADOConnection, GObj_DataHandler.DBName("Filter")) Then
                If (OpenRecordSet(objADORecordSet, "Select * from tblCustomPropertySettings", objADOConnection, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic)) Then
                    While Not objADORecordSet.EOF
                        strPropertyName = objADORecordSet("Property Name").Value
                        If strPropertyName = "ShowActionPane" Then
                            strShowActionPane = objADORecordSet("Property Value").Value
                        ElseIf strPropertyName = "AutoHideMode" Then
                            strAutoHideMode = objADORecordSet("Property Value").Value
                        ElseIf strPropertyName = "ActionPaneAlertMSG" Then
                            strActionPaneALertMSG = objADORecordSet("Property Value").Value
                        End If
                        objADORecordSet.MoveNext()
                        ' The flag is set inside the loop, so a single row of any name is enough
                        ' to return True.
                        GetActionPaneSetting = True
                    End While
                    CloseRecordset(objADORecordSet, True)
                End If
                CloseConnection(objADOConnection)
            End If
        Catch ex As Exception
            GetActionPaneSetting = False
        Finally
            ' These closes repeat the ones above so they also run when an exception skips them.
            CloseRecordset(objADORecordSet, True)
            CloseConnection(objADOConnection)
        End Try

    End Function

    ''' <summary>
    ''' Errors are logged and not rethrown, so callers get no sign that the update failed.
    ''' </summary>
    Public Sub SetActionPaneAlertSetting(ByRef blnActionPaneAlertSetting As Boolean)
        Dim objADOConnection As Object = Nothing
        Dim objADORecordSet As Object = Nothing
        Try
            objADOConnection = CreateObject("ADODB.Connection")
            objADORecordSet = CreateObject("ADODB.Recordset")

            If OpenConnection(objADOConnection, GObj_DataHandler.DBName("Filter")) Then
                ' The value is stored as "Y" or "N", and only an
                ' existing ActionPaneAlertMSG row is updated; nothing is inserted.
                objADOConnection.Execute("Update tblCustomPropertySettings set [Property Value] = '" & IIf(blnActionPaneAlertSetting, "Y", "N") & "' WHERE [Property Name] = 'ActionPaneAlertMSG'", , adExecuteNoRecords)
                CloseConnection(objADOConnection)
            End If
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, "mGlob", "SetActionPaneAlertSetting")
        Finally
            CloseRecordset(objADORecordSet, True)
            CloseConnection(objADOConnection)
        End Try

    End Sub

    ''' <summary>
    ''' Works like SetActionPaneAlertSetting, but writes "Y" or "N" to the existing ShowActionPane
    ''' row only; nothing is inserted.
    ''' </summary>
    Public Sub SetShowActionPaneSetting(ByRef blnShowActionPaneSetting As Boolean)

        Dim objADOConnection As Object = Nothing
        Dim objADORecordSet As Object = Nothing

        Try
            objADOConnection = CreateObject("ADODB.Connection")
            objADORecordSet = CreateObject("ADODB.Recordset")

            If OpenConnection(objADOConnection, GObj_DataHandler.DBName("Filter")) Then
                objADOConnection.Execute("Update tblCustomPropertySettings set [Property Value] = '" & IIf(blnShowActionPaneSetting, "Y", "N") & "' WHERE [Property Name] = 'ShowActionPane'", , adExecuteNoRecords)
                CloseConnection(objADOConnection)
            End If
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, "mGlob", "SetShowActionPaneSetting")
        Finally
            CloseRecordset(objADORecordSet, True)
            CloseConnection(objADOConnection)
        End Try

    End Sub

    ''' <summary>
    ''' Works the same way for the AutoHideMode row: True is stored as "Y" and False as "N", and
    ''' only an existing row is updated.
    ''' </summary>
    Public Sub SetAutoHideModeSetting(ByRef blnAutoHideModeSetting As Boolean)
        Dim objADOConnection As Object = Nothing
        Dim objADORecordSet As Object = Nothing
        Try
            objADOConnection = CreateObject("ADODB.Connection")
            objADORecordSet = CreateObject("ADODB.Recordset")

            If OpenConnection(objADOConnection, GObj_DataHandler.DBName("Filter")) Then
                objADOConnection.Execute("Update tblCustomPropertySettings set [Property Value] = '" & IIf(blnAutoHideModeSetting, "Y", "N") & "' WHERE [Property Name] = 'AutoHideMode'", , adExecuteNoRecords)
                CloseConnection(objADOConnection)
            End If
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, "mGlob", "SetAutoHideModeSetting")
        Finally
            CloseRecordset(objADORecordSet, True)
            CloseConnection(objADOConnection)
        End Try

    End Sub

    ''' <summary>
    ''' Puts the grid into read-only, full-row selection with no automatic column or row sizing and
    ''' no row headers, while header height still sizes itself to its text.
    ''' </summary>
    Public Sub InitializeDataGridView(ByRef objDataGrid As DataGridView)
        objDataGrid.AllowUserToAddRows = False
        objDataGrid.AllowUserToResizeRows = True
        objDataGrid.AllowUserToDeleteRows = False
        objDataGrid.AllowUserToAddRows = False
        objDataGrid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
        objDataGrid.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
        objDataGrid.ReadOnly = True
        objDataGrid.RowHeadersVisible = False
        objDataGrid.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        objDataGrid.SelectionMode = DataGridViewSelectionMode.FullRowSelect
    End Sub

    ''' <summary>
    ''' The outputs are chosen by the resource name. For "Registrys", a "greencomputer" node splits
    ''' into host and domain. The listed inventory resources give a domain only, "Policies" gives
    ''' the whole node text as the host, and any other resource gives the host part with an empty
    ''' domain.
    ''' </summary>
    Public Sub GetDomain_Host(ByRef ATree As System.Windows.Forms.TreeView, ByRef AStr_Resource As String, ByRef strDomainName As String, ByRef strHostName As String)
        'to define the local (selected) domain and host
        On Error GoTo tryErr1
        If ATree Is Nothing Then Exit Sub

        With ATree
            If AStr_Resource = "Registrys" Then
                strDomainName = .SelectedNode.Text
                strHostName = ""
                If .SelectedNode.Name = "" And .SelectedNode.ImageKey = "computers" Then
                    strDomainName = .SelectedNode.Text
                    strHostName = ""
                Else
                    If .SelectedNode.ImageKey = "greencomputer" Then
                        ' The host is the text after the first backslash, or the whole text if
                        ' there is none. For example, Text "CORP\PC01" gives "PC01".
                        strHostName = IIf(InStr(.SelectedNode.Text, "\") = 0, .SelectedNode.Text, Mid(.SelectedNode.Text, InStr(.SelectedNode.Text, "\") + 1))
                        ' The domain is read from the node Name, skipping its first character and
                        ' stopping before the first backslash. For example, Name "XCORP\PC01"
                        ' gives InStr = 6 and Mid(Name, 2, 4) = "CORP".
                        strDomainName = Mid(.SelectedNode.Name, 2, InStr(.SelectedNode.Name, "\") - 2)
                    End If
                End If
            Else
                If AStr_Resource = "Domains" Or AStr_Resource = "NetworkConfigurations" Or AStr_Resource = "OSInfos" Or AStr_Resource = "PrinterInfos" _
                    Or AStr_Resource = "HardwareInfos" Or AStr_Resource = "IEConfigurations" Or AStr_Resource = "DisplayConfigurations" _
                    Or AStr_Resource = "ComputerStatusInfos" Or AStr_Resource = "EnvironmentInfos" Then
                    strDomainName = .SelectedNode.Text
                    strHostName = ""
                Else
                    If AStr_Resource = "Policies" Then
                        strDomainName = ""
                        strHostName = .SelectedNode.Text
                    Else
                        strHostName = IIf(InStr(.SelectedNode.Text, "\") = 0, .SelectedNode.Text, Mid(.SelectedNode.Text, InStr(.SelectedNode.Text, "\") + 1))
                        strDomainName = ""
                    End If
                End If
            End If
        End With
        Exit Sub
' A missing selected node, or a Name without a backslash (Mid then gets a negative length), raises
' an error and lands here. The error is only logged, and outputs keep any values already assigned.
tryErr1:
        WriteToLog(Err.Number, Err.Description, "mGlob", "SetDomain_Host")
    End Sub
    '^^MainChanges for Environment Monitoring
    Public Sub FillTreeWithDomainsEX(ByRef ATTreeView As TreeView, ByRef ABOnlyDomains As Boolean, Optional ByRef ABWithRoot As Boolean = True, Optional ByRef AStr_SelPict As String = "computers", Optional ByRef AB_Forced As Boolean = False)
        ' The tree is cleared and rebuilt. An optional bold root comes first, and the enumeration
        ' routine for the current EnumerationMode then adds the domains under it.
        Dim objRootNode As TreeNode = Nothing

        Cursor.Current = Cursors.WaitCursor
        ATTreeView.Refresh()
        ' Redraw of the whole form is frozen until LockWindowUpdate(0) below, so nodes are not
        ' painted one by one while they are added.
        LockWindowUpdate(ATTreeView.FindForm().Handle.ToInt32)
        Processing = True
        ATTreeView.Nodes.Clear()
        If ABWithRoot Then
            If AddRootTreeNode(ATTreeView, GObj_DataHandler.gstr_resource, objRootNode, "net") Then
                ' On frmChooseComputers the root caption is replaced with "Enterprise" whatever
                ' AddRootTreeNode set.
                If ATTreeView.FindForm().Name = "frmChooseComputers" Then objRootNode.Text = "Enterprise"
                objRootNode.ForeColor = SystemColors.Highlight
                objRootNode.NodeFont = New System.Drawing.Font(System.Windows.Forms.Control.DefaultFont, FontStyle.Bold)
                objRootNode.Text = objRootNode.Text & String.Empty
            End If
        End If
        ' With any other EnumerationMode no domains are added, and the tree keeps only the root.
        If EnumerationMode = EnumMode.NetBrowser Then
            GetDomainsEX(ATTreeView, ABOnlyDomains, ABWithRoot, AStr_SelPict, AB_Forced)
        ElseIf EnumerationMode = EnumMode.ADSearch Then
            objADconnectionManager.GetADDomainsEX(ATTreeView, ABOnlyDomains, ABWithRoot, AStr_SelPict, AB_Forced)
        End If
        ' The root is expanded and selected only if it was actually created.
        If ABWithRoot Then
            If Not objRootNode Is Nothing Then
                objRootNode.Expand()
                ATTreeView.SelectedNode = objRootNode
            End If
        End If
        Processing = False
        LockWindowUpdate(0)
        Cursor.Current = Cursors.Default
    End Sub
    Public Sub FillTreeWithComputersEX(ByRef ATTreeView As TreeView, ByRef ANodeDomain As TreeNode, Optional ByRef ABWithSelectedPicture As Boolean = True, Optional ByRef AStr_SelPict As String = "greencomputer", Optional ByRef AStr_DomainName As String = "", Optional ByRef ABWithRoot As Boolean = True)
        Dim blnBindingType As Boolean
        'Print updates are done on the NodeText, so this code gets the local var of 'ANodeDomain'
        Dim LocalDomainName As String

        ' NetBrowser mode delegates directly. ADSearch mode first resolves the domain name,
        ' decides whether enumeration may run, and then builds the child nodes with AddNodes on
        ' every branch.
        Cursor.Current = Cursors.WaitCursor
        ATTreeView.Refresh()
        LockWindowUpdate(ATTreeView.FindForm().Handle.ToInt32)
        Processing = True
        If EnumerationMode = EnumMode.NetBrowser Then
            GetComputersInDomainEX(ATTreeView, ANodeDomain, ABWithSelectedPicture, AStr_SelPict, AStr_DomainName, ABWithRoot)
        ElseIf EnumerationMode = EnumMode.ADSearch Then
            LocalDomainName = String.Empty
            ' The domain name comes from the node text only when a root is used and a node is
            ' supplied; otherwise the AStr_DomainName argument is used.
            If ABWithRoot And Not ANodeDomain Is Nothing Then
                LocalDomainName = ANodeDomain.Text
            Else
                LocalDomainName = AStr_DomainName
            End If
            ' When ShowEvalMessageForServers returns True, enumeration is skipped and AddNodes
            ' runs with whatever data is already stored.
            If Not ShowEvalMessageForServers(LocalDomainName) Then
                If objADconnectionManager.GetBindingOptions(LocalDomainName, False, Nothing) Then
                    ' The module-level credentials are reset before each lookup. A domain without
                    ' stored credentials therefore does not reuse those of the domain enumerated
                    ' before it.
                    ServerEnumUserName = String.Empty
                    ServerEnumPassword = String.Empty
                    blnBindingType = False
                    objADconnectionManager.GetBindingCredentials(LocalDomainName, ServerEnumUserName, ServerEnumPassword, blnBindingType)
                    IsLocalBinding = blnBindingType
                    ' The servers are enumerated first, and AddNodes then builds the children.
                    ' That order matters if AddNodes reads what the enumeration stored.
                    objADconnectionManager.ShowStatusEnumeration("enumerateex", ServerEnumUserName, ServerEnumPassword, IsLocalBinding, ATTreeView, ANodeDomain, ABWithSelectedPicture, AStr_SelPict, AStr_DomainName, ABWithRoot)
                    AddNodes(ATTreeView, ANodeDomain, ABWithSelectedPicture, AStr_SelPict, AStr_DomainName, ABWithRoot)
                Else
                    ' With no binding options, the cached server rows for this domain are deleted
                    ' from tblADServers, so AddNodes does not show stale computers for it.
                    Zap("tblADServers", CurrentPath("arkmain.lst", True), "[Domain Name]=" & Quotes(LocalDomainName))
                    Call AddNodes(ATTreeView, ANodeDomain, ABWithSelectedPicture, AStr_SelPict, AStr_DomainName, ABWithRoot)
                    If Not ANodeDomain Is Nothing AndAlso ANodeDomain.ImageKey = "domainerror" Then
                        ' FirstNode must exist here, or this line throws. The child's caption and
                        ' icons are changed to show that no computers were found.
                        ANodeDomain.FirstNode.Text = "No Servers/Workstations found"
                        ANodeDomain.ImageKey = "domainerror"
                        ANodeDomain.FirstNode.ImageKey = "computererror"
                        ANodeDomain.FirstNode.SelectedImageKey = "computererror"
                    End If
                End If
            Else
                Call AddNodes(ATTreeView, ANodeDomain, ABWithSelectedPicture, AStr_SelPict, AStr_DomainName, ABWithRoot)
                If Not ANodeDomain Is Nothing AndAlso ANodeDomain.ImageKey = "domainerror" Then
                    ANodeDomain.FirstNode.Text = "No Servers/Workstations found"
                    ANodeDomain.ImageKey = "domainerror"
                    ANodeDomain.FirstNode.ImageKey = "computererror"
                    ANodeDomain.FirstNode.SelectedImageKey = "computererror"
                End If
            End If
        End If
        ' The form is enabled again on every path through this method.
        ATTreeView.FindForm.Enabled = True
        Processing = False
        LockWindowUpdate(0)
        Cursor.Current = Cursors.Default
    End Sub
    '^^MainChanges for Environment Monitoring
    Private Function GetDomainsEX(ByRef ATree As TreeView, ByRef ABOnlyDomains As Boolean, ByRef ABWithRoot As Boolean, ByRef AStr_SelPict As String, ByRef ABForced As Boolean) As Boolean
        ' Returns True on every path, because the value is set first and never changed, and the
        ' error handler also exits with it.
        On Error GoTo err_rtn
        Dim objADOConnection As Object
        Dim objADORecordSet As Object
        Dim objARKInfo As Object
        Dim objARKADnode As TreeNode

        GetDomainsEX = True
        ' A forced refresh empties both cached tables, and the check below then rebuilds the
        ' domain list.
        If ABForced Then
            Call Zap("tblDomains", CurrentPath("ArkMain.lst", True), "")
            Call Zap("tblServers", CurrentPath("ArkMain.lst", True), "")
        End If
        ' The COM component is asked for domains only when tblDomains is empty, so later calls
        ' reuse the cached list until a forced refresh.
        If Not HasData("Select * from tblDomains", CurrentPath("ARKMain.lst", True)) Then
            If AStr_SelPict = "greencomputer" Then TreeLastRefreshed = Now 'set 'Last Refrshed' Date and Time only if F5 is pressed
            objARKInfo = CreateObject("ARKSupport70.ARKInfo")
            objARKInfo.ErrorLogFileName = CurrentPath("SELLETOErrorLog.Log", True)
            objARKInfo.GetDomainList(CurrentPath("ARKMain.lst", True))
            objARKInfo = Nothing
        End If

        objADOConnection = CreateObject("ADODB.Connection")
        objADORecordSet = CreateObject("ADODB.Recordset")

        If OpenConnection(objADOConnection, GObj_DataHandler.DBName("DomainList")) Then
            If OpenRecordSet(objADORecordSet, "Select * from tblDomains", objADOConnection, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly) Then
                While Not objADORecordSet.EOF
                    ' With a root, domains go under Nodes(0), which is the root added by
                    ' FillTreeWithDomainsEX; without one, they go at the top level.
                    If ABWithRoot Then
                        objARKADnode = ATree.Nodes(0).Nodes.Add("", objADORecordSet("Domain Name").Value, AStr_SelPict, AStr_SelPict)
                    Else
                        objARKADnode = ATree.Nodes.Add("", objADORecordSet("Domain Name").Value, AStr_SelPict, AStr_SelPict)
                    End If

                    If Not ABOnlyDomains Then
                        ' The placeholder child gives the domain node an expand glyph before its
                        ' computers are loaded.
                        objARKADnode.Nodes.Add("", "Searching computers...", "torch", "torch")
                        ' On frmChooseComputers the Name becomes "D" plus the domain, for example
                        ' "DCORP". Elsewhere, in this branch, the Name stays empty.
                        If ATree.FindForm().Name = "frmChooseComputers" Then objARKADnode.Name = "D" & objARKADnode.Text
                    Else
                        objARKADnode.Name = objARKADnode.Text
                    End If
                    objADORecordSet.MoveNext()
                End While
            End If
        End If

' Reached on normal completion and again through Resume after an error, so the ADO objects are
' closed on both paths.
Rtn_Exit:
        CloseRecordset(objADORecordSet, True)
        CloseConnection(objADOConnection)
        Exit Function

err_rtn:
        WriteToLog(Err.Number, Err.Description, "mGlob", "GetDomainex")
        Resume Rtn_Exit
    End Function

End Module
