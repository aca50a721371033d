' Reads machine details over WMI: processor load, network login profiles, logon session start
' times, domain entries and video refresh rate. Each function except ISEmpty calls WMIOpenObjectEx
' to connect to root\cimv2 with the given host and credentials, runs one ExecQuery, and walks the
' returned collection. Results go back through ByRef parameters, and the Boolean return tells
' whether the query produced rows. Failures are reported through varErrorInfo as a two-element
' array holding a number and a text. Every WMI function ends at a shared exit label, which both
' the normal path and the error handler reach.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Imports System.Management
Imports System.DirectoryServices

Partial Module mFunctions

	''' <summary>
	''' Reports processor load into lngCPUBusy. When several processors return a value, the last
	''' non-null LoadPercentage in the collection wins; they are not averaged. For example, readings
	''' of 20 then 60 leave 60.
	''' </summary>
	Public Function GetCPULoadPercentageForComputer(ByVal strHostName As String, ByVal strUserName As String, ByVal strPassword As String, ByRef lngCPUBusy As Integer, ByRef varErrorInfo As Object) As Boolean
		' Any runtime error, including a failed late-bound member access on the WMI objects, jumps
		' to errHandler, which logs the error and then resumes at exitFunction.
		On Error GoTo errHandler
		
		Dim objWMI As Object
		Dim colItems As Object
		Dim objItem As Object
		Dim blnSuccess As Boolean
		Dim lngErrorNumber As Integer
		Dim strErrorDescription As String
		
		objWMI = Nothing
		blnSuccess = False
		' The -1 stays when every processor's LoadPercentage is null, and the function still
		' returns True in that case, so callers must check for -1 as well as the result.
		lngCPUBusy = -1
		
		'First, open the WMI object
		If WMIOpenObjectEx(strHostName, "root\cimv2", strUserName, strPassword, objWMI, varErrorInfo) = True Then
			' If WMIOpenObjectEx returns False, this block is skipped and the function returns
			' False. varErrorInfo is left however that call filled it.
			colItems = objWMI.ExecQuery("SELECT * FROM Win32_Processor")
			If Not colItems Is Nothing Then
				' A Nothing collection also returns False, but without touching varErrorInfo. Only
				' an empty collection produces the -1 code below.
				If colItems.Count > 0 Then
					For Each objItem In colItems
						If Not IsDBNull(objItem.LoadPercentage) Then
							lngCPUBusy = objItem.LoadPercentage
						End If
					Next objItem
					blnSuccess = True
				Else
					blnSuccess = False
					' ReDim replaces whatever varErrorInfo held with a fresh array: index 0 holds
					' the error number (-1 for "no rows") and index 1 holds the description.
					ReDim varErrorInfo(1)
					varErrorInfo(0) = -1
					varErrorInfo(1) = "No Processor information available or WMI returned an error."
				End If
			End If
		End If
		
' Reached by normal fall-through and by Resume from errHandler, so the return value is set and the
' WMI references are cleared on both paths.
exitFunction:
		GetCPULoadPercentageForComputer = blnSuccess
		
		'Release the Object
		objWMI = Nothing
		objItem = Nothing
		colItems = Nothing
		
		Exit Function
		
errHandler:
		' Err is captured first, so the values written to the log and to varErrorInfo are the ones
		' raised in the body.
		lngErrorNumber = Err.Number
		strErrorDescription = Err.Description
		Call WriteToLog(lngErrorNumber, strErrorDescription, MODULE_NAME, "GetCPULoadPercentageForComputer")
		ReDim varErrorInfo(1)
		varErrorInfo(0) = lngErrorNumber
		varErrorInfo(1) = strErrorDescription
		blnSuccess = False
		Resume exitFunction
	End Function
	
	''' <summary>
	''' Despite being ByRef, strCurrentlyLoggedonUser is the name to look up. The function fills
	''' dtLogonSessionStartTime and strLogonServer from the matching login profile. If nothing
	''' matches, both outputs keep their incoming values and the function still returns True.
	''' </summary>
	Public Function GetLogonSessionStartTimeForUser(ByVal strHostName As String, ByVal strUserName As String, ByVal strPassword As String, ByRef dtLogonSessionStartTime As Date, ByRef strCurrentlyLoggedonUser As String, ByRef strLogonServer As String, ByRef varErrorInfo As Object) As Boolean
		On Error GoTo errHandler
		
		Dim objWMI As Object
		Dim colItems As Object
		Dim objItem As Object
		Dim blnSuccess As Boolean
		Dim lngErrorNumber As Integer
		Dim strErrorDescription As String
		
		objWMI = Nothing
		blnSuccess = False

		If WMIOpenObjectEx(strHostName, "root\cimv2", strUserName, strPassword, objWMI, varErrorInfo) = True Then
			colItems = objWMI.ExecQuery("SELECT * FROM Win32_NetworkLoginProfile")
			If Not colItems Is Nothing Then
				If colItems.Count > 0 Then
					For Each objItem In colItems
						If Not IsDBNull(objItem.Name) Then
							' Only the input is trimmed; both sides are lowercased. For example,
							' an input of " abc\admin " matches a profile Name of "ABC\Admin", but
							' a Name with trailing spaces would not match.
							If LCase(objItem.Name) = LCase(Trim(strCurrentlyLoggedonUser)) Then
								If Not IsDBNull(objItem.LastLogon) Then
									' Both outputs are copied only when LastLogon is present, and
									' a later matching profile overwrites an earlier one.
									dtLogonSessionStartTime = WMIDateToString(objItem.LastLogon)
									strLogonServer = objItem.LogonServer
								End If
							End If
						End If
					Next objItem
					blnSuccess = True
				Else
					blnSuccess = False
					ReDim varErrorInfo(1)
					varErrorInfo(0) = -1
					varErrorInfo(1) = "No Network Login Profile information available or WMI returned an error."
				End If
			End If
		End If
		
