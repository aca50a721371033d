' Shared helpers that find the program's data folder from the installer's saved state, work with
' Jet databases through late-bound ADO, count rows, and append error entries to a text log and an
' error table. CurrentPath resolves the data folder through RetrieveDataFromInstallState, and both
' log writers use it to locate the log file. The ADO helpers work in pairs: OpenConnection and
' then OpenRecordSet, closed in reverse by CloseRecordset and CloseConnection, with failures
' reported through WriteToLog. SetErrorInfo writes to the file log first and then inserts a row
' into tblError. Option Strict Off is what permits the late-bound member calls on Object-typed ADO
' variables.
Option Strict Off
Option Explicit On

Imports System
Imports System.DirectoryServices
Imports System.Collections
Imports System.Data.SqlTypes
Imports System.Security.Cryptography
Imports System.IO


Imports System.Management
Imports Microsoft.VisualBasic.Compatibility


Partial Module mFunctions


    ''' <summary>
    ''' Passed as the object name to WriteToLog by this module's error handlers, so log lines show
    ''' where a failure happened.
    ''' </summary>
    Private Const MODULE_NAME As String = "DataCom-mFunctions"

    Private _isPowerExport As Boolean
    Private errologfilepath As String
    Public strUserNameCollectedDomains As String

    Public Declare Function LockWindowUpdate Lib "user32" (ByVal hwndLock As Integer) As Integer

    Public Declare Auto Function NetServerEnum Lib "Netapi32" (<System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPTStr)> ByVal servername As String, ByVal level As Integer, ByRef resultbuf As IntPtr, ByVal maxlen As Integer, ByRef readentries As Integer, ByRef totalentries As Integer, ByVal servertype As Integer, ByVal domainname As String, ByVal resukltptr As IntPtr) As Integer

    Public Declare Function NetServerGetInfo Lib "Netapi32" (<System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPTStr)> ByVal servername As String, ByVal level As Integer, ByRef resultbuf As IntPtr) As Integer

    ''' <summary>
    ''' Win32 access masks for the sam argument of RegOpenKeyEx. OR-ing KEY_WOW64_64KEY with
    ''' KEY_READ asks for the 64-bit registry view from a 32-bit process.
    ''' </summary>
    Public Const KEY_WOW64_64KEY As Integer = &H100
    Public Const KEY_READ As Integer = &H20019
    Public Const KEY_QUERY_VALUE As Integer = &H1

    ''' <summary>
    ''' Win32 registry open through the wide-character entry point. On success the open key handle
    ''' is returned in phkResult.
    ''' </summary>
    Public Declare Unicode Function RegOpenKeyEx Lib "advapi32.dll" Alias "RegOpenKeyExW" (ByVal hkey As IntPtr, ByVal subkey As String, ByVal options As UInteger, ByVal sam As Integer, ByRef phkResult As IntPtr) As Long


    ''' <summary>
    ''' Win32 values for WNetAddConnection3: a disk resource type, connect flags that allow a
    ''' credential prompt or save the mapping in the user profile, and NO_ERROR (0) as the success
    ''' return.
    ''' </summary>
    Private Const RESOURCETYPE_DISK As Integer = 1
    Private Const CONNECT_INTERACTIVE As Integer = &H8
    Private Const CONNECT_PROMPT As Integer = &H10
    Private Const CONNECT_UPDATE_PROFILE As Integer = &H1
    Private Const NO_ERROR As Integer = 0

    ''' <summary>
    ''' Win32 call that maps a network resource described by NETRESOURCE. VBByRefStr marshals the
    ''' password and user name as in-out VB strings, and SetLastError keeps the Win32 error for
    ''' Marshal.GetLastWin32Error.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("mpr.dll", EntryPoint:="WNetAddConnection3", SetLastError:=True, _
    CharSet:=System.Runtime.InteropServices.CharSet.Auto)> _
    Private Function WNetAddConnection3(ByVal hwndOwner As IntPtr, _
                                  <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)> ByRef lpNetResource As NETRESOURCE, _
                                  <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.VBByRefStr)> ByRef lpPassword As String, _
                                  <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.VBByRefStr)> ByRef lpUserName As String, _
                                  ByVal dwFlags As Integer) As Integer

    End Function

    ''' <summary>
    ''' Win32 call that removes a network connection by local or remote name. fForce set to True
    ''' disconnects even when files are still open on it.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("mpr.dll", EntryPoint:="WNetCancelConnection2", SetLastError:=True, _
CharSet:=System.Runtime.InteropServices.CharSet.Auto)> _
    Private Function WNetCancelConnection2(<System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.VBByRefStr)> ByRef lpName As String, _
                                          ByVal dwFlags As Integer, _
                                          ByVal fForce As Boolean) As Integer

    End Function

    ''' <summary>
    ''' AStr_FileName is only read. When IncludeBackSlash is False the name is appended directly, so
    ''' a folder "C:\Data" and the file "a.log" give "C:\Dataa.log".
    ''' </summary>
    Public Function CurrentPath(ByRef AStr_FileName As String, Optional ByVal IncludeBackSlash As Boolean = True) As String
        If IncludeBackSlash Then
            ' RetrieveDataFromInstallState runs twice here, and each call reopens and deserializes
            ' the file. The backslash is added only when the folder lacks one, e.g.
            ' "C:\ProgramData\SELLETO 7.x" gives "C:\ProgramData\SELLETO 7.x\SELLETOErrorLog.Log".
            CurrentPath = RetrieveDataFromInstallState("ProgramData") & IIf(Right(RetrieveDataFromInstallState("ProgramData"), 1) <> "\", "\", "") & AStr_FileName
        Else
            ' The caller must supply any separator itself on this path.
            CurrentPath = RetrieveDataFromInstallState("ProgramData") & AStr_FileName
        End If
    End Function

    Public Function RetrieveDataFromInstallState(ByVal propertyName As String) As String
        ' This method opens up the information from the InstallState file generated 
        ' during the installation process & provides specific property value. 

        Dim errMessage As String
        ' Starts empty, but each branch below assigns the default folder before any lookup, so an
        ' empty string is never returned.
        Dim strAppDataDirPath As String = String.Empty
        ' This always returns a path. A missing file, a missing key or any exception leaves the
        ' default CommonApplicationData\SELLETO 7.x, and errMessage is never passed back.
        Try
            errMessage = String.Empty
            ' Sets the fallback first, so when the file is read but the property is not found,
            ' this value is what gets returned.
            strAppDataDirPath = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "SELLETO 7.x")

            ' InstallState file is found in the Installation folder.
            Dim InstallStateFile As String = Path.Combine(System.Windows.Forms.Application.StartupPath, "SELLETOInstaller.InstallState")
            If System.IO.File.Exists(InstallStateFile) Then
                Dim fileStream As System.IO.Stream = Nothing
                Dim blnValueFound As Boolean = False
                Dim formatter As System.Runtime.Serialization.Formatters.Soap.SoapFormatter
                Dim installState As Hashtable
                Try

                    ' fileShared set to None, so that no other application can access the content of the file during the access of this file by this application. 
                    fileStream = New FileStream(InstallStateFile, FileMode.Open, FileAccess.Read, FileShare.None)

                    ' generate formatter
                    formatter = New System.Runtime.Serialization.Formatters.Soap.SoapFormatter()

                    ' The installer state is a SOAP-serialized Hashtable. Any other root type
                    ' makes the cast throw, and the catch handles it.
                    installState = CType(formatter.Deserialize(fileStream), Hashtable)

                    '  view the details of properties written to the InstallState file. 
                    If Not installState Is Nothing And installState.ContainsKey("_reserved_nestedSavedStates") Then

                        ' Saved states of the nested installers are stored as an array of
                        ' dictionaries under this reserved key.
                        Dim properties As System.Collections.IDictionary() = CType(installState("_reserved_nestedSavedStates"), System.Collections.IDictionary())

                        ' The following logic iterates through all the properties of the InstallState file 
                        ' and compares each key name with the specific property name passed as argument to this method. 

                        If Not properties Is Nothing Then
                            For Each [property] As System.Collections.IDictionary In properties

                                ' The first dictionary that holds the property wins; Exit For
                                ' skips the rest, so duplicates later in the array are ignored.
                                If [property].Contains(propertyName) Then
                                    ' Any stored value is turned into text with ToString, so a
                                    ' non-string value is returned in its text form.
                                    strAppDataDirPath = [property](propertyName).ToString
                                    blnValueFound = True
                                    Exit For
                                End If
                            Next
                        End If
                    End If

                    '  specified property, not found in the InstallState file.

                    If Not blnValueFound Then

                        errMessage = String.Format("The INSTALLSTATE file '{0}' does not contain '{1}' information.", InstallStateFile, propertyName)

                    End If

                Catch ex As System.Exception

                    errMessage = ex.Message
                    ' Reassigns the default so an exception anywhere in the read path gives the
                    ' same fallback folder as a missing file.
                    strAppDataDirPath = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "SELLETO 7.x")
                Finally
                    ' Releases the exclusive lock in both the success and the failure case, so
                    ' later calls (CurrentPath calls this twice per path) can reopen the file.
                    If Not fileStream Is Nothing Then
                        fileStream.Flush()
                        fileStream.Close()
                        fileStream = Nothing
                    End If
                    formatter = Nothing
                    installState = Nothing
                End Try

            Else
                ' InstallState file is not found in the Installation folder ( maybe deleted by user)

                errMessage = String.Format("The INSTALLSTATE file '{0}' is not found in the installation folder.", InstallStateFile)
                strAppDataDirPath = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "SELLETO 7.x")

            End If
        Catch ex As System.Exception

            errMessage = ex.Message
            strAppDataDirPath = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "SELLETO 7.x")

        End Try

        Return strAppDataDirPath
    End Function

    ''' <summary>
    ''' Builds "Select count(*) as Field1 from &lt;table&gt;" and appends " Where &lt;condition&gt;"
    ''' only when a condition is given, e.g. table "tblError" with "ErrorNumber=5" gives "Select
    ''' count(*) as Field1 from tblError Where ErrorNumber=5". Returns 0 when the connection fails,
    ''' no row comes back, or any error is raised.
    ''' </summary>
    Public Function GetRecordCount(ByRef strTableName As String, ByRef strDatabase As String, Optional ByVal strCondition As String = "") As Integer
        On Error GoTo PROC_ERR
        Dim objConnection As Object
        Dim objRecordset As Object
        GetRecordCount = 0
        objConnection = Nothing
        objRecordset = Nothing
        If OpenConnection(objConnection, strDatabase) Then
            objRecordset = objConnection.Execute("Select count(*) as Field1 from " & strTableName & IIf(Len(strCondition) > 0, " Where " & strCondition, ""))
            If Not objRecordset Is Nothing Then
                ' State is nonzero only for an open recordset, so a closed result leaves the count
                ' at 0.
                If objRecordset.State Then
                    If Not objRecordset.EOF Then
                        GetRecordCount = objRecordset("Field1").Value
                    End If
                    CloseRecordset(objRecordset)
                End If
            End If
            ' CloseConnection sets the variable to Nothing, so the cleanup under PROC_EXIT only
            ' acts when an error jumped past this line.
            CloseConnection(objConnection)
        End If
