Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.Compatibility
Imports System.Net.NetworkInformation
Imports System.Security.Permissions
Imports System.Runtime.Serialization.Formatters.Soap
Imports Microsoft.Win32
Imports System.IO
Imports System.Windows.Forms
Imports System.Collections
Imports ADODB.OleDb
Imports System.Reflection

Module mFunctions
    'Dimensions
    Private Const ERROR_DESC_DATABASE_CREATION_FAILED As String = "Unable to create profile database."
    ''' <summary>
    ''' This version string is passed to every ScanProfile.Initialize call in this module.
    ''' </summary>
    Public Const PRODUCT_VERSION_NUMBER As String = "7.4.1"
    ''' <summary>
    ''' Text of the combo item that LoadSavedProfiles always inserts at index 0.
    ''' INVALID_SCAN_PROFILE_IETM is its item data.
    ''' </summary>
    Public Const NO_SCAN_PROFILE_APPLIED As String = "--Select a Profile--"
    Public Const INVALID_SCAN_PROFILE_IETM As Short = -1
    ''' <summary>
    ''' Written into every log entry this module produces, ahead of the function name.
    ''' </summary>
    Public Const MODULE_NAME As String = "mfunctions-DomainScanner"
    Declare Function LockWindowUpdate Lib "user32" (ByVal hwndLock As Integer) As Integer
    'Functions/Subs start from here
    Public Function Nvl(ByVal varData As Object, ByVal strDefaultValue As String) As Object
        ' Only a database null is replaced by the default. Nothing and empty strings are returned
        ' unchanged.
        If IsDBNull(varData) Then
            Nvl = strDefaultValue
        Else
            Nvl = varData
        End If
    End Function
    Public Sub WriteToLogFile(ByVal strLogFilePathName As String, ByVal lngErrorNumber As Integer, ByVal strErrorMessage As String, ByVal strModuleName As String, ByVal strFunctionName As String, Optional ByVal strHostName As String = "")
        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        'PURPOSE: This sub lets the calling procedure to write the details of passed error to a specified
        '         log file.
        'PARAMETERS: strLogFilePathName - the full path to the log file to which the error details have to be written
        '            lngErrorNumer - the error number Vbscript has assigned to particular VBScript error
        '            strErrorMessage - the textual description of the error 'as returned by the GetLastError function
        '            strModuleName - the procedure name calling the function WriteToLogFile.
        '            strFunctionName - the function name calling the procedure WriteToLogFile.
        '            strHostName - the name of the host under processing which caused the error to occur.
        'RETURNS: None.
        '----------------------------------------------------------
        'NOTES: None
        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        Const strDETAIL_SEPARATOR As String = vbTab
        Dim intFreeFileNum As Short
        Dim shtPadding As Short

        ' Any failure while logging resumes at Returned, so writing a log entry never raises into
        ' the caller.
        On Error GoTo LogError
        'Possible errors: The file can not be created, the file path provided may be an invalid one,
        ' the underlying file has been deleted/modified by some other application, the network
        'connection to the machine on which the file is present is broken.

        If IsNothing(strLogFilePathName) Then
            Exit Sub
        End If

        intFreeFileNum = FreeFile()
        FileOpen(intFreeFileNum, strLogFilePathName, OpenMode.Append, OpenAccess.Default, OpenShare.Default, -1)
        shtPadding = 90 - Len(strModuleName & "-" & strFunctionName)

        'For purposes of this application, we would append the error messages into a log file.
        Print(intFreeFileNum, Compatibility.VB6.Format(Month(Now), "0#") & "-" & Compatibility.VB6.Format(Microsoft.VisualBasic.DateAndTime.Day(Now), "0#") & "-" & Compatibility.VB6.Format(Year(Now), "####"))
        Print(intFreeFileNum, " " & Compatibility.VB6.Format(Hour(Now), "0#") & ":" & Compatibility.VB6.Format(Minute(Now), "0#") & ":" & Compatibility.VB6.Format(Second(Now), "0#"))
        ' PrintLine ends the entry. The fields after the module and function are tab-separated,
        ' and a Nothing host name gives an empty field.
        PrintLine(intFreeFileNum, Space(3) & strModuleName & "-" & strFunctionName & vbTab & strHostName & Microsoft.VisualBasic.ControlChars.Tab & lngErrorNumber & vbTab & strErrorMessage)

Returned:
        ' A file number of 0 means FreeFile never ran, so there is nothing to close. Any other
        ' number is closed even when FileOpen failed.
        If intFreeFileNum Then
            FileClose(intFreeFileNum)
        End If
        Exit Sub
