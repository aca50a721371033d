' Queries WMI on a local or remote host for network-adapter and processor details, quotes values
' for SQL, checks and fills a server table in a Jet database, and converts WMI date strings. The
' three WMI functions follow one pattern: open the root\cimv2 namespace through WMIOpenObjectEx,
' run a WQL query, copy the wanted property out of each returned object, and report the result
' through ByRef parameters. They all return a Boolean, and on failure they fill varErrorInfo as a
' two-element array holding a code and a message. Errors are logged through WriteToLog with
' MODULE_NAME as the source, then control resumes at a shared cleanup label. GetComputersInDomain
' calls HasData and Quotes so it fills the server table only when no rows exist for the domain.
Partial Module mFunctions
	
	Public Function GetIPDNSServers(ByVal strTargetHostName As String, ByVal strUserName As String, ByVal strPassword As String, ByVal lngAdapterIndex As Integer, ByRef astrIPDNSServers() As String, ByRef iNumIPDNSServers As Short, ByRef varErrorInfo As Object) As Boolean
		
		On Error GoTo CatchError
		
		Dim objWMIItems As Object
		Dim objWMIItem As Object
		Dim strSql As String
		Dim objWmiSvc As Object = Nothing
		Dim iCtr As Short
		Dim j As Short
		Dim lError As Integer
		Dim strError As String
		Dim bRetVal As Boolean
		
		' Both counters start at -1, so the reported count is really the last array index: two DNS
		' servers leave iCtr at 1, and no servers leave it at -1.
		iCtr = -1
		iNumIPDNSServers = -1
		bRetVal = False
		
		' Clears whatever array the caller passed in, so stale entries never survive a call that
		' finds fewer servers.
		If Not IsNothing(astrIPDNSServers) Then
			Erase astrIPDNSServers
		End If
		
		' If the WMI connection fails, the function returns False and varErrorInfo keeps whatever
		' WMIOpenObjectEx put in it.
		If WMIOpenObjectEx(strTargetHostName, "root\cimv2", strUserName, strPassword, objWmiSvc, varErrorInfo) Then
			
			' The IPEnabled filter means an adapter that exists but has no IP binding counts as
			' "no items" here, unlike in GetAdapterID.
			strSql = "SELECT * FROM Win32_NetworkAdapterConfiguration WHERE IPEnabled = True and Index=" & CStr(lngAdapterIndex)
			
			objWMIItems = objWmiSvc.ExecQuery(strSql)
			
			If Not objWMIItems Is Nothing Then
				If objWMIItems.Count > 0 Then
					
					For Each objWMIItem In objWMIItems
						
						' An adapter with no configured DNS servers returns DBNull for this
						' property, and it is skipped so LBound and UBound are never called on it.
						If Not IsDBNull(objWMIItem.DNSServerSearchOrder) Then
							
							For j = LBound(objWMIItem.DNSServerSearchOrder) To UBound(objWMIItem.DNSServerSearchOrder)
								
								iCtr = iCtr + 1
								
								' The first server allocates the array and each later one grows it
								' by one slot with Preserve, so earlier entries are kept.
								If iCtr = 0 Then
									ReDim astrIPDNSServers(iCtr)
								Else
									ReDim Preserve astrIPDNSServers(iCtr)
								End If
								
								astrIPDNSServers(iCtr) = objWMIItem.DNSServerSearchOrder(j)
								
							Next j
							
						End If
						
					Next objWMIItem
					
					' Success means the query returned at least one adapter, even if none of them
					' had DNS servers and the count stays -1.
					bRetVal = True
					
				Else   'got no items
					
					bRetVal = False
					varErrorInfo = New Object(1) {}
					varErrorInfo(0) = -1
					varErrorInfo(1) = "No Network Adapter Configuration information available or WMI returned an error."
					
				End If
			End If
		End If
		
' Both the normal path and the error path end here, so the ByRef count and the return value are
' always set.
ErrHandler: 
		iNumIPDNSServers = iCtr
		GetIPDNSServers = bRetVal
		
		objWmiSvc = Nothing
		objWMIItems = Nothing
		
		Exit Function
		
		
