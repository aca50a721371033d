Option Strict Off
Option Explicit On

''' <summary>
''' Keeps the domain and server lists in a local Jet database and resolves computers and IP
''' addresses to domain names through a PingUtil object. Failures in the public methods are logged
''' to ErrorLogFileName and reported as a False or -1 result rather than raised, except in
''' GetDomainList.
''' </summary>
Friend Class Utility

    ''' <summary>
    ''' Written as the module name into every log entry made by this class.
    ''' </summary>
    Private Const MODULE_NAME As String = "Utility"      'The name of this module.

    Dim mstrErrorLogFileName As String            'The error log file

    Dim mobjPingUtil As VSSUTILITY70Lib.PingUtil  'The ping utility object
    Dim mstrAppPath As String                     'The application path
    Dim mobjScanProfile As ScanProfile            'The scan profile object
    Dim mobjUserProfile As UserProfile            'The user profile object

    ''' <summary>
    ''' Must be set before GetComputerList or GetDomainList is called.
    ''' </summary>
    Public WriteOnly Property ProfileObject() As ScanProfile

        Set(ByVal Value As ScanProfile)
            mobjScanProfile = Value
        End Set

    End Property

    ''' <summary>
    ''' Must be set before GetComputerListForUserProfile is called.
    ''' </summary>
    Public WriteOnly Property UserProfileObject() As UserProfile

        Set(ByVal Value As UserProfile)
            mobjUserProfile = Value
        End Set

    End Property

    ''' <summary>
    ''' When left empty, every method skips logging and reports failure only through its return
    ''' value.
    ''' </summary>
    Public Property ErrorLogFileName() As String

        Get
            'UPGRADE_WARNING: Couldn't resolve default property of object ErrorLogFileName. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            ErrorLogFileName = mstrErrorLogFileName

        End Get

        Set(ByVal Value As String)

            'Set the local variable
            mstrErrorLogFileName = Value

        End Set

    End Property

    Public Property AppPath() As String

        Get

            'UPGRADE_WARNING: Couldn't resolve default property of object AppPath. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            AppPath = mstrAppPath

        End Get

        Set(ByVal Value As String)

            'Set the local variable
            mstrAppPath = Value

        End Set

    End Property

    ''' <summary>
    ''' True only when tblServers holds at least one row with both this domain name and this host
    ''' name. Any failure gives False.
    ''' </summary>
    Public Function IsDomainMember(ByVal strDatabaseName As String, ByVal strDomainName As String, ByVal strHostName As String) As Boolean

        On Error GoTo ErrorHandler

        Dim blnFound As Boolean
        Dim intRecCount As Short
        Dim strCondition As String

        'Set the default return value
        blnFound = False

        strCondition = "[Domain Name]=" & Quotes(strDomainName) & " AND [Host Name]=" & Quotes(strHostName)
        ' GetRecordCount returns -1 on failure, which is not above 0, so a failed count reads as
        ' "not a member". CShort raises an overflow above 32767 matching rows; the handler then
        ' logs it and the result is False.
        intRecCount = CShort(GetRecordCount("tblServers", strDatabaseName, strCondition))

        If intRecCount > 0 Then

            'This is a domain member
            blnFound = True

        End If

ExitPoint:

        'Return the result
        IsDomainMember = blnFound

        Exit Function

ErrorHandler:

        ' Errors are logged only when ErrorLogFileName has been set. Otherwise the failure shows
        ' only in the return value.
        If ISEmpty(mstrErrorLogFileName) = False Then
            Call WriteToLogFile(mstrErrorLogFileName, Err.Number, Err.Description, MODULE_NAME, "IsDomainMember", Nothing)
        End If

        blnFound = False

        Resume ExitPoint

    End Function

    ''' <summary>
    ''' Returns the number of rows matching strCondition, or of the whole table when strCondition is
    ''' empty. It returns 0 when the connection does not open and -1 on error. The connection is
    ''' opened and closed within this call.
    ''' </summary>
    Public Function GetRecordCount(ByVal strTableName As String, ByVal strDatabase As String, Optional ByVal strCondition As String = "") As Integer

        On Error GoTo ErrorHandler

        'Set initial (default) values
        Dim lngRecordCount As Integer
        Dim lngReturnValue As Integer

        Dim objConnection As Object
        Dim objRecordset As Object

        lngReturnValue = 0

        objConnection = Nothing
        objRecordset = Nothing

        If OpenConnection(objConnection, strDatabase) Then

            ' The count is aliased Field1 and read back by that name. With a condition the query
            ' becomes, for example, "Select count(*) as Field1 from tblServers Where [Domain
            ' Name]=...".
            objRecordset = objConnection.Execute("Select count(*) as Field1 from " & strTableName & IIf(Len(strCondition) > 0, " Where " & strCondition, ""))

            If Not (objRecordset Is Nothing) Then

                ' Any nonzero State is treated as open here.
                If (objRecordset.State) Then
                    'The connection is open

                    If (Not objRecordset.EOF) Then
                        'There is data to return

                        lngReturnValue = objRecordset("Field1").Value

                    End If

                    'Close the recordset
                    Call  CloseRecordset(objRecordset)

                End If

            End If

            'Close the connection
            Call  CloseConnection(objConnection)

        End If

