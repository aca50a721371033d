' Builds the SQL text for a domain's current-status report and drives its data collection. The
' report choice is the part of the data handler's tab string after the first hyphen, and only the
' Summary choice yields fields, a table and a From clause. Query joins the custom or default field
' list with the domain-scoped From clause and any saved filter. Collect reads the saved report
' status to decide whether to skip, prompt, clear old rows or start a new collection through a
' resolver object. The data handler must be assigned through GObj_DataHandler before any of these
' members is used, since all of them read from it.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility

<System.Runtime.InteropServices.ProgId("ComputerStatusInfo_NET.ComputerStatusInfo")> Public Class ComputerStatusInfo
	
	Private Const MODULE_NAME As String = "ComputerStatusInfo"
	
	''' <summary>
	''' Supplies the domain, tab, path, grid and database names for every query and collection step;
	''' it is set only through GObj_DataHandler.
	''' </summary>
	Private MObj_DataHandler As DataHandler
	''' <summary>
	''' Passed unchanged to the resolver in Collect.
	''' </summary>
	Private objConnectionMGR As Object
	
	Private strConnectAsUserName As String
	Private strConnectAsUserPassword As String
	
	''' <summary>
	''' Forwarded to the resolver's EnumMode in Collect and not read anywhere else here.
	''' </summary>
	Private iEnumMode As Integer
	Public Property EnumMode() As Integer
		Get
			EnumMode = iEnumMode
		End Get
		Set(ByVal Value As Integer)
			iEnumMode = Value
		End Set
	End Property
	
	Public Property ConnectAsUserName() As String
		Get
			ConnectAsUserName = strConnectAsUserName
		End Get
		Set(ByVal Value As String)
			strConnectAsUserName = Value
		End Set
	End Property
	
	Public Property ConnectAsUserPassword() As String
		Get
			ConnectAsUserPassword = strConnectAsUserPassword
		End Get
		Set(ByVal Value As String)
			strConnectAsUserPassword = Value
		End Set
	End Property
	
	Public WriteOnly Property ConnectionMGRObject() As Object
		Set(ByVal Value As Object)
			objConnectionMGR = Value
		End Set
	End Property
	
	Public WriteOnly Property GObj_DataHandler() As Object
		Set(ByVal Value As Object)
			MObj_DataHandler = Value
		End Set
	End Property
	
	Public ReadOnly Property Categories() As String()
		Get
			' Single-entry list of report choices; its value matches the only case that the query
			' properties handle.
			Dim TArr(0) As String
			TArr(0) = "Summary"
			Categories = VB6.CopyArray(TArr)
		End Get
	End Property
	
	Private ReadOnly Property From() As String
		Get
			On Error GoTo L0
			
			Dim TChoice As String
			' Text after the first hyphen of the tab string, so "Status-Summary" gives "Summary".
			' With no hyphen, InStr returns 0 and Mid starts at 1, so the whole string is used.
			' Any choice other than Summary leaves From empty, and a logged error also returns
			' empty.
			TChoice = VB.Mid(MObj_DataHandler.GStr_Tab, InStr(MObj_DataHandler.GStr_Tab, "-") + 1)
			Select Case TChoice
				Case "Summary"
					' The Where clause here lets Query append a saved filter with And.
					From = " From [tblCurrentStatus] Where [Domain Name]=" & modGlob.Quotes(MObj_DataHandler.GStr_Domain)
			End Select
			
			Exit Property
L0: 
			modGlob.WriteToLog(Err.Number, Err.Description, MODULE_NAME, "From")
		End Get
	End Property
	
	Public ReadOnly Property Fields() As String
		Get
			On Error GoTo L0
			
			Dim TChoice As String
			TChoice = VB.Mid(MObj_DataHandler.GStr_Tab, InStr(MObj_DataHandler.GStr_Tab, "-") + 1)
			Select Case TChoice
				Case "Summary"

					Fields = "[Host Name], [Current Local Time], [Last Boot Up Time], " & _
					         "[System Uptime], [Percentage of Memory Used], [CPU Busy (in percentage)], [Currently Logged on User], " & _
					         "[User Logged on Since], [Time Elapsed Since Logon], [Status Recorded as on],[Logon Server]"
			End Select
			
			Exit Property