exitFunction:
		GetLogonSessionStartTimeForUser = blnSuccess
		
		'Release the Object
		objWMI = Nothing
		objItem = Nothing
		colItems = Nothing
		
		Exit Function
		
errHandler:
		lngErrorNumber = Err.Number
		strErrorDescription = Err.Description
		Call WriteToLog(lngErrorNumber, strErrorDescription, MODULE_NAME, "GetLogonSessionStartTimeForUser")
		ReDim varErrorInfo(1)
		varErrorInfo(0) = lngErrorNumber
		varErrorInfo(1) = strErrorDescription
		blnSuccess = False
		Resume exitFunction
		
	End Function
	
	''' <summary>
	''' Uses the same case-insensitive user match as GetLogonSessionStartTimeForUser, but returns
	''' only the logon server. When several profiles qualify, the last one in the collection wins.
	''' </summary>
	Public Function GetLogonServer(ByVal strHostName As String, ByVal strUserName As String, ByVal strPassword As String, ByRef strCurrentlyLoggedonUser As String, ByRef strLogonServer As String, ByRef varErrorInfo As Object) As Boolean
		On Error GoTo errHandler
		
		Dim objWMI As Object
		Dim colItems As Object
		Dim objItem As Object
		Dim blnSuccess As Boolean
		Dim lngErrorNumber As Integer
		Dim strErrorDescription As String
		
		objWMI = Nothing
		blnSuccess = False
		
		If WMIOpenObjectEx(strHostName, "root\cimv2", strUserName, strPassword, objWMI, varErrorInfo) = True Then
			colItems = objWMI.ExecQuery("SELECT * FROM Win32_NetworkLoginProfile")
			If Not colItems Is Nothing Then
				If colItems.Count > 0 Then
					For Each objItem In colItems
						If Not IsDBNull(objItem.Name) Then
							If LCase(objItem.Name) = LCase(Trim(strCurrentlyLoggedonUser)) Then
								' A matching profile only counts if it has a LastLogon; its
								' LogonServer is taken only when it is not null.
								If Not IsDBNull(objItem.LastLogon) AndAlso Not IsDBNull(objItem.LogonServer) Then
									strLogonServer = objItem.LogonServer
								End If
							End If
						End If
					Next objItem
					blnSuccess = True
				Else
					blnSuccess = False
					ReDim varErrorInfo(1)
					varErrorInfo(0) = -1
					varErrorInfo(1) = "No Network Login Profile information available or WMI returned an error."
				End If
			End If
		End If
		