ExitPoint:


        GetRecordCount = lngReturnValue

        'Prevent memory leak
        If objConnection Is Nothing = False Then
            Call  CloseConnection(objConnection)
        End If

        If objRecordset Is Nothing = False Then
            Call  CloseRecordset(objRecordset)
        End If

        Exit Function

ErrorHandler:

        If ISEmpty(mstrErrorLogFileName) = False Then
            Call WriteToLogFile(mstrErrorLogFileName, Err.Number, Err.Description, MODULE_NAME, "GetRecordCount", Nothing)
        End If

        lngReturnValue = -1

        Resume ExitPoint

    End Function

    ''' <summary>
    ''' Opens objConnection on strDatabaseName with the Jet OLE DB provider. Returns True only when
    ''' Open succeeds; on error it logs and returns False.
    ''' </summary>
    Public Function OpenConnection(ByRef objConnection As Object, ByVal strDatabaseName As String) As Boolean

        On Error GoTo ErrorHandler

        Dim blnSuccess As Boolean

        'Set the default return value
        blnSuccess = False

        ' A connection object passed in is reused. Otherwise one is created and, since the
        ' parameter is ByRef, handed back to the caller, who must release it with CloseConnection.
        If (objConnection Is Nothing) Then
            'Create the connection object
            'UPGRADE_WARNING: Couldn't resolve default property of object objConnection. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="9B7D5ADD-D8FE-4819-A36C-6DDEF2597EB6"'
            objConnection = CreateObject("ADODB.Connection")
        End If

        If Not objConnection Is Nothing Then

            With objConnection

                'Set the database provider
                'UPGRADE_WARNING: Couldn't resolve default property of object objConnection.Provider. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                .Provider = "Microsoft.Jet.OLEDB.4.0"

                'UPGRADE_WARNING: Couldn't resolve default property of object objConnection.Open(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                .Open(strDatabaseName)

            End With

            'Set the return value
            blnSuccess = True

        Else
            GoTo ExitPoint
        End If

ExitPoint:

        'Return the result
        OpenConnection = blnSuccess

        Exit Function

ErrorHandler:

        If ISEmpty(mstrErrorLogFileName) = False Then
            Call WriteToLogFile(mstrErrorLogFileName, Err.Number, Err.Description, MODULE_NAME, "OpenConnection", Nothing)
        End If

        blnSuccess = False

        Resume ExitPoint

    End Function

    ''' <summary>
    ''' The defaults give a dynamic, pessimistic, server-side cursor; the save routines pass a
    ''' forward-only cursor with optimistic locking instead. Returns False only when an error is
    ''' raised.
    ''' </summary>
    Public Function OpenRecordSet(ByRef objRecordset As Object, ByVal strQuery As String, ByRef objConnection As Object, Optional ByVal CursorType As CursorTypeEnum = CursorTypeEnum.adOpenDynamic, Optional ByVal LockType As LockTypeEnum = LockTypeEnum.adLockPessimistic, Optional ByVal CursorLocation As CursorLocationEnum = CursorLocationEnum.adUseServer) As Boolean

        On Error GoTo ErrorHandler

        Dim blnSuccess As Boolean

        'Default return value
        blnSuccess = True

        ' A recordset passed in is reused. Otherwise a new one is created and returned through the
        ' ByRef parameter for the caller to release with CloseRecordset.
        If (objRecordset Is Nothing) Then
            'Create the recordset object
            'UPGRADE_WARNING: Couldn't resolve default property of object objRecordset. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="9B7D5ADD-D8FE-4819-A36C-6DDEF2597EB6"'
            objRecordset = CreateObject("ADODB.Recordset")
        End If

        If Not objRecordset Is Nothing Then

            ' ADO makes the lock type, cursor type and cursor location read-only once a recordset
            ' is open, so all of them are set before Open.
            With objRecordset

                'Setup the recordset
                'UPGRADE_WARNING: Couldn't resolve default property of object objRecordset.LockType. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                .LockType = LockType
                'UPGRADE_WARNING: Couldn't resolve default property of object objRecordset.CursorType. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                .CursorType = CursorType
                'UPGRADE_WARNING: Couldn't resolve default property of object objRecordset.CursorLocation. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                .CursorLocation = CursorLocation
                'UPGRADE_WARNING: Couldn't resolve default property of object objRecordset.ActiveConnection. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                .ActiveConnection = objConnection

                'Execute the query
                'UPGRADE_WARNING: Couldn't resolve default property of object objRecordset.Open(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                .Open(strQuery)

            End With

        Else
            GoTo ExitPoint
        End If

ExitPoint:

        'Return the result
        OpenRecordSet = blnSuccess

        Exit Function

ErrorHandler:

        If ISEmpty(mstrErrorLogFileName) = False Then
            Call WriteToLogFile(mstrErrorLogFileName, Err.Number, Err.Description, MODULE_NAME, "CloseRecordset", Nothing)
        End If

        blnSuccess = False

        Resume ExitPoint

    End Function

    ''' <summary>
    ''' Closes the recordset if it is open and, unless blnSetNothing is False, releases the caller's
    ''' reference.
    ''' </summary>
    Public Sub CloseRecordset(ByRef objRecordset As Object, Optional ByRef blnSetNothing As Boolean = True)

        On Error GoTo ErrorHandler

        If Not objRecordset Is Nothing Then

            'Make sure it's not already closed
            'UPGRADE_WARNING: Couldn't resolve default property of object objRecordset.State. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            If objRecordset.State = 1 Then

                'UPGRADE_WARNING: Couldn't resolve default property of object objRecordset.Close. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                objRecordset.Close()

                'If there is an error cancel the updates
                If Err.Number Then
                    'do not write error to log file just cancel the update and resume
                    'UPGRADE_WARNING: Couldn't resolve default property of object objRecordset.CancelUpdate. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    objRecordset.CancelUpdate()
                End If

            End If

        End If

ExitPoint:

        ' With the default True, the caller's variable is set to Nothing on every path, including
        ' after an error in Close.
        If blnSetNothing = True Then
            'UPGRADE_NOTE: Object objRecordset may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
            objRecordset = Nothing
        End If

        Exit Sub

ErrorHandler:

        If ISEmpty(mstrErrorLogFileName) = False Then
            Call WriteToLogFile(mstrErrorLogFileName, Err.Number, Err.Description, MODULE_NAME, "CloseRecordset", Nothing)
        End If

        Resume ExitPoint

    End Sub

    ''' <summary>
    ''' Closes the connection if it is open and always sets the caller's variable to Nothing.
    ''' </summary>
    Public Sub CloseConnection(ByRef objConnection As Object)

        On Error GoTo ErrorHandler

        If Not objConnection Is Nothing Then

            'UPGRADE_WARNING: Couldn't resolve default property of object objConnection.State. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            If objConnection.State = 1 Then
                'UPGRADE_WARNING: Couldn't resolve default property of object objConnection.Close. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                objConnection.Close()
            End If

        End If

ExitPoint:

        'UPGRADE_NOTE: Object objConnection may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        objConnection = Nothing

        Exit Sub

ErrorHandler:

        If ISEmpty(mstrErrorLogFileName) = False Then
            Call WriteToLogFile(mstrErrorLogFileName, Err.Number, Err.Description, MODULE_NAME, "CloseConnection", Nothing)
        End If

        Resume ExitPoint

    End Sub

    Public Function DeleteRecords(ByVal strTableName As String, ByVal strDatabaseName As String, Optional ByVal strCondition As String = "") As Boolean

        On Error GoTo ErrorHandler

        'Set initial (default) values
        Dim blnSuccess As Boolean
        Dim objConnection As Object

        blnSuccess = False

        If OpenConnection(objConnection, strDatabaseName) Then

            ' With adExecuteNoRecords, the DELETE returns no recordset. An empty
            ' strCondition drops the WHERE clause and every row of the table is deleted.
            objConnection.Execute("Delete from " & strTableName & IIf(Len(strCondition) > 0, " WHERE " & strCondition, ""),  , adExecuteNoRecords)

            blnSuccess = True

        End If

ExitPoint:

        If objConnection Is Nothing = False Then
            Call CloseConnection(objConnection)
        End If

        'Return the result count
        DeleteRecords = blnSuccess

        Exit Function

ErrorHandler:

        If ISEmpty(mstrErrorLogFileName) = False Then
            Call WriteToLogFile(mstrErrorLogFileName, Err.Number, Err.Description, MODULE_NAME, "DeleteRecords", Nothing)
        End If

        DeleteRecords = False

        Resume ExitPoint

    End Function

    ''' <summary>
    ''' Fills tblServers for one domain from the scan profile, but only when no server of that
    ''' domain is stored yet. When servers are already stored, it returns True without enumerating.
    ''' </summary>
    Public Function GetComputerList(ByVal strDatabaseName As String, ByVal strDomainName As String) As Boolean

        On Error GoTo ErrorHandler

        Dim blnSuccess As Boolean
        Dim intRecCount As Integer
        Dim strCondition As String
        Dim varComputerCount As Object
        Dim varComputerList As Object

        varComputerList = Nothing
        varComputerCount = Nothing

        'Set the condition
        strCondition = "[Domain Name]=" & Quotes(strDomainName)

        blnSuccess = True

        intRecCount = GetRecordCount("tblServers", strDatabaseName, strCondition)

        ' Enumeration runs only when the count is exactly 0, so a domain whose servers are already
        ' stored is not enumerated again.
        If intRecCount < 0 Then
            blnSuccess = False
        ElseIf intRecCount = 0 Then

            'Enumerate all of the computers in this domain
            blnSuccess = mobjScanProfile.EnumerateDomain(strDomainName, varComputerList, varComputerCount, 0)

            If blnSuccess Then

                If varComputerCount > 0 Then

                    'Save all of the computers to the
                    'database table
                    blnSuccess = SaveComputerList(strDatabaseName, strDomainName, varComputerList)

                End If

            End If

        End If


ExitPoint:

        'Prevent memory leak
        If IsNothing(varComputerList) = False Then
            'UPGRADE_NOTE: Object varComputerList may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
            varComputerList = Nothing
        End If

        'Return the result
        GetComputerList = blnSuccess

        Exit Function

ErrorHandler:

        If ISEmpty(mstrErrorLogFileName) = False Then
            Call WriteToLogFile(mstrErrorLogFileName, Err.Number, Err.Description, MODULE_NAME, "GetComputerList", Nothing)
        End If

        blnSuccess = False

        Resume ExitPoint

    End Function

    ''' <summary>
    ''' Adds one tblServers row per entry of varComputerList, all under strDomainName. Rows already
    ''' in the table are not checked for duplicates.
    ''' </summary>
    Public Function SaveComputerList(ByVal strDatbaseName As String, ByVal strDomainName As String, ByVal varComputerList As Object) As Boolean

        On Error GoTo ErrorHandler

        Dim blnSuccess As Boolean
        Dim lngUpperBound As Integer
        Dim lngCounter As Integer
        Dim objConnection As Object
        Dim objRecordset As Object
        Dim varComputer As Object

        'Set the defaul return value
        blnSuccess = False

        objConnection = Nothing
        objRecordset = Nothing
        varComputer = Nothing

        If IsNothing(varComputerList) = False Then

            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

            If OpenConnection(objConnection, strDatbaseName) Then

                ' The condition 1=2 matches no row, so this opens an empty recordset that still
                ' carries the table's columns; AddNew fills it without reading the servers already
                ' stored.
                If OpenRecordSet(objRecordset, "SELECT * FROM [tblServers] WHERE 1=2", objConnection, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic) Then

                    ' The list is read from index 0 to UBound, so EnumerateDomain has to hand back
                    ' a zero-based array.
                    lngUpperBound = UBound(varComputerList)

                    For lngCounter = 0 To lngUpperBound

                        objRecordset.AddNew()

                        'UPGRADE_WARNING: Couldn't resolve default property of object objRecordset(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        objRecordset("Domain Name") = strDomainName
                        'UPGRADE_WARNING: Couldn't resolve default property of object objRecordset(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        objRecordset("Host Name") = varComputerList(lngCounter)

                        ' Each Update writes its row at once. If a later row fails, the rows
                        ' already written stay in the table while the function returns False.
                        objRecordset.Update()

                        ' Set only after a row has been written, so a list that is Nothing or
                        ' empty (UBound -1, loop skipped) returns False.
                        blnSuccess = True

                    Next

                End If

            End If


        End If

ExitPoint:

        SaveComputerList = blnSuccess

        'Prevent memory leak
        If objRecordset Is Nothing = False Then
            'UPGRADE_NOTE: Object objConnection may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
            'UPGRADE_NOTE: Object objRecordest may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
            Call CloseRecordset(objRecordset)
        End If

        If objConnection Is Nothing = False Then
            Call CloseConnection(objConnection)
        End If

        'Prevent memory leak
        If IsNothing(varComputer) = False Then
            'UPGRADE_NOTE: Object varComputer may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
            varComputer = Nothing
        End If

        ' The error handler resumes at ExitPoint, so the cursor is reset to Default after both
        ' success and failure.
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

        Exit Function

ErrorHandler:

        If ISEmpty(mstrErrorLogFileName) = False Then
            Call WriteToLogFile(mstrErrorLogFileName, Err.Number, Err.Description, MODULE_NAME, "SaveComputerList", Nothing)
        End If

        blnSuccess = False

        Resume ExitPoint

    End Function

    ''' <summary>
    ''' Fills tblDomains from the scan profile only when the table is empty; otherwise it returns
    ''' True unchanged.
    ''' </summary>
    Public Function GetDomainList(ByVal strDatabaseName As String) As Boolean

        Dim blnSuccess As Boolean
        Dim intRecCount As Integer
        Dim varDomainCount As Object
        Dim varDomainList As Object

        varDomainList = Nothing
        varDomainCount = Nothing

        blnSuccess = True

        intRecCount = GetRecordCount("tblDomains", strDatabaseName)

        If intRecCount = 0 Then

            'Enumerate all of the domains
            blnSuccess = mobjScanProfile.GetDomains(varDomainList, varDomainCount)

            If blnSuccess = True Then

                If varDomainCount > 0 Then

                    'Save all of the domains to the
                    'database table
                    blnSuccess = SaveDomainList(strDatabaseName, varDomainList)

                End If

            End If

        End If


        If IsNothing(varDomainList) = False Then
            varDomainList = Nothing
        End If


        GetDomainList = blnSuccess

    End Function

    ''' <summary>
    ''' Adds one tblDomains row per entry of varDomainList, without checking for names already
    ''' stored.
    ''' </summary>
    Public Function SaveDomainList(ByVal strDatbaseName As String, ByVal varDomainList As Object) As Boolean

        On Error GoTo ErrorHandler

        Dim blnSuccess As Boolean
        Dim lngUpperBound As Integer
        Dim lngCounter As Integer
        Dim objConnection As Object
        Dim objRecordset As Object
        Dim varDomain As Object

        'Set the defaul return value
        blnSuccess = False

        objConnection = Nothing
        objRecordset = Nothing
        varDomain = Nothing

        If IsNothing(varDomainList) = False Then

            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

            If OpenConnection(objConnection, strDatbaseName) Then

                ' As in SaveComputerList, 1=2 yields an empty recordset with the table's columns,
                ' used only for adding rows.
                If OpenRecordSet(objRecordset, "SELECT * FROM [tblDomains] WHERE 1=2", objConnection, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic) = True Then

                    lngUpperBound = UBound(varDomainList)

                    For lngCounter = 0 To lngUpperBound

                        objRecordset.AddNew()

                        'UPGRADE_WARNING: Couldn't resolve default property of object objRecordset(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        objRecordset("Domain Name") = varDomainList(lngCounter)
                        'UPGRADE_WARNING: Couldn't resolve default property of object objRecordset.Update. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        objRecordset.Update()

                        blnSuccess = True

                    Next

                End If


            End If

        End If

ExitPoint:

        SaveDomainList = blnSuccess

        'Prevent memory leak
        If objRecordset Is Nothing = False Then
            'UPGRADE_NOTE: Object objConnection may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
            'UPGRADE_NOTE: Object objRecordest may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
            Call CloseRecordset(objRecordset)
        End If

        If objConnection Is Nothing = False Then
            Call CloseConnection(objConnection)
        End If

        'Prevent memory leak
        If IsNothing(varDomain) = False Then
            'UPGRADE_NOTE: Object varDomain may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
            varDomain = Nothing
        End If

        ' Reached from both success and error paths, so the wait cursor is always reset.
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

        Exit Function

ErrorHandler:

        If ISEmpty(mstrErrorLogFileName) = False Then
            Call WriteToLogFile(mstrErrorLogFileName, Err.Number, Err.Description, MODULE_NAME, "SaveDomainList", Nothing)
        End If

        blnSuccess = False

        Resume ExitPoint

    End Function

    ''' <summary>
    ''' Resolves an IP address to its NetBIOS domain and computer names through PingUtil; the
    ''' results come back in the ByRef parameters.
    ''' </summary>
    Public Function LookupIPAddress(ByVal strIPaddress As String, ByVal blnEstablishSession As Boolean, ByRef strNetbiosDomainName As String, ByRef strNETBIOSComputerName As String, ByRef varErrorInfo As Object) As Boolean

        On Error GoTo ErrorHandler

        Dim blnSuccess As Boolean
        Dim dblErrNumber As Integer
        Dim strErrDesc As String

        blnSuccess = False

        'Instantiate the PingUtil object
        If mobjPingUtil Is Nothing Then
            mobjPingUtil = New VSSUTILITY70Lib.PingUtilClass
        End If

        If mobjPingUtil Is Nothing = False Then
            blnSuccess = mobjPingUtil.LookupIPAddress(strIPaddress, blnEstablishSession, strNetbiosDomainName, strNETBIOSComputerName)
        End If

ExitPoint:

        LookupIPAddress = blnSuccess

        Exit Function

ErrorHandler:

        'Set the error info
        dblErrNumber = Err.Number
        strErrDesc = Err.Description

        'UPGRADE_WARNING: Couldn't resolve default property of object varErrorInfo(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        varErrorInfo = New Object(1) {}
        'UPGRADE_WARNING: Couldn't resolve default property of object varErrorInfo(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        varErrorInfo(0) = dblErrNumber
        'UPGRADE_WARNING: Couldn't resolve default property of object varErrorInfo(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        varErrorInfo(1) = Err.Description

        If ISEmpty(mstrErrorLogFileName) = False Then
            Call WriteToLogFile(mstrErrorLogFileName, dblErrNumber, strErrDesc, MODULE_NAME, "LookupIPAddress", Nothing)
        End If

        blnSuccess = False

        Resume ExitPoint

    End Function

    Public Function IsValidIPAddress(ByVal strIPaddress As String) As Boolean

        Dim blnSuccess As Boolean
        Dim blnError As Boolean
        Dim intPart As Integer
        Dim varIPaddress() As String

        'Set the default return value
        blnSuccess = False

        If ISEmpty(Trim(strIPaddress)) = False Then
            System.Diagnostics.Debug.WriteLine("Verifying the IP Address")

            varIPaddress = Split(strIPaddress, ".")

            If IsNothing(varIPaddress) = False Then
                System.Diagnostics.Debug.WriteLine("Ubound=" & UBound(varIPaddress))
                If UBound(varIPaddress) = 3 Then
                    If Len(varIPaddress(0)) < 4 And Len(varIPaddress(1)) < 4 And Len(varIPaddress(2)) < 4 Then

                        'Validate components
                        For intPart = 0 To 3
                            If Not (varIPaddress(intPart) Like "#" Or varIPaddress(intPart) Like "##" Or varIPaddress(intPart) Like "###") Then
                                blnError = True
                            ElseIf CInt(varIPaddress(intPart)) > 255 Then
                                blnError = True
                            End If
                        Next

                        If blnError = False Then
                            blnSuccess = True
                        End If

                    End If

                End If

                'UPGRADE_NOTE: Object varIPaddress may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
                varIPaddress = Nothing

            End If

        End If

        'Return the result
        IsValidIPAddress = blnSuccess

    End Function

    ''' <summary>
    ''' PingUtil starts as Nothing and is created by the first lookup call.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()
        'Initialize the local object
        'UPGRADE_NOTE: Object mobjPingUtil may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        mobjPingUtil = Nothing
    End Sub
    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub

    ''' <summary>
    ''' Resolves a computer name to its NetBIOS domain name through PingUtil, passing along the
    ''' given credentials.
    ''' </summary>
    Public Function GetComputerDomainName(ByVal strComputerName As String, ByVal blnEstablishSession As Boolean, ByVal strUserName As String, ByVal strPassword As String, ByRef strNetbiosDomainName As String, ByRef varErrorInfo As Object) As Boolean

        On Error GoTo ErrorHandler

        Dim blnSuccess As Boolean
        Dim dblErrNumber As Integer
        Dim strErrDesc As String

        blnSuccess = False

        'Instantiate the PingUtil object
        If mobjPingUtil Is Nothing Then
            mobjPingUtil = New VSSUTILITY70Lib.PingUtilClass
        End If

        If mobjPingUtil Is Nothing = False Then
            blnSuccess = mobjPingUtil.GetComputerDomainName(strComputerName, blnEstablishSession, strUserName, strPassword, strNetbiosDomainName)
        End If

ExitPoint:

        GetComputerDomainName = blnSuccess

        Exit Function

ErrorHandler:

        'Set the error info
        dblErrNumber = Err.Number
        strErrDesc = Err.Description

        'UPGRADE_WARNING: Couldn't resolve default property of object varErrorInfo(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        varErrorInfo = New Object(1) {}
        'UPGRADE_WARNING: Couldn't resolve default property of object varErrorInfo(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        varErrorInfo(0) = dblErrNumber
        'UPGRADE_WARNING: Couldn't resolve default property of object varErrorInfo(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        varErrorInfo(1) = Err.Description

        If ISEmpty(mstrErrorLogFileName) = False Then
            Call WriteToLogFile(mstrErrorLogFileName, dblErrNumber, strErrDesc, MODULE_NAME, "GetComputerDomainName", Nothing)
        End If

        blnSuccess = False

        Resume ExitPoint

    End Function

    ''' <summary>
    ''' Same as GetComputerList, but enumerates through the user profile object instead of the scan
    ''' profile.
    ''' </summary>
    Public Function GetComputerListForUserProfile(ByVal strDatabaseName As String, ByVal strDomainName As String) As Boolean

        On Error GoTo ErrorHandler

        Dim blnSuccess As Boolean
        Dim intRecCount As Integer
        Dim strCondition As String
        Dim varComputerCount As Object
        Dim varComputerList As Object

        varComputerList = Nothing
        varComputerCount = Nothing

        'Set the condition
        strCondition = "[Domain Name]=" & Quotes(strDomainName)

        blnSuccess = True

        intRecCount = GetRecordCount("tblServers", strDatabaseName, strCondition)

        If intRecCount < 0 Then
            blnSuccess = False
        ElseIf intRecCount = 0 Then

            'Enumerate all of the computers in this domain
            blnSuccess = mobjUserProfile.EnumerateDomain(strDomainName, varComputerList, varComputerCount, 0)

            If blnSuccess Then

                If varComputerCount > 0 Then

                    'Save all of the computers to the
                    'database table
                    blnSuccess = SaveComputerList(strDatabaseName, strDomainName, varComputerList)

                End If

            End If

        End If


ExitPoint:

        'Prevent memory leak
        If IsNothing(varComputerList) = False Then
            'UPGRADE_NOTE: Object varComputerList may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
            varComputerList = Nothing
        End If

        'Return the result
        GetComputerListForUserProfile = blnSuccess

        Exit Function

ErrorHandler:

        If ISEmpty(mstrErrorLogFileName) = False Then
            Call WriteToLogFile(mstrErrorLogFileName, Err.Number, Err.Description, MODULE_NAME, "GetComputerList", Nothing)
        End If

        blnSuccess = False

        Resume ExitPoint

    End Function

End Class
