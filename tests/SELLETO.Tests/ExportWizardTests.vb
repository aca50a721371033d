Imports System.IO
Imports System.Reflection

' The Power Export and Archive export wizards, opened from the main window's own items behind the
' licence check (the startup's own CheckMDAC and Initialize first) and driven to Finish through their own
' buttons and dialogs, as a user clicks them. SELLETO.exe is loaded here and its Friend classes are
' reached through their controls.
<Collection("ErrorLog")>
Public Class ExportWizardTests

    Private Shared ReadOnly Program As Assembly = Assembly.Load("SELLETO")
    Private Shared ReadOnly Data As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "SELLETO 7.x")
    Private ReadOnly _task As String = "Task" & Guid.NewGuid().ToString("N").Substring(0, 8)

    Shared Sub New()
        Directory.CreateDirectory(Data)
        For Each startup As String In {"CheckMDAC", "Initialize"}
            Program.GetType("SELLETO.mMain", True).GetMethod(startup).Invoke(Nothing, Nothing)
        Next
    End Sub

    Private Shared Function MainItem(ByVal name As String) As ToolStripItem
        Dim forms As Object = Program.GetType("SELLETO.My.MyProject", True).GetProperty("Forms", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
        Dim main As Form = CType(forms.GetType().GetProperty("mdiARK").GetValue(forms), Form)
        Return CType(main.GetType().GetField("_" & name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(main), ToolStripItem)
    End Function

    ' A mouse click on a tree node (its check box first when check is given).
    Private Shared Sub ClickNode(ByVal tree As TreeView, ByVal node As TreeNode, Optional ByVal check As Boolean = False)
        If check Then node.Checked = True
        tree.SelectedNode = node
        GetType(TreeView).GetMethod("OnNodeMouseClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(tree, New Object() {New TreeNodeMouseClickEventArgs(node, MouseButtons.Left, 1, 0, 0)})
    End Sub

    Private Shared Sub Answer(ByVal box As Form, ByVal button As String)
        box.Controls.OfType(Of Button).Single(Function(b) b.Text.Replace("&", "") = button).PerformClick()
    End Sub

    ' Plays the steps in turn: each waits until its window (Name or type name) is the topmost open
    ' one and then acts on it, posted, so that the dialogs it opens run modally as in the program.
    Private Class User
        Private ReadOnly _steps As New Queue(Of Tuple(Of String, Action(Of Form)))
        Private ReadOnly _timer As New Timer With {.Interval = 250}
        Private _failure As String
        Private _ticks As Integer

        Public Sub [Then](ByVal window As String, ByVal act As Action(Of Form))
            _steps.Enqueue(Tuple.Create(window, act))
        End Sub

        Public Sub Run(ByVal start As ToolStripItem)
            AddHandler _timer.Tick, AddressOf Tick
            _timer.Start()
            start.PerformClick()
            _timer.Stop()
            Assert.True(_failure Is Nothing, _failure)
            Assert.Empty(_steps)
        End Sub

        Private Sub Tick(ByVal sender As Object, ByVal e As EventArgs)
            Dim top As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Visible)
            If top Is Nothing Then Return
            _ticks += 1
            If _failure IsNot Nothing OrElse _ticks > 240 Then
                ' Gives up: closes the windows one about every second, saying Yes to the wizard's "Are
                ' you sure" on the way.
                If _failure Is Nothing Then _failure = "stuck on " & top.Text & ": " & String.Join(" | ", top.Controls.Cast(Of Control).Select(Function(c) c.Text))
                _ticks = 236
                If top.GetType().Name = "MessageBoxForm" Then
                    top.BeginInvoke(New MethodInvoker(AddressOf top.Controls.OfType(Of Button).OrderBy(Function(b) b.Text.Replace("&", "") <> "Yes").First().PerformClick))
                Else
                    top.BeginInvoke(New MethodInvoker(AddressOf top.Close))
                End If
            ElseIf _steps.Count > 0 AndAlso _ticks > 1 AndAlso (top.Name = _steps.Peek().Item1 OrElse top.GetType().Name = _steps.Peek().Item1) Then
                Dim act As Action(Of Form) = _steps.Dequeue().Item2
                _ticks = 0
                top.BeginInvoke(New MethodInvoker(Sub()
                                                      Try
                                                          act(top)
                                                      Catch ex As Exception
                                                          _failure = ex.ToString()
                                                      End Try
                                                  End Sub))
            End If
        End Sub
    End Class

    ' Report selection: Services - General; its server: this machine, picked in the domain tree
    ' (with domainFirst, after its domain was checked before it was expanded, which checks it).
    Private Shared Function ReportsForThisMachine(ByVal wizard As String, Optional ByVal domainFirst As Boolean = False) As User
        Dim user As New User
        user.Then(wizard, Sub(w)
                              Dim reports As TreeView = Ctl(Of TreeView)(w, "tvwReports")
                              ClickNode(reports, reports.Nodes.Find("Services-General", True).Single(), True)
                              Ctl(Of Button)(w, "cmdNext").PerformClick()
                              Dim servers As TreeView = Ctl(Of TreeView)(w, "tvwServerReports")
                              ClickNode(servers, servers.Nodes(0))
                              Ctl(Of Button)(w, "cmdDomainList1").PerformClick()
                          End Sub)
        user.Then("frmEnterprise", Sub(d)
                                       Dim tree As TreeView = Ctl(Of TreeView)(d, "tvwEnterprise")
                                       If domainFirst Then ClickNode(tree, tree.Nodes(0), True)
                                       tree.Nodes(0).Expand()
                                       Dim host As TreeNode = tree.Nodes(0).Nodes.Cast(Of TreeNode).Single(Function(n) String.Equals(n.Text, Net.Dns.GetHostName(), StringComparison.OrdinalIgnoreCase))
                                       If domainFirst Then Assert.True(host.Checked)
                                       ClickNode(tree, host, True)
                                       Ctl(Of Button)(d, "cmdOK").PerformClick()
                                   End Sub)
        Return user
    End Function

    ' The schedule's run-as account needs its password; Finish saves and says so.
    Private Shared Sub PasswordAndFinish(ByVal user As User, ByVal wizard As String)
        user.Then("frmPassword", Sub(d)
                                     Ctl(Of TextBox)(d, "txtPassword").Text = "s3cret"
                                     Ctl(Of TextBox)(d, "txtConfirmPassword").Text = "s3cret"
                                     Ctl(Of Button)(d, "cmdOK").PerformClick()
                                 End Sub)
        user.Then(wizard, Sub(w) Ctl(Of Button)(w, "cmdNext").PerformClick())
        user.Then("MessageBoxForm", Sub(box) Answer(box, "OK"))
    End Sub

    ' The task's rows for its one report in the schedule database.
    Private Function SavedReport(ByVal column As String, Optional ByVal report As String = "Services-General") As String
        Dim cn As Object = CreateObject("ADODB.Connection")
        cn.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Path.Combine(Data, "ARKInfo.src"))
        Try
            Dim cmd As Object = CreateObject("ADODB.Command")
            cmd.ActiveConnection = cn
            cmd.CommandText = "Select r.* from tblScheduledReports r, tblScheduleMain m where m.[TaskName] = r.[TaskName] and r.[TaskName] = ? and r.[Report Name] = ?"
            cmd.Parameters.Append(cmd.CreateParameter("", 202, 1, _task.Length, _task))
            cmd.Parameters.Append(cmd.CreateParameter("", 202, 1, report.Length, report))
            Dim rs As Object = cmd.Execute()
            Assert.False(rs.EOF)
            Return CStr(rs(column).Value)
        Finally
            cn.Close()
        End Try
    End Function

    Private Function SavedSchedule() As String
        Return File.ReadAllText(Path.Combine(Data, "Tasks", _task & ".job"))
    End Function

    ' Power Export: Services - General for this machine, exported as CSV and printed, monthly in
    ' January and February; Finish saves it as that task. The export step is left once without
    ' Print; back there, Print is checked and its warning comes on the next Next.
    Friend Shared Sub SavePowerExportTask(ByVal task As String)
        Dim user As User = ReportsForThisMachine("frmPowerExport")
        user.Then("frmPowerExport", Sub(w)
                                        Ctl(Of Button)(w, "cmdNext").PerformClick()
                                        Ctl(Of Button)(w, "cmdNext").PerformClick()
                                        Ctl(Of Button)(w, "cmdBack").PerformClick()
                                        Ctl(Of CheckBox)(w, "ChkPrint").Checked = True
                                        Ctl(Of RadioButton)(w, "OptExportType2").PerformClick()
                                        Ctl(Of Button)(w, "cmdNext").PerformClick()
                                    End Sub)
        user.Then("MessageBoxForm", Sub(box) Answer(box, "Yes"))
        user.Then("frmPowerExport", Sub(w)
                                        Ctl(Of TextBox)(w, "TxtTaskName").Text = task
                                        Ctl(Of ComboBox)(w, "cboScheduleTask").SelectedItem = "Monthly"
                                        Ctl(Of Button)(w, "cmdMonths").PerformClick()
                                    End Sub)
        user.Then("frmMonths", Sub(d)
                                   Dim months As CheckedListBox = Ctl(Of CheckedListBox)(d, "lstMonths")
                                   For i As Integer = 2 To 11
                                       months.SetItemChecked(i, False)
                                   Next
                                   Ctl(Of Button)(d, "cmdOK").PerformClick()
                               End Sub)
        user.Then("frmPowerExport", Sub(w) Ctl(Of Button)(w, "cmdNext").PerformClick())
        PasswordAndFinish(user, "frmPowerExport")

        user.Run(MainItem("standardreports"))
    End Sub

    <Fact>
    Public Sub PowerExportSavesAMonthlyTaskThatExportsAndPrints()
        SavePowerExportTask(_task)
        Assert.Equal("Y", SavedReport("Export"))
        Assert.Equal("CSV", SavedReport("Export Format"))
        Assert.Equal("Y", SavedReport("Print"))
        Assert.Equal(Drawing.Printing.PrinterSettings.InstalledPrinters(0), SavedReport("Printer"))
        Assert.Contains("Schedule1.Type=2", SavedSchedule())
        Assert.Contains("Schedule1.Months=JANUARY | FEBRUARY" & vbLf, SavedSchedule())
    End Sub

    <Fact>
    Public Sub ArchiveExportSavesAOnceTaskThatArchives()
        Dim user As User = ReportsForThisMachine("frmArchiveExport", True)
        user.Then("frmArchiveExport", Sub(w)
                                          Ctl(Of Button)(w, "cmdNext").PerformClick()
                                          Ctl(Of Button)(w, "cmdNext").PerformClick()
                                          Ctl(Of TextBox)(w, "TxtTaskName").Text = _task
                                          Ctl(Of ComboBox)(w, "cboScheduleTask").SelectedItem = "Once"
                                          Ctl(Of DateTimePicker)(w, "DtpOnce").Value = New Date(2031, 5, 17)
                                          Ctl(Of Button)(w, "cmdNext").PerformClick()
                                      End Sub)
        PasswordAndFinish(user, "frmArchiveExport")

        user.Run(MainItem("ARKHiveStandardReportsMenuItem1"))

        Assert.Equal("Y", SavedReport("Export"))
        Assert.Equal("Archive", SavedReport("Export Format"))
        Assert.Contains("Schedule1.Type=4", SavedSchedule())
        Assert.Contains("Schedule1.StartDate=05/17/2031", SavedSchedule())
    End Sub

    ' Built-in > Permissions: List of permissions for folders on this machine's first share, Archive
    ' format left as it opens.
    <Fact>
    Public Sub ArchiveExportSavesAPermissionsTaskThatArchives()
        Dim report As String = Nothing
        Dim user As New User
        user.Then("frmArchiveExport", Sub(w)
                                          Dim reports As TreeView = Ctl(Of TreeView)(w, "tvwReports")
                                          Dim node As TreeNode = reports.Nodes.Cast(Of TreeNode).Single(Function(n) n.Text = "List of permissions for folders")
                                          report = node.Name
                                          ClickNode(reports, node)
                                          Ctl(Of Button)(w, "cmdNext").PerformClick()
                                      End Sub)
        user.Then("frmEnterprise", Sub(d)
                                       Dim tree As TreeView = Ctl(Of TreeView)(d, "tvwEnterprise")
                                       tree.Nodes(0).Expand()
                                       ClickNode(tree, tree.Nodes(0).Nodes.Cast(Of TreeNode).Single(Function(n) String.Equals(n.Text, Net.Dns.GetHostName(), StringComparison.OrdinalIgnoreCase)), True)
                                       Ctl(Of Button)(d, "cmdOK").PerformClick()
                                   End Sub)
        user.Then("frmArchiveExport", Sub(w)
                                          Ctl(Of ListView)(w, "lvwFolders").Items(0).Checked = True
                                          Ctl(Of Button)(w, "cmdNext").PerformClick()
                                          Ctl(Of Button)(w, "cmdNext").PerformClick()
                                          Ctl(Of TextBox)(w, "TxtTaskName").Text = _task
                                          Ctl(Of Button)(w, "cmdNext").PerformClick()
                                      End Sub)
        PasswordAndFinish(user, "frmArchiveExport")

        user.Run(MainItem("ARKHIVEPermissionMenuItem1"))

        Assert.Equal("Archive", SavedReport("Export Format", report))
    End Sub

    ' Report selection: after a key that only moves about the tree, a click on a category's check
    ' box still checks the reports under it.
    <Fact>
    Public Sub PowerExportCategoryClickAfterAKeyChecksItsReports()
        Dim user As New User
        user.Then("frmPowerExport", Sub(w)
                                        Dim reports As TreeView = Ctl(Of TreeView)(w, "tvwReports")
                                        Dim category As TreeNode = reports.Nodes.Find("Services-General", True).Single().Parent
                                        reports.SelectedNode = category
                                        GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(reports, New Object() {New KeyEventArgs(Keys.Right)})
                                        ClickNode(reports, category, True)
                                        Assert.True(category.Nodes.Cast(Of TreeNode).All(Function(n) n.Checked))
                                        w.Close()
                                    End Sub)
        user.Run(MainItem("standardreports"))
    End Sub
End Class
