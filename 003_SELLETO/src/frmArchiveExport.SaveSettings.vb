' Persists per-report scheduling and export settings for the archive export form into the
' TempScheduleInfo database through late-bound ADODB objects. SaveExportSettingsForSelectedReports
' walks the tree's nodes and passes each to SaveExportSettingsInDB. That method either adds a
' default tblScheduledReports row when none exists, or replaces the row with values taken from the
' shared objExportSettings and the form's mail fields. SaveCriteriaSettingsInDB writes a report's
' criteria and custom-group rows on a caller-opened connection and caches a ReportSettings in
' colExportSettings. SetDefaultSchedule loads the default schedule and resets the schedule
' controls to a daily pattern.
Imports System.IO
Imports Microsoft.VisualBasic.Compatibility.VB6
Imports Pelvera.Win32
Imports Pelvera.Office.Application.PowerPoint
Imports Pelvera.Office.ErrorMessages
Imports Microsoft.Win32
Imports Pelvera.Report.Manager
Partial Friend Class frmArchiveExport
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Stores one report's filter criteria and custom groups, then keys its ReportSettings in
    ''' colExportSettings by report name. On Error Resume Next skips any failing statement, and none
    ''' of these commands return rows (adExecuteNoRecords).
    ''' </summary>
    Private Sub SaveCriteriaSettingsInDB(ByRef objCn As Object, ByRef strReportName As String, ByRef varCriteria1 As Object, ByRef blnDefaultValue As Boolean, ByRef strCriteriaDesc As String, Optional ByRef varCriteria2 As Object = Nothing, Optional ByRef varCustomGroups As Object = Nothing)

        On Error Resume Next
        Dim intVar1UBound As Short
        Dim intVar2UBound As Short
        Dim intCount As Short
        Dim intCommaPos As Short
        Dim strNodeText As String
        Dim strNodeTag As String
        Dim objSettings As New ReportSettings

        ' A closed connection (state 0) ends the sub before anything is written or cached, so the
        ' caller must open objCn first.
        If objCn.state = 0 Then
            Exit Sub
        End If

        ' In default mode only element 0 of each array is inserted and old rows are kept, so the
        ' HasData checks below insert only when the report has no criteria yet. Otherwise the
        ' report's rows are deleted first, which makes HasData find none and insert every element
        ' from 0 to UBound.
        If blnDefaultValue = True Then
            intVar1UBound = 0
            intVar2UBound = 0
        Else
            intVar1UBound = UBound(varCriteria1)
            ' intVar2UBound stays 0 when no second criteria array is passed.
            If IsNothing(varCriteria2) = False Then intVar2UBound = UBound(varCriteria2)
            objCn.Execute("Delete from tblCriteria1 where [ReportID] = " & Quotes(strReportName), , adExecuteNoRecords)
            objCn.Execute("Delete from tblCriteria2 where [ReportID] = " & Quotes(strReportName), , adExecuteNoRecords)

        End If
        Dim strTemp As String
        strTemp = "Select [Criteria1] from tblCriteria1 where ReportID = " & Quotes(strReportName)

        ' The existence check looks up the database by name through HasData rather than querying
        ' objCn.
        If HasData(strTemp, GObj_DataHandler.DBName("TempScheduleInfo")) = False Then
            For intCount = 0 To intVar1UBound
                objCn.Execute("Insert into tblCriteria1 ([ReportID], [Criteria1]) values(" & Quotes(strReportName) & "," & Quotes(varCriteria1(intCount)) & ")", , adExecuteNoRecords)
            Next
        End If

        If IsNothing(varCriteria2) = False Then
            ' An empty first element means there are no second criteria, so no tblCriteria2 rows
            ' are inserted.
            If varCriteria2(0) <> "" Then
                Dim strTemp2 As String
                strTemp2 = "Select [Criteria2] from tblCriteria2 where ReportID = " & Quotes(strReportName)

                If HasData(strTemp2, GObj_DataHandler.DBName("TempScheduleInfo")) = False Then
                    For intCount = 0 To intVar2UBound
                        objCn.Execute("Insert into tblCriteria2 ([ReportID],[Criteria2]) values(" & Quotes(strReportName) & "," & Quotes(varCriteria2(intCount)) & ")", , adExecuteNoRecords)
                    Next
                End If
            End If
        End If

        If IsNothing(varCustomGroups) = False Then
            ' The report's custom list is replaced whenever the first group is non-empty, whatever
            ' blnDefaultValue is.
            If varCustomGroups(0) <> "" Then
                objCn.Execute("Delete from tbltCustomList where ReportID = " & Quotes(strReportName), , adExecuteNoRecords)

                For intCount = 0 To UBound(varCustomGroups)
                    ' Each entry is "text|tag". For "North|N1", intCommaPos is 6, so NodeText is
                    ' "North" and NodeTag is "N1".
                    intCommaPos = InStr(varCustomGroups(intCount), "|")
                    strNodeText = Mid(varCustomGroups(intCount), 1, intCommaPos - 1)
                    strNodeTag = Mid$(varCustomGroups(intCount), intCommaPos + 1)
                    objCn.Execute("Insert into tbltCustomList ([ReportID],[NodeText],[NodeTag]) values(" & Quotes(strReportName) & "," & Quotes(strNodeText) & "," & Quotes(strNodeTag) & " )", , adExecuteNoRecords)
                Next
            End If
        End If

        objSettings.ReportName = strReportName
        objSettings.CriteriaDesc = strCriteriaDesc

        ' Remove raises an error when the key is absent, and Resume Next skips it. Clearing Err
        ' before and after lets Add start clean, and Remove then Add replaces any earlier settings
        ' cached under the same report name.
        Err.Clear()
        colExportSettings.Remove(strReportName)
        Err.Clear()
        colExportSettings.Add(objSettings, strReportName)

        objSettings = Nothing


    End Sub

    Private Sub SaveExportSettingsForSelectedReports(ByRef TreeView As Object, ByRef blnStandardReport As Boolean, ByRef blnDefaultValue As Boolean)

        Dim intcount As Short
        Dim intFirstCount As Short
        Dim intLastCount As Short
        Dim intSecondCount As Short
        Dim strSelectedReportName As String
        Dim strReportTitle As String

        strSelectedReportName = ""
        strReportTitle = ""
        intFirstCount = 0
        ' An empty Nodes collection gives -1, so the loop does not run.
        intLastCount = CShort(TreeView.Nodes.Count - 1)

        For intSecondCount = intFirstCount To intLastCount
            ' For standard reports the file name and title stay empty, and SaveExportSettingsInDB
            ' does not write those columns for them. For other reports the node's Text serves as
            ' both file name and title, while the node's Name is the row key.
            If blnStandardReport = False Then
                strSelectedReportName = TreeView.Nodes(intSecondCount).Text
                strReportTitle = strSelectedReportName
            End If
            Call SaveExportSettingsInDB(TreeView.Nodes(intSecondCount).Name, blnStandardReport, blnDefaultValue, strSelectedReportName, strReportTitle)
        Next

    End Sub

    Private Sub SaveExportSettingsInDB(ByRef strReportName As String, ByRef blnStandardReport As Boolean, ByRef blnDefaultValue As Boolean, Optional ByRef strFileName As String = "", Optional ByRef strReportTitle As Object = Nothing)

        Dim cnDB As Object
        Dim rsDB As Object
        Dim Item As String

        cnDB = CreateObject("ADODB.Connection")
        If OpenConnection(cnDB, GObj_DataHandler.DBName("TempScheduleInfo")) = True Then
            Try
            rsDB = CreateObject("ADODB.Recordset")
            ' "where 1=2" opens an empty, updatable recordset that serves only as a target for
            ' AddNew.
            If OpenRecordSet(rsDB, "Select * from tblScheduledReports where 1=2", cnDB, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic) = True Then
                Try

                ' Default mode adds a fixed row only when the report has none, so settings saved
                ' earlier are left untouched.
                If blnDefaultValue = True Then
                    Dim strTemp As String
                    strTemp = "Select [Report Name] from tblScheduledReports where [Report Name] = " & Quotes(strReportName)

                    If HasData(strTemp, GObj_DataHandler.DBName("TempScheduleInfo")) = False Then
                        rsDB.AddNew()
                        rsDB("Report Name") = strReportName
                        rsDB("Export") = "Y"
                        rsDB("Export Path") = CurrentPath("Export", True)
                        rsDB("Export Format") = "HTML"
                        rsDB("Print") = "N"
                        rsDB("Printer") = strDefaultPrinter
                        rsDB("Email") = "N"
                        rsDB("Email Format") = "HTML"
                        rsDB("Mail Subject") = "Reports generated by ARK for Windows Enterprise (SELLETO)"
                        rsDB("Mail Body") = "Please find the attached report generated by SELLETO"
                        rsDB("Is Zip") = "Y"
                        If blnStandardReport = False Then
                            rsDB("File Name") = strFileName
                            rsDB("Report Title") = strReportTitle
                        End If
                        rsDB.Update()
                    End If
                Else
                    ' This path deletes and then re-adds, so the report's row always reflects the
                    ' current objExportSettings.
                    Dim strsql As New List(Of String)()
                    Dim strData As String = String.Empty
                    strsql = GetEmailAddress(objExportSettings.SentAddress)
                    cnDB.Execute("Delete from tblScheduledReports where [Report Name] = " & Quotes(strReportName))
                    rsDB.AddNew()
                    rsDB("Report Name") = strReportName
                    rsDB("Export") = IIf(objExportSettings.ExportReport = True, "Y", "N")
                    rsDB("Print") = IIf(objExportSettings.PrintReport = True, "Y", "N")
                    rsDB("Export Path") = objExportSettings.ExportPath
                    rsDB("Export Format") = objExportSettings.ExportFormat
                    rsDB("Printer") = objExportSettings.PrinterName
                    rsDB("Email") = IIf(objExportSettings.EmailReport = True, "Y", "N")
                    rsDB("Email Format") = objExportSettings.EmailFormat
                    rsDB("Display Name") = objExportSettings.DisplayName

                    ' Addresses are joined with ";" and the stray separators are trimmed. For
                    ' {"A","B"} the loop builds ";A;B", and removing the leading ";" gives "A;B".
                    ' When GetEmailAddress returns nothing, SentAddress is stored as it is.
                    If strsql.Count > 0 Then
                        For Each Item In strsql
                            strData = strData & ";" & Item
                        Next
                        If strData.EndsWith(";") Then
                            strData = strData.Remove(strData.Length - 1, 1)
                        End If
                        If strData.StartsWith(";") Then
                            strData = strData.Remove(0, 1)
                        End If
                    Else
                        strData = objExportSettings.SentAddress
                    End If

                    rsDB("To Address") = strData
                    rsDB("From Address") = strfromaddress
                    rsDB("Mail Subject") = strmailsubject
                    rsDB("Mail Body") = strmailbody
                    rsDB("SMTP Server") = strmailserver

                    If objExportSettings.ISZIP = True Then
                        rsDB("Is Zip") = "Y"
                    Else
                        rsDB("Is Zip") = "N"
                    End If
                    If blnStandardReport = False Then
                        rsDB("File Name") = strFileName
                        rsDB("Report Title") = strReportTitle
                    End If
                    rsDB.Update()
                    ' Only this path clears IsDirty, and only after Update succeeds. The default
                    ' path leaves it unchanged.
                    objExportSettings.IsDirty = False
                End If
                Finally
                ' The Finally blocks close the recordset and then the connection, even when AddNew
                ' or Update throws.
                Call CloseRecordset(rsDB, True)
                End Try
            End If
            Finally
            Call CloseConnection(cnDB)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' The return value comes from GetDefaultSchedule, but the controls are reset whatever it
    ''' returns. CDate needs m_strStartTime to hold a parsable time.
    ''' </summary>
    Private Function SetDefaultSchedule(ByRef ATaskInfo As ScheduleInfo) As Boolean
        SetDefaultSchedule = GetDefaultSchedule(ATaskInfo)
        txtRunas.Text = ATaskInfo.m_strRunAs
        dtpStartTime.Value = CDate(ATaskInfo.m_strStartTime)
        cboScheduleTask.SelectedIndex = 0
        UDDay.Value = 1
        UDWeek.Value = 1
        ' All day boxes are cleared before chkday0 is checked, so exactly one day starts selected.
        Call UnCheckAllDaysCheckBox()
        chkday0.CheckState = System.Windows.Forms.CheckState.Checked
        OptDay.Checked = True
        ' The handler is called directly because setting Checked to True when it is already True
        ' raises no CheckedChanged event, and the controls that depend on the daily option would
        ' then not be updated.
        Call OptDay_CheckedChanged(OptDay, New System.EventArgs())
        UDMonthDay.Value = 1
        cboWeek.SelectedIndex = 0
        cboday.SelectedIndex = 0
        DtpOnce.Value = Now
        ' The minutes spinner defaults to 10, and CDec matches the Decimal type of
        ' NumericUpDown.Value.
        UDMin.Value = CDec(10)
    End Function

End Class
