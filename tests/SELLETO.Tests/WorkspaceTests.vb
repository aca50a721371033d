Imports System.IO

' The main window's own jobs around the reports (System Info, Filter and Customize, Configuration
' Settings, the Help, View and Window menus, Archive Manager's History and Compare), started from
' mdiARK behind the licence check (Desktop.Start) and driven through its menus and buttons on
' this machine.
<Collection("ErrorLog")>
Public Class WorkspaceTests
    Implements IDisposable

    Private ReadOnly _task As String = "Archive" & Guid.NewGuid().ToString("N").Substring(0, 8)
    Private ReadOnly _export As String = Path.Combine(Path.GetTempPath(), "archive-" & Guid.NewGuid().ToString("N"))

    ' Each test begins on a machine where the program has not run yet (no saved filters or settings).
    Public Sub New()
        Fresh()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        [Stop]()
        If Directory.Exists(_export) Then Directory.Delete(_export, True)
    End Sub

    Private Shared Sub Execute(ByVal cn As Object, ByVal sql As String, ByVal ParamArray values() As String)
        Dim cmd As Object = CreateObject("ADODB.Command")
        cmd.ActiveConnection = cn
        cmd.CommandText = sql
        For Each value As String In values
            cmd.Parameters.Append(cmd.CreateParameter("", 202, 1, Math.Max(1, Len(value)), value))
        Next
        cmd.Execute()
    End Sub

    ' An archive task as the Archive export wizard stores it (this machine's operating system
    ' report, format Archive), run by ARKSchedule.exe as the task scheduler runs it, once for each
    ' given /etc/os-release: each run sees its own copy in place of the file, which the system
    ' stand-in reads, bound in a mount namespace of its own.
    Private Sub RunArchiveTask(ByVal ParamArray osReleases() As String)
        Const REPORT As String = "OSInfos-Operating System Configuration"
        Dim cn As Object = CreateObject("ADODB.Connection")
        cn.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Path.Combine(Data, "ARKInfo.src"))
        Execute(cn, "Insert into tblScheduleMain ([TaskName], [TaskType]) values (?, ?)", _task, "Standard")
        Execute(cn, "Insert into tblScheduledReports ([TaskName], [Report Name], [Export], [Export Path], [Export Format], [Print], [Printer], [Email], [Email Format], [To Address], [From Address], [Mail Subject], [Mail Body], [SMTP Server], [Is Zip], [Display Name]) values (?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?)",
                _task, REPORT, "Y", _export, "Archive", "N", "", "N", "HTML", "", "", "", "", "", "N", "")
        Execute(cn, "Insert into tblSchedules ([TaskName], [Src Name], [RLevel], [STab]) values (?, ?, ?, ?)", _task, "WORKGROUP", "Domain", REPORT)
        Execute(cn, "Insert into tblDomainScanOption ([TaskName], [Report Name], [Domain Name], [Scan Option]) values (?, ?, ?, ?)", _task, REPORT, "WORKGROUP", "1")
        Execute(cn, "Insert into tblDomainSummaryHostsList ([TaskName], [Report Name], [Domain Name], [Host Name]) values (?, ?, ?, ?)", _task, REPORT, "WORKGROUP", Net.Dns.GetHostName())
        cn.Close()
        Directory.CreateDirectory(_export)
        For Each release As String In osReleases
            Dim copy As String = Path.Combine(_export, "os-release")
            File.WriteAllText(copy, release)
            Dim start As New ProcessStartInfo("unshare", "-m --propagation private sh -c ""mount --bind '" & copy & "' /etc/os-release && exec mono ARKSchedule.exe " & _task & """")
            start.WorkingDirectory = AppDomain.CurrentDomain.BaseDirectory
            start.UseShellExecute = False
            start.EnvironmentVariables("MONO_IOMAP") = "all"
            Using run As Process = Process.Start(start)
                Assert.True(run.WaitForExit(180000))
                Assert.Equal(0, run.ExitCode)
            End Using
            ' A run's folder is named by the second it starts in: the next run starts a second later.
            Threading.Thread.Sleep(1000)
        Next
    End Sub

    Private Shared Function Cells(ByVal window As Form) As IEnumerable(Of String)
        Dim grid As DataGridView = CType(Item(window, "Grd1"), DataGridView)
        Return grid.Rows.Cast(Of DataGridViewRow).SelectMany(Function(r) r.Cells.Cast(Of DataGridViewCell)).Select(Function(c) CStr(c.FormattedValue))
    End Function

    ' Picks an entry of a list box as a user does, by its text.
    Private Shared Sub Pick(ByVal window As Form, ByVal name As String, ByVal text As String)
        Dim list As ComboBox = CType(Item(window, name), ComboBox)
        list.SelectedIndex = list.FindStringExact(text)
    End Sub

    ' The system's name in an os-release file.
    Private Shared Function PrettyName(ByVal release As String) As String
        Return release.Split(CChar(vbLf)).First(Function(l) l.StartsWith("PRETTY_NAME=")).Split("="c)(1).Trim(""""c)
    End Function

    ' The comparison wizard's first steps, by archive: the task's reference run, then its compared runs.
    Private Sub PickRuns(ByVal wizard As Form, ByVal reference As String, ByVal ParamArray compared() As String)
        Dim tree As TreeView = CType(Item(wizard, "trvRefNameSelByArchives"), TreeView)
        Find(tree, _task)
        Click(wizard, "cmdNext")
        NodeClick(tree, _task)
        Check(wizard, "lstRefArchiveNameSelectionByArchives", reference)
        Click(wizard, "cmdNext")
        NodeClick(CType(Item(wizard, "trvArchiveNameCompSelByArchives"), TreeView), _task)
        For Each run As String In compared
            Check(wizard, "lstvArchiveNameCompSelByArchives", run)
        Next
    End Sub

    ' Ticks the entry of an archive list that stands for that run's folder.
    Private Shared Sub Check(ByVal window As Form, ByVal name As String, ByVal folder As String)
        Dim list As ListView = CType(Item(window, name), ListView)
        list.Items.Cast(Of ListViewItem).Single(Function(i) Replace(i.ImageKey, "\", "/") = folder).Checked = True
    End Sub

    ' The OS & Hot Fixes report of System Info names this machine's system, as /etc/os-release does.
    ' Its Hot Fixes from the Reports pane opens on that tab; the menu after it, on the first tab.
    <Fact>
    Public Sub SystemInfoGivesThisMachinesOperatingSystem()
        Answer("frmSelectHosts", Sub(f)
                                     WaitUntil(Function() CType(Item(f, "cmdOK"), Button).Enabled)
                                     Click(f, "cmdOK")
                                 End Sub)
        Dim main As Form = Start()
        Click(main, "mnuSysInfoOSHotFixes")
        Dim window As Form = Desktop.Window("frmSystemInfo")
        NodeClick(CType(Item(window, "tvwEnterprise"), TreeView), "WORKGROUP")
        WaitUntil(Function() Cells(window).Contains(PrettyName(File.ReadAllText("/etc/os-release"))))
        NodeClick(CType(Item(main, "TvwActionStandard"), TreeView), "Hot Fixes")
        Click(main, "cmdOpen")
        WaitUntil(Function() Desktop.Window("frmSystemInfo") IsNot window)
        window = Desktop.Window("frmSystemInfo")
        Assert.Equal("hot fixes", CType(Item(window, "tabMode"), TabControl).SelectedTab.Name)
        Click(main, "mnuSysInfoOSHotFixes")
        WaitUntil(Function() Desktop.Window("frmSystemInfo") IsNot window)
        Assert.Equal(0, CType(Item(Desktop.Window("frmSystemInfo"), "tabMode"), TabControl).SelectedIndex)
    End Sub

    <Fact>
    Public Sub FilterCutsTheRowsAndCustomizeHidesAColumn()
        Dim main As Form = Start()
        Click(main, "MnuNewUsers")
        Dim window As Form = Desktop.Window("frmUser")
        Dim tree As TreeView = CType(Item(window, "tvwEnterprise"), TreeView)
        Expand(tree, "WORKGROUP")
        NodeClick(tree, Host)
        Dim grid As DataGridView = CType(Item(window, "Grd1"), DataGridView)
        WaitUntil(Function() grid.Rows.Count > 0)
        Dim before As Integer = grid.Rows.Count
        Answer("frmFilter", Sub(f)
                                Dim field As ComboBox = CType(Item(f, "cbField"), ComboBox)
                                WaitUntil(Function() field.Items.Count > 0)
                                Pick(f, "cbField", "[User Name]")
                                Pick(f, "cbOperator", "=")
                                Pick(f, "cbValues", "root")
                                Click(f, "cbnAdd0")
                                Click(f, "cbnOk")
                            End Sub)
        Click(main, "MnuToolFilter")
        WaitUntil(Function() grid.Rows.Count = 1)
        Assert.Equal("root", grid.Rows(0).Cells(0).FormattedValue)
        Assert.True(before > 1)

        Answer("frmCustomView", Sub(f)
                                    Dim fields As CheckedListBox = CType(Item(f, "LstFields"), CheckedListBox)
                                    fields.SetItemChecked(fields.Items.IndexOf("Description"), False)
                                    Click(f, "CmdOk")
                                End Sub)
        Click(main, "MnuToolCustomize")
        Dim headers As Func(Of IEnumerable(Of String)) = Function() grid.Columns.Cast(Of DataGridViewColumn).Select(Function(c) c.HeaderText)
        WaitUntil(Function() Not headers().Contains("Description"))
        Assert.Contains("Full Name", headers())
    End Sub

    ' Tools > Configuration Settings: "show at startup" turned off is kept for the next start.
    <Fact>
    Public Sub ConfigurationSettingsAreKeptForTheNextStart()
        Dim main As Form = Start()
        Answer("frmConfigurationSettings", Sub(f)
                                               CType(Item(f, "chkShowTip"), CheckBox).Checked = False
                                               Click(f, "cmdOK")
                                           End Sub)
        Click(main, "ConfigurationSettingsToolStripMenuItem")
        [Stop]()

        main = Start()
        Dim shown As Boolean = True
        Answer("frmConfigurationSettings", Sub(f)
                                               shown = CType(Item(f, "chkShowTip"), CheckBox).Checked
                                               Click(f, "cmdCancel")
                                           End Sub)
        Click(main, "ConfigurationSettingsToolStripMenuItem")
        Assert.False(shown)
    End Sub

    ' Help > Tips and About, View > Reports Pane, Window > Tile Vertically.
    <Fact>
    Public Sub HelpViewAndWindowMenus()
        Dim main As Form = Start()
        Dim tips As String = ""
        Answer("frmTips", Sub(f)
                              tips = CType(Item(f, "txtTips"), RichTextBox).Text
                              CType(Item(f, "chkShowTip"), CheckBox).Checked = False
                              Click(f, "cmdClose")
                          End Sub)
        Click(main, "MnuHelpTips")
        Assert.Contains("Power Export", tips)
        Dim showTips As Boolean = True
        Answer("frmTips", Sub(f)
                              showTips = CType(Item(f, "chkShowTip"), CheckBox).Checked
                              Click(f, "cmdClose")
                          End Sub)
        Click(main, "MnuHelpTips")
        Assert.False(showTips)

        Dim folder As String = ""
        Answer("frmAbout", Sub(f)
                               folder = CType(Item(f, "txtApplicationFolder"), TextBox).Text
                               Click(f, "cmdClose")
                           End Sub)
        Click(main, "MnuHelpAbout")
        Assert.Equal(Data, folder.TrimEnd("\"c, "/"c))
        Assert.True(main.Visible)

        Dim pane As Control = CType(Item(main, "fraActionPane"), Control)
        Click(main, "mnuActionPane")
        Assert.False(pane.Visible)
        Click(main, "mnuActionPane")
        Assert.True(pane.Visible)

        Click(main, "MnuNewUsers")
        Click(main, "MnuNewUsers")
        Dim reports As Form() = main.MdiChildren
        Click(main, "MnuWindowTileVert")
        Assert.Equal(2, reports.Length)
        Assert.Equal(reports(0).Top, reports(1).Top)
        Assert.NotEqual(reports(0).Left, reports(1).Left)
    End Sub

    ' Archive Manager > History lists each run of an archive task with its export folder.
    <Fact>
    Public Sub HistoryListsTheArchiveRuns()
        Dim main As Form = Start()
        RunArchiveTask(File.ReadAllText("/etc/os-release"))
        Click(main, "HistoryToolStripMenuItem")
        Dim window As Form = Desktop.Window("frmHistoryWindow")
        Dim folder As String = Directory.GetDirectories(Path.Combine(_export, _task)).Single()
        WaitUntil(Function() Cells(window).Contains(_task))
        Assert.Contains(Cells(window), Function(c) Replace(c, "\", "/") = folder)
    End Sub

    ' Archive Manager > Compare, by date: two runs of one task, between which this machine's
    ' operating system changed, show that change in the comparison window.
    <Fact>
    Public Sub ComparisonShowsWhatChangedBetweenTwoRuns()
        Dim main As Form = Start()
        Dim release As String = File.ReadAllText("/etc/os-release")
        Dim upgrade As String = "PRETTY_NAME=""Upgraded " & _task & """" & vbLf & release
        RunArchiveTask(release, upgrade)
        Dim runs() As String = Directory.GetDirectories(Path.Combine(_export, _task)).OrderBy(Function(d) d).ToArray()

        Answer("frmArchiveComparisonwizard", Sub(f)
                                                 PickRuns(f, runs(0), runs(1))
                                                 Click(f, "cmdNext")
                                                 Click(f, "cmdNext")
                                                 Click(f, "cmdFinish")
                                             End Sub)
        Click(main, "CompareToolStripMenuItem")
        Dim grid As DataGridView = CType(Item(Desktop.Window("frmComparison"), "Grd1"), DataGridView)
        ' The report's key holds the system's name: the old one is gone, the new one came.
        Dim rows As Func(Of IEnumerable(Of String())) = Function() grid.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells.Cast(Of DataGridViewCell).Select(Function(c) CStr(c.FormattedValue)).ToArray())
        WaitUntil(Function() rows().Any(Function(r) r(0) = "Added" AndAlso r.Contains("Upgraded " & _task)))
        Assert.Contains(rows(), Function(r) r(0) = "Removed" AndAlso r.Contains(PrettyName(release)))
        Assert.Equal(2, rows().Count())
    End Sub

    ' Archive Manager > Compare, by date: a report is compared only when every compared run holds
    ' it. The first of two compared runs has lost its report file, the last still holds it, so
    ' the wizard finds no report in common.
    <Fact>
    Public Sub ComparisonNeedsTheReportInEveryComparedRun()
        Dim main As Form = Start()
        Dim release As String = File.ReadAllText("/etc/os-release")
        RunArchiveTask(release, release, release)
        Dim runs() As String = Directory.GetDirectories(Path.Combine(_export, _task)).OrderBy(Function(d) d).ToArray()
        Dim said As String = Nothing

        Answer("frmArchiveComparisonwizard", Sub(f) f.BeginInvoke(Sub()
                                                                       Try
                                                                           PickRuns(f, runs(0), runs(1), runs(2))
                                                                           Dim first As String = Replace(CType(Item(f, "lstvArchiveNameCompSelByArchives"), ListView).CheckedItems(0).ImageKey, "\", "/")
                                                                           For Each report As String In Directory.GetFiles(first).Where(Function(r) r.EndsWith(".csv", StringComparison.OrdinalIgnoreCase))
                                                                               File.Delete(report)
                                                                           Next
                                                                           Answer("MessageBoxForm", Sub(box)
                                                                                                        said = CStr(box.GetType().GetField("msgbox_text", Members).GetValue(box))
                                                                                                        box.Controls.OfType(Of Button).First().PerformClick()
                                                                                                    End Sub)
                                                                           Click(f, "cmdNext")
                                                                       Finally
                                                                           f.Close()
                                                                       End Try
                                                                   End Sub))
        Click(main, "CompareToolStripMenuItem")
        Assert.StartsWith("The selected compared archives doesnot have any of the reports in common", said)
    End Sub

End Class