LogError:
        Resume Returned
    End Sub

    ''' <summary>
    ''' This always returns a folder path. It is the propertyName value from the installer state
    ''' file when one is found. Otherwise, including on any error, it is CommonApplicationData\SELLETO
    ''' 7.x.
    ''' </summary>
    Public Function RetrieveDataFromInstallState(ByVal propertyName As String) As String
        'This function retrieves the path of SELLETO 7.x datastore from INSTALLSTATE file in application startup path
        Dim strOutput As String
        Dim SELLETO7DataStorePath As String = String.Empty
        Try
            strOutput = String.Empty

            'retrieves the path of SELLETO 7.x ARKDATASTORE
            SELLETO7DataStorePath = IO.Path.Combine(System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData), "SELLETO 7.x")

            Dim strInstallState As String
            ' The installer state file is looked for only beside the executable, in
            ' Application.StartupPath.
            strInstallState = IO.Path.Combine(System.Windows.Forms.Application.StartupPath, "SELLETOInstaller.InstallState")
            If IO.File.Exists(strInstallState) = True Then
                Dim stream As Stream = Nothing
                Dim OutputParameter As Boolean = False
                Dim formatter As SoapFormatter
                Dim savedState As Hashtable

                Try
                    'reading the path of ARKSCANNER 7.x ARKDATASTORE from INSTALLATION STATE 
                    stream = New FileStream(strInstallState, FileMode.Open, FileAccess.Read, FileShare.None)
                    formatter = New SoapFormatter
                    ' The file must hold a SOAP-serialized Hashtable. Any other root type makes
                    ' CType throw, and the Catch then restores the default path.
                    savedState = CType(formatter.Deserialize(stream), Hashtable)

                    ' Only the nested state dictionaries under "_reserved_nestedSavedStates" are
                    ' searched. A propertyName key in the top-level table is not looked at.
                    If Not savedState Is Nothing And savedState.ContainsKey("_reserved_nestedSavedStates") = True Then
                        Dim nestedStates As IDictionary() = CType(savedState("_reserved_nestedSavedStates"), IDictionary())

                        If Not nestedStates Is Nothing Then
                            Dim IsFound As Boolean

                            ' The first nested state that contains propertyName wins, and later
                            ' ones are not read.
                            For Each state As IDictionary In nestedStates
                                IsFound = state.Contains(propertyName)
                                If IsFound Then
                                    ' A stored value of Nothing makes ToString throw, so the path
                                    ' falls back to the default through the Catch.
                                    SELLETO7DataStorePath = state(propertyName).ToString
                                    OutputParameter = True
                                    Exit For
                                End If
                            Next
                        End If
                    End If
                    If OutputParameter = False Then
                        strOutput = String.Format("The INSTALLSTATE file '{0}' does not contain '{1}' information.", strInstallState, propertyName)

                    End If
                Catch exp As Exception
                    strOutput = exp.Message
                    'Setting SELLETO 7.x DataStore Path as Default
                    SELLETO7DataStorePath = IO.Path.Combine(System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData), "SELLETO 7.x")
                Finally
                    ' Finally closes the stream on success and on failure alike, so the file is
                    ' not left locked.
                    If Not stream Is Nothing Then
                        stream.Flush()
                        stream.Close()
                        stream = Nothing
                    End If
                    formatter = Nothing
                    savedState = Nothing
                End Try
            Else
                strOutput = String.Format("The INSTALLSTATE file '{0}' is not found in the installation folder.", strInstallState)
                'Setting SELLETO 7.x DataStore Path as Default
                SELLETO7DataStorePath = IO.Path.Combine(System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData), "SELLETO 7.x")
            End If

        Catch exp As Exception
            strOutput = exp.Message
            'Setting SELLETO 7.x DataStore Path as Default
            SELLETO7DataStorePath = IO.Path.Combine(System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData), "SELLETO 7.x")
        End Try
        Return SELLETO7DataStorePath
    End Function


    ''' <summary>
    ''' Under On Error Resume Next no error escapes. A connect failure is reported through the False
    ''' return and varErrorInfo.
    ''' </summary>
    Public Function WMIOpenObjectEx(ByVal strHostName As String, ByVal strWMINameSpace As String, ByVal strUserName As String, ByVal strPassword As String, ByRef objBindedObjectReference As Object, ByRef varErrorInfo As Object) As Boolean
        'Purpose: This sub opens an object to an existing WMI object
        'Parameters: strHostName - the name of the machine on which the WMINameSpace is located
        '            strWMINameSpace - the namespace of the wmi object
        '            strUserName - logged in user name
        '            strPassword - logged in user passsword
        '            objBindedObjectReference - returns the object reference of the requested name space
        '            varErrorInfo - returns the err object content to the calling code if any error occurs
        'Returns: The passed in objBindedObjectReference will have the instance of the requested object

        On Error Resume Next
        Dim blnIsSuccessful As Boolean = True
        Dim lngErrorNumber As Integer
        Dim objLocator As Object = Nothing
        Dim strErrorDescription As String
        Dim blnIsSuccess As Boolean = True

        'create an instance of the SWbemLocator class.
        objLocator = CreateObject("WbemScripting.SWbemLocator")

        If Not objLocator Is Nothing Then
            'attempt to connect to the object
            Err.Clear()
            objBindedObjectReference = objLocator.ConnectServer(strHostName, strWMINameSpace, strUserName, strPassword)
            ' Only this one error code triggers a retry against the local machine, with the host
            ' omitted and no user name or password. Any other error goes straight to the failure
            ' branch.
            If Err.Number = -2147217308 Then
                Err.Clear()
                objBindedObjectReference = objLocator.ConnectServer(, strWMINameSpace, Nothing, Nothing)
            End If
            If Err.Number <> 0 Then
                lngErrorNumber = Err.Number
                strErrorDescription = Err.Description
                ' On failure varErrorInfo becomes a two-element array with the error number at
                ' index 0 and the description at index 1. On success it is not touched.
                ReDim varErrorInfo(1)
                varErrorInfo(0) = lngErrorNumber
                varErrorInfo(1) = strErrorDescription
                blnIsSuccessful = False
            End If
            ' The impersonation level is set only when an object was actually bound. That can also
            ' happen after the error branch ran, if the retry returned an object.
            If objBindedObjectReference Is Nothing = False Then
                'setting the Impersonation level of the process.
                objBindedObjectReference.Security_.ImpersonationLevel = 3
            End If
        End If
        blnIsSuccess = blnIsSuccessful
        WMIOpenObjectEx = blnIsSuccess
    End Function

    ''' <summary>
    ''' Wraps the value as a Jet SQL string literal and doubles any embedded single quote. For
    ''' example, it's becomes 'it''s'. All domain and profile names in the queries below go through
    ''' this.
    ''' </summary>
    Public Function Quotes(ByVal varData As Object) As String
        Quotes = "'" & Replace(varData, "'", "''") & "'"
    End Function

    ''' <summary>
    ''' Accepts a name only if it holds no space and exactly one backslash, and that backslash is
    ''' neither first nor last. For example, "domain\host" passes, while "\\host", "host", "a\b\c"
    ''' and "domain\" fail.
    ''' </summary>
    Public Function IsValidHostName(ByVal strHostName As String) As Boolean
        'PURPOSE: Checks the syntax validity of the passed in hostname.
        'PARAMETERS: Hostname
        'RETURNS: TRUE if found the syntax to be valid. FALSE otherwise.

        Dim blnIsValidUncName As Boolean
        Dim intInstrResult As Short
        blnIsValidUncName = False
        intInstrResult = 0

        If IsNothing(Trim(strHostName)) Then
            blnIsValidUncName = False
            Exit Function
        End If

        'The uncs of format \\ComputerName elsewhere we are actually
        'dealing with DirectoryName not a UNC.
        intInstrResult = InStr(strHostName, Space(1))
        If intInstrResult Then
            blnIsValidUncName = False
            Exit Function
        End If

        intInstrResult = 0
        intInstrResult = InStr(strHostName, "\")
        If intInstrResult = 0 Then
            blnIsValidUncName = False
            Exit Function
        ElseIf intInstrResult = 1 Or intInstrResult = Len(strHostName) Then
            blnIsValidUncName = False
            Exit Function
        End If

        ' The search resumes just after the first backslash, so any second backslash rejects the
        ' name.
        intInstrResult = InStr(intInstrResult + 1, strHostName, "\")
        If intInstrResult Then
            blnIsValidUncName = False
        Else
            blnIsValidUncName = True
        End If
        IsValidHostName = blnIsValidUncName
    End Function
    ''' <summary>
    ''' Only the top-level Nodes collection is searched by key, not child nodes. A key that is not
    ''' found leaves NodeReference as Nothing.
    ''' </summary>
    Public Sub GetTreeNode(ByVal strNodeKey As String, ByRef objSourceTree As System.Windows.Forms.TreeView, ByRef NodeReference As System.Windows.Forms.TreeNode)
        On Error Resume Next
        NodeReference = Nothing

        If objSourceTree Is Nothing Then
            Exit Sub
        End If

        If IsNothing(Trim(strNodeKey)) = False Then
            NodeReference = objSourceTree.Nodes.Item(strNodeKey)
        Else
            Exit Sub
        End If

    End Sub
    ''' <summary>
    ''' Only Enter and Space return False. Every other key is ignored for node selection, and
    ''' KeyCode is not changed.
    ''' </summary>
    Public Function IgnoreKeyboardInputForNodeSelection(ByRef KeyCode As Short) As Boolean
        'KeyCode a virtual key code seemingly corresponds with the ascii key code

        'ENTER(13),SPACEBAR (32)
        Select Case KeyCode
            Case Keys.Enter, Keys.Space
                'key pressed is an ENTER or a SPACE; the input is not ignored
                IgnoreKeyboardInputForNodeSelection = False
                Exit Function
        End Select
        'The key pressed is neither an ENTER nor a SPACE; the input is ignored
        IgnoreKeyboardInputForNodeSelection = True
    End Function
    ''' <summary>
    ''' Trim turns Nothing into an empty string, so Nothing and whitespace-only strings both count
    ''' as empty.
    ''' </summary>
    Public Function ISEmpty(ByVal strName As String) As Boolean
        'PURPOSE: helper function to determine if passed string is of zero length
        'PARAMETERS: strName - string to check for length
        'RETURNS: TRUE if zero length is detected
        'FALSE Otherwise.

        If (Trim(strName) = "") Then ISEmpty = True Else ISEmpty = False
    End Function

    ''' <summary>
    ''' Creates an empty Jet 4.0 database at strDatabasePath and returns True only if Catalog.Create
    ''' succeeded. The error is logged only when a log path is given.
    ''' </summary>
    Public Function CreateMDB(ByRef strDatabasePath As String, ByVal ErrorLogFileName As String) As Boolean
        'PURPOSE : This function creates the MDB
        'PARAMETERS:(in/out) strDatabasePath - the file system path to the MDB
        '(in) ErrorLogFileName : Fully qualified path of Error Log File
        
        Dim objCatelog As Object
        On Error GoTo LogError
        Dim blnCreateMDB As Boolean = False
        objCatelog = CreateObject("ADOX.Catalog")
        objCatelog.Create(("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strDatabasePath))
        blnCreateMDB = True
Ex:
        CreateMDB = blnCreateMDB
        objCatelog = Nothing
        Exit Function
LogError:
        If ISEmpty(ErrorLogFileName) = False Then
            WriteToLogFile(ErrorLogFileName, Err.Number, Err.Description, MODULE_NAME, "CreateMDB", Nothing)
        End If
        ' Resuming at Ex releases the catalog and returns False.
        Resume Ex
    End Function

    ''' <summary>
    ''' An object already held in objConnection is reused rather than replaced. On failure that
    ''' object stays with the caller, possibly unopened, and CloseConnection can release it.
    ''' </summary>
    Public Function OpenConnection(ByRef objConnection As Object, ByVal strDatabaseName As String, ByVal ErrorLogFileName As String) As Boolean
        'Purpose:
        '*************************************************************************************************
        'Create a connection object and use standard provider= syntax
        'You will use current default Jet provider, if none is specified (for ADO version 2.0 that's
        'Microsoft.Jet.OLEDB.4.0). For best results with the native Access OLE DB provider, specify
        'the current DEFAULT Jet provider.
        '*************************************************************************************************
        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        'PURPOSE: This function creates a new connection object, if the object variable passed to it is set
        '         to "Nothing". It also establishes the connection if the connection object variable was not set to
        '         Nothing (even if it is an invalid oconnection object but remnant of a previous not so successful
        '         connection attempt). As given in the previous statement, the connection is attempted to be made
        '         irrespective of whether the connection is a valid one or not.
        'PARAMETERS: objConnection - the connection object variable. It may be set or may not be. If it is set to
        '                            nothing, a new object of the class connection is created and assigned to the
        '                            passed object reference.
        '            strDatabaseName - the full path to the database file
        '            ErrorLogFileName - (in)the name of the log file to which you want to log the errors
        'RETURNS: TRUE if connection is established successfully.
        '         FALSE otherwise.
        '-------------------------------------------------------------------------
        'NOTES: None
        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++

        On Error GoTo ReturnValue
        OpenConnection = False
        If objConnection Is Nothing Then
            objConnection = CreateObject("ADODB.Connection")
        End If

        If Not objConnection Is Nothing Then
            'Open a connection to the Access database using
            'the Microsoft.JET.OLEDB.4.0 provider
            With objConnection
                ' The provider has to be set before Open. With it set, the bare file path passed
                ' to Open is taken as the data source.
                .Provider = "Microsoft.Jet.OLEDB.4.0"
                .Open(strDatabaseName)
            End With
            OpenConnection = True

        End If
        Exit Function
ReturnValue:
        OpenConnection = False
        If ISEmpty(ErrorLogFileName) = False Then
            WriteToLogFile(ErrorLogFileName, Err.Number, Err.Description, MODULE_NAME, "OpenConnection", Nothing)
        End If
        Exit Function
    End Function

    ''' <summary>
    ''' Only an open connection (ADO state 1) is closed. Any other state just releases the
    ''' reference.
    ''' </summary>
    Public Sub CloseConnection(ByRef objConnection As Object, ByVal ErrorLogFileName As String)
        'PURPOSE: This sub closes the ADO connection passed to it as a parameter.
        'PARAMETERS: objConnection - the connection referenced to dtabase that needs to close.
        '            ErrorLogFileName - (in)the name of the log file to which you want to log the errors
        'RETURNS: None.
        'Notes: None
        On Error GoTo LogError
        If objConnection Is Nothing = False Then
            If objConnection.State = 1 Then
                objConnection.Close()
            Else
                GoTo ReturnValue
            End If
        End If
ReturnValue:
        ' The reference is always set to Nothing here, so callers can test it to know whether
        ' cleanup is still needed.
        objConnection = Nothing
        Exit Sub
LogError:
        If ISEmpty(ErrorLogFileName) = False Then
            WriteToLogFile(ErrorLogFileName, Err.Number, Err.Description, MODULE_NAME, "CloseConnection", Nothing)
        End If
        Resume ReturnValue
    End Sub

    Public Sub LoadComputersToTree(ByVal strDatabaseName As String, ByRef domainNode As TreeNode, ByVal mobjUtil As Utility, ByVal tvwEnterprise As TreeView, ByVal mstrErrorLogFileName As String)
        'PURPOSE : This function loads computers for the corresponding domain in the tree view
        'PARAMETERS  : strDatabaseName - (in)the database path from which domains are to be picked
        '           domainNode - (in)current node path
        '           mobjUtil   - (in)instance of utility class
        '           tvwEnterprise - (in/out)tree view object
        On Error GoTo LogError
        Dim cnn As Object = Nothing
        Dim rstUsers As Object = Nothing
        Dim strComputerName As String
        Dim strDomainName As String
        Dim strUserName As String
        Dim blnUserFound As Boolean
        Dim objCatelog As Object = Nothing
        blnUserFound = False
        'Checking for the placeholder child node
        If domainNode.FirstNode.ImageKey = "torch" Then
            'check if user has selected/clicked a node once
            Cursor.Current = Cursors.WaitCursor
            strDomainName = domainNode.Name
            ' tblServers is read for this domain only when mobjUtil.GetComputerList succeeds.
            If mobjUtil.GetComputerList(strDatabaseName, strDomainName) Then
                If mobjUtil.OpenConnection(cnn, strDatabaseName) Then

                    If mobjUtil.OpenRecordSet(rstUsers, "SELECT [Host Name] FROM [tblServers] WHERE [Domain Name]=" & Quotes(strDomainName), cnn, mVariables.CursorTypeEnum.adOpenForwardOnly, mVariables.LockTypeEnum.adLockReadOnly, mVariables.CursorLocationEnum.adUseServer) Then
                        ' Both statements after Then run only when at least one row exists. With
                        ' no rows the placeholder stays and is relabelled as the error node below.
                        If Not rstUsers.EOF Then blnUserFound = True : domainNode.FirstNode.Remove()
                        While Not rstUsers.EOF
                            strUserName = rstUsers("Host Name").Value
                            ' The key is the lowercased "domain\host" and the text is the
                            ' uppercased host name, with the image taken from the domain node. For
                            ' example, domain "Sales" and host "pc01" give the key "sales\pc01"
                            ' and the text "PC01".
                            domainNode.Nodes.Add((Microsoft.VisualBasic.LCase(strDomainName & "\" & strUserName)), Microsoft.VisualBasic.UCase(strUserName), domainNode.ImageKey, domainNode.ImageKey)
                            rstUsers.MoveNext()
                        End While
                    End If

                End If
            End If
        End If
ReturnIt:
        ' No rows, a failed lookup or an error marks both the domain node and its first child with
        ' the error images and text.
        If blnUserFound = False Then
            domainNode.ImageKey = "domainerror"
            domainNode.SelectedImageKey = "domainerror"
            domainNode.FirstNode.Text = "No Workstations\Servers found"
            domainNode.FirstNode.ImageKey = "computererror"
            domainNode.FirstNode.SelectedImageKey = "computererror"
        End If
        If Not rstUsers Is Nothing Then
            mobjUtil.CloseRecordset(rstUsers, True)
        End If
        If Not cnn Is Nothing Then
            mobjUtil.CloseConnection(cnn)
        End If
        If IsNothing(objCatelog) = False Then
            objCatelog = Nothing
        End If
        ' The wait cursor is reset on every path, including after an error.
        Cursor.Current = Cursors.Default
        Exit Sub
LogError:
        If ISEmpty(mstrErrorLogFileName) = False Then
            WriteToLogFile(mstrErrorLogFileName, Err.Number, Err.Description, MODULE_NAME, "LoadComputersToTree", Nothing)
        End If
        Resume ReturnIt
    End Sub
    ''' <summary>
    ''' Unlike LoadComputersToTree, this does not check for the placeholder, so it queries and adds
    ''' nodes on every call.
    ''' </summary>
    Public Sub LoadComputersToTreeUserProfile(ByVal strDatabaseName As String, ByRef domainNode As TreeNode, ByVal mobjUtil As Utility, ByVal tvwEnterprise As TreeView, ByVal mstrErrorLogFileName As String)
        'PURPOSE : This function loads computers for the corresponding domain in the tree view
        'PARAMETERS  : strDatabaseName - (in)the database path from which domains are to be picked
        '           domainNode - (in)current node path
        '           mobjUtil   - (in)instance of utility class
        '           tvwEnterprise - (in/out)tree view object
        On Error GoTo LogError
        Dim cnn As Object = Nothing
        Dim rstUsers As Object = Nothing
        Dim strComputerName As String
        Dim strDomainName As String
        Dim strUserName As String
        Dim blnUserFound As Boolean
        Dim objCatelog As Object = Nothing
        blnUserFound = False
        Cursor.Current = Cursors.WaitCursor
        strDomainName = domainNode.Name
        'The function calls the GetComputerListForUserProfile so that the entries which have already been saved in DB will not
        'come again for scanning
        If mobjUtil.GetComputerListForUserProfile(strDatabaseName, strDomainName) Then
            If mobjUtil.OpenConnection(cnn, strDatabaseName) Then

                If mobjUtil.OpenRecordSet(rstUsers, "SELECT [Host Name] FROM [tblServers] WHERE [Domain Name]=" & Quotes(strDomainName), cnn, mVariables.CursorTypeEnum.adOpenForwardOnly, mVariables.LockTypeEnum.adLockReadOnly, mVariables.CursorLocationEnum.adUseServer) Then
                    ' Whatever node is first is removed once rows exist, because there is no
                    ' placeholder check here.
                    If Not rstUsers.EOF Then blnUserFound = True : domainNode.FirstNode.Remove()
                    While Not rstUsers.EOF
                        strUserName = rstUsers("Host Name").Value
                        domainNode.Nodes.Add((Microsoft.VisualBasic.LCase(strDomainName & "\" & strUserName)), Microsoft.VisualBasic.UCase(strUserName), domainNode.ImageKey, domainNode.ImageKey)
                        rstUsers.MoveNext()
                    End While
                End If
            End If
        End If


ReturnIt:
        If blnUserFound = False Then
            domainNode.ImageKey = "domainerror"
            domainNode.SelectedImageKey = "domainerror"
            domainNode.FirstNode.Text = "No Workstations\Servers found"
            domainNode.FirstNode.ImageKey = "computererror"
            domainNode.FirstNode.SelectedImageKey = "computererror"
        End If
        If Not rstUsers Is Nothing Then
            mobjUtil.CloseRecordset(rstUsers, True)
        End If
        If Not cnn Is Nothing Then
            mobjUtil.CloseConnection(cnn)
        End If
        If IsNothing(objCatelog) = False Then
            objCatelog = Nothing
        End If
        Cursor.Current = Cursors.Default
        Exit Sub
LogError:
        If ISEmpty(mstrErrorLogFileName) = False Then
            WriteToLogFile(mstrErrorLogFileName, Err.Number, Err.Description, MODULE_NAME, "LoadComputersToTreeUserProfile", Nothing)
        End If
        Resume ReturnIt
    End Sub
    ''' <summary>
    ''' Returns False when ScanProfile.Initialize fails, because the result is then never assigned.
    ''' </summary>
    Public Function GetSavedProfiles(ByRef varProfiles As Object, ByVal mstrErrorLogFileName As String, ByVal strAppdatapath As String) As Boolean
        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        'PURPOSE: This function retrieves the list of existing scan profiles
        'PARAMETERS: (out) varProfiles - the array that holds the list of existing scan profiles.
        '                               This parameter must be passed in as Null value.
        'RETURNS: TRUE if profiles were found and were successfully retrieved.
        '         FALSE if no profiles were found to begin with (e.g. file does not exist,
        '         directory does not exist) or there were some errors in retrieving the available
        '         profile information; in which in case, the variable passed in is left unchanged.
        '---------------------------------------------------------------------------------------------
        'NOTES: The list of profiles, isn't sorted at this point of time.
        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++

        Dim objProfileHandle As Object
        On Error GoTo LogError

        'Possible errors:
        'Invalid profile file
        'Permission error
        'Network error

        objProfileHandle = New ScanProfile
        If objProfileHandle.Initialize(strAppdatapath, mstrErrorLogFileName, PRODUCT_VERSION_NUMBER) Then
            GetSavedProfiles = objProfileHandle.GetSavedProfiles(varProfiles)
        End If