CatchError: 
		
		lError = Err.Number
		strError = Err.Description
		
		WriteToLog(lError, strError, MODULE_NAME, "GetIPDNSServers")
		
		varErrorInfo = New Object(1) {}
		varErrorInfo(0) = lError
		varErrorInfo(1) = strError
		
		bRetVal = False
		
		Resume ErrHandler
		
		
	End Function
	
	''' <summary>
	''' Doubles embedded single quotes so the value can be placed inside a SQL string literal: ab'c
	''' becomes 'ab''c'.
	''' </summary>
	Public Function Quotes(ByVal varData As Object) As String
		
		'****************************************************************
		' Purpose: Returns a given variant value in single quotes.
		' Inputs: varData   The value to be quoted
		' Returns:  String  varData in quotes
		'**************************************************************** 
		
		Quotes = "'" & Replace(CStr(varData), "'", "''") & "'"
		
	End Function
	
	Public Function HasData(ByRef strQuery As String, ByRef strDbFullName As String) As Boolean
		
		On Error GoTo ErrHandler
		
		'****************************************************************
		' Purpose: Looks for zero or more matches, Returns True if 
		'          one or more matches are found, otherwise False.
		' Inputs:    ByRef strQuery        The query to execute.
		'            ByRef strDbFullName   The fully qualified name of the database.
		'          
		' Returns:   Boolean               True or False
		'**************************************************************** 
		
		Dim objConn As Object
		Dim objRs As Object
		Dim lError As Integer
		Dim strError As String
		
		objConn = Nothing
		objRs = Nothing
		
		objConn = CreateObject("ADODB.Connection")
		' Opens the database file through the Jet OLE DB provider, so strDbFullName must be a full
		' file path.
		objConn.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strDbFullName)
		
		' It's possible that a db was deleted or renamed while outside
		' this object.
		If objConn.State Then
			
			objRs = objConn.Execute(strQuery)
			
			If Not objRs Is Nothing Then
				If objRs.State Then
					' An open recordset that is not at EOF has at least one row, which is all this
					' function checks.
					HasData = Not objRs.EOF
					objRs.Close()
				End If
			End If
			
			objConn.Close()
			
		End If
		
' The success path also falls into this block, so cleanup runs once whichever way the code arrives
' here.
ErrHandler: 
		
		lError = Err.Number
		strError = Err.Description
		
		If Not objRs Is Nothing Then
			If objRs.State Then objRs.Close()
		End If
		
		If objConn.State Then objConn.Close()
		
		objRs = Nothing
		objConn = Nothing
		
		' After the objects are released, any captured error is raised again with MODULE_NAME as
		' its source.
		If lError <> 0 Then Err.Raise(lError, MODULE_NAME, strError)
		
	End Function
	
	Public Sub GetComputersInDomain(ByVal strDomainName As String, ByVal strDatabaseName As String)
		
		'****************************************************************
		' Purpose: If there is no record in table tblServers with a domain
		'          name equal to the one passed in, call to populate table
		'          tblServers.  If there is at least one record with a domain
		'          name equal to the one passed in, assume that the records
		'          in table tblServers with a domain name equal to the one
		'          passed in are up-to-date
		' Inputs:    strDomainName    The domain name to be surveyed.
		'            strDatabaseName  The name of the database to be surveyed.
		'          
		' Returns:   nothing
		'**************************************************************** 
		
		On Error GoTo CatchError
		
		Dim objSystemInfo As Object
		
		' The table is filled only when HasData finds no row for this domain, so existing rows are
		' never refreshed here.
		If Not HasData("Select * from tblServers where [Domain Name]=" & Quotes(strDomainName), strDatabaseName) Then
			objSystemInfo = CreateObject("ARKSupport70.ARKInfo")
			' The created object writes its errors to a log file found through CurrentPath before
			' the survey starts.
			objSystemInfo.ErrorLogFileName = CurrentPath("SELLETOErrorLog.Log", True)
			objSystemInfo.GetComputersInDomain(strDomainName, strDatabaseName, 0)
		End If
		
ErrHandler: 
		
		objSystemInfo = Nothing
		
		Exit Sub
		
		
CatchError: 
		
		' Errors are logged and swallowed, so callers cannot tell whether the table was filled.
		WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetComputersInDomain")
		
		Resume ErrHandler
		
		
	End Sub
	
	Public Function WMIDateToString(ByVal dtmDate As Object) As Date
		
		'****************************************************************
		' Purpose:   Converts WMI date/time strings to dates
		' Inputs:    BYVAL dtmDate.  WMI date/time string.
		' Returns:   Date.  The strings date.
		'****************************************************************
		
		On Error GoTo CatchError
		
		Dim strMonth As String
		Dim strDay As String
		Dim strYear As String
		Dim strHours As String
		Dim strMinutes As String
		Dim strSeconds As String
		Dim dtmMonth As Integer
		
		' A WMI datetime string starts with four characters for the year, two for the month, two
		' for the day, and then hours, minutes and seconds, which these Mid and Left calls take by
		' position.
		strMonth = Mid(CStr(dtmDate), 5, 2)
		strDay = Mid(CStr(dtmDate), 7, 2)
		strYear = Left(CStr(dtmDate), 4)
		strHours = Mid(CStr(dtmDate), 9, 2)
		strMinutes = Mid(CStr(dtmDate), 11, 2)
		strSeconds = Mid(CStr(dtmDate), 13, 2)
		
		If Not ISEmpty(strMonth) Then
			' Asterisks mark unspecified fields in a WMI datetime, so a numeric month is turned
			' into its name only when it has none.
			If InStr(strMonth, "*") = 0 Then
				dtmMonth = CInt(strMonth)
				strMonth = MonthName(dtmMonth)
			End If
		End If
		
		' Builds a day/MonthName/year time string, so CDate reads the month from its name and does
		' not depend on the locale's day-month order.
		strDay = strDay & "/" & strMonth & "/" & strYear & " " & strHours & ":" & strMinutes & ":" & strSeconds
		' Any remaining unspecified digits become zeros before the conversion.
		strDay = Replace(strDay, "*", "0")
		
		WMIDateToString = CDate(strDay)
		strDay = FormatDateTime(WMIDateToString, DateFormat.GeneralDate)
		
