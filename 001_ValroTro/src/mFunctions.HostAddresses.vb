Option Strict Off
Option Explicit On

Imports ValroTro.mPro
Imports FenleVex.VarConv
Imports System.Runtime.InteropServices


Partial Module mFunctions

    ''' <summary>
    ''' Inserts one status row into tblStatus of the given report database; the Src column receives
    ''' the domain name here, where SetReportStatus stores the host name.
    ''' </summary>
    Public Sub SetReportCollectionStatus(ByRef strDomainName As String, ByRef strHostName As String, ByRef strReportID As String, ByRef strReportName As String, ByRef strReportDBName As String, ByRef strStatus As String)
        On Error GoTo Err_

        Dim cnADO As Object = Nothing

        cnADO = CreateObject("ADODB.Connection")
        If OpenConnection(cnADO, strReportDBName) Then
            cnADO.Execute("Insert into tblStatus ([Src], [ReportName], [ReportStatus]) Values(" & Quotes(strDomainName) & "," & Quotes(strReportName) & "," & Quotes(strStatus) & ")", , adExecuteNoRecords)
            Call CloseConnection(cnADO)
        End If

' Reached on both the normal and the error path, so the connection is closed whichever way the
' insert ended.
Exit_:
        If Not (cnADO Is Nothing) Then
            Call CloseConnection(cnADO)
        End If

        Exit Sub
