' Loads a domain's computers into a TreeView from a local list database, reads a value from the
' installer state file, and looks up report status and options in Jet databases through late-bound
' ADODB objects. The report lookups share one pattern: reset the ByRef outputs to defaults, open a
' connection and a forward-only recordset, copy the first matching row into the outputs, and close
' both. Most routines route errors through WriteToLog and then a cleanup label.
' GetComputersInDomainEX treats ARKMain.lst as a cache and asks the ARKInfo COM object to fill it
' only when the domain has no rows yet. CollectionCancelled exposes the module-level
' isReportCancelled flag.
Option Strict Off
Option Explicit On

Imports Microsoft.Win32
Imports System.IO
Imports System.Data.SqlTypes
Imports System.DirectoryServices
Imports System.Array
Imports System.DBNull
Imports System.Object
Imports System.Runtime.CompilerServices.RuntimeHelpers
Imports System.ComponentModel
Imports Pelvera.Office.Application.WindowsManagement
Imports System.Runtime.Serialization.Formatters.Soap
Imports Pelvera.DirectoryServices

Partial Module mGlob

    ''' <summary>
    ''' Works in two modes. With ABWithRoot and a domain node, hosts become children of that node,
    ''' replacing its first child. Otherwise the whole tree is cleared and hosts become top-level
    ''' nodes. Each node key is "D" &amp; domain &amp; "\" &amp; host; for example, domain CORP and
    ''' host PC1 give "DCORP\PC1". AStr_SelPict is used as both image and selected image, and nodes
    ''' are pre-checked only when it equals "checked".
    ''' </summary>
    Private Function GetComputersInDomainEX(ByRef ATree As System.Windows.Forms.TreeView, ByRef ANodeDomain As System.Windows.Forms.TreeNode, ByRef ABWithSelectedPicture As Boolean, ByRef AStr_SelPict As String, Optional ByRef AStr_DomainName As String = "", Optional ByRef ABWithRoot As Boolean = True) As Boolean
        On Error GoTo Err
        Dim objAppInfo As Object
        Dim strDomainName As String
        Dim objCN As Object
        Dim objRS As Object
        Dim iStatus As Short
        Dim objNode As TreeNode
        'Loads All the computers in the given domain.
        'Computers in a domain are fetched into ARKMain.lst.
        'Those details are used to load all computers in a node.
        If (ABWithRoot = True) And (Not ANodeDomain Is Nothing) Then
            ' In root mode the domain name comes from the node's text, and AStr_DomainName is
            ' ignored.
            strDomainName = ANodeDomain.Text
        Else
            strDomainName = AStr_DomainName
        End If
        ' The result is set to True before any lookup; the error handler sets it to False so
        ' callers can detect a failed or partial load.
        GetComputersInDomainEX = True
        ' Single quotes are doubled so a name such as O'Neil becomes O''Neil inside the SQL
        ' literal. The COM lookup runs only when the list has no rows for this domain, so later
        ' calls reuse what is already stored.
        If HasData("Select * from tblServers where [Domain Name]='" & Replace(strDomainName, "'", "''") & "'", CurrentPath("ARKMain.lst", True)) = False Then
            objAppInfo = CreateObject("ARKSupport70.ARKInfo")
            objAppInfo.ErrorLogFileName = CurrentPath("SELLETOErrorLog.Log", True)
            ' The collector writes the domain's hosts into ARKMain.lst, which is the same file
            ' queried below, and logs its errors to SELLETOErrorLog.Log.
            objAppInfo.GetComputersInDomain(strDomainName, CurrentPath("ARKMain.lst", True), 0)
            objAppInfo = Nothing
        End If
        objCN = CreateObject("ADODB.Connection")
        objRS = CreateObject("ADODB.Recordset")
        OpenConnection(objCN, CurrentPath("ARKMain.lst", True))
        OpenRecordSet(objRS, "Select * from tblServers where [Domain Name]='" & Replace(strDomainName, "'", "''") & "'", objCN, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        iStatus = 0
        If (ABWithRoot = True) And (Not ANodeDomain Is Nothing) Then
            ' With no hosts, the existing first child is relabelled rather than replaced. The
            ' domain node must therefore already have a child, or the FirstNode access raises an
            ' error that goes to the handler.
            If objRS.EOF Then
                ANodeDomain.FirstNode.Text = "No Servers/Workstations found"
                ANodeDomain.ImageKey = "domainerror"
                ANodeDomain.FirstNode.ImageKey = "computererror"
                ANodeDomain.FirstNode.SelectedImageKey = "computererror"
            Else
                ' Removes the first child, expected to be a placeholder, before the real hosts are
                ' added.
                ANodeDomain.Nodes(0).Remove()
                Do While Not objRS.EOF
                    ' ANodeDomain.Text is the same value as strDomainName in this branch, so keys
                    ' match the non-root format.
                    objNode = ANodeDomain.Nodes.Add("D" & ANodeDomain.Text & "\" & objRS("Host Name").value, objRS("Host Name").value, AStr_SelPict, AStr_SelPict)
                    objNode.Checked = (AStr_SelPict = "checked")
                    ' When requested, the selected image is overridden with "greencomputersel"
                    ' while the normal image stays AStr_SelPict.
                    If ABWithSelectedPicture = True Then objNode.SelectedImageKey = "greencomputersel"
                    objRS.MoveNext()
                Loop

            End If
        Else
            ' In this mode every existing node is discarded. An empty result leaves a single error
            ' node with an empty key.
            ATree.Nodes.Clear()
            If objRS.EOF Then
                ATree.Nodes.Add("", "No Servers/Workstations found", "domainerror")
            Else
                Do While Not objRS.EOF
                    objNode = ATree.Nodes.Add("D" & strDomainName & "\" & objRS("Host Name").Value, objRS("Host Name").Value, AStr_SelPict, AStr_SelPict)
                    objNode.Checked = (AStr_SelPict = "checked")
                    If ABWithSelectedPicture = True Then objNode.SelectedImageKey = "greencomputersel"
                    objRS.MoveNext()
                Loop
            End If
        End If

' Reached both after success and via Resume from the handler, so the recordset and connection are
' closed on either path.
Out:
        CloseRecordset(objRS, True)
        CloseConnection(objCN)
        Exit Function
Err:
        ' On failure the function returns False, but any nodes already added before the error stay
        ' in the tree.
        WriteToLog(Err.Number, Err.Description, "mGlob", "GetComputersInDomainex")
        GetComputersInDomainEX = False
        Resume Out
    End Function

    ''' <summary>
    ''' to retrieve the key values from SELLETOInstaller.InstallState file from the installation folder
    ''' This file is saved as a serialized object of Hash Table.
    ''' The data will be reflect reflected in UI while performing Repair/ Modify Operation
    ''' </summary>
    ''' <param name="propertyName">KeyName which data we want to retrieve it from the file</param>
    ''' <returns>Value of the requested Key</returns>
    ''' <remarks></remarks>
    Function RetrieveDataFromInstallState(ByVal propertyName As String) As String
        'Create instance of Ssoaped Desrializer
        'Get the Hashtable from stream 

        Dim strApplicationDataPath As String = String.Empty
        Dim strErrorMessage As String
        Try
            strErrorMessage = String.Empty
            ' The CommonApplicationData\SELLETO 7.x path is set up front as the default result; it
            ' is replaced only when the key is found.
            strApplicationDataPath = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "SELLETO 7.x")
            ' The InstallState file is looked for next to the running executable, not in the data
            ' folder.
            Dim strInstallStateFilePath As String = System.IO.Path.Combine(Application.StartupPath, "SELLETOInstaller.InstallState")
            'If the INSTALLSTATE file exists in Application Path perform reading
            If System.IO.File.Exists(strInstallStateFilePath) Then
                Dim stream As Stream = Nothing
                Dim bReadInstallStateFile As Boolean = False
                Dim formatter As SoapFormatter
                Dim state As Hashtable
                Try
                    'The following code will open the installer persistence file in read mode 
                    'and demonstrate how to extract properties.
                    stream = New FileStream(strInstallStateFilePath, FileMode.Open, FileAccess.Read, FileShare.None)
                    'Instantiate SoapFormatter, and read the IDictionary back out
                    formatter = New SoapFormatter()
                    ' The file is read as a SOAP-serialized Hashtable. Any other content makes the
                    ' cast throw, and the outer Catch then restores the default path.
                    state = CType(formatter.Deserialize(stream), Hashtable)

                    ' The installer keeps per-installer values in an array of dictionaries under
                    ' "_reserved_nestedSavedStates". The first dictionary that contains the key
                    ' wins.
                    If Not state Is Nothing And state.ContainsKey("_reserved_nestedSavedStates") Then
                        Dim dicState As System.Collections.IDictionary() = CType(state.Item("_reserved_nestedSavedStates"), System.Collections.IDictionary())
                        If Not dicState Is Nothing Then
                            For Each idic As IDictionary In dicState
                                'Check for key and retrieve the data 
                                If idic.Contains(propertyName) Then
                                    ' If the stored value is Nothing, ToString throws and the
                                    ' Catch below falls back to the default path.
                                    strApplicationDataPath = idic.Item(propertyName).ToString()
                                    bReadInstallStateFile = True
                                    Exit For
                                End If
                            Next
                        End If
                    End If

                    ' A missing key only records a message. The returned value stays the default
                    ' set earlier.
                    If bReadInstallStateFile = False Then
                        strErrorMessage = String.Format("The INSTALLSTATE file '{0}' does not contain '{1}' information.", strInstallStateFilePath, propertyName)
                    End If
                Catch ex As Exception
                    strErrorMessage = ex.Message
                    ' Any read or parse failure discards a partly read value and returns the
                    ' default path.
                    strApplicationDataPath = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "SELLETO 7.x")
                Finally
                    'Close the stream (read only, so there is nothing to flush; the formatter may
                    'already have closed it)
                    If Not stream Is Nothing Then
                        ' The stream is closed whether or not deserialization succeeded, releasing
                        ' the FileShare.None lock on the file.
                        stream.Close()
                        stream = Nothing
                    End If

                    'Reset Objects 
                    formatter = Nothing
                    state = Nothing
                End Try
            Else
                strErrorMessage = String.Format("The INSTALLSTATE file '{0}' is not found in the installation folder.", strInstallStateFilePath)
                strApplicationDataPath = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "SELLETO 7.x")
            End If

        Catch excep As Exception
            ' Failures outside the file read, such as resolving the special folder or the startup
            ' path, also end with the default path.
            strErrorMessage = excep.Message
            strApplicationDataPath = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "SELLETO 7.x")
        End Try

        ' Returns the stored value, or CommonApplicationData\SELLETO 7.x when the file is missing,
        ' unreadable or lacks the key.
        Return strApplicationDataPath
    End Function

#Region " Procedures for Agentless Data Collection "

    ''' <summary>
    ''' Gets or sets the module-level isReportCancelled flag, so every caller of this module sees
    ''' the same cancellation state.
    ''' </summary>
    Public Property CollectionCancelled() As Boolean
        Get
            CollectionCancelled = isReportCancelled
        End Get
        Set(ByVal b As Boolean)
            isReportCancelled = b
        End Set
    End Property

    ''' <summary>
    ''' Reads ReportStatus from tblStatus in the database at strReportDBName, matching both the
    ''' report name and the folder path. strStatus stays "" when nothing matches or an error is
    ''' logged.
    ''' </summary>
    Public Sub GetBuiltinReportStatus(ByRef strFolderPath As String, ByRef strReportID As String, ByRef strReportDBName As String, ByRef strStatus As String)
        On Error GoTo Err
        Dim objCn As Object = Nothing
        Dim objRs As Object = Nothing
        Dim strquery As String
        strStatus = ""
        ' Quotes is used to wrap the report ID and folder path as SQL literals.
        strquery = "Select [ReportStatus] from tblStatus where [ReportName]=" & Quotes(strReportID) & " and [Folder Path]=" & Quotes(strFolderPath)
        objCn = CreateObject("ADODB.Connection")
        objRs = CreateObject("ADODB.Recordset")
        If OpenConnection(objCn, strReportDBName) = True Then
            If OpenRecordSet(objRs, strquery, objCn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockBatchOptimistic) = True Then
                If Not objRs.Eof Then
                    strStatus = objRs("ReportStatus").value
                End If
            End If
            CloseRecordset(objRs, True)
        End If
        CloseConnection(objCn)
