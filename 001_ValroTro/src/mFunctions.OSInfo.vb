' Queries a local or remote computer through WMI for operating-system details, IP-enabled network
' adapters and registry strings, handing results back through ByRef parameters with a Boolean
' success flag. Most functions open a connection with WMIOpenObjectEx, run a query or fetch a
' class, and walk the returned objects into their outputs. On a raised error, each one logs
' through WriteToLog and fills varErrorInfo as a two-element array: (0) the error number and (1)
' the description. GetOSInfoOfComputer calls GetDisplayNameofLocaleID, which in turn reads the
' registry through GetRegistryValueName, to turn a locale ID into a display name. Each function
' releases its WMI references in ExitHandler, which both the normal path and ErrHandler reach.
Option Strict Off
Option Explicit On

Imports System.Management
Imports System.Runtime.InteropServices


Partial Module mFunctions
	
	
	'*********************************************************************************
	' Module:       mFunctions
	'
	' Description:  Contains widely used functions for DataCom class
	'*********************************************************************************
	
	' OS Related Queries
	Public Function GetOSInfoOfComputer(ByVal strTargetHostName As String, ByVal strUserName As String, ByVal strPassword As String, ByRef varErrorInfo As Object, Optional ByRef varSystemDirectory As Object = "Nothing", Optional ByRef varWindowsDirectory As Object = "Nothing", Optional ByRef varSystemLocale As Object = "Nothing", Optional ByRef varBootDevice As Object = "Nothing", Optional ByRef varOSCaption As Object = "Nothing") As Boolean
		
		' The optional outputs default to the string "Nothing", which acts as a marker. A field is
		' read and written only when the caller passed some other value, so a caller who wants a
		' field passes any variable not holding that exact string; a variable holding Nothing
		' compares as an empty string and is filled. Returns True once the query yields at least
		' one object.
		Const PROC_NAME As String = "GetOSInfoOfComputer"
		
		Dim lngErrNum As Integer
		Dim strErrDesc As String
		
		Dim objObjectSet As Object
		Dim objCurrObject As Object
		Dim strLocaleDisplayName As String
		Dim strLocaleID As String
		Dim wmiSWbemObjectSet As Object
		
		' Any runtime error, including one raised while reading a WMI property inside the loop,
		' transfers control to ErrHandler, and the function returns False.
		On Error GoTo ErrHandler
		
		strLocaleDisplayName = ""
		GetOSInfoOfComputer = False
		
		' This function is used to retrieve the operating system information of the target computer
		' Return True if the query is successful, and False if any error occur
		If WMIOpenObjectEx(strTargetHostName, "root\cimv2", strUserName, strPassword, wmiSWbemObjectSet, varErrorInfo) = True Then
			objObjectSet = wmiSWbemObjectSet.ExecQuery("SELECT * FROM Win32_OperatingSystem")
			' If the connection failed, varErrorInfo is whatever WMIOpenObjectEx left. A Nothing
			' result set falls through and returns False without touching varErrorInfo.
			If Not objObjectSet Is Nothing Then
				If objObjectSet.Count > 0 Then
					' Each instance overwrites the requested outputs, so if several objects came
					' back, the last one's values remain.
					For Each objCurrObject In objObjectSet
						' Get the OS Info
						If Not varSystemDirectory = "Nothing" Then
							
							' Cleared first so that a DBNull property leaves Nothing in the output
							' rather than the marker string.
							varSystemDirectory = Nothing
							Call Err.Clear()
							If Not IsDBNull(objCurrObject.SystemDirectory) Then
								varSystemDirectory = objCurrObject.SystemDirectory
							End If
							
							' Error logging
							If Err.Number <> 0 Then
								WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetOSInfoOfComputer-System Directory")
							End If
							
						End If
						
						If Not varSystemLocale = "Nothing" Then
							varSystemLocale = Nothing
							strLocaleID = Nothing
							Call Err.Clear()
							If Not IsDBNull(objCurrObject.Locale) Then
								strLocaleID = objCurrObject.Locale
								If Err.Number <> 0 Then
									WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetOSInfoOfComputer-System Locale")
								End If
								' The raw locale ID stays as the result unless the lookup below
								' succeeds, so a failed lookup still returns the ID itself.
								varSystemLocale = strLocaleID
								If Not ISEmpty(strLocaleID) Then
									' The locale ID is used as a registry value name; see
									' GetDisplayNameofLocaleID.
									If GetDisplayNameofLocaleID(strTargetHostName, strUserName, strPassword, CStr(varSystemLocale), strLocaleDisplayName, varErrorInfo) Then
										varSystemLocale = strLocaleDisplayName
									Else
										If Not IsNothing(varErrorInfo) Then
											WriteToLog(CInt(varErrorInfo(0)), CStr(varErrorInfo(1)), MODULE_NAME, "GetOSInfoOfComputer-GetDisplayNameofLocaleID error")
											' Reset after logging so this recoverable failure
											' leaves no error details behind when the function
											' still returns True.
											varErrorInfo = Nothing
										End If
									End If
								End If
							End If
						End If
						
						If Not varWindowsDirectory = "Nothing" Then
							varWindowsDirectory = Nothing
							Call Err.Clear()
							If Not IsDBNull(objCurrObject.WindowsDirectory) Then
								varWindowsDirectory = objCurrObject.WindowsDirectory
							End If
							
							' Error logging
							If Err.Number <> 0 Then
								WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetOSInfoOfComputer-Windows Directory")
							End If
							
						End If
						
						If Not varBootDevice = "Nothing" Then
							varBootDevice = Nothing
							Call Err.Clear()
							If Not IsDBNull(objCurrObject.BootDevice) Then
								varBootDevice = objCurrObject.BootDevice
							End If
							
							' Error logging
							If Err.Number <> 0 Then
								WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetOSInfoOfComputer-Boot Device")
							End If
							
						End If
						
						If Not varOSCaption = "Nothing" Then
							varOSCaption = Nothing
							Call Err.Clear()
							If Not IsDBNull(objCurrObject.Caption) Then
								varOSCaption = objCurrObject.Caption
							End If
							If Err.Number <> 0 Then
								WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetOSInfoOfComputer-OS Caption")
							End If
						End If
						
					Next objCurrObject
					' True here even if some individual fields came back as Nothing.
					GetOSInfoOfComputer = True
				Else
					' No operating system object found
					GetOSInfoOfComputer = False
					' -1 marks an empty result set, which keeps it apart from a WMI error number.
					ReDim varErrorInfo(1)
					varErrorInfo(0) = -1
					varErrorInfo(1) = "No Operating System Information available or WMI returned an error."
				End If
			End If
		End If
		
