' Turns file-system access masks into readable permission text, resolves SIDs to account names and
' SID types, and decides whether a user belongs to a group, directly or through nested groups, by
' querying WinNT and LDAP directory entries. CheckNestedGroupMembership is the entry point for
' membership: it resolves both SIDs to names, then sends the check to GetMembershipForLocalGroups
' or GetUserMembershipFromDCgroups. That choice depends on whether AssignedServerName is
' AssignedDomainController and whether the group or user is local. The membership routes share
' state: mblnHasRights, set by HasRights, chooses between binding with the current credentials and
' binding with mstrUserName/mstrPassword, so HasRights must run before them, and
' mblnReportCollectionCanceled stops work early. Every method logs exceptions through WriteToLog
' and then returns whatever its result held, usually False or an empty string.
Option Strict Off
Option Explicit On
Imports Microsoft.Win32
Imports System.IO
Imports System.DirectoryServices
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Security.Principal
Imports System.Security.AccessControl.ObjectSecurity
Imports System.Security.AccessControl
Imports System.Security.AccessControl.DirectoryObjectSecurity


Partial Public Class BuiltinReports


    'has Rights to access Domain controller

#Region "Interpret Functions"

    ''' <summary>
    ''' Builds either "Full Control" or "Special Access(...)" holding a dash-joined list of letter
    ''' codes. A code is added only when every bit it needs is set, so a mask with just Delete and
    ''' ChangePermissions gives "Special Access(D-P)". If an exception occurs, the method returns
    ''' whatever strEffective held, which is empty unless text was already appended.
    ''' </summary>
    Private Function InterpretAccessMask(ByVal objShareFolderAce As System.Security.AccessControl.FileSystemRights) As String
        Dim strEffective As String = String.Empty
        Dim strShareSidPerm As String = String.Empty
        Dim lngLast As Integer
        Try

            ' FullControl is a composite of many bits, so this test needs all of them; any partial
            ' mask falls through to the letter codes.
            If (objShareFolderAce And FileSystemRights.FullControl) = FileSystemRights.FullControl Then
                strEffective = strEffective & "Full Control"
            Else
                'Read permissions
                'check for both List directory and read data
                If (objShareFolderAce And FileSystemRights.ReadAttributes) = FileSystemRights.ReadAttributes And (objShareFolderAce And FileSystemRights.ReadData) = FileSystemRights.ReadData _
                    And (objShareFolderAce And FileSystemRights.ReadExtendedAttributes) = FileSystemRights.ReadExtendedAttributes And (objShareFolderAce And FileSystemRights.ReadPermissions) = FileSystemRights.ReadPermissions Then
                    ' R needs all four of ReadData, ReadAttributes, ReadExtendedAttributes and
                    ' ReadPermissions.
                    strShareSidPerm &= "R-"
                End If

                'Write Permissions
                'check for both create directory and append data
                If (objShareFolderAce And FileSystemRights.AppendData) = FileSystemRights.AppendData And (objShareFolderAce And FileSystemRights.WriteAttributes) = FileSystemRights.WriteAttributes _
                    And (objShareFolderAce And FileSystemRights.WriteData) = FileSystemRights.WriteData And (objShareFolderAce And FileSystemRights.WriteExtendedAttributes) = FileSystemRights.WriteExtendedAttributes _
                    And (objShareFolderAce And FileSystemRights.ReadPermissions) = FileSystemRights.ReadPermissions Then
                    ' Besides the four write bits, W also needs ReadPermissions, which is part of
                    ' the FileSystemRights.Modify and Write-with-read combinations.
                    strShareSidPerm &= "W-"
                End If

                'Execute Permissions
                'check for both change directory or traverse folder and execute file
                If (objShareFolderAce And FileSystemRights.ReadAndExecute) = FileSystemRights.ReadAndExecute And (objShareFolderAce And FileSystemRights.ExecuteFile) = FileSystemRights.ExecuteFile Then
                    ' ReadAndExecute already contains ExecuteFile and all four read bits, so any
                    ' mask that earns X also earns R.
                    strShareSidPerm &= "X-"
                End If

                'Delete Perms
                If (objShareFolderAce And FileSystemRights.Delete) = FileSystemRights.Delete Then
                    ' D, P and O are each single-bit checks, so any one of them can appear alone.
                    strShareSidPerm &= "D-"
                End If

                'Change Permissions
                If (objShareFolderAce And FileSystemRights.ChangePermissions) = FileSystemRights.ChangePermissions Then
                    strShareSidPerm &= "P-"
                End If

                'Take Ownership Permissions
                If (objShareFolderAce And FileSystemRights.TakeOwnership) = FileSystemRights.TakeOwnership Then
                    strShareSidPerm &= "O-"
                End If

                'List Permissions
                If (objShareFolderAce And FileSystemRights.ReadData) = FileSystemRights.ReadData And ((objShareFolderAce And FileSystemRights.ReadData) = FileSystemRights.ReadData _
                    And (objShareFolderAce And FileSystemRights.ExecuteFile) = FileSystemRights.ExecuteFile And (objShareFolderAce And FileSystemRights.ExecuteFile) = FileSystemRights.ExecuteFile _
                    And (objShareFolderAce And FileSystemRights.ReadAttributes) = FileSystemRights.ReadAttributes And (objShareFolderAce And FileSystemRights.ReadExtendedAttributes) = FileSystemRights.ReadExtendedAttributes And (objShareFolderAce And FileSystemRights.ReadPermissions) = FileSystemRights.ReadPermissions) Then
                    ' Once the repeated terms are removed, L needs ReadData, ExecuteFile,
                    ' ReadAttributes, ReadExtendedAttributes and ReadPermissions, the same bits as
                    ' ReadAndExecute, so L appears exactly when X does.
                    strShareSidPerm &= "L-"
                End If

                'Modify Perms
                If (objShareFolderAce And FileSystemRights.Modify) = FileSystemRights.Modify Then
                    ' Modify includes ReadAndExecute, the write bits and Delete, so a mask with M
                    ' always also carries R, W, X, D and L.
                    strShareSidPerm &= "M-"
                End If

                ' Every code is appended with a trailing dash, so only the last one is stripped,
                ' and "R-W-" becomes "R-W". When no code matched, the string is empty and the
                ' result becomes "Special Access()".
                If (strShareSidPerm.EndsWith("-")) Then
                    'if the last character is '-' 
                    'remove the latest one
                    lngLast = 0
                    lngLast = strShareSidPerm.LastIndexOf("-")
                    strShareSidPerm = strShareSidPerm.Remove(lngLast)
                End If

                ' All eight codes in this fixed order are reported as Full Control even though the
                ' FullControl test above failed, for example when DeleteSubdirectoriesAndFiles or
                ' Synchronize is missing.
                If System.String.Equals(strShareSidPerm, "R-W-X-D-P-O-L-M") Then
                    strEffective = strEffective & "Full Control"
                Else
                    strEffective = strEffective & "Special Access(" & strShareSidPerm & ")"
                End If


            End If


        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, "Built-in Reports", "InterpretAccessMask")
        End Try
        Return strEffective
    End Function

    ''' <summary>
    ''' Resolves a SID to a name in two LookupAccountSid calls. The first call passes zero lengths,
    ''' and the code relies on it writing the needed lengths into namelen and domnamelen.
    ''' Space-filled buffers one character longer are then allocated for the second call. Returns
    ''' True when the second call returns nonzero, and False when an exception occurs. username
    ''' receives "DOMAIN\name", the bare name when there is no domain, or "Unknown Account" when
    ''' both parts are empty.
    ''' </summary>
    Private Function TranslateAccountSid(ByVal sid As SecurityIdentifier, ByVal systemname As String, ByRef username As String, ByRef Type As String) As Boolean
        ' VB array bounds are inclusive, so this buffer has 101 bytes, which is more than a binary
        ' SID needs; GetBinaryForm writes the SID from offset 0.
        Dim acct As Byte() = New Byte(100) {}
        Dim pSid As Long
        Dim strName As String = ""
        Dim lng As Long = 0
        Dim accountname As String
        Dim domainname As String
        accountname = String.Empty
        domainname = String.Empty
        Dim namelen As Integer = 0
        Dim domnamelen As Integer = 0
        Try
            username = ""
            sid.GetBinaryForm(acct, 0)
            lng = LookupAccountSid(systemname, acct, accountname, namelen, domainname, domnamelen, pSid)
            accountname = StrDup((namelen + 1), Chr(32))
            domainname = StrDup((domnamelen + 1), Chr(32))
            lng = LookupAccountSid(systemname, acct, accountname, namelen, domainname, domnamelen, pSid)
            ' Substring keeps only the reported lengths, which drops the padding. For example,
            ' domnamelen 7 and namelen 5 give a 7-character domain, a backslash and a 5-character
            ' name.
            strName = domainname.Substring(0, domnamelen) + "\" + accountname.Substring(0, namelen)
            ' With an empty domain the text starts with "\". Every backslash is removed and the
            ' result trimmed, so "\Everyone" becomes "Everyone".
            If strName.StartsWith("\") Then
                strName = Trim(strName.Replace("\", ""))
            End If
            If strName = "" Then
                username = "Unknown Account"
            Else
                username = strName
            End If
            ' pSid receives the SID use value from the second lookup and is mapped here to the
            ' Type label.
            GetSidUsage(pSid, Type)
            ' The return value is set only here, so any exception above leaves the function
            ' returning False.
            TranslateAccountSid = (lng <> 0)

        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "TranslateAccountSid")
            strName = ""
        Finally
            accountname = Nothing
            domainname = Nothing

        End Try

    End Function

    ''' <summary>
    ''' Maps the Windows SID_NAME_USE number to a label: 1 is User through 8 is Computer. Zero or
    ''' any value outside 1 to 8 gives an empty string.
    ''' </summary>
    Public Sub GetSidUsage(ByVal iType As Long, ByRef SidType As String)

        Try


            SidType = ""

            Select Case iType

                Case 1
                    SidType = "User"
                Case 2
                    SidType = "Group"
                Case 3
                    SidType = "Domain Sid"
                Case 4
                    SidType = "Alias"
                Case 5
                    SidType = "Well Known Sid"
                Case 6
                    SidType = "Deleted Account"
                Case 7
                    SidType = "Unknown"
                Case 8
                    SidType = "Computer"
                Case Else
                    SidType = ""
            End Select

        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetSidUsage")
        End Try
    End Sub


    ''' <summary>
    ''' Lists each granted right by name, with every name followed by "#". For example, ReadData
    ''' plus ReadAttributes gives "List Folder / Read Data#Read Attributes#", a full mask gives
    ''' "Full Control#" and a zero mask gives an empty string. The labels are the exact strings
    ''' IsFullControl compares against, including the spelling "Take OwnerShip".
    ''' </summary>
    Private Function InterpretAccesMaskEffectiveRights(ByVal objShareRights As FileSystemRights) As String
        Dim strShareRightsResult As String = String.Empty
        Dim psb As New StringBuilder
        Dim folderpermsep As String = "#"
        Try
            If (objShareRights And FileSystemRights.FullControl) = FileSystemRights.FullControl Then
                psb.Append("Full Control").Append(folderpermsep)
            Else
                If (objShareRights And FileSystemRights.ExecuteFile) = FileSystemRights.ExecuteFile Then
                    If (objShareRights And FileSystemRights.ExecuteFile) = FileSystemRights.ExecuteFile Then
                        psb.Append("Traverse Folder / Execute File").Append(folderpermsep)
                    End If
                End If

                If (objShareRights And FileSystemRights.ReadData) = FileSystemRights.ReadData Then
                    If (objShareRights And FileSystemRights.ReadData) = FileSystemRights.ReadData Then
                        psb.Append("List Folder / Read Data").Append(folderpermsep)
                    End If
                End If

                If (objShareRights And FileSystemRights.ReadAttributes) = FileSystemRights.ReadAttributes Then
                    psb.Append("Read Attributes").Append(folderpermsep)
                End If

                If (objShareRights And FileSystemRights.ReadExtendedAttributes) = FileSystemRights.ReadExtendedAttributes Then
                    psb.Append("Read Extended Attributes").Append(folderpermsep)
                End If

                If (objShareRights And FileSystemRights.WriteData) = FileSystemRights.WriteData Then
                    If (objShareRights And FileSystemRights.WriteData) = FileSystemRights.WriteData Then
                        psb.Append("Create Files / Write Data").Append(folderpermsep)
                    End If
                End If

                If (objShareRights And FileSystemRights.AppendData) = FileSystemRights.AppendData Then
                    If (objShareRights And FileSystemRights.AppendData) = FileSystemRights.AppendData Then
                        psb.Append("Create Folder / Append data").Append(folderpermsep)
                    End If
                End If

                If (objShareRights And FileSystemRights.WriteAttributes) = FileSystemRights.WriteAttributes Then
                    psb.Append("Write Attributes").Append(folderpermsep)
                End If

                If (objShareRights And FileSystemRights.WriteExtendedAttributes) = FileSystemRights.WriteExtendedAttributes Then
                    psb.Append("Write Extended Attributes").Append(folderpermsep)
                End If

                ' DeleteSubdirectoriesAndFiles and Delete are separate bits and can each appear
                ' without the other.
                If (objShareRights And FileSystemRights.DeleteSubdirectoriesAndFiles) = FileSystemRights.DeleteSubdirectoriesAndFiles Then
                    psb.Append("Delete Subfolder and Files").Append(folderpermsep)
                End If

                If (objShareRights And FileSystemRights.Delete) = FileSystemRights.Delete Then
                    psb.Append("Delete").Append(folderpermsep)
                End If

                If (objShareRights And FileSystemRights.ReadPermissions) = FileSystemRights.ReadPermissions Then
                    psb.Append("Read Permissions").Append(folderpermsep)
                End If

                If (objShareRights And FileSystemRights.ChangePermissions) = FileSystemRights.ChangePermissions Then
                    psb.Append("Change Permissions").Append(folderpermsep)
                End If

                If (objShareRights And FileSystemRights.TakeOwnership) = FileSystemRights.TakeOwnership Then
                    psb.Append("Take OwnerShip").Append(folderpermsep)
                End If

            End If
            ' The trailing "#" is kept; IsEmptyList and IsFullControl both skip empty entries.
            strShareRightsResult = psb.ToString

        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "InterpretAccesMaskEffectiveRights")
        End Try
        Return strShareRightsResult
    End Function

#End Region

#Region "Check Memberships"


    ''' <summary>
    ''' Converts both SIDs to names on AssignedServerName and appends the group name to
    ''' strtraversepath before any check, with no separator. On a member server, a non-guest user is
    ''' checked through WinNT when the group is local; otherwise the domain controller is used
    ''' unless the user is a local machine account. On the domain controller itself, the domain
    ''' controller route is always used. A guest is checked only on a member server, and only when
    ''' the group name is a local machine name. Returns False when collection is canceled or no
    ''' branch applies.
    ''' </summary>
    Private Function CheckNestedGroupMembership(ByVal UserSid As String, ByVal GroupSid As String, ByRef strtraversepath As String) As Boolean
        CheckNestedGroupMembership = False
        Dim strUsername As String = String.Empty
        Dim strGroupName As String = String.Empty
        Try
            TranslateAccountSidWithoutType(UserSid, AssignedServerName, strUsername)
            TranslateAccountSidWithoutType(GroupSid, AssignedServerName, strGroupName)
            strtraversepath = strtraversepath & strGroupName
            If mblnReportCollectionCanceled = False Then
                'if group is ADS group or Builtin group user may be a direct user and here UserSID is replace with users directly
                'where as if u pass administrator guest etc it has to be converted to domain\name
                If Not IsGuestAccount(UserSid) Then
                    If Not AssignedServerName = AssignedDomainController Then
                        If IsLocalGroup(strGroupName) Then

                            ' WinNT paths use forward slashes, so "SERVER\Users" becomes
                            ' "SERVER/Users" before it is bound.
                            strGroupName = strGroupName.Replace("\", "/")
                            strUsername = strUsername.Replace("\", "/")
                            CheckNestedGroupMembership = GetMembershipForLocalGroups(strGroupName, strUsername, strtraversepath)
                        Else
                            'chk if the user is local user
                            If Not IslocalMachineuser(strUsername) Then
                                CheckNestedGroupMembership = GetUserMembershipFromDCgroups(strGroupName, strUsername, strtraversepath)
                            End If

                        End If
                    Else
                        'This group is which present in Domain Controller
                        'Fetching the group from Domain Controller
                        CheckNestedGroupMembership = GetUserMembershipFromDCgroups(strGroupName, strUsername, strtraversepath)
                    End If

                Else
                    If Not AssignedServerName = AssignedDomainController Then
                        If IslocalMachineuser(strGroupName) Then
                            strGroupName = strGroupName.Replace("\", "/")
                            strUsername = strUsername.Replace("\", "/")
                            CheckNestedGroupMembership = GetMembershipForLocalGroups(strGroupName, strUsername, strtraversepath)

                        End If
                    End If

                End If

            End If
        Catch ex As Exception

            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "CheckNestedGroupMemberShip")

        Finally


        End Try
    End Function

    ''' <summary>
    ''' Returns True when the array is empty or every entry is an empty string; in VB a Nothing
    ''' entry also compares equal to "". A Nothing array throws on Length, and the function then
    ''' returns False after logging.
    ''' </summary>
    Private Function IsEmptyList(ByVal permissions() As String) As Boolean
        Dim lstpermissions As New List(Of String)
        Dim ctr As Integer
        Try
            For ctr = 0 To permissions.Length - 1
                If (permissions(ctr) <> "") Then
                    lstpermissions.Add(permissions(ctr))
                End If

            Next

            If (lstpermissions.Count > 0) Then
                Return False
            Else
                Return True
            End If

        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "IsEmptyList")

        End Try
    End Function

    ''' <summary>
    ''' Returns True only when every one of the 13 labels below appears among the entries. Extra
    ''' entries are ignored, and empty entries, such as the one after a trailing "#", are dropped
    ''' first.
    ''' </summary>
    Private Function IsFullControl(ByRef permissionentries() As String) As Boolean
        Dim fullcontrollist As New List(Of String)
        Dim permentrylist As New List(Of String)
        Try
            fullcontrollist.Add("Traverse Folder / Execute File")
            fullcontrollist.Add("List Folder / Read Data")
            fullcontrollist.Add("Read Attributes")
            fullcontrollist.Add("Read Extended Attributes")
            fullcontrollist.Add("Create Files / Write Data")
            fullcontrollist.Add("Create Folder / Append data")
            fullcontrollist.Add("Write Attributes")
            fullcontrollist.Add("Write Extended Attributes")
            fullcontrollist.Add("Delete Subfolder and Files")
            fullcontrollist.Add("Delete")
            fullcontrollist.Add("Read Permissions")
            fullcontrollist.Add("Change Permissions")
            fullcontrollist.Add("Take OwnerShip")
            Dim str1 As String

            For Each str1 In permissionentries
                If (str1 <> "") Then
                    permentrylist.Add(str1)
                End If

            Next

            'putting all the entries together
            'and checking tah the file has all the permissions
            'so should be greater or equal to full control lists
            For Each str As String In fullcontrollist

                ' Contains is an exact, case-sensitive match, so these labels must stay identical
                ' to those InterpretAccesMaskEffectiveRights writes.
                If permentrylist.Contains(str) Then
                    IsFullControl = True

                Else
                    ' The first missing label ends the check, so reaching the end of the loop
                    ' means all 13 matched and the result was last set to True.
                    Return False
                End If

            Next

        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "ISFULLCONTROL")
        Finally
            fullcontrollist = Nothing


        End Try

    End Function

    ''' <summary>
    ''' Works only when the assigned server is the domain controller; otherwise it returns False. It
    ''' resolves BUILTIN/ADMINISTRATORS and the user to directory paths and treats matching nonzero
    ''' tokens as membership. Otherwise, unless the group type is 2, it asks the group through the
    ''' ADSI IsMember call. Either lookup returning an empty path ends the check with False.
    ''' </summary>
    Public Function IsMemberOfAdminstrator(ByVal userpath As String) As Boolean
        Dim admingrouppath As String = String.Empty
        Dim userabspath As String = String.Empty
        Dim strGroupMember As String = String.Empty
        IsMemberOfAdminstrator = False
        Dim admintoken As Integer = Nothing
        Dim usertoken As Integer = Nothing
        Dim grouptype As Integer
        Dim mdire As DirectoryEntry
        Dim outmember As Object
        Try
            If AssignedServerName = AssignedDomainController Then


                GetGroupPathInDomainController("BUILTIN/ADMINISTRATORS", admingrouppath)
                If admingrouppath <> "" Then
                    GetUserPathInDomainController(userpath, userabspath)
                    If userabspath <> "" Then
                        GetGroupTokenFrompath(admingrouppath, admintoken)
                        GetUserTokenFormPath(userabspath, usertoken)
                        ' A zero token means the lookup failed, so the comparison is made only
                        ' when both tokens are known.
                        If (admintoken <> 0) And (usertoken <> 0) Then


                            If ((admintoken = usertoken)) Then
                                IsMemberOfAdminstrator = True
                                Exit Function
                            Else
                                'chk if the administrators group is member of user
                            End If

                        End If
                        GetGroupTypeFromPath(admingrouppath, grouptype)
                        ' When grouptype is 2 the IsMember query is skipped and the result stays
                        ' False.
                        If Not grouptype = 2 Then
                            If mblnHasRights = True Then
                                mdire = New DirectoryEntry(admingrouppath)
                            Else
                                mdire = New DirectoryEntry(admingrouppath, mstrUserName, mstrPassword)
                            End If
                            ' Option Strict Off lets the late-bound Invoke result be compared
                            ' directly with True below.
                            outmember = mdire.Invoke("ismember", New Object() {userabspath})
                            If outmember = True Then
                                IsMemberOfAdminstrator = True
                                Exit Function
                            End If
                        End If

                    End If
                End If

            End If


        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "IsMemberofAdministratorsGroup")
        Finally
            outmember = Nothing
            userabspath = Nothing
            admingrouppath = Nothing
            strGroupMember = Nothing
            ' This Finally also runs on the Exit Function paths above, so the bound entry is
            ' disposed on every exit.
            If Not mdire Is Nothing Then
                mdire.Dispose()
            End If
            mdire = Nothing

        End Try
    End Function


    ''' <summary>
    ''' Uses the same steps as GetMembershipForLocalGroups, with four differences: it does not strip
    ''' "BUILTIN/", it resolves unformatted paths through GetGroupName, it always uses IsMember, and
    ''' it ignores cancellation. The unchanged GroupPath is passed to the nested search.
    ''' </summary>
    Public Function GetMembershipForLocalGroupstestcode(ByRef GroupPath As String, ByVal userpath As String, ByRef strtraversedpath As String) As Boolean
        Dim objADGroupAD As DirectoryEntry
        Dim objOutput As Object
        GetMembershipForLocalGroupstestcode = False
        Dim prefix As String = "WinNT://"
        Dim localgroupAD As String = String.Empty
        Dim UserAD As String
        Try
            If Not IsFormattedPath(GroupPath, AssignedServerName) Then
                'check for builtin groups

                GetGroupName(GroupPath, localgroupAD)
                objADGroupAD = New DirectoryEntry(prefix & AssignedServerName & "/" & localgroupAD)
            Else
                objADGroupAD = New DirectoryEntry(prefix & GroupPath)
            End If
            If objADGroupAD.SchemaClassName = "Group" Then

                UserAD = prefix & userpath
                objOutput = objADGroupAD.Invoke("ismember", New Object() {UserAD})
                If objOutput = True Then
                    Return True
                Else
                    If BindToLocalMachineForNestedGroups(GroupPath, userpath, strtraversedpath) Then
                        Return True
                    End If

                End If
            End If

        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetMembershipForLocalGroups")
        End Try
    End Function

    Public Function GetMembershipForLocalGroups(ByRef GroupPath As String, ByVal userpath As String, ByRef strtraversedpath As String) As Boolean
        Dim objADGroupAD As DirectoryEntry
        Dim objOutput As Object
        GetMembershipForLocalGroups = False
        Dim prefix As String = "WinNT://"
        Dim localgroupAD As String = String.Empty
        Dim UserAD As String
        Dim localnetbios As String
        Dim groupdispname As String
        Try
            'checking for builtin groupsstartswith builtin means operator sign
            If Not mblnReportCollectionCanceled Then
                localgroupAD = GroupPath
                'removing the builtin group
                GroupPath = GroupPath.Replace("BUILTIN/", "")
                If Not IsFormattedPath(GroupPath, AssignedServerName) Then
                    'check for builtin groups

                    objADGroupAD = New DirectoryEntry(prefix & AssignedServerName & "/" & GroupPath)
                    ' groupdispname is the server-qualified path without the WinNT prefix; it is
                    ' what the nested-group search receives.
                    groupdispname = AssignedServerName & "/" & GroupPath

                Else
                    objADGroupAD = New DirectoryEntry(prefix & GroupPath)
                    groupdispname = GroupPath
                End If


                ' Reading SchemaClassName forces the bind, so a group that does not exist throws
                ' here and the function returns False after logging.
                If objADGroupAD.SchemaClassName = "Group" Then
                    UserAD = prefix & userpath
                    If IslocalMachineuser(userpath) Then

                        localnetbios = userpath

                        ' The server name goes through RemoveFirstOccurence, and then every slash
                        ' and backslash is removed, leaving the text CheckLocalMemberShip takes as
                        ' the account.
                        localnetbios = RemoveFirstOccurence(localnetbios, AssignedServerName, "")
                        localnetbios = localnetbios.Replace("/", "")
                        localnetbios = localnetbios.Replace("\", "")
                        objOutput = CheckLocalMemberShip(AssignedServerName, localnetbios, GroupPath)

                    Else
                        objOutput = objADGroupAD.Invoke("ismember", New Object() {UserAD})
                    End If
                    If objOutput = True Then
                        Return True
                    Else

                        If BindToLocalMachineForNestedGroups(groupdispname, userpath, strtraversedpath) Then
                            Return True
                        End If

                    End If
                End If
            End If

        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetMembershipForLocalGroups")
        End Try
    End Function


    ''' <summary>
    ''' Runs only when a connection manager exists, the interactive flag is not "N", or HasRights
    ''' succeeded; otherwise it logs code 5 and returns False. It resolves the group and the user on
    ''' the domain controller, compares tokens, then asks IsMember unless the group type is 2.
    ''' Finally it searches nested groups through FilterOnlyGroupsFromGivenGroup. Cancellation is
    ''' checked only after the group path is resolved.
    ''' </summary>
    Public Function GetUserMembershipFromDCgroups(ByRef GroupPath1 As String, ByVal userpath As String, ByRef dctraversedpath As String) As Boolean
        Dim grouptype As Integer
        Dim usersidpath As String = String.Empty
        Dim admintoken As Integer = Nothing
        Dim usertoken As Integer = Nothing
        GetUserMembershipFromDCgroups = False
        Dim DCgroup As String = String.Empty
        Dim NestedGroupName As String = String.Empty

        ' Each call starts with a new list and passes it to FilterOnlyGroupsFromGivenGroup.
        Dim dclist As List(Of String) = New List(Of String)
        Try

            If Not mobjConnectionMGR Is Nothing OrElse IsInteractive <> "N" OrElse mblnHasRights Then

                GetGroupPathInDomainController(GroupPath1, DCgroup)
                If mblnReportCollectionCanceled = False Then
                    If DCgroup <> "" Then
                        GetUserPathInDomainController(userpath, usersidpath)
                        If usersidpath <> "" Then
                            GetGroupTokenFrompath(DCgroup, admintoken)
                            GetUserTokenFormPath(usersidpath, usertoken)
                            If (admintoken <> 0) And (usertoken <> 0) Then


                                If ((admintoken = usertoken)) Then
                                    GetUserMembershipFromDCgroups = True
                                    Exit Function
                                Else
                                    'chk if the administrators group is member of user
                                End If

                            End If
                            'Drawbacks at the moment: cannot look at the membership of local groups
                            GetGroupTypeFromPath(DCgroup, grouptype)
                            If Not grouptype = 2 Then

                                Dim mdire As DirectoryEntry
                                If mblnHasRights Then
                                    mdire = New DirectoryEntry(DCgroup)
                                Else
                                    mdire = New DirectoryEntry(DCgroup, mstrUserName, mstrPassword)
                                End If
                                Dim outmember As Object
                                ' The inner Finally disposes the entry even when Invoke throws;
                                ' the exception then reaches the outer handler, which logs it and
                                ' returns False.
                                Try
                                    outmember = mdire.Invoke("ismember", New Object() {usersidpath})
                                Finally
                                    mdire.Dispose()
                                End Try
                                If outmember = True Then
                                    GetUserMembershipFromDCgroups = True
                                    Exit Function
                                Else
                                    ' The nested search result becomes the return value directly,
                                    ' so False here means no nesting path was found.
                                    GetUserMembershipFromDCgroups = FilterOnlyGroupsFromGivenGroup(DCgroup, usersidpath, dctraversedpath, dclist)
                                    If GetUserMembershipFromDCgroups = True Then
                                        Exit Function
                                    End If

                                End If

                            End If


                        End If

                    End If
                End If


            Else
                WriteToLog(5, "Unable to access domain controller with current credentials", MODULE_NAME, "GetUsersMemberShipFromDcgroups")
            End If

        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetUserMembershipFromDCgroups")
        Finally
        End Try
    End Function

    ''' <summary>
    ''' An LDAP DirectoryEntry binds lazily, so reading Guid forces a real connection to
    ''' AssignedDomainController. Success sets mblnHasRights True and failure sets it False. Later
    ''' binds in this class read that flag to choose between the current credentials and
    ''' mstrUserName/mstrPassword.
    ''' </summary>
    Public Function HasRights() As Boolean
        Dim objdomaingroupdire As DirectoryEntry

        Dim strguid As String = String.Empty
        Dim blnHasRights As Boolean = False

        Try

            objdomaingroupdire = New DirectoryEntry("LDAP://" + AssignedDomainController)
            strguid = objdomaingroupdire.Guid.ToString()
            blnHasRights = True
            mblnHasRights = True
        Catch SystemException As Exception
            blnHasRights = False
            mblnHasRights = False
            'Since exception is thrown means dont have access rights to read from DC
            'This occurrence will take place most probably if report is being run by using 
            'local administrator account or any other account which has full control in 
            'local machine but donot have rights to read from DS
        Finally
            ' The return value is set in Finally, so both the success and the failure paths return
            ' the matching flag.
            HasRights = blnHasRights
            If objdomaingroupdire IsNot Nothing Then objdomaingroupdire.Dispose()
            objdomaingroupdire = Nothing
        End Try
    End Function

#End Region


    ''' <summary>
    ''' primarygrouptoken is a constructed attribute that is not loaded by default, so RefreshCache
    ''' must request it by name before it can be read. lngGroupToken is reset to 0 first, so a
    ''' missing attribute or a failed refresh leaves 0, which callers treat as unknown.
    ''' </summary>
    Public Sub GetGroupTokenFrompath(ByVal path As String, ByRef lngGroupToken As Integer)
        Dim primarygroupentry As DirectoryEntry
        Dim value As Object
        Dim result As Integer
        Try

            If mblnHasRights Then
                primarygroupentry = New DirectoryEntry(path)
            Else
                primarygroupentry = New DirectoryEntry(path, mstrUserName, mstrPassword)
            End If
            lngGroupToken = 0

            If Not primarygroupentry Is Nothing Then
                primarygroupentry.RefreshCache(New String() {"primarygrouptoken"})
                result = 0
                'Loop through each value and add it.
                For Each value In primarygroupentry.Properties("primarygrouptoken")
                    ' The attribute has a single value, so the loop runs at most once in practice;
                    ' if more values came back, the last one would win.
                    result = CType(value, Integer)
                    lngGroupToken = result
                Next value
            End If

        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "Get Primary Group Token")
        Finally
            primarygroupentry = Nothing
        End Try
    End Sub

End Class
