Imports System.Reflection

' The Power Export and Archive Export wizards, opened with a Create-mode Standard task as the
' toolbar's Standard Reports opens them, behind the licence check (the program's own
' Initialize, then the wizard). SELLETO.exe is loaded here and its Friend classes are used late
' bound.
<Collection("ErrorLog")>
Public Class ExportWizardTests

    Private Shared ReadOnly Program As Assembly = Assembly.Load("SELLETO")

    Shared Sub New()
        Run("mMain", "Initialize")
    End Sub

    Private Shared Function Run(ByVal [module] As String, ByVal method As String, ByVal ParamArray args() As Object) As Object
        Return Program.GetType("SELLETO." & [module], True).GetMethod(method).Invoke(Nothing, args)
    End Function

    Private Shared Function NewOf(ByVal name As String) As Object
        Return Activator.CreateInstance(Program.GetType("SELLETO." & name, True))
    End Function

    ' Hands each modal dialog the wizard opens to a step, then closes it if still open.
    Private Class DialogDriver
        Public ReadOnly Opened As New List(Of Form)
        Private _failure As Exception
        Private ReadOnly _timer As New Timer With {.Interval = 50}
        Private ReadOnly _owner As Form
        Private _step As Action(Of Form)

        Public Sub New(ByVal owner As Form)
            _owner = owner
            AddHandler _timer.Tick, AddressOf Tick
        End Sub

        Public Sub Run(ByVal click As Action, ByVal [step] As Action(Of Form))
            Dim count As Integer = Opened.Count
            _step = [step]
            _failure = Nothing
            _timer.Start()
            click()
            _timer.Stop()
            If _failure IsNot Nothing Then Throw New Exception("dialog", _failure)
            Assert.Equal(count + 1, Opened.Count)
        End Sub

        Private Sub Tick(ByVal sender As Object, ByVal e As EventArgs)
            Dim dialog As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f IsNot _owner AndAlso f.Visible AndAlso f.Modal)
            If dialog Is Nothing Then Return
            _timer.Stop()
            Opened.Add(dialog)
            Try
                _step(dialog)
            Catch ex As Exception
                _failure = ex
            End Try
            If dialog.Visible Then dialog.Close()
        End Sub
    End Class

    Private Shared Function Ctl(Of T As Control)(ByVal wizard As Form, ByVal name As String) As T
        Return CType(wizard.Controls.Find(name, True).Single(), T)
    End Function

    Private Shared Function Field(ByVal wizard As Form, ByVal name As String) As FieldInfo
        Return wizard.GetType().GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance)
    End Function

    ' A Create-mode Standard task, as the toolbar's Standard Reports hands it to the wizard.
    Private Shared Sub RaiseEventsOf(ByVal wizardName As String, ByVal caption As String)
        Dim task As Object = NewOf("ScheduledTask")
        task.Mode = "Create"
        task.TaskType = [Enum].Parse(Program.GetType("SELLETO.mGlob+TaskTypeEnum", True), "TaskTypeStandard")
        Run("mGlob", "MoveDataForTaskEx", "Temp", task)
        Dim wizard As Form = CType(NewOf(wizardName), Form)
        CObj(wizard).gTaskSettings = task
        Dim dialogs As New DialogDriver(wizard)
        Try
            ' Load: the first step with its report list filled, the caption, the saved profiles.
            wizard.Show()
            Application.DoEvents()
            Assert.Equal(caption, wizard.Text)
            Assert.True(Ctl(Of Control)(wizard, "fraReports").Visible)
            Dim tree As TreeView = Ctl(Of TreeView)(wizard, "tvwReports")
            Assert.NotEmpty(tree.Nodes)
            Assert.Equal("&Next>", Ctl(Of Button)(wizard, "cmdNext").Text)
            Assert.StartsWith("Step 1 of", Ctl(Of Label)(wizard, "lblInfo").Text)
            Assert.Equal("--Select a Profile--", Ctl(Of ComboBox)(wizard, "cboSavedProfiles").Items(0).ToString())

            ' Activated: the first activation is marked.
            Assert.False(CBool(Field(wizard, "blnFormActivated").GetValue(wizard)))
            GetType(Form).GetMethod("OnActivated", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(wizard, New Object() {EventArgs.Empty})
            Assert.True(CBool(Field(wizard, "blnFormActivated").GetValue(wizard)))

            ' cmdDomainList0..3 open the domain/server selection, the TabIndex picking the mode;
            ' 2 and 3 act for the selected report, as on the permissions steps.
            tree.SelectedNode = tree.Nodes(0)
            Dim infos As New List(Of Object)
            For Each name As String In {"cmdDomainList0", "cmdDomainList1", "cmdDomainList2", "cmdDomainList3"}
                Dim button As Button = Ctl(Of Button)(wizard, name)
                Dim frame As Control = button.Parent
                frame.Visible = True
                frame.BringToFront()
                button.Enabled = True
                dialogs.Run(Sub() button.PerformClick(), Sub(d) infos.Add(CObj(d).gobjReportInfo))
                frame.Visible = False
            Next
            Assert.True(infos(0).IsDomainReport)
            Assert.False(infos(1).IsDomainReport)
            Assert.Equal(-1, infos(1).MaximumServerSelection)
            Assert.Equal("Reports-Enumeration-UserGroups", infos(2).EnumObjectType)
            Assert.Equal(1, infos(2).MaximumServerSelection)
            Assert.Equal("Reports-Enumeration-Shares", infos(3).EnumObjectType)
            Assert.Equal(tree.Nodes(0).Name, infos(3).ReportID)

            ' The schedule step as the wizard enters it: a new default schedule.
            Dim schedule As Object = NewOf("ScheduleInfo")
            Field(wizard, "objScheduleInfo").SetValue(wizard, schedule)
            wizard.GetType().GetMethod("SetDefaultSchedule", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(wizard, New Object() {schedule})
            Ctl(Of Control)(wizard, "fraScheduleSettings").Visible = True
            Ctl(Of Control)(wizard, "fraScheduleSettings").BringToFront()
            Dim label As Label = Ctl(Of Label)(wizard, "lblSelected")

            ' DtpOnce: a once-only schedule names its date.
            Ctl(Of ComboBox)(wizard, "cboScheduleTask").SelectedIndex = 3
            Ctl(Of DateTimePicker)(wizard, "DtpOnce").Value = New Date(2031, 5, 17)
            Assert.EndsWith(" on " & New Date(2031, 5, 17), label.Text)

            ' cmdMonths: the months dialog edits this schedule, and the label follows it.
            Ctl(Of ComboBox)(wizard, "cboScheduleTask").SelectedIndex = 2
            dialogs.Run(Sub() Ctl(Of Button)(wizard, "cmdMonths").PerformClick(),
                Sub(d)
                    Dim dialog As Object = d
                    Assert.Equal("frmMonths", d.Name)
                    Assert.Same(schedule, dialog.m_TaskMonthsSel)
                    Dim list As CheckedListBox = dialog.lstMonths
                    For i As Integer = 0 To list.Items.Count - 1
                        list.SetItemChecked(i, i = 2)
                    Next
                    dialog.cmdOK.PerformClick()
                End Sub)
            Assert.Equal("MARCH", CStr(schedule.m_varMonthsSel))
            Assert.Contains(" of Mar, ", label.Text)

            ' cmdSetpassword: the password dialog sets this schedule's password.
            Ctl(Of TextBox)(wizard, "txtRunas").Text = "backup"
            Assert.Equal(".", schedule.m_strPassword)
            dialogs.Run(Sub() Ctl(Of Button)(wizard, "cmdSetpassword").PerformClick(),
                Sub(d)
                    Dim dialog As Object = d
                    Assert.Equal("frmPassword", d.Name)
                    Assert.Same(schedule, dialog.m_TaskPWD)
                    dialog.txtPassword.Text = "s3cret"
                    dialog.txtConfirmPassword.Text = "s3cret"
                    dialog.cmdOK.PerformClick()
                End Sub)
            Assert.Equal("s3cret", schedule.m_strPassword)
        Finally
            Field(wizard, "blnFinishClicked").SetValue(wizard, True)
            wizard.Close()
        End Try
    End Sub

    <Fact>
    Public Sub PowerExportLoadsItsFirstStepAndHandlesItsButtonsAndDate()
        RaiseEventsOf("frmPowerExport", "Power Export - Standard Reports")
    End Sub

    <Fact>
    Public Sub ArchiveExportLoadsItsFirstStepAndHandlesItsButtonsAndDate()
        RaiseEventsOf("frmArchiveExport", "Archive Export - Standard Reports")
    End Sub
End Class
