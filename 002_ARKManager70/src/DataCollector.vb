''' <summary>
''' Builds SQL queries over stored collection tables and runs data collection for a chosen report,
''' with one class for security policy categories keyed by host and one for printers keyed by
''' domain. A caller assigns the shared data handler first, and may also set credentials and a
''' connection manager. The query properties and Collect all read the handler's current tab, host,
''' domain, paths and database names. The tab name selects the table and column list, and Query
''' merges these with the handler's custom column list and filter. Collect checks the stored report
''' status, may clear the old rows, hands off to an external collector object, and then re-reads the
''' status it wrote.
''' </summary>
<System.Runtime.InteropServices.ProgId("Policie_NET.Policie")> _
Public Class Policie

	''' <summary>
	''' Shared state set through GObj_DataHandler. It must be assigned before From, Fields, Tables,
	''' Query or Collect is used, because each of them dereferences it.
	''' </summary>
	Dim MObj_DataHandler As ARKManager70.DataHandler
	Private objConnectionMGR As Object

	''' <summary>
	''' Credentials are stored as given and only forwarded to the password collector in Collect.
	''' </summary>
	Private strConnectAsUserName As String
	Private strConnectAsUserPassword As String

	Property ConnectAsUserName() As String
		Get
			ConnectAsUserName = strConnectAsUserName
		End Get
		Set(ByVal Str_Value As String)
			strConnectAsUserName = Str_Value
		End Set
	End Property

	Property ConnectAsUserPassword() As String
		Get
			ConnectAsUserPassword = strConnectAsUserPassword
		End Get
		Set(ByVal Str_Value As String)
			strConnectAsUserPassword = Str_Value
		End Set
	End Property

	WriteOnly Property ConnectionMGRObject() As Object

		Set(ByVal Obj_Value As Object)
			objConnectionMGR = Obj_Value
		End Set

	End Property

	WriteOnly Property GObj_DataHandler() As Object
		Set(ByVal Obj_Value As Object)
			MObj_DataHandler = Obj_Value
		End Set

	End Property

	''' <summary>
	''' These names match the tab suffixes that From and Tables recognise once the "Policies-"
	''' prefix is removed.
	''' </summary>
	ReadOnly Property Categories() As String()
		Get
			Categories = New String() {"Password", "Account Lockout", "Audit", "User Rights Assignment", "Security Options", "IP Security"}
		End Get
	End Property
	ReadOnly Property CompCategories() As String()
		Get
			CompCategories = New String() {"Password", "Account Lockout", "Audit", "User Rights Assignment", "Security Options", "IP Security"}
		End Get
	End Property

	Private ReadOnly Property From() As String
		Get

			' Only the "Policies-" prefix is stripped, so a tab of "Policies-Audit" becomes
			' "Audit" and selects tblAuditPolicy. An unknown tab yields an empty string, and
			' DefaultQuery and Query then have no From clause.
			Dim strTab As String = Replace(MObj_DataHandler.GStr_Tab, "Policies-", "")
			If strTab = "Password" Then
				' Rows are limited to the handler's current host, whose value is passed through
				' Quotes before concatenation.
				From = " From tblPasswordPolicy Where [Host Name]=" & Quotes(MObj_DataHandler.GStr_Host)
			ElseIf strTab = "Account Lockout" Then
				From = " From tblLockoutPolicy Where [Host Name]=" & Quotes(MObj_DataHandler.GStr_Host)
			ElseIf strTab = "Audit" Then
				From = " From tblAuditPolicy Where [Host Name]=" & Quotes(MObj_DataHandler.GStr_Host)
			ElseIf strTab = "User Rights Assignment" Then
				From = " From tblPrivileges Where [Host Name]=" & Quotes(MObj_DataHandler.GStr_Host)
			ElseIf strTab = "Security Options" Then
				From = " From tblSecPolicy Where [Host Name]=" & Quotes(MObj_DataHandler.GStr_Host)
			ElseIf strTab = "IP Security" Then
				From = " From tblIpPolicy Where [Host Name]=" & Quotes(MObj_DataHandler.GStr_Host)
			Else
				From = ""
			End If

		End Get

	End Property

	ReadOnly Property Fields() As String
		Get

			Dim strTab As String = Replace(MObj_DataHandler.GStr_Tab, "Policies-", "")

			' Each branch returns the bracketed column list for that tab's table, which Query uses
			' when no custom column list is set.
			If strTab = "Password" Then
				Fields = "[Enforce password history (passwords remembered)], " & _
				"[Maximum password age (days)], " & _
				"[Minimum password age (days)], " & _
				"[Minimum password length (characters)], " & _
				"[Password must meet complexity requirements], " & _
				"[Store password using reversible encryption for all domain users]"
			ElseIf strTab = "Account Lockout" Then
				Fields = "[Account lockout duration (minutes)], " & _
				"[Account lockout threshold (invalid logon attempts)], " & _
				"[Reset Account Lockout Counter After (minutes)]"
			ElseIf strTab = "Audit" Then
				Fields = "[Policy Name], [Log Success], [Log Failure]"
			ElseIf strTab = "User Rights Assignment" Then
				Fields = "[Privilege], [User Name]"
			ElseIf strTab = "Security Options" Then
				Fields = "[Policy Name], [Value]"
			ElseIf strTab = "Encripted Data Recovery Agents" Then
				Fields = "[Issued To], [Issued By], [Expiration Date], [Intended Purpose], [Friendly Name], [Status]"
			ElseIf strTab = "IP Security" Then
				Fields = "[Policy Name], [Description]"
			Else
				Fields = ""
			End If

		End Get

	End Property

	ReadOnly Property Tables() As String()
		Get
			' Gives the tables that Collect clears for the host. A tab that matches no branch
			' leaves the result unassigned.
			Dim strTab As String = Replace(MObj_DataHandler.GStr_Tab, "Policies-", "")

			If strTab = "Password" Then
				Tables = New String() {"tblPasswordPolicy"}
			ElseIf strTab = "Account Lockout" Then
				Tables = New String() {"tblLockoutPolicy"}
			ElseIf strTab = "Audit" Then
				Tables = New String() {"tblAuditPolicy"}
			ElseIf strTab = "User Rights Assignment" Then
				Tables = New String() {"tblPrivileges"}
			ElseIf strTab = "Security Options" Then
				Tables = New String() {"tblSecPolicy"}
			ElseIf strTab = "IP Security" Then
				Tables = New String() {"tblIpPolicy"}
			End If
		End Get
	End Property

	Private ReadOnly Property CustomFields() As String
		Get
			CustomFields = GetCustom(MObj_DataHandler)
		End Get
	End Property

	Private ReadOnly Property Filter_Renamed() As String
		Get
			Filter_Renamed = GetFilter(MObj_DataHandler)
		End Get
	End Property

	''' <summary>
	''' Ignores custom fields and filter. For example, tab "Policies-IP Security" gives "Select
	''' [Policy Name], [Description] From tblIpPolicy Where [Host Name]=" followed by the quoted
	''' host.
	''' </summary>
	ReadOnly Property DefaultQuery() As String
		Get
			DefaultQuery = "Select  " & Fields & From
		End Get
	End Property

	ReadOnly Property Query() As String

		Get
			' A non-empty custom column list replaces the tab's default Fields entirely.
			Dim strFields As String = CustomFields
			If Len(strFields) = 0 Then strFields = Fields

			Dim strFilter As String = Filter_Renamed
			' The filter becomes an extra condition after the host condition already in From. For
			' example, filter "[Value]='1'" gives "... Where [Host Name]=<quoted host> And
			' [Value]='1'".
			If Not Len(strFilter) = 0 Then strFilter = " And " & strFilter
			Query = "Select  " & strFields & From & strFilter
		End Get
	End Property

	ReadOnly Property IsFiltered() As Boolean
		Get
			' Any non-empty string counts, including one of spaces only, because the length is
			' tested without trimming.
			IsFiltered = Not Len(GetFilter(MObj_DataHandler)) = 0
		End Get
	End Property

	ReadOnly Property IsCustomized() As Boolean
		Get
			IsCustomized = Not Len(GetCustom(MObj_DataHandler)) = 0
		End Get
	End Property

	''' <summary>
	''' Returns True on every path except when the user picks Cancel at the prompt, and AStr_Status
	''' receives the stored report status. ABForced skips the status checks and always clears old
	''' rows before collecting. lngWndHandle is only forwarded to the password collector.
	''' </summary>
	Function Collect(ByRef AStr_Status As String, _
						ByVal ABForced As Boolean, _
						Optional ByRef lngWndHandle As Integer = 0) As Boolean

		Dim strResource As String = MObj_DataHandler.GStr_Resource
		Dim strReportName As String = MObj_DataHandler.CollectionKey

		Dim strDbName As String = MObj_DataHandler.DbName(strResource)

		' Resets the handler's grid column count at the start of every call, even when the
		' function then exits early because of the status.
		MObj_DataHandler.GGrid.ColumnCount = 0

		Collect = True

		If ABForced Then
		Else

			' Definition of report status

			AStr_Status = GetReportStatus(MObj_DataHandler.GStr_Host, MObj_DataHandler.CollectionKey, _
								MObj_DataHandler.DbName("."), (MObj_DataHandler.GStr_Interactive = "Y"))

			' Test of report status

			If AStr_Status = "Error" Then
				' "Error" and "Done" both end the call with True and no recollection, so a
				' finished report is not collected again unless forced.
				Exit Function
			End If

			If AStr_Status = "Done" Then
				Exit Function
			End If

			If AStr_Status = "Cancelled" Then

				' If the previous data collection was cancelled, then
				' Shows Refresh Data ? message

				If Not MObj_DataHandler.GStr_Interactive = "Y" Then
					' Non-interactive runs never prompt; they leave the cancelled data as it is
					' and return True.
					Exit Function
				End If

				Dim enumResult As MsgBoxResult

				' MsgBoxStyle.OkCancel (1) plus AbortRetryIgnore (2) sums to 3, the value of
				' YesNoCancel. The dialog therefore offers Yes, No and Cancel, which is why the
				' results below are compared with exactly those three.
				enumResult = MsgBox("The previous data collection was canceled." & vbCrLf & "Do you want to refresh data ?", _
								MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Question, _
								"SELLETO")

				' If the user chose 'Cancel', then

				If enumResult = MsgBoxResult.Cancel Then

					Collect = False
					Exit Function

				End If

				If enumResult = MsgBoxResult.No Then
					Exit Function
				End If

				' Only Yes leads to deleting the old rows. Any other result that reaches here
				' jumps past the deletion.
				If enumResult = MsgBoxResult.Yes Then
				Else
					GoTo SkipDelete
				End If

			Else
				' Any status other than Error, Done or Cancelled still triggers a collection, but
				' keeps the existing rows.
				GoTo SkipDelete
			End If

		End If


		' The deletion of existing data from the database

		Dim I As Short

		' Each table for the current tab loses its rows for this host. The host's status row for
		' this report is then removed, so the next status read reflects only the new run.
		For I = 0 To UBound(Tables)
			Zap(Tables(I), MObj_DataHandler.DbName("."), "[Host Name]=" & Quotes(MObj_DataHandler.GStr_Host))
		Next

		Zap("tblStatus", MObj_DataHandler.DbName("."), "Src=" & Quotes(MObj_DataHandler.GStr_Host) & " And ReportName=" & Quotes(MObj_DataHandler.CollectionKey))

SkipDelete:
		Dim objPersist As Object

		' Create Persist object

		objPersist = CreateObject("ARKSupport70.ARKInfo")

		' The persistence object gets the interactive flag and log path before GetPolicyDetails
		' runs for the host and report. This step runs on every path that reaches the label, for
		' every category.
		objPersist.bstrInteractive = MObj_DataHandler.GStr_Interactive
		objPersist.ErrorLogFileName = MObj_DataHandler.GStr_Path & "SELLETOErrorLog.Log"

		objPersist.GetPolicyDetails(MObj_DataHandler.GStr_Host, MObj_DataHandler.CollectionKey, MObj_DataHandler.DbName("."))

		' Define the status of the report update process

		AStr_Status = GetReportStatus(MObj_DataHandler.GStr_Host, MObj_DataHandler.CollectionKey, _
								MObj_DataHandler.DbName("."), (MObj_DataHandler.GStr_Interactive = "Y"))

		Dim objCollector As Object


		' Only the Password collection key creates a collector. For other keys, Collect ends after
		' GetPolicyDetails and the status read that follows it.
		If MObj_DataHandler.CollectionKey = "Password" Then
			objCollector = New ValroTro.AdditionalPasswordPolicy()

			objCollector.Apppath = MObj_DataHandler.GStr_Path
			objCollector.DomainName = MObj_DataHandler.GStr_Domain
			objCollector.HostName = MObj_DataHandler.GStr_Host
			objCollector.ConnectAsUser = ConnectAsUserName
			objCollector.ConnectAsPassword = ConnectAsUserPassword
			objCollector.ConnectionMGRObject = objConnectionMGR

			' Set error log file name
			objCollector.ErrorLogFileName = MObj_DataHandler.GStr_Path & "SELLETOErrorLog.Log"

			' The report name is passed twice. The database name here comes from the resource,
			' whereas the status reads and deletions use DbName(".").
			objCollector.CollectData(strReportName, strResource, strReportName, strDbName, ABForced, lngWndHandle)

			' Define the status of the report update process

			AStr_Status = GetReportStatus(MObj_DataHandler.GStr_Host, MObj_DataHandler.CollectionKey, _
									 MObj_DataHandler.DbName("."), (MObj_DataHandler.GStr_Interactive = "Y"))
		End If

		objPersist = Nothing
		objCollector = Nothing

	End Function


End Class

''' <summary>
''' Printer counterpart of Policie with the same query-building pattern, but rows are scoped by
''' domain instead of host. Errors in the tab-based properties and in Collect are logged rather than
''' raised, and the collector runs whenever Collect gets past the status checks.
''' </summary>
<System.Runtime.InteropServices.ProgId("PrinterInfo_NET.PrinterInfo")> _
Public Class PrinterInfo

	Private Const MODULE_NAME As String = "PrinterInfo"

	Private MObj_DataHandler As DataHandler
	Private objConnectionMGR As Object

	Private strConnectAsUserName As String
	Private strConnectAsUserPassword As String

	' Printer info collection mode
	Private iEnumMode As Integer

	''' <summary>
	''' The mode value is not interpreted here; Collect copies it to the collector's EnumMode.
	''' </summary>
	Property EnumMode() As Integer
		Get
			EnumMode = iEnumMode
		End Get
		Set(ByVal i_Value As Integer)
			iEnumMode = i_Value
		End Set
	End Property

	Property ConnectAsUserName() As String
		Get
			ConnectAsUserName = strConnectAsUserName
		End Get
		Set(ByVal Str_Value As String)
			strConnectAsUserName = Str_Value
		End Set
	End Property

	Property ConnectAsUserPassword() As String
		Get
			ConnectAsUserPassword = strConnectAsUserPassword
		End Get
		Set(ByVal Str_Value As String)
			strConnectAsUserPassword = Str_Value
		End Set
	End Property

	WriteOnly Property ConnectionMGRObject() As Object

		Set(ByVal Obj_Value As Object)
			objConnectionMGR = Obj_Value
		End Set

	End Property

	WriteOnly Property GObj_DataHandler() As Object
		Set(ByVal Obj_Value As Object)
			MObj_DataHandler = Obj_Value
		End Set

	End Property

	ReadOnly Property Categories() As String()
		Get
			' A single category, "Printers".
			Categories = New String() {"Printers"}
		End Get
	End Property

	ReadOnly Private Property From() As String

		Get

			' On error, the failure is logged under this property's name and the property returns
			' its unassigned value.
			On Error GoTo ErrHandl

			Dim strTab As String
			' Everything after the first hyphen is kept, so "Inventory-Printers" gives "Printers".
			' With no hyphen, InStr returns 0, Mid starts at position 1, and the whole tab name is
			' compared.
			strTab = Mid(MObj_DataHandler.GStr_Tab, InStr(MObj_DataHandler.GStr_Tab, "-") + 1)

			Select Case strTab

				Case "Printers"
					From = " From [tblPrinters]" & " Where [Domain Name]=" & Quotes(MObj_DataHandler.GStr_Domain)

				Case Else
					From = ""
			End Select

Ex:
			Exit Property

ErrHandl:
			WriteToLog(Err.Number, Err.Description, MODULE_NAME, "From")
			Resume Ex

		End Get

	End Property

	ReadOnly Property Fields() As String
		Get

			On Error GoTo ErrHandl

			Dim strTab As String
			strTab = Mid(MObj_DataHandler.GStr_Tab, InStr(MObj_DataHandler.GStr_Tab, "-") + 1)

			Select Case strTab

				Case "Printers"

					Fields = "[Host Name], [Printer Name], [Description], [Location], [Share Name], [Port Name], [Driver Name]"

				Case Else
					Fields = ""
			End Select

Ex:
			Exit Property

ErrHandl:
			WriteToLog(Err.Number, Err.Description, MODULE_NAME, "Fields")
			Resume Ex

		End Get

	End Property

	ReadOnly Property Tables() As String()

		Get

			On Error GoTo ErrHandl

			Dim strTab As String
			strTab = Mid(MObj_DataHandler.GStr_Tab, InStr(MObj_DataHandler.GStr_Tab, "-") + 1)

			Select Case strTab

				Case "Printers"
					' Unlike the Policie tables, this name is bracketed, and Collect passes it to
					' Zap exactly as given.
					Tables = New String() {"[tblPrinters]"}

			End Select

Ex:
			Exit Property

ErrHandl:
			WriteToLog(Err.Number, Err.Description, MODULE_NAME, "Tables")
			Resume Ex

		End Get

	End Property

	ReadOnly Private Property CustomFields() As String
		Get
			CustomFields = GetCustom(MObj_DataHandler)
		End Get
	End Property

	ReadOnly Private Property Filter_Renamed() As String
		Get
			Filter_Renamed = GetFilter(MObj_DataHandler)
		End Get
	End Property

	ReadOnly Property DefaultQuery() As String
		Get
			DefaultQuery = "Select  " & Fields & From
		End Get
	End Property

	ReadOnly Property Query() As String

		Get
			Dim strFields As String = CustomFields
			If Len(strFields) = 0 Then strFields = Fields

			Dim strFilter As String = Filter_Renamed
			If Not Len(strFilter) = 0 Then strFilter = " And " & strFilter
			Query = "Select  " & strFields & From & strFilter
		End Get
	End Property

	ReadOnly Property IsFiltered() As Boolean
		Get
			Dim strFilter As String = GetFilter(MObj_DataHandler)
			' Because the filter is trimmed first, a filter of spaces only counts as not filtered.
			If Len(Trim(strFilter)) <> 0 Then
				IsFiltered = True
			Else
				IsFiltered = False
			End If

		End Get
	End Property

	ReadOnly Property IsCustomized() As Boolean
		Get
			Dim strCustom As String = GetCustom(MObj_DataHandler)
			If Len(Trim(strCustom)) <> 0 Then
				IsCustomized = True
			Else
				IsCustomized = False
			End If
		End Get
	End Property

	''' <summary>
	''' Interactivity comes from lngWndHandle rather than a handler flag: any handle above zero
	''' allows the prompt. Status is read by domain and the resource database, not by host. Returns
	''' True except when the user cancels at the prompt.
	''' </summary>
	Function Collect(ByRef strStatus As String, _
						ByVal blnRefreshData As Boolean, _
						ByRef lngWndHandle As Integer, _
						Optional ByRef iScanOption As Short = 0, _
						Optional ByVal strScanProfileName As String = "") As Boolean

		On Error GoTo ErrHandl
		Dim i As Short
		Dim blnIsInteractive As Boolean
		Dim blnStatusRead As Boolean
		Dim enumResult As MsgBoxResult

		Dim objCollector As Object

		Dim strReportName As String
		Dim strDbName As String
		Dim strResource As String


		If lngWndHandle > 0 Then
			blnIsInteractive = True
		Else
			blnIsInteractive = False
		End If

		MObj_DataHandler.GGrid.ColumnCount = 0

		strResource = MObj_DataHandler.GStr_Resource
		strReportName = MObj_DataHandler.CollectionKey
		strDbName = MObj_DataHandler.DbName(strResource)

		Collect = True

		If blnRefreshData Then
		Else

			' Definition of report status

			strStatus = GetReportStatus(MObj_DataHandler.GStr_Domain, strReportName, strDbName, blnIsInteractive)

			' Test of report status

			If strStatus = "Error" Then
				Exit Function
			End If

			If strStatus = "Done" Then
				Exit Function
			End If

			If strStatus = "Cancelled" Then

				' If the previous data collection was cancelled, then
				' Shows Refresh Data ? message

				If Not blnIsInteractive Then
					Exit Function
				End If

				' As in Policie, the two styles add up to YesNoCancel, so the dialog offers Yes,
				' No and Cancel.
				enumResult = MsgBox("The previous data collection was canceled." & vbCrLf & "Do you want to refresh data ?", _
								MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Question, _
								"SELLETO")

				' If the user chose 'Cancel', then

				If enumResult = MsgBoxResult.Cancel Then

					Collect = False
					Exit Function

				End If

				If enumResult = MsgBoxResult.No Then
					Exit Function
				End If

				If enumResult = MsgBoxResult.Yes Then
				Else
					GoTo SkipDelete
				End If

			Else
				GoTo SkipDelete
			End If

		End If

		' The deletion of existing data from the database

		For i = 0 To UBound(Tables)
			' Rows for the whole domain are deleted from each table for the tab, and then the
			' domain's status row for this report is removed.
			Zap(Tables(i), MObj_DataHandler.DbName("."), "[Domain Name]=" & Quotes(MObj_DataHandler.GStr_Domain))
		Next

		Zap("tblStatus", MObj_DataHandler.DbName("."), "Src=" & Quotes(MObj_DataHandler.GStr_Domain) & " And ReportName=" & Quotes(MObj_DataHandler.CollectionKey))

