' Builds the wizard's plain-English schedule text, removes temporary schedule rows for reports no
' longer listed, and fills the verify-step summary grid. PrepareLabel reads the shared
' objScheduleInfo and the schedule controls, and uses MakeTime for clock text, to build the
' lblSelected caption. WriteSummaryReport later copies that caption into txtSchedule, so
' PrepareLabel has to run first for the summary to show the current schedule. WriteSummaryReport
' then adds grid rows through LoadSummaryReportGrid for each selected report group.
' CleanUpTempTables opens its own ADO connection to the TempScheduleInfo database and, once it is
' open, closes it in a Finally block.
Option Strict Off
Option Explicit On

Imports ARKLib.frmLogon
Imports System.Data.OleDb
Imports System.Runtime.InteropServices
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Friend Class frmArchiveExport1
    Inherits System.Windows.Forms.Form

#Region " Preapre label "
    ''' <summary>
    ''' Builds the label in three stages: a time phrase, then a frequency phrase chosen by
    ''' cboScheduleTask.Text, then start and end dates. For example, repeat 90, a start time of
    ''' 14:05, duration 120 and Daily with UDDay 1 gives "Every 90 minute(s) from 02:05  PM for 2
    ''' hour(s) every day".
    ''' </summary>
    Private Sub PrepareLabel()
        Dim ctr As Short
        Dim strDayArray() As String
        Dim strselectedDays As String
        Dim objScheduleInfo As ScheduleInfo
        Dim strSelectedTask As String
        Dim strMonthsSelected() As String
        Dim i As Short

        ' Until blnFormInitialized is True, lblSelected is left untouched, so calls made while the
        ' form is being set up write nothing.
        If Not blnFormInitialized Then
            Exit Sub
        End If
        objScheduleInfo = Me.objScheduleInfo
        lblSelected.Text = ""
        ' Only combo entries below index 4 get a time prefix. The other entries get their wording
        ' from the Select below, or no wording at all.
        If cboScheduleTask.SelectedIndex < 4 Then
            If objScheduleInfo.m_blnRepeat Then
                lblSelected.Text = "Every "
                ' Whole hours are shown as hours: 120 gives "2 hour(s)", while 90 stays "90
                ' minute(s)".
                If objScheduleInfo.m_varRepeatCnt Mod 60 = 0 Then
                    lblSelected.Text = lblSelected.Text & (objScheduleInfo.m_varRepeatCnt / 60) & " hour(s)"
                Else
                    lblSelected.Text = lblSelected.Text & objScheduleInfo.m_varRepeatCnt & " minute(s)"
                End If
                lblSelected.Text = lblSelected.Text & " from "
                lblSelected.Text = lblSelected.Text & MakeTime(Me.dtpStartTime.Value) & " for "
                ' The repeat duration follows the same rule as the interval, so 60 gives "1
                ' hour(s)" and 45 gives "45 minute(s)".
                If objScheduleInfo.m_varRepeatDur Mod 60 = 0 Then
                    lblSelected.Text = lblSelected.Text & (objScheduleInfo.m_varRepeatDur / 60) & " hour(s)"
                Else
                    lblSelected.Text = lblSelected.Text & (objScheduleInfo.m_varRepeatDur) & " minute(s)"
                End If

            Else 'One option is to specify a start time - which I've already asked for
                ' Without repeating, the phrase is just the start time, for example "At 09:00
                ' AM".
                lblSelected.Text = "At "
                lblSelected.Text = lblSelected.Text & MakeTime(Me.dtpStartTime.Value)
            End If
        Else
            'do nothing - problems will occur with the millisecond, and the seconds by adding
            'anything more to the display - just leave it up to the user to verify the time
            'that is being entered, as the time portion on this form is simply informational.
        End If
        ' The match is on the visible combo text, so the captions must equal these literals
        ' exactly. Otherwise no frequency phrase is added and only the date suffix follows.
        Select Case cboScheduleTask.Text
            Case "Daily"
                lblSelected.Text = lblSelected.Text & " every "
                If UDDay.Value = 1 Then
                    lblSelected.Text = lblSelected.Text & "day"
                Else
                    lblSelected.Text = lblSelected.Text & UDDay.Value & " days"
                End If

            Case "Weekly"
                'Get Selected Items

                strselectedDays = ""
                ' Each checked day adds the first three letters of its caption plus ", ", in
                ' chkday0 to chkday6 order.
                If Me.chkday0.CheckState = CheckState.Checked Then
                    strselectedDays = strselectedDays & Microsoft.VisualBasic.Left(Me.chkday0.Text, 3) & ", "
                End If

                If Me.chkday1.CheckState = CheckState.Checked Then
                    strselectedDays = strselectedDays & Microsoft.VisualBasic.Left(Me.chkday1.Text, 3) & ", "
                End If

                If Me.chkday2.CheckState = CheckState.Checked Then
                    strselectedDays = strselectedDays & Microsoft.VisualBasic.Left(Me.chkday2.Text, 3) & ", "
                End If

                If Me.chkday3.CheckState = CheckState.Checked Then
                    strselectedDays = strselectedDays & Microsoft.VisualBasic.Left(Me.chkday3.Text, 3) & ", "
                End If

                If Me.chkday4.CheckState = CheckState.Checked Then
                    strselectedDays = strselectedDays & Microsoft.VisualBasic.Left(Me.chkday4.Text, 3) & ", "
                End If

                If Me.chkday5.CheckState = CheckState.Checked Then
                    strselectedDays = strselectedDays & Microsoft.VisualBasic.Left(Me.chkday5.Text, 3) & ", "
                End If

                If Me.chkday6.CheckState = CheckState.Checked Then
                    strselectedDays = strselectedDays & Microsoft.VisualBasic.Left(Me.chkday6.Text, 3) & ", "
                End If

                ' If no day is checked, the weekly phrase is left out entirely. Otherwise the
                ' trailing ", " is cut, so "Mon, Wed, " becomes "Mon, Wed".
                If Not strselectedDays = "" Then
                    strselectedDays = Microsoft.VisualBasic.Left(strselectedDays, Microsoft.VisualBasic.Len(strselectedDays) - 2)
                    lblSelected.Text = lblSelected.Text & " every " & strselectedDays & " of every "
                    If UDWeek.Value = 1 Then
                        lblSelected.Text = lblSelected.Text & "week"
                    Else
                        lblSelected.Text = lblSelected.Text & UDWeek.Value & " weeks"
                    End If
                End If
            Case "Monthly"

                lblSelected.Text = lblSelected.Text & " on "
                ' The day option gives "on day 15". The other option gives "on the " plus the
                ' lowercased cboWeek text and the first three letters of cboday.
                If OptDay.Checked Then
                    lblSelected.Text = lblSelected.Text & "day " & UDMonthDay.Value
                ElseIf OptThe.Checked Then
                    lblSelected.Text = lblSelected.Text & "the " & LCase(cboWeek.Text) & " " & Microsoft.VisualBasic.Left(cboday.Text, 3)
                End If
                ' m_varMonthsSel is pipe-separated. Twelve entries (UBound 11) keep "every month".
                ' Any other count lists each entry trimmed and shortened to a capitalised
                ' three-letter form, so "january| MARCH" becomes "Jan, Mar".
                strselectedDays = "every month"

                strMonthsSelected = Split(objScheduleInfo.m_varMonthsSel, "|")
                If Not UBound(strMonthsSelected) = 11 Then
                    'Handles months also
                    strselectedDays = ""
                    For i = 0 To UBound(strMonthsSelected)
                        strMonthsSelected(i) = Trim$(strMonthsSelected(i))
                        strselectedDays = strselectedDays & UCase(Microsoft.VisualBasic.Left(strMonthsSelected(i), 1)) & LCase(Mid(strMonthsSelected(i), 2, 2)) & ", "
                    Next
                    If Not Len(strselectedDays) = 0 Then
                        strselectedDays = Microsoft.VisualBasic.Left(strselectedDays, Microsoft.VisualBasic.Len(strselectedDays) - 2)
                    End If
                End If
                lblSelected.Text = lblSelected.Text & " of " & strselectedDays
            Case "Once"
                ' Once appends only the run date, then returns before the start and end dates are
                ' added.
                lblSelected.Text = lblSelected.Text & " on " & Me.DtpOnce.Value.Date
                Exit Sub
            Case "At System startup"
                ' These three cases replace the whole label, dropping any time phrase, and return
                ' before the date suffix is added.
                lblSelected.Text = "Run at system startup"
                Exit Sub
            Case "At Logon"
                lblSelected.Text = "Run at user logon"
                Exit Sub
            Case "When idle"
                lblSelected.Text = "Run When idle"
                Exit Sub
        End Select
        ' The start date is added only when the string is not empty. CDate has to be able to parse
        ' the stored text, or the conversion throws.
        If Not objScheduleInfo.m_strStartDate = "" Then
            lblSelected.Text = lblSelected.Text & ", starting " & FormatDateTime(CDate(objScheduleInfo.m_strStartDate), DateFormat.GeneralDate)
        End If
        ' The end date needs both the m_blnEndDate flag and a non-empty stored value.
        If objScheduleInfo.m_blnEndDate Then
            If Not ISEmpty(objScheduleInfo.m_strEndDate) Then
                lblSelected.Text = lblSelected.Text & " and ending " & FormatDateTime(CDate(objScheduleInfo.m_strEndDate), DateFormat.GeneralDate)
            End If
        End If
        objScheduleInfo = Nothing
    End Sub

