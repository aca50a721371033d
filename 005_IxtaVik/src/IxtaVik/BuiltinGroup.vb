' Collects group membership from domain controllers and member servers, either for the
' Administrators group only or for every group, and stores rows describing each member in a
' tblGroupMembers table, then records a per-source status in a tblstatus table. CollectData stores
' the inputs and shows a progress dialog; PrepareReport walks the domain list and then the server
' list through ProcessSelectedNodeDetails. For each server, NetworkHelper.CheckIsDC decides
' between the LDAP path (GetGroupMembersInDC) and the WinNT path (GetLocalGroupMembers); domain
' groups nested in local groups are expanded over LDAP. The strHost fields and strFQDN carry the
' current target and its credentials between these methods, lstBuiltinGroupMembers buffers the
' rows of one group until SaveGroupMembersInDB writes them, and lstUserDetailsFound holds the SIDs
' of groups already expanded. A cancel event from the dialog sets blnReportCanceled, which every
' loop polls.
Imports System.Security.Principal
Imports System.DirectoryServices
Imports System.Runtime.InteropServices
Imports SELLETOCommon
Imports SELLETOCommon.mGlob
Imports SELLETOCommon.ADConnectionManager
Imports DataProgressDlg


Namespace IxtaVik
    Public Class BuiltinGroup
        ''' <summary>
        ''' Module name passed to every WriteToLog call, so log entries from this class can be told
        ''' apart by source.
        ''' </summary>
        Private Const strTHIS_MODULE As String = "BuiltinGroup"
        '--declare it as WithEvents so that you can handle the 
        'onReportCollectionCanceled event 
        Private WithEvents objProcessingDlg As DataProgressDlg.DataProgressForm

        '--set this flag as true when the event is fired.
        Private blnReportCanceled As Boolean = False
        ''' <summary>
        ''' Database name or file path handed to OpenDatabaseConnectionForInsert and to the status
        ''' update, set once per run by CollectData.
        ''' </summary>
        Private strDatabase As String = Nothing
        ''' <summary>
        ''' Report identifier written into the ReportName column of each status row.
        ''' </summary>
        Private strReportName As String = Nothing
        ''' <summary>
        ''' Holds "N" for a non-interactive run; CollectData turns that value into schedule mode on
        ''' the dialog, and any other value gives interactive mode.
        ''' </summary>
        Private strIsInteractive As String = Nothing
        ''' <summary>
        ''' Late-bound items; ProcessSelectedNodeDetails reads DomainName, UserName and Password
        ''' from each one, and SetBuiltinReportStatus reads DomainName again to key the status rows.
        ''' </summary>
        Private lstSelectedDomainDetails As List(Of Object) = Nothing
        ''' <summary>
        ''' Late-bound items carrying DomainName, ServerName, UserName and Password; ServerName also
        ''' keys the status rows written at the end.
        ''' </summary>
        Private lstSelectedServerDetails As List(Of Object) = Nothing

        '/--09 Nov 2011
        Private blnIsIncludeMemberDetailsALL As Boolean = False
        ''' <summary>
        ''' Domain of the input item now being processed; it is copied into every buffered row as
        ''' DomainName and blanked once the item is done.
        ''' </summary>
        Private strHostDomainName As String = Nothing
        ''' <summary>
        ''' Domain controller used for reverse lookups and LDAP binds of domain groups;
        ''' EnumerateLocalGroupMembers may point it at another domain's controller for a while and
        ''' then restore it.
        ''' </summary>
        Private strHostDCName As String = Nothing
        ''' <summary>
        ''' Credentials are applied to a DirectoryEntry only when both user name and password are
        ''' non-empty; otherwise binds run with the process's own credentials.
        ''' </summary>
        Private strHostUserName As String = Nothing
        Private strHostPassword As String = Nothing
        Private strFQDN As String = Nothing
        ''' <summary>
        ''' Rows for one group only: each enumeration fills it, SaveGroupMembersInDB writes it and
        ''' the caller clears it before the next group.
        ''' </summary>
        Private lstBuiltinGroupMembers As List(Of Object) = Nothing
        ''' <summary>
        ''' A value of "N" makes CollectData put the dialog into schedule mode.
        ''' </summary>
        Public Property IsInteractive As String
            Get
                Return strIsInteractive
            End Get
            Set(value As String)
                strIsInteractive = value
            End Set
        End Property

        ''' <summary>
        ''' When True, only the Administrators group is read, both over LDAP and over WinNT;
        ''' otherwise every group on the target is read.
        ''' </summary>
        Public Property IsAdminGroupOnly As Boolean
        ''' <summary>
        ''' Inserted between GetSQLTablesName() and the table name, so a SQL Server back end writes
        ''' to a per-run set of tables such as the prefix followed by this value and
        ''' "tblGroupMembers".
        ''' </summary>
        Public Property TableTimeStamp As String
        'Donot collect same user information for same users
        Private lstUserDetailsFound As List(Of String) = Nothing

        ''' <summary>
        ''' Account-domain SID of the member server, read by GetLocalGroupMembers before any group
        ''' is walked, so EnumerateLocalGroupMembers can tell local nested groups from domain ones.
        ''' </summary>
        Private Property MachineSID As SecurityIdentifier
        ''' <summary>
        ''' Stores the inputs in fields and shows the progress dialog modally with this object as
        ''' its data collector; PrepareReport relies on the dialog created here, because every
        ''' progress call and CloseDialog go through objProcessingDlg.
        ''' </summary>
        Public Sub CollectData(ByVal strReportId As String, ByVal lstSelectedDomainDetails As List(Of Object), ByVal lstSelectedServerDetails As List(Of Object), ByVal strDatabaseName As String)
            Dim dlgPrgInd As DataProgressDlg.ProgressDlgNew = Nothing
            ' False hides both the progress bar and the cancel button at the start; each
            ' collection path enables cancelling only once its database connection is open.
            Const IsShowProgress As Boolean = False
            Try
                strDatabase = strDatabaseName
                strReportName = strReportId
                Me.lstSelectedDomainDetails = lstSelectedDomainDetails
                Me.lstSelectedServerDetails = lstSelectedServerDetails

                objProcessingDlg = New DataProgressDlg.DataProgressForm()
                dlgPrgInd = New DataProgressDlg.ProgressDlgNew()
                dlgPrgInd.Text = "Working"
                objProcessingDlg.ProgressDialog = dlgPrgInd
                objProcessingDlg.ShowProgressBar(IsShowProgress)
                objProcessingDlg.DataCollectorObject = Me
                ' Schedule mode is chosen only for the exact value "N"; an unset or other value
                ' gives interactive mode.
                objProcessingDlg.IsScheduleMode = IIf(Me.IsInteractive = "N", True, False)
                objProcessingDlg.ShowCancelButton(IsShowProgress)
                ' ShowDialog blocks until the dialog closes; PrepareReport closes it through
                ' CloseDialog once both lists are processed.
                objProcessingDlg.ShowDialog()

            Catch ex As Exception
                ' Failures are logged from the Err object and not rethrown, so a caller sees no
                ' exception.
                WriteToLog(Err.Number, Err.Description, strTHIS_MODULE, "CollectData")
            End Try
        End Sub


        ''' <summary>
        ''' Processes the domain list first and the server list second, then closes the dialog and
        ''' writes status "D" for a completed run or "C" for a cancelled one against every domain
        ''' and server. For example, cancelling during the domain pass skips the server pass
        ''' entirely, leaves blnStatus False and records "C" for all entries, including those never
        ''' processed.
        ''' </summary>
        Public Sub PrepareReport()
            Dim blnStatus As Boolean
            Dim strStatus As String = Nothing
            blnStatus = False
            Dim strCurrentDT As String = Nothing
            Try
                objProcessingDlg.SetReportDescription("Preparing to collect report...")
                objProcessingDlg.SetReportItemDescription("Please wait...")
                objProcessingDlg.ShowProgressBar(False)

                If Me.lstSelectedDomainDetails IsNot Nothing Then
                    If Me.lstSelectedDomainDetails.Count > 0 Then
                        ' True marks these as domain entries, which turns on the Domain Name
                        ' column and, in enumeration mode 0, enumerates the servers of each
                        ' domain.
                        ProcessSelectedNodeDetails(lstSelectedDomainDetails, True)
                    End If
                End If

                If Me.lstSelectedServerDetails IsNot Nothing Then
                    If Me.lstSelectedServerDetails.Count > 0 Then
                        ' The server pass is skipped once the user has cancelled during the domain
                        ' pass.
                        If Me.blnReportCanceled = False Then
                            ProcessSelectedNodeDetails(Me.lstSelectedServerDetails, False)
                        End If
                    End If
                End If

                ' Closed before the status rows are written, so the status update runs without the
                ' dialog on screen.
                objProcessingDlg.CloseDialog()
                If Me.blnReportCanceled = False Then blnStatus = True

                strStatus = "D"
                If blnStatus = False Then strStatus = "C"
                ' Two-digit day, abbreviated month, year and a 12-hour clock with an AM/PM
                ' designator; the string is stored as text in ReportDate.
                strCurrentDT = Format(DateTime.Now, "dd MMM, yyyy, hh:mm:ss tt")
                SetBuiltinReportStatus(strStatus, strCurrentDT)
            Catch ex As Exception
                WriteToLog(Err.Number, Err.Description, strTHIS_MODULE, "PrepareReport")
            End Try
        End Sub

        ''' <summary>
        ''' Runs one input list. With blnSelectedOU True, each entry is a domain: its PDC is
        ''' resolved and, only when EnumerationMode is 0, every server returned by NetServerEnum is
        ''' examined. With False, each entry is one server, and the PDC of its domain is cached in
        ''' dictPDCCollection, so three servers in the same domain trigger one PDC lookup. Each
        ''' server goes to GetGroupMembersInDC or GetLocalGroupMembers depending on CheckIsDC, and
        ''' the shared host fields are blanked after each entry so no credentials carry over.
        ''' </summary>
        Private Sub ProcessSelectedNodeDetails(ByVal lstINputDetails As List(Of Object), ByVal blnSelectedOU As Boolean)
            Dim blnIsDC As Boolean
            Dim dictPDCCollection As Dictionary(Of String, String)
            Dim hResumeHandle As IntPtr
            Dim dwServerType As Integer = 101

            Dim dwPrefMaxLen As Integer = -1
            Dim dwEntriesRead As Integer
            Dim dwTotalEntries As Integer
            Dim nStructSize As Integer = 0
            Dim dwTotalCount As Integer = 0
            Dim SV_101 As NetworkHelper.SERVER_INFO_101
            Dim bufPtr As IntPtr
            Dim nStatus As Integer
            Dim I As Integer
            Dim objEnumValue As Object

            '/--INITIALIZE---------------------------------
            blnIsDC = False
            dictPDCCollection = Nothing
            '**************************************

            Try
                objProcessingDlg.SetTitle("Collecting data...")

                dictPDCCollection = New Dictionary(Of String, String)
                ' Copied into a field because SaveGroupMembersInDB fills the Domain Name column
                ' only in domain mode and writes a single space otherwise.
                Me.blnIsIncludeMemberDetailsALL = blnSelectedOU
                For Each objEnumValue In lstINputDetails
                    If Me.blnReportCanceled = True Then Exit For

                    If blnSelectedOU = True Then
                        '--selected OU---
                        Me.strHostDomainName = objEnumValue.DomainName
                        Me.strHostUserName = objEnumValue.UserName
                        Me.strHostPassword = objEnumValue.Password
                        objProcessingDlg.SetReportDescription("Collecting details of " & Me.strHostDomainName)
                        objProcessingDlg.SetReportItemDescription("Please wait...")
                        ' The PDC is resolved before the server enumeration because
                        ' GetLocalGroupMembers opens a session to it and nested domain groups are
                        ' bound through it.
                        Me.strHostDCName = Utilities.GetPDCName(Me.strHostDomainName, Me.strHostUserName, Me.strHostPassword)

                        If ADConnectionManager.EnumerationMode = 0 Then
                            '--Build the Server list----
                            bufPtr = IntPtr.Zero
                            ' The domain name is copied to unmanaged memory for the native call
                            ' and freed immediately after it returns, whatever the status.
                            Dim ptrDomain As IntPtr = Marshal.StringToHGlobalAuto(Me.strHostDomainName)
                            nStatus = Utilities.NetServerEnum(hResumeHandle, dwServerType, bufPtr, dwPrefMaxLen, dwEntriesRead, dwTotalEntries, 2, _
                                                    ptrDomain, Nothing)
                            Marshal.FreeHGlobal(ptrDomain)
                            ' Both status values are handled as usable results; the loop still
                            ' reads only dwEntriesRead entries from the buffer.
                            If nStatus = 0 OrElse nStatus = 234 Then
                                Dim offset As System.IntPtr
                                offset = bufPtr
                                For I = 0 To dwEntriesRead - 1
                                    If Me.blnReportCanceled = True Then Exit For
                                    ' Entries sit back to back in the buffer; with three entries
                                    ' the offset moves from bufPtr to bufPtr plus one struct size
                                    ' and then plus two.
                                    SV_101 = Marshal.PtrToStructure(offset, GetType(NetworkHelper.SERVER_INFO_101))
                                    strFQDN = SV_101.sv101_name
                                    objProcessingDlg.SetReportDescription("Collecting details of " & strFQDN)
                                    objProcessingDlg.SetReportItemDescription("Please wait...")
                                    ' CheckIsDC returns whether it could reach the server and
                                    ' reports through the ByRef blnIsDC whether the server is a
                                    ' domain controller.
                                    If NetworkHelper.CheckIsDC(strFQDN, Me.strHostUserName, Me.strHostPassword, blnIsDC) = True Then
                                        If blnIsDC = True Then
                                            GetGroupMembersInDC()
                                        Else
                                            GetLocalGroupMembers()
                                        End If
                                    Else
                                        ' A server that cannot be reached is only logged; the loop
                                        ' moves on to the next entry.
                                        WriteToLog(0, strFQDN & Space(3) & "Binding failed for gathering information", strTHIS_MODULE, "ProcessSelectedNodeDetails1")
                                    End If
                                    offset = offset + Marshal.SizeOf(SV_101)
                                    strFQDN = ""
                                Next
                                ' The native buffer is released once the loop ends, including
                                ' after a cancel exit.
                                If IntPtr.Zero <> bufPtr Then Utilities.NetApiBufferFree(bufPtr)
                            End If
                        End If
                        ' Blanking these fields keeps the next domain from inheriting this
                        ' domain's controller or credentials.
                        Me.strHostDCName = ""
                        Me.strHostDomainName = ""
                        Me.strHostUserName = ""
                        Me.strHostPassword = ""
                    Else
                        '--Selected Servers---
                        Me.strHostDomainName = objEnumValue.DomainName
                        strFQDN = objEnumValue.ServerName
                        Me.strHostUserName = objEnumValue.UserName
                        Me.strHostPassword = objEnumValue.Password
                        ' Checked after the fields are set, so a cancelled run still leaves them
                        ' filled until the catch path or the next run.
                        If Me.blnReportCanceled = True Then Exit For
                        ' An empty PDC name is not cached, so a later server of the same domain
                        ' tries the lookup again.
                        If dictPDCCollection.ContainsKey(Me.strHostDomainName) = False Then
                            Me.strHostDCName = Utilities.GetPDCName(Me.strHostDomainName, Me.strHostUserName, Me.strHostPassword)
                            If String.IsNullOrEmpty(Me.strHostDCName) = False Then
                                dictPDCCollection.Add(Me.strHostDomainName, Me.strHostDCName)
                            End If
                        Else
                            ' TryGetValue writes the cached controller name straight into the
                            ' shared field through its ByRef argument.
                            dictPDCCollection.TryGetValue(Me.strHostDomainName, Me.strHostDCName)
                        End If
                        objProcessingDlg.SetReportDescription("Collecting details of " & strFQDN)
                        objProcessingDlg.SetReportItemDescription("Please wait...")
                        If NetworkHelper.CheckIsDC(strFQDN, Me.strHostUserName, Me.strHostPassword, blnIsDC) = True Then
                            If blnIsDC = True Then
                                GetGroupMembersInDC()
                            Else
                                GetLocalGroupMembers()
                            End If
                        Else
                            WriteToLog(0, strFQDN & Space(3) & "Binding failed for gathering information while processing selected nodes", strTHIS_MODULE, "ProcessSelectedNodeDetails2")
                        End If
                        ' Reset per server so a later entry with no credentials binds with the
                        ' process identity, not with the previous server's account.
                        Me.strHostDomainName = ""
                        Me.strHostDCName = ""
                        strFQDN = ""
                        Me.strHostUserName = ""
                        Me.strHostPassword = ""
                    End If
                Next
            Catch ex As Exception
                WriteToLog(Err.Number, Err.Description, strTHIS_MODULE, "ProcessSelectedNodeDetails")
            Finally
                dictPDCCollection = Nothing
            End Try
        End Sub
        ''' <summary>
        ''' Reads groups from a domain controller over LDAP: it binds to strFQDN, searches for the
        ''' Administrators group or for all groups, opens the insert target and, per group found,
        ''' expands its members, writes the buffered rows and clears the buffer. Sessions are set up
        ''' only when both credentials are present and are removed in Finally on every exit path.
        ''' </summary>
        Private Sub GetGroupMembersInDC()
            Dim strTargetFQDN As String = String.Format("LDAP://{0}", strFQDN)
            Dim nSessionID As Integer
            Dim strObjectFilter As String = Nothing
            Dim strDBTableName As String = Nothing
            Dim objDBCon As Object = Nothing
            Dim objCmd As Object = Nothing
            Try
                Me.lstBuiltinGroupMembers = New List(Of Object)()
                objProcessingDlg.SetReportDescription("Collecting group details of " & strFQDN)
                objProcessingDlg.SetReportItemDescription("Please wait...")
                ' The filter requires a group object named Administrators when IsAdminGroupOnly is
                ' set; otherwise every object of category group matches.
                If Me.IsAdminGroupOnly = True Then
                    strObjectFilter = "(&(objectCategory=group)(name=Administrators))"
                Else
                    strObjectFilter = "objectcategory=group"
                End If
                ' The WHERE condition is never true, so the query returns no rows and only opens
                ' the table for the AddNew/Update calls in SaveGroupMembersInDB.
                If ADConnectionManager.BackEndDatabase = DataBaseBackEnd.DB_ACCESS Then
                    strDBTableName = "Select * from [tblGroupMembers] where 1=2"
                Else
                    strDBTableName = "Select * from [" & ADConnectionManager.GetSQLTablesName() & TableTimeStamp & "tblGroupMembers] Where 1=2"
                End If

                Using objTarget As New DirectoryEntry(strTargetFQDN)
                    ' Credentials are applied only when both values are present; a blank user name
                    ' or password leaves the bind on the process's own identity.
                    If Not String.IsNullOrEmpty(Me.strHostPassword) And Not String.IsNullOrEmpty(Me.strHostUserName) Then
                        With objTarget
                            .Username = Me.strHostUserName
                            .Password = Me.strHostPassword
                        End With
                        Utilities.EstablishSession(strFQDN, Me.strHostUserName, Me.strHostPassword, nSessionID, 0)
                    End If
                    Using objCSN As New DirectorySearcher(objTarget)
                        With objCSN
                            .Filter = strObjectFilter
                            ' A non-zero PageSize makes the searcher request results in pages, so
                            ' groups beyond the server's size limit are still returned.
                            .PageSize = 999
                        End With
                        Using objSE As SearchResultCollection = objCSN.FindAll
                            If mGlob.OpenDatabaseConnectionForInsert(Me.strDatabase, strDBTableName, objDBCon, objCmd) = True Then
                                ' Cancel is offered only once the insert connection is open, so a
                                ' cancel always happens between database writes, never before
                                ' setup.
                                objProcessingDlg.EnableCancelButton(True)
                                For Each objSC As SearchResult In objSE
                                    If Me.blnReportCanceled = True Then Exit For
                                    Using objGroupDE As DirectoryEntry = objSC.GetDirectoryEntry()
                                        EnumerateGroupMembersForDomainController(objGroupDE)
                                    End Using
                                    ' Writing and clearing after each group keeps the buffer to
                                    ' one group and keeps rows of finished groups even if the run
                                    ' is cancelled later.
                                    SaveGroupMembersInDB(objDBCon)
                                    lstBuiltinGroupMembers.Clear()
                                Next
                                ' Closed and set to Nothing here, so the Finally block does not
                                ' close the connection a second time.
                                mGlob.CloseDatabaseConnectionForInsert(objDBCon, objCmd)
                                objDBCon = Nothing
                            End If
                            Me.lstBuiltinGroupMembers = Nothing
                        End Using
                    End Using
                End Using
            Catch ex As Exception
                ' The server name is put in front of the error text so the log shows which
                ' controller failed.
                WriteToLog(Err.Number, strFQDN & Space(3) & Err.Description, strTHIS_MODULE, "GetGroupMembersInDC")
            Finally
                ' Runs on every exit with whatever session id the variable holds at that point.
                Utilities.RemoveSession(strFQDN, nSessionID)
                ' Only reached with a live object when an exception skipped the normal close
                ' above.
                If objDBCon IsNot Nothing Then mGlob.CloseDatabaseConnectionForInsert(objDBCon, objCmd)
                If objDBCon IsNot Nothing Then objDBCon = Nothing
                If objCmd IsNot Nothing Then objCmd = Nothing
            End Try
        End Sub
        ''' <summary>
        ''' Turns each buffered anonymous object into one table row through AddNew, field assignment
        ''' and Update on the late-bound insert object. An empty buffer writes nothing and only
        ''' clears the item text. An exception stops the remaining rows of this group and is logged;
        ''' the caller still clears the buffer.
        ''' </summary>
        Private Sub SaveGroupMembersInDB(ByRef objDBCon As Object)
            Dim objGM As Object

            Try
                If lstBuiltinGroupMembers.Count > 0 Then
                    objProcessingDlg.SetReportItemDescription("Updating...")
                    For Each objGM In lstBuiltinGroupMembers
                        objDBCon.AddNew()
                        ' The domain is stored only in domain mode; server mode writes a single
                        ' space into the column.
                        objDBCon("Domain Name") = IIf(blnIsIncludeMemberDetailsALL, objGM.DomainName, " ")
                        objDBCon("Host Name") = objGM.ServerName
                        objDBCon("Group Name") = objGM.GroupName
                        objDBCon("Group SID") = objGM.GroupSID
                        objDBCon("Members") = objGM.Members
                        objDBCon("Member SID") = objGM.MemberSID
                        objDBCon("Member Type") = objGM.MemberType
                        objDBCon("Sub-group members") = objGM.SubGroupMembers
                        objDBCon.Update()
                    Next
                End If
                objProcessingDlg.SetReportItemDescription("")
            Catch ex As Exception
                WriteToLog(Err.Number, Err.Description, strTHIS_MODULE, "SaveGroupMembersInDB")
            End Try
        End Sub
        ''' <summary>
        ''' Starts the LDAP expansion of one group: it reads the group's SID, resets the list of
        ''' already-expanded group SIDs and calls the recursive walker at level 0 with the group as
        ''' outer, parent and inner entry.
        ''' </summary>
        Private Sub EnumerateGroupMembersForDomainController(ByVal objFromDC As DirectoryEntry)
            Dim sidDomain As SecurityIdentifier = Nothing
            Try
                ' The binary objectSid attribute is turned into its string form, which is stored
                ' as Group SID on every row for this group.
                sidDomain = New SecurityIdentifier(objFromDC.Properties("ObjectSid").Value, 0)
                '---This list will contain the distinguished name of all the
                'child group. We will check this list when we encounter this
                '(group) object as a member of another group
                lstUserDetailsFound = New List(Of String)()
                ' At level 0 the group is its own parent and inner entry, so GetMemberDetailsForDC
                ' takes each row's account details from the member itself.
                EnumerateGroupMembersForDC(objFromDC.Properties("name").Value, sidDomain.Value, objFromDC, objFromDC, objFromDC, 0)
                lstUserDetailsFound.Clear()

            Catch ex As Exception
                WriteToLog(Err.Number, Err.Description, strTHIS_MODULE, "GetAllMembersInGroup")
            Finally
                sidDomain = Nothing
            End Try

        End Sub
        ''' <summary>
        ''' Recursive walk of one group on a domain controller. A group whose SID was already seen
        ''' produces one row for itself and is not expanded again, which stops loops between groups.
        ''' Otherwise members come from two sources: accounts whose primary group is this group,
        ''' found by a reverse search on primaryGroupToken, and the DNs in the member attribute.
        ''' Nested groups recurse with level + 1 and the current group as parent; other members
        ''' become rows. A group with no members from either source still yields a row.
        ''' </summary>
        Private Function EnumerateGroupMembersForDC(ByVal strGroup As String, ByVal strGroupSID As String, _
                                                    ByVal objOuter As DirectoryEntry, _
                                                    ByVal objParent As DirectoryEntry, _
                                                    ByVal objInner As DirectoryEntry, ByVal nLevel As Integer) As Object

            Dim objMembers As Object = Nothing
            Dim strSA As String = Nothing
            Dim lngPrimaryGroupToken As Integer
            Dim strMemberName As String = Nothing
            Dim strMemberSID As String = Nothing
            Dim strMA As String = Nothing
            Dim strMemberDN As String = Nothing
            Dim blnHaveValidMember As Boolean = False
            Dim objPrimeGroupMembers As SearchResultCollection = Nothing
            Dim sidTS As SecurityIdentifier

            Try
                objProcessingDlg.SetReportDescription(String.Format("Collecting members in {0} group of {1}", NetworkHelper.Quotes(strGroup), strFQDN))
                ' A cancel stops this level at once; rows already buffered are still written by
                ' the caller.
                If Me.blnReportCanceled = True Then Exit Function

                sidTS = New SecurityIdentifier(objInner.Properties("ObjectSid").Value, 0)
                ' lstUserDetailsFound is shared across the whole recursion for one top group and
                ' is reset by EnumerateGroupMembersForDomainController, so a group nested twice is
                ' expanded only the first time.
                If lstUserDetailsFound.Contains(sidTS.Value) = False Then
                    lstUserDetailsFound.Add(sidTS.Value)
                Else
                    ' The outputs are matched by position: strSA gets the source account, strMA
                    ' the member SID and strMemberSID the member type, and WriteGroupMembersToList
                    ' receives them in that same order, so the columns come out right.
                    GetMemberDetailsForDC(objParent, objInner, Nothing, nLevel, strSA, strMA, strMemberSID, strMemberName)
                    WriteGroupMembersToList(strGroup, strGroupSID, strSA, strMA, strMemberName, strMemberSID)
                    strSA = Nothing
                    strMA = Nothing
                    strMemberSID = Nothing
                    strMemberName = Nothing
                    Exit Function
                End If

                '--- First get the members of the group
                objInner.RefreshCache(New String() {"primaryGroupToken"})
                lngPrimaryGroupToken = objInner.Properties("primaryGroupToken").Value
                ' True searches on strFQDN itself, the controller being read, not on
                ' strHostDCName.
                If GetReverseLookupObjectDetails(lngPrimaryGroupToken, objPrimeGroupMembers, True) = True Then
                    blnHaveValidMember = True
                    Using objPrimeGroupMembers
                        For Each objNode As SearchResult In objPrimeGroupMembers
                            Try
                                If Me.blnReportCanceled = True Then Exit Function
                                Using objPDC As DirectoryEntry = objNode.GetDirectoryEntry()
                                    GetMemberDetailsForDC(objParent, objInner, objPDC, nLevel, strSA, strMA, strMemberSID, strMemberName)
                                    ' At level 0 the member's own account name is shown; deeper
                                    ' down, the nested member's name is shown.
                                    objProcessingDlg.SetReportItemDescription("Processing member: " & IIf(nLevel = 0, strSA, strMemberName))
                                    WriteGroupMembersToList(strGroup, strGroupSID, strSA, strMA, strMemberName, strMemberSID)
                                    strSA = Nothing
                                    strMA = Nothing
                                    strMemberSID = Nothing
                                    strMemberName = Nothing
                                End Using
                            Catch ex As Exception
                                WriteToLog(Err.Number, Err.Description, strTHIS_MODULE, "EnumerateGroupMembers1")
                            End Try
                        Next
                    End Using
                End If
                ' Values of the member attribute are distinguished names; each one is bound again
                ' on the same server to find out its class.
                objMembers = objInner.Properties("member")
                If objMembers IsNot Nothing Then
                    For Each strMPath As Object In objMembers
                        blnHaveValidMember = True
                        If Me.blnReportCanceled = True Then Exit Function
                        Try
                            ' The check only confirms that the DN can be bound and its name read;
                            ' on failure the raw DN is still recorded.
                            If GetDNForObject(String.Format("LDAP://{0}/{1}", Me.strFQDN, strMPath), Me.strHostUserName, Me.strHostPassword, strMemberDN) = True Then
                                Using objResEntry As New DirectoryEntry(String.Format("LDAP://{0}/{1}", Me.strFQDN, strMPath))
                                    If Not String.IsNullOrEmpty(Me.strHostPassword) AndAlso Not String.IsNullOrEmpty(Me.strHostUserName) Then
                                        With objResEntry
                                            .Username = Me.strHostUserName
                                            .Password = Me.strHostPassword
                                        End With
                                    End If
                                    If String.Compare(objResEntry.SchemaClassName, "Group", True) = 0 Then
                                        objProcessingDlg.SetReportItemDescription("Processing group: " & strMemberDN)
                                        ' objOuter is passed on unchanged and the current group
                                        ' becomes the parent. For example, Administrators
                                        ' containing G1 containing U gives a level 1 call with
                                        ' inner G1, and U's row shows source G1, G1's SID and
                                        ' type, and U as sub-group member. One more level, G2
                                        ' inside G1, makes the source "G1 -> G2".
                                        Call EnumerateGroupMembersForDC(strGroup, strGroupSID, objOuter, objInner, objResEntry, nLevel + 1)
                                    Else
                                        objProcessingDlg.SetReportItemDescription("Processing member: " & strMemberDN)
                                        GetMemberDetailsForDC(objParent, objInner, objResEntry, nLevel, strSA, strMA, strMemberSID, strMemberName)
                                        WriteGroupMembersToList(strGroup, strGroupSID, strSA, strMA, strMemberName, strMemberSID)
                                        '--Reset all variables
                                        strSA = Nothing
                                        ' The four outputs are cleared after each row so a failed
                                        ' lookup for the next member cannot reuse stale values.
                                        strMA = Nothing
                                        strMemberSID = Nothing
                                        strMemberName = Nothing
                                    End If
                                End Using
                            Else
                                objProcessingDlg.SetReportItemDescription("Processing member: " & strMPath)
                                ' A top-level member that cannot be bound is stored with its DN as
                                ' the member; deeper down, the enclosing group is described and
                                ' the DN goes into the sub-group member column.
                                If nLevel = 0 Then
                                    WriteGroupMembersToList(strGroup, strGroupSID, strMPath, "", "", "")
                                Else
                                    GetMemberDetailsForDC(objParent, objInner, Nothing, nLevel, strSA, strMA, strMemberSID, strMemberName)
                                    strMemberName = strMPath
                                    WriteGroupMembersToList(strGroup, strGroupSID, strSA, strMA, strMemberName, strMemberSID)
                                    strSA = Nothing
                                    strMA = Nothing
                                    strMemberSID = Nothing
                                    strMemberName = Nothing
                                End If
                            End If
                        Catch ex As Exception
                            WriteToLog(Err.Number, Err.Description, strTHIS_MODULE, "EnumerateGroupMembers2")
                        End Try
                    Next
                End If
                objMembers = Nothing
                ' Covers a group with no primary-group accounts and no member values.
                If blnHaveValidMember = False Then
                    If nLevel = 0 Then
                        ' An empty top-level group still gets one row with only its name and SID
                        ' filled.
                        WriteGroupMembersToList(strGroup, strGroupSID, "", "", "", "")
                    Else
                        GetMemberDetailsForDC(objParent, objInner, Nothing, nLevel, strSA, strMA, strMemberSID, strMemberName)
                        ' An empty nested group is described through its parent and itself, with
                        ' no sub-group member name.
                        WriteGroupMembersToList(strGroup, strGroupSID, strSA, strMA, "", strMemberSID)
                    End If
                End If
            Catch ex As Exception
                WriteToLog(Err.Number, Err.Description, strTHIS_MODULE, "EnumerateGroupMembers")
            End Try
        End Function

        ''' <summary>
        ''' Finds every object whose primarygroupid equals the given token, since those accounts are
        ''' not listed in the group's member attribute. A token of 1104 gives the filter
        ''' "(&amp;(primarygroupid=1104)(objectclass=*))". blnUseCurrentDC picks strFQDN over
        ''' strHostDCName as the search root. Returns True only when at least one result came back;
        ''' the caller then owns the collection and disposes it with Using. Errors are logged and
        ''' return False.
        ''' </summary>
        Private Function GetReverseLookupObjectDetails(ByVal intPrimaryGroupToken As Integer, ByRef objResultCollection As SearchResultCollection, _
                                                       Optional ByVal blnUseCurrentDC As Boolean = False) As Boolean
            Dim blnStatus As Boolean = False
            Dim strSearchFilter As String = String.Format("(&(primarygroupid={0})(objectclass=*))", intPrimaryGroupToken)
            Dim strTargetObjectFQDN As String = Nothing

            Try
                If blnUseCurrentDC Then
                    strTargetObjectFQDN = String.Format("LDAP://{0}", strFQDN)
                Else
                    strTargetObjectFQDN = String.Format("LDAP://{0}", Me.strHostDCName)
                End If
                Using osearchentry As New DirectoryEntry(strTargetObjectFQDN)
                    If Not String.IsNullOrEmpty(Me.strHostPassword) AndAlso Not String.IsNullOrEmpty(Me.strHostUserName) Then
                        With osearchentry
                            .Username = Me.strHostUserName
                            .Password = Me.strHostPassword
                        End With
                    End If
                    If Nothing IsNot osearchentry Then
                        Using objSC As New DirectorySearcher(osearchentry, strSearchFilter)
                            With objSC
                                ' Paging lets the search return more objects than the server's
                                ' size limit.
                                .PageSize = 999
                            End With
                            objResultCollection = objSC.FindAll
                            If Nothing IsNot objResultCollection Then
                                If objResultCollection.Count > 0 Then
                                    blnStatus = True
                                End If
                            End If
                        End Using
                    End If
                End Using
            Catch ex As Exception
                WriteToLog(Err.Number, Err.Description, strTHIS_MODULE, "EnumerateEntireDirectoryWithPrimaryGroupId")
            End Try
            Return blnStatus
        End Function
        ''' <summary>
        ''' Binds the given path and reads its name attribute; the ByRef argument receives that
        ''' name, not a distinguished name. True means the bind and the read succeeded; any
        ''' exception gives False without logging, which callers treat as an unreachable member.
        ''' </summary>
        Private Function GetDNForObject(ByVal strObjectPath As String, ByVal strUser As String, _
                                        ByVal strPassword As String, _
                                        ByRef strObjectDN As String) As Boolean
            Dim blnStatus As Boolean = False
            Try
                Using objTest As New DirectoryEntry(strObjectPath)
                    If Not String.IsNullOrEmpty(strPassword) AndAlso Not String.IsNullOrEmpty(strUser) Then
                        With objTest
                            .Username = strUser
                            .Password = strPassword
                        End With
                    End If
                    strObjectDN = objTest.Properties("name").Value
                    blnStatus = True
                End Using
            Catch ex As Exception
                blnStatus = False
            End Try
            Return blnStatus

        End Function

        Private Function GetMemberDetailsForDCEX(ByVal objParent As DirectoryEntry, ByVal objInner As DirectoryEntry, _
                                               ByVal objMemberDE As DirectoryEntry, ByVal nLevel As Integer, _
                                               ByRef strSourceAccount As String, ByRef strMemberSID As String, _
                                               ByRef strMemberType As String, ByRef strMemberName As String) As Object

            Try
                If nLevel >= 1 Then
                    strMemberSID = New SecurityIdentifier(objInner.Properties("ObjectSid").Value, 0).Value
                    If objMemberDE IsNot Nothing Then
                        strMemberName = objMemberDE.Properties("name").Value
                    End If
                    strMemberType = objInner.SchemaClassName
                    If nLevel > 1 Then
                        strSourceAccount = objParent.Properties("name").Value & "\" & objInner.Properties("name").Value
                    Else
                        strSourceAccount = objInner.Properties("name").Value
                    End If
                Else
                    'global groups or users
                    strMemberSID = New SecurityIdentifier(objMemberDE.Properties("ObjectSid").Value, 0).Value
                    strMemberName = String.Empty
                    strSourceAccount = objMemberDE.Properties("name").Value
                    strMemberType = objMemberDE.SchemaClassName
                End If
            Catch ex As Exception
                WriteToLog(Err.Number, Err.Description, strTHIS_MODULE, "GetMemberDetailsForDCEX")
            End Try
        End Function
        ''' <summary>
        ''' Fills the four ByRef outputs for one row on the LDAP path, turning SIDs into account
        ''' names through ConvertSIDToAccountName against strFQDN. At level 0 every value comes from
        ''' the member itself and the sub-group member name is empty. From level 1 on, the row
        ''' describes the nested group objInner: its SID and class become member SID and type, the
        ''' actual member's name goes into strMemberName, and the source is the inner name at level
        ''' 1 or "parent -&gt; inner" deeper down. Errors are logged and leave the outputs
        ''' unchanged.
        ''' </summary>
        Private Function GetMemberDetailsForDC(ByVal objParent As DirectoryEntry, ByVal objInner As DirectoryEntry, _
                                               ByVal objMemberDE As DirectoryEntry, ByVal nLevel As Integer, _
                                               ByRef strSourceAccount As String, ByRef strMemberSID As String, _
                                               ByRef strMemberType As String, ByRef strMemberName As String) As Object

            Dim sidSourceAccount As SecurityIdentifier = Nothing
            Dim sidMemberEntry As SecurityIdentifier = Nothing
            Dim strTempSource As String
            Dim strTempMember As String
            Dim strTempInner As String
            Dim sidInner As SecurityIdentifier = Nothing


            strTempMember = Nothing
            strTempInner = Nothing
            strTempSource = Nothing

            Try
                ' A Nothing member is allowed for deeper levels, where only the enclosing groups
                ' are described.
                If objMemberDE IsNot Nothing Then
                    sidSourceAccount = New SecurityIdentifier(objMemberDE.Properties("ObjectSid").Value, 0)
                    Utilities.ConvertSIDToAccountName(sidSourceAccount, strFQDN, strTempMember)
                End If
                sidInner = New SecurityIdentifier(objInner.Properties("ObjectSid").Value, 0)
                ' The parent's name is resolved on every call even though only levels above 1 use
                ' it.
                sidMemberEntry = New SecurityIdentifier(objParent.Properties("ObjectSid").Value, 0)
                Utilities.ConvertSIDToAccountName(sidInner, strFQDN, strTempInner)
                Utilities.ConvertSIDToAccountName(sidMemberEntry, strFQDN, strTempSource)
                If nLevel >= 1 Then
                    '---It is a group within a group--
                    strMemberSID = sidInner.Value
                    If objMemberDE IsNot Nothing Then
                        strMemberName = strTempMember
                    End If
                    strMemberType = objInner.SchemaClassName
                    If nLevel > 1 Then
                        strSourceAccount = strTempSource & " -> " & strTempInner
                    Else
                        strSourceAccount = strTempInner
                    End If
                Else
                    'global groups or users
                    strMemberSID = sidSourceAccount.Value
                    strMemberName = String.Empty
                    strSourceAccount = strTempMember
                    strMemberType = objMemberDE.SchemaClassName
                End If
            Catch ex As Exception
                WriteToLog(Err.Number, Err.Description, strTHIS_MODULE, "GetMemberDetailsForDC")
            End Try
        End Function
        ''' <summary>
        ''' Appends one row as an anonymous object whose property names SaveGroupMembersInDB reads
        ''' through late binding, so a renamed property breaks that mapping. DomainName and
        ''' ServerName are taken from the shared fields at the moment of the call. strMemberName
        ''' ends up in SubGroupMembers.
        ''' </summary>
        Private Sub WriteGroupMembersToList(ByVal strGroupName As String, ByVal strGroupSID As String, _
                                            ByVal strSourceAccount As String, _
                                            ByVal strMemberSID As String, _
                                            ByVal strMemberName As String, _
                                            Optional ByVal strMemberType As String = "")
            Try
                With Me.lstBuiltinGroupMembers
                    .Add(New With {.DomainName = Me.strHostDomainName, .ServerName = strFQDN, .GroupName = strGroupName, .GroupSID = strGroupSID, _
                                   .Members = strSourceAccount, .MemberSID = strMemberSID, .MemberType = strMemberType, .SubGroupMembers = strMemberName})
                End With
            Catch ex As Exception
                WriteToLog(Err.Number, Err.Description, strTHIS_MODULE, "WriteGroupMembersToList")
            End Try
        End Sub
        ''' <summary>
        ''' Reads groups from a member server through the WinNT provider: it sets up sessions to the
        ''' server and to the domain's PDC when credentials are present, learns the machine SID,
        ''' opens the insert target and then reads either the Administrators group alone or every
        ''' child object of class Group, writing and clearing the buffer after each group. Both
        ''' sessions are removed in Finally.
        ''' </summary>
        Private Sub GetLocalGroupMembers()
            Dim objCDE As DirectoryEntry = Nothing
            Dim objChilds As DirectoryEntries = Nothing
            Dim nSessionID As Integer
            Dim strObjectFilter As String = Nothing
            Dim strDBTableName As String = Nothing
            Dim objDBCon As Object = Nothing
            Dim objCmd As Object = Nothing
            Dim objDEG As DirectoryEntry = Nothing
            Dim objDE As DirectoryEntry = Nothing
            Try
                Me.lstBuiltinGroupMembers = New List(Of Object)()
                If String.IsNullOrEmpty(Me.strHostPassword) = False AndAlso String.IsNullOrEmpty(Me.strHostUserName) = False Then
                    ' Both calls write the same nSessionID variable, so the value from the second
                    ' call is the one passed to both RemoveSession calls in Finally.
                    Utilities.EstablishSession(strFQDN, Me.strHostUserName, Me.strHostPassword, nSessionID, 0)
                    Utilities.EstablishSession(Me.strHostDCName, Me.strHostUserName, Me.strHostPassword, nSessionID, 0)
                End If

                objProcessingDlg.SetReportItemDescription("Processing machine details...")
                objCDE = New DirectoryEntry(String.Format("WinNT://{0}", Me.strFQDN))
                ' Must run before any group is walked, because EnumerateLocalGroupMembers compares
                ' member SIDs against MachineSID to spot local nested groups.
                Me.MachineSID = GetMachineSID(objCDE)
                objCDE.Dispose()
                objCDE = Nothing
                If ADConnectionManager.BackEndDatabase = DataBaseBackEnd.DB_ACCESS Then
                    ' Same empty query as on the LDAP path; it opens the table layout for inserts
                    ' without reading any rows.
                    strDBTableName = "Select * from [tblGroupMembers] where 1=2"
                Else
                    strDBTableName = "Select * from [" & ADConnectionManager.GetSQLTablesName() & TableTimeStamp & "tblGroupMembers] Where 1=2"
                End If
                If mGlob.OpenDatabaseConnectionForInsert(Me.strDatabase, strDBTableName, objDBCon, objCmd) Then
                    objProcessingDlg.SetReportDescription("Collecting group details of " & strFQDN)
                    objProcessingDlg.SetReportItemDescription("Please wait...")

                    If Me.IsAdminGroupOnly = True Then
                        '---Get the members of the administrators built-in group

                        objProcessingDlg.EnableCancelButton(True)
                        ' The ",Group" suffix in the WinNT path names the object's class, so the
                        ' bind targets the group called Administrators, not a user of that name.
                        strObjectFilter = "Administrators,Group"
                        objDEG = New DirectoryEntry(String.Format("WinNT://{0}/{1}", Me.strFQDN, strObjectFilter))
                        GetGroupMembers(objDEG)
                        SaveGroupMembersInDB(objDBCon)
                        lstBuiltinGroupMembers.Clear()
                    Else
                        '--Enumerate all the groups here and also update all the users in the
                        'local groups in the local machine
                        objDE = New DirectoryEntry(String.Format("WinNT://{0}", Me.strFQDN))
                        objChilds = objDE.Children
                        strObjectFilter = "Group"
                        ' The schema filter restricts the enumeration of the machine's children to
                        ' groups only.
                        objChilds.SchemaFilter.Add(strObjectFilter)
                        objProcessingDlg.EnableCancelButton(True)
                        For Each objSC As DirectoryEntry In objChilds
                            ' Each enumerated entry is disposed after its group is written,
                            ' including when a cancel leaves the loop.
                            Using objSC
                                If Me.blnReportCanceled = True Then Exit For
                                GetGroupMembers(objSC)
                                SaveGroupMembersInDB(objDBCon)
                                lstBuiltinGroupMembers.Clear()
                            End Using
                        Next
                    End If
                    mGlob.CloseDatabaseConnectionForInsert(objDBCon, objCmd)
                    objDBCon = Nothing
                End If
                Me.lstBuiltinGroupMembers = Nothing
            Catch ex As Exception
                WriteToLog(Err.Number, strFQDN & Space(3) & Err.Description, strTHIS_MODULE, "GetLocalGroupMembers")
            Finally
                If objDE IsNot Nothing Then objDE.Dispose()
                objDE = Nothing
                objDEG = Nothing
                ' Sessions are removed in reverse order of creation, on every exit path.
                Utilities.RemoveSession(Me.strHostDCName, nSessionID)
                Utilities.RemoveSession(strFQDN, nSessionID)
                If objDBCon IsNot Nothing Then mGlob.CloseDatabaseConnectionForInsert(objDBCon, objCmd)
            End Try
        End Sub
        ''' <summary>
        ''' Derives the machine's account-domain SID from the local user accounts: the first user
        ''' whose SID has an account-domain part gives the result, which is that SID with its final
        ''' relative id removed, so S-1-5-21-A-B-C-1001 gives S-1-5-21-A-B-C. Returns Nothing when
        ''' there are no users or the enumeration fails.
        ''' </summary>
        Private Function GetMachineSID(ByVal objDE As DirectoryEntry) As SecurityIdentifier
            GetMachineSID = Nothing
            Dim objMachineSID As SecurityIdentifier = Nothing
            Dim objDEchild As DirectoryEntries = Nothing

            Try
                objDEchild = objDE.Children
                ' Only users are looked at, since their SIDs carry the machine's account-domain
                ' part.
                objDEchild.SchemaFilter.Add("user")
                For Each objUser As DirectoryEntry In objDEchild
                    Dim objSID As New SecurityIdentifier(objUser.Properties("objectSID").Value, 0)
                    objMachineSID = objSID.AccountDomainSid
                    If Nothing IsNot objMachineSID Then
                        Return objMachineSID
                    End If
                Next
            Catch ex As Exception
                WriteToLog(Err.Number, Err.Description, strTHIS_MODULE, "GetMachineSID")
            Finally
                objDEchild = Nothing
            End Try
        End Function
        ''' <summary>
        ''' Starts the WinNT expansion of one local group: it reads the group's SID, resets the list
        ''' of already-expanded group SIDs and calls EnumerateLocalGroupMembers at level 0 with the
        ''' group as original, outer and inner entry.
        ''' </summary>
        Private Sub GetGroupMembers(ByVal objInner As DirectoryEntry)
            Dim sidSrc As SecurityIdentifier = Nothing
            Try

                sidSrc = New SecurityIdentifier(objInner.Properties("ObjectSid").Value, 0)
                lstUserDetailsFound = New List(Of String)()
                ' On the WinNT provider Name is the plain group name, which is shown as Group Name
                ' on every row of this group.
                EnumerateLocalGroupMembers(objInner.Name, sidSrc.Value, objInner, objInner, objInner, 0)
                lstUserDetailsFound.Clear()
            Catch ex As Exception
                WriteToLog(Err.Number, Err.Description, strTHIS_MODULE, "GetGroupMembers")
            Finally
                sidSrc = Nothing
            End Try
        End Sub
        ''' <summary>
        ''' Recursive walk of one local group. Each member returned by the ADSI members method is
        ''' sorted into one of three kinds. SIDs that are not account SIDs are written with type
        ''' "Well known". Account SIDs that are not groups are written as ordinary members. Groups
        ''' are local when their account-domain SID equals MachineSID and recurse here; otherwise
        ''' they are domain groups and are expanded over LDAP by
        ''' EnumerateDomainGroupMembersForMemberServers, possibly against another domain's
        ''' controller with other credentials. Every field and parameter changed for a domain group
        ''' is restored before the next member.
        ''' </summary>
        Private Function EnumerateLocalGroupMembers(ByVal strGroup As String, ByVal strGroupSID As String, _
                                                   ByVal objOrignalDE As DirectoryEntry, _
                                                   ByVal objOuter As DirectoryEntry, _
                                                   ByVal objInner As DirectoryEntry, _
                                                   ByVal nLevel As Integer) As Object
            Dim nSessionID As Integer
            Dim strSA As String = Nothing
            Dim strMemberName As String = Nothing
            Dim strMemberSID As String = Nothing
            Dim strMA As String = Nothing
            Dim blnHaveValidMember As Boolean = False
            Dim strGroupDomain As String = String.Empty
            Dim strGroupDC As String = String.Empty
            Dim strGroupFQDN As String = String.Empty
            Dim strGroupUserName As String = String.Empty
            Dim strGroupPassword As String = String.Empty
            Dim strDSD As String = String.Empty
            Dim strDPD As String = String.Empty
            Dim objGroupMemberDE As DirectoryEntry = Nothing
            Dim objOrgGroupDE As DirectoryEntry = Nothing
            Dim strAdminGroupMembers As String = String.Empty
            Dim sidDCGroup As SecurityIdentifier = Nothing
            Dim strDCGroup As String = String.Empty
            Dim strCurrentGroupName As String = String.Empty
            Dim blnIsAccountExistent As Boolean = False
            Try
                objProcessingDlg.SetReportDescription(String.Format("Collecting members in {0} group of {1}", NetworkHelper.Quotes(strGroup), strFQDN))

                ' A cancel ends this level at once; buffered rows are still written by the caller.
                If Me.blnReportCanceled = True Then Exit Function
                '/--save details of current group

                strCurrentGroupName = strGroup
                ' Saves the shared DC name, credentials, group name, group SID and entries,
                ' because expanding a group from another domain overwrites them and they must be
                ' put back for the next member.
                strGroupFQDN = Me.strHostDCName
                strDSD = Me.strHostUserName
                strDPD = Me.strHostPassword
                objOrgGroupDE = objOrignalDE
                Dim objOrgOuter As DirectoryEntry = objOuter
                Dim objOrgInner As DirectoryEntry = objInner
                strDCGroup = strGroupSID
                Dim sidOrgGroup As New SecurityIdentifier(objInner.Properties("ObjectSid").Value, 0)
                ' Shared across the recursion for one top group, so a group reached twice is
                ' expanded once and afterwards only described in one row.
                If lstUserDetailsFound.Contains(sidOrgGroup.Value) = False Then
                    lstUserDetailsFound.Add(sidOrgGroup.Value)
                Else
                    ' Outputs are matched by position: strSA gets the source account, strMA the
                    ' member SID and strMemberSID the member type, and the row is written in the
                    ' same order.
                    GetMemberDetails(objOuter, objInner, Nothing, nLevel, strSA, strMA, strMemberSID, strMemberName, False)
                    WriteGroupMembersToList(strGroup, strGroupSID, strSA, strMA, "", strMemberSID)
                    strSA = Nothing
                    strMA = Nothing
                    strMemberSID = Nothing
                    strMemberName = Nothing
                    Exit Function
                End If
                Dim objExpectedMembers As Object = Nothing
                ' Invoke calls the group object's native members method; each item it returns is
                ' an ADSI object that is wrapped in a DirectoryEntry below.
                objExpectedMembers = objInner.Invoke("members", Nothing)
                For Each objBuiltinMember As Object In objExpectedMembers
                    blnHaveValidMember = True
                    If Me.blnReportCanceled = True Then Exit Function
                    Try
                        Dim sidMemberGroup As SecurityIdentifier = Nothing
                        Using objDECurrentMember As New DirectoryEntry(objBuiltinMember)
                            sidMemberGroup = New SecurityIdentifier(objDECurrentMember.Properties("ObjectSid").Value, 0)
                            objProcessingDlg.SetReportItemDescription("Processing member: " & objDECurrentMember.Name)
                            ' SIDs without an account domain, such as built-in principals, are not
                            ' expanded; the literal "Well known" takes the place of the member
                            ' type.
                            If sidMemberGroup.IsAccountSid() = False Then
                                '---Its a well known account. 
                                GetMemberDetails(objOuter, objInner, objDECurrentMember, nLevel, strSA, strMA, strMemberSID, strMemberName, False)
                                WriteGroupMembersToList(strGroup, strGroupSID, strSA, strMA, strMemberName, "Well known")
                            ElseIf sidMemberGroup.IsAccountSid() And (Not (String.Compare(objDECurrentMember.SchemaClassName, "Group", True) = 0)) Then
                                '---Account existent on this machine
                                GetMemberDetails(objOuter, objInner, objDECurrentMember, nLevel, strSA, strMA, strMemberSID, strMemberName, False)
                                WriteGroupMembersToList(strGroup, strGroupSID, strSA, strMA, strMemberName, strMemberSID)
                            ElseIf String.Compare(objDECurrentMember.SchemaClassName, "Group", True) = 0 Then
                                '--Group object
                                objProcessingDlg.SetReportItemDescription("Processing group: " & objDECurrentMember.Name)
                                ' Equal account-domain SIDs mean the nested group belongs to this
                                ' machine, so it is walked here with the current group as its
                                ' outer entry.
                                If sidMemberGroup.AccountDomainSid.Equals(Me.MachineSID) Then
                                    EnumerateLocalGroupMembers(strGroup, strGroupSID, objOrignalDE, objInner, objDECurrentMember, nLevel + 1)
                                Else
                                    Try
                                        ' Resolving on the server gives a DOMAIN\name string,
                                        ' whose prefix tells which domain owns the group.
                                        Utilities.ConvertSIDToAccountName(sidMemberGroup, Me.strFQDN, strSA)
                                        If Not String.IsNullOrWhiteSpace(strSA) Then
                                            strGroupDomain = GetdmoainnameFromAccount(strSA)
                                            ' Credentials and DC are switched only when the
                                            ' group's domain differs from the host's domain; a
                                            ' group of the same domain is read through
                                            ' strHostDCName with the host credentials.
                                            If Not String.Equals(Me.strHostDomainName, strGroupDomain, StringComparison.InvariantCultureIgnoreCase) Then
                                                '---If trusted domain belongs to another forest. We do not have capability to resolve here
                                                GetUserNamePasswordForDomain(strGroupDomain, strGroupUserName, strGroupPassword)
                                                FindUserNameFromConnectionTable(strGroupDomain, strGroupUserName, blnIsAccountExistent)
                                                ' With stored credentials for that domain, its PDC
                                                ' is found using the host credentials, and the
                                                ' shared fields then switch to the other domain's
                                                ' controller and account.
                                                If String.IsNullOrEmpty(strGroupUserName) = False AndAlso String.IsNullOrEmpty(strGroupPassword) = False Then
                                                    strGroupDC = Utilities.GetPDCName(strGroupDomain, Me.strHostUserName, Me.strHostPassword)
                                                    If String.IsNullOrWhiteSpace(strGroupDC) = False Then
                                                        Me.strHostDCName = strGroupDC
                                                        Me.strHostUserName = strGroupUserName
                                                        Me.strHostPassword = strGroupPassword
                                                        Utilities.EstablishSession(strGroupDomain, Me.strHostUserName, Me.strHostPassword, nSessionID, 0)
                                                        Utilities.EstablishSession(strGroupDC, Me.strHostUserName, Me.strHostPassword, nSessionID, 0)

                                                        strAdminGroupMembers = "Administrators,Group"
                                                        ' The group name and SID written on the following
                                                        ' rows are replaced by those of the Administrators
                                                        ' group on that domain's controller, and that group
                                                        ' also becomes the outer and inner entry.
                                                        objOrignalDE = New DirectoryEntry(String.Format("WinNT://{0}/{1}", strGroupDC, strAdminGroupMembers))
                                                        sidDCGroup = New SecurityIdentifier(objOrignalDE.Properties("ObjectSid").Value, 0)
                                                        strGroupSID = sidDCGroup.Value
                                                        strGroup = objOrignalDE.Name
                                                        objOuter = objOrignalDE
                                                        objInner = objOrignalDE
                                                    End If
                                                Else
                                                    ' Without stored credentials but with a known
                                                    ' account, the fields switch to the other controller
                                                    ' with blank credentials, so the binds that follow
                                                    ' run under the process identity.
                                                    If blnIsAccountExistent Then
                                                        strGroupUserName = ""
                                                        strGroupPassword = ""
                                                        strGroupDC = Utilities.GetPDCName(strGroupDomain, Me.strHostUserName, Me.strHostPassword)
                                                        If String.IsNullOrWhiteSpace(strGroupDC) = False Then
                                                            Me.strHostDCName = strGroupDC
                                                            Me.strHostUserName = strGroupUserName
                                                            Me.strHostPassword = strGroupPassword
                                                            Utilities.EstablishSession(strGroupDomain, Me.strHostUserName, Me.strHostPassword, nSessionID, 0)
                                                            Utilities.EstablishSession(strGroupDC, Me.strHostUserName, Me.strHostPassword, nSessionID, 0)
                                                            strAdminGroupMembers = "Administrators,Group"
                                                            objOrignalDE = New DirectoryEntry(String.Format("WinNT://{0}/{1}", strGroupDC, strAdminGroupMembers))
                                                            sidDCGroup = New SecurityIdentifier(objOrignalDE.Properties("ObjectSid").Value, 0)
                                                            strGroupSID = sidDCGroup.Value
                                                            strGroup = objOrignalDE.Name
                                                            objOuter = objOrignalDE
                                                            objInner = objOrignalDE
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    Catch ex As Exception
                                        WriteToLog(Err.Number, Err.Description, strTHIS_MODULE, "EnumerateLocalGroupMembers")
                                    End Try
                                    ' Called whether or not a switch happened; strHostDCName then
                                    ' names either the other domain's controller or the host's own
                                    ' PDC.
                                    EnumerateDomainGroupMembersForMemberServers(strGroup, strGroupSID, objOrignalDE, objInner, sidMemberGroup, nLevel + 1)
                                    ' Sessions are removed only when a controller name was found,
                                    ' and strGroupDC is emptied so the next domain-group member
                                    ' starts without one.
                                    If String.IsNullOrWhiteSpace(strGroupDC) = False Then
                                        Utilities.RemoveSession(strGroupDC, nSessionID)
                                        Utilities.RemoveSession(strGroupDomain, nSessionID)
                                        strGroupDC = String.Empty
                                    End If
                                    ' Restores everything saved at the start, so the next member
                                    ' of this local group is written under the original group and
                                    ' credentials.
                                    strGroup = strCurrentGroupName
                                    strGroupSID = strDCGroup
                                    objOrignalDE = objOrgGroupDE
                                    objOuter = objOrgOuter
                                    objInner = objOrgInner
                                    Me.strHostDCName = strGroupFQDN
                                    Me.strHostUserName = strDSD
                                    Me.strHostPassword = strDPD
                                End If
                            End If
                        End Using
                        ' Cleared after every member so values from one member never leak into the
                        ' next row.
                        strSA = Nothing
                        strMemberName = Nothing
                        strMemberSID = Nothing
                        strMA = Nothing
                    Catch ex As Exception
                        WriteToLog(Err.Number, Err.Description, strTHIS_MODULE, "EnumerateLocalGroupMembers1")
                    End Try
                Next
                If blnHaveValidMember = False Then
                    If nLevel = 0 Then
                        ' An empty top-level group still produces one row with its name and SID.
                        WriteGroupMembersToList(strGroup, strGroupSID, "", "", "", "")
                    Else
                        GetMemberDetails(objOuter, objInner, Nothing, nLevel, strSA, strMA, strMemberSID, strMemberName, False)
                        WriteGroupMembersToList(strGroup, strGroupSID, strSA, strMA, "", strMemberSID)
                    End If
                End If
            Catch ex As Exception
                WriteToLog(Err.Number, Err.Description, strTHIS_MODULE, "EnumerateLocalGroupMembers")
            Finally
                strSA = Nothing
                strMemberName = Nothing
                strMemberSID = Nothing
                strMA = Nothing
            End Try
        End Function
        Private Function GetMemberDetailsEX(ByVal objParent As DirectoryEntry, ByVal objInner As DirectoryEntry, _
                                               ByVal objMemberDE As DirectoryEntry, ByVal nLevel As Integer, _
                                               ByRef strSourceAccount As String, ByRef strMemberSID As String, _
                                               ByRef strMemberType As String, ByRef strMemberName As String,
                                               Optional ByVal blnFQDNName As Boolean = False) As Object
            Try
                If nLevel >= 1 Then
                    strMemberSID = New SecurityIdentifier(objInner.Properties("ObjectSid").Value, 0).Value
                    If objMemberDE IsNot Nothing Then
                        If blnFQDNName Then
                            strMemberName = objMemberDE.Properties("name").Value
                        Else
                            strMemberName = objMemberDE.Name
                        End If
                    End If
                    strMemberType = objInner.SchemaClassName
                    If nLevel > 1 Then
                        strSourceAccount = objParent.Properties("name").Value & "\" & objInner.Properties("name").Value
                    ElseIf blnFQDNName Then
                        strSourceAccount = objInner.Properties("name").Value
                    Else
                        strSourceAccount = objInner.Name
                    End If
                Else
                    'global groups or users
                    strMemberSID = New SecurityIdentifier(objMemberDE.Properties("ObjectSid").Value, 0).Value
                    strMemberName = String.Empty
                    If blnFQDNName Then
                        strSourceAccount = objMemberDE.Properties("name").Value
                    Else
                        strSourceAccount = objMemberDE.Name
                    End If
                    strMemberType = objMemberDE.SchemaClassName
                End If
            Catch ex As Exception
                WriteToLog(Err.Number, Err.Description, strTHIS_MODULE, "GetMemberDetailsEX")
            End Try
        End Function
        ''' <summary>
        ''' Fills the four ByRef outputs for one row on the WinNT and mixed paths, with the same
        ''' level rules as GetMemberDetailsForDC: level 0 describes the member itself, level 1 names
        ''' the inner group as source, and deeper levels give "parent -&gt; inner". blnFQDNName
        ''' chooses where SIDs are resolved: True uses strHostDCName, as
        ''' EnumerateDomainGroupMembersForMemberServers passes for domain members, and False uses
        ''' the server strFQDN. At level 0 the name is always resolved on strFQDN. Errors are logged
        ''' and leave unset outputs unchanged.
        ''' </summary>
        Private Function GetMemberDetails(ByVal objParent As DirectoryEntry, ByVal objInner As DirectoryEntry, _
                                               ByVal objMemberDE As DirectoryEntry, ByVal nLevel As Integer, _
                                               ByRef strSourceAccount As String, ByRef strMemberSID As String, _
                                               ByRef strMemberType As String, ByRef strMemberName As String,
                                               Optional ByVal blnFQDNName As Boolean = False) As Object
            Dim sidTD As SecurityIdentifier = Nothing
            Dim sidTS As SecurityIdentifier = Nothing
            Dim strTD As String
            Dim strTS As String
            Dim strTT As String
            Dim sidInner As SecurityIdentifier = Nothing
            strTD = Nothing
            strTT = Nothing
            strTS = Nothing

            Try
                If nLevel >= 1 Then
                    ' From level 1 on, the member SID column holds the nested group's SID, not the
                    ' SID of the account listed in sub-group members.
                    sidInner = New SecurityIdentifier(objInner.Properties("ObjectSid").Value, 0)
                    strMemberSID = sidInner.Value
                    If objMemberDE IsNot Nothing Then
                        sidTD = New SecurityIdentifier(objMemberDE.Properties("ObjectSid").Value, 0)
                        If blnFQDNName Then
                            Utilities.ConvertSIDToAccountName(sidTD, Me.strHostDCName, strTD)
                            strMemberName = strTD
                        Else
                            Utilities.ConvertSIDToAccountName(sidTD, Me.strFQDN, strTD)
                            strMemberName = strTD
                        End If
                    End If
                    strMemberType = objInner.SchemaClassName
                    If nLevel > 1 Then
                        ' The parent's SID is read only here, so a Nothing parent is tolerated at
                        ' levels 0 and 1.
                        sidTS = New SecurityIdentifier(objParent.Properties("ObjectSid").Value, 0)
                        If blnFQDNName Then
                            Utilities.ConvertSIDToAccountName(sidTS, Me.strHostDCName, strTS)
                            Utilities.ConvertSIDToAccountName(sidInner, Me.strHostDCName, strTT)
                        Else
                            Utilities.ConvertSIDToAccountName(sidTS, Me.strFQDN, strTS)
                            Utilities.ConvertSIDToAccountName(sidInner, Me.strFQDN, strTT)

                        End If
                        strSourceAccount = strTS & " -> " & strTT
                    Else
                        If blnFQDNName Then
                            Utilities.ConvertSIDToAccountName(sidInner, Me.strHostDCName, strTT)
                        Else
                            Utilities.ConvertSIDToAccountName(sidInner, Me.strFQDN, strTT)
                        End If
                        strSourceAccount = strTT
                    End If
                Else
                    'global groups or users
                    sidTD = New SecurityIdentifier(objMemberDE.Properties("ObjectSid").Value, 0)
                    strMemberSID = sidTD.Value
                    strMemberName = String.Empty
                    Utilities.ConvertSIDToAccountName(sidTD, Me.strFQDN, strTD)
                    strSourceAccount = strTD
                    strMemberType = objMemberDE.SchemaClassName
                End If
            Catch ex As Exception
                WriteToLog(Err.Number, Err.Description, strTHIS_MODULE, "GetMemberDetails")
            End Try
        End Function
        ''' <summary>
        ''' Expands a domain group found inside a local group by binding it by SID on strHostDCName.
        ''' strGroupDC receives the top group's SID string from the caller and is written as Group
        ''' SID on each row. A group already seen yields one row for itself and is not expanded
        ''' again. A bindable group is expanded through primary-group accounts and member DNs,
        ''' recursing for nested groups with itself as the new parent. A group that cannot be bound
        ''' yields one row of type "Group" with names resolved on the server.
        ''' </summary>
        Private Function EnumerateDomainGroupMembersForMemberServers(ByVal strGroup As String, ByVal strGroupDC As String, _
                                            ByVal objOrignalDE As DirectoryEntry, _
                                            ByVal objParent As DirectoryEntry, _
                                            ByVal sidInner As SecurityIdentifier, _
                                            ByVal nLevel As Integer) As Object
            Dim strGroupDirectoryPath As String = Nothing
            Dim objMembers As Object = Nothing
            Dim strSourceAccount As String = Nothing
            Dim strMemberName As String = Nothing
            Dim strMemberType As String = Nothing
            Dim strMemberSID As String = Nothing
            Dim strMemberPath As String = Nothing
            Dim blnHaveValidMember As Boolean = False
            Dim objPrimeGroupMembers As SearchResultCollection = Nothing
            Dim lngPrimaryGroupToken As Integer

            Try
                If Me.blnReportCanceled = True Then Exit Function
                If lstUserDetailsFound.Contains(sidInner.Value) = False Then
                    lstUserDetailsFound.Add(sidInner.Value)
                Else
                    ' The <SID=...> form binds the object by its SID without needing its
                    ' distinguished name.
                    strGroupDirectoryPath = String.Format("LDAP://{0}/<SID={1}>", Me.strHostDCName, sidInner.Value)
                    Using objTempDE As DirectoryEntry = New DirectoryEntry(strGroupDirectoryPath)
                        If Not String.IsNullOrEmpty(Me.strHostPassword) AndAlso Not String.IsNullOrEmpty(Me.strHostUserName) Then
                            With objTempDE
                                .Username = Me.strHostUserName
                                .Password = Me.strHostPassword
                            End With
                        End If
                        GetMemberDetails(objParent, objTempDE, Nothing, nLevel, strSourceAccount, strMemberSID, strMemberType, strMemberName, False)
                        WriteGroupMembersToList(strGroup, strGroupDC, strSourceAccount, strMemberSID, strMemberName, strMemberType)
                    End Using
                    strSourceAccount = Nothing
                    strMemberSID = Nothing
                    strMemberType = Nothing
                    strMemberName = Nothing
                    strGroupDirectoryPath = ""
                    Exit Function
                End If
                strGroupDirectoryPath = String.Format("LDAP://{0}/<SID={1}>", Me.strHostDCName, sidInner.Value)
                Using objDEGroup As New DirectoryEntry(strGroupDirectoryPath)
                    If Not String.IsNullOrEmpty(Me.strHostPassword) AndAlso Not String.IsNullOrEmpty(Me.strHostUserName) Then
                        With objDEGroup
                            .Username = Me.strHostUserName
                            .Password = Me.strHostPassword
                        End With
                    End If
                    ' Confirms the bind works before the group is read; the else branch covers
                    ' groups the controller cannot return, for example with the credentials now in
                    ' use.
                    If ValidadteDN(objDEGroup, Me.strHostUserName, Me.strHostPassword) = True Then

                        ' primaryGroupToken is a computed attribute and must be requested
                        ' explicitly before it can be read.
                        objDEGroup.RefreshCache(New String() {"primaryGroupToken"})
                        lngPrimaryGroupToken = objDEGroup.Properties("primaryGroupToken").Value
                        ' False searches strHostDCName, the controller that owns the domain group,
                        ' not the member server.
                        If GetReverseLookupObjectDetails(lngPrimaryGroupToken, objPrimeGroupMembers, False) = True Then
                            blnHaveValidMember = True
                            Using objPrimeGroupMembers
                                For Each objNode As SearchResult In objPrimeGroupMembers
                                    If Me.blnReportCanceled = True Then Exit Function
                                    Try
                                        Using objPDC As DirectoryEntry = objNode.GetDirectoryEntry()
                                            ' True makes names resolve on the domain controller,
                                            ' where domain accounts are known.
                                            GetMemberDetails(objParent, objDEGroup, objPDC, nLevel, strSourceAccount, strMemberSID, strMemberType, strMemberName, True)
                                            objProcessingDlg.SetReportItemDescription("Processing member: " & strMemberName)
                                            WriteGroupMembersToList(strGroup, strGroupDC, strSourceAccount, strMemberSID, strMemberName, strMemberType)
                                            strSourceAccount = Nothing
                                            strMemberSID = Nothing
                                            strMemberType = Nothing
                                            strMemberName = Nothing
                                        End Using
                                    Catch ex As Exception
                                        WriteToLog(Err.Number, Err.Description, strTHIS_MODULE, "EnumerateDomainGroupMembersForMemberServers1")
                                    End Try
                                Next
                            End Using
                        End If
                        objMembers = objDEGroup.Properties("member")
                        If objMembers IsNot Nothing Then
                            For Each strMPath As Object In objMembers
                                blnHaveValidMember = True
                                If Me.blnReportCanceled = True Then Exit Function
                                Try
                                    ' Member DNs are bound on the same controller; a failed bind
                                    ' falls through to recording the raw DN.
                                    If GetDNForObject(String.Format("LDAP://{0}/{1}", Me.strHostDCName, strMPath), Me.strHostUserName, Me.strHostPassword, strMemberPath) = True Then
                                        Using objRE As New DirectoryEntry(String.Format("LDAP://{0}/{1}", Me.strHostDCName, strMPath))
                                            If Not String.IsNullOrEmpty(Me.strHostPassword) AndAlso Not String.IsNullOrEmpty(Me.strHostUserName) Then
                                                With objRE
                                                    .Username = Me.strHostUserName
                                                    .Password = Me.strHostPassword
                                                End With
                                            End If
                                            If String.Compare(objRE.SchemaClassName, "Group", True) = 0 Then
                                                objProcessingDlg.SetReportItemDescription("Processing group: " & strMemberPath)
                                                ' The nested group's SID is read from its entry and
                                                ' passed on, so the recursion binds it again by SID
                                                ' and checks it against the visited list.
                                                Call EnumerateDomainGroupMembersForMemberServers(strGroup, strGroupDC, objOrignalDE, objDEGroup, New SecurityIdentifier(objRE.Properties("ObjectSid").Value, 0), nLevel + 1)
                                            Else
                                                objProcessingDlg.SetReportItemDescription("Processing member: " & strMemberPath)
                                                GetMemberDetails(objParent, objDEGroup, objRE, nLevel, strSourceAccount, strMemberSID, strMemberType, strMemberName, True)
                                                WriteGroupMembersToList(strGroup, strGroupDC, strSourceAccount, strMemberSID, strMemberName, strMemberType)
                                                '--Reset all variables
                                                strSourceAccount = Nothing
                                                strMemberSID = Nothing
                                                strMemberType = Nothing
                                                strMemberName = Nothing
                                            End If
                                        End Using
                                    Else
                                        objProcessingDlg.SetReportItemDescription("Processing member: " & strMPath)
                                        GetMemberDetails(objParent, objDEGroup, Nothing, nLevel, strSourceAccount, strMemberSID, strMemberType, strMemberName, True)
                                        ' The unresolved DN replaces the sub-group member name and
                                        ' the type is blanked, so the row shows only what is
                                        ' known.
                                        strMemberName = strMPath
                                        strMemberType = ""
                                        WriteGroupMembersToList(strGroup, strGroupDC, strSourceAccount, strMemberSID, strMemberName, strMemberType)
                                    End If
                                Catch ex As Exception
                                    WriteToLog(Err.Number, Err.Description, strTHIS_MODULE, "EnumerateDomainGroupMembersForMemberServers2")
                                End Try
                            Next
                        End If
                        objMembers = Nothing
                        If blnHaveValidMember = False Then
                            ' A domain group with no members still produces one row describing it
                            ' through its parent.
                            GetMemberDetails(objParent, objDEGroup, Nothing, nLevel, strSourceAccount, strMemberSID, strMemberType, strMemberName, True)
                            WriteGroupMembersToList(strGroup, strGroupDC, strSourceAccount, strMemberSID, "", strMemberType)
                        End If
                    Else
                        strMemberName = ""
                        strMemberType = "Group"
                        strMemberSID = sidInner.Value
                        ' Above level 1 the source is "parent -> group", both resolved on the
                        ' member server; at level 1 it is the group's name alone.
                        If nLevel > 1 Then
                            Dim strTempSource As String
                            Dim strTempMember As String
                            strTempSource = Nothing
                            strTempMember = Nothing
                            Utilities.ConvertSIDToAccountName(New SecurityIdentifier(objParent.Properties("ObjectSid").Value, 0), Me.strFQDN, strTempSource)
                            Utilities.ConvertSIDToAccountName(sidInner, Me.strFQDN, strTempMember)
                            strSourceAccount = strTempSource & " -> " & strTempMember
                        Else
                            Utilities.ConvertSIDToAccountName(sidInner, Me.strFQDN, strSourceAccount)
                        End If
                        WriteGroupMembersToList(strGroup, strGroupDC, strSourceAccount, strMemberSID, strMemberName, strMemberType)
                    End If
                End Using
            Catch ex As Exception
                WriteToLog(Err.Number, Err.Description, strTHIS_MODULE, "EnumerateDomainGroupMembersForMemberServers")
            End Try
        End Function

        ''' <summary>
        ''' Applies the credentials when both are present and reads the entry's name to force a
        ''' bind. True means the bind worked; any exception gives False without logging. The
        ''' credentials are set on the caller's entry itself.
        ''' </summary>
        Private Function ValidadteDN(ByVal objDE As DirectoryEntry, ByVal strDSD As String, ByVal strDPD As String) As Boolean
            Dim blnStatus As Boolean = False
            Dim strDN As String = Nothing
            Try
                If String.IsNullOrEmpty(strDPD) = False AndAlso String.IsNullOrEmpty(strDSD) = False Then
                    With objDE
                        .Username = strDSD
                        .Password = strDPD
                    End With
                End If
                strDN = objDE.Properties("name").Value
                blnStatus = True
            Catch ex As Exception
                blnStatus = False
            End Try
            Return blnStatus
        End Function

        ''' <summary>
        ''' Only raises the flag; each loop checks it between items, so the current item finishes
        ''' and rows already saved stay in the table.
        ''' </summary>
        Private Sub CancelReportProcessing() Handles objProcessingDlg.onReportCollectionCanceled
            blnReportCanceled = True
        End Sub
        ''' <summary>
        ''' Writes one status row per selected domain, keyed by DomainName, and one per selected
        ''' server, keyed by ServerName, all with the same status and time, whether or not that
        ''' entry was reached before a cancel.
        ''' </summary>
        Private Sub SetBuiltinReportStatus(ByVal strStatus As String, ByVal strCurrentDT As String)
            Dim objDC As Object
            Dim objDC1 As Object
            Try
                If IsNothing(lstSelectedDomainDetails) = False Then
                    If lstSelectedDomainDetails.Count > 0 Then
                        For Each objDC In lstSelectedDomainDetails
                            UpdateSharesReportStatus(objDC.DomainName, strReportName, strDatabase, strStatus, strCurrentDT)
                        Next
                    End If
                End If

                If IsNothing(lstSelectedServerDetails) = False Then
                    If lstSelectedServerDetails.Count > 0 Then
                        For Each objDC1 In lstSelectedServerDetails
                            UpdateSharesReportStatus(objDC1.ServerName, strReportName, strDatabase, strStatus, strCurrentDT)
                        Next
                    End If
                End If
            Catch ex As Exception
                WriteToLog(Err.Number, Err.Description, strTHIS_MODULE, "UpdateSharesReportStatus")
            End Try
        End Sub

        ''' <summary>
        ''' Writes one status row. For Access, an ADODB connection is opened with the Jet provider
        ''' on the database file and the plain table name tblstatus; for SQL Server,
        ''' OpenDBConnectionEx opens it and the table name gets the SQL prefix and TableTimeStamp.
        ''' Other back ends write nothing. Errors are logged and the Finally block closes the
        ''' connection again, so one opened before a failure is not left open.
        ''' </summary>
        Private Sub UpdateSharesReportStatus(ByRef objCurrentDE As Object, ByRef strReportName As String, ByRef strDatabase As Object, _
                                           ByRef strReportStatus As String, _
                                           Optional ByVal strCurrentDT As String = Nothing)
            Dim objCon As Object = Nothing
            Dim objCmd As Object = Nothing
            Dim strSrc As String = String.Empty
            Try
                Try
                    If ADConnectionManager.BackEndDatabase = DataBaseBackEnd.DB_ACCESS Then
                        objCon = CreateObject("ADODB.Connection")
                        objCon.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strDatabase)
                        strSrc = strReportName
                        ExecuteStatusInsert(objCon, "tblstatus", objCurrentDE, strSrc, strReportStatus, strCurrentDT)
                        objCon.Close()
                        objCon = Nothing
                    ElseIf ADConnectionManager.BackEndDatabase = DataBaseBackEnd.DB_SQLSERVER Then
                        If mGlob.OpenDBConnectionEx(objCon, strDatabase) Then
                            strSrc = strReportName
                            ExecuteStatusInsert(objCon, "[" & ADConnectionManager.GetSQLTablesName() & TableTimeStamp & "tblstatus]", objCurrentDE, strSrc, strReportStatus, strCurrentDT)
                            mGlob.CloseDBConnectionEx(objCon)
                        End If
                    End If
                Catch ex As Exception
                    WriteToLog(Err.Number, Err.Description, strTHIS_MODULE, "SetBuiltinReportStatus")
                End Try
            Finally
                If ADConnectionManager.BackEndDatabase = DataBaseBackEnd.DB_ACCESS Then
                    ' For Access, the connection is closed only when the object exists and its
                    ' State is not zero.
                    If objCon IsNot Nothing AndAlso objCon.State <> 0 Then objCon.Close()
                    objCon = Nothing
                ElseIf ADConnectionManager.BackEndDatabase = DataBaseBackEnd.DB_SQLSERVER Then
                    mGlob.CloseDBConnectionEx(objCon)
                End If

            End Try
        End Sub

        ''' <summary>
        ''' Builds an insert with four positional ? placeholders and appends the parameters in the
        ''' same order as the column list: source, report name, status and date. A Nothing value
        ''' becomes an empty string, and the size is at least 1, so "D" gets size 1, an empty value
        ''' also size 1 and "R12" size 3. Any failure propagates to UpdateSharesReportStatus, which
        ''' logs it.
        ''' </summary>
        Private Sub ExecuteStatusInsert(ByVal objCon As Object, ByVal strTableName As String, ByVal objSource As Object, _
                                        ByVal strSrc As String, ByVal strReportStatus As String, ByVal strCurrentDT As String)
            Dim objStatusCmd As Object = CreateObject("ADODB.Command")
            objStatusCmd.ActiveConnection = objCon
            objStatusCmd.CommandText = "insert into " & strTableName & " ([Src], [ReportName], [ReportStatus],[ReportDate]) values(?,?,?,?)"
            ' CStr turns the late-bound source, a domain or server name, into text before it is
            ' bound.
            For Each strValue As String In New String() {CStr(objSource), strSrc, strReportStatus, strCurrentDT}
                If strValue Is Nothing Then strValue = ""
                objStatusCmd.Parameters.Append(objStatusCmd.CreateParameter("", 202, 1, Math.Max(1, strValue.Length), strValue))
            Next
            ' The command is run for its side effect only; no result set is read back.
            objStatusCmd.Execute(, , CShort(128))
        End Sub

        ''' <summary>
        ''' Returns the part of a DOMAIN\name string before the first backslash, so "DOM\Sales"
        ''' gives "DOM". A name without a backslash, or one starting with it, gives an empty string,
        ''' as do the prefixes BUILTIN, NT AUTHORITY and the name of the machine running this code,
        ''' compared without regard to case. An empty result differs from any non-empty host domain
        ''' name in the caller's comparison.
        ''' </summary>
        Private Function GetdmoainnameFromAccount(ByVal strAccountname As String) As String
            Dim strReturnValue As String
            Dim strdomainname As String = String.Empty
            Dim arstr() As String
            Try
                If strAccountname.IndexOf("\") > 0 Then
                    arstr = Split(strAccountname, "\")
                    strdomainname = arstr(0)
                End If
                If String.Equals("BUILTIN", strdomainname, StringComparison.InvariantCultureIgnoreCase) Then
                    strdomainname = ""
                ElseIf String.Equals("NT AUTHORITY", strdomainname, StringComparison.InvariantCultureIgnoreCase) Then
                    strdomainname = ""
                ElseIf String.Equals(System.Environment.MachineName, strdomainname, StringComparison.InvariantCultureIgnoreCase) Then
                    strdomainname = ""
                End If
            Catch ex As Exception
                WriteToLog(Err.Number, Err.Description, strTHIS_MODULE, "GetDomainnamefromAccount")
            End Try
            strReturnValue = strdomainname
            Return strReturnValue
        End Function
    End Class
End Namespace
