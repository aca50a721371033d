' Helpers for the folder-security report: they resolve folder and file owners to account names,
' find a domain's controller or a server's domain in the local ARKBR.ark database, store
' permission and folder-property rows, parse UNC paths, and turn an access rule's inheritance
' flags into readable text. The database is filled on demand. When a lookup finds no rows, a
' late-bound COM helper is created to load domains or computers first, and then the table is read
' through ADODB. Each method opens and closes its own connection to the same file. Errors are
' written to the log rather than thrown. Option Strict Off is what allows the late-bound calls on
' Object variables.
Option Strict Off
Option Explicit On

Imports System.DirectoryServices
Imports System.IO
Imports System.Security.AccessControl
Partial Public Class BuiltinReports

#Region "Folder Security"
    ''' <summary>
    ''' Resolves the owner of a directory's security descriptor to an account name. The name is
    ''' returned through the ByRef parameter, and ServerName is passed to TranslateAccountSid as the
    ''' context for the lookup.
    ''' </summary>
    Private Sub GetOwnerName(ByVal obj As DirectorySecurity, ByVal ServerName As String, ByRef name As String)
        Dim ownerSID As System.Security.Principal.SecurityIdentifier
        Dim ownerDomain As String = String.Empty
        Try
            ' The owner is asked for as a SecurityIdentifier rather than an NTAccount, so the name
            ' is looked up by TranslateAccountSid instead of by the framework.
            ownerSID = obj.GetOwner(GetType(System.Security.Principal.SecurityIdentifier))
            TranslateAccountSid(ownerSID, ServerName, name, ownerDomain)
            ' An empty translation result becomes a fixed placeholder, so report rows never show a
            ' blank owner.
            If name = "" Then
                name = "Unknown Account"
            End If
        Catch ex As Exception
            ' A failure is logged and swallowed, so name keeps whatever value it held at that
            ' point.
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetOwnerName")
        Finally
            ownerDomain = Nothing
            ownerSID = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Does the same as GetOwnerName, but for a file's FileSecurity, and logs under its own method
    ''' name.
    ''' </summary>
    Private Sub GetFileOwnerName(ByVal obj As FileSecurity, ByVal ServerName As String, ByRef name As String)
        Dim ownerSID As System.Security.Principal.SecurityIdentifier
        Dim ownerDomain As String = String.Empty
        Try
            ownerSID = obj.GetOwner(GetType(System.Security.Principal.SecurityIdentifier))
            TranslateAccountSid(ownerSID, ServerName, name, ownerDomain)
            If name = "" Then
                name = "Unknown Account"
            End If
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetFileOwnerName")
        Finally
            ownerDomain = Nothing
            ownerSID = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Returns the host name of a domain controller for the given domain, taken from tblServers1.
    ''' It returns an empty string when no controller row exists or the connection or recordset
    ''' cannot be opened.
    ''' </summary>
    Private Function GetDCName(ByRef strDomainName As String) As String
        Dim Scommand As String
        Dim ArkObj, ADOConn, ADORS As Object
        ADOConn = Nothing
        ADORS = Nothing
        GetDCName = ""
        ' Single quotes are doubled so the domain name stays inside the SQL literal; for example,
        ' O'Brien becomes O''Brien.
        Scommand = "Select * from tblServers1 where [Domain Name]='" & Replace(strDomainName, "'", "''") & "'"
        ' The server list for a domain is loaded into the database only when it has no rows yet,
        ' so later calls read the cached table.
        If (Not (HasData(Scommand, CurrentPath("ARKBR.ark")))) Then
            ArkObj = CreateObject("ARKSupport70.ARKInfo")
            ArkObj.ErrorLogFileName = CurrentPath("SELLETOErrorLog.Log")
            ArkObj.GetComputersInDomainx(strDomainName, CurrentPath("ARKBR.ark"))
            ArkObj = Nothing
        End If
        ADOConn = CreateObject("ADODB.Connection")
        ADORS = CreateObject("ADODB.Recordset")
        If OpenConnection(ADOConn, CurrentPath("ARKBR.ark")) Then
            ADORS.CursorLocation = CursorLocationEnum.adUseClient
            If OpenRecordSet(ADORS, "Select * from tblServers1 where [Domain Name]='" & Replace(strDomainName, "'", "''") & "' and [Server Type] = 'DC'", ADOConn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic, CursorLocationEnum.adUseServer) Then
                If Not (ADORS.EOF) Then
                    ' When several DC rows match, only the first row's host name is returned.
                    GetDCName = ADORS("Host Name").Value
                Else
                    ' Code 995 is logged when the domain has servers but none is marked as DC; the
                    ' result stays empty.
                    WriteToLog(995, strDomainName & " : Could not find domain controller for this domain.", "frmARKBuiltinReport", "GetDCName")
                End If
                CloseRecordset(ADORS, True)
            End If
            CloseConnection(ADOConn)
        End If
        ADORS = Nothing
        ADOConn = Nothing
    End Function
    ''' <summary>
    ''' Creates the COM helper and asks it to connect to the domain. Nothing is read from the
    ''' database here, and the function's result is not assigned.
    ''' </summary>
    Private Function GetConnectbox(ByRef strDomainName As String) As Boolean
        Dim ArkObj As Object
        Dim ADOConn, ADORS As Object
        ADOConn = Nothing
        ADORS = Nothing
        ArkObj = CreateObject("ARKSupport70.ARKInfo")
        ArkObj.ErrorLogFileName = CurrentPath("SELLETOErrorLog.Log")
        ArkObj.Conn(strDomainName)
        ArkObj = Nothing
        ADORS = Nothing
        ADOConn = Nothing
    End Function
    ''' <summary>
    ''' Makes sure the database holds the domain list and, for each domain, its computer list. Each
    ''' list is loaded through the COM helper only when its table has no rows for it.
    ''' </summary>
    Private Function GetDomainandComputerList() As Boolean
        Dim strDomainName As String
        Dim ArkObj As Object
        Dim ADOConn As Object = Nothing
        Dim ADORS As Object = Nothing
        Try
            Dim Scommand As String
            Scommand = "Select * from tblDomains1"
            ' An empty tblDomains1 triggers a full domain enumeration into the database before it
            ' is read below.
            If (Not (HasData(Scommand, CurrentPath("ARKBR.ark")))) Then
                'refreshing computer and domain list
                ArkObj = CreateObject("ARKSupport70.ARKInfo")
                ArkObj.ErrorLogFileName = CurrentPath("SELLETOErrorLog.Log")
                ArkObj.GetDomainListx(CurrentPath("ARKBR.ark"))
                ArkObj = Nothing
            End If
            ADOConn = CreateObject("ADODB.Connection")
            ADORS = CreateObject("ADODB.Recordset")
            If OpenConnection(ADOConn, CurrentPath("ARKBR.ark")) Then
                If OpenRecordSet(ADORS, "Select * from tbldomains1", ADOConn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockBatchOptimistic, CursorLocationEnum.adUseServer) Then
                    Do While Not ADORS.eof
                        strDomainName = ""
                        strDomainName = ADORS("Domain Name").value
                        Scommand = "Select * from tblServers1 where [Domain Name]='" & Replace(strDomainName, "'", "''") & "'"
                        ' Only domains without any tblServers1 rows are enumerated, so domains
                        ' already cached are not queried again.
                        If (Not (HasData(Scommand, CurrentPath("ARKBR.ark")))) Then
                            ArkObj = CreateObject("ARKSupport70.ARKInfo")
                            ArkObj.ErrorLogFileName = CurrentPath("SELLETOErrorLog.Log")
                            ArkObj.GetComputersInDomainx(strDomainName, CurrentPath("ARKBR.ark"))
                            ArkObj = Nothing
                        End If
                        ADORS.MoveNext()
                    Loop
                    CloseRecordset(ADORS, True)
                End If
                CloseConnection(ADOConn)
            End If
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetDomainAndComputerList")
            ' After an error, any recordset or connection left open inside the Try is closed here.
            CloseOpenAdoObjects(ADORS, ADOConn)
        Finally
            ArkObj = Nothing
            ADOConn = Nothing
            ADORS = Nothing
            strDomainName = Nothing
        End Try
    End Function
    ''' <summary>
    ''' Best-effort cleanup used from Catch blocks. A pending edit is cancelled before closing, and
    ''' errors from the cancel and from the connection close are ignored.
    ''' </summary>
    Private Sub CloseOpenAdoObjects(ByVal ADORS As Object, ByVal ADOConn As Object)
        Try
            ' In ADO, a State of 0 means closed and an EditMode of 0 means no edit is pending, so
            ' CancelUpdate is called only on an open recordset with unsaved changes.
            If ADORS IsNot Nothing AndAlso ADORS.State <> 0 Then
                If ADORS.EditMode <> 0 Then ADORS.CancelUpdate()
            End If
        Catch
        End Try
        CloseRecordset(ADORS, True)
        Try
            If ADOConn IsNot Nothing AndAlso ADOConn.State <> 0 Then ADOConn.Close()
        Catch
        End Try
    End Sub
    ' purpose: Gets domainname for an entered servername
    Private Sub GetDomainNameFromServerName(ByVal strServerName As String, ByRef DomainName As String)
        ' DomainName is written only when a matching row is found; otherwise it keeps the caller's
        ' value.
        Dim ADOConn As Object = Nothing
        Dim ADORS As Object = Nothing
        Try
            If OpenConnection(ADOConn, CurrentPath("ARKBR.ark")) Then
                ' The server name is upper-cased before the comparison, so the match relies on
                ' host names being stored in upper case.
                If OpenRecordSet(ADORS, "Select [Domain Name] from [tblservers1] where [Host Name]=" & Quotes(strServerName.ToUpper), ADOConn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly, CursorLocationEnum.adUseServer) Then
                    If Not ADORS.Eof Then
                        DomainName = ADORS("Domain Name").value
                    End If
                End If
                CloseRecordset(ADORS, True)
            End If
            CloseConnection(ADOConn)
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetDomainNameFromServerName")
            CloseOpenAdoObjects(ADORS, ADOConn)
        Finally
            ADOConn = Nothing
            ADORS = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Appends one permission row (server, share, folder, stored path, account, effective
    ''' permissions, type) to the table named by SecTableName. Returns True once Update has run.
    ''' </summary>
    Private Function StoreFolderSecurity(ByVal SecTableName As String, ByVal strServerName As String, ByVal strShareName As String, ByVal strShareFolderName As String, ByVal strShareFolderPath As String, ByVal strUserName As String, ByVal strSecurity As String, ByVal strinherited As String, ByVal strApplyTo As String, ByVal strtype As String) As Boolean
        Dim ADOConn As Object = Nothing
        Dim ADORS As Object = Nothing
        Dim strQuery As String = String.Empty
        Dim strPath As String = String.Empty
        StoreFolderSecurity = False
        Try
            ' The UNC path is converted to the form kept in the database before it is written to
            ' SecFolderPath.
            GetSharePathFromUNCPathForStoring(strShareFolderPath, strPath)
            If OpenConnection(ADOConn, CurrentPath("ARKBR.ark")) Then
                ' The condition 1=2 matches no rows, so the recordset opens empty but with the
                ' table's columns, ready for AddNew.
                strQuery = "SELECT * FROM " & SecTableName & " Where 1=2"
                If OpenRecordSet(ADORS, strQuery, ADOConn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic, CursorLocationEnum.adUseServer) Then
                    ADORS.AddNew()
                    ADORS("Host Name") = strServerName
                    ADORS("SecShareName") = strShareName
                    ADORS("SecFolderName") = strShareFolderName
                    ADORS("SecFolderPath") = strPath
                    ADORS("User/Group Name") = strUserName
                    ADORS("Effective Permissions") = strSecurity
                    ADORS("Type (Inherited & Explicit)") = strtype
                    If Err.Number <> 0 Then
                        StoreFolderSecurity = False
                        ADORS.CancelUpdate()
                        WriteToLog(Err.Number, Err.Description, MODULE_NAME, "StoreFolderSecuirty-Storedata")
                    End If
                    ADORS.Update()
                    StoreFolderSecurity = True
                End If
                CloseRecordset(ADORS, True)
            End If
            CloseConnection(ADOConn)
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "StoreFolderSecuirty")
            CloseOpenAdoObjects(ADORS, ADOConn)
        Finally
            ADOConn = Nothing
            ADORS = Nothing
            strPath = Nothing
        End Try
    End Function
    ''' <summary>
    ''' Appends one folder-property row (host, share, sub-folder, stored path, owner) to TableName.
    ''' Returns True after Update, and False when the connection or recordset does not open or an
    ''' exception occurs.
    ''' </summary>
    Private Function StoreFolderProperties(ByVal TableName As String, ByVal ServerName As String, ByVal ShareName As String, ByVal FolderName As String, ByVal SharePath As String, ByVal FolderOwner As String, ByVal nestedgrouppath As String, ByVal username As String) As Boolean
        Dim ADOConn As Object = Nothing
        Dim ADORS As Object = Nothing
        Dim strQuery As String = String.Empty
        Dim strPath As String = String.Empty
        Try
            GetSharePathFromUNCPathForStoring(SharePath, strPath)
            If OpenConnection(ADOConn, CurrentPath("ARKBR.ark")) Then
                ' Uses the same empty-recordset pattern as StoreFolderSecurity to get an updatable
                ' row without reading existing data.
                strQuery = "SELECT * FROM " & TableName & " Where 1=2"
                If OpenRecordSet(ADORS, strQuery, ADOConn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic, CursorLocationEnum.adUseServer) Then
                    ADORS.AddNew()
                    ADORS("Host Name") = ServerName
                    ADORS("Share Name") = ShareName
                    ADORS("Sub-Folders") = FolderName
                    ADORS("Folder Path") = strPath
                    ADORS("Owner") = FolderOwner
                    If Err.Number <> 0 Then
                        ADORS.CancelUpdate()
                        StoreFolderProperties = False
                        WriteToLog(Err.Number, Err.Description, MODULE_NAME, "StoreFolderProperties-RecordSetStore")
                    End If
                    adors.Update()
                    StoreFolderProperties = True
                End If
                CloseRecordset(ADORS, True)
            End If
            CloseConnection(ADOConn)

        Catch ex As Exception
            StoreFolderProperties = False
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "StoreFolderProperties")
            CloseOpenAdoObjects(ADORS, ADOConn)
        Finally
            ADOConn = Nothing
            ADORS = Nothing
            strPath = Nothing
        End Try
    End Function
    ''' <summary>
    ''' Returns the server part of a UNC path; for example, \\SRV01\Share\Dir gives SRV01. A path
    ''' that does not start with two backslashes gives an empty string, and so does Nothing, because
    ''' the exception it raises is caught and logged.
    ''' </summary>
    Public Function GetServerNameFromUNCPath(ByVal ShareFolderUNCPath As String) As String
        Dim tempServer As String = String.Empty
        Try
            If Not ShareFolderUNCPath.StartsWith("\\") Then
                'do nothing, Invalid UNC Path
            Else
                tempServer = ShareFolderUNCPath.Remove(0, 2)
                ' Splitting on the backslash and taking element 0 also handles a bare \\SRV01,
                ' which gives SRV01.
                Dim strServername() As String = Split(tempServer, "\")
                tempServer = strServername(0)
            End If
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetServerNameFromUNCPath")
        End Try
        Return tempServer
    End Function
    ''' <summary>
    ''' Strips only the leading two backslashes; for example, \\SRV01\Share\Dir gives
    ''' SRV01\Share\Dir. Input that is not a UNC path gives an empty string.
    ''' </summary>
    Public Function GetShareFolderNameFromUNCPath(ByVal ShareFolderUNCPath As String) As String
        Dim tempServer As String = String.Empty
        GetShareFolderNameFromUNCPath = String.Empty
        Try
            If Not ShareFolderUNCPath.StartsWith("\\") Then
                'do nothing, Invalid UNC Path
            Else
                tempServer = ShareFolderUNCPath.Remove(0, 2)
            End If
            GetShareFolderNameFromUNCPath = tempServer
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetShareFolderNameFromUNCPath")
        Finally
            tempServer = Nothing
        End Try
        Return GetShareFolderNameFromUNCPath
    End Function
    ''' <summary>
    ''' Builds the Windows-style "applies to" text from the rule's InheritanceFlags only;
    ''' PropagationFlags are not read. Traced results: no flags gives "This folder only",
    ''' ContainerInherit gives "This folder, subfolders", ObjectInherit gives "This folder, and
    ''' files", and both flags give "This folder, subfolders and files".
    ''' </summary>
    Public Sub GetObjectNameToWhichACLApplies(ByVal objAce As FileSystemAccessRule, ByRef strAppliesTo As String)
        Dim boolThisFolderOnly As Boolean = False
        Dim boolSubFoldersOnly As Boolean = False
        Dim boolFilessOnly As Boolean = False
        Try
            ' The output is reset first, so a caller's previous value never leaks into the result,
            ' even if an exception occurs.
            strAppliesTo = String.Empty
            If objAce.InheritanceFlags And InheritanceFlags.None Then
                boolThisFolderOnly = True
            End If
            If objAce.InheritanceFlags And InheritanceFlags.ContainerInherit Then
                boolSubFoldersOnly = True
            End If
            If objAce.InheritanceFlags And InheritanceFlags.ObjectInherit Then
                boolFilessOnly = True
            End If
            ' The opening phrase depends on whether any inheritance applies: "This folder," when
            ' it does, so later parts are appended after it, and "This folder only" when it does
            ' not.
            If (Not boolThisFolderOnly) Then
                If (boolSubFoldersOnly Or boolFilessOnly) Then
                    strAppliesTo = "This folder,"
                Else : strAppliesTo = "This folder only"
                End If
            End If
            If boolSubFoldersOnly Then
                If (Not boolThisFolderOnly) Then
                    If boolSubFoldersOnly Then
                        strAppliesTo = strAppliesTo & Space(1) & "subfolders"
                    Else
                        strAppliesTo = strAppliesTo & Space(1) & "and subfolder"
                    End If
                ElseIf (Not boolFilessOnly) Then
                    strAppliesTo = strAppliesTo & Space(1) & "subfolders only"
                Else
                    strAppliesTo = strAppliesTo & Space(1) & "subfolders"
                End If
            End If
            ' The files part is appended last, so with both flags set the text reads "...
            ' subfolders and files".
            If boolFilessOnly Then
                If (Not boolThisFolderOnly) Then
                    If boolSubFoldersOnly Then
                        strAppliesTo = strAppliesTo & Space(1) & "and files"
                    Else
                        strAppliesTo = strAppliesTo & Space(1) & "and files"
                    End If
                ElseIf boolSubFoldersOnly Then
                    strAppliesTo = strAppliesTo & Space(1) & "and files only"
                Else
                    strAppliesTo = strAppliesTo & Space(1) & "files only"
                End If
            End If
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetObjectNameToWhichACLApplies")
        End Try
    End Sub
#End Region
End Class
