' Gathers time zone, page file and physical disk details from a host through WMI, and registers a
' set of connection credentials with a connection manager object. Each query method opens a WMI
' service with WMIOpenObjectEx using the given host and credentials, runs one SELECT against a
' Win32 class, and copies properties into ByRef outputs. They share one error pattern: the MERR
' handler logs through WriteToLog, writes the code and message into varErrorInfo, and resumes at
' ME_EXIT so the WMI references are released and False is returned. Array outputs are reset first
' and grown one slot per item, and the count output holds the highest index rather than the number
' of items. Option Strict is off because every WMI and connection object is held as Object and its
' members are called late bound.
Option Strict Off
Option Explicit On

Imports System
Imports Microsoft.Win32
Imports System.Runtime.InteropServices
Imports FenleVex
Imports System.Management

Partial Module mFunctions
	
	'-----------------------------------------------------------------
	'Declarations
	'-----------------------------------------------------------------

    Public Function AddUserContextInfoOfDomainToConnMGR(ByRef objConMGR As Object, _
                                                        ByVal strDomainName As String, _
                                                        ByVal strHostName As String, _
                                                        ByVal strAccount As String, _
                                                        ByVal strAuthInfo As String, _
                                                        ByVal ConnectionStatusValue As ConMGRConnectionStatusEnum) As String
        ' Declared as Object, so the SetInfo calls below are late bound.
        Dim varNewCredentials As Object
        Dim strDomain As String
        Dim strUser As String

        ' When objConMGR is Nothing no connection is built, and the function returns Nothing
        ' because its result is never assigned.
        If Not objConMGR Is Nothing Then

            strDomain = strDomainName
            strUser = strAccount

            'init the ConnectAs Info object
            varNewCredentials = New ConnectAsInfo
            ' The domain name also serves as the connection ID, so the string returned on success
            ' is the same value that identifies the new entry.
            varNewCredentials.SetInfo(ConMGRPropertyEnum.ConMgrPropertyConnectionID, strDomain)
            varNewCredentials.SetInfo(ConMGRPropertyEnum.ConMGRPropertyDomainName, strDomainName)
            varNewCredentials.SetInfo(ConMGRPropertyEnum.ConMGRPropertyHostName, strHostName)
            varNewCredentials.SetInfo(ConMGRPropertyEnum.ConMGRPropertyUserName, strUser)
            varNewCredentials.SetInfo(ConMGRPropertyEnum.ConMGRPropertyPassword, strAuthInfo)
            varNewCredentials.SetInfo(ConMGRPropertyEnum.ConMGRPropertyConnectionStatus, ConnectionStatusValue)

            ' The result of AddConnection decides the return value: the domain name on True,
            ' Nothing otherwise.
            If objConMGR.AddConnection(varNewCredentials) Then
                'everything is well
                AddUserContextInfoOfDomainToConnMGR = strDomain
            Else
                AddUserContextInfoOfDomainToConnMGR = Nothing
            End If
        End If

        varNewCredentials = Nothing

    End Function

    ''' <summary>
    ''' Returns True when Win32_TimeZone yields at least one instance. strTimeZone then holds the
    ''' Caption of the last instance whose Caption is not DBNull, or DB_NULL_STRING if every Caption
    ''' is DBNull.
    ''' </summary>
    Public Function GetTimeZoneInfo(ByVal strTargetHostName As String, ByVal strUserName As String, ByVal strPassword As String, ByRef strTimeZone As String, ByRef varErrorInfo As Object) As Boolean

        On Error GoTo MERR
        Dim objWBEMService As Object
        Dim objWBEMServiceColl As Object
        Dim objWBEMServiceMW As Object
        Dim bOK As Boolean
        Dim lngErr As Integer
        Dim strErrMsg As String

        objWBEMService = Nothing
        bOK = False

        ' Reset before any WMI call, so every failing path leaves the caller with DB_NULL_STRING
        ' instead of an earlier value.
        strTimeZone = DB_NULL_STRING

        ' On failure it jumps to ME_EXIT with bOK still False; varErrorInfo has been passed to
        ' WMIOpenObjectEx, and this method writes nothing more to it on that path.
        If Not WMIOpenObjectEx(strTargetHostName, WMI_V2_NAMESPACE, strUserName, strPassword, objWBEMService, varErrorInfo) Then
            GoTo ME_EXIT
        End If
        objWBEMServiceColl = objWBEMService.ExecQuery("SELECT * FROM Win32_TimeZone")
        ' A Nothing collection also returns False without writing to varErrorInfo.
        If objWBEMServiceColl Is Nothing Then
            GoTo ME_EXIT
        Else
            If objWBEMServiceColl.Count > 0 Then
                ' Each instance overwrites strTimeZone, so with several instances the last one
                ' wins.
                For Each objWBEMServiceMW In objWBEMServiceColl
                    If Not IsDBNull(objWBEMServiceMW.Caption) Then
                        strTimeZone = objWBEMServiceMW.Caption
                    End If
                Next
                bOK = True
            Else
                bOK = False
                ' Row 0 carries the error code, here -1 for an empty result, and row 1 carries the
                ' message. The other methods in this module write the same layout.
                varErrorInfo(0, 1) = 0
                varErrorInfo(0, 2) = -1
                varErrorInfo(1, 1) = 1
                varErrorInfo(1, 2) = "No Time Zone information available or WMI returned an error."
            End If
        End If
ME_EXIT:
        GetTimeZoneInfo = bOK
        objWBEMService = Nothing
        objWBEMServiceColl = Nothing
        Exit Function

' Resume ME_EXIT sends the error path through the same cleanup and return as the normal path.
MERR:
        lngErr = Err.Number
        strErrMsg = Err.Description
        WriteToLog(lngErr, strErrMsg, MODULE_NAME, "GetTimeZoneInfo")
        varErrorInfo(0, 1) = 0
        varErrorInfo(0, 2) = lngErr
        varErrorInfo(1, 1) = 1
        varErrorInfo(1, 2) = strErrMsg
        bOK = False
        Resume ME_EXIT

    End Function

    ''' <summary>
    ''' Fills astrPageFileLocations with the Name of each Win32_PageFile instance and sets
    ''' iNumPageFileLocations to the last index used.
    ''' </summary>
    Public Function GetPageFileLocations(ByVal strTargetHostName As String, ByVal strUserName As String, ByVal strPassword As String, ByRef astrPageFileLocations As String(), ByRef iNumPageFileLocations As Int16, ByRef varErrorInfo As Object) As Boolean

        On Error GoTo MERR
        Dim objWBEMService As Object
        Dim objWBEMServiceColl As Object
        Dim objWBEMServiceMW As Object
        Dim bOK As Boolean
        Dim lngErr As Integer
        Dim strErrMsg As String

        objWBEMService = Nothing
        ' -1 means no entries. It is incremented before each store, so it always equals the
        ' array's upper bound.
        iNumPageFileLocations = -1
        bOK = False

        ' Cleared so a caller never sees names left over from an earlier call.
        If Not IsNothing(astrPageFileLocations) Then
            astrPageFileLocations = Nothing
        End If


        If Not WMIOpenObjectEx(strTargetHostName, WMI_V2_NAMESPACE, strUserName, strPassword, objWBEMService, varErrorInfo) Then
            GoTo ME_EXIT
        End If
        objWBEMServiceColl = objWBEMService.ExecQuery("SELECT * FROM Win32_PageFile")
        If objWBEMServiceColl Is Nothing Then
            GoTo ME_EXIT
        Else
            If objWBEMServiceColl.Count > 0 Then
                For Each objWBEMServiceMW In objWBEMServiceColl
                    If Not IsDBNull(objWBEMServiceMW.Name) Then
                        ' Only instances with a non-null Name take a slot. Example: two named page
                        ' files take the counter from -1 to 0 to 1, which gives a two-element
                        ' array and a returned value of 1.
                        iNumPageFileLocations = iNumPageFileLocations + 1

                        ' The first entry creates the array. Later entries grow it by one with
                        ' Preserve so earlier names are kept.
                        If iNumPageFileLocations = 0 Then
                            ReDim astrPageFileLocations(iNumPageFileLocations)
                        Else
                            ReDim Preserve astrPageFileLocations(iNumPageFileLocations)
                        End If
                        astrPageFileLocations(iNumPageFileLocations) = objWBEMServiceMW.Name
                    End If
                Next
                ' True is returned even if every Name was DBNull, in which case the count stays -1
                ' and the array stays Nothing.
                bOK = True
            Else
                bOK = False
                varErrorInfo(0, 1) = 0
                varErrorInfo(0, 2) = -1
                varErrorInfo(1, 1) = 1
                varErrorInfo(1, 2) = "No Page File information available or WMI returned an error."
            End If
        End If
ME_EXIT:
        GetPageFileLocations = bOK
        objWBEMService = Nothing
        objWBEMServiceColl = Nothing
        Exit Function

MERR:
        lngErr = Err.Number
        strErrMsg = Err.Description
        WriteToLog(lngErr, strErrMsg, MODULE_NAME, "GetPageFileLocations")
        varErrorInfo(0, 1) = 0
        varErrorInfo(0, 2) = lngErr
        varErrorInfo(1, 1) = 1
        varErrorInfo(1, 2) = strErrMsg
        bOK = False
        Resume ME_EXIT

    End Function

    '************************************************************
    'Name : GetPageFileLocations_ForOtherPlatforms
    'Purpose : Returns page file info for non Windows platforms.
    'Return: bOK
    '-----------------------------------------------------------
    Public Function GetPageFileLocations_ForOtherPlatforms(ByVal strTargetHostName As String, ByVal strUserName As String, ByVal strPassword As String, ByRef astrPageFileLocations As String(), ByRef iNumPageFileLocations As Int16, ByRef varErrorInfo As Object) As Boolean

        On Error GoTo MERR
        Dim objWBEMService As Object
        Dim objWBEMServiceColl As Object
        Dim objWBEMServiceMW As Object
        Dim bOK As Boolean
        Dim lngErr As Integer
        Dim strErrMsg As String

        objWBEMService = Nothing
        iNumPageFileLocations = -1
        bOK = False

        If Not IsNothing(astrPageFileLocations) Then
            astrPageFileLocations = Nothing
        End If

        If Not WMIOpenObjectEx(strTargetHostName, WMI_V2_NAMESPACE, strUserName, strPassword, objWBEMService, varErrorInfo) Then
            GoTo ME_EXIT
        End If
        ' Differs from GetPageFileLocations in the WMI class it queries (Win32_PageFileUsage); the
        ' outputs and error handling follow the same pattern.
        objWBEMServiceColl = objWBEMService.ExecQuery("SELECT * FROM Win32_PageFileUsage")
        If objWBEMServiceColl Is Nothing Then
            GoTo ME_EXIT
        Else
            If objWBEMServiceColl.Count > 0 Then
                For Each objWBEMServiceMW In objWBEMServiceColl
                    If Not IsDBNull(objWBEMServiceMW.Name) Then
                        ' The same counting applies as in GetPageFileLocations: the value left
                        ' here is the highest index, one less than the number of names stored.
                        iNumPageFileLocations = iNumPageFileLocations + 1

                        If iNumPageFileLocations = 0 Then
                            ReDim astrPageFileLocations(iNumPageFileLocations)
                        Else
                            ReDim Preserve astrPageFileLocations(iNumPageFileLocations)
                        End If
                        astrPageFileLocations(iNumPageFileLocations) = objWBEMServiceMW.Name
                    End If
                Next
                bOK = True
            Else
                bOK = False
                varErrorInfo(0, 1) = 0
                varErrorInfo(0, 2) = -1
                varErrorInfo(1, 1) = 1
                varErrorInfo(1, 2) = "No Page File information available or WMI returned an error."
            End If
        End If
ME_EXIT:
        ' Reached from the normal path, the early exits and MERR alike.
        GetPageFileLocations_ForOtherPlatforms = bOK
        objWBEMService = Nothing
        objWBEMServiceColl = Nothing
        Exit Function

MERR:
        lngErr = Err.Number
        strErrMsg = Err.Description
        WriteToLog(lngErr, strErrMsg, MODULE_NAME, "GetPageFileLocations_ForOtherPlatforms")
        varErrorInfo(0, 1) = 0
        varErrorInfo(0, 2) = lngErr
        varErrorInfo(1, 1) = 1
        varErrorInfo(1, 2) = strErrMsg
        bOK = False
        Resume ME_EXIT

    End Function

    '************************************************************
    'Name : GetDiskInfoOfComputer
    'Purpose : Returns disk info of a computer.
    'Return: bOK
    '-----------------------------------------------------------
    Public Function GetDiskInfoOfComputer(ByVal strTargetHostName As String, ByVal strUserName As String, ByVal strPassword As String, _
                                          ByRef astrDisks As String(), ByRef aiNumberOfDiskPartitions As Int16(), ByRef adblDiskCapacity As Double(), _
                                          ByRef iNumDisks As Int16, ByRef varErrorInfo As Object) As Boolean
        On Error GoTo MERR
        Dim objWBEMService As Object
        Dim objWBEMServiceColl As Object
        Dim objWBEMServiceMW As Object
        Dim bOK As Boolean
        Dim lngErr As Integer
        Dim strErrMsg As String
        ' A single index shared by the three parallel output arrays, so entry i in each refers to
        ' the same disk.
        Dim iCount As Int16


        objWBEMService = Nothing
        iNumDisks = -1
        iCount = -1
        bOK = False

        ' All three arrays are cleared so that none keeps entries from a previous call.
        If Not IsNothing(astrDisks) Then
            astrDisks = Nothing
        End If
        If Not IsNothing(adblDiskCapacity) Then
            adblDiskCapacity = Nothing
        End If
        If Not IsNothing(aiNumberOfDiskPartitions) Then
            aiNumberOfDiskPartitions = Nothing
        End If
        If Not WMIOpenObjectEx(strTargetHostName, WMI_V2_NAMESPACE, strUserName, strPassword, objWBEMService, varErrorInfo) Then
            GoTo ME_EXIT
        End If
        objWBEMServiceColl = objWBEMService.ExecQuery("SELECT * FROM Win32_DiskDrive")
        If objWBEMServiceColl Is Nothing Then
            GoTo ME_EXIT
        Else
            If objWBEMServiceColl.Count > 0 Then
                For Each objWBEMServiceMW In objWBEMServiceColl
                    ' Every disk gets a slot whether or not its properties are null, unlike the
                    ' page file methods, so the arrays stay aligned by index.
                    iCount = iCount + 1
                    If iCount = 0 Then
                        ReDim astrDisks(iCount)
                        ReDim adblDiskCapacity(iCount)
                        ReDim aiNumberOfDiskPartitions(iCount)
                    Else
                        ReDim Preserve astrDisks(iCount)
                        ReDim Preserve adblDiskCapacity(iCount)
                        ReDim Preserve aiNumberOfDiskPartitions(iCount)
                    End If
                    ' Err is cleared before each property read so the following Err.Number check
                    ' reflects only that read, and it is logged under this method's name.
                    Err.Clear()
                    If Not IsDBNull(objWBEMServiceMW.Caption) Then
                        astrDisks(iCount) = objWBEMServiceMW.Caption
                    End If
                    If Err.Number <> 0 Then
                        WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetDiskInfoOfComputer")
                    End If
                    Err.Clear()
                    ' If Partitions is DBNull the slot keeps its default of 0.
                    If Not IsDBNull(objWBEMServiceMW.Partitions) Then
                        aiNumberOfDiskPartitions(iCount) = objWBEMServiceMW.Partitions
                    End If
                    If Err.Number <> 0 Then
                        WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetDiskInfoOfComputer")
                    End If
                    Err.Clear()
                    If Not IsDBNull(objWBEMServiceMW.Size) Then
                        ' Size is divided by CONVERT_FROM_BYTES_TO_GBYTES; a DBNull Size leaves
                        ' the slot at 0.
                        adblDiskCapacity(iCount) = objWBEMServiceMW.Size / CONVERT_FROM_BYTES_TO_GBYTES
                    End If
                    If Err.Number <> 0 Then
                        WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetDiskInfoOfComputer")
                    End If

                Next
                ' Set after the loop, so True means every disk in the collection was given a slot.
                bOK = True
            Else
                bOK = False
                varErrorInfo(0, 1) = 0
                varErrorInfo(0, 2) = -1
                varErrorInfo(1, 1) = 1
                varErrorInfo(1, 2) = "No Disk Information available or WMI returned an error."
            End If
        End If
ME_EXIT:
        ' Assigned at ME_EXIT, which both the normal path and MERR reach, so iNumDisks is the
        ' highest index given a slot. Example: three disks give 2; an empty or failed query gives
        ' -1.
        iNumDisks = iCount
        GetDiskInfoOfComputer = bOK
        objWBEMService = Nothing
        objWBEMServiceColl = Nothing
        ' This method also releases the loop variable, which the other query methods leave in
        ' place.
        objWBEMServiceMW = Nothing
        Exit Function

MERR:
        lngErr = Err.Number
        strErrMsg = Err.Description
        ' The method name is passed so the log entry identifies where the error was raised.
        WriteToLog(lngErr, strErrMsg, MODULE_NAME, "GetDiskInfoOfComputer")
        varErrorInfo(0, 1) = 0
        varErrorInfo(0, 2) = lngErr
        varErrorInfo(1, 1) = 1
        varErrorInfo(1, 2) = strErrMsg
        bOK = False
        Resume ME_EXIT
    End Function

End Module