ReturnValue:
        Exit Function
LogError:
        ' This logs even when mstrErrorLogFileName is Nothing, because WriteToLogFile itself
        ' handles that case.
        WriteToLogFile(mstrErrorLogFileName, Err.Number, Err.Description, MODULE_NAME, "GetSavedProfiles", String.Empty)
        GetSavedProfiles = False
        Resume ReturnValue
    End Function
    ''' <summary>
    ''' Item 0 is always the "--Select a Profile--" placeholder with item data -1. Stored profiles
    ''' follow it with item data 0, and the selection is reset to the placeholder.
    ''' </summary>
    Public Sub LoadSavedProfiles(ByRef objComboBox As System.Windows.Forms.ComboBox, ByVal mstrErrorLogFileName As String, ByVal strappdatapath As String)
        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        'PURPOSE: This procedure is used to fill up the combo box with the list of
        '         profiles available to the application. This procedure can be run
        '         even if no profiles where found or there were problem in retrieving
        '         the stored profiles.
        'PARAMETERS: objComboBox - the combo box object to which the list of profiles
        '                           is loaded.
        'RETURNS: None
        '----------------------------------------------------------------------------
        'NOTES: None.
        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        On Error GoTo LogError
        Dim shtExistingProfile As Short
        Dim intListIndex As Integer
        Dim varProfileList As Object = Nothing

        Cursor.Current = Cursors.WaitCursor
        objComboBox.Items.Clear()
        objComboBox.Items.Add(New Compatibility.VB6.ListBoxItem(NO_SCAN_PROFILE_APPLIED, INVALID_SCAN_PROFILE_IETM))

        'Possible errors: Things that could lead to the GetSavedProfiles function returning false,
        'another instance of the scan profile being manipulated

        If GetSavedProfiles(varProfileList, mstrErrorLogFileName, strappdatapath) Then
            'All existing profile names are added to the combo box.
            For shtExistingProfile = 0 To UBound(varProfileList)
                intListIndex = objComboBox.Items.Add(varProfileList(shtExistingProfile))
                Compatibility.VB6.SetItemData(objComboBox, intListIndex, 0)
            Next
        End If


