' Builds the summary grid of reports for a scheduled export task, deletes stored rows for reports
' that are no longer selected, and loads an existing task's schedule into the form's controls.
' LoadSummaryReportGrid adds one row per tree node and fills each row's destination columns from
' the shared objExportSettings. CleanUpTempTables joins the combo's items into a quoted list and
' runs delete statements against the TempScheduleInfo database through a late-bound ADO
' connection. LoadTaskDetails applies defaults before reading the stored task, then maps its
' schedule type onto the combo and the matching controls, reporting failure through its Boolean
' result.
Imports VB = Microsoft.VisualBasic
Imports System.Data.SqlClient
Imports Microsoft.Win32
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Imports System.Collections.Generic
Imports FenleVex
Partial Friend Class frmPowerExport
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Appends rows and never clears the grid first. Column 0 holds the display name, 1 the link
    ''' text, 2 the format, 3 the file, 4 the printer and 5 the email addresses.
    ''' </summary>
    Private Sub LoadSummaryReportGrid(ByRef Grid As DataGridView, ByRef TreeView As Object, ByRef blnStandardReport As Boolean)
        Dim strReportName As String
        Dim strEmailSet As String
        Dim astrEmailList As List(Of String)
        Dim lngRecords As Short
        Dim sngTextWidth As Single

        Dim intLoopID As Short

        Dim strExportFile As String
        ' A separator is added only when the path lacks one, so "C:\Out" and "C:\Out\" with task "
        ' Daily " both give "C:\Out\Daily". The same file value is shown on every row.
        If Microsoft.VisualBasic.Right(objExportSettings.ExportPath, 1) <> "\" Then
            strExportFile = objExportSettings.ExportPath & "\" & VB.Trim(TxtTaskName.Text)
        Else
            strExportFile = objExportSettings.ExportPath & VB.Trim(TxtTaskName.Text)
        End If

        intLoopID = 0
        ' Holds the last node index, so an empty tree gives -1 and the loop body never runs. Node
        ' counts above the Short range would overflow CShort.
        lngRecords = CShort(TreeView.Nodes.Count - 1)

        Do While intLoopID <= lngRecords
            sngTextWidth = 0

            ' Growing RowCount by one puts the new row at RowCount - 1, which every cell
            ' assignment below addresses.
            Grid.RowCount = Grid.RowCount + 1
            lblCaption.Height = 15
            lblCaption.Width = Grid.Columns(0).Width
            lblCaption.Text = TreeView.Nodes(intLoopID).Text

            strReportName = TreeView.Nodes(intLoopID).Text
            strReportName = GetDisplayTabNameFromInternalTabName(strReportName)

            Grid.Rows.Item(Grid.RowCount - 1).Cells(0).Value = strReportName
            Grid.Rows.Item(Grid.RowCount - 1).Cells(1).Value = "Click here to view"
            Grid.Rows.Item(Grid.RowCount - 1).Cells(1).Style.ForeColor = Color.Blue
            Grid.Rows.Item(Grid.RowCount - 1).Cells(1).Style.Font = New Font(Control.DefaultFont, FontStyle.Underline)

            ' Each destination column is filled only when its setting is on; otherwise those cells
            ' stay empty.
            If objExportSettings.ExportReport Then
                lblCaption.Height = 15
                lblCaption.Width = Grid.Columns(3).Width
                lblCaption.Text = strExportFile
                Grid.Rows.Item(Grid.RowCount - 1).Cells(3).Value = strExportFile
                Grid.Rows.Item(Grid.RowCount - 1).Cells(2).Value = objExportSettings.ExportFormat
            End If

            If objExportSettings.PrintReport Then
                lblCaption.Height = 15
                lblCaption.Width = Grid.Columns(4).Width
                lblCaption.Text = objExportSettings.PrinterName
                Grid.Rows.Item(Grid.RowCount - 1).Cells(4).Value = objExportSettings.PrinterName
            End If

            If objExportSettings.EmailReport Then
                lblCaption.Height = 15
                lblCaption.Width = Grid.Columns(4).Width

                'Check if Users Set Is Specified

                strEmailSet = String.Empty
                astrEmailList = New List(Of String)
                ' The returned list replaces the empty one just created. For entries "a@x" and
                ' "b@x" the loop builds ";a@x;b@x", and removing the leading semicolon gives
                ' "a@x;b@x".
                astrEmailList = GetEmailAddress(objExportSettings.SentAddress)


                If (astrEmailList.Count > 0) Then

                    For Each s_email As String In astrEmailList
                        strEmailSet += ";" + s_email
                    Next

                    If (strEmailSet.EndsWith(";")) Then
                        strEmailSet = strEmailSet.Remove(strEmailSet.Length - 1, 1)
                    End If
                    If (strEmailSet.StartsWith(";")) Then
                        strEmailSet = strEmailSet.Remove(0, 1)
                    End If
                Else
                    ' With no addresses resolved, the stored SentAddress text is shown unchanged.
                    strEmailSet = objExportSettings.SentAddress
                End If

                'Display Email Addresses/Users Set
                Grid.Rows.Item(Grid.RowCount - 1).Cells(5).Value = strEmailSet
            End If

            If Not blnStandardReport Then
                ' Only custom reports get a Tag: the node Name with every "Report" removed, so
                ' "Report12" becomes "12".
                Grid.Rows.Item(Grid.RowCount - 1).Tag = Replace(TreeView.Nodes(intLoopID).Name, "Report", "")
            End If

            intLoopID = intLoopID + 1S
        Loop

    End Sub

    ''' <summary>
    ''' Keeps only rows whose report name is among the combo's items. An empty combo returns without
    ''' deleting anything. A task name limits the deletes to that task, while an empty one deletes
    ''' across all tasks. Standard tasks clean the domain scan tables keyed on [Report Name]; other
    ''' tasks clean the criteria tables keyed on [ReportID].
    ''' </summary>
    Private Sub CleanUpTempTables(ByRef ReportsCombo As Object, ByRef blnStandardTask As Boolean, Optional ByRef strTaskName As String = "", Optional ByRef blnCleanUpCustomData As Boolean = False)
        ' The ADO adExecuteNoRecords option tells Execute not to build a recordset for these
        ' deletes.
        Const adExecuteNoRecords As Short = 128
        Dim intCount As Short
        Dim strReportName As String
        Dim objRs As Object

        strReportName = ""
        objRs = Nothing

        If ReportsCombo.Items.Count = 0 Then
            Exit Sub
        End If

        For intCount = 0 To ReportsCombo.Items.Count - 1
            'Get the Selected Report Name
            strReportName = strReportName & Quotes(ReportsCombo.Items(intCount)) & ","
        Next intCount

        ' Drops the trailing comma left by the loop. Items A and B give Quotes(A),Quotes(B). The
        ' earlier empty check ensures the string is never empty here.
        strReportName = Microsoft.VisualBasic.Left(strReportName, Len(strReportName) - 1)

        ' Despite its name, objRs holds an ADO connection created through COM at run time.
        objRs = VB.CreateObject("ADODB.Connection")
        ' If the connection cannot be opened, nothing is deleted and no error is raised here.
        If OpenConnection(objRs, GObj_DataHandler.DBName("TempScheduleInfo")) Then
            Try
            'delete all the records that is not in scheduled reports.
            If Not ISEmpty(strTaskName) Then
                ' The deletes run one by one with no transaction, so an error part way leaves the
                ' earlier deletes in place.
                objRs.Execute("Delete from tblScheduledReports where [TaskName] = " & Quotes(strTaskName) & " and  [Report Name] not in (" & strReportName & ")", , adExecuteNoRecords)
                objRs.Execute("Delete from tblSchedules where [TaskName] = " & Quotes(strTaskName) & " and [STab] not in (" & strReportName & ")", , adExecuteNoRecords)
            Else
                objRs.Execute("Delete from tblScheduledReports where [Report Name] not in (" & strReportName & ")", , adExecuteNoRecords)
                objRs.Execute("Delete from tblSchedules where [STab] not in (" & strReportName & ")", , adExecuteNoRecords)
            End If

            ' The task kind chooses which pair of detail tables is trimmed after the schedule
            ' tables.
            If blnStandardTask Then
                If Not ISEmpty(strTaskName) Then
                    objRs.Execute("Delete from tblDomainScanOption where [TaskName] = " & Quotes(strTaskName) & " and [Report Name] not in (" & strReportName & ")", , adExecuteNoRecords)
                    objRs.Execute("Delete from tblDomainSummaryHostsList where [TaskName] = " & Quotes(strTaskName) & " and [Report Name] not in (" & strReportName & ")", , adExecuteNoRecords)
                Else
                    objRs.Execute("Delete from tblDomainScanOption where [Report Name] not in (" & strReportName & ")", , adExecuteNoRecords)
                    objRs.Execute("Delete from tblDomainSummaryHostsList where [Report Name] not in (" & strReportName & ")", , adExecuteNoRecords)
                End If
            Else
                If Not ISEmpty(strTaskName) Then
                    objRs.Execute("Delete from tblCriteria1 where [TaskName] = " & Quotes(strTaskName) & " and [ReportID] not in (" & strReportName & ")", , adExecuteNoRecords)
                    objRs.Execute("Delete from tblCriteria2 where [TaskName] = " & Quotes(strTaskName) & " and [ReportID] not in (" & strReportName & ")", , adExecuteNoRecords)
                Else
                    objRs.Execute("Delete from tblCriteria1 where [ReportID] not in (" & strReportName & ")", , adExecuteNoRecords)
                    objRs.Execute("Delete from tblCriteria2 where [ReportID] not in (" & strReportName & ")", , adExecuteNoRecords)
                End If
            End If
            Finally
            ' Runs even when a delete throws, and the exception still reaches the caller.
            CloseConnection(objRs)
            End Try
        End If
        objRs = Nothing

    End Sub

    ''' <summary>
    ''' Fills the form from the named scheduled task. It returns False if defaults cannot be set or
    ''' details cannot be read. The On Error Resume Next below makes a failing control assignment
    ''' get skipped, but the function then returns False.
    ''' </summary>
    Private Function LoadTaskDetails(ByRef strTaskName As String, ByRef ATaskInfo As ScheduleInfo) As Boolean

        On Error Resume Next

        Dim blnExists As Boolean
        Dim blnRetValue As Boolean

        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        ' ATaskInfo is passed ByRef, so the defaults and then the stored details are written into
        ' the caller's structure in turn.
        blnRetValue = SetDefaultSchedule(ATaskInfo)
        If Not blnRetValue Then
            LoadTaskDetails = blnRetValue
            System.Windows.Forms.Cursor.Current = Cursors.Default
            Exit Function
        End If

        ' Discards any error left by setting defaults, so it cannot affect the final check.
        Err.Clear()
        blnExists = IsTaskExists(strTaskName)
        blnRetValue = GetTaskDetails(strTaskName, ATaskInfo)
        If Not blnRetValue Then
            LoadTaskDetails = blnRetValue
            System.Windows.Forms.Cursor.Current = Cursors.Default

            Exit Function
        End If

        ' Clears errors from the lookup calls, so the final Err check sees only failed control
        ' assignments below.
        Err.Clear()

        ' When the task does not exist, only the name fields are filled and the schedule controls
        ' keep their current values.
        ATaskInfo.m_blnIsReCreated = Not blnExists

        TxtTaskName.Text = ATaskInfo.m_strTaskName
        txtRunas.Text = ATaskInfo.m_strRunAs

        If blnExists Then
            ' Types 0 to 2 map to the same index and higher types shift down by one, so types 2
            ' and 3 both select "Monthly". The Monthly case below tells them apart, and type 4
            ' selects index 3.
            Me.cboScheduleTask.SelectedIndex = VB.IIf(ATaskInfo.m_lScheduleType < 3, ATaskInfo.m_lScheduleType, ATaskInfo.m_lScheduleType - 1S)

            Select Case cboScheduleTask.Text
                Case "Daily"
                    UDDay.Value = ATaskInfo.m_varvnInterval

                Case "Weekly"
                    UDWeek.Value = ATaskInfo.m_varvnInterval

                    ' Each day box is checked when its caption, with "&" access-key markers
                    ' removed and upper-cased (for example "&Mon" to "MON"), appears in
                    ' m_varvmsMax.
                    chkday0.CheckState = VB.IIf(InStr(ATaskInfo.m_varvmsMax, UCase(Replace(chkday0.Text, "&", ""))) > 0, CheckState.Checked, CheckState.Unchecked)
                    chkday1.CheckState = VB.IIf(InStr(ATaskInfo.m_varvmsMax, UCase(Replace(chkday1.Text, "&", ""))) > 0, CheckState.Checked, CheckState.Unchecked)
                    chkday2.CheckState = VB.IIf(InStr(ATaskInfo.m_varvmsMax, UCase(Replace(chkday2.Text, "&", ""))) > 0, CheckState.Checked, CheckState.Unchecked)
                    chkday3.CheckState = VB.IIf(InStr(ATaskInfo.m_varvmsMax, UCase(Replace(chkday3.Text, "&", ""))) > 0, CheckState.Checked, CheckState.Unchecked)
                    chkday4.CheckState = VB.IIf(InStr(ATaskInfo.m_varvmsMax, UCase(Replace(chkday4.Text, "&", ""))) > 0, CheckState.Checked, CheckState.Unchecked)
                    chkday5.CheckState = VB.IIf(InStr(ATaskInfo.m_varvmsMax, UCase(Replace(chkday5.Text, "&", ""))) > 0, CheckState.Checked, CheckState.Unchecked)
                    chkday6.CheckState = VB.IIf(InStr(ATaskInfo.m_varvmsMax, UCase(Replace(chkday6.Text, "&", ""))) > 0, CheckState.Checked, CheckState.Unchecked)

                Case "Monthly"
                    ' Type 2 is the day-of-month form; type 3 uses the week number and weekday
                    ' combos.
                    If ATaskInfo.m_lScheduleType = 2 Then
                        OptDay.Checked = True
                        ' Calls the change handler directly after setting Checked, before the
                        ' interval value is filled.
                        OptDay_CheckedChanged(OptDay, New System.EventArgs())
                        UDMonthDay.Value = ATaskInfo.m_varvnInterval
                    Else
                        OptThe.Checked = True
                        OptThe_CheckedChanged(OptThe, New System.EventArgs())
                        cboWeek.SelectedIndex = ATaskInfo.m_lRunWeek
                        cboday.SelectedIndex = ATaskInfo.m_lWeekDays
                    End If

                Case "Once"
                    DtpOnce.Value = ATaskInfo.m_strStartDate

                Case "At System startup", "At Logon"

                Case "When idle"
                    UDMin.Value = ATaskInfo.m_varvnInterval

            End Select

            ' Only combo indexes 0 to 3 set a start time. Date and time strings are joined and
            ' parsed by CDate, and other indexes leave dtpStartTime as it is.
            Select Case cboScheduleTask.SelectedIndex
                Case 0, 1, 2, 3
                    dtpStartTime.Value = CDate(ATaskInfo.m_strStartDate & " " & ATaskInfo.m_strStartTime)

            End Select
        End If

        ' Any assignment skipped by Resume Next makes the result False, although earlier
        ' assignments stay applied. Every exit path resets the cursor.
        If Err.Number <> 0 Then
            LoadTaskDetails = False
            System.Windows.Forms.Cursor.Current = Cursors.Default
            Exit Function
        End If
        LoadTaskDetails = True
        System.Windows.Forms.Cursor.Current = Cursors.Default

    End Function
End Class
