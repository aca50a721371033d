' Shared helpers for reading and writing Jet databases through late-bound ADO objects, plus
' logging and path lookup for the rest of the program. The query helpers (GetFilter, GetCustom,
' GetReportStatus, GetBuiltinReportStatus, HasData, UpdateSharesWithDomainInfo) each open their
' own connection, build SQL with Quotes, and pass their connection and recordset to
' CloseConnection and CloseRecordset on the way out. Errors go to WriteToLog, which writes to a
' file found through CurrentPath. CurrentPath in turn asks RetrieveDataFromInstallState for the
' data folder, falling back to a fixed folder under the common application data directory.
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Module modGlob
    Public Const GStr_Version As String = "7.4.1"
    Public Const GStr_MsgCap As String = "SELLETO"
    Public GStr_AppPath As String
    Public GStr_ResourceName As String
    'The following api's are used to make udpate of controls flicker free
    Public Declare Function LockWindowUpdate Lib "user32" (ByVal hwndLock As Integer) As Integer

    ''' <summary>
    ''' Passed as the Options argument of Connection.Execute in Zap, so ADO knows the DELETE returns
    ''' no rows.
    ''' </summary>
    Public Const adExecuteNoRecords As Short = 128
    Public Const adAsyncFetchNonBlocking As Short = 64
    Public Const adCmdText As Short = 1
    ''' <summary>
    ''' Width of the object-function column in each log line; WriteToLog pads the name out to this
    ''' many characters.
    ''' </summary>
    Private Const REPORT_FIELD_LEN As Short = 90
    ''' <summary>
    ''' ADO is reached through CreateObject with no type library, so these enums repeat the numeric
    ''' values ADO expects for cursor type, lock type and cursor location.
    ''' </summary>
    Enum CursorTypeEnum
        adOpenForwardOnly = 0
        adOpenKeyset = 1
        adOpenDynamic = 2
        adOpenStatic = 3
    End Enum
    Enum LockTypeEnum
        adLockReadOnly = 1
        adLockPessimistic = 2
        adLockOptimistic = 3
        adLockBatchOptimistic = 4
    End Enum
    Enum CursorLocationEnum
        adUseServer = 2
        adUseClient = 3
    End Enum
    ''' <summary>
    ''' Builds a WHERE-style condition from the tblFilter rows saved for the handler's resource
    ''' level and tab, narrowed by domain and host only when those strings are non-empty. The
    ''' Conditions text of each row is appended in Sno order with no separator, so each stored row
    ''' must carry its own joining words; for example, rows "A=1" and " And B=2" give "(A=1 And
    ''' B=2)". No rows gives an empty string, with no parentheses.
    ''' </summary>
    Public Function GetFilter(ByRef AObj_DataHandler As DataHandler) As String
        On Error GoTo Err
        Dim objCn As Object
        Dim objRs As Object
        Dim lstrSQL As String
        Dim lstrReturnValue As String
        With AObj_DataHandler
            lstrReturnValue = ""
            objCn = CreateObject("ADODB.Connection")
            objRs = CreateObject("ADODB.Recordset")
            ' GStr_Path is concatenated directly with the file name, so it must already end in a
            ' path separator.
            objCn.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & .GStr_Path & "ARKInfo.src")
            If objCn.State Then
                lstrSQL = "Select * from tblFilter Where RLevel=" & Quotes(.GStr_Resource) & " And STab=" & Quotes(.GStr_Tab)
                lstrSQL = lstrSQL & IIf(Len(.GStr_Domain) = 0, "", " And [Domain Name]=" & Quotes(.GStr_Domain))
                lstrSQL = lstrSQL & IIf(Len(.GStr_Host) = 0, "", " And [Host Name]=" & Quotes(.GStr_Host)) & " Order By Sno"
                objRs.Open(lstrSQL, objCn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
                If objRs.State Then
                    Do While Not objRs.EOF
                        lstrReturnValue = lstrReturnValue & objRs("Conditions").Value
                        ' The bracketed column name is rewritten to Capacity across the whole
                        ' accumulated string after each row is appended, so it is also rewritten
                        ' in text from earlier rows.
                        If lstrReturnValue.Contains("[Capacity (MB)]") Then
                            lstrReturnValue = lstrReturnValue.Replace("[Capacity (MB)]", "Capacity")
                        End If
                        objRs.MoveNext()
                    Loop
                    objRs.Close()
                End If
                objCn.Close()
            End If
            objCn = Nothing : objRs = Nothing
        End With
' Reached both on normal completion and after an error, so a failure partway through still returns
' the conditions gathered so far, wrapped in parentheses.
Err_Trap:

        If Len(lstrReturnValue) Then lstrReturnValue = "(" & lstrReturnValue & ")"
        GetFilter = lstrReturnValue
        CloseRecordset(objRs) : CloseConnection(objCn)
        Exit Function
Err:
        WriteToLog(Err.Number, Err.Description, "modGlob", "GetFilter")
        Resume Err_Trap
    End Function
    ''' <summary>
    ''' Returns the SFields text of the first tblCustomview row that matches the handler's resource
    ''' level and tab, and its domain and host when those are set. Any further matching rows are
    ''' ignored, and no match or an error gives an empty string.
    ''' </summary>
    Public Function GetCustom(ByRef AObj_DataHandler As DataHandler) As String
        On Error GoTo Err
        Dim objCn As Object
        Dim objRs As Object
        Dim lstrSQL As String
        Dim lstrReturnValue As String
        With AObj_DataHandler
            lstrReturnValue = ""
            objCn = CreateObject("ADODB.Connection")
            objRs = CreateObject("ADODB.Recordset")
            objCn.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & .GStr_Path & "ARKInfo.src")
            If objCn.State Then
                lstrSQL = "Select SFields from tblCustomview Where RLevel=" & Quotes(.GStr_Resource) & " And STab=" & Quotes(.GStr_Tab)
                lstrSQL = lstrSQL & IIf(Len(.GStr_Domain) = 0, "", " And [Domain Name]=" & Quotes(.GStr_Domain))
                lstrSQL = lstrSQL & IIf(Len(.GStr_Host) = 0, "", " And [Host Name]=" & Quotes(.GStr_Host))
                objRs.Open(lstrSQL, objCn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
                If objRs.State Then
                    If Not objRs.EOF Then lstrReturnValue = objRs("SFields").Value
                    objRs.Close()
                End If
                objCn.Close()
            End If
            objCn = Nothing : objRs = Nothing
        End With
Err_Trap:
        GetCustom = lstrReturnValue
        CloseRecordset(objRs) : CloseConnection(objCn)
        Exit Function
Err:
        WriteToLog(Err.Number, Err.Description, "modGlob", "GetCustom")
        Resume Err_Trap
    End Function
    ''' <summary>
    ''' Reports the collection status for key AStr_Key from the database file Astr_DbName. Any row
    ''' in tblError takes priority: the result is "Error", and tblError is emptied, either after
    ''' showing the error dialog or silently through Zap. Otherwise the first tblStatus row for the
    ''' key is examined (also filtered by report name when StatusOf is not empty). No row gives
    ''' "NotCollected", "C" gives "Cancelled" and "D" gives "Done". Any other code leaves the result
    ''' unset.
    ''' </summary>
    Public Function GetReportStatus(ByRef AStr_Key As String, ByVal StatusOf As String, ByVal Astr_DbName As String, ByVal ABShowMessage As Boolean) As String
        On Error GoTo Err
        Dim lint_Err As Integer
        Dim objConn As Object
        Dim objRs As Object
        Dim lfrmErrorMsg As frmErrorMsg
        Dim lstr_Description As String
        objConn = CreateObject("ADODB.Connection")
        objRs = CreateObject("ADODB.Recordset")
        objConn.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Astr_DbName)
        If objConn.State Then
            ' HasData opens a separate connection of its own, so the check does not use objConn.
            If HasData("Select * from tblerror order by src", Astr_DbName) Then
                If ABShowMessage Then
                    lfrmErrorMsg = New frmErrorMsg
                    With lfrmErrorMsg
                        ' The dialog receives the database name so it can read the errors itself,
                        ' and the rows are deleted only after ShowDialog returns.
                        .mstr_DbName = Astr_DbName
                        .ShowDialog()
                        objConn.Execute("Delete from tblError")
                        ' Spins until the connection reports state 1 (open) after the delete.
                        Do
                        Loop Until objConn.State = 1
                    End With
                Else
                    Zap("tblError", Astr_DbName)
                End If
                GetReportStatus = "Error"
            Else
                objRs.Open( _
                "Select ReportStatus from tblStatus Where Src=" & Quotes(AStr_Key) & IIf(StatusOf = "", "", " And ReportName=" & Quotes(StatusOf)) _
                , objConn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
                If objRs.State Then
                    If objRs.EOF Then
                        GetReportStatus = "NotCollected"
                    ElseIf objRs("ReportStatus").Value = "C" Then
                        GetReportStatus = "Cancelled"
                    ElseIf objRs("ReportStatus").Value = "D" Then
                        GetReportStatus = "Done"
                    End If
                End If
            End If
        End If
Err_Trap:
        ' Runs on every exit, including after errors, so the wait cursor is set whatever status is
        ' returned.
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        If objRs.State Then objRs.Close()
        If objConn.State Then objConn.Close()
        objConn = Nothing
        objRs = Nothing
        lfrmErrorMsg = Nothing
        Exit Function
Err:
        lint_Err = Err.Number
        lstr_Description = Err.Description
        WriteToLog(lint_Err, lstr_Description, "modGlob", "GetReportStatus")
        ' Every error is logged, but error number -2147467259 is not shown to the user; all others
        ' also raise a message box.
        If lint_Err <> -2147467259 Then
            MsgBox(lstr_Description, MsgBoxStyle.Exclamation, GStr_MsgCap)
        End If
        GetReportStatus = "Error"
        Resume Err_Trap
    End Function

    ''' <summary>
    ''' Returns its result through strStatus, which is reset to an empty string first and keeps it
    ''' unless a tblStatus row matches both the report name and the folder path. The raw
    ''' ReportStatus value is returned without the mapping that GetReportStatus applies.
    ''' </summary>
    Public Sub GetBuiltinReportStatus(ByRef strFolderPath As String, ByRef strReportID As String, ByRef strReportDBName As String, ByRef strStatus As String)
        On Error GoTo Err
        Dim objConn, objRs As Object
        Dim strSQL As String
        Dim strDBName As String
        objConn = Nothing
        objRs = Nothing
        strStatus = ""
        strSQL = "Select [ReportStatus] from tblStatus where [ReportName]=" & Quotes(strReportID) & " and [Folder Path]=" & Quotes(strFolderPath)
        objConn = CreateObject("ADODB.Connection")
        objRs = CreateObject("ADODB.Recordset")
        ' OpenConnection sets the Jet provider and passes strReportDBName as the connection
        ' string, so a plain file path is enough here.
        If OpenConnection(objConn, strReportDBName) Then
            If OpenRecordSet(objRs, strSQL, objConn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockBatchOptimistic) Then
                If Not objRs.Eof Then
                    strStatus = objRs("ReportStatus").value
                End If
            End If
            CloseRecordset(objRs)
        End If
        CloseConnection(objConn)
' CloseRecordset and CloseConnection set their ByRef arguments to Nothing, so after a normal run
' these checks find nothing to close; they only act when an error jumps here.
Err_Trap:
        If Not objConn Is Nothing Then CloseConnection(objConn)
        If Not objRs Is Nothing Then CloseRecordset(objRs)
        Exit Sub
Err:
        WriteToLog(Err.Number, Err.Description, "modglob", "GetBuiltinReportStatus")
        Resume Err_Trap
    End Sub
    'Arguments  : Astr_TableName - Table name of the table in this DB
    '             Astr_DbName - Name of the DB containing the table
    '             Astr_Condition - Condition optional if not given whole table will be deleted
    'Returns    : True/False based on success
    '
    '******************************************************
    Public Function Zap( _
    ByVal Astr_TableName As String, _
    ByVal Astr_DbName As String, _
    Optional ByVal astrCondition As String = "") As Boolean
        ' On failure Zap returns the default False, closes the connection through CloseConnection
        ' and writes nothing to the log.
        On Error GoTo ErrHnd
        Dim objConn As Object
        objConn = CreateObject("ADODB.Connection")
        objConn.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Astr_DbName)
        ' astrCondition is inserted as raw SQL after Where, so any quoting inside it must already
        ' be done by the caller, for example with Quotes.
        objConn.Execute("Delete from " & Astr_TableName & IIf(Len(astrCondition) > 0, " Where " & astrCondition, ""), , adExecuteNoRecords)
        objConn.Close()
        objConn = Nothing
        Zap = True
        Exit Function
ErrHnd:
        CloseConnection(objConn)
    End Function
    Public Function CreateMDB(ByRef AStr_Path As String) As Boolean
        On Error GoTo ErrTrap
        Dim AccessCatalog As Object
        CreateMDB = True
        AccessCatalog = CreateObject("ADOX.Catalog")
        AccessCatalog.Create("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & AStr_Path)
        AccessCatalog = Nothing
        Exit Function
ErrTrap:
        ' A file that is already there counts as created, so the caller still adds its missing tables.
        CreateMDB = System.IO.File.Exists(AStr_Path)
    End Function
    ''' <summary>
    ''' True when the query returns at least one row. Any error leads to Err_Trap with the result
    ''' still at its default of False, and it is not logged, so a missing file or table reads the
    ''' same as an empty result.
    ''' </summary>
    Public Function HasData(ByRef AStr_Query As String, ByRef AStr_DbFullName As String) As Boolean
        On Error GoTo Err
        Dim objConn As Object
        Dim objRs As Object
        objConn = CreateObject("ADODB.Connection")
        objRs = CreateObject("ADODB.Recordset")
        objConn.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & AStr_DbFullName)
        If objConn.State Then
            objRs.Open(AStr_Query, objConn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
            If objRs.State Then
                HasData = Not objRs.Eof
                objRs.Close()
            End If
            objConn.Close()
        End If
        objConn = Nothing
        objRs = Nothing
Err_Trap:
        CloseRecordset(objRs, True) : CloseConnection(objConn)
        Exit Function
Err:
        Resume Err_Trap
    End Function
    '******************************************************************
    'Procedure  : Quotes
    'Parameters : (Data)
    'Purpose    : This Function Returns The Data Enclosed Inside two Single Quotes ('),
    '             If Any Single Quote (') Exists Inside The Data It Is Replaced With Two Single Quotes ('')
    'Date       : 28/12/2005
    '******************************************************************
    Public Function Quotes(ByVal Data As Object) As String
        ' Example: the text it's becomes 'it''s', which is safe to embed in a Jet SQL string
        ' literal.
        Quotes = "'" & Replace(Data, "'", "''") & "'"
    End Function
    '******************************************************************
    'Procedure  : DoubleQuotes
    'Parameters : (Data)
    'Purpose    : This Function Returns The Data Enclosed Inside two Double Quotes ("),
    '             If Any Double Quote (") Exists Inside The Data It Is Replaced With Two Double Quotes ("")
    'Date       : 28/12/2005
    '******************************************************************
    Public Function DoubleQuotes(ByVal Data As Object) As String
        DoubleQuotes = """" & Replace(Data, """", """""") & """"
    End Function
    '******************************************************************
    'Procedure  : Nvl
    'Parameters : (Data)
    'Purpose    : This Function Returns The Default Value If Data is DbNull 
    '             Otherwise it returns Data.
    'Date       : 5/1/2006
    '******************************************************************
    Public Function Nvl(ByRef AData As Object, ByRef AStr_Default As [String]) As Object
        ' Only DBNull is replaced; Nothing or an empty string is returned unchanged.
        If IsDBNull(AData) Then
            Return AStr_Default
        Else
            Return AData
        End If
    End Function
    '******************************************************************
    'Procedure  : WriteToLog
    'Parameters : (aErrorNumber, aErrorMessage, aObjectName, aFunctionName)
    'Purpose    : This Function Writes the Error Message to a Log file which can be used to Analyze Any Error Problem
    'Date       : 11/30/2005
    '******************************************************************
    Public Sub WriteToLog(ByVal aErrorNumber As Integer, ByVal aErrorMessage As String, ByVal aObjectName As String, ByVal aFunctionName As String)
        ' Logging must never raise an error of its own into the caller's error handler, so every
        ' failure here is ignored.
        On Error Resume Next
        Dim intFileNo As Short
        Dim lngSpaceLen As Short
        ' FreeFile gives an unused file number so the log can be opened even while other files are
        ' open.
        intFileNo = FreeFile()
        Dim strLogPath As String = "SELLETOErrorLog.Log"
        FileOpen(intFileNo, CurrentPath(strLogPath, True), OpenMode.Append)
        ' Example: "modGlob" and "GetFilter" make "modGlob-GetFilter" (17 characters), so 73
        ' spaces follow and the error number starts at the same column as in other log lines.
        lngSpaceLen = REPORT_FIELD_LEN - Len(aObjectName & "-" & aFunctionName)
        ' Print writes without a line break, so the date, the time and the PrintLine text all end
        ' up on a single log line shaped like MM-DD-YYYY HH:MM:SS, then three spaces, the padded
        ' name, the error number, a tab and the message.
        Print(intFileNo, VB6.Format(Month(Now), "0#") & "-" & VB6.Format(DateAndTime.Day(Now), "0#") & "-" & VB6.Format(Year(Now), "####"))
        Print(intFileNo, " " & VB6.Format(Hour(Now), "0#") & ":" & VB6.Format(Minute(Now), "0#") & ":" & VB6.Format(Second(Now), "0#"))
        PrintLine(intFileNo, Space(3) & aObjectName & "-" & aFunctionName & Space(lngSpaceLen) & aErrorNumber & vbTab & aErrorMessage)
        FileClose(intFileNo)
    End Sub
    '******************************************************************
    'Procedure  : CurrentPath
    'Purpose    : To return the path of the given file in the application data folder
    'Date       : 11/30/2005
    '******************************************************************
    Public Function CurrentPath(ByRef AStr_FileName As [String], Optional ByVal IncludeBackSlash As Boolean = True) As [String]
        ' With IncludeBackSlash set, a separator is added only when the data folder does not
        ' already end in one. For example, a folder D:\Data and file x.log give D:\Data\x.log.
        ' Without it the two parts are simply joined.
        If IncludeBackSlash Then
            Return RetrieveDataFromInstallState("ProgramData") & IIf(Right(RetrieveDataFromInstallState("ProgramData"), 1) <> "\", "\", "") & AStr_FileName
        Else
            Return RetrieveDataFromInstallState("ProgramData") & AStr_FileName
        End If
    End Function
    '******************************************************************
    'Procedure  : ProgramFilePath
    'Purpose    : To return the path of the given file in the program folder
    'Date       : 11/30/2005
    '******************************************************************
    Public Function ProgramFilePath(ByRef AStr_FileName As [String], Optional ByVal IncludeBackSlash As Boolean = True) As [String]
        ' Same joining rule as CurrentPath, but based on the folder that holds the running
        ' executable.
        If IncludeBackSlash Then
            Return System.Windows.Forms.Application.StartupPath & IIf(Right(System.Windows.Forms.Application.StartupPath, 1) <> "\", "\", "") & AStr_FileName
        Else
            Return System.Windows.Forms.Application.StartupPath & AStr_FileName
        End If
    End Function

    ''' <summary>
    ''' To return the requested value from the INSTALLSTATE file
    ''' </summary>
    ''' <param name="propertyName">Key of the requested property</param>
    Public Function RetrieveDataFromInstallState(ByVal propertyName As String) As String
        Dim errMsg As String
        Dim retVal As String = String.Empty
        Try
            errMsg = String.Empty
            retVal = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "SELLETO 7.x")
            ' The installer state file is looked for next to the executable, not in the data
            ' folder.
            Dim installState As String = System.IO.Path.Combine(System.Windows.Forms.Application.StartupPath, "SELLETOInstaller.InstallState")
            If System.IO.File.Exists(installState) Then
                Dim stream As System.IO.Stream = Nothing
                Dim isEntryFound As Boolean = False
                Dim formatter As System.Runtime.Serialization.Formatters.Soap.SoapFormatter
                Dim installStateData As System.Collections.Hashtable
                Try
                    ' FileShare.None keeps other readers out while the file is being deserialized;
                    ' the Finally block closes the stream whether or not deserialization succeeds.
                    stream = New System.IO.FileStream(installState, System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.None)
                    formatter = New System.Runtime.Serialization.Formatters.Soap.SoapFormatter
                    ' The file is expected to hold a SOAP-serialized Hashtable; any other content
                    ' makes the cast fail and lands in the Catch, which keeps the fallback.
                    installStateData = DirectCast(formatter.Deserialize(stream), System.Collections.Hashtable)
                    If Not installStateData Is Nothing And installStateData.ContainsKey("_reserved_nestedSavedStates") Then
                        Dim nestedSavedStates As System.Collections.IDictionary() = DirectCast(installStateData("_reserved_nestedSavedStates"), System.Collections.IDictionary())
                        If Not nestedSavedStates Is Nothing Then
                            ' The nested saved states are searched in order, and the first
                            ' dictionary that contains propertyName supplies the value.
                            For Each state As System.Collections.IDictionary In nestedSavedStates
                                If state.Contains(propertyName) Then
                                    retVal = state(propertyName).ToString
                                    isEntryFound = True
                                    Exit For
                                End If
                            Next
                        End If
                    End If
                    If Not isEntryFound Then errMsg = String.Format("The INSTALLSTATE file '{0}' does not contain '{1}' information.", installState, propertyName)
                Catch exp As Exception
                    errMsg = exp.Message
                    retVal = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "SELLETO 7.x")
                Finally
                    If Not stream Is Nothing Then
                        stream.Flush()
                        stream.Close()
                        stream = Nothing
                    End If
                    formatter = Nothing
                    installStateData = Nothing
                End Try
            Else
                errMsg = String.Format("The INSTALLSTATE file '{0}' is not found in the installation folder.", installState)
                retVal = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "SELLETO 7.x")
            End If
        Catch exp As Exception
            errMsg = exp.Message
            retVal = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "SELLETO 7.x")
        End Try
        Return retVal
    End Function

    '******************************************************************
    'Procedure  : OpenConnection
    'Parameters : (objConnection, strDatabaseName)
    'Purpose    : To open connection for given DB File
    'Date       : 11/30/2005
    '******************************************************************
    Public Function OpenConnection(ByRef objConnection As Object, ByVal strDatabaseName As String) As Boolean
        On Error GoTo lcObj_Error
        Dim lbooleanrollbackflag As Boolean
        Dim lbooleanreturnflag As Boolean
        lbooleanreturnflag = False
        lbooleanrollbackflag = False
        If objConnection Is Nothing Then
            objConnection = CreateObject("ADODB.Connection")
        End If
        If Not objConnection Is Nothing Then
            With objConnection
                .Provider = "Microsoft.Jet.OLEDB.4.0"
                .Open(strDatabaseName)
            End With
            lbooleanreturnflag = True
        End If
