' Works out which share and folder permissions apply to each user by following group membership.
' It then merges the permission text of matching groups and well-known SIDs into the per-user
' table, before handing the tables to the storing routines. Group membership is tested two ways:
' WinNT binding walks a local group's members and asks each nested group whether it contains the
' user, while the directory path walks groups nested in a domain group by attribute-scoped search
' and recursion. Small string helpers split account names into holder and name parts and do
' case-insensitive containment tests against the assigned server and domain names. Most methods
' catch errors, log them through WriteToLog and return False or empty results instead of throwing.
Imports System.Text
Imports System.Threading.WaitHandle
Imports System.Security.Principal
Imports System.Runtime.InteropServices
Imports System.DirectoryServices
Imports System.Collections

Partial Public Class BuiltinReports

    ''' <summary>
    ''' Merges one group's permission text into one user's entry for four key suffixes: ALLOW,
    ''' "$AllowNI", DENY and "$DenyNI". For each suffix the group's text comes first and the user's
    ''' existing text is appended after it, and the result overwrites or creates the user entry; for
    ''' example group "R" and user "W" give "RW". A key missing from either dictionary leaves its
    ''' part empty, so the user entry becomes an empty string when both are absent.
    ''' </summary>
    Private Sub AddPermissionToList(ByRef groupkey As String, ByRef UserKey As String, ByRef GroupPermissionTable As System.Collections.Generic.Dictionary(Of String, String), ByRef UserPermission As System.Collections.Generic.Dictionary(Of String, String))
        Dim strGroup As String = String.Empty
        Dim sbGroup As StringBuilder = New StringBuilder()
        Dim strdenyGroup As String = String.Empty
        Dim sbdenyGroup As StringBuilder = New StringBuilder()
        Dim strUser As String = String.Empty
        Dim strdenyUser As String = String.Empty

        Try
            ' TryGetValue leaves strGroup as Nothing when the key is absent, and appending Nothing
            ' adds no text, so a missing key simply contributes nothing.
            GroupPermissionTable.TryGetValue(groupkey & ALLOW, strGroup)
            sbGroup.Append(strGroup)
            UserPermission.TryGetValue(UserKey & ALLOW, strUser)
            sbGroup.Append(strUser)
            ' Item assignment adds the key if it is new, so after a full pass the user has all
            ' four suffix keys present.
            UserPermission.Item(UserKey & ALLOW) = sbGroup.ToString
            ' The builder and strings are reset between suffixes so one suffix's text never leaks
            ' into the next; the deny pair uses its own builder but follows the same pattern.
            sbGroup.Length = 0
            strUser = ""
            strGroup = ""

            GroupPermissionTable.TryGetValue(groupkey & "$AllowNI", strGroup)
            sbGroup.Append(strGroup)
            UserPermission.TryGetValue(UserKey & "$AllowNI", strUser)
            sbGroup.Append(strUser)
            UserPermission.Item(UserKey & "$AllowNI") = sbGroup.ToString
            sbGroup.Length = 0
            strUser = ""
            strGroup = ""

            GroupPermissionTable.TryGetValue(groupkey & DENY, strdenyGroup)
            sbdenyGroup.Append(strdenyGroup)
            UserPermission.TryGetValue(UserKey & DENY, strdenyUser)
            sbdenyGroup.Append(strdenyUser)
            UserPermission.Item(UserKey & DENY) = sbdenyGroup.ToString
            sbdenyGroup.Length = 0
            strdenyGroup = ""
            strdenyUser = ""

            GroupPermissionTable.TryGetValue(groupkey & "$DenyNI", strdenyGroup)
            sbdenyGroup.Append(strdenyGroup)
            UserPermission.TryGetValue(UserKey & "$DenyNI", strdenyUser)
            sbdenyGroup.Append(strdenyUser)
            UserPermission.Item(UserKey & "$DenyNI") = sbdenyGroup.ToString
        Catch ex As Exception
            ' An error is logged and the remaining suffixes are skipped, leaving the user entry
            ' only partly merged.
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "AddPermissionTolist")
        Finally
            sbGroup = Nothing
            strGroup = Nothing
            sbdenyGroup = Nothing
            strdenyGroup = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Checks, through WinNT provider binding, whether a user belongs to the given local group by
    ''' way of a nested group, appending the name of the group where the user was found to
    ''' strtraversedgrouppath. Only members whose schema class is "Group" are inspected; direct user
    ''' members are not compared. On Error Resume Next means a failed bind or member call is skipped
    ''' rather than thrown, so an unreachable group ends with False.
    ''' </summary>
    Private Function BindToLocalMachineForNestedGroupsBACCKUP(ByVal LocalGroupName As String, ByVal Username As String, ByRef strtraversedgrouppath As String) As Boolean
        Dim ent As DirectoryEntry
        Dim Members As Object
        Dim dirEntry As DirectoryEntry

        Dim valueMoverSecurityGroup As Object
        Dim TempPath As String
        Dim returnvalue As Boolean = False
        Dim LDAPPath As String = "WinNT://"
        On Error Resume Next

        'check whether the given path is formatted 
        'If the given path is formatted then do not format again 
        If Not IsFormattedPath(LocalGroupName, AssignedServerName) Then
            ent = New DirectoryEntry(LDAPPath & AssignedServerName & "/" & LocalGroupName)
        Else
            ent = New DirectoryEntry(LDAPPath & LocalGroupName)
        End If

        ' The ADSI "members" method returns an enumerable collection of member objects, each
        ' wrapped in its own DirectoryEntry below.
        Members = ent.Invoke("members")
        If Members IsNot Nothing Then
            For Each Member_Loopvariable As Object In CType(Members, IEnumerable)
                Dim Member As Object = Member_Loopvariable
                dirEntry = New DirectoryEntry(Member)
                If dirEntry.SchemaClassName = "Group" Then
                    Username = Trim(Username.Replace(LDAPPath, ""))

                    TempPath = LDAPPath & Username
                    TempPath = TempPath.Replace("\", "/")

                    valueMoverSecurityGroup = dirEntry.Invoke("ismember", TempPath)
                    ' The late-bound result is compared with True; on a match the nested group's
                    ' name is appended after "->" and the search stops at the first hit.
                    If valueMoverSecurityGroup = True Then
                        returnvalue = True
                        strtraversedgrouppath = strtraversedgrouppath & "->" & dirEntry.Name
                        Exit For
                    Else
                        Dim bindedpath As String = String.Empty
                        bindedpath = dirEntry.Path
                        ' The group's own path, minus the provider prefix, decides the next step:
                        ' local groups are searched again through WinNT binding, and any other
                        ' group is handed to the domain controller lookup.
                        bindedpath = Trim(bindedpath.Replace(LDAPPath, ""))

                        'check whether the group is local 
                        'local groups be like this "win2k3std04\administrators"
                        'global group be like this "ContosoAD\Domain Admins"
                        If IsLocalGroup(bindedpath) Then
                            If BindToLocalMachineForNestedGroups(bindedpath, Username, strtraversedgrouppath) Then
                                returnvalue = True
                                Exit For
                            End If
                        Else
                            ' The domain lookup is given "DOMAIN\Group" form, so slashes are
                            ' turned back into backslashes for both the group and the user name
                            ' before the call.
                            bindedpath = bindedpath.Replace("/", "\")
                            Username = Username.Replace("/", "\")
                            returnvalue = GetUserMembershipFromDCgroups(bindedpath, Username, strtraversedgrouppath)
                            If returnvalue Then Exit For

                        End If

                    End If

                End If

            Next
        End If

        ' Stays False when Members is Nothing, when no nested group leads to the user, or when
        ' errors were skipped.
        Return returnvalue

    End Function
    ''' <summary>
    ''' Returns in onlyname the part of groupname after the first "/", or, if there is none, after
    ''' the first "\". "DOMAIN/Admins" and "DOMAIN\Admins" both give "Admins"; a name with neither
    ''' separator is returned unchanged, and an empty input gives an empty result.
    ''' </summary>
    Public Sub GetGroupName(ByRef groupname As String, ByRef onlyname As String)
        Dim strtext As String = String.Empty
        Dim Stroutput As String = String.Empty
        Dim strgroup1 As String = "/"
        Dim strgroup2 As String = "\"
        Dim inttextstart As Integer = 0
        Dim inttextstart1 As Integer = 0
        Try
            onlyname = String.Empty
            strtext = groupname
            Stroutput = onlyname
            If strtext <> "" Then
                ' InStr returns 0 when "/" is absent, so Mid from position 1 returns the whole
                ' string; the equality test below detects that case and retries with the
                ' backslash.
                inttextstart = InStr(1, strtext, strgroup1, CompareMethod.Text)
                Stroutput = Mid(strtext, inttextstart + 1)
                If String.Compare(Stroutput, groupname) = 0 Then
                    Stroutput = String.Empty
                    inttextstart1 = InStr(1, strtext, strgroup2, CompareMethod.Text)
                    Stroutput = Mid(strtext, inttextstart1 + 1)
                    onlyname = Stroutput
                Else
                    onlyname = Stroutput
                End If


            End If
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetGroupName")
        End Try
    End Sub
    ''' <summary>
    ''' Returns in onlyname the part of groupname before the first "/", or before the first "\" when
    ''' no slash exists, e.g. "SERVER/Users" gives "SERVER". With no separator the whole name is
    ''' returned.
    ''' </summary>
    Public Sub GetGroupHolder(ByRef groupname As String, ByRef onlyname As String)
        Dim strtext As String = String.Empty
        Dim Stroutput As String = String.Empty
        Dim strgroup1 As String = "/"
        Dim strgroup2 As String = "\"
        Dim inttextstart As Integer = 0
        Dim inttextstart1 As Integer = 0
        Try
            onlyname = String.Empty
            strtext = groupname
            Stroutput = onlyname
            If strtext <> "" Then
                If strtext.Contains("/") Or strtext.Contains("\") Then
                    inttextstart = InStr(1, strtext, strgroup1, CompareMethod.Text)
                    ' A slash takes priority even when a backslash appears earlier, so "A\B/C"
                    ' yields "A\B".
                    If inttextstart <> 0 Then
                        Stroutput = Mid(strtext, 1, inttextstart - 1)
                        onlyname = Stroutput
                        Exit Sub
                    ElseIf inttextstart = 0 Then
                        Stroutput = String.Empty
                        inttextstart1 = InStr(1, strtext, strgroup2, CompareMethod.Text)
                        Stroutput = Mid(strtext, 1, inttextstart1 - 1)
                        onlyname = Stroutput
                    End If
                Else
                    onlyname = groupname


                End If
            End If
            ' When the separator is the first character, as in "/Users", the holder part is empty,
            ' and this fallback returns the full input instead.
            If onlyname = "" Then
                onlyname = groupname

            End If
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetGroupHolder")
        End Try
    End Sub
    Private Function IsFormattedPathWithoutChange(ByRef bindedpath As String, ByRef format As String) As Boolean
        Dim mystring As String = String.Empty
        Dim strformat As String = String.Empty
        IsFormattedPathWithoutChange = False
        Try
            mystring = bindedpath
            strformat = format
            mystring = mystring.ToUpper
            strformat = strformat.ToUpper
            If mystring.Contains(strformat) Then
                IsFormattedPathWithoutChange = True
            End If
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "IsFormattedPath")
        Finally
            strformat = Nothing
            mystring = Nothing
        End Try
    End Function
    ''' <summary>
    ''' Classifies a group name as local by containment tests on upper-cased text, in a fixed order.
    ''' A match on AssignedDomainName yields False first; after that, a name containing "BUILTIN" or
    ''' AssignedServerName yields True. Any other name, and any error, gives False. Because the
    ''' domain test runs first, a name containing both the domain and machine names is treated as
    ''' non-local.
    ''' </summary>
    Public Function IsLocalGroupWithoutChange(ByRef strGroupName As String) As Boolean
        IsLocalGroupWithoutChange = False
        Dim strLocalGroupName As String = String.Empty
        Dim strDomainName As String = String.Empty
        Dim strMachineName As String = String.Empty
        Dim strErrorMessage As String = String.Empty
        Try
            strLocalGroupName = strGroupName
            strLocalGroupName = strLocalGroupName.ToUpper
            strDomainName = AssignedDomainName
            strDomainName = strDomainName.ToUpper
            strMachineName = AssignedServerName
            strMachineName = strMachineName.ToUpper
            If strLocalGroupName.Contains(strDomainName) Then
                'if it is domain group then it is not local group
                IsLocalGroupWithoutChange = False
            ElseIf strLocalGroupName.Contains("BUILTIN") Then
                'if it is builtin then also it is local group
                IsLocalGroupWithoutChange = True

            ElseIf strLocalGroupName.Contains(strMachineName) Then
                'if it is machine name then also it is local group
                IsLocalGroupWithoutChange = True

            End If
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "IsLocalGroup")
        Finally
            strLocalGroupName = Nothing
            strMachineName = Nothing
            strDomainName = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Same ordered test as the group check but without the "BUILTIN" case: domain name text means
    ''' not local, server name text means local, anything else is False.
    ''' </summary>
    Public Function IsLocalMachineUserWithoutChange(ByRef strUserName As String) As Boolean
        IsLocalMachineUserWithoutChange = False
        Dim strLocalUSer As String = String.Empty
        Dim strDomainName As String = String.Empty
        Dim strMachineName As String = String.Empty
        Dim strErrorMessage As String = String.Empty
        Try
            strLocalUSer = strUserName
            strLocalUSer = strLocalUSer.ToUpper
            strDomainName = AssignedDomainName
            strDomainName = strDomainName.ToUpper
            strMachineName = AssignedServerName
            strMachineName = strMachineName.ToUpper
            If strLocalUSer.Contains(strDomainName) Then
                'if it is domain group then it is not local group
                IsLocalMachineUserWithoutChange = False

            ElseIf strLocalUSer.Contains(strMachineName) Then
                'if it is machine name then also it is local group
                IsLocalMachineUserWithoutChange = True

            End If
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "IsLocalMachineUser")
        Finally
            strLocalUSer = Nothing
            strMachineName = Nothing
            strDomainName = Nothing
        End Try
    End Function

    Private Function IsFormattedPathForLDAP(ByRef bindedpath As String, ByRef format As String) As Boolean
        Dim mystring As String = String.Empty
        Dim strformat As String = String.Empty
        IsFormattedPathForLDAP = False
        Try
            mystring = bindedpath
            strformat = format
            mystring = mystring.ToUpper
            strformat = strformat.ToUpper
            If mystring.Contains(strformat) Then
                IsFormattedPathForLDAP = True
            End If
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "IsFormattedPathForLDAP")
        Finally
            strformat = Nothing
            mystring = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Identical containment test again, logging under its own name so failures on the domain
    ''' controller path can be told apart in the log.
    ''' </summary>
    Private Function IsFormattedPathForDC(ByRef bindedpath As String, ByRef format As String) As Boolean
        Dim mystring As String = String.Empty
        Dim strformat As String = String.Empty
        IsFormattedPathForDC = False
        Try
            mystring = bindedpath
            strformat = format
            mystring = mystring.ToUpper
            strformat = strformat.ToUpper
            If mystring.Contains(strformat) Then
                IsFormattedPathForDC = True
            End If
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "IsFormattedPathForDC")
        Finally
            strformat = Nothing
            mystring = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Searches depth-first through groups nested inside Grouppath for one that contains
    ''' usernametosearch, returning True at the first hit. traversedlist records every group path
    ''' visited in this search, so a cycle of nested groups is logged and that branch returns False
    ''' instead of recursing forever. grouptraversedsofar collects "-&gt;" segments of the chain
    ''' that led to the user, and segments from branches that fail are removed again.
    ''' </summary>
    Private Function FilterOnlyGroupsFromGivenGroup(ByVal Grouppath As String, ByVal usernametosearch As String, ByRef grouptraversedsofar As String, _
                                                  ByRef traversedlist As List(Of String)) As Boolean
        Dim dirEntry As DirectoryEntry
        Dim dirsearch As DirectorySearcher
        Dim resEnt As SearchResult
        Dim results As SearchResultCollection = Nothing
        Dim mypath As String = String.Empty
        Dim tempGroupTraversed As String = String.Empty
        Dim nestedgrptype As Integer
        FilterOnlyGroupsFromGivenGroup = False
        Try
            ' The list is shared by reference across the whole recursion and is never trimmed on
            ' backtrack, so a group reached by two different routes is searched only once.
            If traversedlist.Contains(Grouppath) = False Then
                traversedlist.Add(Grouppath)
            Else
                WriteToLog(0, "Looping detected in path:" & Space(1) & grouptraversedsofar & Space(1) & "while traversing group membership for" & Space(1) & usernametosearch, MODULE_NAME, "FilterOnlyGroupsFromGivenGroup")
                Exit Function
            End If
            ' When the report collection has been canceled, all directory work is skipped and the
            ' function returns False.
            If mblnReportCollectionCanceled = False Then
                ' When the process has no rights of its own, it binds using the stored credentials
                ' mstrUserName and mstrPassword.
                If mblnHasRights Then
                    dirEntry = New DirectoryEntry(Grouppath)
                Else
                    dirEntry = New DirectoryEntry(Grouppath, mstrUserName, mstrPassword)
                End If

                ' With AttributeScopeQuery set to "member", the search runs over the objects named
                ' in the group's member attribute. The filter keeps only those that are groups, so
                ' each result is a directly nested group.
                dirsearch = New DirectorySearcher(dirEntry, "(&(objectClass=group))")

                dirsearch.CacheResults = False
                ' A nonzero PageSize makes the searcher page through large membership lists
                ' instead of stopping at a server result limit; SizeLimit 0 sets no client-side
                ' cap.
                dirsearch.PageSize = 999
                dirsearch.SizeLimit = 0
                dirsearch.AttributeScopeQuery = "member"
                results = dirsearch.FindAll()
                For Each resEnt In results
                    tempGroupTraversed = ""
                    ' Nested groups whose type value from GetGroupTypeFromPath is 2 are skipped
                    ' entirely.
                    GetGroupTypeFromPath(resEnt.Path, nestedgrptype)
                    If nestedgrptype <> 2 Then
                        ' Each nested group is first checked directly, and only if the user is not
                        ' found there does the search recurse into that group's own nested groups.
                        FilterOnlyGroupsFromGivenGroup = BindToDomainControllerPath(resEnt.Path, usernametosearch, tempGroupTraversed)
                        If tempGroupTraversed <> "" Then
                            grouptraversedsofar = grouptraversedsofar & "->" & tempGroupTraversed
                        End If
                        If FilterOnlyGroupsFromGivenGroup Then
                            Exit For
                        Else

                            FilterOnlyGroupsFromGivenGroup = FilterOnlyGroupsFromGivenGroup(resEnt.Path, usernametosearch, grouptraversedsofar, traversedlist)
                            If FilterOnlyGroupsFromGivenGroup Then
                                Exit For
                            Else
                                'remove the group name from traversed group list if user not found
                                If tempGroupTraversed <> "" Then grouptraversedsofar = grouptraversedsofar.Replace("->" & tempGroupTraversed, "")
                            End If
                        End If

                    End If
                Next
            End If
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "FilterOnlyGroupsFromGivenGroup")
        Finally
            ' Results, searcher and entry are disposed on every exit, including the loop-detection
            ' exit, to release their directory resources.
            If results IsNot Nothing Then results.Dispose()
            If dirsearch IsNot Nothing Then dirsearch.Dispose()
            If dirEntry IsNot Nothing Then dirEntry.Dispose()
            dirEntry = Nothing
            dirsearch = Nothing
        End Try
    End Function
    ''' <summary>
    ''' Builds effective permissions for each user in OnlyUserHashTable by merging in the
    ''' permissions of every group and well-known SID that applies. It then stores the per-user
    ''' result along with a text listing where the permissions came from. The only-tables supply the
    ''' keys to iterate, while UserHashTable, GroupTable and SIDTable hold the suffixed permission
    ''' strings used by AddPermissionToList. After the users, the group and SID tables are stored
    ''' through StoreSpecificEffectivePermission.
    ''' </summary>
    Private Sub GetSpecificUsersEffectivePermissionFromDictionary(ByRef OnlyUserHashTable As System.Collections.Generic.Dictionary(Of String, String), _
    ByRef UserHashTable As System.Collections.Generic.Dictionary(Of String, String), _
    ByRef onlyGroupTable As System.Collections.Generic.Dictionary(Of String, String), _
    ByRef GroupTable As System.Collections.Generic.Dictionary(Of String, String), _
    ByRef onlySIDTable As System.Collections.Generic.Dictionary(Of String, String), _
    ByRef SIDTable As System.Collections.Generic.Dictionary(Of String, String), _
    ByRef StrShareName As String, ByRef strShareFolderName As String, _
    ByVal strFolderPath As String, _
    ByVal strservername As String, _
    ByVal strfolderowner As String)
        Dim strUsername = String.Empty
        Dim strGroupName = String.Empty
        Dim strSID = String.Empty
        Dim strkey = String.Empty
        Dim grouphoststrackers As System.Collections.Generic.List(Of String) = New System.Collections.Generic.List(Of String)
        Dim grouphoststrackers2 As System.Collections.Generic.List(Of String) = New System.Collections.Generic.List(Of String)
        Dim sb As System.Text.StringBuilder = New StringBuilder
        Dim grouptraversedpath As String = String.Empty
        Try

            If OnlyUserHashTable.Count > 0 Then

                For Each oneuser In OnlyUserHashTable.Keys
                    If onlyGroupTable.Count > 0 Then
                        For Each onegroup In onlyGroupTable.Keys
                            grouptraversedpath = String.Empty
                            ' A fresh traversal path is collected for each group. A match records
                            ' that path for the inheritance text and merges the group's allow and
                            ' deny strings into the user's entry.
                            If CheckNestedGroupMembership(oneuser, onegroup, grouptraversedpath) Then
                                grouphoststrackers.Add(grouptraversedpath)
                                AddPermissionToList(onegroup, oneuser, GroupTable, UserHashTable)
                            End If
                        Next

                        '"EVERYONE"
                        For Each onesid In onlySIDTable.Keys
                            ' S-1-5-11 is the well-known Authenticated Users SID, applied only to
                            ' accounts that IsGuestAccount does not report as guests. S-1-1-0,
                            ' Everyone, is merged for every user but adds no line to the
                            ' inheritance text.
                            If IsGuestAccount(oneuser) = False Then
                                If onesid = "S-1-5-11" Then
                                    grouphoststrackers.Add("Authenticated Users")
                                    AddPermissionToList(onesid, oneuser, SIDTable, UserHashTable)
                                End If

                            End If
                            If onesid = "S-1-1-0" Then
                                AddPermissionToList(onesid, oneuser, SIDTable, UserHashTable)
                            End If
                        Next
                    Else
                        ' Same SID handling as above, used when there are no groups to check.
                        For Each onesid In onlySIDTable.Keys
                            If IsGuestAccount(oneuser) = False Then
                                If onesid = "S-1-5-11" Then
                                    grouphoststrackers.Add("Authenticated Users")
                                    AddPermissionToList(onesid, oneuser, SIDTable, UserHashTable)
                                End If

                            End If
                            If onesid = "S-1-1-0" Then
                                AddPermissionToList(onesid, oneuser, SIDTable, UserHashTable)
                            End If
                        Next
                    End If

                    ' Produces one "Inherited from: <path>" line per matched group or
                    ' Authenticated Users, then a closing "Explicitly assigned", e.g. "Inherited
                    ' from: Admins" followed by a line break and "Explicitly assigned".
                    For Each one In grouphoststrackers
                        If sb.ToString <> "" Then
                            sb.Append("Inherited from:").Append(Space(1)).Append(one).Append(vbCrLf)
                        Else
                            sb.Append("Inherited from:").Append(Space(1)).Append(one).Append(vbCrLf)
                        End If
                    Next
                    sb.Append("Explicitly assigned")
                    StoreSpecificEffectivePermissionForUser(UserHashTable, oneuser, StrShareName, strShareFolderName, strFolderPath, sb.ToString)
                    ' The tracker list and builder are cleared after each user so one user's
                    ' inheritance lines never carry into the next.
                    grouphoststrackers.Clear()
                    sb.Length = 0
                Next

            End If


            ' Groups and SIDs are stored after all users are merged; nothing in this method writes
            ' to GroupTable or SIDTable, since AddPermissionToList only reads them.
            StoreSpecificEffectivePermission(GroupTable, onlyGroupTable, StrShareName, strShareFolderName, strFolderPath)

            StoreSpecificEffectivePermission(SIDTable, onlySIDTable, StrShareName, strShareFolderName, strFolderPath)
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetSpecificUsersEffectivePermissionFromDictionary")
        Finally
            strUsername = Nothing
            strGroupName = Nothing
            strSID = Nothing
            strkey = Nothing

        End Try
    End Sub
    ''' <summary>
    ''' Reads the account rows for the current ReportId from tblAccountsList and returns a
    ''' dictionary mapping each account name to a list of server names. Only the first row seen for
    ''' an account is kept, so later rows for the same account are ignored, even when they name
    ''' another server, and each list holds one server. Failures are logged and whatever was
    ''' collected is returned, which is an empty dictionary if the connection or query fails.
    ''' </summary>
    Private Function GetSelectedAccounts() As System.Collections.Generic.Dictionary(Of String, System.Collections.Generic.List(Of String))
        Dim rsSelectedAccount As Object = Nothing
        Dim connSelectedAccount As Object = Nothing
        Dim dicSerAcc As Dictionary(Of String, System.Collections.Generic.List(Of String)) = New Dictionary(Of String, System.Collections.Generic.List(Of String))
        Dim strSQL As String
        Dim lstSerName As System.Collections.Generic.List(Of String)
        Try
            ' Connection and recordset are late-bound ADO objects, so field access and MoveNext
            ' are resolved at run time.
            If mFunctions.OpenConnection(connSelectedAccount, CurrentPath("ARKBR.ark")) Then
                'Condition to extract only .xml report related data
                strSQL = "SELECT * FROM  [tblAccountsList] Where [ReportID]=" & Quotes(ReportId)
                ' A forward-only, read-only server cursor matches the single pass made below.
                If mFunctions.OpenRecordSet(rsSelectedAccount, strSQL, connSelectedAccount, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly, CursorLocationEnum.adUseServer) Then
                    While Not rsSelectedAccount.Eof

                        If dicSerAcc.ContainsKey(rsSelectedAccount("Account Name").value) = False Then
                            lstSerName = New System.Collections.Generic.List(Of String)
                            lstSerName.Add(rsSelectedAccount("ServerName").value)
                            dicSerAcc.Add(rsSelectedAccount("Account Name").value, lstSerName)
                            lstSerName = Nothing
                        End If
                        rsSelectedAccount.movenext()
                    End While
                End If

            End If

        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetSelectedAccounts")
        Finally
            ' In ADO a State of 0 means closed, so only open objects are closed, whether or not an
            ' error occurred.
            If rsSelectedAccount IsNot Nothing AndAlso rsSelectedAccount.State <> 0 Then rsSelectedAccount.Close()
            If connSelectedAccount IsNot Nothing AndAlso connSelectedAccount.State <> 0 Then connSelectedAccount.Close()
        End Try

        Return dicSerAcc
    End Function


    ''' -------------------------------------------------
    ''' <summary>
    ''' Get the account SID
    ''' </summary>
    ''' <param name="username">Account name</param>
    ''' <param name="systemname">server name</param>
    ''' <returns>accound sid</returns>
    ''' <remarks>Internal use only</remarks>
    ''' -------------------------------------------------
    Public Function GetAccountSid(ByVal username As String, ByVal systemname As String) As String
        Dim Sid As IntPtr
        Dim cbSid As Integer = 0
        Dim sbName As StringBuilder = New StringBuilder()
        Dim cchDomainName As Integer = 0
        Dim peUse As Integer
        Dim returnsid As String = String.Empty
        Dim ptrsid As IntPtr
        Dim blnLookupSucceeded As Boolean
        Dim strSid As String = String.Empty
        Dim value As String = Nothing
        Try
            ' LookupAccountName is called twice. The first call, with no buffer, fills cbSid and
            ' cchDomainName with the sizes needed, and those sizes set the buffers for the second
            ' call.
            blnLookupSucceeded = LookupAccountName(systemname, username, IntPtr.Zero, cbSid, value, cchDomainName, peUse)
            Sid = Marshal.AllocHGlobal(cbSid)
            sbName.EnsureCapacity(cchDomainName)
            blnLookupSucceeded = LookupAccountName(systemname, username, Sid, cbSid, New String(ChrW(0), cchDomainName), cchDomainName, peUse)
            If blnLookupSucceeded Then
                ' ConvertSidToStringSid yields a text SID of the form "S-1-5-..." in
                ' system-allocated memory, which is freed after it is copied into a managed
                ' string.
                If ConvertSidToStringSid(Sid, ptrsid) Then
                    strSid = Marshal.PtrToStringAuto(ptrsid)
                    returnsid = strSid
                    Marshal.FreeHGlobal(ptrsid)
                End If
            End If
            ' The SID buffer is freed whether or not the lookup succeeded.
            Marshal.FreeHGlobal(Sid)

            If returnsid <> "" Then
                Return returnsid
            ElseIf returnsid = "" Then
                ' When the first attempt yields nothing, the lookup is repeated once, but only if
                ' CheckSessionStatus and the registry access check on that machine both pass;
                ' otherwise the empty string is returned.
                If CheckSessionStatus(systemname, Me.IsInteractive) Then

                    If IsRegistryAccessAllowed(systemname, "SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall") Then
                        ' cbSid and cchDomainName still hold values from the first attempt; this
                        ' sizing call fills them again before the buffer is allocated.
                        blnLookupSucceeded = LookupAccountName(systemname, username, IntPtr.Zero, cbSid, value, cchDomainName, peUse)
                        Sid = Marshal.AllocHGlobal(cbSid)
                        sbName.EnsureCapacity(cchDomainName)
                        blnLookupSucceeded = LookupAccountName(systemname, username, Sid, cbSid, New String(ChrW(0), cchDomainName), cchDomainName, peUse)
                        If blnLookupSucceeded Then
                            If ConvertSidToStringSid(Sid, ptrsid) Then
                                strSid = Marshal.PtrToStringAuto(ptrsid)
                                returnsid = strSid
                                Marshal.FreeHGlobal(ptrsid)
                            End If
                        End If
                        Marshal.FreeHGlobal(Sid)
                    End If
                End If
            End If

        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetAccountSid")
        End Try
        ' An empty string means both attempts yielded no SID or an error was logged.
        Return returnsid
    End Function

End Class