ReturnValue:
        ' Count is at least 1 once the placeholder is in the list, so the placeholder ends up
        ' selected.
        If objComboBox.Items.Count > 0 Then
            objComboBox.SelectedIndex = 0
        End If
        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        'cleanup.
        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        If IsNothing(varProfileList) = False Then
            varProfileList = Nothing
        End If
        Cursor.Current = Cursors.Default
        Exit Sub
LogError:
        WriteToLogFile(mstrErrorLogFileName, Err.Number, Err.Description, MODULE_NAME, "LoadSavedProfiles", String.Empty)
        Resume ReturnValue
    End Sub
    ''' <summary>
    ''' Only the create-new and edit-existing dispositions show a dialog. Any other value leaves
    ''' profileDialogResult at its default and shows nothing.
    ''' </summary>
    Public Function InvokeScanProfileDialog(ByRef objProfilesCombo As System.Windows.Forms.ComboBox, ByVal strCurrentlyAppliedProfileName As String, ByVal creationDisposition As ScanProfile.ScanProfileCreationDispositionEnum, ByRef strNewlyAppliedProfileName As String, ByVal Appdatapath As String, ByVal ErrorLogPath As String, Optional ByVal spFlags As Integer = 1) As Boolean
        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        'PURPOSE: This function displays the profile maintenance dialog. This dialog is shared
        '         for the following scenarios:
        '            a. Invalid profile was detected and we need to prompt user to apply a different profile
        '               so that the operation can be carried out.
        '            b. The user wants to use the currently applied profile.
        '            c. The user wants to create a new profile.
        'Note that whether a. or b. is valid, that is left for the Dialog class to determine.
        'PARAMETERS: objProfileCombo - if the dialog is invoked successfully & OK/Apply button is clicked,
        '                              then this should contain the name of the newly created/applied profile.
        '            strCurrentlyAppliedProfileName - The profile that is currently applied- could be null which indicates
        '                no profile is currently in effect.
        '            creationDisposition - a value from the ScanProfileCreationDispositionEnum.
        '          strNewlyAppliedProfileName - returns the name of the profile that this function resulted in creating
        '                                       or the function resulted in applying a different profile. This only applies
        '                                       when a previously- non existent profile is created or a profile is applied.
        'RETURNS: TRUE if the dialog was successfully invoked and dialog OK/Apply was clicked.
        '         FALSE otherwise.
        '----------------------------------------------------------------------------------------
        'NOTES: None.
        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        Dim profileDialogResult As ScanProfile.ScanProfileDialogResultEnum
        Dim blnIsScanProfileApplied As Boolean
        Dim objScanProfile As Object

        On Error GoTo LogError

        blnIsScanProfileApplied = False
        strNewlyAppliedProfileName = Nothing
        objScanProfile = Nothing

        If (creationDisposition = ScanProfile.ScanProfileCreationDispositionEnum.spDispositionCreateNew) Then
            profileDialogResult = ShowScanProfileDialog(creationDisposition, Nothing, objScanProfile, ErrorLogPath, Appdatapath, spFlags)
        ElseIf (creationDisposition = ScanProfile.ScanProfileCreationDispositionEnum.spDispositionEditExisting) Then
            profileDialogResult = ShowScanProfileDialog(creationDisposition, strCurrentlyAppliedProfileName, objScanProfile, ErrorLogPath, Appdatapath, spFlags)
        End If
        If profileDialogResult = ScanProfile.ScanProfileDialogResultEnum.spDialogResultApply Then
            strNewlyAppliedProfileName = objScanProfile.ProfileName
            'The user either made changes to the existing profile or created a new profile.
            'Irrespective of that, the "changed" profile is now applied and is currently selected
            'in the list of profiles.
            blnIsScanProfileApplied = True
        End If

        If IsNothing(objProfilesCombo) = False Then
            ' The combo box is rebuilt from the stored profiles before anything is selected, so a
            ' newly created name is already in the list.
            Call LoadSavedProfiles(objProfilesCombo, ErrorLogPath, Appdatapath)
            If blnIsScanProfileApplied Then
                'Replace the "candidate" item in the list with the newly applied item as applying
                'a new profile results in destroying the previously applied profile.
                objProfilesCombo.Text = objScanProfile.ProfileName
            Else
                'The invalid profile still remains the choice. Profile creation/apply had failed.
                'We need to re-apply the previously applied profile
                If ISEmpty(Trim(strCurrentlyAppliedProfileName)) = False Then
                    ' The previously applied name is looked for case-insensitively among the
                    ' reloaded items.
                    If Not IsItemPresentInList(objProfilesCombo, strCurrentlyAppliedProfileName) Then
                        'previously applied profile could have been deleted. In this case,
                        'no profile becomes the one currently applied
                        objProfilesCombo.SelectedIndex = 0
                        ' True is returned here although the dialog was not applied. The selection
                        ' has moved to the placeholder, meaning no profile is applied.
                        blnIsScanProfileApplied = True
                    Else
                        objProfilesCombo.Text = strCurrentlyAppliedProfileName
                    End If
                Else
                    'Invalid profile is being used and we are not creating a new profile
                End If
            End If
        End If