#End Region

#Region "CleanUpTempTable"
    ''' <summary>
    ''' Deletes temporary rows whose report key is not among the combo's items. The same list is
    ''' matched against [Report Name], [STab] and [ReportID], so the items must hold the values
    ''' stored in each of those columns.
    ''' </summary>
    Private Sub CleanUpTempTables(ByRef ReportsCombo As Object, ByRef blnStandardTask As Boolean, Optional ByRef strTaskName As String = "", Optional ByRef blnCleanUpCustomData As Boolean = False)
        Dim TaskCounter As Short
        Dim strTaskList As String = ""
        Dim objSourceDB As Object = Nothing
        If ReportsCombo.Items.Count = 0 Then
            Exit Sub  'We haven't even added anything to the combo yet, so nothing to CleanUp
        End If
        For TaskCounter = 0 To ReportsCombo.Items.Count - 1
            ' Each item is passed through mGlob.Quotes and joined with commas to form the body of
            ' the SQL IN list.
            strTaskList = strTaskList & mGlob.Quotes(ReportsCombo.Items(TaskCounter)) & ","
        Next
        ' Drops the trailing comma left by the loop.
        strTaskList = Microsoft.VisualBasic.Left(strTaskList, Len(strTaskList) - 1)
        objSourceDB = CreateObject("ADODB.Connection")
        ' If the connection cannot be opened, the method returns without deleting anything and
        ' without reporting it.
        If Not mGlob.OpenConnection(objSourceDB, mMain.GObj_DataHandler.DBName("TempScheduleInfo")) Then

            Exit Sub
        End If
        Try
        ' With a task name, the deletes are limited to that task's rows. Without one, they apply
        ' across every task in these tables.
        If Not mGlob.ISEmpty(strTaskName) Then
            ' adExecuteNoRecords, since these deletes return no recordset.
            objSourceDB.Execute("Delete from tblScheduledReports where [TaskName] = " & Quotes(strTaskName) & " and  [Report Name] not in (" & strTaskList & ")", , adExecuteNoRecords)
            objSourceDB.Execute("Delete from tblSchedules where [TaskName] = " & Quotes(strTaskName) & " and [STab] not in (" & strTaskList & ")", , adExecuteNoRecords)
        Else
            objSourceDB.Execute("Delete from tblScheduledReports where [Report Name] not in (" & strTaskList & ")", , adExecuteNoRecords)
            objSourceDB.Execute("Delete from tblSchedules where [STab] not in (" & strTaskList & ")", , adExecuteNoRecords)
        End If

        ' Standard tasks clear the domain scan tables keyed by [Report Name]. Other tasks clear
        ' the criteria tables keyed by [ReportID].
        If blnStandardTask Then
            If Not mGlob.ISEmpty(strTaskName) Then
                objSourceDB.Execute("Delete from tblDomainScanOption where [TaskName] = " & Quotes(strTaskName) & " and [Report Name] not in (" & strTaskList & ")", , adExecuteNoRecords)
                objSourceDB.Execute("Delete from tblDomainSummaryHostsList where [TaskName] = " & Quotes(strTaskName) & " and [Report Name] not in (" & strTaskList & ")", , adExecuteNoRecords)
            Else
                objSourceDB.Execute("Delete from tblDomainScanOption where [Report Name] not in (" & strTaskList & ")", , adExecuteNoRecords)
                objSourceDB.Execute("Delete from tblDomainSummaryHostsList where [Report Name] not in (" & strTaskList & ")", , adExecuteNoRecords)
            End If
            'If there are any other standard reports - known only by the programming team, you can add those
            'deletes below.
        Else
            If Not mGlob.ISEmpty(strTaskName) Then
                objSourceDB.Execute("Delete from tblCriteria1 where [TaskName] = " & Quotes(strTaskName) & " and [ReportID] not in (" & strTaskList & ")", , adExecuteNoRecords)
                objSourceDB.Execute("Delete from tblCriteria2 where [TaskName] = " & Quotes(strTaskName) & " and [ReportID] not in (" & strTaskList & ")", , adExecuteNoRecords)
            Else
                objSourceDB.Execute("Delete from tblCriteria1 where [ReportID] not in (" & strTaskList & ")", , adExecuteNoRecords)
                objSourceDB.Execute("Delete from tblCriteria2 where [ReportID] not in (" & strTaskList & ")", , adExecuteNoRecords)
            End If
            'If there are any other built-in reports - known only by the programming team, you can add those
            'deletes below.
        End If
        Finally
            ' Runs whether or not an Execute fails, so the connection is closed even while an
            ' exception passes up to the caller.
            CloseConnection(objSourceDB)
            objSourceDB = Nothing
        End Try
    End Sub
#End Region


#Region "Make Time"
    ''' <summary>
    ''' Formats a time as two-digit 12-hour text. 14:05 gives "02:05  PM", with two spaces, because
    ''' strAMPM already begins with one. Hours above 12 are reduced and hour 0 becomes 12, so
    ''' 12:30 stays "12:30 PM" and 00:30 gives "12:30 AM".
    ''' </summary>
    Private Function MakeTime(ByVal aDate As DateTime) As String
        Dim lngHr As Short
        Dim lngMinutes As Short
        Dim strAMPM As String

        lngHr = Hour(aDate)
        lngMinutes = Minute(aDate)
        strAMPM = IIf(lngHr <= 11, " AM", " PM")
        If lngHr > 12 Then
            lngHr = lngHr - 12
        ElseIf lngHr = 0 Then
            lngHr = 12
        End If
        ' The "0#" format pads to two digits, so hour 9 and minute 5 give "09:05".
        MakeTime = VB6.Format(lngHr, "0#") & ":" & VB6.Format(lngMinutes, "0#") & " " & strAMPM
    End Function
