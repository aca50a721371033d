' Connects the application's forms and databases to an external scan-profile component. Each
' routine that needs the component creates a new ScanProfile object and initializes it with the
' application folder and the error log path. Only after that does it ask for computer or domain
' lists, a preview, or a new profile. SaveComputerListForScanProfile calls GetScanProfileType and
' then GetComputerListForScanProfile, and writes the host names it gets back into
' tblProfileComputerList through ADO. CreateScanProfileFromFavorites reads tblFavorites, builds a
' profile named Favorites, and empties the table only after the profile has been created. Most
' routines trap errors, log them with WriteToLog and return False instead of raising.
Option Strict Off
Option Explicit On

Partial Module mGlob

#Region "Module Level Variable Declarations"

#End Region
#Region "Public Functions"

	''' <summary>
	''' Returns True only when the component initializes and GetProfileComputerList itself reports
	''' success. The component fills varComputerList and varEntriesRead, and it leaves them
	''' untouched if Initialize fails. Any runtime error is logged and turns into False.
	''' </summary>
	Public Function GetComputerListForScanProfile(ByVal strProfileName As String, ByVal strDomainName As String, ByRef varComputerList As Object, ByRef varEntriesRead As Object) As Boolean
		On Error GoTo ErrorHandler

		Dim lobjScanProfile As Object ' ARKDomainScanner70.ScanProfile
		Dim blnOperationSuccessful As Boolean

		lobjScanProfile = New ARKDomainScanner70.ScanProfile
		' Initialize must succeed before any profile query can run. When it fails,
		' blnOperationSuccessful keeps its default of False.
		If lobjScanProfile.Initialize(CurrentPath(Nothing, True), CurrentPath("SELLETOErrorLog.Log", True), "07.4.01") Then
			blnOperationSuccessful = lobjScanProfile.GetProfileComputerList(strProfileName, strDomainName, varComputerList, varEntriesRead)
		End If
ExitProc:
		' ExitProc is reached on both the normal path and the error path, so the component
		' reference is released before every return.
		lobjScanProfile = Nothing
		GetComputerListForScanProfile = blnOperationSuccessful
		Exit Function

ErrorHandler:
		WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetComputerListForScanProfile")
		Resume ExitProc
	End Function

	''' <summary>
	''' Follows the same pattern as GetComputerListForScanProfile, but asks for the domains stored
	''' in the profile instead of host names.
	''' </summary>
	Public Function GetDomainListForScanProfile(ByVal strProfileName As String, ByRef varDomainList As Object, ByRef varEntriesRead As Object) As Boolean
		On Error GoTo ErrorHandler

		Dim lobjScanProfile As Object ' ARKDomainScanner70.ScanProfile
		Dim blnOperationSuccessful As Boolean

		lobjScanProfile = New ARKDomainScanner70.ScanProfile
		If lobjScanProfile.Initialize(CurrentPath(Nothing, True), CurrentPath("SELLETOErrorLog.Log", True), "07.4.01") Then
			blnOperationSuccessful = lobjScanProfile.GetProfileDomainList(strProfileName, varDomainList, varEntriesRead)
		End If
ExitProc:
		lobjScanProfile = Nothing
		GetDomainListForScanProfile = blnOperationSuccessful
		Exit Function

ErrorHandler:
		WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetDomainListForScanProfile")
		Resume ExitProc
	End Function

	''' <summary>
	''' Replaces the saved host list of one profile. The old rows for the profile name are deleted
	''' first, so a later failure leaves the profile with no rows rather than stale ones. Returns
	''' True only after the loop has written a row for every host.
	''' </summary>
	Public Function SaveComputerListForScanProfile(ByVal strDatabaseName As String, ByVal strProfileName As String, ByVal strDomainName As String) As Boolean
		On Error GoTo ErrorHandler

		Dim lintLoopIndex As Integer
		Dim lobjConnection As Object ' ADODB.Connection
		Dim lobjRecordset As Object ' ADODB.Recordset
		Dim pvarComputerList As Object
		Dim pvarEntriesRead As Object
		Dim blnOperationSuccessful As Boolean
		Dim enmScanProfileType As ScanProfileTypeEnum


		lobjConnection = Nothing
		lobjRecordset = Nothing
		blnOperationSuccessful = False

		' A blank or whitespace-only profile name skips everything, including the delete, and
		' returns False.
		If (Not ISEmpty(Trim(strProfileName))) Then

			'clear the entry in the tblProfileComputerList
			Zap("tblProfileComputerList", strDatabaseName, "[Profile Name] = " & Quotes(strProfileName))

			' The profile type is looked up first because it is stored on every inserted row. If
			' the lookup fails, the old rows are already gone and nothing is written.
			If (GetScanProfileType(strProfileName, enmScanProfileType)) Then
				If (GetComputerListForScanProfile(strProfileName, strDomainName, pvarComputerList, pvarEntriesRead)) Then
					If (Not IsNothing(pvarComputerList)) Then

						lobjConnection = CreateObject("ADODB.Connection")
						If (OpenConnection(lobjConnection, strDatabaseName)) Then
							lobjRecordset = CreateObject("ADODB.Recordset")

							' WHERE 1=2 matches no rows, so the recordset opens empty with the
							' table's columns and is used only to append new rows.
							If (OpenRecordSet(lobjRecordset, "SELECT * FROM tblProfileComputerList WHERE 1=2", lobjConnection, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)) Then

								' Assumes a zero-based array. For three hosts the loop runs over
								' indexes 0 to 2 and writes one row each, with the same profile
								' name, type and domain on every row.
								For lintLoopIndex = 0 To UBound(pvarComputerList)
									lobjRecordset.AddNew()

									lobjRecordset("Profile Name") = strProfileName
									lobjRecordset("Profile Type") = enmScanProfileType
									lobjRecordset("Domain Name") = strDomainName
									lobjRecordset("Host Name") = pvarComputerList(lintLoopIndex)

									lobjRecordset.Update()

								Next lintLoopIndex
								blnOperationSuccessful = True
								Call CloseRecordset(lobjRecordset, True)
							End If

							Call CloseConnection(lobjConnection)
						End If
					End If
				End If
			End If
		End If