ExitHandler:
		' Reached from both the normal path and ErrHandler, so the references are released either
		' way.
		wmiSWbemObjectSet = Nothing
		objCurrObject = Nothing
		objObjectSet = Nothing
		Exit Function
		
ErrHandler:
		lngErrNum = Err.Number
		strErrDesc = Err.Description
		
		WriteToLog(lngErrNum, strErrDesc, MODULE_NAME, PROC_NAME)
		
		ReDim varErrorInfo(1)
		varErrorInfo(0) = lngErrNum
		varErrorInfo(1) = strErrDesc
		
		GetOSInfoOfComputer = False
		Resume ExitHandler
		
	End Function
	
	
	'Find the Windows Installation Drive
	Public Function GetSystemDriveInfo(ByVal strTargetHostName As String, ByVal strUserName As String, ByVal strPassword As String, ByRef varErrorInfo As Object, ByRef strSytemDrive As String) As Boolean
		
		' Fills strSytemDrive from the SystemDrive property, which ends as Nothing when the
		' property is DBNull. Uses the same connection, empty-set and error conventions as
		' GetOSInfoOfComputer, and the last instance wins.
		Const PROC_NAME As String = "GetSytemDrive"
		
		Dim lngErrNum As Integer
		Dim strErrDesc As String
		
		Dim objObjectSet As Object
		Dim objCurrObject As Object
		Dim strSystemDrive As String
		Dim wmiSWbemObjectSet As Object
		
		On Error GoTo ErrHandler
		
		strSystemDrive = ""
		GetSystemDriveInfo = False
		
		' This function is used to retrieve the operating system information of the target computer
		' Return True if the query is successful, and False if any error occur
		If WMIOpenObjectEx(strTargetHostName, "root\cimv2", strUserName, strPassword, wmiSWbemObjectSet, varErrorInfo) = True Then
			objObjectSet = wmiSWbemObjectSet.ExecQuery("SELECT * FROM Win32_OperatingSystem")
			If Not objObjectSet Is Nothing Then
				If objObjectSet.Count > 0 Then
					For Each objCurrObject In objObjectSet
						' Get the OS Info
						strSytemDrive = Nothing
						Call Err.Clear()
						If Not IsDBNull(objCurrObject.SystemDrive) Then
							strSytemDrive = objCurrObject.SystemDrive ' Get System Drive
						End If
						
						' Error logging
						If Err.Number <> 0 Then
							WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetOSInfoOfComputer-System Drive")
						End If
						
					Next objCurrObject
					GetSystemDriveInfo = True
				Else
					' No operating system object found
					GetSystemDriveInfo = False
					ReDim varErrorInfo(1)
					varErrorInfo(0) = -1
					varErrorInfo(1) = "No Operating System Information available or WMI returned an error."
				End If
			End If
		End If
		
