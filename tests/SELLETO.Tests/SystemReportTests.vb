' Events, Registry and Built-in reports of this machine, started from mdiARK behind the licence
' check (Desktop.Start) and driven through the program's own menus, trees, dialogs and buttons.
<Collection("ErrorLog")>
Public Class SystemReportTests
    Implements IDisposable

    ' A registry key of this user with a sub key of its own, for the browser to open.
    Private Const TestKey As String = "Software\SelletoSystemReportTests"

    Public Sub Dispose() Implements IDisposable.Dispose
        [Stop]()
        Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree(TestKey, False)
    End Sub

    Private Shared Function Rows(ByVal window As Form) As IEnumerable(Of DataGridViewRow)
        Return CType(Item(window, "Grd1"), DataGridView).Rows.Cast(Of DataGridViewRow)
    End Function

    Private Shared Function Shows(ByVal row As DataGridViewRow, ByVal ParamArray texts() As String) As Boolean
        Return texts.All(Function(t) row.Cells.Cast(Of DataGridViewCell).Any(Function(c) CStr(c.FormattedValue) = t))
    End Function

    ' Events > Saved Logs: a saved system log of this machine (syslog's "Dec  4 09:00:01 host
    ' program: text") opened through the file dialog lists its event at its date and time.
    <Fact>
    Public Sub EventsReadsASavedSystemLog()
        Dim dtmWhen As Date = Now.AddDays(-1)
        dtmWhen = dtmWhen.AddTicks(-(dtmWhen.Ticks Mod TimeSpan.TicksPerSecond))
        Dim strLog As String = IO.Path.Combine(Data, "saved-syslog")
        IO.File.WriteAllText(strLog, String.Format(Globalization.CultureInfo.InvariantCulture, "{0:MMM} {1,2} {0:HH:mm:ss} {2} cron[412]: (root) CMD (run-parts /etc/cron.hourly)", dtmWhen, dtmWhen.Day, Host) & vbLf)
        Click(Start(), "MnuNewEvents")
        Dim window As Form = Desktop.Window("frmEvents")
        Dim tree As TreeView = CType(Item(window, "tvwEnterprise"), TreeView)
        Expand(tree, "WORKGROUP")
        CType(Item(window, "tabMode"), TabControl).SelectedTab = CType(Item(window, "backup"), TabPage)
        Answer("Open", Sub(f) ChooseFile(f, strLog))
        NodeClick(tree, Host)
        WaitUntil(Function() Rows(window).Any(Function(r) Shows(r, "cron") AndAlso r.Cells.Cast(Of DataGridViewCell).Any(Function(c) IsDate(c.Value) AndAlso CDate(c.Value) = dtmWhen)))
    End Sub

    ' Registry > Browse: the browser opens this user's keys down to a sub key; its permissions,
    ' allowed and denied, are those of the folder Mono keeps the key in (owner, group, everyone).
    <Fact>
    Public Sub RegistryBrowsesToASubKeyAndListsItsPermissions()
        Microsoft.Win32.Registry.CurrentUser.CreateSubKey(TestKey & "\Sub").Close()
        Click(Start(), "MnuNewRegistry")
        Dim window As Form = Desktop.Window("frmRegistry")
        Dim tree As TreeView = CType(Item(window, "tvwEnterprise"), TreeView)
        Expand(tree, "WORKGROUP")
        NodeClick(tree, Host)
        Answer("frmBrowseRegistry", Sub(f)
                                        Dim keys As TreeView = CType(Item(f, "tvwEnterprise"), TreeView)
                                        Try
                                            For Each strKey As String In {"HKEY_CURRENT_USER", "software", "selletosystemreporttests"}
                                                Expand(keys, strKey)
                                            Next
                                            keys.SelectedNode = Find(keys, "sub")
                                            Click(f, "cbnOK")
                                        Catch ex As TimeoutException
                                            Click(f, "cbnCancel")
                                        End Try
                                    End Sub)
        Click(window, "cmdBrowse")
        Assert.Equal("software\selletosystemreporttests\sub", CType(Item(window, "cmbkey"), ComboBox).Text)
        Click(window, "optValue1")
        Click(window, "cmdOK")
        WaitUntil(Function() Rows(window).Any(Function(r) Shows(r, Environment.UserName, "Full Control")))
        Click(window, "optValue2")
        Click(window, "cmdOK")
        WaitUntil(Function() Rows(window).Any(Function(r) Shows(r, "Everyone", "Write")))
    End Sub

    ' Reports pane > Built-in Reports > Users and Groups > List of User accounts, for this machine
    ' as a single server: its accounts, root among the built-in ones.
    <Fact>
    Public Sub BuiltinReportListsThisMachinesUserAccounts()
        Dim main As Form = Start()
        Dim reports As TreeView = CType(Item(main, "TvwActionStandard"), TreeView)
        Expand(reports, "Users and Groups")
        NodeClick(reports, "List of User accounts")
        Answer("frmBRWizard", Sub(wizard)
                                  Click(wizard, "optDomServers2")
                                  CType(Item(wizard, "txtServerName"), TextBox).Text = Host
                                  Click(wizard, "cmdOK")
                              End Sub)
        Click(main, "cmdOpen")
        Dim window As Form = Desktop.Window("frmBuiltinReport")
        WaitUntil(Function() Rows(window).Any(Function(r) Shows(r, Host, "root", "Built-in User")))
        ' Open alone, it is printed, exported and mailed through mdiARK's commands; Filter and
        ' Customize serve the standard report windows only, and come back on one.
        Assert.True({"MnuReportPrint", "MnuToolExport", "EmailToolStripMenuItem"}.All(Function(m) CType(Item(main, m), ToolStripItem).Enabled))
        Dim filterCustomize As String() = {"MnuToolFilter", "filter", "MnuToolCustomize", "customize"}
        Assert.False(filterCustomize.Any(Function(m) CType(Item(main, m), ToolStripItem).Enabled))
        Click(main, "MnuNewUsers")
        Dim tree As TreeView = CType(Item(Desktop.Window("frmUser"), "tvwEnterprise"), TreeView)
        Expand(tree, "WORKGROUP")
        NodeClick(tree, Host)
        Assert.True(filterCustomize.All(Function(m) CType(Item(main, m), ToolStripItem).Enabled))
        window.Activate()
        WaitUntil(Function() Not filterCustomize.Any(Function(m) CType(Item(main, m), ToolStripItem).Enabled))
    End Sub

    ' frmARKBuiltinReport's account input: Server allows no Global Group and picks Local Group;
    ' Domain again gives back the Global Group chosen under it.
    <Fact>
    Public Sub BuiltinReportAccountTypeComesBackWithDomain()
        Using window As Form = CType(Activator.CreateInstance(Program.GetType("SELLETO.frmARKBuiltinReport", True)), Form)
            Dim opt As Func(Of String, RadioButton) = Function(name) CType(Item(window, name), RadioButton)
            opt("optDom0").Checked = True
            opt("optAcctType0").Checked = True
            opt("optDom1").Checked = True
            Assert.False(opt("optAcctType0").Enabled)
            Assert.True(opt("optAcctType1").Checked)
            opt("optDom0").Checked = True
            Assert.True(opt("optAcctType0").Enabled)
            Assert.True(opt("optAcctType0").Checked)
        End Using
    End Sub

End Class