ErrHandler: 
		
		Exit Function
		
		
CatchError:   '     Failed to convert the date.  Probably bad data.
		
		' Any conversion failure returns this fixed fallback date instead of raising the error.
		WMIDateToString = #1/1/1601#
		
		WriteToLog(Err.Number, Err.Description, MODULE_NAME, "WMIDateToString")
		
		Resume ErrHandler
		
		
	End Function
	
	Public Function GetAdapterID(ByVal strTargetHostName As String, ByVal strUserName As String, ByVal strPassword As String, ByVal lngAdapterIndex As Integer, ByRef strAdapterID As String, ByRef varErrorInfo As Object) As Boolean
		
		On Error GoTo CatchError
		
		Dim objWMIItems As Object
		Dim objWMIItem As Object
		Dim strSql As String
		Dim objWmiSvc As Object = Nothing
		Dim lError As Integer
		Dim strError As String
		Dim bRetVal As Boolean
		
		bRetVal = False
		strAdapterID = Nothing
		
		If WMIOpenObjectEx(strTargetHostName, "root\cimv2", strUserName, strPassword, objWmiSvc, varErrorInfo) Then
			
			' Matches on Index alone, so adapters without IP enabled can still be found.
			strSql = "SELECT * FROM Win32_NetworkAdapterConfiguration WHERE Index = " & CStr(lngAdapterIndex)
			
			objWMIItems = objWmiSvc.ExecQuery(strSql)
			
			If Not objWMIItems Is Nothing Then
				If objWMIItems.Count > 0 Then
					
					For Each objWMIItem In objWMIItems
						
						' When more than one object is returned, the last non-null SettingID wins,
						' and strAdapterID stays Nothing if every value is null.
						If Not IsDBNull(objWMIItem.SettingID) Then
							strAdapterID = objWMIItem.SettingID
						End If
						
					Next objWMIItem
					
					bRetVal = True
					
				Else   'got no items
					
					bRetVal = False
					varErrorInfo = New Object(1) {}
					varErrorInfo(0) = -1
					varErrorInfo(1) = "No Network Adapter Configuration information available or WMI returned an error."
					
				End If
			End If
		End If
		
ErrHandler: 
		GetAdapterID = bRetVal
		
		objWmiSvc = Nothing
		objWMIItems = Nothing
		objWMIItem = Nothing
		
		Exit Function
		
		
CatchError: 
		
		lError = Err.Number
		strError = Err.Description
		
		WriteToLog(lError, strError, MODULE_NAME, "GetAdapterID")
		
		varErrorInfo = New Object(1) {}
		varErrorInfo(0) = lError
		varErrorInfo(1) = strError
		
		bRetVal = False
		
		Resume ErrHandler
	End Function
	
	Public Function GetNumberOfProcessors(ByVal strTargetHostName As String, ByVal strUserName As String, ByVal strPassword As String, ByRef iNoOfProcessors As Short, ByRef varErrorInfo As Object) As Boolean
		
		On Error GoTo CatchError
		
		Dim objWMIItems As Object
		Dim objWMIItem As Object
		Dim strSql As String
		Dim objWmiSvc As Object = Nothing
		Dim lError As Integer
		Dim strError As String
		Dim bRetVal As Boolean
		
		bRetVal = False
		iNoOfProcessors = 0
		
		If WMIOpenObjectEx(strTargetHostName, "root\cimv2", strUserName, strPassword, objWmiSvc, varErrorInfo) Then
			
			' Win32_ComputerSystem normally yields one object per host, and if there are several,
			' the last non-null value is kept.
			strSql = "SELECT * FROM Win32_ComputerSystem"
			
			objWMIItems = objWmiSvc.ExecQuery(strSql)
			
			If Not objWMIItems Is Nothing Then
				If objWMIItems.Count > 0 Then
					
					For Each objWMIItem In objWMIItems
						
						' A null property leaves iNoOfProcessors at 0, while the function still
						' returns True.
						If Not IsDBNull(objWMIItem.NumberOfProcessors) Then
							iNoOfProcessors = objWMIItem.NumberOfProcessors
						End If
						
					Next objWMIItem
					
					bRetVal = True
					
				Else   'got no items
					
					bRetVal = False
					varErrorInfo = New Object(1) {}
					varErrorInfo(0) = -1
					varErrorInfo(1) = "No Computer System information available or WMI returned an error."
					
				End If
			End If
		End If
		
ErrHandler: 
		GetNumberOfProcessors = bRetVal
		
		objWmiSvc = Nothing
		objWMIItem = Nothing
		objWMIItems = Nothing
		
		Exit Function
		
		
CatchError: 
		
		lError = Err.Number
		strError = Err.Description
		
		WriteToLog(lError, strError, MODULE_NAME, "GetNumberOfProcessors")
		
		varErrorInfo = New Object(1) {}
		varErrorInfo(0) = lError
		varErrorInfo(1) = strError
		
		bRetVal = False
		
		Resume ErrHandler
	End Function
End Module
