' Checks whether an account belongs to a named local group on a server through the Windows
' NetUserGetLocalGroups API. It also decides whether a directory group counts as a member of
' BUILTIN\Administrators when the assigned server is the domain controller, and removes a leading
' domain-style prefix from an account name. The structures and enums describe native layouts for
' this marshaling. The group check reads entries from one unmanaged buffer and frees it itself.
' The administrator check depends on class state for the server, domain controller and
' credentials, and each function logs exceptions and returns a default result instead of throwing.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices

Partial Public Class BuiltinReports
	
	''' <summary>
	''' Level-0 entry of the group list: one Unicode string pointer, so Marshal.SizeOf gives the
	''' pointer size and entries sit back to back in the buffer.
	''' </summary>
	<StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Unicode)> Structure LOCALGROUP_USERS_INFO_0
		Dim GroupName As String
	End Structure

	<StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Unicode)> Structure LOCALGROUP_MEMBERS_INFO_3
		Dim strname As String
	End Structure
	
	
	Private Structure DOMAIN_CONTROLLER_INFO
		<MarshalAs(UnmanagedType.LPWStr)> Public DomainControllerName As String
		<MarshalAs(UnmanagedType.LPWStr)> Public DomainControllerAddress As String
		<MarshalAs(UnmanagedType.U4)> Public DomainControllerAddressType As AddressTypes
		Public DomainGuid As System.Guid
		<MarshalAs(UnmanagedType.LPWStr)> Public DomainName As String
		<MarshalAs(UnmanagedType.LPWStr)> Public DnsForestName As String
		<MarshalAs(UnmanagedType.U4)> Public Flags As Flags
		<MarshalAs(UnmanagedType.LPWStr)> Public DcSiteName As String
		<MarshalAs(UnmanagedType.LPWStr)> Public ClientSiteName As String
	End Structure
	
	Private Enum AddressTypes As UInteger
		DS_INET_ADDRESS = &H1
		DS_NETBIOS_ADDRESS = &H2
	End Enum

	Private Enum Flags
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
	
	
	''' <summary>
	''' Values count up from 1, so SidTypeGroup is 2, SidTypeAlias is 4 and SidTypeComputer is 9.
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
	
    Public Function CheckBultinGroupMembership(ByVal Servername As String, ByVal username As String, ByVal ReferenceGroupName As String, ByVal tempgroupname As String) As Boolean

        Dim bBuf As IntPtr = New IntPtr(0)
        Dim lRetVal As Integer
        Dim pEntriesRead As Integer
        Dim pTotalEntries As Integer
        Dim lvl0 As LOCALGROUP_USERS_INFO_0
        Dim itemoffset As Integer = 0
        Dim itemcount As Integer
        Dim bSuccessFlag As Boolean = False
        Dim pItem As IntPtr

        Try

            ' Level 0, flag 1 (include indirect membership) and a 1024-byte preferred size. A
            ' large membership may come back partial with code 234, and only the entries actually
            ' read are examined.
            lRetVal = NetUserGetLocalGroups(Servername, username, 0, 1, bBuf, 1024, pEntriesRead, pTotalEntries)

            ' Code 5 is access denied; the query is repeated only if both the session check and
            ' the registry read succeed, otherwise the result stays False.
            If lRetVal = 5 Then

                If mFunctions.CheckSessionStatus(Servername, IsInteractive) = True Then
                    If mFunctions.IsRegistryAccessAllowed(Servername, "SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall") = True Then

                        lRetVal = NetUserGetLocalGroups(Servername, username, 0, 1, bBuf, 1024, pEntriesRead, pTotalEntries)

                        If lRetVal = 0 OrElse lRetVal = 234 Then

                            ' "Users" is accepted on any successful query before the entries are
                            ' inspected, and the buffer is still released before leaving.
                            If tempgroupname = "Users" Then
                                bSuccessFlag = True
                                NetApiBufferFree(bBuf)
                                Exit Try
                            End If

                            For itemcount = 0 To pEntriesRead - 1
                                ' Entries are addressed by byte offset from the buffer start; on a
                                ' 64-bit process the third entry is read at bBuf + 16.
                                pItem = New IntPtr(bBuf.ToInt64 + itemoffset)
                                lvl0 = CType(Marshal.PtrToStructure(pItem, GetType(LOCALGROUP_USERS_INFO_0)), LOCALGROUP_USERS_INFO_0)
                                itemoffset += Marshal.SizeOf(GetType(LOCALGROUP_USERS_INFO_0))


                                If tempgroupname = "Users" Then
                                    bSuccessFlag = True
                                    Exit For
                                End If

                                ' String.Equals here is ordinal and case-sensitive, so
                                ' "administrators" does not match "Administrators".
                                If String.Equals(lvl0.GroupName, tempgroupname) Then
                                    bSuccessFlag = True
                                    Exit For
                                End If

                            Next

                            NetApiBufferFree(bBuf)
                        End If
                    End If
                End If

            Else

                ' For any code other than 5, the buffer from the first call is released and the
                ' query is issued again; only this second result is examined.
                If bBuf <> IntPtr.Zero Then NetApiBufferFree(bBuf)
                lRetVal = NetUserGetLocalGroups(Servername, username, 0, 1, bBuf, 1024, pEntriesRead, pTotalEntries)


                If lRetVal = 0 OrElse lRetVal = 234 Then

                    If tempgroupname = "Users" Then
                        bSuccessFlag = True
                        NetApiBufferFree(bBuf)
                        Exit Try
                    End If


                    For itemcount = 0 To pEntriesRead - 1
                        pItem = New IntPtr(bBuf.ToInt64 + itemoffset)
                        lvl0 = CType(Marshal.PtrToStructure(pItem, GetType(LOCALGROUP_USERS_INFO_0)), LOCALGROUP_USERS_INFO_0)
                        itemoffset += Marshal.SizeOf(GetType(LOCALGROUP_USERS_INFO_0))

                        'USERS IS NOT RETURNED BY API
                        If tempgroupname = "Users" Then
                            bSuccessFlag = True
                            Exit For
                        End If

                        If String.Equals(lvl0.GroupName, tempgroupname) Then
                            bSuccessFlag = True
                            Exit For
                        End If

                    Next

                    NetApiBufferFree(bBuf)
                End If

            End If

        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "CheckBultinGroupMembership")
        End Try
        Return bSuccessFlag
    End Function

    Private Sub objProcessingDlg_onReportCollectionCanceled() Handles objProcessingDlg.onReportCollectionCanceled
        ' Sets the class-level cancel flag whenever the processing dialog reports that report
        ' collection was canceled.
        mblnReportCollectionCanceled = True
    End Sub

    Public Function IsGroupMemberOfAdminstrator(ByVal CurrentGroupSID As String) As Boolean

        Dim strLocalAdminGroupName As String = String.Empty
        Dim bolIsMember As Boolean = False
        Dim strAdminPath As String = String.Empty
        Dim oGroup As System.DirectoryServices.DirectoryEntry
        Dim objmember As Object
        Dim strTypeofGrp As String = String.Empty
        Dim strMemberPath As String = String.Empty
        Dim intUserGroupToken As Integer = 0
        Dim intUserLocalAdminGroupToken As Integer = 0
        Dim intUserLocalAdminGroupType As Integer


        Try

            ' Outside a domain controller nothing is looked up, and the function returns False.
            If AssignedServerName = AssignedDomainController Then

                ' The name resolved for the SID is used to find the group's directory path, and an
                ' empty path for either group ends the check with False.
                TranslateAccountSidWithoutType(CurrentGroupSID, AssignedServerName, strLocalAdminGroupName)

                GetGroupPathInDomainController("BUILTIN/ADMINISTRATORS", strAdminPath)

                If strAdminPath <> "" Then

                    GetGroupPathInDomainController(strLocalAdminGroupName, strMemberPath)

                    If strMemberPath <> "" Then

                        GetGroupTokenFrompath(strAdminPath, intUserLocalAdminGroupToken)

                        GetGroupTokenFrompath(strMemberPath, intUserGroupToken)

                        ' The token shortcut is tried only when at least one token is non-zero. If
                        ' both match, the group is the administrators group itself; if only one is
                        ' zero they differ and the check falls through.
                        If Not (intUserLocalAdminGroupToken = 0 And intUserGroupToken = 0) Then

                            If intUserGroupToken = intUserLocalAdminGroupToken Then
                                bolIsMember = True
                                GoTo GroupIsMember
                            End If

                        End If

                        GetGroupTypeFromPath(strAdminPath, intUserLocalAdminGroupType)

                        ' The ADSI IsMember call is made only when the administrators group type
                        ' is not 2. It binds with the current identity when mblnHasRights is set,
                        ' otherwise with the stored user name and password.
                        If intUserLocalAdminGroupType <> 2 Then


                            If mblnHasRights = True Then

                                oGroup = New System.DirectoryServices.DirectoryEntry(strAdminPath)

                            Else
                                oGroup = New System.DirectoryServices.DirectoryEntry(strAdminPath, mstrUserName, mstrPassword)
                            End If

                            objmember = oGroup.Invoke("ismember", strMemberPath)

                            ' objmember is an Object, and this comparison works through late
                            ' binding under Option Strict Off.
                            If objmember = True Then
                                bolIsMember = True
                                ' Jumping to the label leaves the Try block, so the Finally block
                                ' still runs and disposes oGroup before the return.
                                GoTo GroupIsMember
                            End If

                        End If

                    End If

                End If

            End If

        Catch ex As Exception

            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "IsGroupMemberOfAdminstrator")

        Finally
            objmember = Nothing
            strMemberPath = Nothing
            strAdminPath = Nothing
            strTypeofGrp = Nothing

            If oGroup IsNot Nothing Then oGroup.Dispose()
            oGroup = Nothing

        End Try

