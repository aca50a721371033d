' Turns the access control list of a scanned folder or file into per-account permission rows.
' SeperateUserAndGroupsFromAceListUsingDictionary_FOLDER_FILE reads the rules as SIDs and sets the
' shared AssignedServerName. It then sorts each allow or deny rule into user, group and
' well-known-SID dictionaries, keyed by the SID plus a suffix for allow or deny and for inherited
' or explicit. The two Store methods read those four suffixed entries per SID and combine them
' with InterSectGrouprights. They write one row per "#"-separated permission through
' StoreFileSecurity into mstrFolderSecurityTable, and because they use AssignedServerName, that
' field must be set before they run. Smaller helpers classify a path as file or folder and derive
' share paths from UNC paths, and every method catches its own exceptions and logs them through
' WriteToLog instead of throwing.
Imports System.IO
Imports System.Text

Partial Public Class BuiltinReports

    ' SpecificAccounts variable is used to store the Critera given by the user (specific persons)


    Private Sub StoreEffectivePermissionForUser_File(ByVal Userpermission As Dictionary(Of String, String), ByRef userkey As String, _
                                                     ByRef strShareName As String, ByRef strShareFolderName As String, _
                                                     ByRef StrFolderPath As String, ByRef grouptraversedpath As String)

        ' Computes one account's effective permissions from the four entries stored under userkey
        ' plus ALLOW, DENY, "$AllowNI" and "$DenyNI", then writes rows for the given share and
        ' path, each tagged with grouptraversedpath. userkey must be a SID in string form because
        ' it is parsed as a SecurityIdentifier; a malformed key throws, is logged, and the rest of
        ' the method is skipped.
        Try
            Dim Account_Type As String
            Dim Allow As String = String.Empty
            Dim FinalString As String
            Dim RsecurityTemp As String
            FinalString = String.Empty
            Dim strDeny As String = String.Empty
            RsecurityTemp = String.Empty
            Dim sbRsecurityTemp As New StringBuilder
            Dim strGrant As String
            Dim strDenyOfNI As String
            strGrant = String.Empty
            strDenyOfNI = String.Empty
            Dim fullname As String
            Allow = String.Empty
            strDeny = String.Empty
            FinalString = String.Empty
            ' When a key is missing, TryGetValue sets the variable to Nothing rather than leaving
            ' it empty, so an account with only inherited allow rights reaches the helpers below
            ' with strDeny, strGrant and strDenyOfNI all Nothing.
            Userpermission.TryGetValue(userkey & ALLOW, Allow)
            Userpermission.TryGetValue(userkey & DENY, strDeny)
            Userpermission.TryGetValue(userkey & "$AllowNI", strGrant)
            Userpermission.TryGetValue(userkey & "$DenyNI", strDenyOfNI)

            ' Each of the four lists goes through RemoveRepeatedPermissionsFromString before
            ' combining; a list can name a right more than once because the ACL loop prepends
            ' every further rule's rights for the same SID and key.
            Allow = RemoveRepeatedPermissionsFromString(Allow)
            strDeny = RemoveRepeatedPermissionsFromString(strDeny)
            strGrant = RemoveRepeatedPermissionsFromString(strGrant)
            strDenyOfNI = RemoveRepeatedPermissionsFromString(strDenyOfNI)

            ' The combination runs in two stages. Inherited allow is combined with inherited deny
            ' into FinalString, and that result is appended to the explicit allow list. The merged
            ' list is then combined with the explicit deny list into RsecurityTemp. Inherited deny
            ' meets only inherited allow, while explicit deny is applied last to both the explicit
            ' and the surviving inherited rights.
            InterSectGrouprights(Allow, strDeny, FinalString)
            strGrant = strGrant & FinalString
            InterSectGrouprights(strGrant, strDenyOfNI, RsecurityTemp)
            RsecurityTemp = RemoveRepeatedPermissionsFromString(RsecurityTemp)
            ' FinalString still holds the first-stage result at this point, so it is cleared
            ' before taking RsecurityTemp; without the reset the first stage would be counted
            ' twice.
            FinalString = ""
            FinalString &= RsecurityTemp
            FinalString = RemoveRepeatedPermissionsFromString(FinalString)

            ' The SID is translated on AssignedServerName, the server taken from the scanned path,
            ' into a display name and account type; only the name goes into the rows.
            Dim sid As New System.Security.Principal.SecurityIdentifier(userkey)
            fullname = String.Empty
            Account_Type = String.Empty
            TranslateAccountSid(sid, AssignedServerName, fullname, Account_Type)
            ' Only an account whose type is "User" and which IsMemberOfAdminstrator accepts gets
            ' "Read Permissions" and "Change Permissions" appended, in the same "#"-terminated
            ' form; groups and well-known SIDs never get this addition.
            If Account_Type = "User" Then
                Dim IsMemberOfAdminGrp As Boolean
                IsMemberOfAdminGrp = IsMemberOfAdminstrator(fullname)
                If IsMemberOfAdminGrp = True Then
                    FinalString = FinalString & "Read Permissions" & "#" & "Change Permissions" & "#"
                End If
            End If
            ' Entries are "#"-separated, so "Read#Write#" splits into {"Read", "Write", ""} and
            ' the loop skips the trailing empty element. An empty FinalString splits into a single
            ' empty element.
            Dim finalPermissions As String() = Split(FinalString, "#")
            ' When IsEmptyList reports no permissions, a row with a blank permission is written so
            ' the account still appears; execution then falls through to the checks below, whose
            ' loop skips empty elements.
            If IsEmptyList(finalPermissions) = True Then
                StoreFileSecurity(mstrFolderSecurityTable, AssignedServerName, strShareName, strShareFolderName, StrFolderPath, fullname, "", "", "", grouptraversedpath)
            End If
            ' When IsFullControl accepts the list, the account gets a single "Full control" row
            ' instead of one row per individual right.
            If IsFullControl(finalPermissions) = True Then
                StoreFileSecurity(mstrFolderSecurityTable, AssignedServerName, strShareName, strShareFolderName, StrFolderPath, fullname, "Full control", "", "", grouptraversedpath)
            Else
                Dim k As Integer
                ' One row per non-empty permission, each repeating the same server, share, path,
                ' account name and grouptraversedpath, with the two blank columns left empty.
                For k = 0 To finalPermissions.Length - 1
                    If finalPermissions(k) <> "" Then
                        StoreFileSecurity(mstrFolderSecurityTable, AssignedServerName, strShareName, strShareFolderName, StrFolderPath, fullname, finalPermissions(k), "", "", grouptraversedpath)
                    End If
                Next
            End If
        Catch ex As Exception
            ' Err.Number and Err.Description describe the caught exception; the method returns
            ' normally, so the caller's scan goes on.
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "StoreEffectivePermissionForUser_File")
        End Try
    End Sub

    ''' <summary>
    ''' Runs the same computation as StoreEffectivePermissionForUser_File for every key of
    ''' onlyusertable in turn. It fixes the last column to "Explicitly assigned group" and makes no
    ''' administrator addition. Every key is parsed as a SecurityIdentifier, so the keys must be SID
    ''' strings. The Try wraps the whole loop, so an exception on one key logs once and skips every
    ''' key after it.
    ''' </summary>
    Private Sub StoreEffectivePermission_File(ByVal Userpermission As Dictionary(Of String, String), ByRef onlyusertable As Dictionary(Of String, String), ByRef strShareName As String, ByRef strShareFolderName As String, ByRef StrFolderPath As String)

        Try
            Dim Allow As String = String.Empty
            Dim FinalString As String
            Dim RsecurityTemp As String
            FinalString = String.Empty
            Dim strDeny As String = String.Empty
            RsecurityTemp = String.Empty
            Dim sbRsecurityTemp As New StringBuilder
            Dim strGrant As String
            Dim strDenyOfNI As String
            strGrant = String.Empty
            strDenyOfNI = String.Empty
            Dim netbios_name As String
            Dim fullname As String

            ' onlyusertable supplies only the keys and its values are never read here; all rights
            ' come from Userpermission.
            For Each netbios_name In onlyusertable.Keys
                ' Allow, strDeny and FinalString are reset for each key. strGrant and strDenyOfNI
                ' need no reset because TryGetValue overwrites them on every pass, with Nothing on
                ' a miss.
                Allow = String.Empty
                strDeny = String.Empty
                FinalString = String.Empty
                Userpermission.TryGetValue(netbios_name & ALLOW, Allow)
                Userpermission.TryGetValue(netbios_name & DENY, strDeny)
                Userpermission.TryGetValue(netbios_name & "$AllowNI", strGrant)
                Userpermission.TryGetValue(netbios_name & "$DenyNI", strDenyOfNI)

                Allow = RemoveRepeatedPermissionsFromString(Allow)
                strDeny = RemoveRepeatedPermissionsFromString(strDeny)
                strGrant = RemoveRepeatedPermissionsFromString(strGrant)
                strDenyOfNI = RemoveRepeatedPermissionsFromString(strDenyOfNI)

                ' Same two-stage order as the single-account method: inherited allow is combined
                ' with inherited deny, that result is appended to explicit allow, and then the
                ' merged list is combined with explicit deny.
                InterSectGrouprights(Allow, strDeny, FinalString)
                strGrant = strGrant & FinalString
                InterSectGrouprights(strGrant, strDenyOfNI, RsecurityTemp)
                RsecurityTemp = RemoveRepeatedPermissionsFromString(RsecurityTemp)
                FinalString = ""
                FinalString &= RsecurityTemp
                FinalString = RemoveRepeatedPermissionsFromString(FinalString)

                ' TranslateAccountSidWithoutType returns only a name, so no account type is known
                ' here, and that is why no administrator check follows.
                Dim sid As New System.Security.Principal.SecurityIdentifier(netbios_name)
                fullname = String.Empty
                TranslateAccountSidWithoutType(sid.Value, AssignedServerName, fullname)
                ' Rows are written as in the single-account method: a blank-permission row when
                ' IsEmptyList reports an empty list, one "Full control" row when IsFullControl
                ' accepts it, and otherwise one row per non-empty element.
                Dim finalPermissions As String() = Split(FinalString, "#")
                If IsEmptyList(finalPermissions) = True Then
                    StoreFileSecurity(mstrFolderSecurityTable, AssignedServerName, strShareName, strShareFolderName, StrFolderPath, fullname, "", "", "", "Explicitly assigned group")
                End If
                If IsFullControl(finalPermissions) = True Then
                    StoreFileSecurity(mstrFolderSecurityTable, AssignedServerName, strShareName, strShareFolderName, StrFolderPath, fullname, "Full control", "", "", "Explicitly assigned group")
                Else
                    Dim k As Integer
                    For k = 0 To finalPermissions.Length - 1
                        If finalPermissions(k) <> "" Then
                            StoreFileSecurity(mstrFolderSecurityTable, AssignedServerName, strShareName, strShareFolderName, StrFolderPath, fullname, finalPermissions(k), "", "", "Explicitly assigned group")
                        End If
                    Next
                End If
            Next
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "StoreEffectivePermission_File")
        End Try
    End Sub

    ''' <summary>
    ''' Sets strResourceType to "File" only when File.Exists finds an existing file. A directory, a
    ''' missing path, an empty or Nothing path, or a path that cannot be accessed all give "Folder",
    ''' because File.Exists returns False instead of throwing in those cases.
    ''' </summary>
    Private Sub CheckResourceType(ByVal FolderPath As String, ByRef strResourceType As String)
        Try
            If System.IO.File.Exists(FolderPath) = True Then
                strResourceType = "File"
            Else
                strResourceType = "Folder"
            End If
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "CheckResourceType")
        End Try
    End Sub

    ''' <summary>
    ''' Removes the two leading backslashes of a UNC path, so "\\srv\share\a.txt" becomes
    ''' "srv\share\a.txt". A path without a leading "\\" leaves strShareName as the caller passed
    ''' it, and a Nothing path throws inside the Try and is only logged.
    ''' </summary>
    Public Sub GetShareFolderNameFromUNCPathForFile(ByVal ShareFolderUNCPath As String, ByRef strShareName As String)
        Try
            If ShareFolderUNCPath.StartsWith("\\") Then
                strShareName = ShareFolderUNCPath.Remove(0, 2)
            End If
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetShareFolderNameFromUNCPathForFile")
        End Try
    End Sub

    ''' <summary>
    ''' Chooses the share path to store for a scanned item: the scan root in mROOTFOLDERPATH is kept
    ''' as given, and any other path is replaced by its parent directory in UNC form. String.Equals
    ''' compares ordinally and with case, so a root spelled with different case or with a trailing
    ''' backslash takes the parent-directory branch.
    ''' </summary>
    Private Sub GetSharePathFromUNCPathForStoring(ByVal Sharepath As String, ByRef ToStoreSharePath As String)
        Dim output As String = String.Empty
        Try
            ' If GetShareFolderNameFromUNCPath returns a value such as "srv\share\sub",
            ' GetDirectoryName yields "srv\share" and the stored path becomes "\\srv\share". When
            ' GetDirectoryName returns Nothing or an empty string, the stored path is just "\\".
            If Not String.Equals(mROOTFOLDERPATH, Sharepath) Then
                output = GetShareFolderNameFromUNCPath(Sharepath)
                output = System.IO.Path.GetDirectoryName(output)
                output = "\\" & output
                ToStoreSharePath = output
            Else
                ToStoreSharePath = Sharepath
            End If
        Catch ex As Exception
            ' On an exception ToStoreSharePath keeps whatever value the caller passed in.
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetSharePathFromUNCPathForStoring")
        Finally
            output = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Collects every rule on strFolderPath into the dictionaries described below and passes them
    ''' on. For report "Report225" it first merges in the accounts listed in SpecificAccounts and
    ''' then calls the specific-account variant.
    ''' </summary>
    Private Sub SeperateUserAndGroupsFromAceListUsingDictionary_FOLDER_FILE(ByRef strSecShareName As String, ByRef strFolderName As String, ByRef strFolderPath As String, ByVal strServerName As String)
        Try
            Dim DirSecurity As System.Security.AccessControl.DirectorySecurity = Nothing
            Dim ACL As System.Security.AccessControl.AuthorizationRuleCollection = Nothing
            Dim ACE As System.Security.AccessControl.FileSystemAccessRule
            ' The three DictOfOnly dictionaries hold each SID seen, once, with the SID string as
            ' both key and value. The three rights dictionaries map a SID plus a suffix to the
            ' accumulated rights for the same kinds of account.
            Dim DictOfOnlyUser As New Dictionary(Of String, String)
            Dim DictOfOnlyGroup As New Dictionary(Of String, String)
            Dim DictOfOnlyWellknown As New Dictionary(Of String, String)
            Dim strInterPretRights As String = String.Empty
            Dim strAccountType As String = String.Empty
            Dim strServer As String = String.Empty
            Dim strInterpretTempRights As String = String.Empty
            Dim strTotalRights As String = String.Empty
            ' Rights for groups and aliases live here under the ALLOW, DENY, "$AllowNI" or
            ' "$DenyNI" suffix. dict_of_NI_user and dict_of_NI_wellknown do the same for users and
            ' well-known SIDs, and each of the three holds both inherited and explicit entries.
            Dim dictOFInherited_User_Or_Non_Inherited As New Dictionary(Of String, String)
            Dim dict_of_NI_user As New Dictionary(Of String, String)
            Dim dict_of_NI_wellknown As New Dictionary(Of String, String)
            ' AssignedServerName is a class field, not a local, so it stays set after this method
            ' returns; the Store methods use it to translate SIDs and to fill the server column.
            strServer = GetServerNameFromUNCPath(strFolderPath)
            AssignedServerName = strServer
            Dim fullname As String = String.Empty
            ' GetAccessRules(True, True, ...) returns both explicit and inherited rules with
            ' identities as SecurityIdentifier objects. IdentityReference.Value is therefore a SID
            ' string, and every dictionary key built from it is in the form the Store methods
            ' parse back into a SecurityIdentifier.
            DirSecurity = System.IO.Directory.GetAccessControl(strFolderPath)
            ACL = DirSecurity.GetAccessRules(True, True, GetType(System.Security.Principal.SecurityIdentifier))
            For Each ACE In ACL
                ' The translated account type picks the bucket below; a rule whose type is not
                ' "Alias", "Group", "User" or "Well Known Sid" adds nothing to any dictionary.
                Call TranslateAccountSid(ACE.IdentityReference, strServer, fullname, strAccountType)
                strInterPretRights = InterpretAccesMaskEffectiveRights(ACE.FileSystemRights)
                strInterpretTempRights = strInterPretRights
                ' A SID can get up to four keys: inherited allow under ALLOW, explicit allow under
                ' "$AllowNI", inherited deny under DENY and explicit deny under "$DenyNI". Deny
                ' rules take the Else branch.
                If ACE.AccessControlType = System.Security.AccessControl.AccessControlType.Allow Then
                    ' Groups and aliases share the same pair of dictionaries.
                    If strAccountType = "Alias" Or strAccountType = "Group" Then
                        ' A SID is recorded once however many rules name it; the ContainsKey check
                        ' is needed because Dictionary.Add throws on a duplicate key.
                        If Not DictOfOnlyGroup.ContainsKey(ACE.IdentityReference.Value) Then
                            DictOfOnlyGroup.Add(ACE.IdentityReference.Value, ACE.IdentityReference.Value)
                        End If

                        If ACE.IsInherited = True Then
                            ' For a key that already holds rights, the new rule's rights are
                            ' placed in front of the stored text. For example, stored rights S and
                            ' new rights N become N followed by S, with nothing inserted between
                            ' them.
                            If dictOFInherited_User_Or_Non_Inherited.ContainsKey(ACE.IdentityReference.Value & ALLOW) = False Then
                                dictOFInherited_User_Or_Non_Inherited.Add(ACE.IdentityReference.Value & ALLOW, strInterPretRights)
                            Else
                                Dim value_str As String = String.Empty
                                Dim sb_str1 As New StringBuilder()
                                dictOFInherited_User_Or_Non_Inherited.TryGetValue(ACE.IdentityReference.Value & ALLOW, value_str)
                                sb_str1.Append(strInterPretRights).Append(value_str)
                                dictOFInherited_User_Or_Non_Inherited(ACE.IdentityReference.Value & ALLOW) = sb_str1.ToString()
                                sb_str1 = Nothing
                                value_str = Nothing
                            End If
                        Else
                            If dictOFInherited_User_Or_Non_Inherited.ContainsKey(ACE.IdentityReference.Value & "$AllowNI") = False Then
                                dictOFInherited_User_Or_Non_Inherited.Add(ACE.IdentityReference.Value & "$AllowNI", strInterPretRights)
                            Else
                                Dim value_str As String = String.Empty
                                Dim sb_str1 As New StringBuilder()
                                dictOFInherited_User_Or_Non_Inherited.TryGetValue(ACE.IdentityReference.Value & "$AllowNI", value_str)
                                sb_str1.Append(strInterPretRights).Append(value_str)
                                dictOFInherited_User_Or_Non_Inherited(ACE.IdentityReference.Value & "$AllowNI") = sb_str1.ToString()
                                sb_str1 = Nothing
                                value_str = Nothing
                            End If
                        End If
                    ElseIf strAccountType = "User" Then
                        ' Users follow the same pattern, using DictOfOnlyUser and dict_of_NI_user.
                        If Not DictOfOnlyUser.ContainsKey(ACE.IdentityReference.Value) Then
                            DictOfOnlyUser.Add(ACE.IdentityReference.Value, ACE.IdentityReference.Value)
                        End If
                        If ACE.IsInherited = True Then
                            If dict_of_NI_user.ContainsKey(ACE.IdentityReference.Value & ALLOW) = False Then
                                dict_of_NI_user.Add(ACE.IdentityReference.Value & ALLOW, strInterPretRights)
                            Else
                                Dim value_str As String = String.Empty
                                Dim sb_str1 As New StringBuilder()
                                dict_of_NI_user.TryGetValue(ACE.IdentityReference.Value & ALLOW, value_str)
                                sb_str1.Append(strInterPretRights).Append(value_str)
                                dict_of_NI_user(ACE.IdentityReference.Value & ALLOW) = sb_str1.ToString()
                                sb_str1 = Nothing
                                value_str = Nothing
                            End If
                        Else
                            If dict_of_NI_user.ContainsKey(ACE.IdentityReference.Value & "$AllowNI") = False Then
                                dict_of_NI_user.Add(ACE.IdentityReference.Value & "$AllowNI", strInterPretRights)
                            Else
                                Dim value_str As String = String.Empty
                                Dim sb_str1 As New StringBuilder()
                                dict_of_NI_user.TryGetValue(ACE.IdentityReference.Value & "$AllowNI", value_str)
                                sb_str1.Append(strInterPretRights).Append(value_str)
                                dict_of_NI_user(ACE.IdentityReference.Value & "$AllowNI") = sb_str1.ToString()
                                sb_str1 = Nothing
                                value_str = Nothing
                            End If
                        End If
                    ElseIf strAccountType = "Well Known Sid" Then
                        ' Well-known SIDs follow the same pattern, using DictOfOnlyWellknown and
                        ' dict_of_NI_wellknown.
                        If Not DictOfOnlyWellknown.ContainsKey(ACE.IdentityReference.Value) Then
                            DictOfOnlyWellknown.Add(ACE.IdentityReference.Value, ACE.IdentityReference.Value)
                        End If
                        If ACE.IsInherited = True Then
                            If dict_of_NI_wellknown.ContainsKey(ACE.IdentityReference.Value & ALLOW) = False Then
                                dict_of_NI_wellknown.Add(ACE.IdentityReference.Value & ALLOW, strInterPretRights)
                            Else
                                Dim value_str As String = String.Empty
                                Dim sb_str1 As New StringBuilder()
                                dict_of_NI_wellknown.TryGetValue(ACE.IdentityReference.Value & ALLOW, value_str)
                                sb_str1.Append(strInterPretRights).Append(value_str)
                                dict_of_NI_wellknown(ACE.IdentityReference.Value & ALLOW) = sb_str1.ToString()
                                sb_str1 = Nothing
                                value_str = Nothing
                            End If
                        Else
                            If dict_of_NI_wellknown.ContainsKey(ACE.IdentityReference.Value & "$AllowNI") = False Then
                                dict_of_NI_wellknown.Add(ACE.IdentityReference.Value & "$AllowNI", strInterPretRights)
                            Else
                                Dim value_str As String = String.Empty
                                Dim sb_str1 As New StringBuilder()
                                dict_of_NI_wellknown.TryGetValue(ACE.IdentityReference.Value & "$AllowNI", value_str)
                                sb_str1.Append(strInterPretRights).Append(value_str)
                                dict_of_NI_wellknown(ACE.IdentityReference.Value & "$AllowNI") = sb_str1.ToString()
                                sb_str1 = Nothing
                                value_str = Nothing
                            End If
                        End If
                    End If
                Else
                    ' Deny rules mirror the allow branch, using DENY for inherited rules and
                    ' "$DenyNI" for explicit ones. A SID named only by deny rules is still
                    ' recorded in its DictOfOnly dictionary.
                    If strAccountType = "Alias" Or strAccountType = "Group" Then
                        If Not DictOfOnlyGroup.ContainsKey(ACE.IdentityReference.Value) Then
                            DictOfOnlyGroup.Add(ACE.IdentityReference.Value, ACE.IdentityReference.Value)
                        End If
                        If ACE.IsInherited = True Then
                            If dictOFInherited_User_Or_Non_Inherited.ContainsKey(ACE.IdentityReference.Value & DENY) = False Then
                                dictOFInherited_User_Or_Non_Inherited.Add(ACE.IdentityReference.Value & DENY, strInterPretRights)
                            Else
                                Dim value_str As String = String.Empty
                                Dim sb_str1 As New StringBuilder()
                                dictOFInherited_User_Or_Non_Inherited.TryGetValue(ACE.IdentityReference.Value & DENY, value_str)
                                sb_str1.Append(strInterPretRights).Append(value_str)
                                dictOFInherited_User_Or_Non_Inherited(ACE.IdentityReference.Value & DENY) = sb_str1.ToString()
                                sb_str1 = Nothing
                                value_str = Nothing
                            End If
                        Else
                            If dictOFInherited_User_Or_Non_Inherited.ContainsKey(ACE.IdentityReference.Value & "$DenyNI") = False Then
                                dictOFInherited_User_Or_Non_Inherited.Add(ACE.IdentityReference.Value & "$DenyNI", strInterPretRights)
                            Else
                                Dim value_str As String = String.Empty
                                Dim sb_str1 As New StringBuilder()
                                dictOFInherited_User_Or_Non_Inherited.TryGetValue(ACE.IdentityReference.Value & "$DenyNI", value_str)
                                sb_str1.Append(strInterPretRights).Append(value_str)
                                dictOFInherited_User_Or_Non_Inherited(ACE.IdentityReference.Value & "$DenyNI") = sb_str1.ToString()
                                sb_str1 = Nothing
                                value_str = Nothing
                            End If
                        End If
                    ElseIf strAccountType = "User" Then
                        If Not DictOfOnlyUser.ContainsKey(ACE.IdentityReference.Value) Then
                            DictOfOnlyUser.Add(ACE.IdentityReference.Value, ACE.IdentityReference.Value)
                        End If
                        If ACE.IsInherited = True Then
                            If dict_of_NI_user.ContainsKey(ACE.IdentityReference.Value & DENY) = False Then
                                dict_of_NI_user.Add(ACE.IdentityReference.Value & DENY, strInterPretRights)
                            Else
                                Dim value_str As String = String.Empty
                                Dim sb_str1 As New StringBuilder()
                                dict_of_NI_user.TryGetValue(ACE.IdentityReference.Value & DENY, value_str)
                                sb_str1.Append(strInterPretRights).Append(value_str)
                                dict_of_NI_user(ACE.IdentityReference.Value & DENY) = sb_str1.ToString()
                                sb_str1 = Nothing
                                value_str = Nothing
                            End If
                        Else
                            If dict_of_NI_user.ContainsKey(ACE.IdentityReference.Value & "$DenyNI") = False Then
                                dict_of_NI_user.Add(ACE.IdentityReference.Value & "$DenyNI", strInterPretRights)
                            Else
                                Dim value_str As String = String.Empty
                                Dim sb_str1 As New StringBuilder()
                                dict_of_NI_user.TryGetValue(ACE.IdentityReference.Value & "$DenyNI", value_str)
                                sb_str1.Append(strInterPretRights).Append(value_str)
                                dict_of_NI_user(ACE.IdentityReference.Value & "$DenyNI") = sb_str1.ToString()
                                sb_str1 = Nothing
                                value_str = Nothing
                            End If
                        End If
                    ElseIf strAccountType = "Well Known Sid" Then
                        If Not DictOfOnlyWellknown.ContainsKey(ACE.IdentityReference.Value) Then
                            DictOfOnlyWellknown.Add(ACE.IdentityReference.Value, ACE.IdentityReference.Value)
                        End If
                        If ACE.IsInherited = True Then
                            If dict_of_NI_wellknown.ContainsKey(ACE.IdentityReference.Value & DENY) = False Then
                                dict_of_NI_wellknown.Add(ACE.IdentityReference.Value & DENY, strInterPretRights)
                            Else
                                Dim value_str As String = String.Empty
                                Dim sb_str1 As New StringBuilder()
                                dict_of_NI_wellknown.TryGetValue(ACE.IdentityReference.Value & DENY, value_str)
                                sb_str1.Append(strInterPretRights).Append(value_str)
                                dict_of_NI_wellknown(ACE.IdentityReference.Value & DENY) = sb_str1.ToString()
                                sb_str1 = Nothing
                                value_str = Nothing
                            End If
                        Else
                            If dict_of_NI_wellknown.ContainsKey(ACE.IdentityReference.Value & "$DenyNI") = False Then
                                dict_of_NI_wellknown.Add(ACE.IdentityReference.Value & "$DenyNI", strInterPretRights)
                            Else
                                Dim value_str As String = String.Empty
                                Dim sb_str1 As New StringBuilder()
                                dict_of_NI_wellknown.TryGetValue(ACE.IdentityReference.Value & "$DenyNI", value_str)
                                sb_str1.Append(strInterPretRights).Append(value_str)
                                dict_of_NI_wellknown(ACE.IdentityReference.Value & "$DenyNI") = sb_str1.ToString()
                                sb_str1 = Nothing
                                value_str = Nothing
                            End If
                        End If
                    End If
                End If
            Next

            ' Every report other than "Report225" passes the six dictionaries on unchanged.
            ' "Report225" first adds the requested accounts, so that they reach the callee even
            ' when no rule on this path names them.
            If Not ReportId = "Report225" Then
                Call GetUsersEffectivePermissionFromDictionary_FILE(DictOfOnlyUser, dict_of_NI_user, DictOfOnlyGroup, dictOFInherited_User_Or_Non_Inherited, DictOfOnlyWellknown, dict_of_NI_wellknown, strSecShareName, strFolderName, strFolderPath)
            Else
                Dim strTempSid As String
                Dim strTempFullName As String
                Dim strTempAcctType As String
                Dim strTempDomName As String
                Dim tempObjectList As List(Of String)

                ' Each SpecificAccounts key is an account name. The first element of its list,
                ' when present and non-empty, is the location given to GetAccountSid first, with
                ' strServerName as the fallback.
                For Each strSpecAccount As String In Me.SpecificAccounts.Keys

                    strTempSid = String.Empty
                    strTempFullName = String.Empty
                    strTempAcctType = String.Empty
                    strTempDomName = String.Empty

                    tempObjectList = New List(Of String)

                    Dim tempStr As String = String.Empty
                    tempStr = strSpecAccount

                    ' The key comes from the dictionary's own Keys, so TryGetValue finds it and
                    ' replaces the freshly created list with the stored one.
                    SpecificAccounts.TryGetValue(strSpecAccount, tempObjectList)

                    ' If the option Interactive is NOT Set
                    If Not IsInteractive = "Y" Then

                        ' Use the Name to get the SID
                        If tempObjectList.Count > 0 Then

                            ' Whether or not IsInteractive is "Y", the SID lookup is the same: the
                            ' first list entry is tried, then strServerName if that gives nothing.
                            ' An empty list leaves strTempSid empty.
                            If Not String.IsNullOrEmpty(tempObjectList(0).ToString) Then
                                strTempSid = GetAccountSid(strSpecAccount, tempObjectList(0).ToString)
                            End If
                            ' If unable to get the SID use the name of the Main server of Search Recurse tree
                            If String.IsNullOrEmpty(strTempSid) Then
                                strTempSid = GetAccountSid(strSpecAccount, strServerName)
                            End If
                        End If

                    Else
                        ' If the option Interactive IS SET

                        If tempObjectList.Count > 0 Then
                            If Not String.IsNullOrEmpty(tempObjectList(0).ToString) Then
                                strTempSid = GetAccountSid(strSpecAccount, tempObjectList(0).ToString)
                            End If
                            ' If we cant locate the account this way, try the server name
                            If String.IsNullOrEmpty(strTempSid) Then
                                strTempSid = GetAccountSid(strSpecAccount, strServerName)
                            End If
                        End If
                    End If


                    ' To identify Individual users
                    If Not String.IsNullOrEmpty(strTempSid) Then
                        ' A SID that was found is translated on strServerName to get the name and
                        ' account type used by the match below; a result of "Unknown Account" is
                        ' logged as a failed translation.
                        Dim sidType As New System.Security.Principal.SecurityIdentifier(strTempSid)
                        TranslateAccountSid(sidType, strServerName, strTempFullName, strTempAcctType)

                        If strTempFullName = "Unknown Account" Then
                            WriteToLog(Err.Number, "Unable to translate the account" & Space(1) & tempStr & Space(1) & "on" & Space(1) & strServerName, MODULE_NAME, "SeperateUserAndGroupsFromAceListUsingDictionaryFile")
                        End If
                    Else
                        ' No SID was found at either location. The account is logged, and because
                        ' strTempFullName stays empty, the match below fails for any non-empty
                        ' name.
                        WriteToLog(Err.Number, "Unable to translate the account" & Space(1) & tempStr & Space(1) & "on" & Space(1) & strServerName, MODULE_NAME, "SeperateUserAndGroupsFromAceListUsingDictionaryFile")
                    End If
                    ' To Identify whether desired account is present on the server scanned
                    If String.Compare(tempStr, strTempFullName, True) = 0 Then
                        Select Case strTempAcctType
                            Case "User"
                                ' A SID already taken from the rules keeps its real rights. A new
                                ' SID gets one empty "$AllowNI" entry, which marks it as present
                                ' with no permissions. The ACL loop fills dict_of_NI_user only for
                                ' SIDs it also records in DictOfOnlyUser, so this Add cannot meet
                                ' an existing key.
                                If Not DictOfOnlyUser.ContainsKey(strTempSid) Then
                                    DictOfOnlyUser.Add(strTempSid, strTempSid)
                                    dict_of_NI_user.Add(strTempSid & "$AllowNI", "")
                                End If

                            ' Group and alias matches go to the group dictionaries, and their
                            ' empty entry lands in dictOFInherited_User_Or_Non_Inherited beside
                            ' the rules' group rights.
                            Case "Group", "Alias"
                                If Not DictOfOnlyGroup.ContainsKey(strTempSid) Then
                                    DictOfOnlyGroup.Add(strTempSid, strTempSid)
                                    dictOFInherited_User_Or_Non_Inherited.Add(strTempSid & "$AllowNI", "")
                                End If

                            Case "Well Known Sid"
                                If Not DictOfOnlyWellknown.ContainsKey(strTempSid) Then
                                    DictOfOnlyWellknown.Add(strTempSid, strTempSid)
                                    dict_of_NI_wellknown.Add(strTempSid & "$AllowNI", "")
                                End If

                        End Select
                    End If
                Next
                ' Called once, after every requested account has been merged into the same six
                ' dictionaries.
                Call GetUsersSpecificEffectivePermissionFromDictionary_FILE(DictOfOnlyUser, dict_of_NI_user, DictOfOnlyGroup, dictOFInherited_User_Or_Non_Inherited, DictOfOnlyWellknown, dict_of_NI_wellknown, strSecShareName, strFolderName, strFolderPath)
            End If
        Catch ex As Exception
            ' A failure anywhere, such as GetAccessControl on a path that cannot be read, is
            ' logged here and ends the method, so nothing is passed on for this path.
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "SeperateUserAndGroupsFromAceListUsingDictionary_FOLDER_FILE")
        End Try
    End Sub

End Class