exitFunction:
		GetLogonServer = blnSuccess
		
		'Release the Object
		objWMI = Nothing
		objItem = Nothing
		colItems = Nothing
		
		Exit Function
		
errHandler:
		lngErrorNumber = Err.Number
		strErrorDescription = Err.Description
		Call WriteToLog(lngErrorNumber, strErrorDescription, MODULE_NAME, "GetLogonServer-For User")
		ReDim varErrorInfo(1)
		varErrorInfo(0) = lngErrorNumber
		varErrorInfo(1) = strErrorDescription
		blnSuccess = False
		Resume exitFunction
	End Function
	
	''' <summary>
	''' Unlike GetLogonServer, no user name is compared. strLogonServer receives the LogonServer of
	''' the last profile in the collection whose Name and LogonServer are both non-null.
	''' </summary>
	Public Function GetLogonServerBuiltin(ByVal strHostName As String, ByVal strUserName As String, ByVal strPassword As String, ByRef strCurrentlyLoggedonUser As String, ByRef strLogonServer As String, ByRef varErrorInfo As Object) As Boolean
		On Error GoTo errHandler
		
		Dim objWMI As Object
		Dim colItems As Object
		Dim objItem As Object
		Dim blnSuccess As Boolean
		Dim lngErrorNumber As Integer
		Dim strErrorDescription As String
		
		objWMI = Nothing
		blnSuccess = False
		
		If WMIOpenObjectEx(strHostName, "root\cimv2", strUserName, strPassword, objWMI, varErrorInfo) = True Then
			colItems = objWMI.ExecQuery("SELECT * FROM Win32_NetworkLoginProfile")
			If Not colItems Is Nothing Then
				If colItems.Count > 0 Then
					For Each objItem In colItems
						If Not IsDBNull(objItem.Name) Then
                            If Not IsDBNull(objItem.LogonServer) Then
                                strLogonServer = objItem.LogonServer
                            End If
						End If
					Next objItem
					blnSuccess = True
				Else
					blnSuccess = False
					ReDim varErrorInfo(1)
					varErrorInfo(0) = -1
					varErrorInfo(1) = "No Network Login Profile information available or WMI returned an error."
				End If
			End If
		End If
		
exitFunction:
		GetLogonServerBuiltin = blnSuccess
		
		'Release the Object
		objWMI = Nothing
		objItem = Nothing
		colItems = Nothing
		
		Exit Function
		