' This block runs on both paths, so anything still open when an error jumps here partway through
' is closed.
ExitProc:
		If Not lobjRecordset Is Nothing Then
			Call CloseRecordset(lobjRecordset, True)
		End If
		If Not lobjConnection Is Nothing Then
			Call CloseConnection(lobjConnection)
		End If

		SaveComputerListForScanProfile = blnOperationSuccessful
		Exit Function

ErrorHandler:
		WriteToLog(Err.Number, Err.Description, MODULE_NAME, "SaveComputerListForScanProfile")
		Resume ExitProc
	End Function

	''' <summary>
	''' Selects strProfileName in the combo box when IsItemPresentInList finds it, and otherwise
	''' warns the user. A blank name does nothing.
	''' </summary>
	Public Sub LoadSelectedScanProfile(ByVal strProfileName As String, ByRef ScanProfilesComboBox As System.Windows.Forms.ComboBox)
		On Error GoTo ErrorHandler

		Dim Index As Short
		Dim blnScanProfileNameFound As Boolean

		If (Not ISEmpty(Trim(strProfileName))) Then
			blnScanProfileNameFound = IsItemPresentInList(ScanProfilesComboBox, strProfileName, Index)
			If (blnScanProfileNameFound) Then
				' Index is checked as well as the found flag, so a match that reports a negative
				' index leaves the selection unchanged.
				If (Index >= 0) Then
					ScanProfilesComboBox.Text = strProfileName
				End If

			Else
				MsgBox("The Profile " & Quotes(strProfileName) & " was not found.", MsgBoxStyle.Exclamation, "SELLETO")
			End If
		End If
ExitProc:
		Exit Sub

