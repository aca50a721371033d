' Queries a host through WMI in the root\cimv2 namespace for computer-system properties, the
' domain name, a list of processors and the BIOS version. Every public function has the same
' shape: open a connection with WMIOpenObjectEx, run one SELECT over a Win32 class, copy fields
' from each returned instance into ByRef outputs, and report through a Boolean result plus
' varErrorInfo. Errors that reach PROC_ERR are logged with WriteToLog, packed into a two-element
' number/description array in varErrorInfo, and then resume at PROC_EXIT, which assigns the result
' and drops the object references. Option Strict Off is required because the WMI objects are
' reached through late-bound Object variables.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Runtime.InteropServices
Imports System
Imports System.Data.SqlClient
Imports System.DirectoryServices
Imports Microsoft.Win32
Imports System.ComponentModel
Imports System.Runtime.Serialization.Formatters.Soap
Imports System.Runtime.Serialization.Formatters
Imports System.Management
Imports FenleVex

Partial Module mFunctions
    ''' <summary>
    ''' Each optional ByRef output works as an opt-in flag. A field is read only when the caller
    ''' passes a variable whose value differs from its default sentinel (-1, "-1" or -1.1), so
    ''' omitted arguments are never queried. For example, passing a String variable holding "" for
    ''' strSystemModel requests the model, but a variable that already holds "-1" is skipped and
    ''' left unchanged.
    ''' </summary>
    Public Function GetComputerSystemProperties(ByVal strTargetHostName As String, _
                                                ByVal strUserName As String, _
                                                ByVal strPassword As String, _
                                                ByRef varErrorInfo As Object, _
                                       Optional ByRef iNumberOfProcessors As Short = -1, _
                                       Optional ByRef strSystemManufacturer As String = "-1", _
                                       Optional ByRef strSystemModel As String = "-1", _
                                       Optional ByRef strSystemType As String = "-1", _
                                       Optional ByRef dblTotalPhysicalMemory As Double = -1.1, _
                                       Optional ByRef strCurrentlyLoggedonUser As String = "-1") As Boolean
        On Error GoTo PROC_ERR

        Dim bResult As Boolean
        Dim objWMIConnectedServer As Object = Nothing
        Dim objComputerSystem As Object
        Dim objComputerSystemSet As Object

        bResult = False

        ' When the connection cannot be opened, bResult stays False and this function does not
        ' write varErrorInfo itself.
        If WMIOpenObjectEx(strTargetHostName, "root\cimv2", strUserName, strPassword, objWMIConnectedServer, varErrorInfo) = True Then
            objComputerSystemSet = objWMIConnectedServer.ExecQuery("SELECT * FROM Win32_ComputerSystem")
            ' A Nothing result set exits with False and leaves varErrorInfo untouched, unlike the
            ' empty-set case below.
            If objComputerSystemSet Is Nothing Then
                GoTo PROC_EXIT
            End If
            If objComputerSystemSet.Count > 0 Then
                ' Outputs are overwritten on each pass, so if WMI returns more than one instance,
                ' the values from the last instance are kept.
                For Each objComputerSystem In objComputerSystemSet
                    If iNumberOfProcessors <> -1 Then
                        Err.Clear()
                        ' The request sentinel is replaced before the read, so a null
                        ' NumberOfProcessors leaves -1 rather than the caller's flag value.
                        iNumberOfProcessors = -1
                        If Not IsDBNull(objComputerSystem.NumberOfProcessors) Then
                            iNumberOfProcessors = objComputerSystem.NumberOfProcessors
                        End If
                        If Err.Number <> 0 Then
                            Call WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetComputerSystemProperties-Number Of Processors")
                        End If
                    End If
                    If strSystemManufacturer <> "-1" Then
                        Err.Clear()
                        ' Resetting to Nothing means a null property yields Nothing, which also
                        ' stops the same variable from counting as a request on a later call
                        ' unless the caller sets it again.
                        strSystemManufacturer = Nothing
                        If Not IsDBNull(objComputerSystem.Manufacturer) Then
                            strSystemManufacturer = objComputerSystem.Manufacturer
                        End If
                        If Err.Number <> 0 Then
                            Call WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetComputerSystemProperties-System Manufacturer")
                        End If
                    End If
                    If strSystemType <> "-1" Then
                        Err.Clear()
                        strSystemType = Nothing
                        If Not IsDBNull(objComputerSystem.SystemType) Then
                            strSystemType = objComputerSystem.SystemType
                        End If
                        If Err.Number <> 0 Then
                            Call WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetComputerSystemProperties-System Type")
                        End If
                    End If
                    If strSystemModel <> "-1" Then
                        Err.Clear()
                        strSystemModel = Nothing
                        If Not IsDBNull(objComputerSystem.Model) Then
                            strSystemModel = objComputerSystem.Model
                        End If
                        If Err.Number <> 0 Then
                            Call WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetComputerSystemProperties-System Model")
                        End If
                    End If

                    ' The -1.1 default marks "not requested", and the value is reset to -1 before
                    ' the read, so a null reading returns -1, not the sentinel.
                    If dblTotalPhysicalMemory <> -1.1 Then
                        'Win32_ComputerSystem.TotalPhysicalMemory is in Bytes
                        Err.Clear()
                        dblTotalPhysicalMemory = -1
                        If Not IsDBNull(objComputerSystem.TotalPhysicalMemory) Then
                            ' Divides bytes by 1048576 to give mebibytes, for example 8589934592
                            ' bytes / 1048576 = 8192.
                            dblTotalPhysicalMemory = objComputerSystem.TotalPhysicalMemory / (1024 * 1024)
                        End If
                        If Err.Number <> 0 Then
                            Call WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetComputerSystemProperties-Total Physical Memory")
                        End If
                    End If

                    If strCurrentlyLoggedonUser <> "-1" Then
                        Err.Clear()
                        strCurrentlyLoggedonUser = Nothing
                        If Not IsDBNull(objComputerSystem.UserName) Then
                            strCurrentlyLoggedonUser = objComputerSystem.UserName
                        End If
                        If Err.Number <> 0 Then
                            Call WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetComputerSystemProperties - Currently Logged on User")
                        End If

                    End If
                Next

                ' True once the set is non-empty, even if individual properties were null and came
                ' back as -1 or Nothing.
                bResult = True
            Else
                bResult = False
                ' This replaces varErrorInfo with a fresh two-element array whose code -1 marks an
                ' empty result rather than a WMI error number.
                varErrorInfo = New Object(1) {}
                varErrorInfo(0) = -1
                varErrorInfo(1) = "No Computer System Information available or WMI returned an error."
            End If
        End If

' Both the normal path and PROC_ERR pass through here, so the return value is always set from
' bResult.
PROC_EXIT:
        GetComputerSystemProperties = bResult

        objWMIConnectedServer = Nothing
        objComputerSystem = Nothing
        objComputerSystemSet = Nothing

        Exit Function
PROC_ERR:
        Dim strErrDesc As String
        Dim lErrNumber As Integer

        lErrNumber = Err.Number
        strErrDesc = Err.Description

        Call WriteToLog(lErrNumber, strErrDesc, MODULE_NAME, "GetComputerSystemProperties")

        ' ReDim on the Object parameter gives the caller a two-element array: index 0 holds the
        ' error number and index 1 the description.
        ReDim varErrorInfo(1)
        varErrorInfo(0) = lErrNumber
        varErrorInfo(1) = strErrDesc

        bResult = False
        Resume PROC_EXIT
    End Function
    ''' <summary>
    ''' Returns the Domain property of Win32_ComputerSystem in strUserDNSDomain. When several
    ''' instances exist, the last one wins, and a null Domain on that instance leaves Nothing.
    ''' </summary>
    Public Function GetUserDNSDomain(ByVal strTargetHostName As String, _
                                     ByVal strUserName As String, _
                                     ByVal strPassword As String, _
                                     ByRef strUserDNSDomain As String, _
                                     ByRef varErrorInfo As Object) As Boolean
        On Error GoTo PROC_ERR

        Dim bResult As Boolean
        Dim objWMIConnectedServer As Object = Nothing
        Dim objComputerSystem As Object
        Dim objComputerSystemSet As Object

        bResult = False

        If WMIOpenObjectEx(strTargetHostName, "root\cimv2", strUserName, strPassword, objWMIConnectedServer, varErrorInfo) = True Then
            objComputerSystemSet = objWMIConnectedServer.ExecQuery("SELECT * FROM Win32_ComputerSystem")
            If objComputerSystemSet Is Nothing Then
                GoTo PROC_EXIT
            End If
            If objComputerSystemSet.Count > 0 Then
                For Each objComputerSystem In objComputerSystemSet

                    'Win32_ComputerSystem.Domain Retrieves the name of the domain to which a computer belongs.
                    strUserDNSDomain = Nothing
                    ' The output is cleared on every iteration before the read, so a null value
                    ' never keeps a value read from an earlier instance.
                    Err.Clear()
                    If Not IsDBNull(objComputerSystem.Domain) Then
                        strUserDNSDomain = objComputerSystem.Domain
                    End If
                    If Err.Number <> 0 Then
                        Call WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetComputerSystemProperties - User DNS Domain Name")
                    End If

                Next

                bResult = True
            Else
                ' An empty set reports failure through the same -1/message array used by the other
                ' functions.
                bResult = False
                varErrorInfo = New Object(1) {}
                varErrorInfo(0) = -1
                varErrorInfo(1) = "No Computer System Information available or WMI returned an error."
            End If
        End If

PROC_EXIT:
        GetUserDNSDomain = bResult

        objWMIConnectedServer = Nothing
        objComputerSystem = Nothing
        objComputerSystemSet = Nothing

        Exit Function
PROC_ERR:
        Dim strErrDesc As String
        Dim lErrNumber As Integer

        lErrNumber = Err.Number
        strErrDesc = Err.Description

        Call WriteToLog(lErrNumber, strErrDesc, MODULE_NAME, "GetUserDNSDOMAIN")

        ReDim varErrorInfo(1)
        varErrorInfo(0) = lErrNumber
        varErrorInfo(1) = strErrDesc

        bResult = False
        Resume PROC_EXIT
    End Function
    ''' <summary>
    ''' Fills astrProcessors with one formatted string per Win32_Processor instance. iNumProcessors
    ''' receives the highest index used, not the count: two processors give indices 0 and 1 and
    ''' iNumProcessors = 1. When there are no processors, or a failure occurs, it is -1 and
    ''' astrProcessors is Nothing.
    ''' </summary>
    Public Function GetProcessorsInComputer(ByVal strTargetHostName As String, _
                                            ByVal strUserName As String, _
                                            ByVal strPassword As String, _
                                            ByRef astrProcessors() As String, _
                                            ByRef iNumProcessors As Short, _
                                            ByRef varErrorInfo As Object) As Boolean
        On Error GoTo PROC_ERR

        Dim bResult As Boolean
        Dim objWMIConnectedServer As Object = Nothing
        Dim objProcessorInfo As Object
        Dim objProcessorSet As Object
        Dim iNumProcessors_Renamed As Short
        Dim iMhz As Integer
        Dim lErrNumber As Integer
        Dim strErrDesc As String
        Dim strProcDesc As String
        Dim strManufacturer As String
        Dim strProc As String

        ' The counter starts at -1 so that the first increment makes it 0, the first array index.
        iNumProcessors_Renamed = -1
        iNumProcessors = -1
        ' Clearing the caller's array first means no stale entries survive if the query fails.
        If Not IsNothing(astrProcessors) Then
            astrProcessors = Nothing
        End If

        bResult = False
        If WMIOpenObjectEx(strTargetHostName, "root\cimv2", strUserName, strPassword, objWMIConnectedServer, varErrorInfo) = True Then
            objProcessorSet = objWMIConnectedServer.ExecQuery("SELECT * FROM Win32_Processor")
            If objProcessorSet Is Nothing Then
                GoTo PROC_EXIT
            End If
            If objProcessorSet.Count > 0 Then
                '-> Retrieve Information about each installed Processor.
                '-> Use Win32_Processor WMI class.
                For Each objProcessorInfo In objProcessorSet
                    ' The counter is incremented before the reads so it always equals the index of
                    ' the current processor.
                    iNumProcessors_Renamed = iNumProcessors_Renamed + 1
                    '******************
                    '> Processor Description
                    strProcDesc = Nothing
                    Err.Clear()
                    If Not IsDBNull(objProcessorInfo.DESCRIPTION) Then
                        strProcDesc = Trim(objProcessorInfo.DESCRIPTION)
                    End If
                    If Err.Number <> 0 Then
                        Call WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetProcessorsInComputer-Processor Description")
                    End If

                    '******************
                    '> Processor Manufacturer
                    strManufacturer = Nothing
                    Err.Clear()
                    If Not IsDBNull(objProcessorInfo.Manufacturer) Then
                        strManufacturer = Trim(objProcessorInfo.Manufacturer)
                    End If
                    If Err.Number <> 0 Then
                        Call WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetProcessorsInComputer-Processor Manufacturer")
                    End If

                    '******************
                    '> Processor Clock Speed
                    iMhz = -1
                    Err.Clear()
                    If Not IsDBNull(objProcessorInfo.MaxClockSpeed) Then
                        iMhz = objProcessorInfo.MaxClockSpeed
                    End If
                    If Err.Number <> 0 Then
                        Call WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetProcessorsInComputer-Processor Clock Speed")
                    End If

                    '******************
                    '-> Redimension array for processor information
                    If iNumProcessors_Renamed = 0 Then
                        ' The first element needs a plain ReDim because the array was set to
                        ' Nothing above. Later passes use ReDim Preserve to grow by one and keep
                        ' earlier strings.
                        ReDim astrProcessors(iNumProcessors_Renamed)
                    Else
                        ReDim Preserve astrProcessors(iNumProcessors_Renamed)
                    End If

                    '******************
                    '-> Build and copy the string in the destination array
                    strProc = Nothing
                    ' Description and manufacturer are joined with a space even when either is
                    ' Nothing, so a missing part leaves an extra space.
                    strProc = strProcDesc & " " & strManufacturer
                    ' Clock speed is appended only when it is positive; with description "X",
                    ' manufacturer "Y" and 2400, the result is "X Y 2400 MHz".
                    If iMhz > 0 Then
                        strProc = strProc & " " & iMhz & " MHz"
                    End If
                    astrProcessors(iNumProcessors_Renamed) = strProc
                    '******************
                Next

                bResult = True
            Else
                bResult = False
                varErrorInfo = New Object(1) {}
                varErrorInfo(0) = -1
                varErrorInfo(1) = "No Processor information available or WMI returned an error."
            End If
        End If

PROC_EXIT:
        ' The counter is copied here so that the error path also returns it, either as -1 or as
        ' the last index reached before the error.
        iNumProcessors = iNumProcessors_Renamed
        GetProcessorsInComputer = bResult

        objWMIConnectedServer = Nothing
        objProcessorInfo = Nothing
        objProcessorSet = Nothing

        Exit Function
PROC_ERR:
        lErrNumber = Err.Number
        strErrDesc = Err.Description

        Call WriteToLog(lErrNumber, strErrDesc, MODULE_NAME, "GetProcessorsInComputer")

        ReDim varErrorInfo(1)
        varErrorInfo(0) = lErrNumber
        varErrorInfo(1) = strErrDesc

        bResult = False
        Resume PROC_EXIT
    End Function
    ''' <summary>
    ''' Returns the Version of Win32_BIOS in strBIOSVersion, trimmed. The value is reported as True
    ''' when at least one BIOS instance exists, even if its Version is null.
    ''' </summary>
    Public Function GetBIOSInformationofComputer(ByVal strTargetHostName As String, _
                                                 ByVal strUserName As String, _
                                                 ByVal strPassword As String, _
                                                 ByRef strBIOSVersion As String, _
                                                 ByRef varErrorInfo As Object) As Boolean
        On Error GoTo PROC_ERR
        Dim bResult As Boolean
        Dim objWMIConnectedServer As Object = Nothing
        Dim objBIOSInformation As Object
        Dim objBIOSInformationSet As Object

        ' The version is cleared once, up front, and not per instance. With several instances, the
        ' last non-null Version is kept, and Nothing is returned if all are null.
        strBIOSVersion = Nothing

        bResult = False
        If WMIOpenObjectEx(strTargetHostName, "root\cimv2", strUserName, strPassword, objWMIConnectedServer, varErrorInfo) = True Then
            objBIOSInformationSet = objWMIConnectedServer.ExecQuery("SELECT * FROM Win32_BIOS")
            If objBIOSInformationSet Is Nothing Then
                GoTo PROC_EXIT
            End If
            If objBIOSInformationSet.Count > 0 Then
                '-> Retrieve Information about each installed BIOS.
                '-> Use Win32_BIOS WMI class.
                For Each objBIOSInformation In objBIOSInformationSet

                    '******************
                    '> BIOS Version
                    Err.Clear()
                    ' Trim removes the padding spaces WMI strings may carry, so callers can
                    ' compare versions directly.
                    If Not IsDBNull(objBIOSInformation.Version) Then
                        strBIOSVersion = Trim(objBIOSInformation.Version)
                    End If
                    If Err.Number <> 0 Then
                        Call WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetBIOSInformationInComputer-BIOS Version")
                    End If

                    '******************
                Next

                bResult = True
            Else
                bResult = False
                varErrorInfo = New Object(1) {}
                varErrorInfo(0) = -1
                varErrorInfo(1) = "No BIOS Information available or WMI returned an error."
            End If
        End If

' The set and the instance references are released here on every exit path, including after an
' error.
PROC_EXIT:
        GetBIOSInformationofComputer = bResult

        objWMIConnectedServer = Nothing
        objBIOSInformationSet = Nothing
        objBIOSInformation = Nothing

        Exit Function
PROC_ERR:
        Dim strErrDesc As String
        Dim lErrNumber As Integer

        lErrNumber = Err.Number
        strErrDesc = Err.Description

        Call WriteToLog(lErrNumber, strErrDesc, MODULE_NAME, "GetBIOSInformationofComputer")

        ReDim varErrorInfo(1)
        varErrorInfo(0) = lErrNumber
        varErrorInfo(1) = strErrDesc

        bResult = False
        Resume PROC_EXIT
    End Function
End Module
