' Turns per-account allow and deny permission strings into report rows for a folder or file, and
' answers local group membership questions. GetUsersSpecificEffectivePermissionFromDictionary_FILE
' drives the file path. For each user SID it merges in rights from groups the user belongs to,
' directly or through nesting, and from the Authenticated Users and Everyone SIDs. It then builds
' an "Inherited from" trail and passes the merged table to
' StoreSpecficEffectivePermissionForUser_File. The four Store methods share one pattern: they read
' the ALLOW, DENY, $AllowNI and $DenyNI entries under a SID key, combine them through
' InterSectGrouprights, resolve the SID to a name, and write rows into mstrFolderSecurityTable.
' Every method catches its own exceptions and logs them through WriteToLog instead of rethrowing.
Imports System.DirectoryServices
Imports System.Runtime.InteropServices
Imports Microsoft.Win32
Imports System
Imports System.Management
Imports System.Security.Principal
Imports System.Security.AccessControl
Imports System.net
Imports System.Text
Imports Microsoft.VisualBasic
Imports System.Collections.Generic


Partial Public Class BuiltinReports

    ''' <summary>
    ''' Computes one user's effective rights on a folder from the "#"-separated strings stored under
    ''' the user's SID key, and records them with the given inheritance trail. userkey must be a SID
    ''' string, because it is parsed into a SecurityIdentifier further down.
    ''' </summary>
    Private Sub StoreSpecificEffectivePermissionForUser(ByVal Userpermission As Dictionary(Of String, String), _
                                                  ByRef userkey As String, _
                                                  ByRef strShareName As String, _
                                                  ByRef strShareFolderName As String, _
                                                  ByRef StrFolderPath As String, _
                                                  ByRef grouptraversedpath As String)
        ' The whole body sits in one Try, so any failure (including a key that is not a valid SID)
        ' is logged and no further rows are written for this user.
        Try
            Dim allowpermission As String = String.Empty
            Dim denypermission As String = String.Empty
            Dim EffectivePermission As String = String.Empty
            Dim AllowNIPermission As String = String.Empty
            Dim DenyNIPermission As String = String.Empty
            Dim EffectiveDenyPermission As String = String.Empty
            ' When a key is missing, TryGetValue sets the variable to Nothing and overwrites the
            ' String.Empty initializer, so RemoveRepeatedPermissionsFromString receives Nothing in
            ' that case.
            Userpermission.TryGetValue(userkey & ALLOW, allowpermission)
            Userpermission.TryGetValue(userkey & DENY, denypermission)
            Userpermission.TryGetValue(userkey & "$AllowNI", AllowNIPermission)
            Userpermission.TryGetValue(userkey & "$DenyNI", DenyNIPermission)
            allowpermission = RemoveRepeatedPermissionsFromString(allowpermission)
            denypermission = RemoveRepeatedPermissionsFromString(denypermission)
            AllowNIPermission = RemoveRepeatedPermissionsFromString(AllowNIPermission)
            DenyNIPermission = RemoveRepeatedPermissionsFromString(DenyNIPermission)
            ' This is a two-pass combination. The allow and deny lists produce
            ' EffectivePermission, which is appended to the NI allow list. That list is then
            ' combined with the NI deny list, so the NI denies are applied on top of the first
            ' result.
            InterSectGrouprights(allowpermission, denypermission, EffectivePermission)
            AllowNIPermission += EffectivePermission
            InterSectGrouprights(AllowNIPermission, DenyNIPermission, EffectiveDenyPermission)
            EffectiveDenyPermission = RemoveRepeatedPermissionsFromString(EffectiveDenyPermission)
            ' These two steps replace the first-pass result with the second-pass one, so only
            ' EffectiveDenyPermission carries forward into the rows.
            EffectivePermission = ""
            EffectivePermission += EffectiveDenyPermission
            EffectivePermission = RemoveRepeatedPermissionsFromString(EffectivePermission)
            Dim objsid As SecurityIdentifier = New SecurityIdentifier(userkey)
            Dim usertype As String = String.Empty
            Dim strusername As String = String.Empty
            ' TranslateAccountSid fills strusername and usertype by reference. The name labels
            ' every row, and the type decides whether the administrator step runs.
            TranslateAccountSid(objsid, Me.AssignedServerName, strusername, usertype)

            ' For a plain user account that IsMemberOfAdminstrator confirms, the two rights are
            ' appended to whatever was computed. The trailing "#" keeps the delimited format, and
            ' the deduplication pass after it drops either right if it is already present.
            If usertype = "User" Then
                Dim Isadmin As Boolean
                Isadmin = IsMemberOfAdminstrator(strusername)
                If Isadmin Then
                    EffectivePermission &= "Read Permissions#Change Permissions" & "#"
                End If
            End If
            EffectivePermission = RemoveRepeatedPermissionsFromString(EffectivePermission)
            ' For example, "Read#Write#" splits into {"Read", "Write", ""}. That trailing empty
            ' element is why the loop below skips blank entries.
            Dim EffectivePermissionarray As String() = Split(EffectivePermission, "#")
            Dim IsEmpty As Boolean = IsEmptyList(EffectivePermissionarray)
            ' An account with no rights still gets one row with a blank permission, so it appears
            ' in the report. Execution then continues to the Full control test.
            If IsEmpty Then
                StoreFolderSecurity(mstrFolderSecurityTable, Me.AssignedServerName, strShareName, strShareFolderName, StrFolderPath, strusername, "", "", "", grouptraversedpath)
            End If
            ' When IsFullControl holds, a single "Full control" row is written in place of one row
            ' per right.
            Dim blnFullControl As Boolean = IsFullControl(EffectivePermissionarray)
            If blnFullControl Then
                StoreFolderSecurity(mstrFolderSecurityTable, Me.AssignedServerName, strShareName, strShareFolderName, StrFolderPath, strusername, "Full control", "", "", grouptraversedpath)
            Else
                For i = 0 To (EffectivePermissionarray.Length - 1)
                    If EffectivePermissionarray(i) <> "" Then
                        StoreFolderSecurity(mstrFolderSecurityTable, Me.AssignedServerName, strShareName, strShareFolderName, StrFolderPath, strusername, EffectivePermissionarray(i), "", "", grouptraversedpath)
                    End If
                Next
            End If
        Catch ex As Exception
            ' Err.Number and Err.Description come from the Visual Basic Err object, which is
            ' filled when the Catch takes the exception.
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "StoreSpecificEffectivePermissionForUser")
        End Try

    End Sub
    ''' <summary>
    ''' Runs the same two-pass computation for each SID key of onlyusertable, reading that key's
    ''' strings from Userpermission, and labels every row "Explicitly assigned group". Because the
    ''' Try wraps the whole loop, an exception for one key also skips every key after it.
    ''' </summary>
    Private Sub StoreSpecificEffectivePermission(ByVal Userpermission As Dictionary(Of String, String), _
                                     ByRef onlyusertable As Dictionary(Of String, String), _
                                     ByRef strShareName As String, _
                                     ByRef strShareFolderName As String, _
                                     ByRef StrFolderPath As String)
        Try
            For Each groupkey As String In onlyusertable.Keys()
                Dim allowpermission As String = String.Empty
                Dim denypermission As String = String.Empty
                Dim EffectivePermission As String = String.Empty
                Dim DenyNIPermission As String = String.Empty
                Dim AllowNIPermission As String = String.Empty
                Dim EffectiveDenyPermission As String = String.Empty
                Userpermission.TryGetValue(groupkey & ALLOW, allowpermission)
                Userpermission.TryGetValue(groupkey & DENY, denypermission)
                Userpermission.TryGetValue(groupkey & "$AllowNI", AllowNIPermission)
                Userpermission.TryGetValue(groupkey & "$DenyNI", DenyNIPermission)
                allowpermission = RemoveRepeatedPermissionsFromString(allowpermission)
                denypermission = RemoveRepeatedPermissionsFromString(denypermission)
                AllowNIPermission = RemoveRepeatedPermissionsFromString(AllowNIPermission)
                DenyNIPermission = RemoveRepeatedPermissionsFromString(DenyNIPermission)
                InterSectGrouprights(allowpermission, denypermission, EffectivePermission)
                AllowNIPermission += EffectivePermission
                InterSectGrouprights(AllowNIPermission, DenyNIPermission, EffectiveDenyPermission)
                EffectiveDenyPermission = RemoveRepeatedPermissionsFromString(EffectiveDenyPermission)
                EffectivePermission = ""
                EffectivePermission += EffectiveDenyPermission
                EffectivePermission = RemoveRepeatedPermissionsFromString(EffectivePermission)
                ' Each key must parse as a SID string, or the SecurityIdentifier constructor
                ' throws and the loop ends.
                Dim objsid As SecurityIdentifier = New SecurityIdentifier(groupkey)
                Dim usertype As String = String.Empty
                Dim strusername As String = String.Empty
                TranslateAccountSid(objsid, Me.AssignedServerName, strusername, usertype)

                ' The administrator rights are added only where TranslateAccountSid reports the
                ' key as type "User"; group accounts keep their computed rights unchanged.
                If usertype = "User" Then
                    Dim Isadmin As Boolean
                    Isadmin = IsMemberOfAdminstrator(strusername)
                    If Isadmin Then
                        EffectivePermission &= "Read Permissions#Change Permissions" & "#"
                    End If
                End If
                EffectivePermission = RemoveRepeatedPermissionsFromString(EffectivePermission)
                Dim EffectivePermissionarray As String() = Split(EffectivePermission, "#")
                Dim IsEmpty As Boolean = IsEmptyList(EffectivePermissionarray)
                If IsEmpty Then
                    StoreFolderSecurity(mstrFolderSecurityTable, Me.AssignedServerName, strShareName, strShareFolderName, StrFolderPath, strusername, "", "", "", "Explicitly assigned group")
                End If
                Dim blnFullControl As Boolean = IsFullControl(EffectivePermissionarray)
                If blnFullControl Then
                    StoreFolderSecurity(mstrFolderSecurityTable, Me.AssignedServerName, strShareName, strShareFolderName, StrFolderPath, strusername, "Full control", "", "", "Explicitly assigned group")
                Else
                    For i = 0 To (EffectivePermissionarray.Length - 1)
                        If EffectivePermissionarray(i) <> "" Then
                            StoreFolderSecurity(mstrFolderSecurityTable, Me.AssignedServerName, strShareName, strShareFolderName, StrFolderPath, strusername, EffectivePermissionarray(i), "", "", "Explicitly assigned group")

                        End If
                    Next
                End If
            Next
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "StoreSpecificEffectivePermission")
        End Try
    End Sub

    ''' <summary>
    ''' This is the entry point for file rows. OnlyUserHashTable, onlyGroupTable and onlySIDTable
    ''' supply the SID keys to walk. UserHashTable, GroupTable and SIDTable hold the permission
    ''' strings that AddPermissionToList and the Store methods read.
    ''' </summary>
    Private Sub GetUsersSpecificEffectivePermissionFromDictionary_FILE(ByRef OnlyUserHashTable As Dictionary(Of String, String), _
       ByRef UserHashTable As Dictionary(Of String, String), _
        ByRef onlyGroupTable As Dictionary(Of String, String), _
        ByRef GroupTable As Dictionary(Of String, String), _
        ByRef onlySIDTable As Dictionary(Of String, String), _
        ByRef SIDTable As Dictionary(Of String, String), _
        ByRef StrShareName As String, _
        ByRef strShareFolderName As String, _
        ByVal strFolderPath As String)

        Dim allowpermission As String = String.Empty
        Dim denypermission As String = String.Empty
        Dim EffectivePermission As String = String.Empty
        Dim groupsid As String = String.Empty


        ' objlist and strtraversedpath are shared by all users and are reset at the end of each
        ' user's pass.
        Dim objlist As New List(Of String)
        Dim strGrouppath As String = String.Empty
        Dim strtraversedpath As New StringBuilder

        Try
            If OnlyUserHashTable.Count > 0 Then

                For Each userkey As String In OnlyUserHashTable.Keys()

                    If onlyGroupTable.Count > 0 Then
                        For Each groupkey As String In onlyGroupTable.Keys()

                            strGrouppath = String.Empty
                            ' strGrouppath is cleared before each call, so the path that
                            ' CheckNestedGroupMembership returns by reference belongs only to this
                            ' group.
                            If CheckNestedGroupMembership(userkey, groupkey, strGrouppath) Then
                                objlist.Add(strGrouppath)
                                ' AddPermissionToList receives the user's table and runs before
                                ' StoreSpecficEffectivePermissionForUser_File reads that table
                                ' below, so a matched group's rights are merged in first.
                                AddPermissionToList(groupkey, userkey, GroupTable, UserHashTable)

                            End If
                        Next
                        ' S-1-5-11 is the well-known Authenticated Users SID, and S-1-1-0 is
                        ' Everyone. Accounts that IsGuestAccount flags skip Authenticated Users.
                        ' Everyone applies to every user but adds no line to the trail.
                        For Each userpermission As String In onlySIDTable.Keys()
                            If Not IsGuestAccount(userkey) Then
                                If userpermission = "S-1-5-11" Then
                                    objlist.Add("Authenticated Users")
                                    AddPermissionToList(userpermission, userkey, SIDTable, UserHashTable)
                                End If
                            End If
                            If userpermission = "S-1-1-0" Then
                                AddPermissionToList(userpermission, userkey, SIDTable, UserHashTable)
                            End If
                        Next
                    Else
                        ' This is the same SID handling as above, used when there are no group
                        ' keys to test.
                        For Each userpermission As String In onlySIDTable.Keys()
                            If Not IsGuestAccount(userkey) Then
                                If userpermission = "S-1-5-11" Then
                                    objlist.Add("Authenticated Users")
                                    AddPermissionToList(userpermission, userkey, SIDTable, UserHashTable)
                                End If
                            End If
                            If userpermission = "S-1-1-0" Then
                                AddPermissionToList(userpermission, userkey, SIDTable, UserHashTable)
                            End If
                        Next
                    End If

                    ' Both branches append the same text. Example: one nested group path P plus
                    ' Authenticated Users gives "Inherited from: P", a newline, "Inherited from:
                    ' Authenticated Users", a newline, then "Explicitly assigned".
                    For Each group As String In objlist
                        If strtraversedpath.ToString() <> "" Then
                            strtraversedpath.Append("Inherited from:").Append(Space(1)).Append(group).Append(vbNewLine)

                        Else
                            strtraversedpath.Append("Inherited from:").Append(Space(1)).Append(group).Append(vbNewLine)
                        End If
                    Next
                    strtraversedpath.Append("Explicitly assigned")
                    StoreSpecficEffectivePermissionForUser_File(UserHashTable, userkey, StrShareName, strShareFolderName, strFolderPath, strtraversedpath.ToString())
                    ' Clearing the list and setting the builder's length to zero keeps one user's
                    ' trail out of the next user's rows.
                    objlist.Clear()
                    strtraversedpath.Length = 0


                Next
            End If
            ' After all users, the group and SID keys are stored from their own tables. This also
            ' runs when OnlyUserHashTable is empty, so groups and SIDs are reported even with no
            ' users.
            StoreEffectivePermission_File(GroupTable, onlyGroupTable, StrShareName, strShareFolderName, strFolderPath)
            StoreEffectivePermission_File(SIDTable, onlySIDTable, StrShareName, strShareFolderName, strFolderPath)

        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetUsersSpecificEffectivePermissionFromDictionary_File")
        Finally
            allowpermission = Nothing
            denypermission = Nothing
            EffectivePermission = Nothing
            groupsid = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' This is the file counterpart of StoreSpecificEffectivePermissionForUser. It uses the same
    ''' two-pass combination and administrator step, but writes rows through StoreFileSecurity,
    ''' still into mstrFolderSecurityTable.
    ''' </summary>
    Private Sub StoreSpecficEffectivePermissionForUser_File(ByVal Userpermission As Dictionary(Of String, String), _
                                                  ByRef userkey As String, _
                                                  ByRef strShareName As String, _
                                                  ByRef strShareFolderName As String, _
                                                  ByRef StrFolderPath As String, _
                                                  ByRef grouptraversedpath As String)
        Try
            Dim allowpermission As String = String.Empty
            Dim denypermission As String = String.Empty
            Dim EffectivePermission As String = String.Empty
            Dim AllowNIPermission As String = String.Empty
            Dim DenyNIPermission As String = String.Empty
            Dim EffectiveDenyPermission As String = String.Empty
            Userpermission.TryGetValue(userkey & ALLOW, allowpermission)
            Userpermission.TryGetValue(userkey & DENY, denypermission)
            Userpermission.TryGetValue(userkey & "$AllowNI", AllowNIPermission)
            Userpermission.TryGetValue(userkey & "$DenyNI", DenyNIPermission)
            allowpermission = RemoveRepeatedPermissionsFromString(allowpermission)
            denypermission = RemoveRepeatedPermissionsFromString(denypermission)
            AllowNIPermission = RemoveRepeatedPermissionsFromString(AllowNIPermission)
            DenyNIPermission = RemoveRepeatedPermissionsFromString(DenyNIPermission)

            ' The first pass combines allow with deny, and its result is appended to the NI allow
            ' list for the second pass against the NI deny list.
            InterSectGrouprights(allowpermission, denypermission, EffectivePermission)
            AllowNIPermission += EffectivePermission
            InterSectGrouprights(AllowNIPermission, DenyNIPermission, EffectiveDenyPermission)
            EffectiveDenyPermission = RemoveRepeatedPermissionsFromString(EffectiveDenyPermission)

            EffectivePermission = ""
            EffectivePermission += EffectiveDenyPermission
            EffectivePermission = RemoveRepeatedPermissionsFromString(EffectivePermission)
            ' userkey must be a SID string. If it is not, the constructor throws and the Catch
            ' logs it before any row is stored.
            Dim objsid As SecurityIdentifier = New SecurityIdentifier(userkey)
            Dim usertype As String = String.Empty
            Dim strusername As String = String.Empty
            TranslateAccountSid(objsid, Me.AssignedServerName, strusername, usertype)

            If usertype = "User" Then
                Dim Isadmin As Boolean
                Isadmin = IsMemberOfAdminstrator(strusername)
                If Isadmin Then
                    EffectivePermission &= "Read Permissions#Change Permissions" & "#"
                End If
            End If
            EffectivePermission = RemoveRepeatedPermissionsFromString(EffectivePermission)
            Dim EffectivePermissionarray As String() = Split(EffectivePermission, "#")
            Dim IsEmpty As Boolean = IsEmptyList(EffectivePermissionarray)
            ' An empty result still records the account with a blank permission and the caller's
            ' inheritance trail.
            If IsEmpty Then
                StoreFileSecurity(mstrFolderSecurityTable, Me.AssignedServerName, strShareName, strShareFolderName, StrFolderPath, strusername, "", "", "", grouptraversedpath)
            End If
            Dim blnFullControl As Boolean = IsFullControl(EffectivePermissionarray)
            If blnFullControl Then
                StoreFileSecurity(mstrFolderSecurityTable, Me.AssignedServerName, strShareName, strShareFolderName, StrFolderPath, strusername, "Full control", "", "", grouptraversedpath)
            Else
                For i = 0 To (EffectivePermissionarray.Length - 1)
                    If EffectivePermissionarray(i) <> String.Empty Then
                        StoreFileSecurity(mstrFolderSecurityTable, Me.AssignedServerName, strShareName, strShareFolderName, StrFolderPath, strusername, EffectivePermissionarray(i), "", "", grouptraversedpath)
                    End If

                Next
            End If
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "StoreSpecficEffectivePermissionForUser_File")
        End Try

    End Sub


    ''' <summary>
    ''' This is the file counterpart for group and SID keys. Unlike the folder version, the name
    ''' comes from TranslateAccountSidWithoutType and there is no administrator step, so the rights
    ''' are exactly what the two InterSectGrouprights passes produce.
    ''' </summary>
    Private Sub StoreSpecificEffectivePermission_File(ByVal Userpermission As Dictionary(Of String, String), _
                                   ByRef onlyusertable As Dictionary(Of String, String), _
                                   ByRef strShareName As String, _
                                   ByRef strShareFolderName As String, _
                                   ByRef StrFolderPath As String)


        Try
            For Each groupkey As String In onlyusertable.Keys()
                Dim allowpermission As String = String.Empty
                Dim denypermission As String = String.Empty
                Dim EffectivePermission As String = String.Empty
                Dim AllowNIPermission As String = String.Empty
                Dim DenyNIPermission As String = String.Empty
                Dim EffectiveDenyPermission As String = String.Empty
                Userpermission.TryGetValue(groupkey & ALLOW, allowpermission)
                Userpermission.TryGetValue(groupkey & DENY, denypermission)
                Userpermission.TryGetValue(groupkey & "$AllowNI", AllowNIPermission)
                Userpermission.TryGetValue(groupkey & "$DenyNI", DenyNIPermission)
                allowpermission = RemoveRepeatedPermissionsFromString(allowpermission)
                denypermission = RemoveRepeatedPermissionsFromString(denypermission)
                AllowNIPermission = RemoveRepeatedPermissionsFromString(AllowNIPermission)
                DenyNIPermission = RemoveRepeatedPermissionsFromString(DenyNIPermission)

                InterSectGrouprights(allowpermission, denypermission, EffectivePermission)
                AllowNIPermission += EffectivePermission
                InterSectGrouprights(AllowNIPermission, DenyNIPermission, EffectiveDenyPermission)
                EffectiveDenyPermission = RemoveRepeatedPermissionsFromString(EffectiveDenyPermission)

                EffectivePermission = ""
                EffectivePermission += EffectiveDenyPermission
                EffectivePermission = RemoveRepeatedPermissionsFromString(EffectivePermission)
                Dim objsid As SecurityIdentifier = New SecurityIdentifier(groupkey)
                Dim strusername As String = String.Empty
                ' The key goes through SecurityIdentifier before its Value is passed on, so a key
                ' that is not a SID throws here and ends the loop for the remaining keys.
                TranslateAccountSidWithoutType(objsid.Value, Me.AssignedServerName, strusername)

                ' Splitting on "#" leaves an empty trailing element when the string ends with the
                ' delimiter. The loop below skips such blanks.
                Dim EffectivePermissionarray As String() = Split(EffectivePermission, "#")
                Dim IsEmpty As Boolean = IsEmptyList(EffectivePermissionarray)
                If IsEmpty Then
                    StoreFileSecurity(mstrFolderSecurityTable, Me.AssignedServerName, strShareName, strShareFolderName, StrFolderPath, strusername, "", "", "", "Explicitly assigned group")
                End If
                Dim blnFullControl As Boolean = IsFullControl(EffectivePermissionarray)
                If blnFullControl Then
                    StoreFileSecurity(mstrFolderSecurityTable, Me.AssignedServerName, strShareName, strShareFolderName, StrFolderPath, strusername, "Full control", "", "", "Explicitly assigned group")
                Else
                    For i = 0 To (EffectivePermissionarray.Length - 1)
                        If EffectivePermissionarray(i) <> String.Empty Then
                            StoreFileSecurity(mstrFolderSecurityTable, Me.AssignedServerName, strShareName, strShareFolderName, StrFolderPath, strusername, EffectivePermissionarray(i), "", "", "Explicitly assigned group")
                        End If

                    Next
                End If

            Next
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "StoreSpecificEffectivePermission_File")
        End Try
    End Sub

    ''' <summary>
    ''' Decides whether username belongs to ReferenceGroupName on Servername. The result starts as
    ''' False and stays False when an exception is logged.
    ''' </summary>
    Public Function CheckLocalMemberShip(ByVal Servername As String, ByVal username As String, ByVal ReferenceGroupName As String) As Boolean
        Dim bufptr As New IntPtr
        Dim lGroupMemberReadCount As Integer = 0
        CheckLocalMemberShip = False

        Dim groupname As String = String.Empty
        Try
            groupname = ReferenceGroupName
            ' Example: "SERVER/Backup Operators" becomes "SERVER\Backup Operators" and then
            ' "Backup Operators". With several separators only the second segment is kept, and a
            ' name without a separator passes through unchanged.
            groupname = groupname.Replace("/", "\")
            Dim groupnamearray As String() = groupname.Split("\"c)
            If groupname.Contains("\") Then
                If groupnamearray IsNot Nothing Then
                    If groupnamearray.Length = 1 Then
                        groupname = groupnamearray(0)
                    ElseIf groupnamearray.Length > 0 Then
                        groupname = groupnamearray(1)
                    End If
                End If
            End If
            ' The group name "Users" returns True for any username without a lookup.
            If groupname = "Users" Then
                CheckLocalMemberShip = True
                Exit Function
            End If
            If IsLocalBultinAccount(groupname) Then
                ' The built-in check receives both the original qualified name and the stripped
                ' name. Any other group goes to the custom-group lookup by its stripped name.
                CheckLocalMemberShip = CheckBultinGroupMembership(Servername, username, ReferenceGroupName, groupname)
            Else
                CheckLocalMemberShip = CheckLocalCustomGroupMemberhip(Servername, groupname, username)
            End If

        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "CheckLocalMemberShip")
        End Try
    End Function

    ''' <summary>
    ''' The test is on the whole last sub-authority of the SID string, so a SID ending in
    ''' "-1501" does not match. A Nothing SID throws, is logged and
    ''' gives False.
    ''' </summary>
    Public Function IsGuestAccount(ByVal usersid As String) As Boolean
        Dim boolguestaccount As Boolean = False
        Try
            If usersid.EndsWith("-501") Or usersid.EndsWith("-514") Then
                boolguestaccount = True
            End If
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "IsGuestAccount")
        End Try
        Return boolguestaccount
    End Function

    ''' <summary>
    ''' For Everyone (S-1-1-0) rules the result is False only when PropagationFlags includes
    ''' InheritOnly. Every other Everyone rule, and every rule for any other identity, is reported
    ''' applicable. InheritOnly combined with NoPropagateInherit also includes InheritOnly, so
    ''' that rule counts as not applicable. If an exception is logged, the result is False.
    ''' </summary>
    Public Function IsPermissionAppllicable(ByVal objAce As FileSystemAccessRule) As Boolean
        Dim sub_folder_and_files As Boolean = False
        Dim this_folder_and_sub_folders As Boolean = False
        Dim this_folder_and_files As Boolean = False
        Dim isApplicable As Boolean = False
        Try

            If (objAce.IdentityReference.Value = "S-1-1-0") Then

                ' InheritOnly marks a rule that applies only to child objects, and this flag alone
                ' decides the result for Everyone rules.
                If ((objAce.PropagationFlags And PropagationFlags.InheritOnly) <> 0) Then
                    sub_folder_and_files = True

                End If
                If (objAce.InheritanceFlags And InheritanceFlags.ContainerInherit <> 0) Then
                    this_folder_and_sub_folders = True

                End If
                If (objAce.InheritanceFlags And InheritanceFlags.ObjectInherit <> 0) Then
                    this_folder_and_files = True
                End If

                ' Both inner branches set True, so the container and object inheritance tests
                ' above do not change the outcome.
                If (sub_folder_and_files = False) Then
                    If (this_folder_and_sub_folders = True Or this_folder_and_files = True) Then

                        isApplicable = True
                    Else

                        isApplicable = True

                    End If

                End If

            Else
                isApplicable = True

            End If
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "IsPermissionAppllicable")
        End Try
        Return isApplicable
    End Function
    ''' <summary>
    ''' Returns True only when groupname matches one of these built-in local group names. Any other
    ''' name, including a domain-qualified one, leaves the function's default of False. "Users" is
    ''' listed too, but CheckLocalMemberShip returns before reaching this check for it.
    ''' </summary>
    Public Function IsLocalBultinAccount(ByVal groupname As String) As Boolean
        Try

            Select Case groupname
                Case "Backup Operators", "Administrators", "Guests", "HelpServicesGroup", "Network Configuration Operators", "Offer Remote Assistance Helpers", "Power Users", "Remote Desktop Users", "Replicator", "Users"
                    IsLocalBultinAccount = True
            End Select

        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "IsLocalBultinAccount")
        End Try
    End Function

    ''' <summary>
    ''' Lists GroupName's members on ServerName through NetGroupGetUsers. Returns True when an
    ''' entry's strname equals UserName under String.Equals, which is ordinal and case-sensitive.
    ''' The result stays False on no match, on a nonzero status, or on a logged exception.
    ''' </summary>
    Public Function CheckLocalCustomGroupMemberhip(ByVal ServerName As String, ByVal GroupName As String, ByVal UserName As String) As Boolean
        Dim pBuf As IntPtr = New IntPtr
        Dim retVal As Integer
        Dim lGroupMemberReadCount As Integer
        Dim lGroupMemberTotalCount As Integer
        Dim offset As New Integer
        Dim bufptr1 As New IntPtr
        Dim accountmember As LOCALGROUP_MEMBERS_INFO_3
        Dim i As New Integer
        Dim bufptr As New IntPtr
        Dim accountmember1 As LOCALGROUP_MEMBERS_INFO_3

        Try
            ' A preferred maximum length of -1 asks the API to return all entries in one buffer,
            ' so the scan below needs no resume loop.
            retVal = NetGroupGetUsers(ServerName, GroupName, 0, pBuf, -1, lGroupMemberReadCount, lGroupMemberTotalCount, Nothing)

            ' Status 5 is ERROR_ACCESS_DENIED. The call is repeated only when CheckSessionStatus
            ' and the registry access test both pass; otherwise the function returns False.
            If retVal = 5 Then
                If CheckSessionStatus(ServerName, Me.IsInteractive) Then
                    If IsRegistryAccessAllowed(ServerName, "SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall") Then
                        offset = 0
                        retVal = NetGroupGetUsers(ServerName, GroupName, 0, pBuf, -1, lGroupMemberReadCount, lGroupMemberTotalCount, Nothing)
                        If retVal = 0 Then
                            For i = 0 To (lGroupMemberReadCount - 1)
                                ' Entries lie back to back, so entry i is read at pBuf plus i
                                ' times the structure size. For example, the third entry is at
                                ' pBuf plus twice Marshal.SizeOf(LOCALGROUP_MEMBERS_INFO_3).
                                ' ToInt64 keeps the address arithmetic correct for 64-bit
                                ' pointers.
                                bufptr1 = New IntPtr(pBuf.ToInt64 + offset)
                                accountmember = CType(Marshal.PtrToStructure(bufptr1, GetType(LOCALGROUP_MEMBERS_INFO_3)), LOCALGROUP_MEMBERS_INFO_3)

                                offset += Marshal.SizeOf(GetType(LOCALGROUP_MEMBERS_INFO_3))
                                If String.Equals(accountmember.strname, UserName) Then
                                    CheckLocalCustomGroupMemberhip = True
                                    Exit For
                                End If
                            Next
                        End If
                        ' The API-allocated buffer is released after the scan, including after an
                        ' early Exit For on a match.
                        NetApiBufferFree(pBuf)
                    End If
                End If
            Else

                ' For any status other than 5, the first call's buffer is released before the call
                ' is repeated. The second call's buffer is the one scanned and then freed.
                If pBuf <> IntPtr.Zero Then NetApiBufferFree(pBuf)
                offset = 0
                retVal = NetGroupGetUsers(ServerName, GroupName, 0, pBuf, -1, lGroupMemberReadCount, lGroupMemberTotalCount, Nothing)
                If retVal = 0 Then
                    For i = 0 To (lGroupMemberReadCount - 1)
                        ' The offset restarts at zero for this second scan and advances by one
                        ' structure size per entry read.
                        bufptr = New IntPtr(pBuf.ToInt64 + offset)
                        accountmember1 = CType(Marshal.PtrToStructure(bufptr, GetType(LOCALGROUP_MEMBERS_INFO_3)), LOCALGROUP_MEMBERS_INFO_3)

                        offset += Marshal.SizeOf(GetType(LOCALGROUP_MEMBERS_INFO_3))
                        If String.Equals(accountmember1.strname, UserName) Then
                            CheckLocalCustomGroupMemberhip = True
                            Exit For
                        End If
                    Next
                End If
                ' The buffer is released whether or not the repeated call succeeded or found the
                ' user.
                NetApiBufferFree(pBuf)
            End If

        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "CheckLocalCustomGroupMemberhip")
        End Try
    End Function
End Class