ExitHandler:
		wmiSWbemObjectSet = Nothing
		objCurrObject = Nothing
		objObjectSet = Nothing
		Exit Function
		
ErrHandler:
		lngErrNum = Err.Number
		strErrDesc = Err.Description
		
		WriteToLog(lngErrNum, strErrDesc, MODULE_NAME, PROC_NAME & " Information")
		
		ReDim varErrorInfo(1)
		varErrorInfo(0) = lngErrNum
		varErrorInfo(1) = strErrDesc
		
		GetSystemDriveInfo = False
		Resume ExitHandler
		
	End Function
	
	
	''' <summary>
	''' Returns the Version property cut down to its first component. With "6.1.7601", the last dot
	''' is at position 4, so Mid keeps "6.1"; that still has a dot at position 2, so the second cut
	''' leaves "6". Likewise, "10.0.19045" becomes "10".
	''' </summary>
	Public Function GetOSVersion(ByVal strTargetHostName As String, ByVal strUserName As String, ByVal strPassword As String, ByRef varErrorInfo As Object, ByRef strOSVersion As String) As Boolean
		
		Const PROC_NAME As String = "GetOSVersion"
		
		Dim lngErrNum As Integer
		Dim strErrDesc As String
		
		Dim objObjectSet As Object
		Dim objCurrObject As Object
		Dim strSystemDrive As String
		Dim wmiSWbemObjectSet As Object
		
		On Error GoTo ErrHandler
		
		strSystemDrive = ""
		GetOSVersion = False
		
		' This function is used to retrieve the operating system information of the target computer
		' Return True if the query is successful, and False if any error occur
		If WMIOpenObjectEx(strTargetHostName, "root\cimv2", strUserName, strPassword, wmiSWbemObjectSet, varErrorInfo) = True Then
			objObjectSet = wmiSWbemObjectSet.ExecQuery("SELECT * FROM Win32_OperatingSystem")
			If Not objObjectSet Is Nothing Then
				If objObjectSet.Count > 0 Then
					For Each objCurrObject In objObjectSet
						' Get the OS Info
						strOSVersion = Nothing
						Call Err.Clear()
						If Not IsDBNull(objCurrObject.SystemDrive) Then
							
							strOSVersion = objCurrObject.Version
							' Get Version
							strOSVersion = Mid(strOSVersion, 1, InStrRev(strOSVersion, ".") - 1)
							If strOSVersion.Contains(".") Then
								strOSVersion = Mid(strOSVersion, 1, InStrRev(strOSVersion, ".") - 1)
							End If
							
						End If
						
						' Error logging
						If Err.Number <> 0 Then
							WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetOSInfoOfComputer-System Drive")
						End If
						
					Next objCurrObject
					GetOSVersion = True
				Else
					' No operating system object found
					GetOSVersion = False
					ReDim varErrorInfo(1)
					varErrorInfo(0) = -1
					varErrorInfo(1) = "No Operating System Information available or WMI returned an error."
				End If
			End If
		End If
		
ExitHandler:
		wmiSWbemObjectSet = Nothing
		objCurrObject = Nothing
		objObjectSet = Nothing
		Exit Function
		
ErrHandler:
		lngErrNum = Err.Number
		strErrDesc = Err.Description
		
		WriteToLog(lngErrNum, strErrDesc, MODULE_NAME, PROC_NAME & " Information- Version")
		
		ReDim varErrorInfo(1)
		varErrorInfo(0) = lngErrNum
		varErrorInfo(1) = strErrDesc
		
		GetOSVersion = False
		Resume ExitHandler
		
	End Function
	
	''' <summary>
	''' Lists IP-enabled adapters as parallel arrays, where astradapterNames(i) and
	''' alngAdapterIndexes(i) describe the same adapter. iNumAdapters is the highest array index,
	''' not the count: two adapters give 1, and no adapters or an early failure give -1.
	''' </summary>
	Public Function GetAdapterInfoOfComputer(ByVal strTargetHostName As String, ByVal strUserName As String, ByVal strPassword As String, ByRef astradapterNames() As String, ByRef alngAdapterIndexes() As Integer, ByRef iNumAdapters As Short, ByRef varErrorInfo As Object) As Boolean
		
		Dim lngAdapterCount As Short
		Dim lngErrNum As Integer
		Dim objCurrObject As Object
		Dim objObjectSet As Object
		Dim wmiSWbemObjectSet As Object
		Dim strErrDesc As String
		
		On Error GoTo ErrHandler
		
		iNumAdapters = -1
		lngAdapterCount = -1
		' Return True if the query is successful, and False if any error occurs
		' Clear arrays (Usually Empty - First Parameter Passed as ByRef)
		If Not IsNothing(astradapterNames) Then
			' Erased so entries from a previous call never carry into this result.
			Erase astradapterNames
		End If
		If Not IsNothing(alngAdapterIndexes) Then
			Erase alngAdapterIndexes
		End If
		
		GetAdapterInfoOfComputer = False
		If WMIOpenObjectEx(strTargetHostName, "root\cimv2", strUserName, strPassword, wmiSWbemObjectSet, varErrorInfo) = True Then
			
			' Series of Queries to get all required information about adapters on
			' the computer to be monitored
			objObjectSet = wmiSWbemObjectSet.ExecQuery("SELECT * FROM Win32_NetworkAdapterConfiguration where IPEnabled=True")
			If Not objObjectSet Is Nothing Then
				If objObjectSet.Count > 0 Then
					
					' Get Adapter Info
					For Each objCurrObject In objObjectSet
						
						lngAdapterCount = lngAdapterCount + 1
						' The first pass allocates fresh arrays; later passes grow both by one
						' while keeping earlier entries. Both arrays are resized together, so they
						' keep lngAdapterCount + 1 elements each.
						If lngAdapterCount = 0 Then
							ReDim astradapterNames(lngAdapterCount)
							ReDim alngAdapterIndexes(lngAdapterCount)
						Else
							ReDim Preserve astradapterNames(lngAdapterCount)
							ReDim Preserve alngAdapterIndexes(lngAdapterCount)
						End If
						
						' ignore empty caption field
						Call Err.Clear()
						' A DBNull caption leaves that slot as Nothing, and a DBNull index leaves
						' 0. The slot still exists either way, so names and indexes stay aligned.
						If Not IsDBNull(objCurrObject.Caption) Then
							astradapterNames(lngAdapterCount) = objCurrObject.Caption
						End If
						
						If Err.Number <> 0 Then
							WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetAdapterInfoOfComputer-Adapter Name")
						End If
						
						' ignore empty index field
						Call Err.Clear()
						If Not IsDBNull(objCurrObject.Index) Then
							alngAdapterIndexes(lngAdapterCount) = objCurrObject.Index
						End If
						
						If Err.Number <> 0 Then
							WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetAdapterInfoOfComputer-Adapter Index")
						End If
						
					Next objCurrObject
					
					GetAdapterInfoOfComputer = True
				Else
					GetAdapterInfoOfComputer = False
					ReDim varErrorInfo(1)
					varErrorInfo(0) = -1
					varErrorInfo(1) = "No Network Adapter Configuration information available or WMI returned an error."
				End If
			End If
		End If
		
