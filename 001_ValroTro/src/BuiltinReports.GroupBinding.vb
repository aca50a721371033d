' Checks whether a user belongs to a group through several routes, and merges and translates
' permission data for the reports. Domain groups are reached over LDAP through
' AssignedDomainController. Local groups are reached over WinNT through AssignedServerName, and
' their members are walked recursively. Domain-level checks are handed to
' GetUserMembershipFromDCgroups. Every binding shares one rule: with mblnHasRights set, the
' current credentials are used, otherwise mstrUserName and mstrPassword. Most methods catch
' errors, log them through WriteToLog and fall back to defaults (0, False or an empty string),
' while the two nested-group walkers use On Error Resume Next instead. Permission lists are
' strings of rights separated by "#".
Imports System.Text
Imports Microsoft.Win32
Imports System.DirectoryServices
Imports System.Security.Principal
Imports ADS = FenleVex.ARKADSMgr70

Partial Public Class BuiltinReports

    ''' <summary>
    ''' Reads the primarygroupid attribute of the directory object at userpath into lngGroupToken.
    ''' BindToDomainControllerPath compares this value with the group's token.
    ''' </summary>
    Public Sub GetUserTokenFormPath(ByVal userpath As String, ByRef lngGroupToken As Integer)
        Dim oGroup As DirectoryEntry


        Try
            ' The token is reset before anything else, so an empty path, a missing attribute or a
            ' failed bind all leave the caller with 0.
            lngGroupToken = 0

            If userpath = "" Then Exit Sub


            ' Same credential rule as every other bind here: the process identity when rights are
            ' held, the stored account otherwise.
            If mblnHasRights = True Then
                oGroup = New DirectoryEntry(userpath)
            Else
                oGroup = New DirectoryEntry(userpath, mstrUserName, mstrPassword)
            End If
            If Not oGroup Is Nothing Then
                ' Only this one attribute is loaded into the property cache; it is read straight
                ' afterwards.
                oGroup.RefreshCache(New String() {"primarygroupid"})

                Dim ienum3 As IEnumerator

                ienum3 = oGroup.Properties("primarygroupid").GetEnumerator
                ' When the attribute holds more than one value, the last one enumerated wins.
                While ienum3.MoveNext
                    lngGroupToken = CInt(ienum3.Current)
                End While
            End If
        Catch objEx As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetUserTokenFromPath")
        Finally
            oGroup = Nothing
        End Try
    End Sub




    ''' <summary>
    ''' Returns True when the user at username1 belongs to the group at groupdcpath1, and puts the
    ''' bound group's Name into tempgrouppath. It first tries a primary-group match by comparing
    ''' tokens, then falls back to the group's ismember method.
    ''' </summary>
    Private Function BindToDomainControllerPath(ByRef groupdcpath1 As String, ByVal username1 As String, ByRef tempgrouppath As String) As Boolean
        Dim oDomain As DirectoryEntry
        Dim grouppath As String
        BindToDomainControllerPath = False
        Dim dcgrouppath As String = String.Empty
        Dim lngGrouptoken As Integer
        Dim lngUsertoken As Integer
        Dim ienum As IEnumerator
        Dim ienum2 As IEnumerator
        Dim tmpadsi As DirectoryEntry
        Dim tmpadsi2 As DirectoryEntry
        Dim isMember As Object
        grouppath = String.Empty
        Dim Name As String

        Try
            grouppath = groupdcpath1
            Name = username1

            ' lngGrouptoken comes from the group path and lngUsertoken from the user's
            ' primarygroupid. Either stays 0 when its lookup fails.
            GetGroupTokenFrompath(grouppath, lngGrouptoken)
            GetUserTokenFormPath(Name, lngUsertoken)
            ' When both tokens are 0, neither lookup produced a value, so equality would mean
            ' nothing; the code goes straight to the ismember check.
            If lngGrouptoken = 0 And lngUsertoken = 0 Then
            Else
                ' Equal non-zero tokens mean the group is the user's primary group. Example: group
                ' token 513 and user primarygroupid 513 give True without calling ismember.
                If lngGrouptoken = lngUsertoken Then
                    BindToDomainControllerPath = True
                    If mblnHasRights = True Then
                        tmpadsi = New DirectoryEntry(grouppath)
                    Else
                        tmpadsi = New DirectoryEntry(grouppath, mstrUserName, mstrPassword)
                    End If
                    tempgrouppath = tmpadsi.Name
                    ' Exit Function inside Try still runs the Finally block, so the entries are
                    ' disposed here as well.
                    Exit Function
                End If
            End If

            If Not IsFormattedPathForDC(grouppath, AssignedDomainController) Then
                grouppath = AssignedDomainController & "/" & grouppath
            End If

            If Not IsFormattedPathForLDAP(grouppath, "LDAP://") Then
                grouppath = "LDAP://" & grouppath
            End If
            If mblnHasRights = True Then
                oDomain = New DirectoryEntry(grouppath)
            Else
                oDomain = New DirectoryEntry(grouppath, mstrUserName, mstrPassword)

            End If
            ' tempgrouppath is filled before the membership check, so the caller gets the group
            ' name even when the result is False.
            tempgrouppath = oDomain.Name

            If mblnHasRights = True Then
                tmpadsi2 = New DirectoryEntry(grouppath)
            Else
                tmpadsi2 = New DirectoryEntry(grouppath, mstrUserName, mstrPassword)
            End If
            ' The group object's ismember method takes the user's path as its only argument. A
            ' failure here is caught and logged, and the function returns False.
            isMember = tmpadsi2.Invoke("ismember", New Object() {Name})
            If isMember = True Then
                BindToDomainControllerPath = True
                Exit Function
            End If
        Catch objEx As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "BindToDomainControllerPath")
        Finally
            If Not tmpadsi Is Nothing Then tmpadsi.Dispose()
            If Not tmpadsi2 Is Nothing Then tmpadsi2.Dispose()
            If Not oDomain Is Nothing Then oDomain.Dispose()
            tmpadsi2 = Nothing
            oDomain = Nothing
            grouppath = Nothing
            Name = Nothing
            isMember = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns True when the value GetGroupHolder extracts from bindedpath equals format. Both
    ''' sides are uppercased first, so the match ignores case. The ByRef arguments themselves are
    ''' left unchanged because only the copies are modified.
    ''' </summary>
    Private Function IsFormattedPath(ByRef bindedpath As String, ByRef format As String) As Boolean
        IsFormattedPath = False
        Dim Bindedpath_temp As String = String.Empty
        Dim Format_temp As String = String.Empty
        Dim GrpName As String = String.Empty
        Try

            Bindedpath_temp = bindedpath
            Format_temp = format
            Bindedpath_temp = Bindedpath_temp.ToUpper
            Format_temp = Format_temp.ToUpper
            GetGroupHolder(Bindedpath_temp, GrpName)
            If GrpName = Format_temp Then
                IsFormattedPath = True
            End If
        Catch objEx As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "IsFormattedPath")
        Finally
            Format_temp = Nothing
            Bindedpath_temp = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Reads the grouptype attribute of the object at path into lngGroupToken. Unlike
    ''' GetUserTokenFormPath, it does not check for an empty path before binding.
    ''' </summary>
    Public Sub GetGroupTypeFromPath(ByVal path As String, ByRef lngGroupToken As Integer)
        Dim oGroup As DirectoryEntry
        Dim ienum3 As IEnumerator
        Try
            If mblnHasRights = True Then
                oGroup = New DirectoryEntry(path)
            Else
                oGroup = New DirectoryEntry(path, mstrUserName, mstrPassword)
            End If
            ' The token is zeroed after the entry is created but before RefreshCache, so a failed
            ' cache load still returns 0.
            lngGroupToken = 0
            If Not oGroup Is Nothing Then
                oGroup.RefreshCache(New String() {"grouptype"})
                ienum3 = oGroup.Properties("grouptype").GetEnumerator
                While ienum3.MoveNext
                    lngGroupToken = CInt(ienum3.Current)
                End While
            End If
        Catch objEx As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetGroupTypeFromPath")
        End Try
    End Sub

    ''' <summary>
    ''' Walks the members of a local group over WinNT and returns True when Username is found in one
    ''' of its member groups. The trail in strtraversedgrouppath records each group the walk visits.
    ''' </summary>
    Private Function BindToLocalMachineForNestedGroupstestcode(ByVal LocalGroupName As String, ByVal Username As String, ByRef strtraversedgrouppath As String) As Boolean
        Dim oGroup As DirectoryEntry
        Dim member As Object
        Dim mem As Object
        Dim isMember As Object
        Dim blnUserFound As Boolean = False
        Dim groupname As String = String.Empty
        Dim strLocalGroupPath As String = String.Empty
        Dim strUsername As String = String.Empty
        Dim ienum As IEnumerator
        Dim tmp As DirectoryEntry
        Dim tmppath As String
        Dim memposition As String
        Dim strWinNT As String = "WinNT://"

        ' With On Error Resume Next, a failing statement is skipped and the walk carries on; an
        ' unreachable member or bind does not stop the loop.
        On Error Resume Next
        If IsFormattedPath(LocalGroupName, AssignedServerName) = False Then
            GetGroupName(LocalGroupName, groupname)
            oGroup = New DirectoryEntry(strWinNT & AssignedServerName & "/" & groupname)
        Else
            oGroup = New DirectoryEntry(strWinNT & LocalGroupName)
        End If
        ' The WinNT group's members method returns a collection that is enumerated with its own
        ' enumerator.
        member = oGroup.Invoke("members", New Object() {})

        If Not member Is Nothing Then
            ienum = CType(member, IEnumerable).GetEnumerator
            While ienum.MoveNext
                mem = ienum.Current
                tmp = New DirectoryEntry(mem)

                ' Only members whose schema class is Group are examined; direct user members are
                ' skipped.
                If tmp.SchemaClassName = "Group" Then
                    memposition = String.Empty
                    memposition = tmp.Path
                    memposition = Trim(memposition.Replace(strWinNT, ""))
                    ' In this version the group name is added to the trail before any check and is
                    ' never removed, so the trail lists every group visited, not only the chain
                    ' that led to the user.
                    strtraversedgrouppath = strtraversedgrouppath & "->" & tmp.Name

                    If IsLocalGroup(memposition) Then
                        Username = Trim(Username.Replace(strWinNT, ""))
                        strUsername = strWinNT & Username
                        strUsername = strUsername.Replace("\", "/")
                        isMember = tmp.Invoke("ismember", New Object() {strUsername})
                        If isMember = True Then
                            blnUserFound = True
                            Exit While
                        Else
                            tmppath = String.Empty
                            tmppath = tmp.Path
                            tmppath = Trim(tmppath.Replace(strWinNT, ""))
                            If (IsLocalGroup(tmppath)) Then
                                ' Nested local groups are handed to
                                ' BindToLocalMachineForNestedGroups, which shares the same trail
                                ' through ByRef.
                                If (BindToLocalMachineForNestedGroups(tmppath, Username, strtraversedgrouppath) = True) Then
                                    blnUserFound = True
                                    Exit While
                                End If
                            Else
                                ' The domain-group check takes backslash-separated names, so both
                                ' the group path and the user name are converted before the call.
                                tmppath = tmppath.Replace("/", "\")
                                Username = Username.Replace("/", "\")
                                blnUserFound = GetUserMembershipFromDCgroups(tmppath, Username, strtraversedgrouppath)
                                If (blnUserFound = True) Then
                                    Exit While
                                End If
                            End If
                        End If
                    Else
                        memposition = memposition.Replace("/", "\")
                        Username = Username.Replace("/", "\")
                        blnUserFound = GetUserMembershipFromDCgroups(memposition, Username, strtraversedgrouppath)
                        If (blnUserFound = True) Then
                            Exit While
                        End If
                    End If
                End If
            End While
        End If
        Return blnUserFound

        oGroup = Nothing
        strUsername = Nothing
        isMember = Nothing
        Exit Function
    End Function

    ''' <summary>
    ''' Walks a local group's member groups depth-first and returns True as soon as Username is
    ''' found. It recurses into nested local groups and hands domain groups to
    ''' GetUserMembershipFromDCgroups. Username is ByVal, but it is rewritten during the loop, so
    ''' each branch normalizes its own separators before use.
    ''' </summary>
    Private Function BindToLocalMachineForNestedGroups(ByVal LocalGroupName As String, ByVal Username As String, ByRef strtraversedgrouppath As String) As Boolean
        Dim oGroup As DirectoryEntry
        Dim isMember As Object
        Dim blnUserFound As Boolean = False
        Dim strLocalGroupPath As String
        Dim ienum As IEnumerator
        Dim localmembers As Object
        Dim intsegmentstart As Integer
        Dim mem As Object
        Dim tmp As DirectoryEntry
        Dim tmppath As String
        Dim memposition As String
        Dim strWinNT As String = "WinNT://"

        On Error Resume Next
        ' A cancelled report collection ends this call and every level of recursion at its entry,
        ' returning False.
        If mblnReportCollectionCanceled = True Then Exit Function

        If IsFormattedPath(LocalGroupName, AssignedServerName) = False Then
            oGroup = New DirectoryEntry(strWinNT & AssignedServerName & "/" & LocalGroupName)
        Else
            oGroup = New DirectoryEntry(strWinNT & LocalGroupName)
        End If
        localmembers = oGroup.Invoke("members", New Object() {})

        If Not localmembers Is Nothing Then
            ienum = CType(localmembers, IEnumerable).GetEnumerator
            While ienum.MoveNext
                mem = ienum.Current
                tmp = New DirectoryEntry(mem)

                If tmp.SchemaClassName = "Group" Then
                    memposition = String.Empty
                    memposition = tmp.Path
                    memposition = Trim(memposition.Replace(strWinNT, ""))
                    If IsLocalGroup(memposition) Then
                        Username = Trim(Username.Replace(strWinNT, ""))
                        strLocalGroupPath = strWinNT & Username
                        strLocalGroupPath = strLocalGroupPath.Replace("\", "/")

                        ' Users of this machine are checked through CheckLocalMemberShip against
                        ' the server; all other accounts go through the group's WinNT ismember
                        ' call.
                        If (Not IslocalMachineuser(Username)) Then
                            isMember = tmp.Invoke("ismember", New Object() {strLocalGroupPath})
                        Else
                            isMember = CheckLocalMemberShip(AssignedServerName, Username, memposition)
                        End If


                        If isMember = True Then
                            blnUserFound = True
                            ' On the local branch, a group name is added to the trail only when
                            ' the user is found in it.
                            strtraversedgrouppath = strtraversedgrouppath & "->" & tmp.Name
                            Exit While
                        Else
                            tmppath = String.Empty
                            tmppath = tmp.Path
                            tmppath = Trim(tmppath.Replace(strWinNT, ""))
                            If (IsLocalGroup(tmppath)) Then
                                ' A nested local group that does not contain the user directly is
                                ' searched recursively. The first True stops the loop at every
                                ' level.
                                If (BindToLocalMachineForNestedGroups(tmppath, Username, strtraversedgrouppath) = True) Then
                                    blnUserFound = True
                                    Exit While
                                End If
                            Else
                                ' Domain groups reached from a local group are checked with
                                ' backslash separators.
                                tmppath = tmppath.Replace("/", "\")
                                Username = Username.Replace("/", "\")
                                blnUserFound = GetUserMembershipFromDCgroups(tmppath, Username, strtraversedgrouppath)
                                If (blnUserFound = True) Then
                                    Exit While
                                End If
                            End If
                        End If
                    Else
                        memposition = memposition.Replace("/", "\")
                        Username = Username.Replace("/", "\")
                        ' The domain group is added to the trail before the check and taken out
                        ' again when the check fails. The trail then holds only the chain that led
                        ' to the user. Only the segment added here is removed.
                        intsegmentstart = strtraversedgrouppath.Length
                        strtraversedgrouppath = strtraversedgrouppath & "->" & memposition
                        blnUserFound = GetUserMembershipFromDCgroups(memposition, Username, strtraversedgrouppath)
                        If (blnUserFound = True) Then
                            Exit While
                        End If
                        strtraversedgrouppath = strtraversedgrouppath.Remove(intsegmentstart, ("->" & memposition).Length)
                    End If
                End If
            End While
        End If
        Return blnUserFound
        oGroup = Nothing
        strLocalGroupPath = Nothing
        isMember = Nothing
    End Function

    ''' <summary>
    ''' Returns True only when the holder part of strUserName matches AssignedServerName. A match
    ''' with AssignedDomainName, or with nothing, gives False.
    ''' </summary>
    Public Function IslocalMachineuser(ByRef strUserName As String) As Boolean
        Dim strUserNameCopy As String = String.Empty
        Dim strDomainName As String = String.Empty
        Dim strServername As String = String.Empty
        Dim strGroupName As String = String.Empty
        IslocalMachineuser = False
        Try
            strUserNameCopy = strUserName
            strUserNameCopy = strUserNameCopy.ToUpper
            strDomainName = AssignedDomainName
            strDomainName = strDomainName.ToUpper
            strServername = AssignedServerName
            strServername = strServername.ToUpper
            GetGroupHolder(strUserNameCopy, strGroupName)
            ' The domain is tested first, so when the domain and server names are equal, the
            ' account counts as a domain account.
            If strGroupName = strDomainName Then
                IslocalMachineuser = False
            ElseIf strGroupName = strServername Then
                IslocalMachineuser = True
            End If
        Catch objEx As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "IsLocalUser")
        Finally
            strUserNameCopy = Nothing
            strDomainName = Nothing
            strServername = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns True for groups whose holder part is "BUILTIN" or AssignedServerName, and False for
    ''' the domain or anything else.
    ''' </summary>
    Public Function IsLocalGroup(ByRef strGroupName As String) As Boolean
        IsLocalGroup = False
        Dim strGroupNameCopy As String = String.Empty
        Dim strDomainName As String = String.Empty
        Dim strServername As String = String.Empty
        Dim strGroupName1 As String = String.Empty
        Try
            strGroupNameCopy = strGroupName
            strGroupNameCopy = strGroupNameCopy.ToUpper
            strDomainName = AssignedDomainName
            strDomainName = strDomainName.ToUpper
            strServername = AssignedServerName
            strServername = strServername.ToUpper
            GetGroupHolder(strGroupNameCopy, strGroupName1)
            ' The domain comparison comes first; a domain named the same as the server makes the
            ' group non-local.
            If strGroupName1 = strDomainName Then
                IsLocalGroup = False
            ElseIf strGroupName1 = "BUILTIN" Then
                IsLocalGroup = True
            ElseIf strGroupName1 = strServername Then
                IsLocalGroup = True
            End If
        Catch objEx As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "IsLocalGroup")
        Finally
            strGroupNameCopy = Nothing
            strServername = Nothing
            strDomainName = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Removes duplicate entries from a "#"-separated rights string and keeps each right at its
    ''' first position. Comparison is exact and case-sensitive.
    ''' </summary>
    Private Function RemoveRepeatedPermissionsFromString(ByRef perm As String) As String
        Dim lstStringBuilder As New StringBuilder
        Dim splitSpec As String = "^"
        Dim separator As String = "#"
        Dim lstrights As New List(Of String)
        Dim MergedList As String = String.Empty
        Dim TmpArr() As String
        Try
            Dim tmpAddPerm As String
            TmpArr = Split(perm, separator)
            For index = 0 To TmpArr.Length - 1
                tmpAddPerm = TmpArr(index)
                ' The List keeps insertion order, so the first occurrence of a right decides where
                ' it appears in the output.
                If Not lstrights.Contains(tmpAddPerm) Then
                    lstrights.Add(tmpAddPerm)
                End If
            Next
            For Each rights In lstrights
                ' A separator follows each non-empty right, and empty entries add nothing.
                ' Example: "Read#Write#Read#" splits into Read, Write, Read and "", and rebuilds
                ' as "Read#Write#". An empty input gives "".
                If rights <> "" Then
                    lstStringBuilder.Append(rights).Append(separator)
                Else
                    lstStringBuilder.Append(rights)
                End If
            Next
            MergedList = lstStringBuilder.ToString
            lstrights.Clear()
        Catch objEx As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "RemoveRepeatedPermissionsFromString")
        Finally
            lstrights = Nothing
            lstStringBuilder = Nothing
            TmpArr = Nothing
            splitSpec = Nothing
            separator = Nothing
        End Try
        Return MergedList
    End Function

    ''' <summary>
    ''' Sets combinedRights to the positive rights minus the negative rights, each followed by "#".
    ''' "Full Control" on either side is first expanded into the individual rights.
    ''' </summary>
    Private Sub InterSectGrouprights(ByVal Positiverights As String, ByVal NegativeRights As String, ByRef combinedRights As String)
        Dim StrCmp1Rights As String
        Dim StrCmp2Rights As String
        Dim lstfinallistPositive As New List(Of String)
        Dim Possplitted() As String = Nothing
        Dim Negsplitted() As String = Nothing
        Dim lstfinallistNegative As New List(Of String)
        Dim tmpfullcontrol As String = String.Empty
        Try
            combinedRights = ""
            'create list with all rights

            tmpfullcontrol = "Traverse Folder / Execute File#List Folder / Read Data#Read Attributes#Read Extended Attributes#Create Files / Write Data#Create Folder / Append data#Write Attributes#Write Extended Attributes#Delete Subfolder and Files#Delete#Read Permissions#Change Permissions#Take OwnerShip#"
            Possplitted = Split(Positiverights, "#")
            Negsplitted = Split(NegativeRights, "#")

            For Each pos In Possplitted
                ' After expansion, pos is cleared so that the literal "Full Control" is not stored
                ' as a right of its own.
                If pos = "Full Control" Then
                    AddSplitedEntries(tmpfullcontrol, lstfinallistPositive)
                    pos = Nothing
                End If
                ' In Visual Basic, a string compared with Nothing is treated as "", so both the
                ' cleared "Full Control" and empty split segments are left out here.
                If Not (lstfinallistPositive.Contains(pos) = True) And pos <> Nothing Then
                    lstfinallistPositive.Add(pos)
                End If
            Next

            RemoveRepeatedPermissionsFromList(lstfinallistPositive)
            ' The empty entry added by the full-control expansion is taken out of the positive
            ' list. After de-duplication there is at most one.
            lstfinallistPositive.Remove("")

            For Each Neg In Negsplitted
                If Neg = "Full Control" Then
                    AddSplitedEntries(tmpfullcontrol, lstfinallistNegative)
                    Neg = Nothing
                End If
                If Not (lstfinallistNegative.Contains(Neg) = True) And Neg <> Nothing Then
                    lstfinallistNegative.Add(Neg)
                End If
            Next

            ' The negative list may keep an empty entry; this is harmless because the positive
            ' list holds none.
            RemoveRepeatedPermissionsFromList(lstfinallistNegative)

            ' Example: positive "Full Control" and negative "Delete#" give the thirteen expanded
            ' rights minus Delete, twelve entries each ending in "#". With no negatives, all
            ' positives pass.
            For Each positive In lstfinallistPositive
                If lstfinallistNegative.Count > 0 Then
                    If Not (lstfinallistNegative.Contains(positive) = True) Then
                        combinedRights = combinedRights & positive & "#"
                    End If
                Else
                    combinedRights = combinedRights & positive & "#"
                End If
            Next

        Catch objEx As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "InterSectGrouprights")
        Finally
            lstfinallistPositive = Nothing
            lstfinallistNegative = Nothing
            Possplitted = Nothing
            Negsplitted = Nothing
            tmpfullcontrol = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Replaces the caller's list with a de-duplicated copy in first-seen order. Because the
    ''' parameter is ByRef, the caller's variable points to the new list afterwards.
    ''' </summary>
    Private Sub RemoveRepeatedPermissionsFromList(ByRef lstrights As List(Of String))
        Dim newlst As New List(Of String)
        Try
            For Each rights In lstrights
                If Not newlst.Contains(rights) Then
                    newlst.Add(rights)
                End If
            Next
            ' Clear empties the original list object before the variable is rebound, so any other
            ' reference to that object sees it empty.
            lstrights.Clear()
            lstrights = newlst
            newlst = Nothing
        Catch objEx As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "RemoveRepeatedPermissionFromList")
        End Try
    End Sub
    ''' <summary>
    ''' Turns a SID string into "domain\account" as resolved on systemname. It returns True when the
    ''' lookup call reports success, and sets username to "Unknown Account" when no name comes back.
    ''' </summary>
    Private Function TranslateAccountSidWithoutType(ByVal sid As String, ByVal systemname As String, ByRef username As String) As Boolean
        Dim systemSid As SecurityIdentifier
        ' New Byte(100) gives 101 bytes, more than the 68-byte maximum binary length of a
        ' SecurityIdentifier.
        Dim pSystemSidBinary As Byte() = New Byte(100) {}
        Dim BinaryForm As Boolean
        Dim SystemSidBufferLength As Integer
        Dim SysDosNameLength As Integer
        Dim _SysDosNameSB As String
        Dim _SysDosdomainNameSB As String
        Dim AccountName As String = ""
        Dim SysC As Long = 0
        Dim DomSC As Long
        Dim tmpname As String = String.Empty
        Dim dname As String = String.Empty
        Dim asize As Integer = 0
        Dim dsize As Integer = 0

        Try
            systemSid = New SecurityIdentifier(sid)
            username = ""
            systemSid.GetBinaryForm(pSystemSidBinary, 0)
            ' The first call is made with empty buffers and zero sizes to obtain the required
            ' sizes in asize and dsize.
            SysC = LookupAccountSid(systemname, pSystemSidBinary, dname, asize, tmpname, dsize, DomSC)
            dname = StrDup(asize + 1, " ")
            tmpname = StrDup(dsize + 1, " ")
            ' The second call fills buffers sized from the first call, with one spare character
            ' each.
            SysC = LookupAccountSid(systemname, pSystemSidBinary, dname, asize, tmpname, dsize, DomSC)
            AccountName = tmpname.Substring(0, dsize) & "\" & dname.Substring(0, asize)
            ' An empty domain part leaves a leading "\". Removing the backslashes then leaves just
            ' the account name.
            If AccountName.StartsWith("\") = True Then
                AccountName = Trim(AccountName.Replace("\", ""))
            End If
            If AccountName = "" Then
                username = "Unknown Account"
            Else
                username = AccountName
            End If
            ' If the SID string cannot be parsed, the exception comes before username is reset, so
            ' the caller's value stays as it was and the function returns False.
            TranslateAccountSidWithoutType = (SysC <> 0)
        Catch objEx As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "TranslateAccountSidwithouttype")
            AccountName = ""
        End Try
    End Function

    ''' <summary>
    ''' Splits a "#"-separated string and appends each entry not already in the list. The empty
    ''' entry after a trailing "#" is appended too.
    ''' </summary>
    Private Sub AddSplitedEntries(ByVal tosplitstring As String, ByRef lsttoadd As List(Of String))
        Dim tmpsplitted() As String
        Dim tmpaddperm As String
        Try
            tmpsplitted = Split(tosplitstring, "#")
            For Each tmpaddperm In tmpsplitted
                If Not lsttoadd.Contains(tmpaddperm) Then
                    lsttoadd.Add(tmpaddperm)
                End If
            Next
        Catch objEx As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "AddSplittedEntries")
        End Try
    End Sub
    ''' <summary>
    ''' Finds a group in the domain by sAMAccountName and writes the path of the result into
    ''' dcgrouppath. When nothing matches or an error occurs, dcgrouppath is left unchanged.
    ''' </summary>
    Private Sub GetGroupPathInDomainController(ByVal GroupPath As String, ByRef dcgrouppath As String)
        Dim objDCGroup As DirectoryEntry
        Dim objGroupSearcher As DirectorySearcher
        Dim objResults As SearchResultCollection = Nothing
        Dim polledgroupname As String = String.Empty
        Dim groupname As String = String.Empty
        Dim ienum As IEnumerator
        Dim ienum2 As IEnumerator
        Dim Tmp As Object
        Dim Result As SearchResult
        Dim strDomainDirectory As String = "LDAP://"
        Try
            groupname = GroupPath
            ' Every occurrence of "BUILTIN" is removed, case-sensitively, so
            ' "BUILTIN\Administrators" is searched as "Administrators".
            If groupname.Contains("BUILTIN") Then
                groupname = Trim(groupname.Replace("BUILTIN", ""))
            End If
            If mblnHasRights = True Then
                objDCGroup = New DirectoryEntry(strDomainDirectory & AssignedDomainController)
            Else
                objDCGroup = New DirectoryEntry(strDomainDirectory & AssignedDomainController, mstrUserName, mstrPassword)
            End If

            ' The msds-principalname of the controller's default object supplies the prefix that
            ' is removed from the group name.
            objDCGroup.RefreshCache(New String() {"msds-principalname", "primarygrouptoken"})
            ienum = objDCGroup.Properties("msds-principalname").GetEnumerator
            While ienum.MoveNext
                Tmp = ienum.Current
                polledgroupname = Tmp.ToString
            End While

            ' When no principal name is returned, AssignedDomainName is used and matched with
            ' IsFormattedPath instead of IsFormattedPathForDC.
            If polledgroupname = "" Then
                polledgroupname = AssignedDomainName
                If IsFormattedPath(groupname, polledgroupname) = True Then
                    groupname = RemoveFirstOccurence(groupname, polledgroupname, "")
                End If
            Else
                If IsFormattedPathForDC(groupname, polledgroupname) = True Then
                    groupname = RemoveFirstOccurence(groupname, polledgroupname, "")
                End If
            End If
            ' Slashes and backslashes are removed before escaping. Done afterwards, the escapes'
            ' own backslashes would be removed as well.
            groupname = Trim(groupname.Replace("\", ""))
            groupname = Trim(groupname.Replace("/", ""))
            ' Characters that are special in LDAP filters are replaced by their escape sequences.
            ' Example: "Sales (EU)" becomes "Sales \28EU\29".
            groupname = groupname.Replace("*", "\2a").Replace("(", "\28").Replace(")", "\29").Replace(ChrW(0), "\00")
            objGroupSearcher = New DirectorySearcher(objDCGroup, "( & (objectclass=group)(samaccountname=" & groupname & "))")
            objResults = objGroupSearcher.FindAll()
            ' When more than one group matches, the last result's path is kept.
            For Each Result In objResults
                dcgrouppath = Result.Path
            Next

        Catch objEx As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetGroupPathInDomainController")
        Finally
            If Not objResults Is Nothing Then objResults.Dispose()
            If Not objGroupSearcher Is Nothing Then objGroupSearcher.Dispose()
            If Not objDCGroup Is Nothing Then objDCGroup.Dispose()
            objDCGroup = Nothing
            objGroupSearcher = Nothing
        End Try
    End Sub

End Class