ErrorHandler:
		WriteToLog(Err.Number, Err.Description, MODULE_NAME, "LoadSelectedScanProfile")
		Resume ExitProc
	End Sub

	''' <summary>
	''' Clears the stored host input setting for a report. A new setting is written only when the
	''' option is HostInputOptionFromScanProfile, so any other option leaves no row. There is no
	''' error handler, so errors from Zap or SetReportHostInputOption reach the caller.
	''' </summary>
	Public Sub SaveReportHostInputOption(ByRef strReportName As String, ByRef strTaskName As String, ByRef blnFromSchedule As Boolean, ByRef ReportHostInputOption As ReportHostInputOptionEnum, ByRef strProfileName As String, ByRef ScanProfileType As ScanProfileTypeEnum)
		Dim strWhereClause As String
		Dim strDatabaseName As String
		Dim strTableName As String

		' Scheduled reports use the temporary schedule database; all others use the Schedule
		' database.
		If (blnFromSchedule) Then
			strDatabaseName = GObj_DataHandler.DBName("TempScheduleInfo")
		Else
			strDatabaseName = GObj_DataHandler.DBName("Schedule")
		End If

		strTableName = "[tblReportHostInputSettings]"
		strWhereClause = "[Report Name] = " & Quotes(strReportName)
		' Scheduled reports are matched by task name when one is given, so an empty task name
		' deletes every row for the report. Unscheduled reports match only rows whose TaskName is
		' NULL.
		If (blnFromSchedule) Then
			If (Not ISEmpty(strTaskName)) Then
				strWhereClause = strWhereClause & " And [TaskName] = " & Quotes(strTaskName)
			End If
		Else
			strWhereClause = strWhereClause & " AND [TaskName] IS NULL"
		End If

		' before saving we need to erase the entry
		Zap(strTableName, strDatabaseName, strWhereClause)

		If (ReportHostInputOption = ReportHostInputOptionEnum.HostInputOptionFromScanProfile) Then
			SetReportHostInputOption(strReportName, strTaskName, blnFromSchedule, ReportHostInputOption, strProfileName, ScanProfileType)
		End If
	End Sub

	''' <summary>
	''' Unlike the query helpers, this routine also shows failures to the user in a message box
	''' after logging them.
	''' </summary>
	Public Sub PreviewScanProfile(ByVal strProfileName As String)
		On Error GoTo ErrorHandler

		Dim llngErrorNumber As Integer
		Dim lstrErrorDesc As String
		Dim lobjScanProfile As Object ' ARKDomainScanner70.ScanProfile

		lobjScanProfile = New ARKDomainScanner70.ScanProfile
		If lobjScanProfile.Initialize(CurrentPath(Nothing, True), CurrentPath("SELLETOErrorLog.Log", True), "07.4.01") Then
			lobjScanProfile.ShowPreview(strProfileName)
		End If
ExitProc:
		lobjScanProfile = Nothing
		Exit Sub

ErrorHandler:
		' Err values are copied before logging so that the message box shows the same description
		' that was logged.
		llngErrorNumber = Err.Number
		lstrErrorDesc = Err.Description
		WriteToLog(llngErrorNumber, lstrErrorDesc, MODULE_NAME, "PreviewScanProfile")
		MsgBox("The following error occurred previewing the profile: " & vbCrLf & lstrErrorDesc, MsgBoxStyle.Exclamation, "SELLETO")
		Resume ExitProc
	End Sub

	''' <summary>
	''' Switches the tree to a new profile only when the name differs, ignoring case, or when a
	''' refresh is forced. It then updates the source window's ScanProfileName and calls RefreshData
	''' as if F5 were pressed on the tree view. When nothing changes, strAppliedProfileName stays
	''' empty and the function still returns True.
	''' </summary>
	Public Function ApplyScanProfileToTree(ByRef objSourceWindow As Object, ByRef objTreeview As System.Windows.Forms.TreeView, ByVal strCurrentScanProfileName As String, ByVal strNewScanProfileName As String, ByVal blnForceRefreshProfile As Boolean, ByRef strAppliedProfileName As String) As Boolean
		On Error GoTo ErrorHandler

		Dim blnOperationSuccessful As Boolean
		Dim blnRequestRefresh As Boolean

		strAppliedProfileName = ""

		' With no tree view, nothing is applied or refreshed.
		If (Not objTreeview Is Nothing) Then
			If (UCase(strCurrentScanProfileName) <> UCase(strNewScanProfileName)) Or (blnForceRefreshProfile) Then
				strAppliedProfileName = strNewScanProfileName
				objSourceWindow.ScanProfileName = strAppliedProfileName 'update the profilename in the classmodule
				blnRequestRefresh = True
			End If
		End If

		If (blnRequestRefresh) Then
			Call RefreshData(System.Windows.Forms.Keys.F5, SourceControlEnum.SourceControlTreeView)
		End If

		blnOperationSuccessful = True
ExitProc:
		ApplyScanProfileToTree = blnOperationSuccessful
		Exit Function

ErrorHandler:
		WriteToLog(Err.Number, Err.Description, MODULE_NAME, "ApplyScanProfileToTree")
		Resume ExitProc
	End Function


	''' <summary>
	''' Turns the host names in tblFavorites into a new scan profile named Favorites. The table is
	''' emptied only when the profile was created, so the favorites survive a failed creation.
	''' Returns True only in that case.
	''' </summary>
	Public Function CreateScanProfileFromFavorites() As Boolean
		On Error GoTo ErrorHandler

		Dim lintLoopIndex As Integer
		Dim strHostnames() As String
		Dim mobjProfile As Object ' ARKDomainScanner70.ScanProfile
		Dim strFavSrc As String
		Dim mobjConnection As Object ' ADODB.Connection
		Dim mobjRecordset As Object ' ADODB.Recordset
		Dim pblnFavSelected As Boolean
		Dim pblnProfileCreated As Boolean

		strHostnames = Nothing
		pblnProfileCreated = False
		pblnFavSelected = False

		strFavSrc = CurrentPath("ARKInfo.src", True)
		mobjConnection = CreateObject("ADODB.Connection")
		If OpenConnection(mobjConnection, strFavSrc) Then
			mobjRecordset = CreateObject("ADODB.Recordset")
			' A client-side cursor is used so that recordcount is known before reading, and that
			' count sizes the array. For example, five favorites give indexes 0 to 4.
			mobjRecordset.CursorLocation = CursorLocationEnum.adUseClient
			If (OpenRecordSet(mobjRecordset, "SELECT [Host Name] from [tblFavorites]", mobjConnection, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)) Then
				If Not mobjRecordset.EOF Then
					ReDim strHostnames(mobjRecordset.recordcount - 1)
					pblnFavSelected = True
					lintLoopIndex = 0
				End If
				Do While Not mobjRecordset.EOF
					strHostnames(lintLoopIndex) = mobjRecordset("Host Name").Value
					lintLoopIndex = lintLoopIndex + 1
					mobjRecordset.MoveNext()
				Loop
			End If

		End If

		' An empty favorites table creates no profile and returns False.
		If pblnFavSelected = True Then
			mobjProfile = New ARKDomainScanner70.ScanProfile
			If (mobjProfile.Initialize(CurrentPath(Nothing, True), CurrentPath("SELLETOErrorLog.Log", True), "07.4.01")) Then
				pblnProfileCreated = mobjProfile.CreateProfileFromComputerList("Favorites", ScanProfileTypeEnum.spTypeSelectedComputerList, ScanProfileCreationDispositionEnum.spDispositionCreateNew, strHostnames)
			End If
			' clean up the tblFavorites table
			If pblnProfileCreated Then
				Zap("tblFavorites", strFavSrc, "")
			End If
		End If