ReturnValue:
        ' After an error, the return value is whatever blnIsScanProfileApplied had reached before
        ' it.
        objScanProfile = Nothing
        InvokeScanProfileDialog = blnIsScanProfileApplied
        Exit Function

LogError:
        WriteToLogFile(ErrorLogPath, Err.Number, Err.Description, MODULE_NAME, "InvokeScanProfileDialog", String.Empty)
        Resume ReturnValue
End Function
    ''' <summary>
    ''' The result defaults to Cancel, so a failed Initialize or any error reads as Cancel to the
    ''' caller.
    ''' </summary>
    Public Function ShowScanProfileDialog(ByVal creationDisposition As ScanProfile.ScanProfileCreationDispositionEnum, ByVal strProfileName As String, ByRef varProfileInfo As Object, ByVal ErrorLogPath As String, ByVal AppDataPath As String, Optional ByVal spFlags As Object = 1) As ScanProfile.ScanProfileDialogResultEnum
        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        'PURPOSE: This function displays the profile maintenance dialog to create/edit
        '         scan profile.
        'PARAMETERS: creationDisposition - a value from the ScanProfileCreationDispositionEnum
        '                                  enumeration. Specifies the manner in which the dialog
        '                                  should function.
        '            strProfileName -  the name of the profile to be edited. Only applicable if the
        '                              disposition specified is to "edit existing".
        '            varProfileInfo - Only applicable when the dialog is being displayed for modifying
        '                             and existing profile or is being displayed to create a profile.
        '                             Otherwise, Null value must be passed in.
        'RETURNS: ScanProfileDialogResultEnum enumerated values determine if the user had clicked
        '         OK/Apply/Cancel button to indicate success/failure of the operation.
        '------------------------------------------------------------------------------------------
        'NOTES: None.
        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++

        'Possible Err: Usual Com instantiation, loading errors
        Dim dlgProfileMaint As Object
        On Error GoTo LogError
        ShowScanProfileDialog = ScanProfile.ScanProfileDialogResultEnum.spDialogResultCancel
        dlgProfileMaint = New ScanProfile
        If dlgProfileMaint.Initialize(AppDataPath, ErrorLogPath, PRODUCT_VERSION_NUMBER) Then
            dlgProfileMaint.Flags = spFlags
            ShowScanProfileDialog = dlgProfileMaint.InvokeDialog(creationDisposition, strProfileName, varProfileInfo)
        End If
ReturnValue:
        Exit Function
LogError:
        WriteToLogFile(ErrorLogPath, Err.Number, Err.Description, MODULE_NAME, "ShowScanProfileDialog", String.Empty)
        Resume ReturnValue
    End Function
    ''' <summary>
    ''' Works late-bound on any control exposing Items with Count and a zero-based indexer. Items
    ''' are compared case-insensitively on their ToString.
    ''' </summary>
    Public Function IsItemPresentInList(ByRef SourceControl As Object, ByVal strItem As String, Optional ByRef varIndex As Object = Nothing) As Boolean
        'PURPOSE : This function checks for presence of a text in any collection other than a treeview
        '          collection calls for convenient centrality of method implementation if
        '          need be
        'PARAMETERS : SourceControl - The collection object to be searched
        '             strItem - The string to be searched in the collection
        '             varIndex - If specified, the index of the search item is returned in it
        'RETURNS : TRUE indicating success if the item is found; FALSE otherwise.
        Dim intIndex As Short
        Dim shtUbound As Short
        IsItemPresentInList = True
        shtUbound = SourceControl.Items.Count - 1
        For intIndex = 0 To shtUbound
            If UCase(SourceControl.Items(intIndex).ToString) = UCase(strItem) Then
                ' The index is written only when varIndex is not Nothing. A caller wanting the
                ' index must pass a variable already set, for example to -1.
                If IsNothing(varIndex) = False Then
                    varIndex = intIndex
                End If
                Exit Function
            End If
        Next
        IsItemPresentInList = False
    End Function
    Public Sub ShowBaloonTooltip(ByVal ToolTip1 As ToolTip, ByVal TipString As String, ByVal Parent As System.Windows.Forms.IWin32Window, _
                            Optional ByVal TipCaption As String = "", _
                            Optional ByRef Tipicon As ToolTipIcon = ToolTipIcon.None)
        'Purpose:
        'This function displays a balloon tooltip with the given caption, information and icon
        'Arguments :
        'ByVal ToolTip1 As ToolTip - The instance of tooltip control
        'ByVal TipString As String - Tool tip string message
        'ByVal Parent As IWin32Window - Holds the instance of ARK header
        'Optional ByVal TipCaption As String = "" - Holds Tooltip caption to be displayed
        'Optional ByRef Tipicon As ToolTipIcon = ToolTipIcon.None - Tooltip icon object
        '		Returns  : N/A


        With ToolTip1
            .ToolTipTitle = TipCaption
            .ToolTipIcon = Tipicon
            .ShowAlways = False
            .IsBalloon = True
            .BackColor = Color.AliceBlue
            .Show(TipString, Parent, 10000) 'the last parameter shall hide the tooltip after 10 seconds
        End With
    End Sub

    ''' <summary>
    ''' The reference is cleared when blnSetNothing is True, the default. This is what lets the
    ''' Finally and ReturnValue blocks below skip a second close.
    ''' </summary>
    Public Sub CloseRecordset(ByRef objRecordset As Object, ByVal mstrErrorLogFileName As String, Optional ByRef blnSetNothing As Boolean = True)
        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        'PURPOSE: This Sub closes the ADODB.Recordset object variable passed to it.
        'PARAMETERS:  objRecordset - the recordset variable to close
        '                    blnSetNothing() - sets the passed in variable = to nothing
        'RETURNS: None.
        'Notes: None
        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++

        On Error GoTo LogError

        If objRecordset Is Nothing = False Then
            If objRecordset.State = 1 Then
                objRecordset.Close()
                If Err.Number Then
                    objRecordset.CancelUpdate()
                End If
            Else
                GoTo ReturnValue
            End If
        End If
ReturnValue:
        ' The variable is cleared even when Close raised, because the error handler resumes here.
        If blnSetNothing Then
            objRecordset = Nothing
        End If
        Exit Sub