errHandler:
		lngErrorNumber = Err.Number
		strErrorDescription = Err.Description
		Call WriteToLog(lngErrorNumber, strErrorDescription, MODULE_NAME, "GetLogonServer-For User")
		ReDim varErrorInfo(1)
		varErrorInfo(0) = lngErrorNumber
		varErrorInfo(1) = strErrorDescription
		blnSuccess = False
		Resume exitFunction
	End Function
	
	''' <summary>
	''' Returns the latest StartTime among interactive (LogonType 2) and remote interactive
	''' (LogonType 10) logon sessions on the host. The result is a maximum over all such sessions,
	''' not a lookup for the named user.
	''' </summary>
	Public Function GetLogonSessionStartTimeForUserEx(ByVal strHostName As String, ByVal strUserName As String, ByVal strPassword As String, ByVal strCurrentlyLoggedonUser As String, ByRef dtLogonSessionStartTime As Date, ByRef varErrorInfo As Object) As Boolean
		On Error GoTo errHandler
		
		Dim objWMI As Object
		Dim colItems As Object
		Dim objItem As Object
		Dim blnSuccess As Boolean
		Dim LogonSessionDate As Date
		Dim LogonSessionDate2 As Date
		Dim lngErrorNumber As Integer
		Dim strErrorDescription As String
		
		objWMI = Nothing
		' This date is the starting floor for the maximum. If no session has a StartTime,
		' dtLogonSessionStartTime is set to it and the function still returns True.
		LogonSessionDate = #1/1/1601#
		LogonSessionDate2 = #1/1/1601#
		blnSuccess = False
		
		If WMIOpenObjectEx(strHostName, "root\cimv2", strUserName, strPassword, objWMI, varErrorInfo) = True Then
			' The concatenation yields the WQL text "... Where LogonType = 2 OR LogonType = 10",
			' so filtering happens on the WMI side.
			colItems = objWMI.ExecQuery("Select * from Win32_LogonSession Where LogonType = " & 2 & " OR LogonType = " & 10)
			If Not colItems Is Nothing Then
				If colItems.Count > 0 Then
					For Each objItem In colItems
						If Not IsDBNull(objItem.StartTime) Then
							LogonSessionDate2 = WMIDateToString(objItem.StartTime)
							' Keeps the running maximum. For example, sessions starting at 08:00
							' and at 09:30 leave 09:30 in LogonSessionDate.
							If LogonSessionDate2 > LogonSessionDate Then
								LogonSessionDate = LogonSessionDate2
							End If
						End If
					Next objItem
					dtLogonSessionStartTime = LogonSessionDate
					blnSuccess = True
				Else
					blnSuccess = False
					ReDim varErrorInfo(1)
					varErrorInfo(0) = -1
					varErrorInfo(1) = "No Logon Session information available or WMI returned an error."
				End If
			End If
		End If
		
exitFunction:
		GetLogonSessionStartTimeForUserEx = blnSuccess
		
		'Release the Object
		objWMI = Nothing
		objItem = Nothing
		colItems = Nothing
		
		Exit Function
		
errHandler:
		lngErrorNumber = Err.Number
		strErrorDescription = Err.Description
		Call WriteToLog(lngErrorNumber, strErrorDescription, MODULE_NAME, "GetLogonSessionStartTimeForUserEx")
		ReDim varErrorInfo(1)
		varErrorInfo(0) = lngErrorNumber
		varErrorInfo(1) = strErrorDescription
		blnSuccess = False
		Resume exitFunction
	End Function
	


	''' <summary>
	''' Enumerates Win32_NTDomain entries. It returns True when at least one entry comes back, and
	''' fills varErrorInfo on an empty result or on an error.
	''' </summary>
	Public Function GetCustomDetails(ByVal strHostName As String, ByVal strUserName As String, ByVal strPassword As String, ByRef varErrorInfo As Object) As Boolean
		On Error GoTo errHandler
		
		Dim objWMI As Object
		Dim colItems As Object
		Dim objItem As Object
		Dim blnSuccess As Boolean
		Dim LogonSessionDate As Date
		Dim LogonSessionDate2 As Date
		Dim strControllerName As String
		Dim lngErrorNumber As Integer
		Dim strErrorDescription As String
		
		objWMI = Nothing
		LogonSessionDate = #1/1/1601#
		LogonSessionDate2 = #1/1/1601#
		blnSuccess = False
		
		If WMIOpenObjectEx(strHostName, "root\cimv2", strUserName, strPassword, objWMI, varErrorInfo) = True Then
			colItems = objWMI.ExecQuery("Select * from win32_NTDomain")
			If Not colItems Is Nothing Then
				If colItems.Count > 0 Then
					For Each objItem In colItems
                        ' Reset on each pass, so an entry with a null DomainControllerName does
                        ' not keep the previous entry's value.
                        strControllerName = Nothing

						If Not IsDBNull(objItem.DomainControllerName) Then
                        strControllerName = CStr(objItem.DomainControllerName)
                        End If
						' Uses the same running-maximum pattern as
						' GetLogonSessionStartTimeForUserEx, starting from the same floor date.
						If Not IsDBNull(objItem.StartTime) Then
							LogonSessionDate2 = WMIDateToString(objItem.StartTime)
							If LogonSessionDate2 > LogonSessionDate Then
								LogonSessionDate = LogonSessionDate2
							End If
						End If
					Next objItem
					blnSuccess = True
				Else
					blnSuccess = False
					ReDim varErrorInfo(1)
					varErrorInfo(0) = -1
					varErrorInfo(1) = "No Logon Session information available or WMI returned an error."
				End If
			End If
		End If
		
exitFunction:
		GetCustomDetails = blnSuccess
		
		'Release the Object
		objWMI = Nothing
		objItem = Nothing
		colItems = Nothing
		
		Exit Function
		
errHandler:
		lngErrorNumber = Err.Number
		strErrorDescription = Err.Description
		Call WriteToLog(lngErrorNumber, strErrorDescription, MODULE_NAME, "GetLogonSessionStartTimeForUserEx")
		ReDim varErrorInfo(1)
		varErrorInfo(0) = lngErrorNumber
		varErrorInfo(1) = strErrorDescription
		blnSuccess = False
		Resume exitFunction
	End Function
	
	''' <summary>
	''' Describes the refresh rate as text. When several video controllers report a value, the last
	''' non-null one decides strRefreshRate. If none reports a value, it stays an empty string while
	''' the function returns True.
	''' </summary>
	Public Function GetVideoControllerRefreshRate(ByVal strHostName As String, ByVal strUserName As String, ByVal strPassword As String, ByRef strRefreshRate As String, ByRef varErrorInfo As Object) As Boolean
		On Error GoTo errHandler
		
		Dim objWMI As Object
		Dim colItems As Object
		Dim objItem As Object
		Dim blnSuccess As Boolean
		Dim dblCurrentRefreshRate As Double
		Dim lngErrorNumber As Integer
		Dim strErrorDescription As String
		
		objWMI = Nothing
		blnSuccess = False
		strRefreshRate = vbNullString
		
		If WMIOpenObjectEx(strHostName, "root\cimv2", strUserName, strPassword, objWMI, varErrorInfo) = True Then
			colItems = objWMI.ExecQuery("SELECT * FROM Win32_VideoController")
			If Not colItems Is Nothing Then
				If colItems.Count > 0 Then
					For Each objItem In colItems
						If Not IsDBNull(objItem.CurrentRefreshRate) Then
                            dblCurrentRefreshRate = objItem.CurrentRefreshRate

                            ' CurrentRefreshRate values 0 and 1 both map to the default label, -1
                            ' maps to the optimal label, and any other value is shown with a unit.
                            ' For example, 60 becomes "60 Hertz".
                            If dblCurrentRefreshRate = 0 Or dblCurrentRefreshRate = 1 Then
                                strRefreshRate = "Default Hardware Setting"
                            Else
                                If dblCurrentRefreshRate = -1 Then
                                    strRefreshRate = "Optimal Hardware Setting"
                                Else
                                    strRefreshRate = CStr(dblCurrentRefreshRate) & " Hertz"
                                End If
                            End If
						End If
					Next objItem
					blnSuccess = True
				Else
					blnSuccess = False
					ReDim varErrorInfo(1)
					varErrorInfo(0) = -1
					varErrorInfo(1) = "No Video Controller information available or WMI returned an error."
				End If
			End If
		End If
		
exitFunction:
		GetVideoControllerRefreshRate = blnSuccess
		
		'Release the Object
		objWMI = Nothing
		objItem = Nothing
		colItems = Nothing
		
		Exit Function
		
errHandler:
		lngErrorNumber = Err.Number
		strErrorDescription = Err.Description
		Call WriteToLog(lngErrorNumber, strErrorDescription, MODULE_NAME, "GetVideoControllerRefreshRate")
		ReDim varErrorInfo(1)
		varErrorInfo(0) = lngErrorNumber
		varErrorInfo(1) = strErrorDescription
		blnSuccess = False
		Resume exitFunction
	End Function
	
	''' <summary>
	''' Treats a string made only of spaces as empty. For example, "   " returns True and " a "
	''' returns False. Trim returns an empty string for Nothing, so Nothing also counts as empty.
	''' </summary>
	Public Function ISEmpty(ByVal strName As String) As Boolean
		If Trim(strName) = "" Then
			ISEmpty = True
		Else
			ISEmpty = False
		End If
	End Function
End Module
