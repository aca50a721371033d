' Helpers for the Reports class that read and write report settings and results in Jet databases
' through late-bound ADO objects. Each method opens its own connection, runs one query or a batch
' of deletes, and closes everything in a cleanup label reached on both success and error. A
' report's rows in tblSharedFoldersList drive the rest: one method turns them into a WHERE
' fragment and another reads the options stored for one folder. Previous results for chosen
' folders can be deleted, including the tblStatus rows that SetFolderPermissionReportStatus
' appends. Some methods log errors through WriteToLog while others swallow them silently.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Partial Public Class Reports

	''' <summary>
	''' Looks up a DC-type server for the domain in the ARKMain.lst database and returns its host
	''' name through vardomalist.
	''' </summary>
	Private Sub CollectDomainList(ByVal DomainName As String, ByRef vardomalist As String)
		Dim ADOCon As Object
		Dim RST As Object
		ADOCon = Nothing
		RST = Nothing

		Try
			Dim strDBPath As String
			Dim statrec As Boolean

			strDBPath = "ARKMain.lst"

			statrec = OpenConnection(ADOCon, CurrentPath(strDBPath, True))

			If statrec = True Then
				' Single quotes are doubled so the value fits inside an SQL literal, so O'Hara
				' becomes 'O''Hara'. DomainName is ByVal, so the caller's string keeps its
				' original value.
				DomainName = "'" & Replace(DomainName, "'", "''") & "'"
				statrec = OpenRecordSet(RST, "Select * from tblservers where [Domain Name]=" & DomainName & "and [Server Type]='DC'", ADOCon, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly, CursorLocationEnum.adUseServer)
				If statrec = True Then
					' Only the first matching row is read; any other controllers for the domain
					' are ignored.
					vardomalist = RST.Fields("Host Name").Value
				End If
			End If
		Catch ex As Exception
			' On failure the error is logged and vardomalist keeps whatever value the caller
			' passed in.
			WriteToLog(Err.Number, Err.Description, "reports", "CollectDomainList")
		Finally
			If RST Is Nothing = False Then CloseRecordset(RST, True)
			If ADOCon Is Nothing = False Then CloseConnection(ADOCon)
		End Try
	End Sub

	''' <summary>
	''' For each folder in the list, deletes the stored results of one report from its two result
	''' tables and removes that report's tblStatus rows.
	''' </summary>
	Private Sub DeleteFolderPermissionData(ByRef strReportID As String, ByRef varListofSharedFolders As Object, ByRef strDBName As String)
		
		On Error GoTo ExitFunction
		
		Dim i As Short
		Dim ADOCon As Object
		Dim strSQL As String
		
		ADOCon = CreateObject("ADODB.Connection")
		
		ADOCon.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strDBName)
		
		' This connection only confirms that the database opens. Each Zap call receives the
		' database path, not this connection.
		If ADOCon.State Then
			'go through each item of selected (where names begin at 0)
			For i = 0 To CShort(UBound(varListofSharedFolders))
				' Blank entries are skipped, but the untrimmed value is what goes into the
				' pattern.
				If Trim(varListofSharedFolders(i)) <> "" Then
					' The trailing % gives a prefix match. With \\srv\share, rows for
					' \\srv\share\sub and also \\srv\share2 are deleted.
					strSQL = varListofSharedFolders(i) & "%"
					' A report ID not listed here deletes nothing. The status rows are always
					' matched on [Folder Path] together with the report name, even where the
					' result tables use a file path column.
					Select Case strReportID
						Case "Report222"
							Zap("[tblUserGroups-Folders]", strDBName, "[Folder Path] like " & Quotes(strSQL))
							Zap("[tblUserGroups-FolderSecurity]", strDBName, "[SecFolderPath] like " & Quotes(strSQL))
							Zap("tblStatus", strDBName, "[Folder Path] like " & Quotes(strSQL) & " And ReportName = " & Quotes(strReportID))
						Case "Report211"
							Zap("[tblFolders-UserGroups]", strDBName, "[Folder Path] like " & Quotes(strSQL))
							Zap("[tblFolders-UserGroups-FolderSecurity]", strDBName, "[SecFolderPath] like " & Quotes(strSQL))
							Zap("tblStatus", strDBName, "[Folder Path] like " & Quotes(strSQL) & " And ReportName = " & Quotes(strReportID))
						Case "Report223"
							Zap("[tblUserGroups-Files]", strDBName, "[Folder/File Path] like " & Quotes(strSQL))
							Zap("[tblUserGroups-FileSecurity]", strDBName, "[SecFolder/FilePath] like " & Quotes(strSQL))
							Zap("tblStatus", strDBName, "[Folder Path] like " & Quotes(strSQL) & " And ReportName = " & Quotes(strReportID))
						Case "Report212"
							Zap("[tblFiles-UserGroups]", strDBName, "[Folder/File Path] like " & Quotes(strSQL))
							Zap("[tblFiles-UserGroups-FileSecurity]", strDBName, "[SecFolder/FilePath] like " & Quotes(strSQL))
							Zap("tblStatus", strDBName, "[Folder Path] like " & Quotes(strSQL) & " And ReportName = " & Quotes(strReportID))
						Case "Report213"
							Zap("[tblFolders-Users-FolderPermissions]", strDBName, "[Folder/File Path] like " & Quotes(strSQL))
							Zap("[tblFolders-User-FolderPermissionsSecurity]", strDBName, "[SecFolderPath] like " & Quotes(strSQL))
							Zap("tblStatus", strDBName, "[Folder Path] like " & Quotes(strSQL) & " And ReportName = " & Quotes(strReportID))
						Case "Report214"
							Zap("[tblFolders-Users-EffectivePermissions]", strDBName, "[Folder Path] like " & Quotes(strSQL))
							Zap("[tblFolders-User-EffectivePermissionsSecurity]", strDBName, "[SecFolderPath] like " & Quotes(strSQL))
							Zap("tblStatus", strDBName, "[Folder Path] like " & Quotes(strSQL) & " And ReportName = " & Quotes(strReportID))
						Case "Report224"
							Zap("[tblFolders-Specific-EffectivePermissions]", strDBName, "[Folder Path] like " & Quotes(strSQL))
							Zap("[tblFolders-Specific-EffectivePermissionsSecurity]", strDBName, "[SecFolderPath] like " & Quotes(strSQL))
							Zap("tblStatus", strDBName, "[Folder Path] like " & Quotes(strSQL) & " And ReportName = " & Quotes(strReportID))
						Case "Report215"
							Zap("[tblFiles-Users-EffectivePermissions]", strDBName, "[Folder/File Path] like " & Quotes(strSQL))
							Zap("[tblFiles-User-EffectivePermissionsSecurity]", strDBName, "[SecFolder/FilePath] like " & Quotes(strSQL))
							Zap("tblStatus", strDBName, "[Folder Path] like " & Quotes(strSQL) & " And ReportName = " & Quotes(strReportID))
						Case "Report225"
							Zap("[tblFiles-Specific-EffectivePermissions]", strDBName, "[Folder/File Path] like " & Quotes(strSQL))
							Zap("[tblFiles-Specific-EffectivePermissionsSecurity]", strDBName, "[SecFolder/FilePath] like " & Quotes(strSQL))
							Zap("tblStatus", strDBName, "[Folder Path] like " & Quotes(strSQL) & " And ReportName = " & Quotes(strReportID))
					End Select
				End If
			Next i
		End If
		