LogError:
        If ISEmpty(mstrErrorLogFileName) = False Then
            WriteToLogFile(mstrErrorLogFileName, Err.Number, Err.Description, MODULE_NAME, "CloseRecordset", Nothing)
        End If
        Resume ReturnValue
    End Sub

    ''' <summary>
    ''' Every exception is swallowed and reported only as False. When the constructor succeeded but
    ''' Open failed, dbConnection holds an unopened connection that CloseOLEDBConnection can
    ''' release.
    ''' </summary>
    Public Function OpenOLEDBConnection(ByRef dbConnection As ADODB.OleDb.OleDbConnection, ByVal DataSource As String) As Boolean
        Dim result As Boolean = False
        Try
            dbConnection = New ADODB.OleDb.OleDbConnection("Provider = Microsoft.jet.oledb.4.0; data source = " _
                                                     + DataSource)
            dbConnection.Open()
            result = True
        Catch ex As Exception
            result = False
        End Try
        Return result
    End Function
    ''' <summary>
    ''' The first block disposes an open connection and the second disposes one that is not open, so
    ''' dbConnection always ends up Nothing. A Nothing argument raises inside the Try and is
    ''' swallowed.
    ''' </summary>
    Public Sub CloseOLEDBConnection(ByRef dbConnection As ADODB.OleDb.OleDbConnection)
        Try
            If dbConnection.State = ConnectionState.Open Then
                dbConnection.Close()
                dbConnection.Dispose()
                dbConnection = Nothing
            End If
            If Not dbConnection Is Nothing Then
                dbConnection.Close()
                dbConnection.Dispose()
                dbConnection = Nothing
            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' OpenRecordSet starts out True and becomes False only in the error handler. A recordset it
    ''' creates stays in objRecordset on failure too, and the caller must close it.
    ''' </summary>
    Public Function OpenRecordSet(ByRef objRecordset As Object, ByVal strQuery As String, ByRef objConnection As Object, ByVal mstrErrorLogFileName As String, Optional ByVal CursorType As mVariables.CursorTypeEnum = mVariables.CursorTypeEnum.adOpenDynamic, Optional ByVal LockType As mVariables.LockTypeEnum = mVariables.LockTypeEnum.adLockPessimistic, Optional ByVal CursorLocation As mVariables.CursorLocationEnum = mVariables.CursorLocationEnum.adUseServer) As Boolean
        '***************************************************************************************************
        'PURPOSE: This Function OpenRecordSet() opens ADO Recordset object variable associated with the variable passed to it based on
        '         the Query to its ADO connection.
        'PARAMETER:  objRecordset - the name to the ADO recordset object to be opened
        '            objConnection - the connection for the Recordset
        '            strQuery - the query associated with this Recordset
        '
        'Notes: None
        '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        'POSSIBLE ERRORS:
        'Connection Failed, Query Error

        On Error GoTo LogError
        OpenRecordSet = True
        If objRecordset Is Nothing Then
            objRecordset = CreateObject("ADODB.Recordset")
        End If
        If Not objRecordset Is Nothing Then

            ' Cursor and lock settings and the connection are assigned before Open. ADO does not
            ' let the cursor and lock settings change while a recordset is open.
            With objRecordset
                .LockType = LockType
                .CursorType = CursorType
                .CursorLocation = CursorLocation
                .ActiveConnection = objConnection
                .Open(strQuery)
            End With
        End If
        Exit Function