ExitHandler:
		' Set here so the caller also receives the highest index reached before any error jumped
		' to ErrHandler.
		iNumAdapters = lngAdapterCount
		wmiSWbemObjectSet = Nothing
		objObjectSet = Nothing
		objCurrObject = Nothing
		Exit Function
		
ErrHandler:
		lngErrNum = Err.Number
		strErrDesc = Err.Description
		
		WriteToLog(lngErrNum, strErrDesc, MODULE_NAME, "GetAdapterInfoOfComputer")
		
		ReDim varErrorInfo(1)
		varErrorInfo(0) = lngErrNum
		varErrorInfo(1) = strErrDesc
		
		GetAdapterInfoOfComputer = False
		Resume ExitHandler
		
	End Function
	
	''' <summary>
	''' Reads one string value through the WMI StdRegProv class in root\default. lngDefaultKeyHandle
	''' is a hive handle, such as &amp;H80000002 for HKEY_LOCAL_MACHINE. GetStringValue returns 0 on
	''' success, and strValueNameData then receives the data; any other code is passed back in
	''' varErrorInfo(0), with the subkey named in the message.
	''' </summary>
	Public Function GetRegistryValueName(ByVal strTargetHostName As String, ByVal strUserName As String, ByVal strPassword As String, ByVal lngDefaultKeyHandle As Integer, ByVal strSubKeyName As String, ByVal strValueName As String, ByRef strValueNameData As String, ByRef varErrorInfo As Object) As Boolean
		
		Const PROC_NAME As String = "GetRegistryValueName"
		
		Dim lngReturnCode As Integer
		Dim lngErrNum As Integer
		Dim objObject As Object
		Dim wmiSWbemObjectSet As Object
		Dim strDisplayName As String
		Dim strErrDesc As String
		
		On Error GoTo ErrHandler
		
		strDisplayName = ""
		GetRegistryValueName = False
		' Cleared up front so a failed read never returns data left over from an earlier call.
		strValueNameData = Nothing
		
		If WMIOpenObjectEx(strTargetHostName, "root\default", strUserName, strPassword, wmiSWbemObjectSet, varErrorInfo) = True Then
			
			' Access the "Standard Registry Provider" class
			objObject = wmiSWbemObjectSet.Get("StdRegProv")
			
			' Call GetStringValue method within StdRegProv class
			lngReturnCode = objObject.GetStringValue(lngDefaultKeyHandle, strSubKeyName, strValueName, strDisplayName)
			
			If lngReturnCode = 0 Then
				strValueNameData = strDisplayName
				GetRegistryValueName = True
			Else
				ReDim varErrorInfo(1)
				varErrorInfo(0) = lngReturnCode
				varErrorInfo(1) = "Unable to read registry key: " & strSubKeyName
			End If
			
		End If
		
