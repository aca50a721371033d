' Persists report scheduling choices into the TempScheduleInfo database through late-bound ADO
' connections and recordsets, and resets the form's schedule controls to defaults. Criteria values
' for a report go to tblCriteria1 and tblCriteria2, and custom group entries go to tbltCustomList.
' A ReportSettings entry keyed by report name then replaces any earlier one in colExportSettings.
' Export, print and mail options become one tblScheduledReports row per report, built either from
' fixed defaults or from the shared objExportSettings object and the form's mail fields.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Collections.Generic
Imports Microsoft.Win32
Imports Pelvera.ReportViewer.Manager
Imports Pelvera.Office.Application
Imports ARKCONNMGRLib
Imports System.Data.OleDb


Partial Friend Class frmPowerExport
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' With blnDefaultValue set, existing criteria rows are kept and only index 0 of each array is
	''' written, and only when the report has no rows yet. Otherwise the old rows are deleted and
	''' every element up to UBound is inserted; a three-element varCriteria1 gives p = 2 and three
	''' inserts.
	''' </summary>
	Private Sub SaveCriteriaSettingsInDB(ByRef objCn As Object, ByRef strReportName As String, ByRef varCriteria1 As Object, ByRef blnDefaultValue As Boolean, ByRef strCriteriaDesc As String, Optional ByRef varCriteria2 As Object = Nothing, Optional ByRef varCustomGroups As Object = Nothing)
		
		' Errors resume at the next statement, so a failed Execute or bad array entry does not
		' stop the routine, and the collection update at the end still runs.
		On Error Resume Next
		Dim strCriteria As String
		Dim strGroupName As String
		Dim p, i, count, k As Short
		
		Dim varCurrentCriteriaSettings As New ReportSettings
		
		' An ADO state of 0 means closed; nothing is saved in that case, not even the collection
		' entry.
		If objCn.state = 0 Then Exit Sub 'Check if connection is open
		
		If blnDefaultValue = True Then
			
			p = 0
			k = 0
		Else
			' UBound returns the last index, so the loops below run p + 1 and k + 1 times.
			p = UBound(varCriteria1)
			'Get number of items in the array - Criteria 1
			If Not IsNothing(varCriteria2) Then
				k = UBound(varCriteria2)
			End If
			
			' The report's old rows are removed here, so the
			' HasData check below then finds nothing and all new rows are inserted.
			objCn.Execute("Delete from tblCriteria1 where [ReportID] = " & Quotes(strReportName), , adExecuteNoRecords)
			objCn.Execute("Delete from tblCriteria2 where [ReportID] = " & Quotes(strReportName), , adExecuteNoRecords)
		End If
		strCriteria = "Select [Criteria1] from tblCriteria1 where ReportID = " & Quotes(strReportName)
		
		' HasData does its own lookup against TempScheduleInfo rather than going through objCn,
		' and the inserts run only when it reports no rows for this report.
		If HasData(strCriteria, GObj_DataHandler.DBName("TempScheduleInfo")) = False Then 'The record exists so no need to add again
			For i = 0 To p
				objCn.Execute("Insert into tblCriteria1 ([ReportID], [Criteria1]) values(" & Quotes(strReportName) & "," & Quotes(varCriteria1(i)) & ")", , adExecuteNoRecords) 'Write the record
			Next 
		End If
		
		If Not IsNothing(varCriteria2) Then
			' An empty first element means no second criteria were chosen, so nothing is inserted;
			' in non-default mode the old rows were still deleted above.
			If Not varCriteria2(0) = "" Then
				'If user selects second criteria on standard reports with two criteria
				strCriteria = "Select [Criteria2] from tblCriteria2 where ReportID = " & Quotes(strReportName)
				If HasData(strCriteria, GObj_DataHandler.DBName("TempScheduleInfo")) = False Then 'The record exists so no need to add again
					For i = 0 To k
						objCn.Execute("Insert into tblCriteria2 ([ReportID],[Criteria2]) values(" & Quotes(strReportName) & "," & Quotes(varCriteria2(i)) & ")", , adExecuteNoRecords) 'Write the record
					Next 
				End If
			End If
		End If
		
		If Not IsNothing(varCustomGroups) Then
			' Each entry has the form name|tag: text before the first '|' becomes NodeText and
			' text after it becomes NodeTag, so 'North|12' stores 'North' and '12'.
			If varCustomGroups(0) <> "" Then
				' Clearing first leaves the table holding only the groups passed in this call.
				objCn.Execute("Delete from tbltCustomList where ReportID = " & Quotes(strReportName), , adExecuteNoRecords)
				For i = 0 To UBound(varCustomGroups)
					count = InStr(varCustomGroups(i), "|")
					strGroupName = Mid(varCustomGroups(i), 1, count - 1)
					strCriteria = Mid(varCustomGroups(i), count + 1)
					objCn.Execute("Insert into tbltCustomList ([ReportID],[NodeText],[NodeTag]) values(" & Quotes(strReportName) & "," & Quotes(strGroupName) & "," & Quotes(strCriteria) & " )", , adExecuteNoRecords)
				Next 
			End If
		End If
		varCurrentCriteriaSettings.ReportName = strReportName
		varCurrentCriteriaSettings.CriteriaDesc = strCriteriaDesc
		'colExportSettings is defined in the form dec. Storing the export criteria seetings
		Err.Clear()
		colExportSettings.Remove(strReportName)
		Err.Clear()
		colExportSettings.Add(varCurrentCriteriaSettings, strReportName)
		varCurrentCriteriaSettings = Nothing
	End Sub
	
	''' <summary>
	''' Saves one tblScheduledReports row for each top-level tree node, using the node's Name as the
	''' report key. For non-standard reports, the node Text is passed as both the file name and the
	''' report title.
	''' </summary>
	Private Sub SaveExportSettingsForSelectedReports(ByRef TreeView As Object, ByRef blnStandardReport As Boolean, ByRef blnDefaultValue As Boolean)
		Dim strReportName As String = ""
		Dim strCriteriaDesc As String = ""
		
		Dim i As Short
		For i = 0 To TreeView.Nodes.Count - 1 Step 1
			'Check type of report - Only selected reports should be scheduled
			If Not blnStandardReport Then
				strReportName = TreeView.Nodes(i).Text
				strCriteriaDesc = strReportName
			End If
			
			SaveExportSettingsInDB(TreeView.Nodes(i).Name, blnStandardReport, blnDefaultValue, strReportName, strCriteriaDesc)
		Next 
	End Sub
	
	''' <summary>
	''' Opens a fresh connection for each call. In default mode, a row with fixed values is added
	''' only when the report has no row yet. Otherwise any existing row is replaced with the current
	''' objExportSettings values.
	''' </summary>
	Private Sub SaveExportSettingsInDB(ByRef strReportName As String, ByRef blnStandardReport As Boolean, ByRef blnDefaultValue As Boolean, Optional ByRef strFileName As String = "", Optional ByRef strReportTitle As Object = Nothing)
		Dim objCn, objRs As Object
		Dim emaillist As List(Of String)
		Dim to_address As String
		objCn = Nothing
		objRs = Nothing

		objCn = CreateObject("ADODB.Connection")
		If OpenConnection(objCn, GObj_DataHandler.DBName("TempScheduleInfo")) Then
			objRs = CreateObject("ADODB.Recordset")
			' The condition 1=2 matches no rows, so the recordset serves only to append a new row
			' through AddNew.
			If OpenRecordSet(objRs, "Select * from tblScheduledReports where 1=2", objCn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic) Then
				If blnDefaultValue = True Then
					If HasData("Select [Report Name] from tblScheduledReports where [Report Name] = " & Quotes(strReportName), GObj_DataHandler.DBName("TempScheduleInfo")) = False Then
						objRs.AddNew()
						objRs("Report Name") = strReportName
						objRs("Export") = "Y"
						objRs("Export Path") = CurrentPath("Export", True)
						objRs("Export Format") = "HTML"
						objRs("Print") = "N"
						objRs("Printer") = strDefaultPrinter
						objRs("Email") = "N"
						objRs("Email Format") = "HTML"
						objRs("Mail Subject") = "Reports generated by ARK for Windows Enterprise (SELLETO)"
						objRs("Mail Body") = "Please find the attached report generated by SELLETO"
						objRs("Is Zip") = "Y"
						
						If blnStandardReport = False Then
							objRs("File Name") = strFileName
							objRs("Report Title") = strReportTitle
						End If
						objRs.Update()
					End If
				Else
					
					emaillist = New List(Of String)
					to_address = String.Empty
					emaillist = GetEmailAddress(objExportSettings.SentAddress)
					' Deleting before AddNew keeps a single row per report name.
					objCn.Execute("Delete from tblScheduledReports where [Report Name] = " & Quotes(strReportName))
					objRs.AddNew()
					objRs("Report Name") = strReportName
					objRs("Export") = IIf(objExportSettings.ExportReport, "Y", "N")
					objRs("Print") = IIf(objExportSettings.PrintReport, "Y", "N")
					objRs("Export Path") = objExportSettings.ExportPath
					objRs("Export Format") = objExportSettings.ExportFormat
					objRs("Printer") = objExportSettings.PrinterName
					objRs("Email") = IIf(objExportSettings.EmailReport, "Y", "N")
					objRs("Email Format") = objExportSettings.EmailFormat
					objRs("Display Name") = objExportSettings.DisplayName
					' Each address is prefixed with ';', so the leading separator is trimmed
					' afterwards: 'a' and 'b' give ';a;b' and then 'a;b'. An empty list stores
					' SentAddress unchanged.
					If emaillist.Count > 0 Then
						For Each item As String In emaillist
							to_address = to_address & ";" & item & ""
						Next
						If to_address.EndsWith(";") Then
							to_address = to_address.Remove(to_address.Length - 1, 1)
						End If
						If to_address.StartsWith(";") Then
							to_address = to_address.Remove(0, 1)
						End If
					Else
						to_address = objExportSettings.SentAddress
						
					End If
					objRs("To Address") = to_address
					objRs("From Address") = strfromaddress
					objRs("Mail Subject") = strmailsubject
					objRs("Mail Body") = strmailbody
					objRs("SMTP Server") = strmailserver
					
					If objExportSettings.ISZIP Then
						objRs("Is Zip") = "Y"
					Else
						objRs("Is Zip") = "N"
					End If
					
					' File Name and Report Title are written only for non-standard reports.
					If blnStandardReport = False Then
						objRs("File Name") = strFileName
						objRs("Report Title") = strReportTitle
					End If
					objRs.Update()
					' This line is reached only after Update returns, because the routine has no
					' error handler; a failed save therefore leaves IsDirty set.
					objExportSettings.IsDirty = False
				End If
				CloseRecordset(objRs, True)
			End If
			CloseConnection(objCn)
		End If
	End Sub
	
	''' <summary>
	''' Returns GetDefaultSchedule's result, then resets the controls. Run-as and start time come
	''' from ATaskInfo; the others take fixed values such as first list entries, counts of 1, only
	''' the first day box ticked, and 10 minutes.
	''' </summary>
	Private Function SetDefaultSchedule(ByRef ATaskInfo As ScheduleInfo) As Boolean
		SetDefaultSchedule = GetDefaultSchedule(ATaskInfo)
		txtRunas.Text = ATaskInfo.m_strRunAs
		' The controls are filled whatever GetDefaultSchedule returned, and CDate must be able to
		' parse the stored start time string.
		dtpStartTime.Value = CDate(ATaskInfo.m_strStartTime)
		cboScheduleTask.SelectedIndex = 0
		UDDay.Value = 1
		UDWeek.Value = 1
		UnCheckAllDaysCheckBox()
		chkday0.CheckState = System.Windows.Forms.CheckState.Checked
		OptDay.Checked = True
		' The handler is called directly because CheckedChanged does not fire when OptDay was
		' already checked.
		OptDay_CheckedChanged(OptDay, New System.EventArgs())
		UDMonthDay.Value = 1
		cboWeek.SelectedIndex = 0
		cboday.SelectedIndex = 0
		DtpOnce.Value = Now
		UDMin.Value = 10
	End Function
End Class