Lc_Exit:
        If lbooleanrollbackflag Then
            If Not objConnection Is Nothing Then objConnection = Nothing
        End If
        OpenConnection = lbooleanreturnflag
        Exit Function
lcObj_Error:
        lbooleanreturnflag = False
        lbooleanrollbackflag = True
        WriteToLog(Err.Number, Err.Description, "modGlob", "OpenConnection")
        Resume Lc_Exit
    End Function
    '******************************************************************
    'Procedure  : OpenRecordset
    'Parameters : (objRecordset, objConnection, strRecordSource, TypeLock, CursorType)
    'Purpose    : To open Recordset for given DB File
    'Date       : 11/30/2005
    '******************************************************************
    Public Function OpenRecordSet(ByRef objRecordset As Object, _
                                    ByVal strQuery As String, _
                                    ByVal objConnection As Object, _
                                    Optional ByVal CursorType As CursorTypeEnum = CursorTypeEnum.adOpenDynamic, _
                                    Optional ByVal LockType As LockTypeEnum = LockTypeEnum.adLockPessimistic, _
                                    Optional ByVal CurorLocation As CursorLocationEnum = CursorLocationEnum.adUseServer) As Boolean
        On Error GoTo lcObj_Error
        Dim lbooleanrollbackflag As Boolean
        Dim lbooleanreturnflag As Boolean
        lbooleanreturnflag = True
        lbooleanrollbackflag = False
        If objRecordset Is Nothing Then
            objRecordset = CreateObject("ADODB.Recordset")
        End If

        If Not objRecordset Is Nothing Then
            With objRecordset
                .LockType = LockType
                .CursorType = CursorType
                .CursorLocation = CurorLocation
                ' The options are set before Open because ADO reads them when the recordset is
                ' opened.
                .ActiveConnection = objConnection
                .Open(strQuery)
            End With
        End If