PROC_EXIT:
        If objConnection IsNot Nothing Then CloseConnection(objConnection)
        If objRecordset IsNot Nothing Then CloseRecordset(objRecordset)
        Exit Function
PROC_ERR:
        ' The error is logged and 0 is returned, so callers cannot tell a failure from an empty
        ' table.
        WriteToLog(Err.Number, Err.Description(), MODULE_NAME, "GetRecordCount")
        GetRecordCount = 0
        Resume PROC_EXIT
    End Function

    ''' <summary>
    ''' Creates an ADODB.Connection only when the caller passes Nothing, so an existing object can
    ''' be reused. strDatabaseName is passed to Open as the connection string with the Jet 4.0
    ''' provider, and True is returned only after Open succeeds.
    ''' </summary>
    Public Function OpenConnection(ByRef objConnection As Object, ByVal strDatabaseName As String) As Boolean
        On Error GoTo PROC_ERR
        OpenConnection = False
        If objConnection Is Nothing Then objConnection = CreateObject("ADODB.Connection")
        If Not objConnection Is Nothing Then
            With objConnection
                .Provider = "Microsoft.Jet.OLEDB.4.0"
                .Open(strDatabaseName)
            End With
            OpenConnection = True
        End If
PROC_EXIT:
        Exit Function
PROC_ERR:
        ' Any failure, including CreateObject or Open, is logged and turns into a False return
        ' rather than an exception.
        OpenConnection = False
        WriteToLog(Err.Number, Err.Description(), MODULE_NAME, "OpenConnection")
        Resume PROC_EXIT
    End Function

    ''' <summary>
    ''' Closes only when State is 1 (adStateOpen). Resume Next lets execution reach the line that
    ''' clears the caller's reference even when Close raises, so the reference is always dropped
    ''' once an object was passed.
    ''' </summary>
    Public Sub CloseConnection(ByRef objConnection As Object)
        On Error GoTo PROC_ERR
        If objConnection Is Nothing Then
            Exit Sub
        End If

        With objConnection
            If .State = 1 Then
                .Close()
            End If
        End With
        objConnection = Nothing
