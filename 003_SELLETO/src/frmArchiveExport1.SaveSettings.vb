' Saves per-report export and print settings to tblScheduledReports, fills the schedule controls
' with defaults, and validates the schedule entered on the form and copies it into objScheduleInfo
' for SaveTask. SaveExportSettingsForSelectedReports walks the nodes of a tree and calls
' SaveExportSettingsInDB once per node. Each call opens its own connection, then either inserts a
' default row or replaces the report's row with the shared objExportSettings values. IsValidTask
' and SaveScheduleDetails read the same schedule controls: the first rejects incomplete weekly or
' monthly input, the second turns the selection into schedule-type codes and fields. Keystroke
' handlers limit what the task-name and folder-path boxes accept.
#Region "Imports"
Imports Microsoft.VisualBasic.Compatibility
Imports System
Imports System.Threading
Imports Microsoft.Win32
Imports System.DirectoryServices
Imports System.IO
Imports System.Data.SqlClient
Imports VB = Microsoft.VisualBasic
#End Region
Partial Friend Class frmArchiveExport1
    Inherits System.Windows.Forms.Form
    '----------------------Declarations-----------------------------
    '----------------------End of Declarations----------------------------

    Private Sub SaveExportSettingsForSelectedReports(ByRef TreeView As Object, ByRef blnStandardReport As Boolean, ByRef blnDefaultValue As Boolean)
        'Save Export setting for the selected reports
        Dim strCurrReportKey As String, strPrevReportKey As String
        ' The node index is Short, so the Count property on the late-bound TreeView object is
        ' converted to that range.
        Dim lngTreeNode As Integer
        Dim intNodeIndex As Short
        Dim intMaxNodeIndex As Short

        strCurrReportKey = "" : strPrevReportKey = ""
        lngTreeNode = 0
        ' An empty Nodes collection gives -1 here, so the loop body never runs and nothing is
        ' saved.
        intMaxNodeIndex = TreeView.Nodes.Count - 1
        For intNodeIndex = lngTreeNode To intMaxNodeIndex
            ' For standard reports both keys stay empty strings; otherwise the node's Text becomes
            ' both the file name and the report title passed to the save.
            If Not blnStandardReport Then
                strCurrReportKey = TreeView.Nodes(intNodeIndex).Text
                strPrevReportKey = strCurrReportKey
            End If
            ' The node's Name is the key used to find, delete and insert the report's row.
            Call SaveExportSettingsInDB(TreeView.Nodes(intNodeIndex).Name, blnStandardReport, blnDefaultValue, strCurrReportKey, strPrevReportKey)
        Next
    End Sub
    ''' <summary>
    ''' Uses late-bound ADODB objects, so member access on objCon and rs is resolved at run time.
    ''' </summary>
    Private Sub SaveExportSettingsInDB(ByRef strReportName As String, ByRef blnStandardReport As Boolean, ByRef blnDefaultValue As Boolean, Optional ByRef strFileName As String = "", Optional ByRef strReportTitle As Object = Nothing)
        Dim objCon As Object
        Dim rs As Object
        Dim strQuery As String

        objCon = Nothing : rs = Nothing
        objCon = CreateObject("ADODB.Connection")
        ' If the connection cannot be opened, the method returns without saving and without
        ' reporting it.
        If (OpenConnection(objCon, GObj_DataHandler.DBName("TempScheduleInfo"))) Then
            rs = CreateObject("ADODB.Recordset")

            ' The 1=2 filter returns no rows, so the recordset only supplies the table's columns
            ' and acts as an insert cursor.
            If (OpenRecordSet(rs, "Select * from tblScheduledReports where 1=2", objCon, mGlob.CursorTypeEnum.adOpenDynamic, mGlob.LockTypeEnum.adLockPessimistic)) Then
                If (blnDefaultValue) Then
                    ' In default mode the report's existing row is looked up through HasData on
                    ' the same database name.
                    strQuery = "Select [Report Name] from tblScheduledReports where [Report Name] = " & Quotes(strReportName)
                    ' An existing row is left as it is, so applying defaults never overwrites
                    ' settings already stored for a report.
                    If (HasData(strQuery, GObj_DataHandler.DBName("TempScheduleInfo"))) Then
                        'do nothing
                    Else
                        ' New default row: export enabled as HTML to the current export path,
                        ' printing off, and strDefaultPrinter as the printer.
                        rs.AddNew()
                        rs("Report Name") = strReportName
                        rs("Export") = "Y"
                        rs("Export Path") = CurrentPath("Export", True)
                        rs("Export Format") = "HTML"
                        rs("Print") = "N"
                        rs("Printer") = strDefaultPrinter
                        If Not blnStandardReport Then
                            rs("File Name") = strFileName
                            rs("Report Title") = strReportTitle
                        End If
                        rs.Update()
                    End If
                Else
                    ' Deleting first and then inserting replaces whatever rows the report had,
                    ' leaving one row built from objExportSettings.
                    objCon.Execute("delete from tblScheduledReports where [Report Name] = " & Quotes(strReportName))
                    rs.AddNew()
                    rs("Report Name") = strReportName
                    ' The Boolean flags are stored as "Y" or "N" text, matching the defaults
                    ' written above.
                    rs("Export") = IIf(objExportSettings.ExportReport = True, "Y", "N")
                    rs("Print") = IIf(objExportSettings.PrintReport = True, "Y", "N")
                    rs("Export Path") = objExportSettings.ExportPath
                    rs("Export Format") = objExportSettings.ExportFormat
                    rs("Printer") = objExportSettings.PrinterName
                    If Not blnStandardReport Then
                        rs("File Name") = strFileName
                        rs("Report Title") = strReportTitle
                    End If
                    rs.Update()
                    ' Clearing IsDirty happens only after Update returns, marking the shared
                    ' settings object as saved.
                    objExportSettings.IsDirty = False
                End If
                CloseRecordset(rs, True)
            End If
            CloseConnection(objCon)
        End If

    End Sub
    ''==========================================================================================
    '''  <summary> 
    '''  Objective				:	To set the default value to the controls in form
    '''  Function Calls			:	GetDefaultSchedule,UnCheckAllDaysCheckBox,OptDay_CheckedChanged
    '''  Parameters				:	1.ATaskInfo As ScheduleInfo 
    '''  </summary> 
    ''==========================================================================================
    Private Function SetDefaultSchedule(ByRef ATaskInfo As ScheduleInfo) As Boolean
        ' The return value is GetDefaultSchedule's result, but the controls below are filled
        ' whether or not it succeeded.
        SetDefaultSchedule = GetDefaultSchedule(ATaskInfo)
        txtRunas.Text = ATaskInfo.m_strRunAs

        'set default values to timer components in form
        dtpStartTime.Value = CDate(ATaskInfo.m_strStartTime)
        ' Index 0 is one of the first four entries, which SaveScheduleDetails treats as needing a
        ' start time.
        cboScheduleTask.SelectedIndex = 0
        UDDay.Value = 1
        UDWeek.Value = 1

        ' Clearing every weekday box and checking only chkday0 leaves the weekly default with
        ' exactly one day, which IsValidTask requires.
        UnCheckAllDaysCheckBox()
        chkday0.CheckState = System.Windows.Forms.CheckState.Checked

        OptDay.Checked = True
        ' The handler is called directly so whatever it updates for the day-of-month option runs
        ' now.
        Call OptDay_CheckedChanged(OptDay, New System.EventArgs())

        UDMonthDay.Value = 1
        cboWeek.SelectedIndex = 0
        cboday.SelectedIndex = 0
        DtpOnce.Value = [VB].Now
        UDMin.Value = 10
    End Function
    ''==========================================================================================
    '''  <summary> 
    '''  Objective				:	To save the schedule details entered in the form
    '''  Function Calls			:	SaveTask,GetWeekDayNames,Left,Len,UCase,IsNothing,Format
    '''  Parameters				:	1.strMode As String
    '''  </summary> 
    ''==========================================================================================
    Private Function SaveScheduleDetails(ByRef strMode As String) As Boolean
        ' Any run-time error below is skipped and execution continues with the next statement, so
        ' the function still reaches SaveTask.
        On Error Resume Next
        Err.Clear()

        Dim strRunDays As String
        Dim WeekDayNames As Object
        SaveScheduleDetails = False

        If txtRunas.Text <> "" Then objScheduleInfo.m_strRunAs = [VB].Trim(txtRunas.Text)

        ' The schedule type is chosen by the combo's text; text matching no case leaves
        ' m_lScheduleType as it was.
        Select Case cboScheduleTask.Text
            Case "Daily"
                objScheduleInfo.m_lScheduleType = 0
                objScheduleInfo.m_varvnInterval = UDDay.Value

            Case "Weekly"
                strRunDays = ""
                WeekDayNames = GetWeekDayNames()
                If Not IsNothing(WeekDayNames) Then
                    If chkday0.CheckState = System.Windows.Forms.CheckState.Checked Then

                        ' Each checked day adds its name followed by " | "; names A and C, for
                        ' example, build "A | C | ".
                        strRunDays = strRunDays & WeekDayNames(0) & " | "

                    End If
                    If chkday1.CheckState = System.Windows.Forms.CheckState.Checked Then

                        strRunDays = strRunDays & WeekDayNames(1) & " | "

                    End If
                    If chkday2.CheckState = System.Windows.Forms.CheckState.Checked Then

                        strRunDays = strRunDays & WeekDayNames(2) & " | "

                    End If
                    If chkday3.CheckState = System.Windows.Forms.CheckState.Checked Then

                        strRunDays = strRunDays & WeekDayNames(3) & " | "

                    End If
                    If chkday4.CheckState = System.Windows.Forms.CheckState.Checked Then

                        strRunDays = strRunDays & WeekDayNames(4) & " | "

                    End If
                    If chkday5.CheckState = System.Windows.Forms.CheckState.Checked Then

                        strRunDays = strRunDays & WeekDayNames(5) & " | "

                    End If
                    If chkday6.CheckState = System.Windows.Forms.CheckState.Checked Then

                        strRunDays = strRunDays & WeekDayNames(6) & " | "

                    End If
                    ' Releases the names array once the day string is built.
                    WeekDayNames = Nothing
                End If
                ' Dropping the last three characters removes the trailing " | ": "A | C | "
                ' becomes "A | C", then it is upper-cased. With no days or no names, Left gets a
                ' negative length, raises an error that is skipped, and strRunDays stays "".
                strRunDays = UCase([VB].Left(strRunDays, [VB].Len(strRunDays) - 3))
                objScheduleInfo.m_lScheduleType = 1
                objScheduleInfo.m_varvnInterval = UDWeek.Value
                ' The upper-cased day list is stored in m_varvmsMax as it stands.
                objScheduleInfo.m_varvmsMax = strRunDays

            Case "Monthly"
                ' OptDay selects type 2, a day number of the month; otherwise type 3 is set from
                ' the two combo indexes.
                If OptDay.Checked Then
                    objScheduleInfo.m_lScheduleType = 2
                    objScheduleInfo.m_varvnInterval = UDMonthDay.Value
                Else
                    objScheduleInfo.m_lScheduleType = 3
                    objScheduleInfo.m_lRunWeek = CInt(cboday.SelectedIndex())
                    objScheduleInfo.m_lWeekDays = CInt(cboWeek.SelectedIndex())
                End If

            Case "Once"
                objScheduleInfo.m_lScheduleType = 4
                ' CStr formats the date with the current culture's settings.
                objScheduleInfo.m_strStartDate = CStr(DtpOnce.Value)

            Case "At System startup"
                objScheduleInfo.m_lScheduleType = 5

            Case "At Logon"
                objScheduleInfo.m_lScheduleType = 6

            Case "When idle"
                objScheduleInfo.m_lScheduleType = 7
                objScheduleInfo.m_varvnInterval = UDMin.Value
        End Select

        ' Chosen by list position rather than text, so the first four entries get a start time
        ' formatted as hours and minutes.
        Select Case cboScheduleTask.SelectedIndex
            Case 0, 1, 2, 3
                objScheduleInfo.m_strStartTime = VB6.Format(dtpStartTime.Value, "hh:mm")
        End Select

        ' strMode is passed through unchanged, and the function's result is whatever SaveTask
        ' returns.
        SaveScheduleDetails = SaveTask(strMode, objScheduleInfo)

    End Function
    ''========================================================================================
    ''' <summary>
    ''' Objective			:	To perform the conditional task before creating the task.
    ''' </summary>
    Private Function IsValidTask(ByVal strTaskName As String, ByVal strMode As String) As Boolean
        Dim strRunDays As String
        Dim blnValidTask As Boolean
        IsValidTask = False
        blnValidTask = False

        ' The task name is checked only in Create mode; on failure the name box gets focus if it
        ' can take it, and False is returned.
        If strMode = "Create" Then
            blnValidTask = IsTaskNameValid(strTaskName, strMode)
            If Not blnValidTask Then
                If TxtTaskName.Enabled And TxtTaskName.Visible Then TxtTaskName.Focus()
                Exit Function
            End If
        End If

        Select Case cboScheduleTask.Text
            Case "Monthly"
                If OptDay.Checked Then
                    ' For day-of-month schedules, the chosen day is checked against the months
                    ' held in m_varMonthsSel.
                    If Not ValidDayofMonth(CStr(objScheduleInfo.m_varMonthsSel), UDMonthDay.Value) Then
                        Exit Function
                    End If
                End If

            Case "Weekly"
                strRunDays = ""

                ' Each checked day adds text, so strRunDays stays empty only when no weekday box
                ' is checked.
                If chkday0.CheckState = System.Windows.Forms.CheckState.Checked Then
                    strRunDays = strRunDays & [VB].Left(chkday0.Text, 3) & ", "
                End If
                If chkday1.CheckState = System.Windows.Forms.CheckState.Checked Then
                    strRunDays = strRunDays & [VB].Left(chkday1.Text, 3) & ", "
                End If
                If chkday2.CheckState = System.Windows.Forms.CheckState.Checked Then
                    strRunDays = strRunDays & [VB].Left(chkday2.Text, 3) & ", "
                End If
                If chkday3.CheckState = System.Windows.Forms.CheckState.Checked Then
                    strRunDays = strRunDays & [VB].Left(chkday3.Text, 3) & ", "
                End If
                If chkday4.CheckState = System.Windows.Forms.CheckState.Checked Then
                    strRunDays = strRunDays & [VB].Left(chkday4.Text, 3) & ", "
                End If
                If chkday5.CheckState = System.Windows.Forms.CheckState.Checked Then
                    strRunDays = strRunDays & [VB].Left(chkday5.Text, 3) & ", "
                End If
                If chkday6.CheckState = System.Windows.Forms.CheckState.Checked Then
                    strRunDays = strRunDays & [VB].Left(chkday6.Text, 3) & ", "
                End If
                ' With no day checked, the user is warned and the function returns False.
                If strRunDays = "" Then
                    [VB].MsgBox("Invalid weekly task. Ensure one or more days are checked", MsgBoxStyle.Exclamation, "SELLETO")
                    Exit Function
                End If


        End Select
        ' All other schedule types pass with no further checks.
        blnValidTask = True
        IsValidTask = blnValidTask
    End Function
    Private Sub tvwUsersListSelectionReport_NodeClick(ByRef Index As Short, ByVal Node As System.Windows.Forms.TreeNode)
        ' While blnIgnoreReportClick is set, node clicks are ignored.
        If blnIgnoreReportClick Then Exit Sub

        If Index = 0 Then
        ElseIf Index = 1 Then
        End If
    End Sub
    Private Sub tvwFolderPermissionReports_NodeClick(ByRef Index As Short, ByVal Node As System.Windows.Forms.TreeNode)
        If blnIgnoreReportClick Then Exit Sub
        If Index = 0 Then
        End If
    End Sub

    Private Sub txtFolderPath_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtFolderPath.TextChanged
        ' The Add button is enabled only when the path has at least one character that is not a
        ' space.
        cmdAddFolder.Enabled = Not (Len([VB].Trim(txtFolderPath.Text)) = 0)
    End Sub

    Private Sub txtFolderPath_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtFolderPath.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        ' Enter (13) runs the same code as clicking Add.
        If KeyAscii = 13 Then
            cmdAddFolder_Click(cmdAddFolder, New System.EventArgs())
        End If

        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub txtRunas_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtRunas.TextChanged
        If Not (objScheduleInfo Is Nothing) Then
            ' Any edit to the run-as account overwrites the stored password with ".".
            objScheduleInfo.m_strPassword = "."
        End If
    End Sub

    Private Sub TxtTaskName_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles TxtTaskName.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        ' Upper-casing the key lets the letter test accept lower-case letters too; the original
        ' character is passed through unchanged.
        Dim strKey As String = UCase(Chr(KeyAscii))
        If KeyAscii = 8 Then                                         ' for backspace key
        ElseIf KeyAscii = 32 Then                                    ' for space bar key
        ElseIf strKey >= "A" And strKey <= "Z" Then                  ' for alphabets
        ElseIf strKey >= "0" And strKey <= "9" Then                  ' for numbers
        ElseIf strKey = "_" Then                                     ' for underscore
        Else                                                         ' and all other characters are invalid
            ' Any other key becomes 0, and Handled is set below, so the character never reaches
            ' the box; for example, "-" is dropped.
            KeyAscii = 0
        End If

        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

End Class