ExitProc:
		Call CloseConnection(mobjConnection)
		Call CloseRecordset(mobjRecordset, True)
		mobjProfile = Nothing
		If pblnFavSelected = True Then
			strHostnames = Nothing
		End If
		CreateScanProfileFromFavorites = pblnProfileCreated
		Exit Function

ErrorHandler:
		WriteToLog(Err.Number, Err.Description, MODULE_NAME, "CreateScanProfileFromFavorites")
		Resume ExitProc
	End Function


	''' <summary>
	''' Returns True only for an exact, case-sensitive match with one of the listed names. Any other
	''' name, and a blank name, yields False through the function's default return value.
	''' </summary>
	Public Function IsDomainResourceName(ByVal strResourceName As String) As Boolean
		If (Not ISEmpty(Trim(strResourceName))) Then
			If (strResourceName = "Domains") Or (strResourceName = "NetworkConfigurations") Or (strResourceName = "OSInfos") Or (strResourceName = "PrinterInfos") Or (strResourceName = "HardwareInfos") Or (strResourceName = "IEConfigurations") Or (strResourceName = "DisplayConfigurations") Or (strResourceName = "ComputerStatusInfos") Or (strResourceName = "Registrys") Or (strResourceName = "EnvironmentInfos") Then
				IsDomainResourceName = True
			Else
				IsDomainResourceName = False
			End If
		End If

	End Function


	''' <summary>
	''' Resolves a computer's NetBIOS computer name and domain name through the support component,
	''' where a nonzero result code means failure. On failure, varErrorInfo becomes a two-element
	''' array holding the code and a message, and the failure is logged.
	''' </summary>
	Public Function GetComputerDomainName(ByVal strComputerName As String, ByVal strUserName As String, ByVal strPassword As String, ByVal blnShowConnectAsDlg As Boolean, ByVal lngHandletoWindow As Integer, ByRef strNetbiosDomainName As String, ByRef strNetbiosComputerName As String, ByRef varErrorInfo As Object) As Boolean
		On Error GoTo ErrorHandler

		Dim lintError As Integer
		Dim lobjARKInfo As Object ' ARKSupport70.ARKInfo
		Dim lstrError As String
		Dim blnOptSuccessful As Boolean

		lstrError = ""
		lobjARKInfo = CreateObject("ARKSupport70.ARKInfo")
		lobjARKInfo.ErrorLogFileName = CurrentPath("SELLETOErrorLog.Log", True)
		lobjARKInfo.WindowHWND = lngHandletoWindow
		lintError = lobjARKInfo.GetNETBIOSName(strComputerName, strUserName, strPassword, blnShowConnectAsDlg, strNetbiosComputerName, strNetbiosDomainName, lstrError)
		If (lintError) Then
			' The code -1 gets its own message. Any other code keeps the component's text, or a
			' generic message when that text is empty.
			If (lintError = -1) Then
				lstrError = "An exception occurred."
			End If

			ReDim varErrorInfo(1)
			varErrorInfo(0) = lintError 'numerical error info
			If (ISEmpty(lstrError)) Then
				lstrError = "An unknown error occurred."
			End If
			varErrorInfo(1) = lstrError ' string error info
			blnOptSuccessful = False
			WriteToLog(lintError, lstrError, MODULE_NAME, "GetComputerDomainName")
		Else
			blnOptSuccessful = True
		End If
ExitProc:
		lobjARKInfo = Nothing
		GetComputerDomainName = blnOptSuccessful
		Exit Function

' Runtime errors fill varErrorInfo in the same two-element layout, so callers can handle both
' kinds of failure the same way.
ErrorHandler:
		lintError = Err.Number
		lstrError = Err.Description
		ReDim varErrorInfo(1)
		varErrorInfo(0) = lintError 'numerical error info
		varErrorInfo(1) = lstrError ' string error info
		blnOptSuccessful = False
		WriteToLog(lintError, lstrError, MODULE_NAME, "GetComputerDomainName")
		Resume ExitProc
	End Function


	''' <summary>
	''' Tests, ignoring case, whether strDomainName appears in varEvalDomainList. For example, CORP
	''' matches corp. The loop keeps scanning after a match, and a blank name or a Nothing list
	''' returns False.
	''' </summary>
	Public Function LookupEvaluationDomainList(ByVal strDomainName As String, ByRef varEvalDomainList As Object) As Boolean
		On Error GoTo ErrorHandler

		Dim lintIndex As Short
		Dim blnDomainFound As Boolean

		blnDomainFound = False

		If (Not ISEmpty(Trim(strDomainName))) Then
			If (Not IsNothing(varEvalDomainList)) Then
				For lintIndex = 0 To CShort(UBound(varEvalDomainList))
					' compare without regard to casing
					If (LCase(strDomainName) = CStr(LCase(varEvalDomainList(lintIndex)))) Then
						blnDomainFound = True
					End If
				Next lintIndex
			End If
		End If
ExitProc:
		LookupEvaluationDomainList = blnDomainFound
		Exit Function

ErrorHandler:
		WriteToLog(Err.Number, Err.Description, MODULE_NAME, "LookupEvaluationDomainList")
		Resume ExitProc
	End Function

#End Region

End Module
