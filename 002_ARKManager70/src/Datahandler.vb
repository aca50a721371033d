' Holds the shared settings for a scan and export session and supplies fixed lists of category and
' registry names. The settings are host, domain, current tab, file name, export format and path,
' and a form and grid kept as late-bound objects. DisplayTab turns an internal "Category-Setting"
' tab key into a readable caption. MoveDomainScanSettingsToNewTable opens a Jet database and
' copies domain scan mappings into a new table in three passes over the source table. Errors in
' both routines go to WriteToLog.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
<System.Runtime.InteropServices.ProgId("DataHandler_NET.DataHandler")> _
Partial Public Class DataHandler
    Public GStrDomain As String
    Public GStrHost As String
    Public GStr_Tab As String
    Public GStr_FileName As String
    ''' <summary>
    ''' Typed as Object, so calls on the form and the grid are bound at run time.
    ''' </summary>
    Public GFrm As Object
    Public Gstr_ExportFormat As String
    Public Gstr_ExportPath As String
	Public GStr_Interactive As String
    Public GGrid As Object
	Public IsComparison As Boolean
	Public Processing As Boolean
	Private MblnDataCollected As Boolean
	Private LStr_Menu As String
	Private Const MaxEvalRecords As Short = 10
	
	''' <summary>
	''' Wraps the public field GStrHost, so the property and the field always hold the same value.
	''' </summary>
	Public Property GStr_Host() As String
		Get
			GStr_Host = GStrHost
		End Get
		Set(ByVal Value As String)
			GStrHost = Value
		End Set
	End Property
	
	Public Property GStr_Domain() As String
		Get
			GStr_Domain = GStrDomain
		End Get
		Set(ByVal Value As String)
			GStrDomain = Value
		End Set
	End Property
	
	''' <summary>
	''' Builds a new five-element array on each read, so a caller that changes the returned array
	''' does not affect the next read.
	''' </summary>
	Public ReadOnly Property CompCategories() As String()
		Get
			Dim arr(4) As String
			arr(0) = "Users"
			arr(1) = "Policies"
			arr(2) = "Services"
			arr(3) = "SystemInfos"
			arr(4) = "Resources"
			CompCategories = VB6.CopyArray(arr)
		End Get
	End Property
	
	''' <summary>
	''' Fixed order: index 0 is HKEY_LOCAL_MACHINE and index 3 is HKEY_CURRENT_USER, so callers that
	''' index by position depend on this order.
	''' </summary>
	Public ReadOnly Property RegRootKeys() As String()
		Get
			Dim AStr_List(3) As String
			AStr_List(0) = "HKEY_LOCAL_MACHINE"
			AStr_List(1) = "HKEY_USERS"
			AStr_List(2) = "HKEY_CLASSES_ROOT"
			AStr_List(3) = "HKEY_CURRENT_USER"
			
			RegRootKeys = VB6.CopyArray(AStr_List)
		End Get
	End Property
	
	'//used as global variables for backing up and restoring scan profile
	Public Property GStr_Path() As String
		Get
			' Reads and writes GStr_AppPath, not a field named after the property.
			GStr_Path = GStr_AppPath
		End Get
		Set(ByVal Value As String)
			GStr_AppPath = Value
		End Set
	End Property
	Public Property GStr_Resource() As String
		Get
			GStr_Resource = GStr_ResourceName
		End Get
		Set(ByVal Value As String)
			GStr_ResourceName = Value
		End Set
	End Property
	
	
	''' <summary>
	''' True gives nine domain-level category names and False gives five local ones; most names in
	''' the domain list are the prefixes that DisplayTab maps to captions.
	''' </summary>
	Public ReadOnly Property ExportPlusCategories(ByVal blnForDomain As Boolean) As String()
		Get
			If blnForDomain Then
				Dim arr(8) As String
				arr(0) = "Domains"
				arr(1) = "NetworkConfigurations"
				arr(2) = "OSInfos"
				arr(3) = "PrinterInfos"
				arr(4) = "HardwareInfos"
				arr(5) = "DisplayConfigurations"
				arr(6) = "IEConfigurations"
				arr(7) = "ComputerStatusInfos"
				arr(8) = "EnvironmentInfos"
				ExportPlusCategories = VB6.CopyArray(arr)
			Else
				Dim arr(4) As String
				arr(0) = "Users and Groups"
				arr(1) = "Policies"
				arr(2) = "Events"
				arr(3) = "Services"
				arr(4) = "Shares and Resources"
				ExportPlusCategories = VB6.CopyArray(arr)
			End If
		End Get
	End Property
	
	Public ReadOnly Property DisplayTab() As Object
		Get
			'//needed for department specific scan settings
			Dim lstrSystemPart, lstrSettingPart As String
			
			On Error GoTo RoutineError
			' Splits at the first hyphen only, so the setting part may contain further hyphens;
			' for example "OSInfos-Dept-A" shows as "Operating System & Hot Fixes-Dept-A". A key
			' with no hyphen, an empty key or an unknown prefix is returned unchanged.
			If InStr(GStr_Tab, "-") > 0 Then
				lstrSystemPart = Mid(GStr_Tab, 1, InStr(GStr_Tab, "-") - 1)
				lstrSettingPart = Mid(GStr_Tab, InStr(GStr_Tab, "-") + 1)
				If lstrSystemPart = "SystemInfos" Then
					DisplayTab = "System Info-" & lstrSettingPart
				ElseIf lstrSystemPart = "Registrys" Then 
					DisplayTab = "Registry-" & lstrSettingPart
				ElseIf lstrSystemPart = "NetworkConfigurations" Then 
					DisplayTab = "Network Configuration-" & lstrSettingPart
				ElseIf lstrSystemPart = "OSInfos" Then 
					DisplayTab = "Operating System & Hot Fixes-" & lstrSettingPart
				ElseIf lstrSystemPart = "PrinterInfos" Then 
					DisplayTab = "Printer Info-" & lstrSettingPart
				ElseIf lstrSystemPart = "HardwareInfos" Then 
					DisplayTab = "Hardware Info-" & lstrSettingPart
				ElseIf lstrSystemPart = "IEConfigurations" Then 
					DisplayTab = "Internet Explorer Configuration-" & lstrSettingPart
				ElseIf lstrSystemPart = "DisplayConfigurations" Then 
					DisplayTab = "Display Configuration-" & lstrSettingPart
				ElseIf lstrSystemPart = "ComputerStatusInfos" Then 
					DisplayTab = "Current Status-" & lstrSettingPart
				ElseIf lstrSystemPart = "EnvironmentInfos" Then 
					DisplayTab = "Environment Info-" & lstrSettingPart
				Else
					DisplayTab = Me.GStr_Tab
				End If
			Else
				DisplayTab = Me.GStr_Tab
			End If
			
			Exit Property
			