PROC_EXIT:
        Exit Sub
PROC_ERR:
        Resume Next
    End Sub

    ''' <summary>
    ''' Lock type, cursor type, cursor location and connection are set before Open because ADO
    ''' applies them only to a closed recordset. The defaults give a dynamic, pessimistically
    ''' locked, server-side cursor. On failure the error is logged and False is returned.
    ''' </summary>
    Public Function OpenRecordSet(ByRef objRecordset As Object, ByVal strQuery As String, ByRef objConnection As Object, Optional ByVal CursorType As CursorTypeEnum = CursorTypeEnum.adOpenDynamic, Optional ByVal LockType As LockTypeEnum = LockTypeEnum.adLockPessimistic, Optional ByVal CursorLocation As CursorLocationEnum = CursorLocationEnum.adUseServer) As Boolean
        On Error GoTo PROC_ERR
        OpenRecordSet = True
        If objRecordset Is Nothing Then objRecordset = CreateObject("ADODB.Recordset")
        If Not objRecordset Is Nothing Then
            With objRecordset
                .LockType = LockType
                .CursorType = CursorType
                .CursorLocation = CursorLocation
                .ActiveConnection = objConnection
                .Open(strQuery)
            End With
        End If
PROC_EXIT:
        Exit Function
PROC_ERR:
        OpenRecordSet = False
        WriteToLog(Err.Number, Err.Description(), MODULE_NAME, "OpenRecordset")
        Resume PROC_EXIT
    End Function

    Public Sub CloseRecordset(ByRef objRecordset As Object, _
        Optional ByRef blnSetNothing As Boolean = True)
        On Error GoTo PROC_ERR
        If objRecordset Is Nothing Then Exit Sub
        With objRecordset
            If .State = 1 Then
                .Close()
                ' Resume Next in the handler brings a failed Close to this check, which then
                ' cancels the pending edit that blocked it.
                If Err.Number <> 0 Then
                    objRecordset.CancelUpdate()
                End If
            End If
        End With
        ' Passing False closes the recordset but keeps the object in the caller's variable so it
        ' can be reopened.
        If blnSetNothing Then objRecordset = Nothing
PROC_EXIT:
        Exit Sub
PROC_ERR:
        Resume Next
    End Sub

    Public Sub WriteToLog(ByVal aErrorNumber As Integer, ByVal aErrorMessage As String, _
                            ByVal aObjectName As String, ByVal aFunctionName As String)

        ' Logging must never raise into the error handlers that call it, so each failing statement
        ' is skipped.
        On Error Resume Next
        Dim lngSpaceCount As Short
        Dim blnFirstLog As Boolean
        Dim errMessage As String = String.Empty
        Dim nFileNum As Short
        ' The extra attributes make Dir also match a read-only, hidden or system log file. An
        ' empty result means no log exists yet, and the header is written once.
        If Len(Dir(CurrentPath("SELLETOErrorLog.Log"), FileAttribute.ReadOnly Or FileAttribute.Hidden Or FileAttribute.System)) = 0 Then
            blnFirstLog = True
        Else
            blnFirstLog = False
        End If

        ' FreeFile returns a file number not in use, so this does not collide with other open VB
        ' file handles.
        nFileNum = FreeFile()
        FileOpen(nFileNum, CurrentPath("SELLETOErrorLog.Log"), OpenMode.Append)
        If blnFirstLog Then
            PrintLine(nFileNum, Space(24) & "Admin Report Kit for Windows Enterprise (SELLETO) v7.4.1" & Space(1) & "Error Log")
            PrintLine(nFileNum, "-----------------------------------------------------------------------------------------------------------")
            PrintLine(nFileNum, "Copyright © 1999-2011 Pelvera Software Systems Private Limited. All Rights Reserved.")
            PrintLine(nFileNum, "-----------------------------------------------------------------------------------------------------------")
        End If

        ' Pads the object-function name to 90 characters so error numbers line up, e.g.
        ' "DataCom-mFunctions-GetRecordCount" is 33 characters and gets 57 spaces.
        lngSpaceCount = CShort(90 - Len(aObjectName & "-" & aFunctionName))
        ' The timestamp is written as MM-DD-YYYY followed by HH:MM:SS on the same line as the
        ' entry.
        Print(nFileNum, VB6.Support.Format(Month(Now), "0#") & "-" & VB6.Support.Format(DateAndTime.Day(Now), "0#") & "-" & VB6.Support.Format(Year(Now), "####"))
        Print(nFileNum, " " & VB6.Support.Format(Hour(Now), "0#") & ":" & VB6.Support.Format(Minute(Now), "0#") & ":" & VB6.Support.Format(Second(Now), "0#"))
        PrintLine(nFileNum, Space(3) & aObjectName & "-" & aFunctionName & Space(lngSpaceCount) & aErrorNumber & Chr(9) & aErrorMessage)
        FileClose(nFileNum)

    End Sub

    ''' <summary>
    ''' Used by SetErrorInfo to write the same log file as WriteToLog, with the same first-write
    ''' header check. Its entries hold tab-separated fields: module-function, host, error number,
    ''' message and item description.
    ''' </summary>
    Private Sub WriteErrorInfoToLog(ByVal strHostName As String, _
                                   ByVal lngErrorNumber As Integer, _
                                   ByVal strErrorMessage As String, _
                                   ByVal strErrorItemDescription As String, _
                                   ByVal strModuleName As String, _
                                   ByVal strFunctionName As String)
        On Error Resume Next

        Dim blnFirstLog As Boolean
        Dim lngSpaceCount As Short
        Dim errMessage As String
        Dim nFileNum As Short
        If Len(Dir(CurrentPath("SELLETOErrorLog.Log"), FileAttribute.ReadOnly Or FileAttribute.Hidden Or FileAttribute.System)) = 0 Then
            blnFirstLog = True
        Else
            blnFirstLog = False
        End If
        nFileNum = FreeFile()
        FileOpen(nFileNum, CurrentPath("SELLETOErrorLog.Log"), OpenMode.Append)


        If blnFirstLog Then
            PrintLine(nFileNum, Space(24) & "Admin Report Kit for Windows Enterprise (SELLETO) v7.4.1" & Space(1) & "Error Log")
            PrintLine(nFileNum, "-----------------------------------------------------------------------------------------------------------")
            PrintLine(nFileNum, "Copyright © 1999-2011 Pelvera Software Systems Private Limited. All Rights Reserved.")
            PrintLine(nFileNum, "-----------------------------------------------------------------------------------------------------------")
        End If
        lngSpaceCount = CShort(90 - Len(strModuleName & "-" & strFunctionName & Space(8) & strHostName))
        Print(nFileNum, VB6.Support.Format(Month(Now), "0#") & "-" & VB6.Support.Format(DateAndTime.Day(Now), "0#") & "-" & VB6.Support.Format(Year(Now), "####"))
        Print(nFileNum, " " & VB6.Support.Format(Hour(Now), "0#") & ":" & VB6.Support.Format(Minute(Now), "0#") & ":" & VB6.Support.Format(Second(Now), "0#"))
        ' Fields are separated by tabs, not padded, so the entries do not line up in columns.
        PrintLine(nFileNum, Space(3) & strModuleName & "-" & strFunctionName & Chr(9) & strHostName & Chr(9) & lngErrorNumber & Chr(9) & strErrorMessage & Chr(9) & strErrorItemDescription)
        FileClose(nFileNum)
    End Sub

    ''' <summary>
    ''' The file entry is written before the database is touched, so the error is kept even when the
    ''' report database cannot be opened. The module and function names go only to the file; the
    ''' tblError row stores host, report, error number, item and message.
    ''' </summary>
    Public Sub SetErrorInfo(ByVal strReportDBName As String, _
                            ByVal strHostName As String, _
                            ByVal strReportID As String, _
                            ByVal strErrorItemDesc As String, _
                            ByVal lngErrorNumber As Integer, _
                            ByVal strErrorMessage As String, _
                            ByVal strModuleName As String, _
                            ByVal strFunctionName As String)

        On Error GoTo PROC_ERR
        Dim objConnection As Object
        Dim objRecordset As Object

        objConnection = Nothing
        objRecordset = Nothing

        ' This method logs the error details in to the log file and the 'tblError' table.

        WriteErrorInfoToLog(strHostName, lngErrorNumber, strErrorMessage, strErrorItemDesc, strModuleName, strFunctionName)

        If OpenConnection(objConnection, strReportDBName) Then
            ' The condition 1=2 matches no rows, so only the table's columns are fetched, and
            ' AddNew has an empty recordset to append to.
            If OpenRecordSet(objRecordset, "Select * from [tblError] where 1=2", objConnection, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic) Then
                objRecordset.AddNew()
                objRecordset("Src") = strHostName
                objRecordset("ReportName") = strReportID
                objRecordset("ErrorNumber") = lngErrorNumber
                objRecordset("ErrorItemName") = strErrorItemDesc
                objRecordset("ErrorMessage") = strErrorMessage
                ' Update commits the new row. A failure here is logged through WriteToLog, and
                ' PROC_EXIT closes what is still open.
                objRecordset.Update()
                CloseRecordset(objRecordset)
            End If
            CloseConnection(objConnection)
        End If

PROC_EXIT:
        If objConnection IsNot Nothing Then CloseConnection(objConnection)
        If objRecordset IsNot Nothing Then CloseRecordset(objRecordset)
        Exit Sub
PROC_ERR:
        WriteToLog(Err.Number, Err.Description(), MODULE_NAME, "SetErrorInfo")
        Resume PROC_EXIT
    End Sub

End Module