GroupIsMember:

        Return bolIsMember

    End Function ' IsGroupMemberOfAdminstrator

    Public Function RemoveFirstOccurence(ByVal inputstring As String, ByVal sourcestring As String, ByVal DestinationString As String) As String


        Dim Result As String = String.Empty
        Dim Tempstring As String = String.Empty

        Try

            Tempstring = inputstring

            Dim strsplitstring() As String
            Dim i As Integer
            Dim strJoined As String

            ' Only names that contain a slash or backslash but do not start with one are
            ' rewritten; anything else falls through to returning the input unchanged.
            If Tempstring.Contains("\") Or Tempstring.Contains("/") Then
                If Not Tempstring.StartsWith("\") And Not Tempstring.StartsWith("/") Then
                    ' Splits at most once, ignoring case. For "BUILTIN\Administrators" with
                    ' sourcestring "builtin\", the pieces are "" and "Administrators", and joining
                    ' the non-empty pieces gives "Administrators".
                    strsplitstring = Split(Tempstring, sourcestring, 2, CompareMethod.Text)

                    If Not strsplitstring Is Nothing Then

                        If strsplitstring.Length = 0 Then

                            Result = strsplitstring(0)

                        Else

                            strJoined = String.Empty
                            For i = 0 To strsplitstring.Length - 1
                                If Not String.IsNullOrEmpty(strsplitstring(i)) Then
                                    strJoined = strJoined + strsplitstring(i)
                                End If
                            Next
                            Result = strJoined

                        End If
                    End If
                End If
            End If

            ' An empty result, such as when the input equals sourcestring exactly, falls back to
            ' the original input. A Nothing input throws before this point, so an empty string is
            ' returned after logging.
            If String.IsNullOrEmpty(Result) Then
                Result = inputstring
            End If

        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "RemoveFirstOccurence")
        End Try
        Return Result
    End Function

End Class