L0: 
			modGlob.WriteToLog(Err.Number, Err.Description, MODULE_NAME, "Fields")
		End Get
	End Property
	
	
	Public ReadOnly Property Tables() As String()
		Get
			On Error GoTo L0
			
			Dim TArr() As String
			TArr = Nothing
			Dim TChoice As String
			'Keep only the choice portion of the GStr_Tab string
			TChoice = VB.Mid(MObj_DataHandler.GStr_Tab, InStr(MObj_DataHandler.GStr_Tab, "-") + 1)

			Select Case TChoice
				Case "Summary"
					ReDim TArr(0)
					TArr(0) = "[tblCurrentStatus]"

			End Select
			
			Tables = VB6.CopyArray(TArr)
			
			Exit Property
L0: 
			modGlob.WriteToLog(Err.Number, Err.Description, MODULE_NAME, "Tables")
		End Get
	End Property
	
	Private ReadOnly Property CustomFields() As String
		Get
			CustomFields = modGlob.GetCustom(MObj_DataHandler)
		End Get
	End Property
	
	Private ReadOnly Property Filter_Renamed() As String
		Get
			Filter_Renamed = modGlob.GetFilter(MObj_DataHandler)
		End Get
	End Property
	
	Public ReadOnly Property DefaultQuery() As String
		Get
			' Uses only the default fields, without the custom fields or filter that Query
			' applies.
			DefaultQuery = "Select  " & Fields & From
		End Get
	End Property
	
	Public ReadOnly Property Query() As String
		Get
			Dim strFields As String
			Dim filter As String
			
			'If there is a customized query, then return that query
			strFields = CustomFields
			' An empty custom field list falls back to the default Summary fields.
			If Len(strFields) = 0 Then strFields = Me.Fields
			filter = Filter_Renamed
			' For example, the filter [Host Name]='PC1' gives Select <fields> From
			' [tblCurrentStatus] Where [Domain Name]=<quoted domain> And [Host Name]='PC1'.
			If Len(filter) <> 0 Then filter = " And " & filter
			Query = "Select  " & strFields & From & filter
		End Get
	End Property
	
	
	Public ReadOnly Property IsFiltered() As Boolean
		Get
			Dim TStr As String
			TStr = modGlob.GetFilter(MObj_DataHandler)
			' The length of the trimmed text converts to True when it is nonzero, so a blank or
			' whitespace-only filter counts as unfiltered.
			If Len(Trim(TStr)) Then
				IsFiltered = True
			Else
				IsFiltered = False
			End If
		End Get
	End Property
	
	Public ReadOnly Property IsCustomized() As Boolean
		Get
			Dim TStr As String
			TStr = modGlob.GetCustom(MObj_DataHandler)
			If Len(Trim(TStr)) Then
				IsCustomized = True
			Else
				IsCustomized = False
			End If
		End Get
	End Property
	
	Public Function Collect(ByRef strStatus As String, ByVal blnRefreshData As Boolean, ByRef lngWndHandle As Integer, Optional ByVal iScanOption As Short = 0, Optional ByVal strScanProfileName As String = "") As Boolean
		On Error GoTo L3
		
		Dim bCont As Boolean
		Dim intI As Short
		Dim MsgBresult_Renamed As MsgBoxResult
		Dim bCurrentMachineIsScanned As Boolean
		Dim objDCSiteResolver As Object
		Dim TName, TResource, TReportName As String
		' A positive window handle sets this flag; only then is the user asked about a cancelled
		' earlier run.
		If lngWndHandle > 0 Then
			bCurrentMachineIsScanned = True
		Else
			bCurrentMachineIsScanned = False
		End If
		With MObj_DataHandler
			.GGrid.ColumnCount = 0
			TResource = MObj_DataHandler.GStr_Resource
			TReportName = MObj_DataHandler.CollectionKey
			TName = MObj_DataHandler.DbName(TResource)

			bCont = True
			' A forced refresh skips the status check and goes straight to clearing old rows.
			If blnRefreshData = True Then
			Else
				' Error and Done return True without collecting. Any status other than Error, Done
				' or Cancelled jumps to L1 and collects without clearing existing rows.
				strStatus = GetReportStatus(.GStr_Domain, TReportName, TName, bCurrentMachineIsScanned)
				If strStatus = "Error" Then
					Collect = bCont
					Exit Function
				End If
				
				If strStatus = "Done" Then
					Collect = bCont
					Exit Function
				End If
				If strStatus = "Cancelled" Then
					If Not bCurrentMachineIsScanned Then
						Collect = bCont
						Exit Function
					End If
					MsgBresult_Renamed = MsgBox("The previous data collection was canceled." & vbCrLf & "Do you want to refresh data ?", MsgBoxStyle.Question + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.OkCancel, "SELLETO")
					' Cancel returns False so the caller can stop, while No returns True without
					' collecting.
					If MsgBresult_Renamed = MsgBoxResult.Cancel Then
						bCont = False
						Collect = bCont
						Exit Function
					End If

					If MsgBresult_Renamed = MsgBoxResult.No Then
						Collect = bCont
						Exit Function
					End If
					' Yes falls through to clear the domain's rows before collecting; any other
					' answer collects without clearing.
					If MsgBresult_Renamed <> MsgBoxResult.Yes Then GoTo L0
				Else
					GoTo L1
				End If

			End If
			'Zap everything for this computer from all our tables
			For intI = 0 To UBound(Tables)
				Call Zap(Tables(intI), .DbName("."), "[Domain Name]=" & Quotes(.GStr_Domain))
			Next intI

			' Also removes this domain's status entry for the current report, so the earlier
			' status does not remain.
			Call Zap("tblStatus", .DbName("."), "Src=" & Quotes(.GStr_Domain) & " And ReportName=" & Quotes(.CollectionKey))