' Errors are logged and then resumed at Exit_, so callers are never told that the insert failed.
Err_:
        Call WriteToLog(Err.Number, Err.Description, MODULE_NAME, "SetReportCollectionStatus")
        Resume Exit_
    End Sub

    ''' <summary>
    ''' Same insert as SetReportCollectionStatus, but Src is the host name.
    ''' </summary>
    Public Sub SetReportStatus(ByRef strHostName As String, ByRef strReportID As String, ByRef strReportName As String, ByRef strReportDBName As String, ByRef strStatus As String)
        On Error GoTo Err_

        Dim cnADO As Object = Nothing

        cnADO = CreateObject("ADODB.Connection")
        If OpenConnection(cnADO, strReportDBName) Then
            cnADO.Execute("Insert into tblStatus ([Src], [ReportName], [ReportStatus]) Values(" & Quotes(strHostName) & "," & Quotes(strReportName) & "," & Quotes(strStatus) & ")", , adExecuteNoRecords)
            Call CloseConnection(cnADO)
        End If

Exit_:
        If Not (cnADO Is Nothing) Then
            Call CloseConnection(cnADO)
        End If

        Exit Sub
Err_:
        Call WriteToLog(Err.Number, Err.Description, MODULE_NAME, "SetReportStatus")
        Resume Exit_

    End Sub

    '-----------------------------------------------------------------------------------------------------------
    'Function IsCriticalErrorCode(lngErrorCode)
    'Description: Checks if a particular error code indicates the role server is not responding/not found
    'Parameters	: lngErrorCode (Long) - Error code to check
    'Returns	: True/False
    '-----------------------------------------------------------------------------------------------------------
    Public Function IsCriticalErrorCode(ByVal lngErrorCode As Integer) As Boolean
        Dim blnRetVal As Boolean

        blnRetVal = False
        ' Hex literals with the top bit set are negative Integer values in VB, so these three
        ' compare directly with an Integer error number such as Err.Number. Any other code,
        ' including zero, returns False.
        If (lngErrorCode = &H8007203A Or lngErrorCode = &H8007200F Or lngErrorCode = &H80072020) Then
            blnRetVal = True
        End If

        IsCriticalErrorCode = blnRetVal
    End Function

	'-----------------------------------------------------------------------------------------------------------
	'Function WMIOpenObjectEx(strHostName, strWMINameSpace, strUserName, strPassword, objBindedObjectReference, varErrorInfo)
	'Description: Opens a wmi namespace on the target computer
	'Parameters	: strHostName (String) - The target host on which wmi has to be opened
	'			  strWMINameSpace (String) - The namespace on which wmi has to be opened
	'Returns	: True/False; objBindedObjectReference receives the binded reference to the requested WMI object
	'-----------------------------------------------------------------------------------------------------------
    Public Function WMIOpenObjectEx(ByVal strHostName As String, ByVal strWMINameSpace As String, ByVal strUserName As String, ByVal strPassword As String, ByRef objBindedObjectReference As Object, ByRef varErrorInfo As Object) As Boolean
        ' Errors do not jump anywhere here; each step checks Err.Number itself, so Err must be
        ' cleared before any call whose failure is tested.
        On Error Resume Next

        Dim lngErrorCode As Integer
        Dim strErrorDescription As String
        Dim WMISvcObj As Object
        Dim blnRetVal As Boolean

        WMIOpenObjectEx = True

        blnRetVal = True

        ' If the locator cannot be created, the block below is skipped and the function returns
        ' True with no bound object.
        WMISvcObj = CreateObject("WbemScripting.SWbemLocator")

        If Not (WMISvcObj Is Nothing) Then
            Err.Clear()
            objBindedObjectReference = WMISvcObj.ConnectServer(strHostName, strWMINameSpace, strUserName, strPassword)

            ' On this error code the bind is retried with no host and empty credentials, which
            ' opens the namespace on the local machine; a remote bind never takes this branch
            ' unless it failed with exactly this code.
            If (Err.Number = &H80041064) Then
                Err.Clear()
                objBindedObjectReference = WMISvcObj.ConnectServer(, strWMINameSpace, "", "")
            End If

            If Err.Number Then
                ' The code stored in slot 0 comes from Err.Number,
                ' while slot 1 holds Err.Description; callers reading varErrorInfo get a
                ' two-element array of code and text.
                lngErrorCode = Err.Number
                strErrorDescription = Err.Description
                varErrorInfo = New Object(1) {}
                varErrorInfo(0) = lngErrorCode
                varErrorInfo(1) = strErrorDescription
                blnRetVal = False
            End If

            If Not (objBindedObjectReference Is Nothing) Then
                ' This runs even when an error was recorded above, as long as a bound object came
                ' back, so every later query through it uses this impersonation level.
                objBindedObjectReference.Security_.ImpersonationLevel = 3
            End If
        End If

        WMIOpenObjectEx = blnRetVal
    End Function

	Public Function Zap(ByVal strTableName As String, ByVal strDBName As String, Optional ByVal strCondition As String = "") As Boolean
		On Error GoTo Err_
		
		Dim cnADO As Object = Nothing
		
		' If the connection cannot be opened, Zap is never assigned and returns False without
		' logging anything.
		If OpenConnection(cnADO, strDBName) Then
			' strCondition is appended as raw SQL after " Where ", so it must be a complete
			' expression; an empty condition deletes every row in the table.
			Call cnADO.Execute("Delete from " & strTableName & IIf(Len(strCondition) > 0, " Where " & strCondition, ""), , adExecuteNoRecords)
			Call CloseConnection(cnADO)
			Zap = True
		End If
		
		Exit Function
Err_: 
		' Errors are logged and reported as False; the connection opened above is closed on
		' this path.
		Call WriteToLog(Err.Number, Err.Description, MODULE_NAME, "Zap")
		If Not (cnADO Is Nothing) Then
			Call CloseConnection(cnADO)
		End If
		Zap = False
	End Function

    '-----------------------------------------------------------------------------------------------------------
    'Function IsHostAvailable
    'Description: Checks if a host is available over the network
    'Parameters	: strTargetHostName (String) - The target host to be checked forn network availability
    '              lngStatusCode (Long) - Status code1 retrieved from WMI - Ref
    '              varErrorInfo (Variant) - Error info returned by the function
	'Returns	: True/False
	'-----------------------------------------------------------------------------------------------------------
    Public Function IsHostAvailable(ByVal strTargetHostName As String, ByRef lngStatusCode As Integer, ByRef varErrorInfo As Object) As Boolean
        On Error GoTo Err_

        Dim blnHostAvailable As Boolean
        Dim lngErrorInfo As Integer
        Dim strErrorDescription As String
        Dim eachWMIObject As Object
        Dim colWMIObjects As Object
        Dim WMISvcObj As Object

        WMISvcObj = Nothing

        lngStatusCode = -1

        ' The WMI connection is opened on the local machine, so the ping is sent from the computer
        ' running this code, not from the target.
        If WMIOpenObjectEx(vbNullString, "root\cimv2", vbNullString, vbNullString, WMISvcObj, varErrorInfo) Then
            colWMIObjects = WMISvcObj.ExecQuery("SELECT * FROM Win32_PingStatus WHERE Address = " & Quotes(strTargetHostName))

            ' Any returned row overwrites the -1 start value with a non-negative code, and a null
            ' StatusCode becomes 11003, so the host counts as available whenever the query returns
            ' a row; only an empty result leaves -1 and False.
            For Each eachWMIObject In colWMIObjects
                If Not IsDbNull(eachWMIObject.StatusCode) Then
                    lngStatusCode = eachWMIObject.StatusCode
                Else
                    lngStatusCode = 11003
                End If
            Next

            If lngStatusCode >= 0 Then
                blnHostAvailable = True
            End If
        End If

Exit_:
        IsHostAvailable = blnHostAvailable

        WMISvcObj = Nothing
        colWMIObjects = Nothing

        Exit Function

' Errors are logged, copied into varErrorInfo as code and text, and the function returns False;
' lngStatusCode keeps whatever value it had reached.
Err_:
        lngErrorInfo = Err.Number
        strErrorDescription = Err.Description
        Call WriteToLog(lngErrorInfo, strErrorDescription, MODULE_NAME, "IsHostAvailable")
        varErrorInfo = New Object(1) {}
        varErrorInfo(0) = lngErrorInfo
        varErrorInfo(1) = strErrorDescription
        blnHostAvailable = False

        Resume Exit_
    End Function

    '-----------------------------------------------------------------------------------------------------------
	'Function GetIPAddressOfComputer(strTargetHostName, strUserName, strPassword, lngAdapterIndex, strIPAddress, varErrorInfo)
	'Description: Gets the IPAddress of specified adapter from the target server
	'Parameters	: strTargetHostName (String) - The target server on which WMI is used to retrieve the ip address
	'			  strUserName (String) - The user name to use to authenticate with the target server
	'			  strPassword (String) - The password to use to elevate with the target server
	'			  lngAdapterIndex (Long) - The Index for the adapter of the target server on which IPAddress has to be retrieved
	'			  strIPAddress () (String) - The array containing the ipaddresses returned by the function - Ref
	'			  iNumIPAddresses (Length) - The number of ipaddress in the array - Ref
	'			  varErrorInfo (Variant) - Error info returned by the function
	'Returns	: True/False
	'-----------------------------------------------------------------------------------------------------------

    Public Function GetIPAddressOfComputer(ByVal strTargetHostName As String, ByVal strUserName As String, ByVal strPassword As String, ByVal lngAdapterIndex As Integer, ByRef astrIPAddresses() As String, ByRef iNumIPAddresses As Short, ByRef varErrorInfo As Object) As Boolean
        On Error GoTo Err_

        Dim i As Short
        Dim j As Short

        Dim blnRetVal As Boolean
        Dim lngErrorInfo As Integer
        Dim strErrorDescription As String
        Dim colNAC As Object
        Dim objNAC As Object

        Dim WMISvcObj As Object = Nothing

        ' i starts at -1 and ends as the highest filled index, so the count returned is one less
        ' than the number of addresses: two addresses give 1, none give -1.
        i = -1
        iNumIPAddresses = -1
        blnRetVal = False

        ' The out array is cleared first so a caller never sees entries left from an earlier call,
        ' even when this call fails.
        If Not IsNothing(astrIPAddresses) Then
            astrIPAddresses = Nothing
        End If

        ' When the bind fails, varErrorInfo has already been filled by WMIOpenObjectEx and the
        ' function returns False with a count of -1.
        If WMIOpenObjectEx(strTargetHostName, "root\cimv2", strUserName, strPassword, WMISvcObj, varErrorInfo) Then
            colNAC = WMISvcObj.ExecQuery("SELECT * FROM Win32_NetworkAdapterConfiguration WHERE IPEnabled = True AND Index = " & lngAdapterIndex)
            If Not (colNAC Is Nothing) Then
                ' Because of the IPEnabled filter, an adapter that exists but has IP disabled
                ' lands here with no rows and returns False with code -1.
                If colNAC.Count > 0 Then
                    ' Addresses from every matching adapter row are appended into one flat array
                    ' in the order WMI returns them.
                    For Each objNAC In colNAC
                        If Not IsDBNull(objNAC.IPAddress) Then

                            For j = Lbound(objNAC.IPAddress) To Ubound(objNAC.IPAddress)
                                i = i + 1
                                ' The first element is allocated without Preserve because the
                                ' array was just set to Nothing; later elements grow it by one and
                                ' keep the earlier values.
                                If i = 0 Then
                                    ReDim astrIPAddresses(i)
                                Else
                                    ReDim Preserve astrIPAddresses(i)
                                End If
                                astrIPAddresses(i) = objNAC.IPAddress(j)
                            Next
                        End If
                    Next
                    blnRetVal = True
                Else
                    blnRetVal = False

                    varErrorInfo = New Object(1) {}
                    varErrorInfo(0) = -1
                    varErrorInfo(1) = "No Network Adapter Configuration information available or WMI returned an error."
                End If
            End If
        End If
Exit_:
        iNumIPAddresses = i
        GetIPAddressOfComputer = blnRetVal

        WMISvcObj = Nothing
        colNAC = Nothing

        Exit Function

Err_:
        lngErrorInfo = Err.Number
        strErrorDescription = Err.Description
        Call WriteToLog(lngErrorInfo, strErrorDescription, MODULE_NAME, "GetIPAddressOfComputer")
        varErrorInfo = New Object(1) {}
        varErrorInfo(0) = lngErrorInfo
        varErrorInfo(1) = strErrorDescription
        blnRetVal = False

        Resume Exit_
    End Function

	'-----------------------------------------------------------------------------------------------------------
	'Function GetIPSubnetMasks(strTargetHostName, strUserName, strPassword, lngAdapterIndex, strIPSubnetMasks, varErrorInfo)
	'Description: Gets the IPSubnetMasks of specified adapter from the target server
	'Parameters	: strTargetHostName (String) - The target server on which WMI is used to retrieve the ip address
	'			  strUserName (String) - The user name to use to authenticate with the target server
	'			  strPassword (String) - The password to use to elevate with the target server
	'			  lngAdapterIndex (Long) - The Index for the adapter of the target server on which IPSubnetMasks has to be retrieved
	'			  strIPSubnetMasks () (String) - The array containing the IPSubnetMasks returned by the function - Ref
	'			  iNumIPSubnetMasks (Length) - The number of IPSubnetMasks in the array - Ref
	'			  varErrorInfo (Variant) - Error info returned by the function
	'Returns	: True/False
	'-----------------------------------------------------------------------------------------------------------

    Public Function GetIPSubnetMasks(ByVal strTargetHostName As String, ByVal strUserName As String, ByVal strPassword As String, ByVal lngAdapterIndex As Integer, ByRef astrIPSubnetMasks() As String, ByRef iNumIPSubnetMasks As Short, ByRef varErrorInfo As Object) As Boolean
        On Error GoTo Err_

        Dim i As Short
        Dim j As Short

        Dim blnRetVal As Boolean
        Dim lngErrorInfo As Integer
        Dim strErrorDescription As String
        Dim colNAC As Object
        Dim objNAC As Object

        Dim WMISvcObj As Object = Nothing

        ' As in GetIPAddressOfComputer, i ends as the last index, so three masks give a count of 2
        ' and none give -1.
        i = -1
        iNumIPSubnetMasks = -1
        blnRetVal = False

        ' Cleared first so stale masks from an earlier call are never returned.
        If Not IsNothing(astrIPSubnetMasks) Then
            astrIPSubnetMasks = Nothing
        End If

        If WMIOpenObjectEx(strTargetHostName, "root\cimv2", strUserName, strPassword, WMISvcObj, varErrorInfo) Then
            colNAC = WMISvcObj.ExecQuery("SELECT * FROM Win32_NetworkAdapterConfiguration WHERE IPEnabled = True and Index=" & lngAdapterIndex)
            If Not (colNAC Is Nothing) Then
                If colNAC.Count > 0 Then
                    For Each objNAC In colNAC
                        If Not IsDBNull(objNAC.IPSubnet) Then

                            For j = Lbound(objNAC.IPSubnet) To Ubound(objNAC.IPSubnet)
                                i = i + 1
                                If i = 0 Then
                                    ReDim astrIPSubnetMasks(i)
                                Else
                                    ReDim Preserve astrIPSubnetMasks(i)
                                End If
                                astrIPSubnetMasks(i) = objNAC.IPSubnet(j)
                            Next
                        End If
                    Next
                    blnRetVal = True
                Else
                    blnRetVal = False

                    varErrorInfo = New Object(1) {}
                    varErrorInfo(0) = -1
                    varErrorInfo(1) = "No Network Adapter Configuration information available or WMI returned an error."
                End If
            End If
        End If
Exit_:
        iNumIPSubnetMasks = i
        GetIPSubnetMasks = blnRetVal

        WMISvcObj = Nothing
        colNAC = Nothing

        Exit Function

Err_:
        lngErrorInfo = Err.Number
        strErrorDescription = Err.Description
        Call WriteToLog(lngErrorInfo, strErrorDescription, MODULE_NAME, "GetIPSubnetMasks")
        varErrorInfo = New Object(1) {}
        varErrorInfo(0) = lngErrorInfo
        varErrorInfo(1) = strErrorDescription
        blnRetVal = False

        Resume Exit_
    End Function

	'-----------------------------------------------------------------------------------------------------------
	'Function GetIPDefaultGateways(strTargetHostName, strUserName, strPassword, lngAdapterIndex, strIPGateways, varErrorInfo)
	'Description: Gets the IPGateways of specified adapter from the target server
	'Parameters	: strTargetHostName (String) - The target server on which WMI is used to retrieve the ip address
	'			  strUserName (String) - The user name to use to authenticate with the target server
	'			  strPassword (String) - The password to use to elevate with the target server
	'			  lngAdapterIndex (Long) - The Index for the adapter of the target server on which IPGateways has to be retrieved
	'			  strIPGateways () (String) - The array containing the IPGateways returned by the function - Ref
	'			  iNumIPGateways (Length) - The number of IPGateways in the array - Ref
	'             varErrorInfo (Variant) - Error info returned by the function
	'Returns	: True/False
	'-----------------------------------------------------------------------------------------------------------

    Public Function GetIPDefaultGateways(ByVal strTargetHostName As String, ByVal strUserName As String, ByVal strPassword As String, ByVal lngAdapterIndex As Integer, ByRef astrIPGateways() As String, ByRef iNumIPGateways As Short, ByRef varErrorInfo As Object) As Boolean
        On Error GoTo Err_

        Dim i As Short
        Dim j As Short

        Dim blnRetVal As Boolean
        Dim lngErrorInfo As Integer
        Dim strErrorDescription As String
        Dim colNAC As Object
        Dim objNAC As Object

        Dim WMISvcObj As Object = Nothing

        ' As in the other adapter readers, i ends as the last index, so one gateway gives a count
        ' of 0 and none give -1.
        i = -1
        iNumIPGateways = -1
        blnRetVal = False

        If Not IsNothing(astrIPGateways) Then
            astrIPGateways = Nothing
        End If
        If WMIOpenObjectEx(strTargetHostName, "root\cimv2", strUserName, strPassword, WMISvcObj, varErrorInfo) Then
            colNAC = WMISvcObj.ExecQuery("SELECT * FROM Win32_NetworkAdapterConfiguration WHERE IPEnabled = True and Index=" & lngAdapterIndex)
            If Not (colNAC Is Nothing) Then
                If colNAC.Count > 0 Then
                    For Each objNAC In colNAC
                        ' An adapter with no default gateway yields a null value and adds nothing,
                        ' but the function still returns True with a count of -1.
                        If Not IsDBNull(objNAC.DefaultIPGateway) Then
                            For j = Lbound(objNAC.DefaultIPGateway) To Ubound(objNAC.DefaultIPGateway)
                                i = i + 1
                                If i = 0 Then
                                    ReDim astrIPGateways(i)
                                Else
                                    ReDim Preserve astrIPGateways(i)
                                End If
                                ' Each gateway is converted with CStr before it is stored in the
                                ' string array.
                                astrIPGateways(i) = CStr(objNAC.DefaultIPGateway(j))
                            Next
                        End If
                    Next
                    blnRetVal = True
                Else
                    blnRetVal = False

                    varErrorInfo = New Object(1) {}
                    varErrorInfo(0) = -1
                    varErrorInfo(1) = "No Network Adapter Configuration information available or WMI returned an error."
                End If
            End If
        End If

Exit_:
        iNumIPGateways = i
        GetIPDefaultGateways = blnRetVal

        WMISvcObj = Nothing
        colNAC = Nothing

        Exit Function

Err_:
        lngErrorInfo = Err.Number
        strErrorDescription = Err.Description
        Call WriteToLog(lngErrorInfo, strErrorDescription, MODULE_NAME, "GetIPDefaultGateways")
        varErrorInfo = New Object(1) {}
        varErrorInfo(0) = lngErrorInfo
        varErrorInfo(1) = strErrorDescription
        blnRetVal = False

        Resume Exit_
    End Function

End Module