Lc_Exit:
        If lbooleanrollbackflag Then
            If Not objRecordset Is Nothing Then objRecordset = Nothing
        End If
        OpenRecordSet = lbooleanreturnflag
        Exit Function
lcObj_Error:
        lbooleanreturnflag = False : lbooleanrollbackflag = True
        WriteToLog(Err.Number, Err.Description, "modGlob", "OpenRecordset")
        Resume Lc_Exit
    End Function
    '******************************************************************
    'Procedure  : CloseConnection
    'Parameters : (objConnection)
    'Purpose    : To Close connection for given DB File
    'Date       : 11/30/2005
    '******************************************************************
    Public Sub CloseConnection(ByRef objConnection As Object)
        On Error GoTo Err_Trap
        If objConnection Is Nothing Then Exit Sub
        ' Checking State first means an already closed connection can be passed without causing an
        ' error.
        If objConnection.State = 1 Then objConnection.Close()
        objConnection = Nothing
        Exit Sub
Err_Trap:
        WriteToLog(Err.Number, Err.Description, "modGlob", "CloseConnection")
        Resume Next
    End Sub
    '******************************************************************
    'Procedure  : CloseRecordset
    'Parameters : (objRecordset)
    'Purpose    : To Close Recordset
    'Date       : 11/30/2005
    '******************************************************************
    Public Sub CloseRecordset(ByRef objRecordset As Object, Optional ByRef blnSetNothing As Boolean = True)
        On Error GoTo Err_Trap
        If objRecordset Is Nothing Then Exit Sub
        If objRecordset.State = 1 Then
            objRecordset.Close()
            ' Pending edits are cancelled and a second close is tried if the recordset is still
            ' open.
            If Err.Number Then objRecordset.CancelUpdate()
            If objRecordset.State = 1 Then objRecordset.Close()
        End If
        If blnSetNothing Then objRecordset = Nothing
        Exit Sub