' After logging, the property ends with whatever it held, which is Nothing if no branch had
' assigned it.
RoutineError: 
			Call WriteToLog(Err.Number, Err.Description, "DataHandler", "DisplayTab")
		End Get
	End Property
	
    ''' <summary>
    ''' Copies rows from strExistingTableName into strNewTableName, with "Domains-Summary" as the
    ''' report name on every inserted row; the three string arguments are only read.
    ''' </summary>
    Private Sub MoveDomainScanSettingsToNewTable(ByRef strDBName As String, ByRef strExistingTableName As String, ByRef strNewTableName As String)
        On Error GoTo RoutineError
        Dim strTableInsert As String
        Dim strSQL As String
        Dim cnDomScanMap As Object
        Dim rsDomScanMap As Object
		Dim intOption As Short
        Dim blnHasSummaryScan, blnHasHostScan As Boolean
		
		
        '/* Create the insert statement's table and field list for later re-use  */
        strTableInsert = "Insert into " & strNewTableName & "([Domain Name], [Scan Option], [Report Name]"
		
        '/* Create a recordset and connection object  */
        cnDomScanMap = CreateObject("ADODB.Connection")
        cnDomScanMap.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strDBName)
		
        If cnDomScanMap.State Then
            '/* Have to create a recordset so that if there is an entry for the dummy task in tblDomSummaryScanMaps, we 
            ' * create an entry in tblDomSummaryHostsList, too. Can't create a dummy entry for tblDomSummaryHostsList and
            ' * make the algorithm to do inserting into tblDomSummaryHostsList easier, because the property sheet scan da-
            ' * ta comes from tblDomSummaryHostsList  */
            rsDomScanMap = CreateObject("ADODB.Recordset")
            ' Client-side cursor; each recordset is only read forward, once.
            rsDomScanMap.CursorLocation = CursorLocationEnum.adUseClient
			
            intOption = 0
            ' Pass one copies the summary task's option 0 rows for each domain, without a
            ' TaskName.
            rsDomScanMap.Open("Select [TaskName], [Domain Name], [Option Number] from " & strExistingTableName & " Where [TaskName] = " & Quotes("summary") & " And [Option Number] = " & CStr(intOption), cnDomScanMap, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
            ' State 0 means the recordset never opened; with Resume Next active, a failed Open
            ' skips the loop instead of reading a closed recordset.
            Do Until rsDomScanMap.State = 0 OrElse rsDomScanMap.EOF
                strSQL = strTableInsert & ") Values(" & Quotes(rsDomScanMap("Domain Name").Value) & ", " & CStr(intOption) & ", " & Quotes("Domains-Summary") & ")"
                cnDomScanMap.execute(strSQL, , adExecuteNoRecords) 'adExecuteNoRecords
                rsDomScanMap.MoveNext()
            Loop
            rsDomScanMap.Close()
			
            ' Computed once and reused for every row of pass two: is there a Standard task named
            ' summary in tblScheduleMain?
            blnHasSummaryScan = HasData("Select [TaskName] from tblScheduleMain where [TaskName] = " & Quotes("summary") & " And [TaskType] = " & Quotes("Standard"), strDBName)
			
            '/* Now copy the scan settings for host scans  */
            intOption = 1
            rsDomScanMap.Open("Select [TaskName], [Domain Name], [Option Number] from " & strExistingTableName & " Where [TaskName] = " & Quotes("summary") & " And [Option Number] = " & CStr(intOption), cnDomScanMap, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
            Do Until rsDomScanMap.State = 0 OrElse rsDomScanMap.EOF
                ' For example, a domain with rows in tblDomSummaryHostsList but no Standard
                ' summary task leaves strSQL empty, so no row is inserted. A domain with no
                ' host-list rows is copied without a TaskName.
                blnHasHostScan = HasData("Select [TaskName] from tblDomSummaryHostsList  where [TaskName] = " & Quotes("summary") & " and [Domain Name] = " & Quotes(rsDomScanMap("Domain Name").Value), strDBName)
                strSQL = vbNullString
                If blnHasHostScan Then
                    If blnHasSummaryScan Then
                        strSQL = strTableInsert & ", [TaskName]) Values(" & Quotes(rsDomScanMap("Domain Name").Value) & ", " & CStr(intOption) & ", " & Quotes("Domains-Summary") & ", " & Quotes(rsDomScanMap("TaskName").Value) & ")"
                    End If
                Else
                    strSQL = strTableInsert & ") Values(" & Quotes(rsDomScanMap("Domain Name").Value) & ", " & CStr(intOption) & ", " & Quotes("Domains-Summary") & ")"
                End If
				
                ' Skips the execute when the branch above built no statement.
                If Len(strSQL) > 0 Then cnDomScanMap.execute(strSQL, , adExecuteNoRecords) 'adExecuteNoRecords
                rsDomScanMap.MoveNext()
            Loop
            rsDomScanMap.Close()
			
            '/* Now copy everything else: scan option can be anything else  */
            rsDomScanMap.Open("Select [TaskName], [Domain Name], [Option Number] from " & strExistingTableName & " Where [TaskName] <> " & Quotes("summary"), cnDomScanMap, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
            Do Until rsDomScanMap.State = 0 OrElse rsDomScanMap.EOF
                If HasData("Select [TaskName] from tblScheduleMain where [TaskName] = " & Quotes(rsDomScanMap("TaskName").Value), strDBName) Then
                    strSQL = strTableInsert & ", [TaskName]) Values(" & Quotes(rsDomScanMap("Domain Name").Value) & ", " & Quotes(rsDomScanMap("Option Number").Value) & ", " & Quotes("Domains-Summary") & ", " & Quotes(rsDomScanMap("TaskName").Value) & ")"
                    cnDomScanMap.execute(strSQL, , adExecuteNoRecords) 'adExecuteNoRecords
                End If
                rsDomScanMap.MoveNext()
            Loop
            cnDomScanMap.Close()
        End If
		
        ' Reached on both paths, whether or not the connection opened, so both object references
        ' are released before returning.
        rsDomScanMap = Nothing
        cnDomScanMap = Nothing
        Exit Sub
		
RoutineError: 
        Call WriteToLog(Err.Number, Err.Description, "Datahandler", "MoveDomainScanSettingsToNewTable")
        ' Logs the error, then continues with the statement after the one that failed, so one bad
        ' insert or lookup does not stop the rest of the copy.
        Resume Next
    End Sub
	
End Class