LogError:
        If ISEmpty(mstrErrorLogFileName) = False Then
            WriteToLogFile(mstrErrorLogFileName, Err.Number, Err.Description, MODULE_NAME, "OpenRecordset", Nothing)
        End If
        OpenRecordSet = False
    End Function
    Public Function GetUserSavedProfileListFromDB(ByVal strDatabaseName As String, ByRef varListOfProfiles As List(Of String), ByVal mstrErrorLogFileName As String) As Boolean
        'For SELLETO 7.4L10
        Dim strnamesprofiles As String
        Dim blnHasData As Boolean
        Dim intIterator As Integer
        Dim cnn As Object = Nothing
        Dim rstSavedProfile As Object = Nothing
        GetUserSavedProfileListFromDB = False
        Try
            intIterator = 0
            ' The list must be non-Nothing. It is cleared first so it holds only the names read by
            ' this call.
            varListOfProfiles.Clear()
            If OpenConnection(cnn, strDatabaseName, mstrErrorLogFileName) Then
                ' DISTINCT and ORDER BY give unique names in sorted order. The Contains check
                ' below still guards against duplicates.
                If OpenRecordSet(rstSavedProfile, "SELECT distinct [Profile Name] FROM [tblUserSavedProfiles] ORDER BY [Profile Name]", cnn, mstrErrorLogFileName, mVariables.CursorTypeEnum.adOpenKeyset, mVariables.LockTypeEnum.adLockOptimistic, mVariables.CursorLocationEnum.adUseServer) Then
                    If rstSavedProfile.Eof Then
                        ' An empty table is logged with error number 0 as an informational entry.
                        ' Exit Function still runs the Finally, which closes the recordset and
                        ' connection.
                        WriteToLogFile(mstrErrorLogFileName, 0, "There are no saved account profiles.", MODULE_NAME, "GetSavedProfileListFromDB", Nothing)
                        Exit Function
                    End If
                    While Not rstSavedProfile.EOF
                        If varListOfProfiles.Contains(rstSavedProfile("Profile Name").Value) = False Then
                            varListOfProfiles.Add(rstSavedProfile("Profile Name").Value)
                        End If
                        rstSavedProfile.MoveNext()
                    End While
                    ' These closers set the variables to Nothing, so the checks in Finally do not
                    ' close them a second time.
                    CloseRecordset(rstSavedProfile, mstrErrorLogFileName)
                End If
                CloseConnection(cnn, mstrErrorLogFileName)
            End If
        Catch ex As Exception
            If ISEmpty(mstrErrorLogFileName) = False Then
                WriteToLogFile(mstrErrorLogFileName, Err.Number, Err.Description, MODULE_NAME, "GetSavedProfileListFromDB", Nothing)
            End If
            GetUserSavedProfileListFromDB = False
        Finally
            GetUserSavedProfileListFromDB = blnHasData
            If Not rstSavedProfile Is Nothing Then
                CloseRecordset(rstSavedProfile, mstrErrorLogFileName)
            End If
            If Not cnn Is Nothing Then
                CloseConnection(cnn, mstrErrorLogFileName)
            End If
        End Try
    End Function
    ''' <summary>
    ''' Fills a dictionary keyed by account name. Each value is a two-item list holding the account
    ''' type at index 0 and the host name at index 1. It returns True only when at least one account
    ''' was read.
    ''' </summary>
    Public Function GetUserProfileSavedAccounts(ByVal strprofilename As String, ByVal strDatabaseName As String, ByRef varListOfProfiles As Dictionary(Of String, List(Of String)), ByVal mstrErrorLogFileName As String) As Boolean
        'For SELLETO 7.4L10
        Dim strnamesprofiles As String
        Dim blnHasData As Boolean
        Dim intIterator As Integer
        Dim cnn As Object = Nothing
        Dim rstSavedProfile As Object = Nothing
        Dim ListOfAccounts As List(Of String)
        intIterator = 0
        ' This Clear sits outside the Try, so a Nothing dictionary raises to the caller instead of
        ' being logged.
        varListOfProfiles.Clear()
        GetUserProfileSavedAccounts = False
        Try
            If OpenConnection(cnn, strDatabaseName, mstrErrorLogFileName) Then
                If OpenRecordSet(rstSavedProfile, "SELECT distinct [Account Name],[Account Type],[Host Name] FROM [tblUserSavedProfileDetails] where [Profile Name]=" & Quotes(strprofilename), cnn, mstrErrorLogFileName, mVariables.CursorTypeEnum.adOpenKeyset, mVariables.LockTypeEnum.adLockOptimistic, mVariables.CursorLocationEnum.adUseServer) Then
                    While Not rstSavedProfile.EOF
                        ' Only the first row per account name is kept. For example, rows (svc1, T,
                        ' HOST1) and (svc1, T, HOST2) give {svc1: [T, HOST1]}.
                        If varListOfProfiles.ContainsKey(rstSavedProfile("Account Name").Value) = False Then
                            ListOfAccounts = New List(Of String)
                            ListOfAccounts.Add(rstSavedProfile("Account Type").Value)
                            ListOfAccounts.Add(rstSavedProfile("Host Name").Value)
                            varListOfProfiles.Add(rstSavedProfile("Account Name").Value, ListOfAccounts)
                            ListOfAccounts = Nothing
                        End If
                        rstSavedProfile.MoveNext()
                    End While
                    CloseRecordset(rstSavedProfile, mstrErrorLogFileName)
                End If
                CloseConnection(cnn, mstrErrorLogFileName)
            End If
            If varListOfProfiles.Keys.Count > 0 Then
                GetUserProfileSavedAccounts = True
            Else
                GetUserProfileSavedAccounts = False
            End If
        Catch ex As Exception
            If ISEmpty(mstrErrorLogFileName) = False Then
                WriteToLogFile(mstrErrorLogFileName, Err.Number, Err.Description, MODULE_NAME, "GetSavedProfileListFromDB", Nothing)
            End If
        Finally
            If Not rstSavedProfile Is Nothing Then
                CloseRecordset(rstSavedProfile, mstrErrorLogFileName)
            End If
            If Not cnn Is Nothing Then
                CloseConnection(cnn, mstrErrorLogFileName)
            End If
        End Try
    End Function
    ''' <summary>
    ''' Fills lstComputerList with the key "domain\computer" and the value computer. For example,
    ''' CORP and PC1 give the key "CORP\PC1" and the value "PC1".
    ''' </summary>
    Public Sub GetComputerListView(ByVal strProfileName As String, ByRef lstComputerList As Dictionary(Of String, String), ByVal AppDatapath As String, ByVal ErrorLogPath As String)
        Dim varDomainList As New Object
        Dim varEntriesRead As New Object
        Dim strDomainName As Object
        Dim varComputersList As Object
        Dim varEntries As Object
        Dim strComputerName As String
        Try
            ' The list is cleared first, so when no domains are found it is left empty.
            lstComputerList.Clear()
            If mFunctions.GetDomainListForScanProfile(strProfileName, varDomainList, varEntriesRead, AppDatapath, ErrorLogPath) Then
                If varDomainList Is Nothing = False Then
                    For Each strDomainName In varDomainList
                        varComputersList = New Object
                        varEntries = New Object
                        ' The Boolean result is not checked, so the computer list is enumerated
                        ' even when this call returns False.
                        Call mFunctions.GetComputerListForScanProfile(strProfileName, strDomainName, varComputersList, varEntries, AppDatapath, ErrorLogPath)
                        For Each strComputerName In varComputersList
                            ' The dictionary uses the default case-sensitive comparer, so
                            ' "CORP\PC1" and "corp\pc1" would both be kept.
                            If lstComputerList.ContainsKey(strDomainName & "\" & strComputerName) = False Then
                                lstComputerList.Add(strDomainName & "\" & strComputerName, strComputerName)
                            End If
                        Next
                    Next
                End If
            End If

        Catch ex As Exception
            WriteToLogFile(ErrorLogPath, Err.Number, Err.Description, MODULE_NAME, "GetComputerListView", String.Empty)
        End Try
    End Sub

    ''' <summary>
    ''' A new ScanProfile is created and initialized on every call. The result is False when
    ''' Initialize fails or an error is logged.
    ''' </summary>
    Public Function GetDomainListForScanProfile(ByVal strProfileName As String, ByRef varDomainList As Object, ByRef varEntriesRead As Object, ByVal AppDatapath As String, ByVal ErrorLogPath As String) As Boolean
        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        'purpose:
        'this function retrieves the list of domains that existed in the
        'profile.
        'parameters: strprofilename - the name of the profile
        '            varDomainList - before calling the function, this
        '                           parameter must contain a variant
        '                           variable of null value. if the call
        '                           is successful, then the function passes back the
        '                           list of domain in the form of a single
        '                           dimensional array.
        '           varEntriesRead - before calling the function, this parameter
        '                           must contain a variant variable of null value.
        '                           if the call is success full, then the function passes
        '                           back the number of domains in the list.
        'returns: true if successful. false otherwise.
        'notes: any failure or non existence of profile will result in an empty list
        'of domains which isn't treated an error situation.
        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++

        'possible err: failure to create datatypes, possible error received from target
        'com instance

        ' For SELLETO 7.4L10
        Dim objProfileHandle As Object
        On Error GoTo LogError
        GetDomainListForScanProfile = False

        objProfileHandle = New ScanProfile

        If objProfileHandle.Initialize(AppDatapath, ErrorLogPath, PRODUCT_VERSION_NUMBER) Then
            GetDomainListForScanProfile = objProfileHandle.GetProfileDomainList(strProfileName, varDomainList, varEntriesRead)
        End If
ReturnValue:
        objProfileHandle = Nothing
        Exit Function
LogError:
        WriteToLogFile(ErrorLogPath, Err.Number, Err.Description, MODULE_NAME, "GetDomainListForScanProfile", String.Empty)
        Resume ReturnValue
    End Function
    Public Function GetComputerListForScanProfile(ByVal strProfileName As String, ByVal strDomainName As String, ByRef varComputerList As Object, ByRef varEntriesRead As Object, ByVal AppDatapath As String, ByVal ErrorLogPath As String) As Boolean
        ' For SELLETO 7.4L10
        Dim objProfileHandle As Object
        On Error GoTo LogError
        GetComputerListForScanProfile = False

        objProfileHandle = New ScanProfile
        If objProfileHandle.Initialize(AppDatapath, ErrorLogPath, PRODUCT_VERSION_NUMBER) Then
            GetComputerListForScanProfile = objProfileHandle.GetProfileComputerList(strProfileName, strDomainName, varComputerList, varEntriesRead)
        End If

ReturnValue:
        objProfileHandle = Nothing
        Exit Function
LogError:
        WriteToLogFile(ErrorLogPath, Err.Number, Err.Description, MODULE_NAME, "GetComputerListForScanProfile", String.Empty)
        Resume ReturnValue
    End Function
    ''' <summary>
    ''' objEditUserProfInfo must already hold a non-Nothing SelectedServers dictionary. The account
    ''' flags, mode and scan profile name are overwritten by each row, so the last row read decides
    ''' them.
    ''' </summary>
    Public Function GetSavedUserProfilesDetails(ByVal strProfileName As String, ByVal strDatabaseName As String, ByRef objEditUserProfInfo As UserProfileInfo, ByVal mstrErrorLogFileName As String) As Boolean

        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        'purpose: this function populates visual basic type, userprofileinfo with
        'information contained in the profile name "strprofilename".
        'parameters: strprofilename - name of the profile.
        '            objedituserprofinfo - (out)variable of type, userprofileinfo
        '                                  which is populated with information
        'notes: none
        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        'possibles err: RECORDSET QUERY FAILED, DATABASE CONNECT ERRORS

        On Error GoTo LogError
        Dim blnIsScanProfileFound As Boolean
        Dim cnn As Object = Nothing
        Dim rstProfile As Object = Nothing
        Dim intIterator As Integer
        Dim varListOfProfiles As List(Of String)
        Dim varListOfAccountNames As Dictionary(Of String, List(Of String))
        intIterator = 0
        blnIsScanProfileFound = False
        If OpenConnection(cnn, strDatabaseName, mstrErrorLogFileName) Then
            If OpenRecordSet(rstProfile, "SELECT * FROM [tblUserSavedProfiles] where [Profile Name]=" & Quotes(strProfileName), cnn, mstrErrorLogFileName, mVariables.CursorTypeEnum.adOpenKeyset, mVariables.LockTypeEnum.adLockOptimistic, mVariables.CursorLocationEnum.adUseServer) Then


                Do While Not rstProfile.EOF
                    'TDS-285-Start
                    objEditUserProfInfo.IsGlobalGroup = rstProfile("Is GlobalGroup").value
                    objEditUserProfInfo.IsLocalGroup = rstProfile("Is LocalGroup").value
                    objEditUserProfInfo.IsUserAccount = rstProfile("Is UserAccount").value
                    'TDS-285-End
                    objEditUserProfInfo.ScanProfileMode = IIf(rstProfile("Profile Type").value = 0, UserProfileInfo.ProfileType.Server, UserProfileInfo.ProfileType.ScanProfile)
                    objEditUserProfInfo.SelectedScanProfileName = rstProfile("Scan Profile Name").value.ToString
                    ' Only one host is stored per domain. Later rows for a domain already present
                    ' are ignored.
                    If objEditUserProfInfo.SelectedServers.ContainsKey(rstProfile("Domain Name").value) = False Then
                        objEditUserProfInfo.SelectedServers.Add(rstProfile("Domain Name").value, rstProfile("Host Name").value)
                    End If

                    rstProfile.MoveNext()

                Loop


                CloseRecordset(rstProfile, mstrErrorLogFileName)

            End If
            CloseConnection(cnn, mstrErrorLogFileName)
        End If ' profile data open failed