' Any error, including a CShort overflow of the upper bound, jumps here. The remaining folders are
' skipped and nothing is logged.
ExitFunction: 
		If ADOCon Is Nothing = False Then
			If ADOCon.State Then ADOCon.Close()
		End If
		ADOCon = Nothing
		
	End Sub
	
	''' <summary>
	''' Builds a bracketed OR condition that matches any folder selected for the report. The caller
	''' chooses which column name appears in it.
	''' </summary>
	Private Function GetSelectedSharedFolders(ByRef strReportID As String, Optional ByVal strFolderPathFieldName As String = "[Folder Path]") As String
		On Error GoTo Err_GetSelectedSharedFolders
		
		Dim RST As Object
		Dim ADOCon As Object
		Dim strSharedFoldersList As String
		Dim vardatabasename As String
		
		RST = Nothing
		ADOCon = Nothing
		
		strSharedFoldersList = ""
		vardatabasename = ""
		
		RST = CreateObject("ADODB.Recordset")
		ADOCon = CreateObject("ADODB.Connection")
		
		vardatabasename = Nothing
		
		ADOCon.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & MObj_DataHandler.DbName("Reports"))
		
		'Retrieve the shared folders that were selected
		RST.Open("Select [Folder Path] from tblSharedFoldersList where [ReportID] = " & Quotes(strReportID), ADOCon, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
		
		While Not RST.EOF
			' The value is wrapped in % on both sides, so it matches anywhere in the path rather
			' than as a prefix. For two rows A and B this builds ([F] like Quotes(%A%)) or ([F]
			' like Quotes(%B%)), and the result is then wrapped in one more pair of brackets.
			strSharedFoldersList = strSharedFoldersList & IIf(strSharedFoldersList = "", "", " or ") & "(" & strFolderPathFieldName & " like " & Quotes("%" & RST.Fields("folder path").Value & "%") & ")"
			RST.MoveNext()
		End While
		
		' When the report has no selected folders, the function returns Nothing instead of an
		' empty bracket pair.
		If strSharedFoldersList <> "" Then
			vardatabasename = "(" & strSharedFoldersList & ")"
		End If
		
ExitFunction: 
		GetSelectedSharedFolders = vardatabasename
		
		If RST Is Nothing = False Then CloseRecordset(RST, True)
		If ADOCon Is Nothing = False Then CloseConnection(ADOCon)
		
		Exit Function
		
Err_GetSelectedSharedFolders: 
		WriteToLog(Err.Number, Err.Description, "Reports", "GetSelectedSharedFolders")
		' On error the function also returns Nothing, which the caller cannot tell apart from
		' having no selected folders.
		vardatabasename = Nothing
		
		Resume ExitFunction
	End Function
	
	''' <summary>
	''' Reads the subfolder flag, the folder level and the domain stored for one folder of a report
	''' and returns them through the ByRef parameters.
	''' </summary>
	Private Function GetFolderOptionsForSharedFolder(ByRef varSharedFolder As Object, ByVal strDBFullPath As String, ByVal strReportID As String, ByRef blnIncludeSubFolderOption As Boolean, ByRef iSubFolderLevelOption As Short, ByRef domainName As String) As Object
		
		On Error GoTo ExitFunction
		
		Dim AdoCon As Object
		Dim RstSharedFolderList As Object
		
		AdoCon = Nothing
		RstSharedFolderList = Nothing
		
		' The flag and the level are reset before the lookup, but domainName is not, so it keeps
		' the caller's value when no row is found.
		blnIncludeSubFolderOption = False
		iSubFolderLevelOption = 0
		
		'Get the shared folder options
		AdoCon = CreateObject("ADODB.Connection")
		AdoCon.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strDBFullPath)
		
		If AdoCon.State Then
			RstSharedFolderList = CreateObject("ADODB.Recordset")
			RstSharedFolderList.Open("SELECT * FROM [tblSharedFoldersList] WHERE [Folder Path] = " & Quotes(varSharedFolder) & " AND [ReportID] = " & Quotes(strReportID), AdoCon, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
			
			If RstSharedFolderList.State Then
				' Only the first matching row is used.
				If Not RstSharedFolderList.EOF Then
					blnIncludeSubFolderOption = RstSharedFolderList.Fields("Include subFolders").Value
					iSubFolderLevelOption = RstSharedFolderList.Fields("Folder Level").Value
					domainName = RstSharedFolderList.Fields("DomainName").Value
				End If
				RstSharedFolderList.Close()
			End If
			AdoCon.Close()
		End If
		
' After a normal close the State checks are 0, so nothing is closed twice. After an error the
' outputs may be partly filled.
ExitFunction: 
		If RstSharedFolderList Is Nothing = False Then
			If RstSharedFolderList.State Then RstSharedFolderList.Close()
		End If
		
		If AdoCon Is Nothing = False Then
			If AdoCon.State Then AdoCon.Close()
		End If
		AdoCon = Nothing
		RstSharedFolderList = Nothing
		
		' The return value is always an empty string; the results come only through the ByRef
		' parameters.
		GetFolderOptionsForSharedFolder = ""
	End Function
	
	''' <summary>
	''' Reads whether identical permissions should be hidden for the report, defaulting to False.
	''' </summary>
	Private Sub GetFolderPermReportLevelOptions(ByVal strDBFullPath As String, ByVal strReportID As String, ByRef blnHideIdenticalPermissions As Boolean)
		
		On Error GoTo ExitFunction
		
		Dim ADOCon As Object
		Dim RST As Object
		
		ADOCon = Nothing
		RST = Nothing
		
		blnHideIdenticalPermissions = False
		
		If OpenConnection(ADOCon, strDBFullPath) = True Then
			If OpenRecordSet(RST, "SELECT * FROM [tblFolderPermReportLevelOptions] WHERE [ReportID] = " & Quotes(strReportID), ADOCon, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly, CursorLocationEnum.adUseServer) = True Then
				If Not RST.EOF Then
					' Only a stored value equal to "Y" sets the flag. Any other value, or a
					' missing row, leaves it False.
					blnHideIdenticalPermissions = IIf(RST.Fields("Hide Identical Permissions").Value = "Y", True, False)
				End If
				CloseRecordset(RST, True)
			End If
			CloseConnection(ADOCon)
		End If
		
ExitFunction: 
		If RST Is Nothing = False Then
			If RST.State Then RST.Close()
		End If
		If ADOCon Is Nothing = False Then
			If ADOCon.State Then ADOCon.Close()
		End If
		ADOCon = Nothing
		RST = Nothing
	End Sub
	
	''' <summary>
	''' Records a status for one folder and report in tblstatus, along with the current window
	''' handle.
	''' </summary>
	Private Sub SetFolderPermissionReportStatus(ByRef strSharedFolderPath As String, ByRef strReportID As String, ByRef strDBFullPath As String, ByRef status As String, ByRef currenthandle As String)
		
		On Error GoTo Err_SetFolderPermissionReportStatus
		
		Dim varReportname As String
		Dim ADOCon As Object
		
		ADOCon = CreateObject("ADODB.Connection")
		
		varReportname = strReportID
		
		If OpenConnection(ADOCon, strDBFullPath) = True Then
			' Every call inserts a new row rather than updating one, so repeated calls add more
			' status rows for the same folder and report.
			ADOCon.Execute("insert into tblstatus ([Folder Path], [ReportName], [ReportStatus],[CurrentWindowHandle])  values('" & Replace(strSharedFolderPath, "'", "''") & "','" & Replace(strReportID, "'", "''") & "','" & Replace(status, "'", "''") & "','" & Replace(currenthandle, "'", "''") & "')", , adExecuteNoRecords)
			CloseConnection(ADOCon)
			
		End If
		
ExitFunction: 
		If ADOCon Is Nothing = False Then CloseConnection(ADOCon)
		Exit Sub
		
Err_SetFolderPermissionReportStatus: 
		WriteToLog(Err.Number, Err.Description, "Reports", "SetFolderPermissionReportStatus")
		
		' The error is logged, then control resumes at the cleanup, which closes the connection.
		Resume ExitFunction
	End Sub

End Class