SkipDelete:
		' The collector receives credentials, connection manager, log path and enumeration mode
		' before CollectData. Scan option, refresh flag, window handle and scan profile name are
		' passed straight through.
		objCollector = New ValroTro.PrinterInfo()

		objCollector.Apppath = MObj_DataHandler.GStr_Path
		objCollector.DomainName = MObj_DataHandler.GStr_Domain
		objCollector.ConnectAsUser = ConnectAsUserName
		objCollector.ConnectAsPassword = ConnectAsUserPassword
		objCollector.ConnectionMGRObject = objConnectionMGR

		' Set error log file name
		objCollector.ErrorLogFileName = MObj_DataHandler.GStr_Path & "SELLETOErrorLog.Log"

		' Set printer info collection mode
		objCollector.EnumMode = iEnumMode

		objCollector.CollectData(strReportName, strResource, strReportName, strDbName, _
								 iScanOption, blnRefreshData, lngWndHandle, strScanProfileName)

' Reached both normally and through Resume ex after an error, so the collector is released and the
' status re-read either way.
ex:
		objCollector = Nothing
		' Set before the final status read, so that if that read fails the handler exits instead
		' of resuming here again in a loop.
		blnStatusRead = True


		' Get report status
		strStatus = GetReportStatus(MObj_DataHandler.GStr_Domain, strReportName, _
								strDbName, blnIsInteractive)

		Exit Function

ErrHandl:
		WriteToLog(Err.Number, Err.Description, MODULE_NAME, "Collect")
		If blnStatusRead Then Exit Function
		' Errors raised before the final status read resume at ex, so strStatus still receives the
		' stored status and the return value stays True.
		Resume ex

	End Function

End Class
