' Runs a step-by-step archive comparison wizard with two paths, "By Date" and "By reports", chosen
' through SelectedCategory. TogglePanelForSteps is called with Currentstep set to the step being
' left. It validates that step, loads the next panel through a Forward loader, then advances the
' shared counter. When a check fails, a Decrease method lowers Currentstep and calls
' TogglePanelForSteps again, which re-runs the previous step's forward work and increments once
' more. The wizard therefore ends up back on the same step with its panel reloaded. Errors are
' caught and written to the log, not rethrown.
#Region " Imports statements "
Imports ARKUtilities
Imports System.IO
Imports System.Xml.XPath
Imports System.Data.SqlClient
Imports System.Security.Permissions
#End Region

Partial Public Class frmArchiveComparisonwizard
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Hidden together with toolstripShowReport when the wizard is initialized.
    ''' </summary>
    Public WithEvents ToolStripShowCompReports As System.Windows.Forms.ToolStrip

#Region " code added for multi-server "

    ''' <summary>
    ''' The properties here are plain get/set wrappers over private backing fields, with no
    ''' validation.
    ''' </summary>
    Public Property ShowInvalidreportgroup() As Boolean
        Get
            Return _showInvalidreportgroup
        End Get
        Set(ByVal value As Boolean)
            _showInvalidreportgroup = value
        End Set
    End Property
    Public Property IsUserInput() As Boolean
        Get
            Return _isUserInput
        End Get
        Set(ByVal value As Boolean)
            _isUserInput = value
        End Set
    End Property
    Public Property ItemToLoad() As String
        Get
            Return _Itemtoload
        End Get
        Set(ByVal value As String)
            _Itemtoload = value
        End Set
    End Property

    Public Property TempReferenceArchive() As String
        Get
            Return _tempreferencearchive
        End Get
        Set(ByVal value As String)
            _tempreferencearchive = value
        End Set
    End Property

#Region " wizard code "
    ''' <summary>
    ''' Keys are built by SetStepDetails as "STEP" &amp; number, so only steps 1 to 5 have text. Any
    ''' other key, such as "STEP6" or "STEP7" reached on the reports path, returns an empty string.
    ''' </summary>
    Private Function GetStepDescription(ByVal StepNumber As String) As String

        Dim strStepDescription As String = String.Empty
        Try
            Dim strTemp As String = String.Empty
            If StepNumber = "STEP1" Then

                strStepDescription = "Select a category for comparison either by archive date or based on archive reports"

            ElseIf StepNumber = "STEP2" Then

                strStepDescription = "Select a reference archive"

            ElseIf StepNumber = "STEP3" Then

                strStepDescription = "Select compared archive(s) for compariosn"

            ElseIf StepNumber = "STEP4" Then

                strStepDescription = "Select the details for exporting or viewing the results"
            ElseIf StepNumber = "STEP5" Then

                strStepDescription = "Reports the summary about the selected archives for comparison"

            End If


        Catch ex As Exception
            ' The description stays empty when an error is logged here.
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetStepDescription")
        End Try
        Return strStepDescription
    End Function
    ''' <summary>
    ''' Resets the form to the "By Date" category, with the category panel in front and only Next
    ''' enabled. It uses whatever value Currentstep already holds to label the step.
    ''' </summary>
    Private Sub IntializeWizard()
        Try
            SelectedCategory = "By Date"
            pnlCategorySelection.BringToFront()
            pnlRefSelByArchives.SendToBack()
            cmdBack.Enabled = False
            cmdNext.Enabled = True
            cmdFinish.Enabled = False
            SetStepDetails(Currentstep)
            DisableExport(False)
            txtExportpath.Text = CurrentPath("Export", False)
            ' The guard avoids setting SelectedIndex on an empty combo box, which would throw.
            If CboRepSelByreports.Items.Count > 0 Then
                CboRepSelByreports.SelectedIndex = 0
            End If
            toolstripShowReport.Visible = False
            ToolStripShowCompReports.Visible = False

            IntializeFunctions(trvRefNameSelByArchives)
            IntializeFunctions(trvArchiveNameCompSelByArchives)
            InitializeForReports(trvRepSelByreports)
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "IntializeWizard")
        End Try
    End Sub

    ''' <summary>
    ''' Builds the label text "Step n of m", where m depends on the category. For example, step 3 in
    ''' "By Date" becomes "Step 3 of " followed by Max_STEPS_DATE. Any category text other than
    ''' exactly "By Date" uses Max_STEPS_REPORTS.
    ''' </summary>
    Private Sub SetStepDetails(ByVal PresentStep As Integer, Optional ByVal forward As Boolean = True)
        Try
            If SelectedCategory = "By Date" Then
                lblStep.Text = "Step" & Space(1) & PresentStep & Space(1) & "of" & Space(1) & Max_STEPS_DATE
            Else
                lblStep.Text = "Step" & Space(1) & PresentStep & Space(1) & "of" & Space(1) & Max_STEPS_REPORTS
            End If

            lblStepDescription.Text = GetStepDescription("STEP" & PresentStep)
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "SetStepDetails")
        End Try
    End Sub
    ''' <summary>
    ''' An option string that matches neither "By Date" nor "By reports" leaves the wizard
    ''' unchanged.
    ''' </summary>
    Private Sub TogglePanelForSteps(ByVal Selectedoption As String)
        Try
            If Selectedoption = "By Date" Then
                If Currentstep = 1 Then

                    ' Step 1 has no validation; it only shows the reference selection panel and
                    ' moves to step 2.
                    GetReferenceselectionForwardByarchives()

                    IncreaseStepByDate()
                    SetStepDetails(Currentstep)
                ElseIf Currentstep = 2 Then

                    ' The wizard moves on only when the reference passes validation and
                    ' GetReferenceArchiveReports returns True. Otherwise it falls back and reloads
                    ' the reference panel. Example: at step 2 with no reports, DecreaseStepByDate
                    ' sets the step to 1, the step-1 branch runs and increments it to 2, so the
                    ' user stays on step 2.
                    If ValidateReferenceStepForArchives() Then
                        If GetReferenceArchiveReports(referencereports) Then
                            GetComparedSelectionForwardByarchives()
                            IncreaseStepByDate()
                        Else
                            MessageBox.Show("The selected archive has no reports for comparison.", "Archive Comparison", _
                               MessageBoxButtons.OK, MessageBoxIcon.Information)

                            DecreaseStepByDate()
                        End If
                    Else
                        DecreaseStepByDate()
                    End If
                    SetStepDetails(Currentstep)

                ElseIf Currentstep = 3 Then
                    ' Compared-archive checks run only when IsReferenceSelected returns False for
                    ' the compared list.
                    If IsReferenceSelected(lstvArchiveNameCompSelByArchives) = False Then
                        If ValidateComparedStepForArchives() Then


                            'initialize the lists
                            Absoluteereportlist.Clear()
                            Invalidreportlist.Clear()

                            Dim validreports As New List(Of String)
                            Dim invalidarchive As New List(Of String)

                            GetComparedArchives(comparedArchives)

                            ' IsAllArchivesAreValid fills invalidarchive, and the else branch
                            ' passes it to MarkInvalidPath to highlight the bad entries.
                            If IsAllArchivesAreValid(comparedArchives, validreports, invalidarchive) Then

                                ' The dialog is created before the branches and disposed after all
                                ' of them, so no path leaks it.
                                Dim myvalidationdialog As New ValidationDialog

                                'seperate the accessiable and absolute item from the node of reports
                                SeperateValidReports()

                                'if no report is common to the compared items, nothing can be compared, so show message and go to previous step
                                If Absoluteereportlist.Count = 0 Then
                                    MessageBox.Show("The selected compared archives doesnot have any of the reports in common for comparison." & vbNewLine & "Please select a valid compared archive(s) for comparison.", "Archive Comparison", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                    DecreaseStepByDate()
                                Else
                                    ' Some reference reports are not common to every compared
                                    ' archive. The dialog lists them: OK continues to export
                                    ' settings, and any other result returns to the
                                    ' compared-archive panel.
                                    If Invalidreportlist.Count <> 0 Then

                                        For Each item As String In Invalidreportlist
                                            myvalidationdialog.ListView1.Items.Add(item)
                                        Next
                                        myvalidationdialog.ShowDialog()

                                        If myvalidationdialog.DialogResult = Windows.Forms.DialogResult.OK Then
                                            GetExporSettingsForwardByarchives()
                                            IncreaseStepByDate()
                                        Else
                                            DecreaseStepByDate()
                                        End If

                                    Else
                                        GetExporSettingsForwardByarchives()
                                        IncreaseStepByDate()
                                    End If
                                End If
                                myvalidationdialog.Dispose()


                            Else
                                ' if not valid invalid archives.go to previous step
                                MarkInvalidPath(invalidarchive, lstvArchiveNameCompSelByArchives)
                                MessageBox.Show("The archive(s) marked as yellow are not valid path." & "Please uncheck the items to proceed comparison.", "Archive comparison", _
                                              MessageBoxButtons.OK, MessageBoxIcon.Information)
                                DecreaseStepByDate()
                            End If
                        Else
                            DecreaseStepByDate()
                        End If
                    Else
                        DecreaseStepByDate()
                    End If
                    SetStepDetails(Currentstep)
                ElseIf Currentstep = 4 Then
                    ' This reads the ImageKey of the first checked reference item, so at least one
                    ' reference must be checked. With none, CheckedItems(0) throws, the catch logs
                    ' the error, and Currentstep stays at 4.
                    referencearhive = String.Empty
                    ValidComparedarchives.Clear()
                    referencearhive = lstRefArchiveNameSelectionByArchives.CheckedItems(0).ImageKey

                    ' ValidComparedarchives is cleared first so the summary reflects only the
                    ' current selection.
                    GetComparedArchives(ValidComparedarchives)
                    'write the summary notes
                    WriteSummaryPanel()
                    GetSummaryPanelForwardByarchives()
                    IncreaseStepByDate()
                    SetStepDetails(Currentstep)


                End If
            ElseIf Selectedoption = "By reports" Then

                If Currentstep = 1 Then

                    GetReportselectionForwardByreports()
                    ' Next stays disabled on the report selection panel until a node in the report
                    ' tree is selected.
                    cmdNext.Enabled = IsNodeSelected(trvRepSelByreports)
                    IncreaseStepByReports()
                    SetStepDetails(Currentstep)
                ElseIf Currentstep = 2 Then
                    LoadSelectedreportsinTreeview(trvRepSelByreports, _validreportlist)
                    GetServerSelection_Forward_Byreports()
                    IncreaseStepByReports()
                    SetStepDetails(Currentstep)


                ElseIf Currentstep = 3 Then

                    ' The wizard advances before loading the reference time periods, and only when
                    ' every report has a server selected.
                    If IsServerSelected_ForAllReports() Then
                        IncreaseStepByReports()
                        GetReferenceServer_TimePeriods_byreports()
                        LoadReports_For_RefTimePeriodSelection()
                    Else
                        MessageBox.Show("Please select server(s) for each report", "Archive comparison", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        DecreaseStepByreports()
                    End If
                    SetStepDetails(Currentstep)
                ElseIf Currentstep = 4 Then

                    ' Every reference server needs a time period before the compared time periods
                    ' load.
                    If IsTimeSelectedForAllReference() Then
                        IncreaseStepByReports()
                        GetComparedServer_TimePeriods_byreports()
                        LoadReportsForComparedTimePeriodSelection()

                    Else
                        MessageBox.Show("Please select time period for each reference server", "Archive comparison", _
                                          MessageBoxButtons.OK, MessageBoxIcon.Information)
                        DecreaseStepByreports()
                    End If
                    SetStepDetails(Currentstep)
                ElseIf Currentstep = 5 Then

                    ' Every compared server needs a time period before the export settings panel
                    ' opens.
                    If IsTimeSelectedForAllCompared() Then
                        IncreaseStepByReports()
                        GetExporSettings_Forward_Byreports()
                    Else
                        MessageBox.Show("Please select time period for each compared server(s)", "Archive comparison", _
                                           MessageBoxButtons.OK, MessageBoxIcon.Information)
                        DecreaseStepByreports()
                    End If
                    SetStepDetails(Currentstep)
                ElseIf Currentstep = 6 Then

                    ' Step 6 has no validation; it only moves to the summary panel, which is step
                    ' 7 on this path.
                    IncreaseStepByReports()
                    GetSummaryPanel_Forward_Byreports()
                    SetStepDetails(Currentstep)


                End If

            End If
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "TogglePanelForSteps")
        End Try

    End Sub

    ''' <summary>
    ''' Neither increment checks Max_STEPS_DATE or Max_STEPS_REPORTS; TogglePanelForSteps decides
    ''' when to call them.
    ''' </summary>
    Public Sub IncreaseStepByDate()
        Currentstep = Currentstep + 1
    End Sub

    Public Sub IncreaseStepByReports()
        Currentstep = Currentstep + 1
    End Sub
    ''' <summary>
    ''' After decrementing, this immediately re-runs the previous step's forward branch, so the net
    ''' step count is unchanged and the panel is reloaded.
    ''' </summary>
    Public Sub DecreaseStepByDate()
        Currentstep = Currentstep - 1
        TogglePanelForSteps("By Date")
    End Sub

    Public Sub DecreaseStepByreports()
        Currentstep = Currentstep - 1
        TogglePanelForSteps("By reports")
    End Sub

    ''' <summary>
    ''' A reference report is kept only when IsvalidComparedArchive holds for every compared
    ''' archive; the loop stops at the first failure. Example: with reports A and B and archives X
    ''' and Y, if A passes both and B fails on Y, A goes to Absoluteereportlist and B to
    ''' Invalidreportlist. If comparedArchives is empty, flag stays False and every report is
    ''' treated as invalid.
    ''' </summary>
    Public Sub SeperateValidReports()
        Try
            For Each item As String In referencereports
                Dim flag As Boolean = False
                Dim comparelistview As New ListViewItem
                For Each comparereport As String In comparedArchives
                    If IsvalidComparedArchive(comparereport, item) Then
                        flag = True
                    Else
                        flag = False
                        Exit For
                    End If
                Next

                If flag Then
                    ' The Contains checks keep duplicate report names in referencereports from
                    ' being listed twice.
                    If Not Absoluteereportlist.Contains(item) Then
                        Absoluteereportlist.Add(item)
                    End If

                Else
                    If Not Invalidreportlist.Contains(item) Then
                        Invalidreportlist.Add(item)
                    End If
                End If
            Next
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "SeperateValidReports")
        End Try
    End Sub
#End Region
#End Region

#Region " objects"

#End Region


End Class
