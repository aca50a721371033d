' Reads the access rules of a file or folder path, sorts them by account kind and by allow, deny
' and inherited state, and stores effective-permission rows in the ARKBR.ark store.
' SeperateUserAndGroupsFromAceListUsingDictionary_FILE fills six dictionaries. Three list the SIDs
' of users, groups or aliases, and well-known SIDs. The other three are keyed by SID plus a suffix
' and hold rights text. Those dictionaries then go either to
' GetUsersEffectivePermissionFromDictionary_FILE, which folds group and well-known SID rights into
' each user, or, for Report225, to the specific-accounts routine after the requested accounts are
' added. StoreFileSecurity and StoreFileProperties each append one row through an ADO recordset,
' ReleaseStoreObjects closes what is left open when an append fails, and failures are logged
' through WriteToLog rather than raised.
Imports System.Security.AccessControl
Imports System.Security.Principal
Imports System.Management
Imports System.Text
Imports System.IO

Partial Public Class BuiltinReports

    ''' <summary>
    ''' Reads the rules on strFolderPath, classifies them, then computes and stores effective
    ''' permissions. strSecShareName, strFolderName and strFolderPath are passed through to the
    ''' storing routines, while strServerName is only used to look up and translate the Report225
    ''' accounts.
    ''' </summary>
    Private Sub SeperateUserAndGroupsFromAceListUsingDictionary_FILE(ByRef strSecShareName As String, ByRef strFolderName As String, ByRef strFolderPath As String _
, ByVal strServerName As String)
        Dim ace As FileSystemAccessRule
        Dim AceList As AuthorizationRuleCollection
        Dim ace_record As FileSecurity = Nothing

        AceList = Nothing
        Dim strAccountName As String = String.Empty
        Dim strAccountDomainName As String = String.Empty
        Dim strAccountServerName As String = String.Empty
        Dim strEffectivePrm As String = String.Empty
        Dim strAccountType As String = String.Empty
        Dim strTmp As String = String.Empty
        ' UserAllowInDict, GroupDict and SidDict only list SIDs by kind. user_allow_dict,
        ' group_allow_dict and sid_allow_dict hold rights text keyed by SID plus a suffix. All six
        ' are passed by reference to the permission routine chosen below.
        Dim UserAllowInDict As New Dictionary(Of String, String)
        Dim user_allow_dict As New Dictionary(Of String, String)
        Dim GroupDict As New Dictionary(Of String, String)
        Dim group_allow_dict As New Dictionary(Of String, String)
        Dim SidDict As New Dictionary(Of String, String)
        Dim sid_allow_dict As New Dictionary(Of String, String)
        Try
            ' The server taken from the UNC path is used to translate every ACE SID in this path's
            ' list, and it is also kept in AssignedServerName for the class.
            strAccountServerName = GetServerNameFromUNCPath(strFolderPath)
            AssignedServerName = strAccountServerName
            ace_record = File.GetAccessControl(strFolderPath)
            ' True, True returns both explicit and inherited rules. Asking for SecurityIdentifier
            ' leaves each IdentityReference as a raw SID string such as S-1-5-11, so every
            ' dictionary below is keyed by SID, not by account name.
            AceList = ace_record.GetAccessRules(True, True, GetType(SecurityIdentifier))
            ' Each ACE is classified by three things: Allow or not, account type, and IsInherited.
            ' An account type other than Alias, Group, User or Well Known Sid matches no branch,
            ' so that ACE is dropped.
            For Each ace In AceList
                ' Translate SID into friendly account name and account type.
                TranslateAccountSid(ace.IdentityReference, strAccountServerName, strAccountName, strAccountType)
                ' The rights mask becomes text here, and that text is what the dictionaries store
                ' and concatenate.
                strEffectivePrm = InterpretAccesMaskEffectiveRights(ace.FileSystemRights)
                strTmp = strEffectivePrm

                If ace.AccessControlType = AccessControlType.Allow Then
                    If strAccountType = "Alias" Or strAccountType = "Group" Then
                        ' Key and value are the same SID, so an account with several ACEs is still
                        ' listed once.
                        If Not GroupDict.ContainsKey(ace.IdentityReference.Value) Then
                            GroupDict.Add(ace.IdentityReference.Value, ace.IdentityReference.Value)
                        End If
                        If ace.IsInherited Then
                            ' Inherited allow rights go under SID plus ALLOW and explicit ones
                            ' under SID plus "$AllowNI". With the two deny suffixes below, one
                            ' account can hold up to four rights entries.
                            If Not group_allow_dict.ContainsKey(ace.IdentityReference.Value + ALLOW) Then
                                group_allow_dict.Add(ace.IdentityReference.Value + ALLOW, strEffectivePrm)
                            Else
                                ' When the key already exists, the new rights text is placed in
                                ' front of the stored text. For example, inherited allow ACEs
                                ' giving A and then B end up stored as "BA".
                                Dim strInsideSecNode1 As String = String.Empty
                                Dim InsideSecNode1 As New StringBuilder()
                                group_allow_dict.TryGetValue(ace.IdentityReference.Value + ALLOW, strInsideSecNode1)
                                InsideSecNode1.Append(strEffectivePrm).Append(strInsideSecNode1)
                                group_allow_dict.Item(ace.IdentityReference.Value + ALLOW) = InsideSecNode1.ToString()
                                InsideSecNode1 = Nothing
                                strInsideSecNode1 = Nothing
                            End If
                        Else
                            ' Explicit (not inherited) allow rights use the "$AllowNI" suffix,
                            ' with the same prepend rule for repeated ACEs.
                            If Not group_allow_dict.ContainsKey(ace.IdentityReference.Value + "$AllowNI") Then
                                group_allow_dict.Add(ace.IdentityReference.Value + "$AllowNI", strEffectivePrm)
                            Else
                                Dim strInsideSecNode1 As String = String.Empty
                                Dim InsideSecNode1 As New StringBuilder()
                                group_allow_dict.TryGetValue(ace.IdentityReference.Value + "$AllowNI", strInsideSecNode1)
                                InsideSecNode1.Append(strEffectivePrm).Append(strInsideSecNode1)
                                group_allow_dict.Item(ace.IdentityReference.Value + "$AllowNI") = InsideSecNode1.ToString()
                                InsideSecNode1 = Nothing
                                strInsideSecNode1 = Nothing
                            End If
                        End If
                    ElseIf strAccountType = "User" Then
                        ' Users follow the same pattern as groups, in their own pair of
                        ' dictionaries.
                        If Not UserAllowInDict.ContainsKey(ace.IdentityReference.Value) Then
                            UserAllowInDict.Add(ace.IdentityReference.Value, ace.IdentityReference.Value)
                        End If
                        If ace.IsInherited Then
                            If Not user_allow_dict.ContainsKey(ace.IdentityReference.Value + ALLOW) Then
                                user_allow_dict.Add(ace.IdentityReference.Value + ALLOW, strEffectivePrm)
                            Else
                                Dim strInsideSecNode1 As String = String.Empty
                                Dim InsideSecNode1 As New StringBuilder()
                                user_allow_dict.TryGetValue(ace.IdentityReference.Value + ALLOW, strInsideSecNode1)
                                InsideSecNode1.Append(strEffectivePrm).Append(strInsideSecNode1)
                                user_allow_dict.Item(ace.IdentityReference.Value + ALLOW) = InsideSecNode1.ToString()
                                InsideSecNode1 = Nothing
                                strInsideSecNode1 = Nothing
                            End If
                        Else
                            If Not user_allow_dict.ContainsKey(ace.IdentityReference.Value + "$AllowNI") Then
                                user_allow_dict.Add(ace.IdentityReference.Value + "$AllowNI", strEffectivePrm)
                            Else
                                Dim strInsideSecNode1 As String = String.Empty
                                Dim InsideSecNode1 As New StringBuilder()
                                user_allow_dict.TryGetValue(ace.IdentityReference.Value + "$AllowNI", strInsideSecNode1)
                                InsideSecNode1.Append(strEffectivePrm).Append(strInsideSecNode1)
                                user_allow_dict.Item(ace.IdentityReference.Value + "$AllowNI") = InsideSecNode1.ToString()
                                InsideSecNode1 = Nothing
                                strInsideSecNode1 = Nothing
                            End If
                        End If
                    ElseIf strAccountType = "Well Known Sid" Then
                        ' Well-known SIDs such as Everyone are kept apart from users and groups,
                        ' so they can be applied to users by SID value later.
                        If Not SidDict.ContainsKey(ace.IdentityReference.Value) Then
                            SidDict.Add(ace.IdentityReference.Value, ace.IdentityReference.Value)
                        End If
                        If ace.IsInherited Then
                            If Not sid_allow_dict.ContainsKey(ace.IdentityReference.Value + ALLOW) Then
                                sid_allow_dict.Add(ace.IdentityReference.Value + ALLOW, strEffectivePrm)
                            Else
                                Dim strInsideSecNode1 As String = String.Empty
                                Dim InsideSecNode1 As New StringBuilder()
                                sid_allow_dict.TryGetValue(ace.IdentityReference.Value + ALLOW, strInsideSecNode1)
                                InsideSecNode1.Append(strEffectivePrm).Append(strInsideSecNode1)
                                sid_allow_dict.Item(ace.IdentityReference.Value + ALLOW) = InsideSecNode1.ToString()
                                InsideSecNode1 = Nothing
                                strInsideSecNode1 = Nothing
                            End If
                        Else
                            If Not sid_allow_dict.ContainsKey(ace.IdentityReference.Value + "$AllowNI") Then
                                sid_allow_dict.Add(ace.IdentityReference.Value + "$AllowNI", strEffectivePrm)
                            Else
                                Dim strInsideSecNode1 As String = String.Empty
                                Dim InsideSecNode1 As New StringBuilder()
                                sid_allow_dict.TryGetValue(ace.IdentityReference.Value + "$AllowNI", strInsideSecNode1)
                                InsideSecNode1.Append(strEffectivePrm).Append(strInsideSecNode1)
                                sid_allow_dict.Item(ace.IdentityReference.Value + "$AllowNI") = InsideSecNode1.ToString()
                                InsideSecNode1 = Nothing
                                strInsideSecNode1 = Nothing
                            End If
                        End If
                    End If
                Else
                    ' Every ACE that is not Allow lands here. It is stored in the same
                    ' *_allow_dict dictionaries as the allow entries and is told apart only by the
                    ' DENY or "$DenyNI" key suffix.
                    If strAccountType = "Alias" Or strAccountType = "Group" Then
                        If Not GroupDict.ContainsKey(ace.IdentityReference.Value) Then
                            GroupDict.Add(ace.IdentityReference.Value, ace.IdentityReference.Value)
                        End If
                        If ace.IsInherited Then
                            If Not group_allow_dict.ContainsKey(ace.IdentityReference.Value + DENY) Then
                                group_allow_dict.Add(ace.IdentityReference.Value + DENY, strEffectivePrm)
                            Else
                                Dim strInsideSecNode1 As String = String.Empty
                                Dim InsideSecNode1 As New StringBuilder()
                                group_allow_dict.TryGetValue(ace.IdentityReference.Value + DENY, strInsideSecNode1)
                                InsideSecNode1.Append(strEffectivePrm).Append(strInsideSecNode1)
                                group_allow_dict.Item(ace.IdentityReference.Value + DENY) = InsideSecNode1.ToString()
                                InsideSecNode1 = Nothing
                                strInsideSecNode1 = Nothing
                            End If
                        Else
                            If Not group_allow_dict.ContainsKey(ace.IdentityReference.Value + "$DenyNI") Then
                                group_allow_dict.Add(ace.IdentityReference.Value + "$DenyNI", strEffectivePrm)
                            Else
                                Dim strInsideSecNode1 As String = String.Empty
                                Dim InsideSecNode1 As New StringBuilder()
                                group_allow_dict.TryGetValue(ace.IdentityReference.Value + "$DenyNI", strInsideSecNode1)
                                InsideSecNode1.Append(strEffectivePrm).Append(strInsideSecNode1)
                                group_allow_dict.Item(ace.IdentityReference.Value + "$DenyNI") = InsideSecNode1.ToString()
                                InsideSecNode1 = Nothing
                                strInsideSecNode1 = Nothing
                            End If
                        End If
                    ElseIf strAccountType = "User" Then
                        If Not UserAllowInDict.ContainsKey(ace.IdentityReference.Value) Then
                            UserAllowInDict.Add(ace.IdentityReference.Value, ace.IdentityReference.Value)
                        End If
                        If ace.IsInherited Then
                            If Not user_allow_dict.ContainsKey(ace.IdentityReference.Value + DENY) Then
                                user_allow_dict.Add(ace.IdentityReference.Value + DENY, strEffectivePrm)
                            Else
                                Dim strInsideSecNode1 As String = String.Empty
                                Dim InsideSecNode1 As New StringBuilder()
                                user_allow_dict.TryGetValue(ace.IdentityReference.Value + DENY, strInsideSecNode1)
                                InsideSecNode1.Append(strEffectivePrm).Append(strInsideSecNode1)
                                user_allow_dict.Item(ace.IdentityReference.Value + DENY) = InsideSecNode1.ToString()
                                InsideSecNode1 = Nothing
                                strInsideSecNode1 = Nothing
                            End If
                        Else
                            If Not user_allow_dict.ContainsKey(ace.IdentityReference.Value + "$DenyNI") Then
                                user_allow_dict.Add(ace.IdentityReference.Value + "$DenyNI", strEffectivePrm)
                            Else
                                Dim strInsideSecNode1 As String = String.Empty
                                Dim InsideSecNode1 As New StringBuilder()
                                user_allow_dict.TryGetValue(ace.IdentityReference.Value + "$DenyNI", strInsideSecNode1)
                                InsideSecNode1.Append(strEffectivePrm).Append(strInsideSecNode1)
                                user_allow_dict.Item(ace.IdentityReference.Value + "$DenyNI") = InsideSecNode1.ToString()
                                InsideSecNode1 = Nothing
                                strInsideSecNode1 = Nothing
                            End If
                        End If
                    ElseIf strAccountType = "Well Known Sid" Then
                        If Not SidDict.ContainsKey(ace.IdentityReference.Value) Then
                            SidDict.Add(ace.IdentityReference.Value, ace.IdentityReference.Value)
                        End If
                        If ace.IsInherited Then
                            If Not sid_allow_dict.ContainsKey(ace.IdentityReference.Value + DENY) Then
                                sid_allow_dict.Add(ace.IdentityReference.Value + DENY, strEffectivePrm)
                            Else
                                Dim strInsideSecNode1 As String = String.Empty
                                Dim InsideSecNode1 As New StringBuilder()
                                sid_allow_dict.TryGetValue(ace.IdentityReference.Value + DENY, strInsideSecNode1)
                                InsideSecNode1.Append(strEffectivePrm).Append(strInsideSecNode1)
                                sid_allow_dict.Item(ace.IdentityReference.Value + DENY) = InsideSecNode1.ToString()
                                InsideSecNode1 = Nothing
                                strInsideSecNode1 = Nothing
                            End If
                        Else
                            If Not sid_allow_dict.ContainsKey(ace.IdentityReference.Value + "$DenyNI") Then
                                sid_allow_dict.Add(ace.IdentityReference.Value + "$DenyNI", strEffectivePrm)
                            Else
                                Dim strInsideSecNode1 As String = String.Empty
                                Dim InsideSecNode1 As New StringBuilder()
                                sid_allow_dict.TryGetValue(ace.IdentityReference.Value + "$DenyNI", strInsideSecNode1)
                                InsideSecNode1.Append(strEffectivePrm).Append(strInsideSecNode1)
                                sid_allow_dict.Item(ace.IdentityReference.Value + "$DenyNI") = InsideSecNode1.ToString()
                                InsideSecNode1 = Nothing
                                strInsideSecNode1 = Nothing
                            End If
                        End If
                    End If
                End If
            Next ace

            ' Every report except Report225 works out rights for the accounts found in the ACL.
            ' Report225 instead reports a fixed set of requested accounts, whether or not they
            ' appear in the ACL.
            If Not ReportId = "Report225" Then


                GetUsersEffectivePermissionFromDictionary_FILE(UserAllowInDict, user_allow_dict, GroupDict, group_allow_dict, SidDict, sid_allow_dict, strSecShareName, strFolderName, strFolderPath)

            Else
                'Report 225---Share Permissions SpecificAccounts
                For Each acc As String In SpecificAccounts.Keys
                    Dim strPrincipleSid As String = String.Empty
                    Dim strPrincipleName As String = String.Empty
                    Dim strTradiotnalAccountName As String = String.Empty
                    Dim strPrincipalType As String = String.Empty
                    Dim colAccounts As New List(Of String)()
                    Dim strOriginalName As String = String.Empty
                    strOriginalName = acc
                    ' SpecificAccounts maps an account name to a list. The list's first item, when
                    ' present and non-empty, is tried first as the second argument to
                    ' GetAccountSid, and strServerName is the fallback when that returns nothing.
                    SpecificAccounts.TryGetValue(acc, colAccounts)

                    ' Interactive and non-interactive runs resolve the SID in the same order. An
                    ' empty list leaves strPrincipleSid empty.
                    If Not IsInteractive = "Y" Then
                        If colAccounts.Count > 0 Then
                            If Not String.IsNullOrEmpty(colAccounts(0).ToString()) Then
                                strPrincipleSid = GetAccountSid(acc, colAccounts(0).ToString())
                            End If
                            If String.IsNullOrEmpty(strPrincipleSid) Then
                                strPrincipleSid = GetAccountSid(acc, strServerName)
                            End If
                        End If
                    Else
                        If colAccounts.Count > 0 Then
                            If Not String.IsNullOrEmpty(colAccounts(0).ToString()) Then
                                strPrincipleSid = GetAccountSid(acc, colAccounts(0).ToString())
                            End If
                            If String.IsNullOrEmpty(strPrincipleSid) Then
                                strPrincipleSid = GetAccountSid(acc, strServerName)
                            End If
                        End If
                    End If
                    ' Only a resolved SID is translated back to a name. A SID that cannot be
                    ' found, or one that translates to "Unknown Account", is logged with the
                    ' requested name and server.
                    If Not String.IsNullOrEmpty(strPrincipleSid) Then
                        ' The SecurityIdentifier constructor throws on a malformed SID string,
                        ' which ends the whole method through the outer Catch.
                        Dim sidPrinciple As New SecurityIdentifier(strPrincipleSid)
                        TranslateAccountSid(sidPrinciple, strServerName, strPrincipleName, strPrincipalType)
                        If strPrincipleName = "Unknown Account" Then
                            WriteToLog(Err.Number, "Unable to translate the account" & Space(1) & strOriginalName & Space(1) & "on" & Space(1) & strServerName, MODULE_NAME, "SeperateUserAndGroupsFromAceListUsingDictionaryFile")
                        End If
                    Else
                        WriteToLog(Err.Number, "Unable to translate the account" & Space(1) & strOriginalName & Space(1) & "on" & Space(1) & strServerName, MODULE_NAME, "SeperateUserAndGroupsFromAceListUsingDictionaryFile")
                    End If


                    ' The account is added only if its SID translates back to the requested name,
                    ' ignoring case. With no SID, strPrincipleName stays empty and the account is
                    ' skipped. An account already in the ACL keeps its real rights entries.
                    If String.Compare(strOriginalName, strPrincipleName, True) = 0 Then
                        Select Case strPrincipalType
                            Case "User"
                                If Not UserAllowInDict.ContainsKey(strPrincipleSid) Then
                                    UserAllowInDict.Add(strPrincipleSid, strPrincipleSid)
                                    ' A requested account absent from the ACL gets a single
                                    ' explicit allow entry with empty rights text, so it still
                                    ' reaches the report.
                                    user_allow_dict.Add(strPrincipleSid + "$AllowNI", "")
                                End If
                            Case "Group", "Alias"
                                If Not GroupDict.ContainsKey(strPrincipleSid) Then
                                    GroupDict.Add(strPrincipleSid, strPrincipleSid)
                                    group_allow_dict.Add(strPrincipleSid + "$AllowNI", "")
                                End If
                            Case "Well Known Sid"
                                If Not SidDict.ContainsKey(strPrincipleSid) Then
                                    SidDict.Add(strPrincipleSid, strPrincipleSid)
                                    sid_allow_dict.Add(strPrincipleSid + "$AllowNI", "")
                                End If
                        End Select
                    End If
                Next
                ' The seeded dictionaries go to the specific-accounts routine instead of
                ' GetUsersEffectivePermissionFromDictionary_FILE.
                GetUsersSpecificEffectivePermissionFromDictionary_FILE(UserAllowInDict, user_allow_dict, GroupDict, group_allow_dict, SidDict, sid_allow_dict, strSecShareName, strFolderName, strFolderPath)
            End If
        Catch ex As Exception
            ' An exception before either hand-off call means no rows are stored for this path; the
            ' error is only logged.
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "SeperateUserAndGroupsFromAceListUsingDictionary_FILE")
        End Try
    End Sub
    ''' <summary>
    ''' For each user SID, adds the rights of every group that CheckNestedGroupMembership reports
    ''' the user belongs to, plus those of Authenticated Users and Everyone. It then stores one row
    ''' per user, followed by the group rows and the well-known SID rows. The only* tables supply
    ''' the SIDs to loop over, and the other three are the suffix-keyed rights dictionaries.
    ''' </summary>
    Private Sub GetUsersEffectivePermissionFromDictionary_FILE(ByRef OnlyUserHashTable As Dictionary(Of String, String), ByRef UserHashTable As Dictionary(Of String, String), ByRef onlyGroupTable As _
       Dictionary(Of String, String), ByRef GroupTable As Dictionary(Of String, String), ByRef onlySIDTable As Dictionary(Of String, String), ByRef SIDTable As Dictionary(Of String, String), ByRef StrShareName As String, ByRef strShareFolderName As String, _
       ByVal strFolderPath As String)
        'Puts the users effective permissions into the dictionary and computes the effective permissions based on their memberships
        Dim strUserAccountName As String = String.Empty
        Dim strUserAccountDomainName As String = String.Empty
        Dim strGroupName As String = String.Empty
        Dim strAccountName As String = String.Empty

        ' vecGroupNames and InsideSecNode are shared across users and cleared at the end of each
        ' pass, so each user's label starts empty.
        Dim vecGroupNames As New List(Of String)()
        Dim InsideSecNode As New StringBuilder()
        Dim tmp As String = String.Empty
        Try
            If OnlyUserHashTable.Count > 0 Then
                For Each strOnlyUser As String In OnlyUserHashTable.Keys

                    ' When the ACL named no groups, only the well-known SID pass in the Else
                    ' branch runs for this user.
                    If onlyGroupTable.Count > 0 Then
                        For Each strOnlyGroup As String In onlyGroupTable.Keys

                            tmp = String.Empty
                            ' tmp is reset before each check so a name left from an earlier group
                            ' is never recorded. On a match, the returned name is kept for the
                            ' label, and AddPermissionToList is given the group SID, the user SID
                            ' and both rights dictionaries.
                            If CheckNestedGroupMembership(strOnlyUser, strOnlyGroup, tmp) Then
                                vecGroupNames.Add(tmp)
                                AddPermissionToList(strOnlyGroup, strOnlyUser, GroupTable, UserHashTable)
                            End If

                        Next 'STRONLYGROUP

                        ' S-1-5-11 (Authenticated Users) applies to every user except guest
                        ' accounts and is named in the label. S-1-1-0 (Everyone) applies to all
                        ' users, guests included, but adds no label line. Other well-known SIDs
                        ' are not applied to users.
                        For Each strOnlySID As String In onlySIDTable.Keys
                            If Not IsGuestAccount(strOnlyUser) Then

                                If strOnlySID = "S-1-5-11" Then
                                    vecGroupNames.Add("Authenticated Users")
                                    AddPermissionToList(strOnlySID, strOnlyUser, SIDTable, UserHashTable)
                                End If
                            End If
                            If strOnlySID = "S-1-1-0" Then
                                AddPermissionToList(strOnlySID, strOnlyUser, SIDTable, UserHashTable)
                            End If
                        Next
                    Else
                        ' Same well-known SID handling as above, used when the ACL has no groups.
                        For Each strOnlySID As String In onlySIDTable.Keys
                            If Not IsGuestAccount(strOnlyUser) Then

                                If strOnlySID = "S-1-5-11" Then
                                    vecGroupNames.Add("Authenticated Users")

                                    AddPermissionToList(strOnlySID, strOnlyUser, SIDTable, UserHashTable)
                                End If
                            End If
                            If strOnlySID = "S-1-1-0" Then
                                AddPermissionToList(strOnlySID, strOnlyUser, SIDTable, UserHashTable)
                            End If
                        Next
                    End If

                    ' Builds the source label. For example, a non-guest user matched to group
                    ' Staff, with S-1-5-11 present, gets "Inherited from: Staff", a line break,
                    ' "Inherited from: Authenticated Users", a line break, then "Explicitly
                    ' assigned".
                    For Each strGrp As String In vecGroupNames
                        If InsideSecNode.ToString <> "" Then
                            InsideSecNode.Append("Inherited from:").Append(Space(1)).Append(strGrp).Append(vbCrLf)
                        Else
                            InsideSecNode.Append("Inherited from:").Append(Space(1)).Append(strGrp).Append(vbCrLf)
                        End If
                    Next 'STRGRP
                    InsideSecNode.Append("Explicitly assigned")
                    ' The user's merged rights are stored with the label text as the last
                    ' argument. Every user row is written before any group or SID row.
                    StoreEffectivePermissionForUser_File(UserHashTable, strOnlyUser, StrShareName, strShareFolderName, strFolderPath, InsideSecNode.ToString)
                    vecGroupNames.Clear()
                    InsideSecNode.Length = 0
                Next 'STRONLYUSER
            End If 'USERONLYTABLE.COUNT > 0

            ' Group and well-known SID rows are stored even when the ACL held no users, each from
            ' its rights dictionary and its SID list.
            StoreEffectivePermission_File(GroupTable, onlyGroupTable, StrShareName, strShareFolderName, strFolderPath)
            StoreEffectivePermission_File(SIDTable, onlySIDTable, StrShareName, strShareFolderName, strFolderPath)

        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetUsersEffectivePermissionFromDictionary_File")
        Finally
            strUserAccountName = Nothing
            strUserAccountDomainName = Nothing
            strGroupName = Nothing
            strAccountName = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Appends one row to table SecTableName in ARKBR.ark and returns True once Update has run. It
    ''' returns False when the connection or recordset cannot be opened, or when an exception is
    ''' caught before the result is set.
    ''' </summary>
    Private Function StoreFileSecurity _
       (ByVal SecTableName As String, ByVal strServerName As String, ByVal strShareName As String, ByVal strShareFolderName As String, ByVal strShareFolderPath As String, ByVal strUserName As String, ByVal strSecurity As String, ByVal strinherited As String _
       , ByVal strApplyTo As String, ByVal strtype As String) As Boolean

        Dim StoreRecordset, StoreConnection As Object
        Dim DataStoreSqlStmt As String = String.Empty
        Dim ErrorCondition As Boolean ' used to find error in calls
        StoreRecordset = Nothing
        StoreConnection = Nothing

        DataStoreSqlStmt = String.Empty
        Dim strTempSharePath As String = String.Empty
        Try
            ' The UNC path is converted into the form kept in the store, and only that converted
            ' value is written to the path column.
            GetSharePathFromUNCPathForStoring(strShareFolderPath, strTempSharePath)
            ' Open ARK file connection.

            ErrorCondition = OpenConnection(StoreConnection, CurrentPath("ARKBR.ark"))
            ' A True result from OpenConnection, and below from OpenRecordset, is what lets
            ' storing go on.
            If ErrorCondition Then
                ' The condition 1=2 matches no rows, so the recordset only supplies the table's
                ' columns for AddNew and reads no existing data.
                DataStoreSqlStmt = "SELECT * FROM " & SecTableName & " Where 1=2"

                ErrorCondition = OpenRecordset(StoreRecordset, DataStoreSqlStmt, StoreConnection, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic, CursorLocationEnum.adUseServer)
                'Store it in the session file
                If ErrorCondition Then
                    ' Column names must match the table exactly, including spaces, slashes and the
                    ' ampersand.
                    StoreRecordset.AddNew()
                    StoreRecordset("Host Name") = strServerName
                    StoreRecordset("SecShareName") = strShareName
                    StoreRecordset("SecFolder/FileName") = strShareFolderName
                    StoreRecordset("SecFolder/FilePath") = strTempSharePath
                    StoreRecordset("User/Group Name") = strUserName
                    StoreRecordset("Effective Permissions") = strSecurity

                    StoreRecordset("Type (Inherited & Explicit)") = strtype
                    ' Update record
                    If Err.Number <> 0 Then
                        ' A pending Err.Number after the field assignments cancels the new row and
                        ' is logged under this method's name.
                        StoreFileSecurity = False
                        StoreRecordset.CancelUpdate()
                        WriteToLog(Err.Number, Err.Description, MODULE_NAME, "StoreFileSecuirty(Storedata)")
                    End If
                    StoreRecordset.Update()
                    StoreFileSecurity = True

                End If
                ' The recordset closes before the connection, whether or not a row was added.
                CloseRecordset(StoreRecordset, True)
            End If
            CloseConnection(StoreConnection)
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "StoreFileSecuirty")
            ' On an exception the normal close calls were skipped, so ReleaseStoreObjects cancels
            ' any pending row and closes both objects.
            ReleaseStoreObjects(StoreRecordset, StoreConnection)
        Finally
            StoreConnection = Nothing
            StoreRecordset = Nothing
            DataStoreSqlStmt = Nothing
            strTempSharePath = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Uses the same append pattern as StoreFileSecurity to write one property row: host, share,
    ''' name, type, converted path and owner. It returns True after Update, and False if opening
    ''' fails or an exception is caught.
    ''' </summary>
    Private Function StoreFileProperties(ByVal TableName As String, ByVal ServerName As String, ByVal ShareName As String, ByVal FolderName As String, ByVal ResourceType As String, _
                ByVal SharePath As String, ByVal FolderOwner As String) As Boolean

        Dim StoreRecordset, StoreConnection As Object
        Dim DataStoreSqlStmt As String = String.Empty
        Dim ErrorCondition As Boolean ' used to find error in calls
        StoreRecordset = Nothing
        StoreConnection = Nothing

        DataStoreSqlStmt = String.Empty
        Dim strTempSharePath As String = String.Empty
        Try
            GetSharePathFromUNCPathForStoring(SharePath, strTempSharePath)
            ' Open ARK file connection.
            ErrorCondition = OpenConnection(StoreConnection, CurrentPath("ARKBR.ark"))
            If ErrorCondition Then
                ' As in StoreFileSecurity, 1=2 returns an empty recordset that exists only to add
                ' a row to TableName.
                DataStoreSqlStmt = "SELECT * FROM " & TableName & " Where 1=2"
                ErrorCondition = OpenRecordset(StoreRecordset, DataStoreSqlStmt, StoreConnection, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic, CursorLocationEnum.adUseServer)
                'Store it in the session file
                If ErrorCondition Then
                    StoreRecordset.AddNew()
                    StoreRecordset("Host Name") = ServerName
                    StoreRecordset("Share Name") = ShareName
                    StoreRecordset("Folder/File Name") = FolderName
                    StoreRecordset("Folder/File Type") = ResourceType
                    StoreRecordset("Folder/File Path") = strTempSharePath
                    StoreRecordset("Owner") = FolderOwner

                    ' Update record
                    If Err.Number Then
                        ' Any non-zero Err.Number counts as true here, so a pending error cancels
                        ' the row and is logged.
                        StoreRecordset.CancelUpdate()
                        StoreFileProperties = False
                        WriteToLog(Err.Number, Err.Description, MODULE_NAME, "StoreFileProperties-recorsetstore")
                    End If
                    StoreRecordset.Update()
                    StoreFileProperties = True
                End If
                CloseRecordset(StoreRecordset, True)
            End If
            CloseConnection(StoreConnection)
        Catch ex As Exception
            ' The Catch sets the result to False explicitly, so an exception even after Update,
            ' such as while closing, still reports failure.
            StoreFileProperties = False
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "StoreFileProperties")
            ReleaseStoreObjects(StoreRecordset, StoreConnection)
        Finally
            StoreConnection = Nothing
            StoreRecordset = Nothing
            strTempSharePath = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Closes the recordset and connection left open when storing a row stops part way.
    ''' </summary>
    Private Sub ReleaseStoreObjects(ByVal StoreRecordset As Object, ByVal StoreConnection As Object)
        ' An EditMode other than 0 means a row was added or changed but not saved, so it is
        ' cancelled before closing. Errors here are ignored so the recordset and connection still
        ' get closed.
        Try
            If StoreRecordset IsNot Nothing Then
                If StoreRecordset.EditMode <> 0 Then StoreRecordset.CancelUpdate()
            End If
        Catch
        End Try
        CloseRecordset(StoreRecordset, True)
        Try
            ' The connection closes last. Errors while closing are swallowed because this already
            ' runs inside an error path.
            If StoreConnection IsNot Nothing Then CloseConnection(StoreConnection)
        Catch
        End Try
    End Sub

End Class
