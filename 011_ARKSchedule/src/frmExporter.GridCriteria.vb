' Partial form code that reads Jet databases through late-bound ADODB objects. FillDGrid opens the
' database file it is given and runs the query. It then sets the grid's columns from the field
' names or from a tab-separated header and appends one grid row per record. On an error it closes
' the recordset and connection and raises the error again. LoadCriteria1 and LoadCriteria2 copy
' the criteria rows for the task in mstr_SrcTask and the current report in mobjScheduledReportsRs.
' They read these from ARKInfo.src and write them into tblReportConfig of the Reports database,
' filling its Name and Detail columns respectively.
Partial Friend Class frmExporter
	Inherits System.Windows.Forms.Form
	'======================================================================================================
	'Programmer's Defined Variables
	'======================================================================================================
	
	'======================================================================================================
	'End of Programmer's Defined Variables
	'======================================================================================================
	Sub FillDGrid(ByRef Grd As DataGridView, ByVal AStr_Query As String, ByRef AStr_DbFullPath As String, Optional ByRef AStr_GrdHeader As String = "", Optional ByRef blnMergeCol2 As Boolean = False, Optional ByRef blnClearGrid As Boolean = True)
		On Error GoTo PROC_ERR
		Dim lngIndex As Short
		Dim mobjConnection As Object
		Dim mobjRecordset As Object
		Dim arrTemp() As String = Nothing
		Dim lngErrNumber As Integer
		Dim strErrSource As String
		Dim strErrDescription As String
		mobjConnection = CreateObject("ADODB.Connection") 
		mobjRecordset = CreateObject("ADODB.Recordset") 
		Grd.Parent.Refresh()
		mobjConnection.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & AStr_DbFullPath)
		' A client-side cursor gives a usable RecordCount.
		mobjRecordset.CursorLocation = CursorLocationEnum.adUseClient
		mobjRecordset.Open(AStr_Query, mobjConnection, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
		mobjRecordset.Requery()
		If mobjRecordset.recordcount > 0 Then
		End If
		With Grd
			' Errors while the columns are rebuilt are ignored, for example a header naming more
			' columns than the grid has; the next On Error turns normal handling back on for the
			' data loop.
			On Error Resume Next
			If blnClearGrid Then
				.ColumnCount = 0
				If AStr_GrdHeader = "" Then
					.ColumnCount = mobjRecordset.Fields.Count
				Else
					.ColumnCount = Occurs(AStr_GrdHeader, vbTab)
				End If
				
				If AStr_GrdHeader = "" Then
					For lngIndex = 0 To .ColumnCount - 1
						.Columns(lngIndex).HeaderText = mobjRecordset(lngIndex).Name
					Next 
				Else
					.RowCount = 1
					arrTemp = AStr_GrdHeader.Split(vbTab)
					' Element 0, the text before the first tab, is skipped. A header of vbTab &
					' "A" & vbTab & "B" therefore labels columns 0 and 1 as A and B.
					For lngIndex = 1 To arrTemp.GetLength(0) - 1
						.Columns(lngIndex - 1).HeaderText = arrTemp(lngIndex)
					Next 
					arrTemp = Nothing
				End If
			End If
			On Error GoTo PROC_ERR
			While Not mobjRecordset.EOF
				.RowCount = .RowCount + 1
				' The loop runs over the grid's columns, not the fields. A header with fewer names
				' than the query has fields shows only the leading fields, and one with more sends
				' the error to PROC_ERR.
				For lngIndex = 0 To .ColumnCount - 1
					' Values equal to "Yes" or "No" are stored as the recordset value itself, and
					' all others pass through mGlob.Nvl with an empty-string default.
					If mGlob.Nvl(mobjRecordset(lngIndex).value, "") = "Yes" Or mGlob.Nvl(mobjRecordset(lngIndex).value, "") = "No" Then
						.Rows(.RowCount - 1).Cells(lngIndex).Value = mobjRecordset(lngIndex).value
					Else
						.Rows(.RowCount - 1).Cells(lngIndex).Value = mGlob.Nvl(mobjRecordset(lngIndex).value, "")
					End If
				Next
				mobjRecordset.MoveNext()
			End While
		End With
' The cleanup runs on success and on error, ignoring errors, so the connection is closed even if
' the query failed; an earlier error is then raised to the caller.
PROC_ERR: 
		' The error details are saved first because the following On Error Resume Next clears Err.
		lngErrNumber = Err.Number
		strErrSource = Err.Source
		strErrDescription = Err.Description
		On Error Resume Next
		With Grd
			If gobj_DataHandler.GStr_Resource = "Reports" Then
			Else
				If gobj_DataHandler.GStr_Tab = "Resources-Folders" Or gobj_DataHandler.GStr_Tab = "Resources-Files" Then
				End If
			End If
		End With
		
		mobjRecordset.Close()
		mobjConnection.Close()
		mobjRecordset = Nothing
		mobjConnection = Nothing
		If lngErrNumber <> 0 Then
			' Handling is switched off so the raised error reaches the caller instead of jumping
			' back to PROC_ERR.
			On Error GoTo 0
			Err.Raise(lngErrNumber, strErrSource, strErrDescription)
		End If
	End Sub
	Private Sub LoadCriteria1()
		Dim lObj_DB As Object
		Dim lObj_Connection1 As Object
		Dim lObj_Rs As Object
		lObj_DB = Nothing
		lObj_Connection1 = Nothing
		lObj_Rs = Nothing
		
		lObj_DB = CreateObject("ADODB.Connection") 
		lObj_Connection1 = CreateObject("ADODB.Connection") 
		lObj_Rs = CreateObject("ADODB.Recordset") 
		
		lObj_DB.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & mGlob.CurrentPath("ARKInfo.src", True))
		lObj_Connection1.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & gobj_DataHandler.DBName("Reports"))
		' A nonzero State means the ARKInfo.src connection opened, and only then are criteria
		' read.
		If lObj_DB.State Then
			lObj_Rs.Open("Select * from tblCriteria1 where TaskName = " & mGlob.Quotes(mstr_SrcTask) & " and ReportID = " & mGlob.Quotes(mobjScheduledReportsRs("Report Name").Value), lObj_DB, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
			If lObj_Rs.State Then
				Do While Not lObj_Rs.EOF
					' One tblReportConfig row is inserted per tblCriteria1 row, with Criteria1 as
					' its Name.
					lObj_Connection1.Execute("Insert into tblReportConfig (TaskName,ReportID,Name) values (" & mGlob.Quotes(mstr_SrcTask) & "," & mGlob.Quotes(lObj_Rs("ReportID").Value) & "," & mGlob.Quotes(lObj_Rs("Criteria1").Value) & ")")
					lObj_Rs.MoveNext()
				Loop 
				lObj_Rs.Close()
			End If
			lObj_DB.Close()
		End If
		' This connection is closed whether or not the source database opened.
		lObj_Connection1.Close()
		lObj_DB = Nothing
		lObj_Rs = Nothing
		lObj_Connection1 = Nothing
	End Sub
	Private Sub LoadCriteria2()
		Dim lngReportId As Short
		Dim lObj_DB As Object
		Dim lObj_Connection As Object
		Dim lObj_Rs As Object
		Dim strCriteria2 As String = ""
		lObj_DB = Nothing
		lObj_Connection = Nothing
		lObj_Rs = Nothing
		
		lObj_DB = CreateObject("ADODB.Connection") 
		lObj_Connection = CreateObject("ADODB.Connection") 
		lObj_Rs = CreateObject("ADODB.Recordset") 
		
		lObj_DB.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & mGlob.CurrentPath("ARKInfo.src", True))
		lObj_Connection.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & gobj_DataHandler.DBName("Reports"))
		If lObj_DB.State Then
			' The number is taken from the report name, so "Report150" gives 150.
			lngReportId = Replace(mobjScheduledReportsRs("Report Name").Value, "Report", "")
			lObj_Rs.Open("Select * from tblCriteria2 where TaskName = " & mGlob.Quotes(mstr_SrcTask) & " and ReportID = " & mGlob.Quotes(mobjScheduledReportsRs("Report Name").Value), lObj_DB, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
			If lObj_Rs.State Then
				Do While Not lObj_Rs.EOF
					' Below 100 the criterion is kept whole. From 101 to 299 a leading ".." is
					' dropped, so "..abc" becomes "abc"; otherwise everything up to the first
					' backslash is dropped. For 100 or 300 and above, strCriteria2 keeps the
					' previous row's value, or "" on the first row.
					If lngReportId < 100 Then
						strCriteria2 = lObj_Rs("Criteria2").Value
					ElseIf lngReportId > 100 And lngReportId < 300 Then
						If Strings.Left(lObj_Rs("Criteria2").Value, 2) = ".." Then
							strCriteria2 = Mid(lObj_Rs("Criteria2").Value, 3)
						Else
							strCriteria2 = Mid(lObj_Rs("Criteria2").Value, InStr(lObj_Rs("Criteria2").Value, "\") + 1)
						End If
					End If
					lObj_Connection.Execute("Insert into tblReportConfig (TaskName,ReportID,Detail) values (" & mGlob.Quotes(mstr_SrcTask) & "," & mGlob.Quotes(lObj_Rs("ReportID").Value) & "," & mGlob.Quotes(strCriteria2) & ")")
					lObj_Rs.MoveNext()
				Loop 
				lObj_Rs.Close()
			End If
			lObj_DB.Close()
		End If
		lObj_Connection.Close()
		lObj_DB = Nothing
		lObj_Rs = Nothing
		lObj_Connection = Nothing
	End Sub
	'================================================================================================
	' End of Class
	'================================================================================================
End Class