ReturnValue:
        GetSavedUserProfilesDetails = blnIsScanProfileFound
        ' These run only when an error skipped the earlier closes, since the closers clear the
        ' variables.
        If Not (rstProfile Is Nothing) Then
            CloseRecordset(rstProfile, mstrErrorLogFileName)
        End If
        If Not (cnn Is Nothing) Then
            CloseConnection(cnn, mstrErrorLogFileName)
        End If
        Exit Function
LogError:
        If ISEmpty(mstrErrorLogFileName) = False Then
            WriteToLogFile(mstrErrorLogFileName, Err.Number, Err.Description, MODULE_NAME, "GetSavedProfileListFromDB", Nothing)
        End If
        blnIsScanProfileFound = False
        Resume ReturnValue
    End Function
    ''' <summary>
    ''' Matching cells are painted yellow and the grid scrolls to the first matching row. Highlights
    ''' from earlier searches are not cleared here. On Error Resume Next means no error from the
    ''' grid escapes to the caller.
    ''' </summary>
    Public Sub SearchGrid(ByRef objSourceGrid As System.Windows.Forms.DataGridView, ByVal strStringToFind As String)
        'PURPOSE: This Sub searches the grid for the specified search string. If more than one
        '      occurance is found, it will focus the grid to the first occurance and provide the total
        '      occurance count.
        'PARAMETERS: objSourceGrid - (in)The control to be searched.
        '           strStringToFind - (in)The string to find in grid
        'RETURNS: None

        'Possible Err: Grid Empty, Total & Seleected Count Grid Name Missing
        On Error Resume Next
        Dim shtRow, shtCol As Integer
        Dim lngItemCount As Integer
        Dim lngFirstOccur As Integer
        Dim blnReturn As Boolean
        shtRow = 0
        lngItemCount = 0
        lngFirstOccur = 0
        blnReturn = True
        shtRow = 0
        lngItemCount = 0
        ' -1 means no match yet, because row 0 is a valid result.
        lngFirstOccur = -1
        While shtRow < objSourceGrid.RowCount And blnReturn
            'the search begins from a cell in the first row until the last column
            shtCol = 0
            While shtCol < objSourceGrid.ColumnCount And blnReturn
                Dim strCellContent As String
                ' The cell text is lowercased but strStringToFind is not, and ParseString compares
                ' case-sensitively. A search term with uppercase letters therefore never matches
                ' letters in a cell.
                strCellContent = LCase(objSourceGrid.Rows(shtRow).Cells(shtCol).Value.ToString)
                If ParseString(strCellContent, strStringToFind) Then
                    objSourceGrid.Rows(shtRow).Cells(shtCol).Style.BackColor = Color.Yellow
                    lngItemCount = lngItemCount + 1
                    If lngFirstOccur = -1 Then
                        lngFirstOccur = shtRow
                    End If
                End If
                shtCol = shtCol + 1

            End While

            shtRow = shtRow + 1

        End While
        If lngFirstOccur <> -1 Then
            'If the string was found, the grid will skip to the entry
            objSourceGrid.FirstDisplayedCell = objSourceGrid.Rows.Item(lngFirstOccur).Cells.Item(0)
        End If
    End Sub

    ''' <summary>
    ''' Wildcard match where "*" stands for any run of characters. The pattern is split into literal
    ''' pieces. The first piece must be a prefix of the source unless the pattern starts with "*",
    ''' and the last piece must be a suffix unless the pattern ends with "*". Every literal piece
    ''' must occur in the source after the piece before it. Comparison is case-sensitive.
    ''' </summary>
    Private Function ParseString(ByVal strSourceString As String, ByVal strFindWhat As String) As Boolean
        'PURPOSE: This function parses the string for wildcard search
        'PARAMETERS: strSourceString -  (in) the collection of string to be searched.
        '           strFindWhat -  (in) the string that matches the pattern, whose position needs to be located
        'RETURNS: TRUE if a search is successful,if the pattern is not found FALSE is returned

        'Primary logic is to split the find string into an array virtually dividing the input string into sub-string.
        'These sub-strings have to be found to be present in the Collection item at the right places in order(with respect to lenghth) in the input string
        'If any of the sub-string fails, there exists no match for the input string pattern.


        'Enhancement Change(Search Grid)
        Dim blnFindMatch As Boolean
        Dim shtFromCount As Short
        Dim shtToCount As Short
        Dim varFindArray As Object
        Dim varLocationArray As Object
        Dim shtUboundFind As Short
        Dim shtUboundLocation As Short
        Dim shtCount As Short
        Dim shtCountMyself As Short
        Dim shtUbound As Short
        Dim intSearchStart As Integer = 1

        'replace any occurances of "*" with "+*+"
        strFindWhat = Replace(strFindWhat, "*", "+*+")
        ' A leading or trailing "+" would give an empty first or last element. For example, "*cd"
        ' becomes "*+cd", which splits to ("*", "cd"), so only the suffix rule applies.
        If Left(strFindWhat, 1) = "+" Then strFindWhat = Mid(strFindWhat, 2)
        If Right(strFindWhat, 1) = "+" Then strFindWhat = Left(strFindWhat, Len(strFindWhat) - 1)
        varFindArray = Split(strFindWhat, "+")
        ' varLocationArray runs parallel to varFindArray. Each slot starts as "*", meaning it
        ' takes no part in the checks, and is replaced by a position for every literal piece.
        ReDim varLocationArray(UBound(varFindArray))
        For shtFromCount = 0 To UBound(varFindArray)
            varLocationArray(shtFromCount) = "*"
        Next shtFromCount

        For shtToCount = 0 To UBound(varFindArray)
            If (varFindArray(shtToCount) <> "*") And (Not IsNothing(varFindArray(shtToCount))) Then
                ' InStr gives the 1-based position of the first occurrence after the previous
                ' piece, or 0 when the piece is absent there.
                varLocationArray(shtToCount) = InStr(intSearchStart, strSourceString, varFindArray(shtToCount))
                If CInt(varLocationArray(shtToCount)) > 0 Then
                    intSearchStart = CInt(varLocationArray(shtToCount)) + Len(varFindArray(shtToCount))
                End If
                ' The first piece is anchored at the start. With "ab*cd", the source "xabcd" gets
                ' -1 here even though "ab" occurs in it.
                If shtToCount = 0 Then
                    If Left(strSourceString, Len(varFindArray(shtToCount))) <> varFindArray(shtToCount) Then
                        ' -1 marks a failed anchor, kept apart from 0 (not found). Both make the
                        ' final check fail.
                        varLocationArray(shtToCount) = -1
                    End If
                End If
                If varLocationArray(shtToCount) <> 0 Then
                    ' The last piece is anchored at the end. A pattern with no "*" is a single
                    ' piece that is both first and last. For example, "ab" matches "ab" and "abab"
                    ' but not "abc" or "xab".
                    If shtToCount = UBound(varFindArray) Then
                        If varLocationArray(UBound(varLocationArray)).ToString <> "*" Then
                            If Right(strSourceString, Len(varFindArray(shtToCount))) <> varFindArray(shtToCount) Then
                                varLocationArray(shtToCount) = -1
                            End If

                        End If
                    End If
                End If
            End If

        Next shtToCount


        blnFindMatch = True


        ' Two literal pieces that resolve to the same position reject the match, whatever their
        ' order in the pattern.
        For shtCount = 0 To UBound(varLocationArray)
            For shtCountMyself = 0 To UBound(varLocationArray)
                If CStr(varLocationArray(shtCountMyself)) <> "*" Then
                    If shtCountMyself <> shtCount Then
                        If CStr(varLocationArray(shtCount)) = CStr(varLocationArray(shtCountMyself)) Then
                            blnFindMatch = False
                            Exit For
                        End If
                    End If
                End If
            Next
        Next
        If blnFindMatch = True Then
            'This code will check if all the occurances are in ascending order. If "*" is encountered, the position of which does not play any 
            'role it is skipped and the next occurance value is checked.


            For shtUbound = 0 To UBound(varLocationArray)
                If CStr(varLocationArray(shtUbound)) <> "*" Then
                    ' Any literal piece left at 0 (absent) or -1 (anchor failed) rejects the
                    ' match. The "*" slots are skipped.
                    If varLocationArray(shtUbound) <= 0 Then

                        blnFindMatch = False
                        Exit For
                    End If
                End If
            Next
        End If
        Return blnFindMatch


    End Function
    'End - Enhancement Change(Search Grid)

End Module
