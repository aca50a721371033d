' Collects the group and user accounts of a directory server into the enumeration database, one
' row per account holding domain, server, resolved name and account type. CollectObjects stores
' the server, domain and credentials in fields, selects the "DCGROUPS" mode and shows a modal
' progress dialog with this object as its data collector. PrepareReport uses that dialog, runs
' EnumerateObjects, closes the dialog and records the report status. EnumerateObjects settles
' which credentials to use and then calls EnumerateGroups before EnumerateUsers. Both run an LDAP
' search, turn each objectSid into a SID string, resolve it through TranslateAccountSidwithouttype
' and write a row, checking mbUserCanceled between entries.
Option Strict Off
Option Explicit On
'**************************************************************************************
' ADObjectEnumeration.vb
'    Used to get the DC User Accounts and DC User groups 
'
'**************************************************************************************
Imports System.Security.Principal
Imports SELLETOCommon.ADConnectionManager
Imports System.DirectoryServices
Imports SELLETOCommon
Imports System.Runtime.InteropServices

Namespace IxtaVik
Public Class ADObjectEnumeration
    Const mstrClassName As String = "ADObjectEnumeration"
    ''' <summary>
    ''' Template name that PrepareReport passes to SetReportStatusForEnumeration.
    ''' </summary>
    Const mstrGroupsUserCollector As String = "Enumeration-UserGroupsDC"
    ''' <summary>
    ''' Written into the caller's name argument when a SID resolves to neither a domain nor an
    ''' account name.
    ''' </summary>
    Const mUnknownAccount As String = "Unknown Account"

    Private mAppPath As String
    Private mstrErrorLogFileName As String = String.Empty
    ''' <summary>
    ''' The domain, user name and password are first set by CollectObjects, may be replaced in
    ''' EnumerateObjects with credentials held by the connection manager, and are then used by both
    ''' enumerations to bind to LDAP.
    ''' </summary>
    Private mstrDCDomainName As String
    Private mstrDCUserName As String
    Private mstrDcPassword As String
    Private mintMainWindowHandle As Integer
    ''' <summary>
    ''' Set only by the dialog's cancel event. Read by both enumeration loops and by PrepareReport
    ''' when it picks the relationship type.
    ''' </summary>
    Private mbUserCanceled As Boolean
    ''' <summary>
    ''' Set to True in PrepareReport when the run was not canceled; it decides between "D" and "C".
    ''' </summary>
    Private mbUserForceQuit As Boolean
    ''' <summary>
    ''' Declared WithEvents so that the dialog's cancel event reaches
    ''' objProcessingDlg_onReportCollectionCanceled. PrepareReport and the enumerations call it, so
    ''' it must be created by CollectObjects first.
    ''' </summary>
    Private WithEvents objProcessingDlg As ProcessingDLG
    ''' <summary>
    ''' Only the exact value "Y" turns on the interactive credential path and the interactive flag
    ''' passed to GetNetBiosName.
    ''' </summary>
    Private mstrIsInteractive As String = String.Empty
    ''' <summary>
    ''' Overwritten by every call to HasRights, including the calls EnumerateObjects makes.
    ''' </summary>
    Private mHasRights As Boolean = False
    Private mobjDataCollector As Object
    ''' <summary>
    ''' Late-bound connection manager set through ConnectionMGRObject. The interactive path in
    ''' EnumerateObjects calls GetConnectionStatus and GetConnectionObject on it.
    ''' </summary>
    Private mobjConMGR As Object
    ''' <summary>
    ''' Backing store for MainWindowHandle, which ConnectToComputer receives.
    ''' </summary>
    Private mlngMainWindowHandle As Long
    Private mstrServerName As String = String.Empty
    ''' <summary>
    ''' Selects the work PrepareReport does. "DCGROUPS" is the only case it handles, and any other
    ''' value skips the enumeration.
    ''' </summary>
    Private mstrDataCollection As String = String.Empty
    Private Const mlngOne As Long = 1

    ''' <summary>
    ''' Mirrors the native domain controller information record. Its string fields are marshalled as
    ''' wide-character pointers and its enum fields as 32-bit unsigned values, so the field order
    ''' must not change.
    ''' </summary>
    Private Structure DS_DOMAIN_CONTROLLER_INFO
        <MarshalAs(UnmanagedType.LPWStr)>
        Dim DomainControllerName As String
        <MarshalAs(UnmanagedType.LPWStr)>
        Dim DomainControllerAddress As String
        <MarshalAs(UnmanagedType.U4)>
        Dim DomainControllerAddressType As DS_DC_ADDRESS_TYPE
        Dim DomainGuid As Guid
        <MarshalAs(UnmanagedType.LPWStr)>
        Dim DomainName As String
        <MarshalAs(UnmanagedType.LPWStr)>
        Dim DnsForestName As String
        <MarshalAs(UnmanagedType.U4)>
        Dim Flags As DS_FLAG_FLAGSTYPE
        <MarshalAs(UnmanagedType.LPWStr)>
        Dim DcSiteName As String
        <MarshalAs(UnmanagedType.LPWStr)>
        Dim ClientSiteName As String
    End Structure

    ''' <summary>
    ''' Numbering starts at 1 and increases by one per member, matching the account-use codes that
    ''' LookupAccountSid returns through its last argument.
    ''' </summary>
    Public Enum SID_USE
        SidTypeUser = 1
        SidTypeGroup
        SidTypeDomain
        SidTypeAlias
        SidTypeWellKnownGroup
        SidTypeDeletedAccount
        SidTypeInvalid
        SidTypeUnknown
        SidTypeComputer
    End Enum

    Private Enum DS_DC_ADDRESS_TYPE As UInteger
        DS_INET_ADDRESS = 1
        DS_NETBIOS_ADDRESS = 2
    End Enum

    ''' <summary>
    ''' Bit flags that are combined with Or. DS_RETURN_FLAT_NAME is the sign bit of the Integer base
    ''' type, so it is a negative value.
    ''' </summary>
    Private Enum DS_FLAG_FLAGSTYPE As Integer
        DS_FLAGS_NONE = &H0
        DS_FORCE_REDISCOVERY = &H1
        DS_DIRECTORY_SERVICE_REQUIRED = &H10
        DS_DIRECTORY_SERVICE_PREFERRED = &H20
        DS_GC_SERVER_REQUIRED = &H40
        DS_PDC_REQUIRED = &H80
        DS_BACKGROUND_ONLY = &H100
        DS_IP_REQUIRED = &H200
        DS_KDC_REQUIRED = &H400
        DS_TIMESERV_REQUIRED = &H800
        DS_WRITABLE_REQUIRED = &H1000
        DS_GOOD_TIMESERV_PREFERRED = &H2000
        DS_AVOID_SELF = &H4000
        DS_ONLY_LDAP_NEEDED = &H8000
        DS_IS_FLAT_NAME = &H10000
        DS_IS_DNS_NAME = &H20000
        DS_RETURN_DNS_NAME = &H40000000
        DS_RETURN_FLAT_NAME = &H80000000
    End Enum

    'This is a replacement for group api's members structure.
    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Unicode)> _
    Structure LOCALGROUP_MEMBERS_INFO_3
        Public strname As String
    End Structure

    'This is a replacement for user group api structure.
    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Unicode)> _
    Structure LOCALGROUP_USERS_INFO_0
        Public GroupName As String
    End Structure

#Region "DLL IMPORTS"
    ''' <summary>
    ''' Declared through VB's ANSI Declare with ByVal String buffers. The callee writes into the
    ''' caller's strings, so they must be sized beforehand. The two size arguments are in/out: they
    ''' carry the buffer lengths in and the needed or written lengths out.
    ''' </summary>
    Declare Function LookupAccountSid Lib "advapi32.dll" Alias "LookupAccountSidA" (ByVal systemName As String, ByVal psid() As Byte, ByVal accountName As String, ByRef cbAccount As Integer, ByVal domainName As String, ByRef cbDomainName As Integer, ByRef use As Integer) As Boolean

    ''' <summary>
    ''' VBByRefStr lets the native call write back into the VB string arguments. cbsid and
    ''' cbdomainLength carry buffer sizes in both directions.
    ''' </summary>
    <DllImport("advapi32.dll", CharSet:=CharSet.Auto, SetLastError:=True)>
    Private Shared Function LookupAccountName(<MarshalAs(UnmanagedType.VBByRefStr)>
                           ByRef lpSystemName As String,
                           <MarshalAs(UnmanagedType.VBByRefStr)>
                           ByRef lpAccountName As String,
                           ByVal psid As IntPtr,
                           ByRef cbsid As Integer,
                           <MarshalAs(UnmanagedType.VBByRefStr)>
                           ByRef domainName As String,
                           ByRef cbdomainLength As Integer,
                           ByRef peUse As Integer) As Boolean
    End Function

    <DllImport("advapi32.dll", CharSet:=CharSet.Auto, SetLastError:=True)>
    Public Shared Function ConvertSidToStringSid(
                            ByVal pSID As IntPtr,
                            ByRef ptrSid As IntPtr) As Boolean
    End Function

    ''' <summary>
    ''' Returns a status code. The buffer it allocates in bufptr has to be released with
    ''' NetApiBufferFree.
    ''' </summary>
    <DllImport("Netapi32.dll", CharSet:=CharSet.Auto, SetLastError:=True)>
    Private Shared Function NetGroupGetUsers(<MarshalAs(UnmanagedType.LPWStr)> _
                                             ByVal lpServer As String, _
                                             <MarshalAs(UnmanagedType.LPWStr)> _
                                             ByVal lpGroupName As String, _
                                             ByVal level As Integer, _
                                             ByRef bufptr As IntPtr, _
                                             ByVal prefmaxsize As Integer, _
                                             ByRef entriesread As Integer, _
                                             ByRef totalentries As Integer, _
                                             ByVal hResume As IntPtr) As Integer
    End Function

    <DllImport("Netapi32.dll", CharSet:=CharSet.Auto, SetLastError:=True)>
    Private Shared Function DsGetDcName(<MarshalAs(UnmanagedType.VBByRefStr)> _
                                        ByRef lpServer As String, _
                                        <MarshalAs(UnmanagedType.VBByRefStr)> _
                                        ByRef lpDomain As String, _
                                        ByVal lpDomainGuid As Integer, _
                                        <MarshalAs(UnmanagedType.VBByRefStr)> _
                                        ByRef lpSiteName As String, _
                                        ByVal flags As DS_FLAG_FLAGSTYPE, _
                                        ByRef pDOMAIN_CONTROLLER_INFO As IntPtr) As Integer
    End Function

    <DllImport("Netapi32.dll", CharSet:=CharSet.Auto, SetLastError:=True)>
    Private Shared Function NetUserGetLocalGroups(<MarshalAs(UnmanagedType.VBByRefStr)> _
                                                  ByRef lpServer As String, _
                                                  <MarshalAs(UnmanagedType.VBByRefStr)> _
                                                  ByRef lpSystemName As String, _
                                                  ByVal prefmaxlen As Integer, _
                                                  ByVal flags As Integer, _
                                                  ByRef bufptr As IntPtr, _
                                                  ByVal buflen As Integer, _
                                                  ByRef entriesread As Integer, _
                                                  ByRef totalentries As Integer) As Integer
    End Function

    <DllImport("Netapi32.dll", CharSet:=CharSet.Auto, SetLastError:=True)>
    Private Shared Function NetApiBufferFree(ByVal buffer As IntPtr) As Integer
    End Function