Err_Trap:
        WriteToLog(Err.Number, Err.Description, "modGlob", "CloseRecordset")
        Resume Next
    End Sub
    ''' <summary>
    ''' Whitespace-only text counts as empty, since it is trimmed before the comparison.
    ''' </summary>
    Public Function ISEmpty(ByVal strName As String) As Boolean
        If Trim(strName) = "" Then
            ISEmpty = True
        Else
            ISEmpty = False
        End If
    End Function
    ''' <summary>
    ''' Writes domainname into the DomainName column of every tblShares row whose ServerName equals
    ''' servername with two backslashes in front; for example, FS01 matches rows stored as \\FS01.
    ''' Each row is saved with its own Update call before moving on. The result is True whenever the
    ''' recordset opens, even if no row matches. A connection or recordset failure returns False,
    ''' and an exception is logged and returns False after both objects are closed.
    ''' </summary>
    Public Function UpdateSharesWithDomainInfo(ByVal servername As String, ByVal CollectionKey As String, ByVal dbname As String, ByVal domainname As String) As Boolean

        Dim Obj_MyCon As Object = Nothing, Obj_MyRS As Object = Nothing
        Try
            Dim Str_Qry As String

            Obj_MyCon = CreateObject("ADODB.Connection")
            Obj_MyRS = CreateObject("ADODB.Recordset")
            If OpenConnection(Obj_MyCon, dbname) Then
                Str_Qry = "Select * from [tblShares] where [ServerName]=" & Quotes("\\" & servername)
                ' An optimistic lock is requested so that the rows can be changed through the
                ' recordset; the default pessimistic lock of OpenRecordSet is not used.
                If OpenRecordSet(Obj_MyRS, Str_Qry, Obj_MyCon, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic) Then
                    Do Until Obj_MyRS.eof
                        Obj_MyRS("DomainName") = domainname
                        Obj_MyRS.Update()
                        Obj_MyRS.MoveNext()
                    Loop
                    UpdateSharesWithDomainInfo = True
                End If
                Call CloseRecordset(Obj_MyRS, True)
            End If
            Call CloseConnection(Obj_MyCon)
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, "Mglob", "UpdateSharesWithDomainInfo")
            Call CloseRecordset(Obj_MyRS, True)
            Call CloseConnection(Obj_MyCon)
        End Try

    End Function
End Module