L0: 
L1: 
			' The resolver receives the domain, credentials, connection manager, log path and
			' enumeration mode before CollectData runs with the report key, resource and database
			' name.
			objDCSiteResolver = New ValroTro.ComputerStatusInfo

			objDCSiteResolver.Apppath = MObj_DataHandler.GStr_Path
			objDCSiteResolver.DomainName = MObj_DataHandler.GStr_Domain
			objDCSiteResolver.ConnectAsUser = ConnectAsUserName
			objDCSiteResolver.ConnectAsPassword = ConnectAsUserPassword
			objDCSiteResolver.ConnectionMGRObject = objConnectionMGR
			objDCSiteResolver.ErrorLogFileName = MObj_DataHandler.GStr_Path & "SELLETOErrorLog.Log"
			objDCSiteResolver.EnumMode = EnumMode
			objDCSiteResolver.CollectData(TReportName, TResource, TReportName, TName, iScanOption, blnRefreshData, lngWndHandle, strScanProfileName)
		End With
' Reached both after collection and from the error handler, so in either case the resolver is
' released and the status is read again.
L2: 
		objDCSiteResolver = Nothing
		' Errors are ignored from here on, so the status refresh cannot re-enter the handler.
		On Error Resume Next
		strStatus = GetReportStatus((MObj_DataHandler.GStr_Domain), TReportName, TName, bCurrentMachineIsScanned)
		Collect = bCont
		Exit Function
L3: 
		WriteToLog(Err.Number, Err.Description, MODULE_NAME, "Collect")
		' Resuming at L2 returns the current bCont, which is True unless the user chose Cancel.
		Resume L2
	End Function
End Class