Out:
        ' The Out block runs after the normal path and after an error, closing whichever objects
        ' still exist.
        If Not (objCn Is Nothing) Then CloseConnection(objCn)
        If Not (objRs Is Nothing) Then CloseRecordset(objRs, True)
        Exit Sub
Err:
        WriteToLog(Err.Number, Err.Description, "modglob", "GetBuiltinReportStatus")
        Resume Out
    End Sub

    ''' <summary>
    ''' Opens the Jet database directly instead of through OpenConnection. The flag becomes True
    ''' only when the column holds "Y"; for example, "N" or an empty value leave it False.
    ''' </summary>
    Public Sub GetFolderPermReportLevelOptions(ByVal strDBFullPath As String, ByVal strReportID As String, ByRef blnHideIdenticalPermissions As Boolean)
        On Error GoTo Err
        'This function returns various Folder permission report level options
        Dim objConnection As Object = Nothing
        Dim objRecordSet As Object = Nothing

        blnHideIdenticalPermissions = False

        objConnection = CreateObject("ADODB.Connection")
        objConnection.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strDBFullPath)
        ' A nonzero State means the connection opened, and only then is the options table queried.
        If objConnection.State Then
            objRecordSet = CreateObject("ADODB.Recordset")
            objRecordSet.open("SELECT * FROM [tblFolderPermReportLevelOptions] WHERE [ReportID] = " & Quotes(strReportID), objConnection, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
            If objRecordSet.state Then
                If Not objRecordSet.EOF Then
                    'Reading Boolean values does not work with JET Ado Api, Converting string values in table to boolean type
                    blnHideIdenticalPermissions = IIf(objRecordSet("Hide Identical Permissions").Value = "Y", True, False)
                End If
                objRecordSet.close()
            End If
            objConnection.Close()
        End If

' There is no Exit Sub before this label, so the success path falls through into it. It acts as
' shared cleanup, and errors here are not logged.
Err:
        If (Not objRecordSet Is Nothing) Then
            ' Each object is closed only while its State is still open, so objects already closed
            ' above are not closed again.
            If objRecordSet.State Then objRecordSet.Close()
        End If
        If (Not objConnection Is Nothing) Then
            If (objConnection.State) Then objConnection.Close()
        End If
        objConnection = Nothing
        objRecordSet = Nothing
    End Sub

    ''' <summary>
    ''' Same lookup as GetBuiltinReportStatus, but the row is chosen by CurrentWindowHandle and the
    ''' database is ARKBR.ark in the current path.
    ''' </summary>
    Public Sub GetBuiltinReportDataCollectionStatus(ByRef windowhandle As String, ByRef strStatus As String)
        On Error GoTo Err
        Dim objCn As Object = Nothing
        Dim objRs As Object = Nothing
        Dim strquery As String
        strStatus = ""
        strquery = "Select [ReportStatus] from tblStatus where [CurrentWindowHandle]=" & Quotes(windowhandle)
        objCn = CreateObject("ADODB.Connection")
        objRs = CreateObject("ADODB.Recordset")
        If OpenConnection(objCn, CurrentPath("ARKBR.ark", True)) = True Then
            If OpenRecordSet(objRs, strquery, objCn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockBatchOptimistic) = True Then
                If Not objRs.Eof Then
                    strStatus = objRs("ReportStatus").value
                End If
            End If
            CloseRecordset(objRs, True)
        End If
        CloseConnection(objCn)
Out:
        If Not (objCn Is Nothing) Then CloseConnection(objCn)
        If Not (objRs Is Nothing) Then CloseRecordset(objRs, True)
        Exit Sub
Err:
        WriteToLog(Err.Number, Err.Description, "modglob", "GetBuiltinReportDataCollectionStatus")
        Resume Out
    End Sub

    ''' <summary>
    ''' Outputs default to False and 0 when no row exists for this folder and report. The return
    ''' value is "" on every path because the label below is reached by fall-through as well as by
    ''' error.
    ''' </summary>
    Public Function GetFolderOptionsForSharedFolder(ByRef varSharedFolder As Object, ByVal strDBFullPath As String, _
                                                           ByVal strReportID As String, ByRef blnIncludeSubFolderOption As Boolean, ByRef iSubFolderLevelOption As Short) As Object
        'This function returns Options for given Sahared Folder value. These options are 
        'stored in db during Sahred folder settings storing operation. 
        On Error GoTo Err
        Dim objConnection As Object = Nothing
        Dim objRecordSet As Object = Nothing

        blnIncludeSubFolderOption = False
        iSubFolderLevelOption = 0

        objConnection = CreateObject("ADODB.Connection")
        objConnection.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strDBFullPath)
        If objConnection.State Then
            objRecordSet = CreateObject("ADODB.Recordset")
            objRecordSet.Open("SELECT * FROM [tblSharedFoldersList] WHERE [Folder Path] = " & Quotes(varSharedFolder) _
                                & " AND [ReportID] = " & Quotes(strReportID), objConnection, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
            If objRecordSet.State Then
                If Not objRecordSet.EOF Then
                    ' Option Strict Off lets these columns convert implicitly. A Null value raises
                    ' an error that jumps to the cleanup, possibly after the first output was
                    ' already set.
                    blnIncludeSubFolderOption = objRecordSet("Include subFolders").Value
                    iSubFolderLevelOption = objRecordSet("Folder Level").Value
                End If
                objRecordSet.Close()
            End If
            objConnection.Close()
        End If

Err:
        If (Not objRecordSet Is Nothing) Then
            If objRecordSet.State Then objRecordSet.Close()
        End If
        If (Not objConnection Is Nothing) Then
            If (objConnection.State) Then objConnection.Close()
        End If
        objConnection = Nothing
        objRecordSet = Nothing
        GetFolderOptionsForSharedFolder = ""
    End Function

    ''' <summary>
    ''' Reads the host input option, profile name and profile type from tblReportHostInputSettings
    ''' in the database that GObj_DataHandler names "Reports". With no matching row it returns 0, a
    ''' Nothing profile name and spTypeUnknown.
    ''' </summary>
    Public Function GetPermissionReportHostInputOption(ByVal strReportName As String, ByRef strProfileName As String, ByRef ProfileType As ScanProfileTypeEnum) As Short
        'Retrieves the hostinput option selected based on the reportname
        On Error GoTo Err
        Dim strDBFullPath As String
        Dim sTableName, sCriteria As String
        Dim objConn As Object = Nothing
        Dim objRS As Object = Nothing
        strProfileName = Nothing
        ProfileType = ScanProfileTypeEnum.spTypeUnknown
        strDBFullPath = GObj_DataHandler.DBName("Reports")
        sTableName = "[tblReportHostInputSettings]"
        sCriteria = (" WHERE [Report Name] = " & Quotes(strReportName))
        objConn = CreateObject("ADODB.Connection")
        GetPermissionReportHostInputOption = 0
        If OpenConnection(objConn, strDBFullPath) = True Then
            objRS = CreateObject("ADODB.Recordset")
            If OpenRecordSet(objRS, "SELECT [Host Input Option], [Profile Name], [Profile Type] FROM " & sTableName & sCriteria, objConn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly) = True Then
                If Not objRS.EOF Then
                    GetPermissionReportHostInputOption = objRS("Host Input Option").Value
                    strProfileName = objRS("Profile Name").Value
                    ' The stored profile type number is converted implicitly to
                    ' ScanProfileTypeEnum.
                    ProfileType = objRS("Profile Type").Value
                End If
                CloseRecordset(objRS, True)
            End If
            CloseConnection(objConn)
        End If
Out:
        ' Out closes the recordset and connection again after the normal path, and is the only
        ' cleanup when an error was raised.
        CloseRecordset(objRS, True)
        CloseConnection(objConn)
        Exit Function
Err:
        WriteToLog(Err.Number, Err.Description, "mGlob", "GetPermissionReportHostInputOption")
        Resume Out
    End Function

#End Region

End Module