ExitHandler:
		objObject = Nothing
		wmiSWbemObjectSet = Nothing
		Exit Function
		
ErrHandler:
		lngErrNum = Err.Number
		strErrDesc = Err.Description
		
		WriteToLog(lngErrNum, strErrDesc, MODULE_NAME, PROC_NAME)
		
		ReDim varErrorInfo(1)
		varErrorInfo(0) = lngErrNum
		varErrorInfo(1) = strErrDesc
		
		GetRegistryValueName = False
		Resume ExitHandler
		
	End Function
	
	'get display name from locale id
	Public Function GetDisplayNameofLocaleID(ByVal strTargetHostName As String, ByVal strUserName As String, ByVal strPassword As String, ByVal strLocaleID As String, ByRef strLocaleDisplayName As String, ByRef varErrorInfo As Object) As Boolean
		
		' Looks up the locale ID as a value name under
		' HKEY_LOCAL_MACHINE\SOFTWARE\Classes\MIME\Database\Rfc1766 and returns that value's
		' string data as the display name. Both success and error details come straight from
		' GetRegistryValueName.
		Const PROC_NAME As String = "GetDisplayNameofLocaleID"
		
		Dim lngErrNum As Integer
		Dim strErrDesc As String
		
		On Error GoTo ErrHandler
		
		' Reset first so a failed lookup returns no name.
		strLocaleDisplayName = vbNullString
		GetDisplayNameofLocaleID = False
		GetDisplayNameofLocaleID = GetRegistryValueName(strTargetHostName, strUserName, strPassword, &H80000002, "SOFTWARE\Classes\MIME\Database\Rfc1766", strLocaleID, strLocaleDisplayName, varErrorInfo)
		
ExitHandler:
		Exit Function
		
ErrHandler:
		lngErrNum = Err.Number
		strErrDesc = Err.Description
		
		WriteToLog(lngErrNum, strErrDesc, MODULE_NAME, PROC_NAME)
		
		ReDim varErrorInfo(1)
		varErrorInfo(0) = lngErrNum
		varErrorInfo(1) = strErrDesc
		
		GetDisplayNameofLocaleID = False
		Resume ExitHandler
		
	End Function
	
End Module