#End Region


#Region "Load Summary Report "
    'This function is common to Extended and Task Based Reports - since I have them same for both
    Private Sub WriteSummaryReport()
        'this function gets called on the when you navigate to Tab 5 - Verify/Summary
        Call SetSummaryGridProperties()
        ' The summary labels show the trimmed task name and run-as account as typed on earlier
        ' tabs.
        Me.lblTaskName.Text = Trim$(TxtTaskName.Text)
        Me.lblRunAs.Text = Trim$(txtRunas.Text)
        Me.lblReportType.Text = IIf(blnIsStandardReport, "Standard Report", "Built-in Report")
        ' The schedule text is taken from lblSelected, so it reflects the most recent PrepareLabel
        ' run.
        Me.txtSchedule.Text = Me.lblSelected.Text
        ' The three flags are checked independently, so rows from several groups can be added to
        ' grdSummary in this order: domain, server, permissions.
        If blnDomainReportSelected Then
            Call LoadSummaryReportGrid(grdSummary, tvwDomainReports, blnIsStandardReport)
        End If
        If blnServerReportSelected Then
            Call LoadSummaryReportGrid(grdSummary, tvwServerReports, blnIsStandardReport)
        End If
        If blnPermisionsReportSelected Then
            Call LoadSummaryReportGridForPermissionsReport(grdSummary, tvwReports.SelectedNode)
        End If
    End Sub


    ''' <summary>
    ''' Appends one row per node in TreeView.Nodes. The columns are the display name, a link-styled
    ''' "Click here to view" cell, the export format, the export target and the printer name.
    ''' </summary>
    Private Sub LoadSummaryReportGrid(ByRef Grid As DataGridView, ByRef TreeView As Object, ByRef blnStandardReport As Boolean)
        Dim nodeLop As Short
        Dim aTime As Single
        Dim strExportTo As String
        Dim strReportName As String
        ' The export target joins the export path and the trimmed task name, adding "\" only when
        ' it is missing. Both "C:\Out" and "C:\Out\" with task "Weekly" give "C:\Out\Weekly".
        If Not Microsoft.VisualBasic.Right(objExportSettings.ExportPath, 1) = "\" Then
            strExportTo = objExportSettings.ExportPath & "\" & Trim$(TxtTaskName.Text)
        Else
            strExportTo = objExportSettings.ExportPath & Trim$(TxtTaskName.Text)
        End If

        For nodeLop = 0 To TreeView.Nodes.Count - 1

            aTime = 0

            ' Growing RowCount by one adds the new row at index RowCount - 1, which every cell
            ' write below addresses.
            Grid.RowCount = Grid.RowCount + 1
            lblCaption.Height = 15
            lblCaption.Width = Grid.Columns(0).Width
            lblCaption.Text = TreeView.Nodes(nodeLop).Text
            strReportName = TreeView.Nodes(nodeLop).Text
            ' The node text is an internal tab name and is mapped to its display name before it
            ' goes in column 0.
            strReportName = mGlob.GetDisplayTabNameFromInternalTabName(strReportName)
            Grid.Rows(Grid.RowCount - 1).Cells(0).Value = strReportName
            Grid.Rows(Grid.RowCount - 1).Cells(1).Value = "Click here to view"
            Grid.Rows(Grid.RowCount - 1).Cells(1).Style.ForeColor = Color.Blue
            Grid.Rows(Grid.RowCount - 1).Cells(1).Style.Font = New Font(Control.DefaultFont, FontStyle.Underline)
            Grid.Rows(Grid.RowCount - 1).Cells(2).Value = objExportSettings.ExportFormat
            ' The export and printer cells are filled only when that output is enabled in
            ' objExportSettings. Otherwise they stay empty.
            If objExportSettings.ExportReport Then
                lblCaption.Height = 15
                lblCaption.Width = Grid.Columns(3).Width
                lblCaption.Text = strExportTo
                Grid.Rows(Grid.RowCount - 1).Cells(3).Value = strExportTo
            End If

            If objExportSettings.PrintReport Then
                lblCaption.Height = 15
                lblCaption.Width = Grid.Columns(4).Width
                lblCaption.Text = objExportSettings.PrinterName
                Grid.Rows(Grid.RowCount - 1).Cells(4).Value = objExportSettings.PrinterName
            End If
            ' For built-in reports, the row Tag holds the node Name with every "Report" removed,
            ' so "UsersReport" gives "Users". Standard reports get no Tag.
            If Not blnStandardReport Then
                Grid.Rows(Grid.RowCount - 1).Tag = Replace(TreeView.Nodes(nodeLop).Name, "Report", "")
            End If
        Next
    End Sub

#End Region

End Class
