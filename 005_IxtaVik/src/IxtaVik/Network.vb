Imports System.Runtime.InteropServices

Namespace IxtaVik
Public Class Network

#Region "API"

    'structure to store the information about a server
    <StructLayout(LayoutKind.Sequential)> _
    Private Structure SERVER_INFO_100
        ''' <summary>
        ''' Field order and types must match the native structure, because PtrToStructure reads them
        ''' in declaration order.
        ''' </summary>
        Dim sv100_platform_id As Integer
        <MarshalAs(UnmanagedType.LPWStr)> Public sv100_name As String
    End Structure

    <StructLayout(LayoutKind.Sequential)> _
      Private Structure SHARE_INFO_1
        <MarshalAs(UnmanagedType.LPWStr)> Public netname As String
        Public FShareType As Integer
        <MarshalAs(UnmanagedType.LPWStr)> Public Remark As String
    End Structure

    <StructLayout(LayoutKind.Sequential)> _
    Private Structure SERVER_INFO_101
        Dim sv101_platform_id As Integer
        <MarshalAs(UnmanagedType.LPWStr)> Public sv101_name As String
        Dim sv101_version_major As Integer
        Dim sv101_version_minor As Integer
        Dim sv101_Type As Integer
        <MarshalAs(UnmanagedType.LPWStr)> Public sv101_commment As String
    End Structure

    'declaration of the API calls we will use to fill the ServerInfo structure
    <DllImport("netapi32.dll", SetLastError:=True, EntryPoint:= _
      "NetShareEnum", CharSet:=CharSet.Auto)> _
    Private Shared Function NetShareEnum(<MarshalAs(UnmanagedType.VBByRefStr)> ByRef p0 As String, ByVal p1 _
      As Integer, ByRef p2 As IntPtr, ByVal p3 As Integer, _
      ByRef p4 As Integer, ByRef p5 As Integer, ByRef p6 As Integer) _
      As Integer
    End Function

    <DllImport("netapi32.dll", SetLastError:=True, EntryPoint:="NetApiBufferFree", CharSet:=CharSet.Auto)> _
    Private Shared Function NetApiBufferFree(ByVal p0 As IntPtr) As Long
    End Function

    <DllImport("Netapi32.dll", SetLastError:=True, EntryPoint:="NetApiBufferFree", CharSet:=CharSet.Auto)> _
    Private Shared Function NetApiBufferFree(ByVal p0 As Integer) As Integer
    End Function

    <DllImport("kernel32", SetLastError:=True, EntryPoint:="lstrcpyA", CharSet:=CharSet.Auto)> _
    Private Shared Function lstrcpyA(<MarshalAs(UnmanagedType.VBByRefStr)> ByRef p0 As String, ByVal p1 As Integer) As Integer
    End Function

    ' since API constants are limited in VB, we will declare them here to make the API more 
    ' understandable
    <DllImport("netapi32", SetLastError:=True, EntryPoint:="NetServerEnum", CharSet:=CharSet.Unicode, ExactSpelling:=True)>
    Private Shared Function NetServerEnum(ByVal servername As IntPtr, ByVal level As Integer, ByRef bufptr As IntPtr, ByVal prefermaxlen As Integer, ByRef entriesread As Integer, ByRef totalentries As Integer, ByVal servertype As Integer, ByVal domain As IntPtr, ByVal resume_handle As IntPtr) As Integer
    End Function

    Private Const SV_TYPE_SERVER        As Integer = 2
    ''' <summary>
    ''' As an Integer this is negative, but only its bit pattern matters to the API.
    ''' </summary>
    Private Const SV_TYPE_DOMAIN_ENUM   As Integer = &H80000000
    Private Const SV_TYPE_DOMAIN_CTRL   As Integer = 8
    Private Const SV_TYPE_DOMAIN_BAKCTRL = &H10
    Private Const NoError As Integer = 0
    Private Const ERROR_MORE_DATA As Integer = 234


#End Region

    Public Function GetDomains(ByRef DomainNames() As String) As Integer
        Dim PDom As IntPtr
        Dim pBuf As IntPtr
        Dim PreferedMaxSize As Integer = -1
        Dim Level As Integer = 100
        Dim TotalRead As Integer
        Dim TotalEntries As Integer
        Dim ResumeHandle As IntPtr
        Dim SI100 As SERVER_INFO_100
        Dim i As Integer
        Dim Stat As Integer
        Dim TempErr As Integer = 0

        Try
            Stat = NetServerEnum(ResumeHandle, Level, _
              PDom, PreferedMaxSize, _
              TotalRead, TotalEntries, _
              SV_TYPE_DOMAIN_ENUM, _
              ResumeHandle, IntPtr.Zero)

            ' ERROR_MORE_DATA still counts as success; only the TotalRead entries actually
            ' returned are copied.
            If Stat = NoError OrElse Stat = ERROR_MORE_DATA Then
                Try
                    ' When TotalRead is 0 this gives an empty array, with upper bound -1.
                    ReDim Preserve DomainNames(TotalRead - 1)

                    ' we now have filled the buffer pointer, PDom, from the API call
                    ' with  a list of server information structures
                    pBuf = PDom

                    For i = 0 To TotalRead - 1
                        SI100 = CType(Marshal.PtrToStructure(pBuf, _
                          GetType(SERVER_INFO_100)), SERVER_INFO_100)

                        ' Populate the array
                        DomainNames(i) = SI100.sv100_name
                        ' Entries lie back to back; in a 32-bit process each is 8 bytes (platform
                        ' id plus name pointer), so entry 2 starts 16 bytes past PDom.
                        pBuf = New IntPtr(pBuf.ToInt64() + Marshal.SizeOf(SI100))
                    Next

                Catch ex As Exception
                    ' The caller then receives a Visual Basic error number rather than a network
                    ' API status.
                    TempErr = Err.Number
                End Try
            Else
                'The other API Errors
                TempErr = Stat
            End If
        Catch ex As Exception
            TempErr = Err.Number
        Finally
            ' The buffer is owned by netapi32 and is returned with NetApiBufferFree on every path,
            ' including after an exception.
            If IntPtr.Zero <> PDom Then
                NetApiBufferFree(PDom)
            End If
        End Try

        ' 0 means success; any other value is a network API status or a Visual Basic error number.
        GetDomains = TempErr
    End Function

    'Returns the list of Servers in a Domain
    Public Function GetServersInDomain(ByVal DomainName As String, ByRef ServerNames() As String) As Integer
        Dim TempErr As Integer = 0

        Try
            ' The local Err lives only inside this Try block, so Err in the Catch below is the
            ' Visual Basic error object again.
            Dim Err As Integer = FillWorkstations(DomainName, SV_TYPE_SERVER, ServerNames)
            If Not Err = 0 Then
                TempErr = Err
            End If
        Catch ex As Exception
            TempErr = Err.Number
        End Try

        GetServersInDomain = TempErr
    End Function

    ''' <summary>
    ''' Fills ServerNames with the names of machines of the given type bits in DomainName and
    ''' returns the status.
    ''' </summary>
    Private Function FillWorkstations(ByVal DomainName As String, ByVal ServerType As Integer, ByRef ServerNames() As String) As Integer
        Dim PWrk As IntPtr
        Dim bufptr As IntPtr
        Dim PreferedMaxSize As Integer = -1
        Dim Level As Integer = 101
        Dim TotalRead As Integer
        Dim TotalEntries As Integer
        Dim ResumeHandle As IntPtr
        Dim SI101 As SERVER_INFO_101
        Dim i As Integer
        Dim Stat As Integer
        Dim TempErr As Integer = 0
        Dim PDomain As IntPtr = IntPtr.Zero

        Try
            'call the API
            PDomain = Marshal.StringToHGlobalAuto(DomainName)
            Stat = NetServerEnum(ResumeHandle, Level, _
              PWrk, PreferedMaxSize, TotalRead, TotalEntries, _
              ServerType, PDomain, IntPtr.Zero)

            If Stat = NoError OrElse Stat = ERROR_MORE_DATA Then
                Try
                    ' obtain the dimensions for our Servers array
                    ReDim Preserve ServerNames(TotalRead - 1)

                    ' we now have filled the buffer pointer, PWork, from the API call
                    ' with  a list of server information structures
                    bufptr = PWrk

                    For i = 0 To TotalRead - 1
                        ' for each server found, fill an SI101 structure so we
                        ' have access to the data
                        SI101 = CType(Marshal.PtrToStructure(bufptr, _
                          GetType(SERVER_INFO_101)), SERVER_INFO_101)

                        ' populate the Servers array
                        ServerNames(i) = SI101.sv101_name.ToString
                        ' In a 32-bit process a SERVER_INFO_101 is 24 bytes (six 4-byte fields),
                        ' so entry i starts 24 * i bytes past PWrk.
                        bufptr = New IntPtr(bufptr.ToInt64() + Marshal.SizeOf(SI101))
                    Next

                Catch ex As Exception
                    TempErr = Err.Number
                End Try
            Else
                'Other API Errors
                TempErr = Stat
            End If
        Catch ex As Exception
            TempErr = Err.Number
        Finally
            If IntPtr.Zero <> PWrk Then
                NetApiBufferFree(PWrk)
            End If
            If IntPtr.Zero <> PDomain Then
                Marshal.FreeHGlobal(PDomain)
            End If
        End Try

        FillWorkstations = TempErr
    End Function

    'Returns the Domin Controllers
    Public Function GetDomainControllersInDomain(ByVal DomainName As String, ByRef ServerNames() As String) As Integer
        Dim TempErr As Integer = 0

        Try
            ' The two type bits are combined, 8 Or &H10 = &H18, so both primary and backup domain
            ' controllers are listed.
            Dim Err As Integer = FillWorkstations(DomainName, SV_TYPE_DOMAIN_CTRL Or SV_TYPE_DOMAIN_BAKCTRL, ServerNames)
            If Not Err = 0 Then
                TempErr = Err
            End If
        Catch ex As Exception
            TempErr = Err.Number
        End Try

        GetDomainControllersInDomain = TempErr
    End Function

    ''' <summary>
    ''' These are selector codes, not bit flags: SHARES_VISIBLE Or SHARES_HIDDEN is 3, which is
    ''' SHARES_ADMIN, not SHARES_VISIBLE_HIDDEN.
    ''' </summary>
    Public Enum ShareFolderType
        SHARES_VISIBLE = 1
        SHARES_ALL = 0
        SHARES_HIDDEN = 2
        SHARES_VISIBLE_HIDDEN = 5
        SHARES_ADMIN = 3
        SHARES_SPECIAL = 4
        SHARES_VISIBLE_HIDDEN_ADMIN = 6
        SHARES_VISIBLE_HIDDEN_ADMIN_SPECIAL = 7
    End Enum

    ''' <summary>
    ''' Fills ShareColl with the share names on ServerName that match SharedType; on failure
    ''' ShareColl is left as passed in.
    ''' </summary>
    Public Function GetSharesInServer(ByVal ServerName As String, ByVal SharedType As ShareFolderType, ByRef ShareColl() As String) As Integer
        ' &HFFFFFFFF as an Integer is -1, the same preferred length the other methods pass, asking
        ' the API to size the buffer itself.
        Const PARM_PREFMAX As Integer = &HFFFFFFFF

        ' pointers
        Dim pSI As IntPtr
        Dim pCurrSI As IntPtr
        Dim PI As IntPtr = IntPtr.Zero

        ' work variables
        Dim bufsize As Integer = 1
        Dim readed As Integer
        Dim SI1 As SHARE_INFO_1
        Dim SI1Size As Integer
        Dim Counter As Integer = 0
        Dim Stat As Integer
        Dim TotalRead As Integer
        Dim TotalEntries As Integer
        Dim TempErr As Integer = 0
        Dim SI1AllColl As List(Of String)

        Counter = 0
        TempErr = 0
        Try
            'call out the first time from the function to get the total buffer 
            'size needed. the second time we pass in the required buffer size 
            'and a reference to the buffer.
            'Available Since:	Windows NT 3.5 w/SP2
            Stat = NetShareEnum(ServerName, bufsize, PI, _
              PARM_PREFMAX, readed, TotalRead, TotalEntries)

            If Stat = NoError OrElse Stat = ERROR_MORE_DATA Then
                ' marshal the buffer held in PI returned by the API, this 
                ' copies the buffer to managed memory to make it easier
                ' for us to work with
                SI1Size = Marshal.SizeOf(GetType(SHARE_INFO_1))

                pSI = PI

                SI1AllColl = New List(Of String)

                ' cycle through and add each share to the array
                While Counter < readed

                    ' obtain the current ShareInfo1 struct
                    pCurrSI = New IntPtr(pSI.ToInt64())

                    ' obtain the current struct from the pointer
                    SI1 = DirectCast(Marshal.PtrToStructure(pCurrSI, _
                      GetType(SHARE_INFO_1)), SHARE_INFO_1)

                    'Only Add to the Array if the Shared Type is equal to the selected
                    If SharedType = ShareFolderType.SHARES_ALL Or SharedType = ShareFolderType.SHARES_VISIBLE_HIDDEN_ADMIN_SPECIAL Then
                        'All Shares are Selected
                        SI1AllColl.Add(SI1.netname)


                    ElseIf SharedType = ShareFolderType.SHARES_VISIBLE Or SharedType = ShareFolderType.SHARES_HIDDEN Or SharedType = ShareFolderType.SHARES_VISIBLE_HIDDEN Then

                        ' The visible, hidden and visible-hidden selectors all keep only entries
                        ' whose type is exactly 0.
                        If SI1.FShareType = 0 Then
                            SI1AllColl.Add(SI1.netname)
                        End If
                    ElseIf SharedType = ShareFolderType.SHARES_ADMIN And SI1.FShareType = &H80000000 Then
                        SI1AllColl.Add(SI1.netname)
                    ElseIf SharedType = ShareFolderType.SHARES_SPECIAL And SI1.FShareType = &H80000003 Then
                        SI1AllColl.Add(SI1.netname)
                    ElseIf SharedType = ShareFolderType.SHARES_VISIBLE_HIDDEN_ADMIN And SI1.FShareType <> &H80000003 Then
                        SI1AllColl.Add(SI1.netname)
                    End If

                    Counter = Counter + 1
                    ' In a 32-bit process a SHARE_INFO_1 is 12 bytes, so entry i starts 12 * i
                    ' bytes past PI.
                    pSI = New IntPtr(pSI.ToInt64() + SI1Size)

                End While

                ' If nothing matched, Count - 1 is -1 and the array becomes empty; CopyTo then
                ' overwrites whatever Preserve kept.
                ReDim Preserve ShareColl(SI1AllColl.Count - 1)
                SI1AllColl.CopyTo(ShareColl)

            Else
                TempErr = Stat
            End If
        Catch ex As Exception
            TempErr = Err.Number
        Finally
            If IntPtr.Zero <> PI Then
                ' release the memory
                NetApiBufferFree(PI)
            End If
        End Try

        GetSharesInServer = TempErr
    End Function

End Class
End Namespace