#End Region

    ''' <summary>
    ''' Only sets the flag. The enumeration loops read it at the start of each entry and after each
    ''' write, so cancellation takes effect between entries, not inside one.
    ''' </summary>
    Private Sub objProcessingDlg_onReportCollectionCanceled() Handles objProcessingDlg.onReportCollectionCanceled
        mbUserCanceled = True
    End Sub

    ''' <summary>
    ''' Resolves a SID string to an account name with a two-call LookupAccountSid pattern and passes
    ''' the text back through lngError. For example, a domain "CORP" and name "Admins" give
    ''' "CORP\Admins". An empty domain gives "\Admins", which becomes "Admins". An empty domain and
    ''' an empty name reduce to an empty string, which becomes "Unknown Account".
    ''' </summary>
    Private Function TranslateAccountSidwithouttype(ByVal stresourceSID As String, ByVal strServerName As String, ByRef lngError As String) As Boolean
        ' Holds 101 bytes, more than any SID's binary form, so GetBinaryForm at offset 0 fits
        ' without an out-of-range exception.
        Dim abtBinary(100) As Byte
        Dim lngSidSize As Integer = 0
        Dim lngDomainSize As Integer = 0
        Dim strDomain As String = ""
        Dim SID_NAME_USE As Long
        Dim objSID As SecurityIdentifier
        Dim flag As Long = 0
        Dim strName As String = String.Empty
        Dim strDomainName As String = String.Empty
        Try
            ' A malformed SID string throws here, before lngError is cleared, so the caller's
            ' argument keeps the value it came in with.
            objSID = New SecurityIdentifier(stresourceSID)
            lngError = ""
            objSID.GetBinaryForm(abtBinary, 0)
            ' Sizing call. With empty buffers and zero sizes it fills lngSidSize and lngDomainSize
            ' with the lengths it needs, and its result is not checked.
            flag = LookupAccountSid(strServerName, abtBinary, strName, lngSidSize, strDomainName, lngDomainSize, SID_NAME_USE)
            ' Pads both buffers one character past the reported size so that the second call can
            ' write into them.
            strName = StrDup(lngSidSize + 1, " ")
            strDomainName = StrDup(lngDomainSize + 1, " ")
            flag = LookupAccountSid(strServerName, abtBinary, strName, lngSidSize, strDomainName, lngDomainSize, SID_NAME_USE)
            ' After the second call the size variables hold the written lengths, so Substring
            ' trims the space padding. For example, a domain size of 4 and a name size of 6 keep
            ' "CORP" and "Admins".
            strDomain = strDomainName.Substring(0, lngDomainSize) & "\" & strName.Substring(0, lngSidSize)
            ' A missing domain leaves a leading backslash. Replace removes every backslash, and
            ' Trim removes any surrounding spaces.
            If strDomain.StartsWith("\") Then
                strDomain = Trim(strDomain.Replace("\", ""))
            End If
            If String.IsNullOrEmpty(strDomain) Then
                lngError = mUnknownAccount
            Else
                lngError = strDomain
            End If
        Catch ex As Exception
            ' Failures are logged, and no exception reaches the enumeration loops.
            mGlob.WriteToLog(Err.Number, Err.Description, mstrClassName, "TranslateAccountSidwithouttype")
            strDomain = ""
        End Try
    End Function

#Region "Properties"
    Public Property AppPath() As String
        Get
            Return mAppPath
        End Get
        Set(Value As String)
            mAppPath = Value
            ' Also copies the path into the shared gstrAppPath, which other code reading mGlob
            ' sees.
            mGlob.gstrAppPath = Value
        End Set
    End Property


    ''' <summary>
    ''' Passed to ConnectToComputer on the interactive path.
    ''' </summary>
    Public Property MainWindowHandle() As Integer
        Get
            Return mlngMainWindowHandle
        End Get
        Set(ByVal value As Integer)
            mlngMainWindowHandle = value
        End Set
    End Property

    Public Property IsInteractive() As String
        Get
            Return mstrIsInteractive
        End Get
        Set(Value As String)
            mstrIsInteractive = Value
        End Set
    End Property

#End Region


    Public WriteOnly Property ErrorLogFileName() As String
        Set(ByVal Value As String)
            mstrErrorLogFileName = Value
        End Set
    End Property

    ''' <summary>
    ''' Must be set before EnumerateObjects runs with IsInteractive "Y", because that path calls the
    ''' manager late-bound.
    ''' </summary>
    Public WriteOnly Property ConnectionMGRObject As Object
        Set(value As Object)
            mobjConMGR = value
        End Set
    End Property

    ''' <summary>
    ''' Stores the target and credentials for the later enumeration, then shows the progress dialog
    ''' modally. ShowDialog blocks until the dialog closes, which PrepareReport triggers through
    ''' CloseDialog. Any error is logged rather than raised to the caller.
    ''' </summary>
    Public Sub CollectObjects(ByVal strServerName As String, ByVal strDomainName As String, ByVal strUserName As String, ByVal strPassword As String)
        On Error GoTo errHandler
        mstrServerName = strServerName
        mstrDCDomainName = strDomainName
        mstrDCUserName = strUserName
        mstrDcPassword = strPassword
        ' The mode that PrepareReport's Select Case acts on.
        mstrDataCollection = "DCGROUPS"
        objProcessingDlg = New ProcessingDLG
        Dim frmProgress As New FrmProcessingDlgSingleton
        frmProgress.Text = "Working"
        objProcessingDlg.ProgressDialog = frmProgress
        objProcessingDlg.ShowProgressBar(False)
        ' Hands this object to the dialog as its data collector.
        objProcessingDlg.DataCollectorObject = Me
        objProcessingDlg.ShowCancelButton(False)
        objProcessingDlg.ShowDialog()
        Exit Sub
errHandler:
        mGlob.WriteToLog(Err.Number, Err.Description, mstrClassName, "CollectObjects")
    End Sub

    ''' <summary>
    ''' Requires the dialog created by CollectObjects. If it is missing, the first call fails and
    ''' the error handler logs it. The enumeration runs synchronously here, and the report status is
    ''' written only afterwards.
    ''' </summary>
    Public Sub PrepareReport()
        Dim strRelationShipType As String
        Dim strReportTitle As String
        Dim strReportSubTitle As String
        Dim strTemplateName As String
        On Error GoTo errhandler
        objProcessingDlg.ShowCancelButton(False)
        objProcessingDlg.ShowProgressBar(False)
        objProcessingDlg.SetReportDescription("Preparing to collect data...")
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Arrow
        Select Case mstrDataCollection
            Case "DCGROUPS"
                EnumerateObjects(mstrServerName, mstrDCDomainName, mstrDCUserName, mstrDcPassword)
        End Select
        objProcessingDlg.CloseDialog()
        ' Traces to a not-canceled run setting mbUserForceQuit, so the type stays "D". A canceled
        ' run leaves it False, because nothing else sets it, so the type becomes "C".
        If mbUserCanceled = False Then
            mbUserForceQuit = True
        End If
        strRelationShipType = "D"
        If mbUserForceQuit = False Then
            strRelationShipType = "C"
        End If
        ' The title is the UNC form of the server, so for "dc01" it is "\\dc01".
        strReportTitle = "\\" & mstrServerName
        strReportSubTitle = ""
        strTemplateName = mstrGroupsUserCollector
        ' BackEndDatabase 0 selects the local Enumeration.ark file, and any other value selects
        ' the SQL database name. EnumerateObjects builds the same expression, so the report status
        ' and the collected rows point to one store.
        Dim strDBPath As String = IIf(BackEndDatabase = 0, CurrentPath("Enumeration.ark", True), GetSQLDBName())
        SetReportStatusForEnumeration(strReportTitle, strReportSubTitle, strTemplateName, strDBPath, strRelationShipType)
exitHandler:
        ' Reached both on success and through Resume after an error, so the wait cursor is set on
        ' either path.
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        Exit Sub
errhandler:
        mGlob.WriteToLog(Err.Number, Err.Description, mstrClassName, "PrepareReport")
        Resume exitHandler
    End Sub

    'Get the Server DC account information
    Public Sub EnumerateObjects(ByVal strServerName As String, ByVal strDomainName As String, ByVal strUserName As String, ByVal strPassword As String)
        ' Decides which credentials the enumerations bind with, then collects groups before users
        ' into the same database path. Both enumerations run whatever the credential step
        ' returned, because blnStatus is not consulted afterwards. Any exception raised by either
        ' enumeration, such as a failed LDAP bind or search, is caught and logged here.
        Dim bCanEnumerate As Boolean = False
        Dim blnStatus As Boolean
        Dim blnError As Boolean
        Dim objTargetConnectionStatus As ConMGRConnectionStatusIDs
        Dim objEnumeration As Object = Nothing
        Dim objWMIConnection As Object = Nothing
        Dim CollectionObj As Object = Nothing
        Dim objConnectionStatus As Object
        Dim objConnectionObject As Object
        blnStatus = False
        Try
            objTargetConnectionStatus = ConMGRConnectionStatusIDs.ConMGRConnectionStatusNotConnected
            bCanEnumerate = True
            If IsInteractive = "Y" Then
                ' VB's And evaluates both sides, so HasRights always attempts a bind on the
                ' interactive path. The manager is consulted only when that bind fails and no user
                ' name or password was supplied.
                If HasRights(strServerName) = False And (String.IsNullOrEmpty(strUserName) And String.IsNullOrEmpty(strPassword)) Then
                    objConnectionStatus = mobjConMGR.GetConnectionStatus(strDomainName)
                    objConnectionObject = Nothing
                    ' Replaces the fields set by CollectObjects with the stored user name and
                    ' password. These fields are what the LDAP bindings in the enumerations use.
                    If mobjConMGR.GetConnectionObject(strDomainName, objConnectionObject) Then
                        mstrDCUserName = objConnectionObject.GetInfo(ConMGRPropertyIDs.ConMGRPropertyUserName)
                        mstrDcPassword = objConnectionObject.GetInfo(ConMGRPropertyIDs.ConMGRPropertyPassword)
                        objConnectionObject = Nothing
                    End If
                    ' Compares the connection status with the login-canceled value and skips the
                    ' connection attempt when they are equal.
                    If Not objConnectionStatus = ConMGRPropertyIDs.ConMGRPropertyLoginCanceled Then
                        blnStatus = ConnectToComputer(mobjConMGR, strDomainName, strServerName, "root\cimv2", mstrDCUserName, mstrDcPassword, _
                                              objWMIConnection, bCanEnumerate, MainWindowHandle, objTargetConnectionStatus, blnError, CollectionObj)
                        ' After a failed connection the credentials are read again from the
                        ' manager, and GetNetBiosName is called with them. Its out values are
                        ' local and are discarded.
                        If blnError Then
                            If mobjConMGR.GetConnectionObject(strDomainName, objEnumeration) Then
                                mstrDCUserName = objEnumeration.GetInfo(ConMGRPropertyIDs.ConMGRPropertyUserName)
                                mstrDcPassword = objEnumeration.GetInfo(ConMGRPropertyIDs.ConMGRPropertyPassword)
                                objEnumeration = Nothing
                                Dim objUtilities As New Utilities
                                Dim strResourceDomain As String = String.Empty
                                Dim strDCName As String = String.Empty
                                Dim strResourceName As String = String.Empty
                                objUtilities.GetNetBiosName(strServerName, mstrDCUserName, mstrDcPassword, strResourceDomain, strResourceName, strDCName, IIf(IsInteractive = "Y", True, False), False)
                            End If
                        End If
                    End If
                Else
                    ' Rights were present or credentials were given, so no connection is
                    ' attempted.
                    blnStatus = True
                End If
            Else
                ' Outside interactive mode the rights check only records mHasRights, and the
                ' credentials from CollectObjects stay in use.
                mHasRights = Me.HasRights(strServerName)
            End If
            EnumerateGroups(strServerName, IIf(BackEndDatabase = 0, CurrentPath("Enumeration.ark", True), GetSQLDBName()), strDomainName)
            EnumerateUsers(strServerName, IIf(BackEndDatabase = 0, CurrentPath("Enumeration.ark", True), GetSQLDBName()), strDomainName)
        Catch ex As Exception
            mGlob.WriteToLog(Err.Number, Err.Description, mstrClassName, "EnumerateObjects")
        End Try
    End Sub

    'Enumerate the groups
    ' strDomainName = Then Enumbrated Domain
    ' mstrHostName = Enumerated Host 

    Public Function EnumerateGroups(ByVal mstrHostName As String, ByVal strDataBaseName As String, ByVal strDomainName As String) As Boolean
        ' Searches the server for group objects and writes one "Group" row per resolved account.
        ' The bind uses the stored user name and password only when both are non-empty, and the
        ' process identity otherwise. The search loads only objectSid. Each entry opens its own
        ' connection and an empty recordset, resolves the SID to a name, adds the row and closes
        ' both again.
        Dim IsdataBase As Boolean
        Dim DirSrchr As DirectorySearcher
        Dim DirEtry As DirectoryEntry
        Dim dsPropertiesToLoad As String() = {"ObjectSID"}
        Dim objHKLMDBConnection As Object = Nothing
        Dim objHKLMDBrecordset As Object = Nothing
        Dim objResult As Object
        Dim strSql As String = String.Empty
        Dim strHDLMProperty As String = String.Empty
        Dim strServerName As String = String.Empty
        Dim IsRecordSetOpen As Boolean
        Dim resEnt As SearchResult
        Dim strFullname As String
        Dim strSid As String
        objResult = Nothing
        strFullname = String.Empty
        strSid = String.Empty
        IsdataBase = False
        IsRecordSetOpen = False
        ' Value stored in the ServerName column. For host "dc01" it is "\\dc01".
        strServerName = "\\" + mstrHostName
        objProcessingDlg.SetTitle("Collecting data ...")
        objProcessingDlg.EnableCancelButton(False)
        If Not String.IsNullOrEmpty(mstrDCUserName) And Not String.IsNullOrEmpty(mstrDcPassword) Then
            DirEtry = New DirectoryEntry("LDAP://" + mstrHostName, mstrDCUserName, mstrDcPassword)
        Else
            DirEtry = New DirectoryEntry("LDAP://" + mstrHostName)
        End If
        DirSrchr = New System.DirectoryServices.DirectorySearcher(DirEtry, "(objectclass=group)", dsPropertiesToLoad)
        ' A page size of 1000 makes the search fetch results in pages, so result sets larger than
        ' the server's single-response limit are still returned in full. CacheResults False keeps
        ' the results from being cached on the client.
        DirSrchr.CacheResults = False
        DirSrchr.PageSize = 1000
        objProcessingDlg.EnableCancelButton(False)
        Dim resColl As SearchResultCollection = DirSrchr.FindAll
        ' A failed bind or search goes to the caller, EnumerateObjects, which logs it. From here on
        ' any failing statement, whether the SID conversion or the row write, is skipped and the
        ' loop goes on with the next entry.
        On Error Resume Next
        For Each resEnt In resColl
            If mbUserCanceled = True Then Exit For
            ' The connection is opened again for every entry. BackEndDatabase chooses between the
            ' file-based and SQL helper pairs, and the connection and recordset helpers must come
            ' from the same pair.
            If BackEndDatabase = 0 Then
                IsdataBase = OpenConnection(objHKLMDBConnection, strDataBaseName)
            Else
                IsdataBase = OpenDBConnectionEx(objHKLMDBConnection, strDataBaseName)
            End If
            If IsdataBase Then
                If BackEndDatabase = 0 Then
                    ' WHERE 1=2 matches no rows, so the recordset only provides the table's
                    ' columns for AddNew.
                    strSql = "SELECT * FROM [tblDCAllAccounts] WHERE 1=2"
                    IsRecordSetOpen = OpenRecordSet(objHKLMDBrecordset, strSql, objHKLMDBConnection, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic, CursorLocationEnum.adUseClient)
                Else
                    Dim strDBName As String = GetSQLTablesName()
                    ' The SQL table name is the prefix from GetSQLTablesName plus
                    ' "EnumerationtblDCAllAccounts". For example, the prefix "X_" gives
                    ' [X_EnumerationtblDCAllAccounts].
                    strSql = "SELECT * FROM [" & strDBName & "EnumerationtblDCAllAccounts] WHERE 1=2"
                    IsRecordSetOpen = OpenRecordsetEx(objHKLMDBConnection, objHKLMDBrecordset, strSql)
                End If
                If IsRecordSetOpen Then
                    Dim mPropertyname As Object
                    ' Property names are compared without regard to case, because the search
                    ' result can report the name in a different case from the one requested.
                    For Each mPropertyname In resEnt.Properties.PropertyNames
                        strHDLMProperty = CStr(mPropertyname)
                        If String.Equals(strHDLMProperty, "ObjectSID", StringComparison.InvariantCultureIgnoreCase) Then
                            Dim SIDObject As Object = resEnt.Properties("ObjectSID").Item(0)
                            Dim SIDBinary(100) As Byte
                            Dim SidString(100) As Object
                            ' The SID bytes are copied through an Object array into a 101-byte
                            ' buffer. SecurityIdentifier reads the SID's length from its own
                            ' header, so the trailing zero bytes are ignored.
                            resEnt.Properties("ObjectSID").Item(0).CopyTo(SidString, 0)
                            SidString.CopyTo(SIDBinary, 0)
                            Dim ObjectSid As New SecurityIdentifier(SIDBinary, 0)
                            strSid = ObjectSid.ToString()
                            Dim objUtilities As New Utilities
                            Dim strResourceDomain As String = String.Empty
                            Dim strDCName As String = String.Empty
                            Dim strResourceName As String = String.Empty
                            'Get the NetBios Name of the resource 
                            objUtilities.GetNetBiosName(mstrHostName, mstrDCUserName, mstrDcPassword, strResourceDomain, strResourceName, strDCName, IIf(IsInteractive = "Y", True, False), False)
                            Call TranslateAccountSidwithouttype(strSid, mstrHostName, strFullname)
                        End If
                    Next
                    objProcessingDlg.SetReportDescription("Collecting :" & Space(1) & strFullname)
                    objHKLMDBrecordset.AddNew()
                    'Add account Name here 
                    If Not String.IsNullOrEmpty(strFullname) Then
                        ' Columns written for each account: the domain argument, the UNC server
                        ' name, the resolved name and the fixed type.
                        objHKLMDBrecordset("DomainName") = strDomainName
                        objHKLMDBrecordset("ServerName") = strServerName
                        objHKLMDBrecordset("Account Name") = strFullname
                        objHKLMDBrecordset("Account Type") = "Group"
                        objHKLMDBrecordset.Update()
                    End If
                    objProcessingDlg.SetReportDescription("Collecting data for group:" & Space(1) & strFullname)
                    If mbUserCanceled = True Then
                        Exit For
                    End If
                End If
                ' The recordset is closed after every entry, and the connection is closed even
                ' when opening it failed.
                CloseRecordset(objHKLMDBrecordset, True)
            End If
            CloseConnection(objHKLMDBConnection)
        Next
        If objHKLMDBConnection IsNot Nothing Then objHKLMDBConnection = Nothing
        If objHKLMDBrecordset IsNot Nothing Then objHKLMDBrecordset = Nothing
        ' Disposing the result collection, the searcher and the entry releases the directory
        ' handles they hold.
        If resColl IsNot Nothing Then resColl.Dispose()
        DirSrchr.Dispose()
        DirEtry.Dispose()
        DirEtry = Nothing
        DirSrchr = Nothing
        strSql = Nothing
        strServerName = Nothing
        strHDLMProperty = Nothing
        objResult = Nothing
        strFullname = Nothing
        strSid = Nothing
    End Function

    'Enumerate the users
    ' strDomainName = Then Enumbrated Domain
    ' mstrHostName = Enumerated Host 
    Public Function EnumerateUsers(ByVal mstrHostName As String, ByVal strDataBaseName As String, ByVal strDomainName As String) As Boolean
        ' Works the same way as EnumerateGroups but searches for people and writes "User" rows.
        ' The objectCategory=person term keeps computer objects out, since they also carry
        ' objectClass user. Here AddNew runs only after the resolved name is checked to be
        ' non-empty.
        Dim IsdataBase As Boolean
        Dim DirSrchr As DirectorySearcher
        Dim DirEtry As DirectoryEntry
        Dim dsPropertiesToLoad As String() = {"objectSid"}
        Dim objHKLMDBConnection As Object = Nothing
        Dim objHKLMDBrecordset As Object = Nothing
        Dim objResult As Object
        Dim strSql As String = String.Empty
        Dim strHDLMProperty As String = String.Empty
        Dim strServerName As String = String.Empty
        Dim IsRecordSetOpen As Boolean
        Dim resEnt As SearchResult
        Dim strFullname As String
        Dim strSid As String
        objResult = Nothing
        strFullname = String.Empty
        strSid = String.Empty
        IsdataBase = False
        IsRecordSetOpen = False
        strServerName = "\\" + mstrHostName
        objProcessingDlg.SetTitle("Collecting data ...")
        objProcessingDlg.EnableCancelButton(False)
        If Not String.IsNullOrEmpty(mstrDCUserName) And Not String.IsNullOrEmpty(mstrDcPassword) Then
            DirEtry = New DirectoryEntry("LDAP://" + mstrHostName, mstrDCUserName, mstrDcPassword)
        Else
            DirEtry = New DirectoryEntry("LDAP://" + mstrHostName)
        End If
        ' Both terms must match: a user-class object whose category is person.
        DirSrchr = New System.DirectoryServices.DirectorySearcher(DirEtry, "(&(objectClass=user)(objectCategory=person))", dsPropertiesToLoad)
        DirSrchr.CacheResults = False
        DirSrchr.PageSize = 1000
        objProcessingDlg.EnableCancelButton(False)
        Dim resColl As SearchResultCollection = DirSrchr.FindAll
        ' As in EnumerateGroups, a failed bind or search goes to the caller.
        On Error Resume Next
        For Each resEnt In resColl
            If mbUserCanceled = True Then Exit For
            If BackEndDatabase = 0 Then
                IsdataBase = OpenConnection(objHKLMDBConnection, strDataBaseName)
            Else
                IsdataBase = OpenDBConnectionEx(objHKLMDBConnection, strDataBaseName)
            End If
            If IsdataBase Then
                If BackEndDatabase = 0 Then
                    strSql = "SELECT * FROM [tblDCAllAccounts] WHERE 1=2"
                    IsRecordSetOpen = OpenRecordSet(objHKLMDBrecordset, strSql, objHKLMDBConnection, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic, CursorLocationEnum.adUseClient)
                Else
                    Dim strDBName As String = GetSQLTablesName()
                    strSql = "SELECT * FROM [" & strDBName & "EnumerationtblDCAllAccounts] WHERE 1=2"
                    IsRecordSetOpen = OpenRecordsetEx(objHKLMDBConnection, objHKLMDBrecordset, strSql)
                End If
                If IsRecordSetOpen Then
                    Dim mPropertyname As Object
                    For Each mPropertyname In resEnt.Properties.PropertyNames
                        strHDLMProperty = CStr(mPropertyname)
                        If String.Equals(strHDLMProperty, "ObjectSID", StringComparison.InvariantCultureIgnoreCase) Then
                            Dim SIDObject As Object = resEnt.Properties("ObjectSID").Item(0)
                            Dim SIDBinary(100) As Byte
                            Dim SidString(100) As Object
                            resEnt.Properties("ObjectSID").Item(0).CopyTo(SidString, 0)
                            SidString.CopyTo(SIDBinary, 0)
                            Dim ObjectSid As New SecurityIdentifier(SIDBinary, 0)
                            strSid = ObjectSid.ToString()
                            Dim objUtilities As New Utilities
                            Dim strResourceDomain As String = String.Empty
                            Dim strDCName As String = String.Empty
                            Dim strResourceName As String = String.Empty
                            'Get the NetBios Name of the resource 
                            objUtilities.GetNetBiosName(mstrHostName, mstrDCUserName, mstrDcPassword, strResourceDomain, strResourceName, strDCName, IIf(IsInteractive = "Y", True, False), False)
                            Call TranslateAccountSidwithouttype(strSid, mstrHostName, strFullname)
                        End If
                    Next
                    objProcessingDlg.SetReportDescription("Collecting :" & Space(1) & strFullname)
                    ' An empty resolved name adds no row for this entry.
                    If Not String.IsNullOrEmpty(strFullname) Then
                        objHKLMDBrecordset.AddNew()
                        objHKLMDBrecordset("DomainName") = strDomainName
                        objHKLMDBrecordset("ServerName") = strServerName
                        objHKLMDBrecordset("Account Name") = strFullname
                        objHKLMDBrecordset("Account Type") = "User"
                        objHKLMDBrecordset.Update()
                    End If
                    objProcessingDlg.SetReportDescription("Collecting data for user:" & Space(1) & strFullname)
                    ' Cancellation is also checked after each write, so the loop stops without
                    ' opening a connection for the next entry.
                    If mbUserCanceled = True Then
                        Exit For
                    End If
                End If
                CloseRecordset(objHKLMDBrecordset, True)
            End If
            CloseConnection(objHKLMDBConnection)
        Next
        If objHKLMDBConnection IsNot Nothing Then objHKLMDBConnection = Nothing
        If objHKLMDBrecordset IsNot Nothing Then objHKLMDBrecordset = Nothing
        ' Releases the paged result set before the searcher and the entry are disposed.
        If resColl IsNot Nothing Then resColl.Dispose()
        DirSrchr.Dispose()
        DirEtry.Dispose()
        DirEtry = Nothing
        DirSrchr = Nothing
        strSql = Nothing
        strServerName = Nothing
        strHDLMProperty = Nothing
        objResult = Nothing
        strFullname = Nothing
        strSid = Nothing
    End Function

    ''' <summary>
    ''' Tests access by binding to LDAP with the process identity and reading the Guid, which forces
    ''' the bind to happen. Any exception yields False. The result is both returned and stored in
    ''' mHasRights, and the entry is disposed in Finally on either path.
    ''' </summary>
    Public Function HasRights(ByVal strServerName As String) As Boolean
        Dim DirEntryAD As DirectoryEntry = Nothing
        Dim retval As Boolean = False
        Dim strGuid As String = String.Empty
        Try
            DirEntryAD = New DirectoryEntry("LDAP://" & strServerName)
            strGuid = DirEntryAD.Guid.ToString
            retval = True
            mHasRights = True
        Catch ex As Exception
            retval = False
            mHasRights = False
        Finally
            If DirEntryAD IsNot Nothing Then DirEntryAD.Dispose()
            DirEntryAD = Nothing
        End Try
        Return retval
    End Function
End Class
End Namespace
