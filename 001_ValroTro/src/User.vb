' Collects the groups found under a directory server over LDAP into a report database, along with
' each group's members, while a progress dialog shows its work. CollectDCGroups stores the server,
' domain and database names, sets the tab name and shows a ProcessingDialog that holds this object
' as its data collector. PrepareReport relies on that dialog: it routes the "DCGROUPS" tab to
' CollectGroups, closes the dialog and stores a done or canceled status. CollectGroups checks that
' the server can be bound with the current account, otherwise optionally prompts for credentials,
' and then EnumerateGroups writes one row per group and hands each group to GetGroupMembers1,
' which stores members found by primary group token and by the member attribute. Every directory
' bind shares the credential fields, and the cancel flag raised by the dialog's event stops the
' group and member loops.
Option Strict Off
Option Explicit On 
Imports System.DirectoryServices
Imports System.Management
Imports System.Runtime.InteropServices

Public Class User
    ''' <summary>
    ''' Module label passed to WriteToLog and SetErrorInfo, so log and error entries from this class
    ''' share one name.
    ''' </summary>
    Private Const MODULE_NAME As String = "Users-Group-Members"
    Private mstrAppPath As String
    ''' <summary>
    ''' User name and password used by every DirectoryEntry opened with explicit credentials; when
    ''' ShowConnectAsDialog succeeds, CollectGroups passes these fields ByRef, so they are
    ''' overwritten with what the user entered.
    ''' </summary>
    Private mstrUserName As String
    Private mstrPassword As String
    Private mstrDomainName As String
    ''' <summary>
    ''' Chooses the branch in PrepareReport and is passed to SetReportStatus; CollectDCGroups sets
    ''' it to "DCGROUPS", the only value PrepareReport handles.
    ''' </summary>
    Private mstrTabName As String
    Private mstrHostName As String
    Private mstrErrorLogFile As String
    Private mstrReportID As String
    Private mstrReportDBName As String
    ''' <summary>
    ''' Set by the dialog's cancel event and read after each group row and after each primary-group
    ''' member; no method in this class clears it.
    ''' </summary>
    Private mblnReportCollectionCanceled As Boolean
    ''' <summary>
    ''' Set True by PrepareReport when the run was not canceled; together with the cancel flag it
    ''' decides between report status "D" and "C".
    ''' </summary>
    Private mblnReportCollectionComplete As Boolean
    ''' <summary>
    ''' WithEvents lets the dialog's cancel event reach objProcessingDlg_onReportCollectionCanceled;
    ''' all progress text and the cancel button go through this object.
    ''' </summary>
    Private WithEvents objProcessingDlg As ProcessingDialog
    ''' <summary>
    ''' Holds the name of the group most recently read in EnumerateGroups and is used for the
    ''' progress text.
    ''' </summary>
    Private mstrGroupName As String = String.Empty
    Private mstrGroupID As String = String.Empty
    Private mstrScanProfileName As String
    Private strInteractive As String
    ''' <summary>
    ''' Owner window handle given to the credential prompt in CollectGroups.
    ''' </summary>
    Private lngCurrentGroup As Long = Nothing
    Private lngTotalGroup As Long = Nothing
    Private lngParentWindowHandle As Long = Nothing
    Private lnglockhandle As Long = Nothing
    Private mobjConnectionMGR As Object
    ''' <summary>
    ''' Relative IDs of built-in domain groups, compared in GetGroupMembers1 against the
    ''' primarygrouptoken read from a group.
    ''' </summary>
    Enum RID
        DOMAIN_USERS = 513
        DOMAIN_CONTROLLERS = 516
        DOMAIN_COMPUTERS = 515
        DOMAIN_GUESTS = 514
        DOMAIN_CERT_ADMINS = 517
        DOMAIN_SCHEMA_ADMINS = 518

    End Enum
    Public WriteOnly Property ConnectionMGRObject() As Object
        Set(ByVal value As Object)
            mobjConnectionMGR = value
        End Set
    End Property
    Public Property LockWindowHandle() As Long
        Get
            Return lnglockhandle
        End Get
        Set(ByVal value As Long)
            lnglockhandle = value
        End Set
    End Property
    Public Property GetTotalGroups() As Long
        Get
            Return lngTotalGroup
        End Get
        Set(ByVal value As Long)
            lngTotalGroup = value
        End Set
    End Property

    ''' <summary>
    ''' Only the exact value "Y" lets CollectGroups show the credential prompt when the current
    ''' account can't bind; any other value, including Nothing, skips collection for that host.
    ''' </summary>
    Public Property IsInteractive() As String
        Get
            Return strInteractive
        End Get
        Set(ByVal value As String)
            strInteractive = value
        End Set
    End Property
    ''' <summary>
    ''' Setting the path also copies it into the shared gstrAppPath, so code that reads that global
    ''' sees the same folder.
    ''' </summary>
    Public Property AppPath() As String
        Get
            AppPath = mstrAppPath
        End Get
        Set(ByVal Value As String)
            mstrAppPath = Value
            gstrAppPath = Value
        End Set
    End Property
    Public WriteOnly Property ErrorLogFileName() As String
        Set(ByVal Value As String)
            mstrErrorLogFile = Value
        End Set
    End Property
    Public WriteOnly Property HostName() As String
        Set(ByVal Value As String)
            mstrHostName = Value
        End Set
    End Property
    Public WriteOnly Property ConnectAsPassword() As String
        Set(ByVal Value As String)
            mstrPassword = Value
        End Set
    End Property
    Public WriteOnly Property DomainName() As String
        Set(ByVal Value As String)
            mstrDomainName = Value
        End Set
    End Property
    Public WriteOnly Property ConnectAsUser() As String
        Set(ByVal Value As String)
            mstrUserName = Value
        End Set
    End Property
    ''' <summary>
    ''' Adds a backslash only when the path lacks one: "C:\App" with "x.log" gives "C:\App\x.log",
    ''' and "C:\App\" gives the same; an empty path yields "\x.log".
    ''' </summary>
    Public Function CurrentPath(ByRef strFileName As String) As String
        CurrentPath = mstrAppPath & IIf(Not Right(mstrAppPath, 1) = "\", "\", "") & strFileName
    End Function
    ''' <summary>
    ''' Stores the target host, domain, report database and tab name, then builds the progress
    ''' dialog with this object as its data collector. The progress bar and the cancel button start
    ''' hidden and disabled. Any error is logged and the method returns.
    ''' </summary>
    Public Sub CollectDCGroups(ByVal strServerName As String, ByVal strDatabasename As String, ByVal strDomainName As String)
        On Error GoTo ERROR_HANDLER
        mstrHostName = strServerName
        mstrDomainName = strDomainName
        mstrReportDBName = strDatabasename
        mstrTabName = "DCGROUPS"


        ' A new dialog is built on each call and replaces any earlier one in objProcessingDlg, and
        ' WithEvents moves the cancel handler to the new object.
        objProcessingDlg = New ProcessingDialog
        Dim objDialog As New frmProgressDialog
        objDialog.Text = "Working"


        objProcessingDlg.ProgressDialog = objDialog
        objProcessingDlg.ShowProgressBar(False)
        objProcessingDlg.DataCollectorObject = Me
        objProcessingDlg.ShowCancelButton(False)
        objProcessingDlg.CancelButtonEnabled = False
        ' ShowDialog comes last, so host, database and tab name are in place before the dialog
        ' runs.
        objProcessingDlg.ShowDialog()

        Exit Sub
ERROR_HANDLER:
    WriteToLog(Err.Number, Err.Description, MODULE_NAME, "CollectDCGroups")
    End Sub
    ''' <summary>
    ''' Requires objProcessingDlg from CollectDCGroups, since its first statement uses the dialog.
    ''' Only the "DCGROUPS" tab collects anything; any other tab name goes straight to closing the
    ''' dialog and writing the status. An error raised before SetReportStatus skips it, is logged
    ''' and leaves through EXIT_HANDLER.
    ''' </summary>
    Public Sub PrepareReport()
        On Error GoTo ERROR_HANDLER
        objProcessingDlg.EnableCancelButton(False)
        objProcessingDlg.ShowProgressBar(False)
        objProcessingDlg.SetReportDescription("Preparing to collect report...")
        System.Windows.Forms.Cursor.Current = Cursors.Default
        Select Case mstrTabName
            Case "DCGROUPS"

                Call CollectGroups()
        End Select

        objProcessingDlg.CloseDialog()


        ' Worked cases: an uncanceled run sets complete to True and the status stays "D"; a
        ' canceled run leaves complete False on a fresh object, so the status becomes "C".
        If Not mblnReportCollectionCanceled = True Then
            mblnReportCollectionComplete = True
        End If
        Dim strReportStatus As String
        strReportStatus = "D"

        If mblnReportCollectionComplete = False Then
            strReportStatus = "C"
        End If

        ' The host is passed in UNC form, so "srv1" becomes "\\srv1".
        Call SetReportStatus("\\" & mstrHostName, mstrReportID, mstrTabName, mstrReportDBName, strReportStatus)

EXIT_HANDLER:
        ' Both the normal exit and the error path pass here, so the wait cursor is set whichever
        ' way the method ends.
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        Exit Sub
ERROR_HANDLER:
        WriteToLog(Err.Number, Err.Description, MODULE_NAME, "PrepareReport")
        Resume EXIT_HANDLER
    End Sub
    ''' <summary>
    ''' First tries a bind with the process's own account through HasRights, and on success reads
    ''' groups using the credential fields as they stand. Otherwise, only in interactive mode, the
    ''' user is prompted, and a successful prompt fills mstrUserName and mstrPassword before
    ''' enumeration. In non-interactive mode nothing is collected and no error row is stored, but
    ''' the finished line is still logged.
    ''' </summary>
    Public Sub CollectGroups()
        Try
            System.Windows.Forms.Cursor.Current = Cursors.Default
            WriteToLog(0, "Collecting group details for" & Space(1) & mstrHostName, "", "")
            If HasRights() = True Then
                EnumerateGroups()

            Else

                If IsInteractive = "Y" Then


                    If ShowConnectAsDialog(mstrHostName, mstrDomainName, lngParentWindowHandle, mstrUserName, mstrPassword) = True Then
                        EnumerateGroups()
                    Else
                        ' Reached when the prompt was canceled, failed or its credentials didn't
                        ' bind; for several of these ShowConnectAsDialog has already stored a more
                        ' specific error row.
                        SetErrorInfo(mstrReportDBName, mstrHostName, mstrReportID, "Access is denied", Err.Number, "Invalid username or password", MODULE_NAME, "Collect Groups")
                    End If
                End If
            End If
            WriteToLog(0, "Finished collecting group details for" & Space(1) & mstrHostName, "", "")

        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "Colect Groups")
        Finally
            System.Windows.Forms.Cursor.Current = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Counts group objects under the server with the same filter, paging and credentials as
    ''' EnumerateGroups, walking the whole result set. On an error the failure is logged and the
    ''' function ends without reaching Return, so it yields its default of 0.
    ''' </summary>
    Public Function GetGroupsCount() As Long
        Dim lngCount As Long
        lngCount = 0
        Dim objRootDSE As DirectoryEntry
        Dim objSearcher As DirectorySearcher

        Try

            objRootDSE = New DirectoryEntry("LDAP://" & mstrHostName, mstrUserName, mstrPassword)


            objSearcher = New DirectorySearcher(objRootDSE, "(objectclass=group)")
            ' A non-zero page size makes the searcher fetch results page by page, so groups beyond
            ' the server's per-query limit are still counted.
            objSearcher.PageSize = 1000
            objSearcher.CacheResults = False

            For Each objsearchResult As Object In objSearcher.FindAll
                lngCount = lngCount + 1
            Next

            Return lngCount


        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetGroupsCount")
        Finally
            objRootDSE = Nothing
            objSearcher = Nothing
        End Try

    End Function
    ''' <summary>
    ''' Reads every group under the host and, for each one, writes a row to tblAllGroups1 with the
    ''' server in UNC form, the group name and its description, then collects that group's members.
    ''' Progress text and the cancel check run once per group. Errors outside the per-row handling
    ''' are logged and end the enumeration.
    ''' </summary>
    Public Function EnumerateGroups() As Boolean
        Dim objConnection As Object = Nothing
        Dim objRecordset As Object = Nothing
        Dim objRootDSE As DirectoryEntry
        Dim varValue As Object = Nothing
        Dim objSearcher As DirectorySearcher
        Dim strSQL As String = String.Empty
        Dim strServerPath As String = String.Empty

        Dim strProp As String = String.Empty
        Dim strgroupname As String
        Dim strgroupdescription As String = String.Empty
        Dim arrAttrb() As String
        Dim objSearchResult As SearchResult
        varValue = Nothing
        strgroupdescription = String.Empty
        strgroupname = String.Empty
        Try
            Call objProcessingDlg.SetTitle("Collecting details ...")
            Call objProcessingDlg.EnableCancelButton(False)
            strServerPath = "\\" & mstrHostName
            ' Binds to the host's default naming context with the stored credentials; the bind
            ' happens lazily when the search runs.
            objRootDSE = New DirectoryEntry("LDAP://" & mstrHostName, mstrUserName, mstrPassword)

            ReDim arrAttrb(1)
            arrAttrb(0) = "name"
            arrAttrb(1) = "description"

            objSearcher = New DirectorySearcher(objRootDSE, "(objectclass=group)")
            objSearcher.CacheResults = False
            objSearcher.PageSize = 1000

            ' The cancel button is turned on only after the search is set up; the cancel flag
            ' itself is read once each group row has been stored.
            objProcessingDlg.EnableCancelButton(True)

            'to collect the groups and their descriptions
            'DirectoryEntry allows to access a single node

            Using objAllResults As SearchResultCollection = objSearcher.FindAll
            For Each objSearchResult In objAllResults
                strgroupname = String.Empty
                strgroupdescription = String.Empty

                ' A connection and recordset are opened and closed for each group, so a failed
                ' open skips only that group's row and members.
                If OpenConnection(objConnection, mstrReportDBName) = True Then
                    ' WHERE 1=2 matches no rows, giving an empty recordset that still carries the
                    ' table's columns for AddNew.
                    strSQL = "SELECT * FROM [tblAllGroups1] WHERE 1=2"
                    If OpenRecordSet(objRecordset, strSQL, objConnection, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic, CursorLocationEnum.adUseServer) Then


                        'collecting the group name and group descriptin
                        For Each strProp In objSearchResult.Properties.PropertyNames
                            ' Only the name and description attributes are used; when one has
                            ' several values, the last one read wins, and a missing description
                            ' stays empty.
                            If strProp = "name" Or strProp = "description" Then
                                If strProp = "name" Then
                                    For Each varValue In objSearchResult.Properties("name")
                                        strgroupname = varValue.ToString
                                        ' Copied to the field so the progress text below can name
                                        ' the group.
                                        mstrGroupName = varValue.ToString
                                    Next
                                End If

                                If strProp = "description" Then
                                    For Each varValue In objSearchResult.Properties("description")
                                        strgroupdescription = varValue.ToString
                                    Next
                                End If
                            End If
                        Next
                        ' Adding new record to the [tblAllGroups1] table and passing values to it
                        objRecordset.AddNew()
                        ' Stored in UNC form, such as "\\srv1", the same value later passed to
                        ' GetGroupMembers1 and written into the member rows.
                        objRecordset("Server Name") = strServerPath
                        objRecordset("Group Name") = strgroupname
                        objRecordset("Description") = strgroupdescription
                        ' When Err reports an error at this point, it is logged and the pending
                        ' row is canceled before Update.
                        If Err.Number <> 0 Then
                            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "EnumerateGroups")
                            objRecordset.CancelUpdate()
                        End If
                        objRecordset.Update()
                        Call objProcessingDlg.SetReportDescription("Collecting details for group:" & Space(1) & mstrGroupName)

                        ' Checked after the group row is stored but before its members are read,
                        ' so a cancel keeps the current group's row without its members and ends
                        ' the loop.
                        If mblnReportCollectionCanceled Then Exit For
                        ' The result's Path is the group's full LDAP path, which GetGroupMembers1
                        ' binds to with the stored credentials.
                        Call GetGroupMembers1(strServerPath, objSearchResult.Path, strgroupname, strgroupdescription)

                    End If
                    Call CloseRecordset(objRecordset, True)
                End If
                Call CloseConnection(objConnection)
            Next
            End Using
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "EnumerateGroups")
        Finally

            ' Clears local references on every exit; the result collection has already been
            ' released by the Using block.
            If Not objConnection Is Nothing Then objConnection = Nothing
            If Not objRecordset Is Nothing Then objRecordset = Nothing
            objRootDSE = Nothing
            objSearcher = Nothing
            strSQL = Nothing
            strServerPath = Nothing
            strProp = Nothing
            varValue = Nothing
            strgroupname = Nothing
            strgroupdescription = Nothing
        End Try

    End Function
    ''' <summary>
    ''' Stores two kinds of members under the group's name and description: accounts whose
    ''' primarygroupid matches the group's token, through EnumerateEntireDirectory, and then each
    ''' distinguished name in the group's member attribute, through StoreUserProperties1. The
    ''' primary-group search is needed because the member attribute does not list accounts that hold
    ''' the group as their primary group.
    ''' </summary>
    Public Function GetGroupMembers1(ByVal FormattedServerName As String, _
             ByVal strGrouppath As String, _
             ByVal GroupName As String, _
             ByVal GroupDescription As String) As Boolean
        Dim BindedGroupEntry As System.DirectoryServices.DirectoryEntry
        Dim lngGRouptoken As Integer
        Try
            BindedGroupEntry = New System.DirectoryServices.DirectoryEntry(strGrouppath, mstrUserName, mstrPassword)
            If Not BindedGroupEntry Is Nothing Then
                ' If the token can't be read, lngGRouptoken keeps its starting value of 0, so the
                ' primary-group search then looks for primarygroupid=0.
                Call GetGroupToken(BindedGroupEntry, lngGRouptoken)
                If lngGRouptoken = RID.DOMAIN_CERT_ADMINS _
                    Or lngGRouptoken = RID.DOMAIN_COMPUTERS _
                    Or lngGRouptoken = RID.DOMAIN_CONTROLLERS _
                    Or lngGRouptoken = RID.DOMAIN_GUESTS _
                    Or lngGRouptoken = RID.DOMAIN_USERS _
                    Or lngGRouptoken = RID.DOMAIN_SCHEMA_ADMINS Then

                    Call EnumerateEntireDirectory(lngGRouptoken, GroupName, GroupDescription)
                    ' Each member value is a distinguished name such as "CN=a,DC=b", which
                    ' StoreUserProperties1 prefixes with the host to bind.
                    For Each varMember As Object In BindedGroupEntry.Properties("member")
                        Call StoreUserProperties1(FormattedServerName, varMember.ToString, GroupName, GroupDescription)
                    Next
                Else
                    Call EnumerateEntireDirectory(lngGRouptoken, GroupName, GroupDescription)
                    For Each varMember As Object In BindedGroupEntry.Properties("member")
                        Call StoreUserProperties1(FormattedServerName, varMember.ToString, GroupName, GroupDescription)
                    Next
                End If

            End If
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetGroupMembers1")
        Finally
            BindedGroupEntry = Nothing
        End Try

    End Function
    ''' <summary>
    ''' primarygrouptoken is a computed attribute that isn't loaded by default, so RefreshCache asks
    ''' the server for it before it is read. Each value goes through a String into the Integer under
    ''' Option Strict Off; if several came back the last wins, and if none did, lngGroupToken keeps
    ''' its incoming value. Errors are logged and not passed on.
    ''' </summary>
    Public Sub GetGroupToken(ByVal BindedGroupEntry As DirectoryServices.DirectoryEntry, ByRef lngGroupToken As Integer)
        Dim strToken As String
        Try
            If Not BindedGroupEntry Is Nothing Then

                BindedGroupEntry.RefreshCache(New String() {"primarygrouptoken"})

                For Each varPrimaryGroupToken As Object In BindedGroupEntry.Properties("primarygrouptoken")
                    strToken = varPrimaryGroupToken
                    lngGroupToken = strToken
                Next

            End If


        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetGroupToken")
        End Try
    End Sub
    ''' <summary>
    ''' Binds to one member by distinguished name, reads its name and displayname, and appends a row
    ''' to tblGroups1 with the host, group name, group description and the member's name. Under On
    ''' Error Resume Next a failed bind or read doesn't stop the method; when Err reports an error
    ''' as the row is filled, it is logged and the row canceled before Update.
    ''' </summary>
    Public Function StoreUserProperties1(ByVal FormattedServerName As String, _
            ByVal UserAdspath As String, _
            ByVal strGroupName As String, _
            ByVal strGroupDescription As String) As Boolean
        Dim objConnection As Object = Nothing
        Dim objRecordset As Object = Nothing
        Dim DirEntry As System.DirectoryServices.DirectoryEntry
        Dim strUserPath As String = String.Empty
        Dim strSQL As String = String.Empty
        Dim strAdsPath As String = String.Empty
        Dim strUserLocation As String = String.Empty
        Dim strUserDisplayname As String = String.Empty
        Dim strUserName As String = String.Empty
        Dim strGroupMember As String
        strUserLocation = String.Empty
        strGroupMember = String.Empty

        On Error Resume Next
        Dim strUserName1 As String
        strUserPath = "LDAP://" & mstrHostName & "/" & UserAdspath
        DirEntry = New System.DirectoryServices.DirectoryEntry(strUserPath, mstrUserName, mstrPassword)
        ' The loop keeps the last value it sees; with no value strUserName stays empty.
        For Each varUserName As Object In DirEntry.Properties("name")
            strUserName1 = varUserName
            strUserName = strUserName1
        Next

        Dim strDisplayname1 As String
        For Each varDisplayName As Object In DirEntry.Properties("displayname")
            strDisplayname1 = varDisplayName
            strUserLocation = strDisplayname1
        Next

        ' The progress line names each member as it is stored, using the same dialog set up by
        ' CollectDCGroups.
        objProcessingDlg.SetReportItemDescription("Currently processing:" & Space(1) & strUserName)
        If OpenConnection(objConnection, mstrReportDBName) = True Then
            'setting path and opening connection to the database
            strSQL = "SELECT * FROM [tblGroups1] WHERE 1=2"
            ' Same empty-recordset technique as EnumerateGroups: the query returns no rows but
            ' exposes the columns for AddNew.
            If OpenRecordSet(objRecordset, strSQL, objConnection, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic, CursorLocationEnum.adUseServer) Then
                objRecordset.Addnew()
                'assigning value to the various members in rcrdset
                objRecordset("Host Name") = FormattedServerName
                objRecordset("Member of") = strGroupName
                objRecordset("Membership Group Description") = strGroupDescription
                ' Display Name and Account Name both receive the member's name attribute.
                objRecordset("Display Name") = strUserName
                objRecordset("Account Name") = strUserName

                If Err.Number <> 0 Then
                    WriteToLog(Err.Number, Err.Description, MODULE_NAME, "StoreUserProperties1")
                    objRecordset.CancelUpdate()
                End If
                objRecordset.Update()
            End If
            Call CloseRecordset(objRecordset, True)
        End If
        ' CloseConnection is called even when opening failed, as in EnumerateGroups.
        Call CloseConnection(objConnection)

        If Not objConnection Is Nothing Then objConnection = Nothing
        If Not objRecordset Is Nothing Then objRecordset = Nothing
        strUserName = Nothing
        If Not DirEntry Is Nothing Then DirEntry = Nothing
        strUserPath = Nothing
        strSQL = Nothing
        strAdsPath = Nothing
        strUserLocation = Nothing
        strUserDisplayname = Nothing
        strUserName = Nothing
        strGroupMember = Nothing
    End Function
    ''' <summary>
    ''' Stores one primary-group member found by EnumerateEntireDirectory. It receives a complete
    ''' LDAP path from a search result and binds to it as is, and it builds the UNC host itself. The
    ''' same rules apply as in StoreUserProperties1: no statement's error stops it, and an error
    ''' held by Err when the row is filled is logged and the row canceled.
    ''' </summary>
    Public Function StoreUserProperties2(ByVal UserAdspath As String, _
            ByVal strGroupName As String, _
            ByVal strGroupDescription As String) As Boolean
        Dim objConnection As Object = Nothing
        Dim objRecordset As Object = Nothing
        Dim DirEntry As System.DirectoryServices.DirectoryEntry
        Dim strUserPath As String = String.Empty
        Dim strSQL As String = String.Empty
        Dim strAdsPath As String = String.Empty
        Dim strUserLocation As String = String.Empty
        Dim strUserDisplayname As String = String.Empty
        Dim strUserName As String = String.Empty
        Dim strGroupMember As String
        strUserLocation = String.Empty
        strGroupMember = String.Empty
        On Error Resume Next
        DirEntry = New System.DirectoryServices.DirectoryEntry(UserAdspath, mstrUserName, mstrPassword)
        Dim strusrname As String
        For Each varUserName As Object In DirEntry.Properties("name")
            strusrname = varUserName
            strUserName = strusrname
        Next
        Dim strdisplayuser As String
        For Each varDisplayName As Object In DirEntry.Properties("displayname")
            strdisplayuser = varDisplayName
            strUserLocation = strdisplayuser
        Next

        objProcessingDlg.SetReportItemDescription("Currently processing:" & Space(1) & strUserName)
        If OpenConnection(objConnection, mstrReportDBName) = True Then
            'setting path and opening connection to the database
            strSQL = "SELECT * FROM [tblGroups1] WHERE 1=2"
            If OpenRecordSet(objRecordset, strSQL, objConnection, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic, CursorLocationEnum.adUseServer) Then
                objRecordset.Addnew()
                'assigning value to the various members in rcrdset
                objRecordset("Host Name") = "\\" & mstrHostName
                objRecordset("Member of") = strGroupName
                objRecordset("Membership Group Description") = strGroupDescription
                objRecordset("Display Name") = strUserName
                objRecordset("Account Name") = strUserName

                If Err.Number <> 0 Then
                    WriteToLog(Err.Number, Err.Description, MODULE_NAME, "StoreUserProperties2")
                    objRecordset.CancelUpdate()
                End If
                objRecordset.Update()
            End If
            Call CloseRecordset(objRecordset, True)
        End If
        Call CloseConnection(objConnection)

        If Not objConnection Is Nothing Then objConnection = Nothing
        If Not objRecordset Is Nothing Then objRecordset = Nothing
        If Not DirEntry Is Nothing Then DirEntry = Nothing
        strUserName = Nothing
        strUserPath = Nothing
        strSQL = Nothing
        strAdsPath = Nothing
        strUserLocation = Nothing
        strUserDisplayname = Nothing
        strUserName = Nothing
        strGroupMember = Nothing
    End Function
    ''' <summary>
    ''' Binds with the process's own security context, since no user name or password is passed, and
    ''' reads the entry's Guid, which forces the bind to take place. Any failure is logged and
    ''' yields False, which sends CollectGroups to the credential prompt path.
    ''' </summary>
    Public Function HasRights() As Boolean
        Dim objDirEntry As DirectoryEntry

        Dim strGUID As String = String.Empty
        HasRights = False
        Try
            objDirEntry = New System.DirectoryServices.DirectoryEntry("LDAP://" & mstrHostName)
            strGUID = objDirEntry.Guid.ToString
            HasRights = True
        Catch ex As Exception
            HasRights = False
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "Has Rights")
        Finally
            ' The entry is disposed only when it was created; a failure inside the constructor
            ' leaves it Nothing.
            If Not objDirEntry Is Nothing Then objDirEntry.Dispose()
            If Not objDirEntry Is Nothing Then objDirEntry = Nothing
        End Try
    End Function
    ''' <summary>
    ''' Only raises the flag; the loops in EnumerateGroups and EnumerateEntireDirectory read it and
    ''' stop at their next check.
    ''' </summary>
    Public Sub objProcessingDlg_onReportCollectionCanceled() Handles objProcessingDlg.onReportCollectionCanceled
        mblnReportCollectionCanceled = True
    End Sub

    ''' <summary>
    ''' Shows the Windows credential prompt for the server and tests the entered credentials with an
    ''' LDAP bind. Only when that bind succeeds are the credentials confirmed, the ByRef user name
    ''' and password filled and True returned. Known failure codes each store their own error row;
    ''' any other outcome returns False.
    ''' </summary>
    Public Function ShowConnectAsDialog(ByVal ServerName As String, ByVal DomainName As String, ByVal lnghwnd As Long, ByRef EntredUsername As String, ByRef EnteredPassword As String) As Boolean
        ShowConnectAsDialog = False
        Dim strServerName As String
        Dim objCredUIInfo As New CredentialManager.CREDUI_INFO
        Dim pszPassword As String = String.Empty
        Dim bResult As Boolean
        Dim strUsername As String = String.Empty

        strServerName = String.Empty
        bResult = False
        Try
            strServerName = ServerName

            objCredUIInfo.hwndParent = lnghwnd
            ' cbSize must hold the structure's marshaled size before the prompt call.
            objCredUIInfo.cbSize = Marshal.SizeOf(objCredUIInfo)
            objCredUIInfo.pszCaptionText = "Connect to" & Space(1) & ServerName.ToLower

            objCredUIInfo.pszMessageText = "Connecting to" & Space(1) & ServerName.ToLower

            Dim errCode As New CredentialManager.CREDUI_FLAGS
            ' EXPECT_CONFIRMATION holds back saving until ConfirmCredentials is called; the other
            ' flags check the user name format, show a save check box and treat the entry as
            ' generic credentials.
            errCode = CredentialManager.CREDUI_FLAGS.EXPECT_CONFIRMATION Or CredentialManager.CREDUI_FLAGS.VALIDATE_USERNAME Or CredentialManager.CREDUI_FLAGS.SHOW_SAVE_CHECK_BOX Or CredentialManager.CREDUI_FLAGS.GENERIC_CREDENTIALS

            Dim retVal As CredentialManager.CredUIReturnCodes
            retVal = CredentialManager.CredUI.PromptForCredentials(objCredUIInfo, strServerName, 0, strUsername, pszPassword, bResult, errCode)

            If retVal = CredentialManager.CredUIReturnCodes.NO_ERROR Then
                objCredUIInfo.cbSize = 0

                Dim entrycheck As DirectoryEntry
                Dim strobjguid As String = String.Empty
                strobjguid = String.Empty
                ' Reading Guid forces a bind with the entered credentials; if they are rejected it
                ' throws, the Catch returns False, ConfirmCredentials is never called and the
                ' caller's user name and password stay as they were.
                entrycheck = New DirectoryEntry("LDAP://" & strServerName, strUsername, pszPassword)

                Dim strguid As Guid = entrycheck.Guid
                strobjguid = strguid.ToString
                ' Confirming only after the bind worked means only credentials that actually bound
                ' are kept.
                CredentialManager.CredUI.ConfirmCredentials(strServerName, True)
                ShowConnectAsDialog = True
                EntredUsername = strUsername
                EnteredPassword = pszPassword
            ElseIf retVal = CredentialManager.CredUIReturnCodes.ERROR_CANCELLED Then
                ' Each listed return code stores a distinct status and message; codes not listed
                ' here return False with nothing recorded.
                SetErrorInfo(mstrReportDBName, mstrHostName, mstrReportID, "Cancelled", Err.Number, "The operation was cancelled by the user.", MODULE_NAME, "Show Connect As Dialog")

            ElseIf retVal = CredentialManager.CredUIReturnCodes.ERROR_INVALID_ACCOUNT_NAME Then
                SetErrorInfo(mstrReportDBName, mstrHostName, mstrReportID, "Invalid Account Name", Err.Number, "Invalid account name", MODULE_NAME, "Show Connect As Dialog")
            ElseIf retVal = CredentialManager.CredUIReturnCodes.ERROR_NOT_FOUND Then
                SetErrorInfo(mstrReportDBName, mstrHostName, mstrReportID, "Not Found", Err.Number, "Specified user cannot be found", MODULE_NAME, "Show Connect As Dialog")
            ElseIf retVal = CredentialManager.CredUIReturnCodes.ERROR_INVALID_FLAGS Then
                SetErrorInfo(mstrReportDBName, mstrHostName, mstrReportID, "Invalid Flag", Err.Number, "Invalid flag", MODULE_NAME, "Show Connect As Dialog")
            ElseIf retVal = CredentialManager.CredUIReturnCodes.ERROR_INSUFFICIENT_BUFFER Then
                SetErrorInfo(mstrReportDBName, mstrHostName, mstrReportID, "Not Enough Memory", Err.Number, "Not enough memory", MODULE_NAME, "Show Connect As Dialog")
            End If

        Catch ex As Exception

            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "ShowConnectAsDialog")
            ShowConnectAsDialog = False
        Finally
            objCredUIInfo = Nothing
        End Try

    End Function
    ''' <summary>
    ''' Searches the whole host for objects whose primarygroupid equals the given token and stores
    ''' each one as a member of the named group through StoreUserProperties2, stopping when the
    ''' cancel flag is set. Errors are logged and end the search.
    ''' </summary>
    Public Function EnumerateEntireDirectory(ByVal lngPrimaryGroupToken As Integer, ByVal MainGroupName As String, ByVal MainGroupDescription As String) As Boolean
        Dim DirEntry As System.DirectoryServices.DirectoryEntry
        Dim objSearcherPrimary As DirectorySearcher
        Dim objUsrSrchResult As DirectoryServices.SearchResult
        Dim arrPrimarySearch() As String
        Dim bln As Boolean = False


        Dim strLDAP As String = String.Empty
        Dim strPrimaryGroupToken As String = String.Empty

        Try
            ReDim arrPrimarySearch(0)
            ' Token 513 gives "(&(primarygroupid=513)(objectclass=*))"; String.Concat over the
            ' one-element array returns that same string.
            arrPrimarySearch(0) = "(&(primarygroupid=" & lngPrimaryGroupToken & ")(objectclass=*))"
            strPrimaryGroupToken = String.Concat(arrPrimarySearch)

            'path to start searching for the data
            ReDim arrPrimarySearch(0)
            arrPrimarySearch(0) = "LDAP://" & mstrHostName

            strLDAP = String.Concat(arrPrimarySearch)

            ' Binds to the host's default naming context with the stored credentials, so the
            ' search covers the whole tree below it.
            DirEntry = New System.DirectoryServices.DirectoryEntry(strLDAP, mstrUserName, mstrPassword)


            If Not DirEntry Is Nothing Then
                Dim arrgroupsrch() As String
                'loading only the name and displayname property of the user to a string array
                ReDim arrgroupsrch(1)
                arrgroupsrch(0) = "name"
                arrgroupsrch(1) = "displayname"

                'Searcher is initialized to start from the userentry with fiter
                objSearcherPrimary = New DirectorySearcher(DirEntry, strPrimaryGroupToken, arrgroupsrch)
                ' SizeLimit of Nothing is 0, which leaves the limit to the server; with PageSize
                ' 999 the search pages so every match is returned.
                objSearcherPrimary.SizeLimit = Nothing
                objSearcherPrimary.Filter = strPrimaryGroupToken
                objSearcherPrimary.PageSize = 999

                objSearcherPrimary.CacheResults = False
                ' Tombstone True also returns deleted objects that still match the filter.
                objSearcherPrimary.Tombstone = True

                Using objPrimaryResults As SearchResultCollection = objSearcherPrimary.FindAll()
                For Each objUsrSrchResult In objPrimaryResults
                    ' Each result's Path is a full LDAP path, so StoreUserProperties2 binds to it
                    ' without adding the host.
                    Call StoreUserProperties2(objUsrSrchResult.Path, MainGroupName, MainGroupDescription)
                    If mblnReportCollectionCanceled = True Then Exit For
                Next
                End Using

            End If
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "EnumerateEntireDirectory")
        Finally
            If Not objSearcherPrimary Is Nothing Then objSearcherPrimary = Nothing
            If Not DirEntry Is Nothing Then DirEntry = Nothing
            strLDAP = Nothing
            objUsrSrchResult = Nothing
            strPrimaryGroupToken = Nothing
        End Try
    End Function
    ''' <summary>
    ''' Asks Windows to connect to the server's C$ share through WNetAddConnection3 with empty user
    ''' name and password strings, using the given window as owner. The return code is turned into
    ''' text by GetErrorInfo, and the function returns True only when that text is empty, which
    ''' happens only for code 0. A cancel is stored as an error row under the report name
    ''' "Builtin-Folder Permissions".
    ''' </summary>
    Public Function ConnectDialog(ByVal strServerName As String, ByVal lngParentHandle As Long) As Boolean
        Dim ConResult As Integer
        Dim NR As Connectivity.NETRESOURCE
        Dim strResponse As String = String.Empty
        ConnectDialog = False

        Try

            With NR
                .dwType = 0

                .dwScope = 2

                .dwDisplayType = 2
                .dwUsage = 1
                .lpRemoteName = "\\" & strServerName & "\" & "C$"
            End With

            ConResult = Connectivity.WNetAddConnection3(lngParentHandle, NR, "", "", 9)

            Call GetErrorInfo(ConResult, strResponse)

            ' Exact match against the text GetErrorInfo produces for code 1223.
            If strResponse = "The operation was cancelled by the user" Then
                SetErrorInfo(mstrReportDBName, strServerName, "Builtin-Folder Permissions", "Operation Cancelled", -1, "The operation was cancelled by the user.", MODULE_NAME, "Getenvironment Info")
            End If


            If strResponse.Length = 0 Then ConnectDialog = True Else ConnectDialog = False


        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "ConnectDialog")
        End Try
    End Function
    ''' <summary>
    ''' Maps a return code to a message: 0 leaves the text empty, three specific codes get their own
    ''' messages, and any other value becomes " Net Connection Failed". Callers only test whether
    ''' the text is empty or equal to the cancel message.
    ''' </summary>
    Private Function GetErrorInfo(ByRef errinfo As Integer, ByRef ConnectedStatus As String) As Boolean
        Try
            ConnectedStatus = ""
            If errinfo = 0 Then
            ElseIf errinfo = 1223 Then
                ConnectedStatus = "The operation was cancelled by the user"
            ElseIf errinfo = 1203 Then
                ConnectedStatus = "Network Error"
            ElseIf errinfo = -2147024896 Then
                ConnectedStatus = "Access is denied"
            Else
                ConnectedStatus = " Net Connection Failed"
            End If
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetErrorInfo")
        End Try
    End Function
    ''' <summary>
    ''' Runs the same steps as CollectGroups: a bind check with the current account, then either
    ''' enumeration or, when IsInteractive is "Y", a credential prompt followed by enumeration, with
    ''' log lines before and after and the default cursor restored at the end.
    ''' </summary>
    Public Sub CollectGroups_orginal()
        Try
            System.Windows.Forms.Cursor.Current = Cursors.Default
            WriteToLog(0, "Collecting group details for" & Space(1) & mstrHostName, "", "")
            If HasRights() = True Then
                EnumerateGroups()
                'enumerate all the Groups in the system
            Else

                If IsInteractive = "Y" Then
                    'show the connect as dialog

                    If ShowConnectAsDialog(mstrHostName, mstrDomainName, lngParentWindowHandle, mstrUserName, mstrPassword) = True Then
                        EnumerateGroups()
                    Else
                        SetErrorInfo(mstrReportDBName, mstrHostName, mstrReportID, "Access is denied", Err.Number, "Invalid username or password", MODULE_NAME, "Collect Groups")
                    End If
                End If
            End If

            WriteToLog(0, "Finished collecting group details for" & Space(1) & mstrHostName, "", "")

        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "Colect Groups")
        Finally
            System.Windows.Forms.Cursor.Current = Cursors.Default
        End Try

    End Sub
End Class
