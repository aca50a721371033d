' Turns a folder's access control list into per-account permission rows for a folder report.
' SeperateUserAndGroupsFromAceListUsingDictionary reads every explicit and inherited rule as a SID
' and sorts it by account category into a set of keys and a table of permission strings. Each
' table key is the SID plus a suffix for allow or deny and for inherited or explicit.
' GetUsersEffectivePermissionFromDictionary folds group and selected well-known SID rights into
' each user, then StoreEffectivePermissionForUser and StoreEffectivePermission reduce each
' account's strings to '#'-separated rights and write rows into mstrFolderSecurityTable.
' AssignedServerName is set first and read by the later methods to translate SIDs, so the first
' method must run before the others.
Imports System.Security.AccessControl
Imports System.Security.Principal
Imports ValroTro.ADPermissionReport
Imports System.DirectoryServices
Imports System.Text
Imports System.Management
Imports System.Math
Imports System.Runtime.InteropServices
Imports System.IO
Imports FenleVex.ADConnection

Partial Public Class BuiltinReports


    ''' <summary>
    ''' Entry point for one folder. It fills six dictionaries and passes them on. Three are key sets
    ''' holding the SIDs of users, groups/aliases and well-known SIDs. Three map "SID + suffix" to
    ''' permission text. Rules whose translated category is none of "User", "Group", "Alias" or
    ''' "Well Known Sid" are dropped. Errors are logged and produce no rows.
    ''' </summary>
    Private Sub SeperateUserAndGroupsFromAceListUsingDictionary(ByRef strSecShareName As String, ByRef strFolderName As String, ByRef strFolderPath As String, ByRef strservername As String, ByRef strfolderowner As String)
        Dim objDirectorySecurity As DirectorySecurity = Nothing
        Dim objAuthorozatioRuleCollection As AuthorizationRuleCollection = Nothing
        Dim DicUserList As New Dictionary(Of String, String)
        Dim DicAllowAceUserGroupList As New Dictionary(Of String, String)
        Dim DicNIAllowAceUserGroupList As New Dictionary(Of String, String)
        Dim DicGroupList As New Dictionary(Of String, String)
        Dim DicSIDList As New Dictionary(Of String, String)
        Dim strNTAccount As String = String.Empty
        Dim struserCategoryName As String = String.Empty
        Dim strDriveName As String = String.Empty
        Dim copyfoldername As String = String.Empty
        Dim inheritanceflag As String = String.Empty
        Dim strpermission As String = String.Empty
        Dim DicOnlyUserList As New Dictionary(Of String, String)
        Try
            ' The server parsed from the UNC path is used for SID translation here and in the
            ' store methods.
            strDriveName = GetServerNameFromUNCPath(strFolderPath)
            ' Shared state read by StoreEffectivePermissionForUser and StoreEffectivePermission
            ' when they translate SIDs back to names.
            AssignedServerName = strDriveName
            ' This throws if the path is unreachable or access is refused; the catch at the end
            ' then logs it and no rows are written.
            objDirectorySecurity = Directory.GetAccessControl(strFolderPath)
            ' The two True arguments include both explicit and inherited rules. Asking for
            ' SecurityIdentifier makes every IdentityReference.Value a SID string such as
            ' "S-1-5-…", which is the form used as a dictionary key throughout and later fed back
            ' into New SecurityIdentifier.
            objAuthorozatioRuleCollection = objDirectorySecurity.GetAccessRules(True, True, GetType(System.Security.Principal.SecurityIdentifier))
            For Each rule As FileSystemAccessRule In objAuthorozatioRuleCollection
                ' Only the category output is used in this loop; it decides which pair of
                ' dictionaries the rule goes into.
                TranslateAccountSid(rule.IdentityReference, strDriveName, copyfoldername, struserCategoryName)
                ' The rights are rendered as text. The later splitting on "#" shows these strings
                ' are '#'-delimited lists of right names.
                strpermission = InterpretAccesMaskEffectiveRights(rule.FileSystemRights)
                inheritanceflag = strpermission
                If rule.AccessControlType = AccessControlType.Allow Then
                    ' Groups and aliases share one key set and one permission table, so they are
                    ' treated alike in the effective-permission step.
                    If struserCategoryName = "Alias" Or struserCategoryName = "Group" Then
                        ' The key set stores each SID once even when it has several rules; the
                        ' value is just the SID again.
                        If (Not DicGroupList.ContainsKey(rule.IdentityReference.Value)) Then
                            DicGroupList.Add(rule.IdentityReference.Value, rule.IdentityReference.Value)
                        End If
                        ' Inherited rules are keyed with the ALLOW suffix and explicit ones with
                        ' "$AllowNI". StoreEffectivePermissionForUser reads these back under
                        ' exactly the same four suffixes, so the spellings must stay in step.
                        If rule.IsInherited = True Then
                            ' The first rule for a key stores its text directly. A later rule for
                            ' the same SID and suffix is merged into it below.
                            If Not DicAllowAceUserGroupList.ContainsKey(rule.IdentityReference.Value & ALLOW) Then
                                DicAllowAceUserGroupList.Add(rule.IdentityReference.Value & ALLOW, strpermission)
                            Else
                                Dim strAce As String = String.Empty
                                Dim strallowbuilder As New StringBuilder
                                DicAllowAceUserGroupList.TryGetValue(rule.IdentityReference.Value & ALLOW, strAce)
                                ' The new rule's text is placed before the existing text. For
                                ' example, "Read#" then "Write#" for one key gives "Write#Read#".
                                ' Duplicates left by this merge are removed later by
                                ' RemoveRepeatedPermissionsFromString.
                                strallowbuilder.Append(strpermission).Append(strAce)
                                DicAllowAceUserGroupList.Item(rule.IdentityReference.Value & ALLOW) = strallowbuilder.ToString
                                strallowbuilder = Nothing
                                strAce = Nothing
                            End If
                        Else
                            ' Same merge as above, but for explicit (non-inherited) allow rules of
                            ' the group.
                            If Not DicAllowAceUserGroupList.ContainsKey(rule.IdentityReference.Value & "$AllowNI") Then
                                DicAllowAceUserGroupList.Add(rule.IdentityReference.Value & "$AllowNI", strpermission)
                            Else
                                Dim strAce As String = String.Empty
                                Dim strallowbuilder As New StringBuilder
                                DicAllowAceUserGroupList.TryGetValue(rule.IdentityReference.Value & "$AllowNI", strAce)
                                strallowbuilder.Append(strpermission).Append(strAce)
                                DicAllowAceUserGroupList.Item(rule.IdentityReference.Value & "$AllowNI") = strallowbuilder.ToString
                                strallowbuilder = Nothing
                                strAce = Nothing
                            End If
                        End If
                    ElseIf struserCategoryName = "User" Then
                        ' User SIDs go to their own key set. These drive the per-user loop in
                        ' GetUsersEffectivePermissionFromDictionary.
                        If (Not DicOnlyUserList.ContainsKey(rule.IdentityReference.Value)) Then
                            DicOnlyUserList.Add(rule.IdentityReference.Value, rule.IdentityReference.Value)
                        End If
                        If rule.IsInherited = True Then
                            If Not DicUserList.ContainsKey(rule.IdentityReference.Value & ALLOW) Then
                                DicUserList.Add(rule.IdentityReference.Value & ALLOW, strpermission)
                            Else
                                Dim strAce As String = String.Empty
                                Dim strallowbuilder As New StringBuilder
                                DicUserList.TryGetValue(rule.IdentityReference.Value & ALLOW, strAce)
                                strallowbuilder.Append(strpermission).Append(strAce)
                                DicUserList.Item(rule.IdentityReference.Value & ALLOW) = strallowbuilder.ToString
                                strallowbuilder = Nothing
                                strAce = Nothing
                            End If
                        Else
                            If Not DicUserList.ContainsKey(rule.IdentityReference.Value & "$AllowNI") Then
                                DicUserList.Add(rule.IdentityReference.Value & "$AllowNI", strpermission)
                            Else
                                Dim strAce As String = String.Empty
                                Dim strallowbuilder As New StringBuilder
                                DicUserList.TryGetValue(rule.IdentityReference.Value & "$AllowNI", strAce)
                                strallowbuilder.Append(strpermission).Append(strAce)
                                DicUserList.Item(rule.IdentityReference.Value & "$AllowNI") = strallowbuilder.ToString
                                strallowbuilder = Nothing
                                strAce = Nothing
                            End If
                        End If

                    ElseIf struserCategoryName = "Well Known Sid" Then
                        ' The SID joins the key set even when IsPermissionAppllicable rejects the
                        ' rule below. Such a SID still gets a row from StoreEffectivePermission,
                        ' just with no stored text.
                        If (Not DicSIDList.ContainsKey(rule.IdentityReference.Value)) Then
                            DicSIDList.Add(rule.IdentityReference.Value, rule.IdentityReference.Value)
                        End If
                        If rule.IsInherited = True Then
                            ' Unlike users and groups, well-known SID rules are stored only when
                            ' IsPermissionAppllicable accepts them.
                            If IsPermissionAppllicable(rule) Then
                                If Not DicNIAllowAceUserGroupList.ContainsKey(rule.IdentityReference.Value & ALLOW) Then
                                    DicNIAllowAceUserGroupList.Add(rule.IdentityReference.Value & ALLOW, strpermission)
                                Else
                                    Dim strAce As String = String.Empty
                                    Dim strallowbuilder As New StringBuilder
                                    DicNIAllowAceUserGroupList.TryGetValue(rule.IdentityReference.Value & ALLOW, strAce)
                                    strallowbuilder.Append(strpermission).Append(strAce)
                                    DicNIAllowAceUserGroupList.Item(rule.IdentityReference.Value & ALLOW) = strallowbuilder.ToString
                                    strallowbuilder = Nothing
                                    strAce = Nothing
                                End If
                            End If
                        Else
                            If IsPermissionAppllicable(rule) Then
                                If Not DicNIAllowAceUserGroupList.ContainsKey(rule.IdentityReference.Value & "$AllowNI") Then
                                    DicNIAllowAceUserGroupList.Add(rule.IdentityReference.Value & "$AllowNI", strpermission)
                                Else
                                    Dim strAce As String = String.Empty
                                    Dim strallowbuilder As New StringBuilder
                                    DicNIAllowAceUserGroupList.TryGetValue(rule.IdentityReference.Value & "$AllowNI", strAce)
                                    strallowbuilder.Append(strpermission).Append(strAce)
                                    DicNIAllowAceUserGroupList.Item(rule.IdentityReference.Value & "$AllowNI") = strallowbuilder.ToString
                                    strallowbuilder = Nothing
                                    strAce = Nothing
                                End If
                            End If
                        End If
                    End If

                Else
                    ' The deny branch mirrors the allow branch key for key, using DENY and
                    ' "$DenyNI" suffixes in the same tables.
                    If struserCategoryName = "Alias" Or struserCategoryName = "Group" Then
                        If (Not DicGroupList.ContainsKey(rule.IdentityReference.Value)) Then
                            DicGroupList.Add(rule.IdentityReference.Value, rule.IdentityReference.Value)
                        End If
                        If rule.IsInherited = True Then
                            ' Deny text for groups goes into the same table as allow text; only
                            ' the suffix separates them.
                            If Not DicAllowAceUserGroupList.ContainsKey(rule.IdentityReference.Value & DENY) Then
                                DicAllowAceUserGroupList.Add(rule.IdentityReference.Value & DENY, strpermission)
                            Else
                                Dim strAce As String = String.Empty
                                Dim strdenybuilder As New StringBuilder
                                DicAllowAceUserGroupList.TryGetValue(rule.IdentityReference.Value & DENY, strAce)
                                strdenybuilder.Append(strpermission).Append(strAce)
                                DicAllowAceUserGroupList.Item(rule.IdentityReference.Value & DENY) = strdenybuilder.ToString
                                strdenybuilder = Nothing
                                strAce = Nothing
                            End If
                        Else
                            If Not DicAllowAceUserGroupList.ContainsKey(rule.IdentityReference.Value & "$DenyNI") Then
                                DicAllowAceUserGroupList.Add(rule.IdentityReference.Value & "$DenyNI", strpermission)
                            Else
                                Dim strAce As String = String.Empty
                                Dim strdenybuilder As New StringBuilder
                                DicAllowAceUserGroupList.TryGetValue(rule.IdentityReference.Value & "$DenyNI", strAce)
                                strdenybuilder.Append(strpermission).Append(strAce)
                                DicAllowAceUserGroupList.Item(rule.IdentityReference.Value & "$DenyNI") = strdenybuilder.ToString
                                strdenybuilder = Nothing
                                strAce = Nothing
                            End If
                        End If
                    ElseIf struserCategoryName = "User" Then
                        If (Not DicOnlyUserList.ContainsKey(rule.IdentityReference.Value)) Then
                            DicOnlyUserList.Add(rule.IdentityReference.Value, rule.IdentityReference.Value)
                        End If
                        If rule.IsInherited = True Then
                            If Not DicUserList.ContainsKey(rule.IdentityReference.Value & DENY) Then
                                DicUserList.Add(rule.IdentityReference.Value & DENY, strpermission)
                            Else
                                Dim strAce As String = String.Empty
                                Dim strdenybuilder As New StringBuilder
                                DicUserList.TryGetValue(rule.IdentityReference.Value & DENY, strAce)
                                strdenybuilder.Append(strpermission).Append(strAce)
                                DicUserList.Item(rule.IdentityReference.Value & DENY) = strdenybuilder.ToString
                                strdenybuilder = Nothing
                                strAce = Nothing
                            End If
                        Else
                            If Not DicUserList.ContainsKey(rule.IdentityReference.Value & "$DenyNI") Then
                                DicUserList.Add(rule.IdentityReference.Value & "$DenyNI", strpermission)
                            Else
                                Dim strAce As String = String.Empty
                                Dim strdenybuilder As New StringBuilder
                                DicUserList.TryGetValue(rule.IdentityReference.Value & "$DenyNI", strAce)
                                strdenybuilder.Append(strpermission).Append(strAce)
                                DicUserList.Item(rule.IdentityReference.Value & "$DenyNI") = strdenybuilder.ToString
                                strdenybuilder = Nothing
                                strAce = Nothing
                            End If
                        End If
                    ElseIf struserCategoryName = "Well Known Sid" Then
                        If (Not DicSIDList.ContainsKey(rule.IdentityReference.Value)) Then
                            DicSIDList.Add(rule.IdentityReference.Value, rule.IdentityReference.Value)
                        End If
                        If rule.IsInherited = True Then
                            If IsPermissionAppllicable(rule) Then
                                If Not DicNIAllowAceUserGroupList.ContainsKey(rule.IdentityReference.Value & DENY) Then
                                    DicNIAllowAceUserGroupList.Add(rule.IdentityReference.Value & DENY, strpermission)
                                Else
                                    Dim strAce As String = String.Empty
                                    Dim strdenybuilder As New StringBuilder
                                    DicNIAllowAceUserGroupList.TryGetValue(rule.IdentityReference.Value & DENY, strAce)
                                    strdenybuilder.Append(strpermission).Append(strAce)
                                    DicNIAllowAceUserGroupList.Item(rule.IdentityReference.Value & DENY) = strdenybuilder.ToString
                                    strdenybuilder = Nothing
                                    strAce = Nothing
                                End If
                            End If
                        Else
                            If IsPermissionAppllicable(rule) Then
                                If Not DicNIAllowAceUserGroupList.ContainsKey(rule.IdentityReference.Value & "$DenyNI") Then
                                    DicNIAllowAceUserGroupList.Add(rule.IdentityReference.Value & "$DenyNI", strpermission)
                                Else
                                    Dim strAce As String = String.Empty
                                    Dim strdenybuilder As New StringBuilder
                                    DicNIAllowAceUserGroupList.TryGetValue(rule.IdentityReference.Value & "$DenyNI", strAce)
                                    strdenybuilder.Append(strpermission).Append(strAce)
                                    DicNIAllowAceUserGroupList.Item(rule.IdentityReference.Value & "$DenyNI") = strdenybuilder.ToString
                                    strdenybuilder = Nothing
                                    strAce = Nothing
                                End If
                            End If
                        End If

                    End If
                End If
            Next
            ' Every report except "Report224" lists the accounts found in the ACL. "Report224"
            ' reports on the accounts named in SpecificAccounts instead.
            If ReportId <> "Report224" Then
                GetUsersEffectivePermissionFromDictionary(DicOnlyUserList, DicUserList, DicGroupList, DicAllowAceUserGroupList, DicSIDList, DicNIAllowAceUserGroupList, strSecShareName, strFolderName, strFolderPath, strservername, strfolderowner)
            Else
                Dim udkey As String
                Dim struserGrp As String
                Dim struserGrpSid As String
                Dim strCatgory As String
                Dim userKey As String
                Dim NTAccount As String
                Dim accountList As List(Of String)

                ' Each requested account name is resolved to a SID. If it matches, it is added
                ' with an empty entry so it appears in the report even when the ACL never names
                ' it.
                For Each udkey In SpecificAccounts.Keys
                    struserGrp = String.Empty
                    struserGrpSid = String.Empty
                    NTAccount = String.Empty
                    strCatgory = String.Empty
                    accountList = New List(Of String)
                    userKey = String.Empty
                    userKey = udkey
                    ' The value list's first element, when present, is tried as the place to
                    ' resolve the name before falling back to the folder's server.
                    SpecificAccounts.TryGetValue(udkey, accountList)
                    ' Both branches of this test run the same lookups, so IsInteractive does not
                    ' change the result here.
                    If IsInteractive <> "Y" Then
                        If accountList.Count > 0 Then
                            If Not String.IsNullOrEmpty(accountList(0).ToString) Then
                                ' An empty result from this first lookup triggers the fallback to
                                ' strservername just below.
                                struserGrpSid = GetAccountSid(udkey, accountList(0).ToString)
                            End If
                            ' The fallback also runs when the list is non-empty but its first
                            ' element is empty, since struserGrpSid is still empty then.
                            If String.IsNullOrEmpty(struserGrpSid) Then
                                struserGrpSid = GetAccountSid(udkey, strservername)
                            End If
                        End If
                    Else
                        If accountList.Count > 0 Then
                            If Not String.IsNullOrEmpty(accountList(0).ToString) Then
                                struserGrpSid = GetAccountSid(udkey, accountList(0).ToString)
                            End If
                            If String.IsNullOrEmpty(struserGrpSid) Then
                                struserGrpSid = GetAccountSid(udkey, strservername)
                            End If
                        End If
                    End If
                    ' Translating the SID back gives both the canonical name and the category used
                    ' to pick the dictionary below.
                    If Not String.IsNullOrEmpty(struserGrpSid) Then
                        Dim accountSid As New SecurityIdentifier(struserGrpSid)
                        TranslateAccountSid(accountSid, strservername, NTAccount, strCatgory)
                        ' A resolved SID that cannot be turned back into a name is logged, and the
                        ' account is then skipped by the name comparison below.
                        If NTAccount = "Unknown Account" Then
                            WriteToLog(Err().Number, "Unable to translate the account" & Space(1) & userKey & Space(1) & "on" & Space(1) & strservername, MODULE_NAME, "SeperateUserAndGroupsFromAceListUsingDictionaryFile")
                        End If
                    Else
                        WriteToLog(Err().Number, "Unable to translate the account" & Space(1) & userKey & Space(1) & "on" & Space(1) & strservername, MODULE_NAME, "SeperateUserAndGroupsFromAceListUsingDictionaryFile")
                    End If
                    ' The account is added only when the round trip returns the same name,
                    ' compared case-insensitively. This prevents a lookup that resolved to a
                    ' different account from being reported under the requested name.
                    If (String.Compare(userKey, NTAccount, True) = 0) Then
                        Select Case strCatgory
                            Case "User"
                                If (Not DicOnlyUserList.ContainsKey(struserGrpSid)) Then
                                    DicOnlyUserList.Add(struserGrpSid, struserGrpSid)
                                    ' An empty "$AllowNI" entry gives the account a key to read,
                                    ' so it yields a row with no rights. The guard above means
                                    ' SIDs already found in the ACL keep their real entries.
                                    DicUserList.Add(struserGrpSid & "$AllowNI", "")
                                End If
                            Case "Group", "Alias"
                                If (Not DicGroupList.ContainsKey(struserGrpSid)) Then
                                    DicGroupList.Add(struserGrpSid, struserGrpSid)
                                    ' Same seeding for groups and aliases, in the group permission
                                    ' table.
                                    DicAllowAceUserGroupList.Add(struserGrpSid & "$AllowNI", "")
                                End If
                            Case "Well Known Sid"
                                If (Not DicSIDList.ContainsKey(struserGrpSid)) Then
                                    DicSIDList.Add(struserGrpSid, struserGrpSid)
                                    ' Same seeding for well-known SIDs, in their own permission
                                    ' table.
                                    DicNIAllowAceUserGroupList.Add(struserGrpSid & "$AllowNI", "")
                                End If
                        End Select
                    End If
                Next

                ' All six dictionaries, now including the seeded accounts, are handed to the
                ' specific-account computation.
                GetSpecificUsersEffectivePermissionFromDictionary(DicOnlyUserList, DicUserList, DicGroupList, DicAllowAceUserGroupList, DicSIDList, DicNIAllowAceUserGroupList, strSecShareName, strFolderName, strFolderPath, strservername, strfolderowner)
            End If
        Catch ex As Exception
            ' Any failure, from reading the ACL through the hand-off, ends the folder here with a
            ' log entry and no further rows.
            WriteToLog(Err().Number, Err().Description, MODULE_NAME, "SeperateUserAndGroupsFromAceListUsingDictionary")
        Finally
            ' The dictionaries are local and used only within this call, so clearing them here
            ' ends their use after the hand-off has finished.
            DicNIAllowAceUserGroupList = Nothing
            DicSIDList = Nothing
            DicUserList = Nothing
            DicOnlyUserList = Nothing
            DicAllowAceUserGroupList = Nothing
            DicGroupList = Nothing
            objDirectorySecurity = Nothing
            objAuthorozatioRuleCollection = Nothing
            strNTAccount = Nothing
            struserCategoryName = Nothing
            strDriveName = Nothing
            copyfoldername = Nothing
            inheritanceflag = Nothing
            strpermission = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Computes each user's effective rights by adding group rights, through nested membership, and
    ''' the Authenticated Users and Everyone SIDs to the user's own entries. It then stores rows for
    ''' users, groups and well-known SIDs. UserHashTable is changed in place by AddPermissionToList
    ''' before being read.
    ''' </summary>
    Private Sub GetUsersEffectivePermissionFromDictionary(ByRef OnlyUserHashTable As Dictionary(Of String, String), ByRef UserHashTable As Dictionary(Of String, String), ByRef onlyGroupTable As Dictionary(Of String, String), ByRef GroupTable As Dictionary(Of String, String), ByRef onlySIDTable As Dictionary(Of String, String), ByRef SIDTable As Dictionary(Of String, String), ByRef StrShareName As String, ByRef strShareFolderName As String, ByVal strFolderPath As String, ByVal strservername As String, ByVal strfolderowner As String)
        Dim tempkey As String = String.Empty
        Dim allowGrouptraversed As String = String.Empty
        Dim denyGrouptraversed As String = String.Empty
        Dim strGrouptraversed As String = String.Empty
        Dim grouptraversedpath As String = String.Empty
        Dim allowGrouptraversedlist As New List(Of String)
        Dim denyGrouptraversedlist As New List(Of String)
        Dim denygrouptraversedbuilder As New StringBuilder
        Dim IsUserGrpMember As Boolean
        Try
            ' With no user ACEs, no user rows are written, but group and SID rows are still stored
            ' below.
            If OnlyUserHashTable.Count > 0 Then
                For Each userkey As String In OnlyUserHashTable.Keys
                    ' The group pass runs only when groups exist. The Else branch runs the same
                    ' well-known SID pass without it.
                    If onlyGroupTable.Count > 0 Then
                        For Each userGrpkey As String In onlyGroupTable.Keys
                            grouptraversedpath = String.Empty
                            ' grouptraversedpath is reset before each call and receives the
                            ' membership chain, which becomes one "Inherited from:" line for this
                            ' user.
                            IsUserGrpMember = CheckNestedGroupMembership(userkey, userGrpkey, grouptraversedpath)
                            If IsUserGrpMember = True Then
                                allowGrouptraversedlist.Add(grouptraversedpath)
                                ' StoreEffectivePermissionForUser later reads only UserHashTable,
                                ' so this call is the only way a group's rights reach the user's
                                ' result.
                                AddPermissionToList(userGrpkey, userkey, GroupTable, UserHashTable)
                            End If
                        Next
                        ' Of all well-known SIDs on the folder, only S-1-5-11 (Authenticated
                        ' Users) and S-1-1-0 (Everyone) are applied to users; any others affect
                        ' only their own rows.
                        For Each userSidkey As String In onlySIDTable.Keys
                            ' Authenticated Users is skipped for guest accounts, while Everyone
                            ' below applies to every user.
                            If Not IsGuestAccount(userkey) Then
                                If userSidkey = "S-1-5-11" Then
                                    allowGrouptraversedlist.Add("Authenticated Users")
                                    AddPermissionToList(userSidkey, userkey, SIDTable, UserHashTable)
                                End If
                            End If
                            ' Everyone adds rights but, unlike Authenticated Users, adds no
                            ' "Inherited from:" line.
                            If userSidkey = "S-1-1-0" Then
                                AddPermissionToList(userSidkey, userkey, SIDTable, UserHashTable)
                            End If
                        Next
                    Else
                        ' Same well-known SID pass as above, for folders whose ACL names no
                        ' groups.
                        For Each userSidkey As String In onlySIDTable.Keys
                            If Not IsGuestAccount(userkey) Then
                                If userSidkey = "S-1-5-11" Then
                                    allowGrouptraversedlist.Add("Authenticated Users")
                                    AddPermissionToList(userSidkey, userkey, SIDTable, UserHashTable)
                                End If
                            End If
                            If userSidkey = "S-1-1-0" Then
                                AddPermissionToList(userSidkey, userkey, SIDTable, UserHashTable)
                            End If
                        Next
                    End If
                    ' Both branches append the same text, giving one line per source. For example,
                    ' paths A and B give "Inherited from: A", a newline, "Inherited from: B", a
                    ' newline, then "Explicitly assigned".
                    For Each tempGrouptraversed As String In allowGrouptraversedlist
                        If denygrouptraversedbuilder.ToString <> "" Then
                            denygrouptraversedbuilder.Append("Inherited from:").Append(Space(1)).Append(tempGrouptraversed).Append(vbNewLine)
                        Else
                            denygrouptraversedbuilder.Append("Inherited from:").Append(Space(1)).Append(tempGrouptraversed).Append(vbNewLine)
                        End If
                    Next
                    ' This final clause is always added, whether or not the user has explicit
                    ' rules of their own.
                    denygrouptraversedbuilder.Append("Explicitly assigned")
                    ' The source text built above goes with every row stored for this user.
                    StoreEffectivePermissionForUser(UserHashTable, userkey, StrShareName, strShareFolderName, strFolderPath, denygrouptraversedbuilder.ToString)
                    ' The list and builder are shared across the user loop, so they must be
                    ' emptied here or the next user would inherit this user's sources.
                    allowGrouptraversedlist.Clear()
                    denygrouptraversedbuilder.Length = 0
                Next
            End If
            ' Group rows use only each group's own entries; nothing from users is folded into
            ' them.
            StoreEffectivePermission(GroupTable, onlyGroupTable, StrShareName, strShareFolderName, strFolderPath)
            ' Well-known SID rows include SIDs whose rules IsPermissionAppllicable rejected, since
            ' the key set holds them anyway.
            StoreEffectivePermission(SIDTable, onlySIDTable, StrShareName, strShareFolderName, strFolderPath)
        Catch ex As Exception
            WriteToLog(Err().Number, Err().Description, MODULE_NAME, "GetUsersEffectivePermissionFromDictionary")
        Finally
            tempkey = Nothing
            strGrouptraversed = Nothing
            allowGrouptraversed = Nothing
            denyGrouptraversed = Nothing

        End Try
    End Sub

    ''' <summary>
    ''' Reduces one user's four permission strings to a final list of rights and writes one row per
    ''' right, or a single "Full control" row, tagged with the given source text.
    ''' </summary>
    Private Sub StoreEffectivePermissionForUser(ByVal Userpermission As Dictionary(Of String, String), ByRef userkey As String, ByRef strShareName As String, ByRef strShareFolderName As String, ByRef StrFolderPath As String, ByRef grouptraversedpath As String)
        Dim AllowAceList As String = String.Empty
        Dim DenyAceList As String = String.Empty
        Dim InterSectionGroupString As String = String.Empty
        Dim AllowNIAceList As String = String.Empty
        Dim DenyNIAceList As String = String.Empty
        Dim allowinterSectionGroupString As String = String.Empty
        Dim buildGroupRole As New StringBuilder
        Dim permissionArr() As String
        Dim objSid As System.Security.Principal.SecurityIdentifier
        Try
            AllowAceList = String.Empty
            DenyAceList = String.Empty
            InterSectionGroupString = String.Empty
            ' A missing key leaves the output string as Nothing, which is then passed to
            ' RemoveRepeatedPermissionsFromString like any other value.
            Userpermission.TryGetValue(userkey & ALLOW, AllowAceList)
            Userpermission.TryGetValue(userkey & DENY, DenyAceList)
            Userpermission.TryGetValue(userkey & "$AllowNI", AllowNIAceList)
            Userpermission.TryGetValue(userkey & "$DenyNI", DenyNIAceList)
            ' Each string may hold repeats from merged rules, for example "Read#Read#", so all
            ' four are de-duplicated before comparison.
            AllowAceList = RemoveRepeatedPermissionsFromString(AllowAceList)
            DenyAceList = RemoveRepeatedPermissionsFromString(DenyAceList)

            AllowNIAceList = RemoveRepeatedPermissionsFromString(AllowNIAceList)
            DenyNIAceList = RemoveRepeatedPermissionsFromString(DenyNIAceList)
            ' Works in two stages. Inherited allow is first set against inherited deny, and that
            ' result is appended to the explicit allow.
            InterSectGrouprights(AllowAceList, DenyAceList, InterSectionGroupString)
            AllowNIAceList = AllowNIAceList & InterSectionGroupString
            ' The combined allow is then set against the explicit deny. Explicit deny therefore
            ' affects inherited rights too, while inherited deny never touches explicit allow.
            InterSectGrouprights(AllowNIAceList, DenyNIAceList, allowinterSectionGroupString)
            allowinterSectionGroupString = RemoveRepeatedPermissionsFromString(allowinterSectionGroupString)
            ' These three lines only copy the de-duplicated second-stage result into
            ' InterSectionGroupString.
            InterSectionGroupString = ""
            InterSectionGroupString &= allowinterSectionGroupString
            InterSectionGroupString = RemoveRepeatedPermissionsFromString(InterSectionGroupString)
            ' userkey must be a SID string; otherwise this throws, the catch logs it, and the user
            ' gets no row.
            objSid = New SecurityIdentifier(userkey)
            Dim accountcategory As String
            Dim struserName As String
            struserName = String.Empty
            accountcategory = String.Empty
            ' The name written to the rows comes from this translation, not from the dictionary
            ' key.
            TranslateAccountSid(objSid, AssignedServerName, struserName, accountcategory)
            If accountcategory = "User" Then
                ' Users found to be administrators always get these two rights added, even when
                ' the ACL grants them nothing.
                If IsMemberOfAdminstrator(struserName) Then
                    InterSectionGroupString &= "Read Permissions#Change Permissions#"
                End If
            End If
            InterSectionGroupString = RemoveRepeatedPermissionsFromString(InterSectionGroupString)
            ' A trailing "#" gives an empty last element. For example, "Read#Write#" becomes
            ' {"Read","Write",""}, and the loop below skips the empty one.
            permissionArr = Split(InterSectionGroupString, "#")
            ' An account whose list IsEmptyList accepts still gets one row, with an empty
            ' permission, so it appears in the report.
            If IsEmptyList(permissionArr) Then
                StoreFolderSecurity(mstrFolderSecurityTable, AssignedServerName, strShareName, strShareFolderName, StrFolderPath, struserName, "", "", "", grouptraversedpath)
            End If
            ' When IsFullControl accepts the list, only one "Full control" row is written instead
            ' of one row per right.
            If IsFullControl(permissionArr) Then
                StoreFolderSecurity(mstrFolderSecurityTable, AssignedServerName, strShareName, strShareFolderName, StrFolderPath, struserName, "Full control", "", "", grouptraversedpath)
            Else
                ' One row per non-empty right, all carrying the same source text.
                For permissionindex As Integer = 0 To permissionArr.Length - 1
                    If permissionArr(permissionindex) <> "" Then
                        StoreFolderSecurity(mstrFolderSecurityTable, AssignedServerName, strShareName, strShareFolderName, StrFolderPath, struserName, permissionArr(permissionindex), "", "", grouptraversedpath)
                    End If
                Next
            End If
        Catch ex As Exception
            WriteToLog(Err().Number, Err().Description, MODULE_NAME, "StoreEffectivePermissionForUser")
        End Try
    End Sub
    ''' <summary>
    ''' Runs the same reduction as StoreEffectivePermissionForUser for every key in a key set. It is
    ''' used for groups and for well-known SIDs, with the fixed source text "Explicitly assigned
    ''' group" and no membership folding.
    ''' </summary>
    Private Sub StoreEffectivePermission(ByVal Userpermission As Dictionary(Of String, String), ByRef onlyusertable As Dictionary(Of String, String), ByRef strShareName As String, ByRef strShareFolderName As String, ByRef StrFolderPath As String)
        Dim AllowAceList As String = String.Empty
        Dim DenyAceList As String = String.Empty
        Dim InterSectionGroupString As String = String.Empty
        Dim AllowNIAceList As String = String.Empty
        Dim DenyNIAceList As String = String.Empty
        Dim allowinterSectionGroupString As String = String.Empty
        Dim permissionArr() As String
        Dim userkey As String
        Dim objSid As System.Security.Principal.SecurityIdentifier
        Try

            ' The Try surrounds the whole loop, so an exception for one key, such as a key that is
            ' not a valid SID, stops the remaining keys from being stored.
            For Each userkey In onlyusertable.Keys

                AllowAceList = String.Empty
                DenyAceList = String.Empty
                InterSectionGroupString = String.Empty
                ' AllowNIAceList and DenyNIAceList are not reset each pass, but TryGetValue
                ' overwrites them, with Nothing when a key is missing, so no value carries over
                ' from the previous key.
                Userpermission.TryGetValue(userkey & ALLOW, AllowAceList)
                Userpermission.TryGetValue(userkey & DENY, DenyAceList)
                Userpermission.TryGetValue(userkey & "$AllowNI", AllowNIAceList)
                Userpermission.TryGetValue(userkey & "$DenyNI", DenyNIAceList)
                AllowAceList = RemoveRepeatedPermissionsFromString(AllowAceList)
                DenyAceList = RemoveRepeatedPermissionsFromString(DenyAceList)

                AllowNIAceList = RemoveRepeatedPermissionsFromString(AllowNIAceList)
                DenyNIAceList = RemoveRepeatedPermissionsFromString(DenyNIAceList)
                InterSectGrouprights(AllowAceList, DenyAceList, InterSectionGroupString)
                AllowNIAceList = AllowNIAceList & InterSectionGroupString
                ' Same two-stage combination as for users: inherited allow against inherited deny,
                ' then that result plus explicit allow against explicit deny.
                InterSectGrouprights(AllowNIAceList, DenyNIAceList, allowinterSectionGroupString)
                allowinterSectionGroupString = RemoveRepeatedPermissionsFromString(allowinterSectionGroupString)
                InterSectionGroupString = ""

                InterSectionGroupString &= allowinterSectionGroupString
                InterSectionGroupString = RemoveRepeatedPermissionsFromString(InterSectionGroupString)
                ' Keys come from IdentityReference.Value of SecurityIdentifier rules, or from
                ' seeded SIDs, so they parse back into SIDs here.
                objSid = New SecurityIdentifier(userkey)
                Dim accountcategory As String
                Dim struserName As String
                struserName = String.Empty
                accountcategory = String.Empty
                TranslateAccountSid(objSid, AssignedServerName, struserName, accountcategory)

                ' A "User" SID can reach this method only through the seeding of specific
                ' accounts; keys taken from the ACL are filed by category.
                If accountcategory = "User" Then
                    If IsMemberOfAdminstrator(struserName) Then
                        InterSectionGroupString &= "Read Permissions#Change Permissions#"
                    End If
                End If
                InterSectionGroupString = RemoveRepeatedPermissionsFromString(InterSectionGroupString)

                permissionArr = Split(InterSectionGroupString, "#")
                ' As in the user method, an empty result still yields one row, so the account
                ' appears with no rights.
                If IsEmptyList(permissionArr) Then
                    ' Group and well-known SID rows always carry this fixed source text instead of
                    ' a membership path.
                    StoreFolderSecurity(mstrFolderSecurityTable, AssignedServerName, strShareName, strShareFolderName, StrFolderPath, struserName, "", "", "", "Explicitly assigned group")
                End If
                If IsFullControl(permissionArr) Then
                    StoreFolderSecurity(mstrFolderSecurityTable, AssignedServerName, strShareName, strShareFolderName, StrFolderPath, struserName, "Full control", "", "", "Explicitly assigned group")
                Else
                    For permissionindex As Integer = 0 To permissionArr.Length - 1
                        If permissionArr(permissionindex) <> "" Then
                            StoreFolderSecurity(mstrFolderSecurityTable, AssignedServerName, strShareName, strShareFolderName, StrFolderPath, struserName, permissionArr(permissionindex), "", "", "Explicitly assigned group")
                        End If
                    Next
                End If
            Next
        Catch ex As Exception
            ' The log names this method, and a failure here leaves rows already stored for earlier
            ' keys in place.
            WriteToLog(Err().Number, Err().Description, MODULE_NAME, "StoreEffectivePermission")
        End Try
    End Sub

End Class
