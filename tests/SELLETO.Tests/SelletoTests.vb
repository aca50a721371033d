Imports System.IO

' The main program's jobs, started from mdiARK behind the licence check (Desktop.Start) and
' driven through its own menus, trees and buttons on this machine.
<Collection("ErrorLog")>
Public Class SelletoTests
    Implements IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
        [Stop]()
    End Sub

    ' Opens a report from its menu and clicks this machine (or another host) in its tree; returns
    ' the report window.
    Private Shared Function Report(ByVal menu As String, ByVal name As String, Optional ByVal host As String = Nothing, Optional ByVal main As Form = Nothing) As Form
        Click(If(main, Start()), menu)
        Dim window As Form = Desktop.Window(name)
        Dim tree As TreeView = CType(Item(window, "tvwEnterprise"), TreeView)
        Expand(tree, "WORKGROUP")
        NodeClick(tree, If(host, Desktop.Host))
        Return window
    End Function

    Private Shared Function Rows(ByVal window As Form) As DataGridView
        Return CType(Item(window, "Grd1"), DataGridView)
    End Function

    ' Waits until the grid (a report window's, or the one in a control) shows a row holding that
    ' text in one of its cells.
    Private Shared Sub Shows(ByVal window As Control, ByVal text As String)
        Dim grid As DataGridView = window.Controls.Find("Grd1", True).Concat(window.Controls.OfType(Of DataGridView)).Cast(Of DataGridView).First()
        WaitUntil(Function() grid.Rows.Cast(Of DataGridViewRow).Any(Function(r) r.Cells.Cast(Of DataGridViewCell).Any(Function(c) CStr(c.FormattedValue) = text)))
    End Sub

    Private Shared Sub SelectTab(ByVal window As Form, ByVal name As String)
        Dim tabs As TabControl = CType(Item(window, "tabMode"), TabControl)
        tabs.SelectedTab = tabs.TabPages(name)
        Application.DoEvents()
    End Sub

    ' Answers a dialog once it is ready (it fills itself when activated); until then it is asked again.
    Private Shared Sub AnswerWhenReady(ByVal name As String, ByVal ready As Func(Of Form, Boolean), ByVal [step] As Action(Of Form))
        Answer(name, Sub(f)
                         If ready(f) Then [step](f) Else AnswerWhenReady(name, ready, [step])
                     End Sub)
    End Sub

    ' The scan dialog of a domain report, answered with this machine as the selected server once
    ' it has listed the domain's servers.
    Private Shared Sub ScanThisMachine()
        AnswerWhenReady("frmSelectHosts", Function(f) CBool(Run("mGlob", "HasData", "Select * from tblServers", Run("mGlob", "CurrentPath", "ArkMain.lst", True))),
                        Sub(f)
                            Click(f, "optScanOption1")
                            If Not CType(Item(f, "lstFavourites"), ListBox).Items.Contains(Desktop.Host) Then
                                CType(Item(f, "txtComputer"), TextBox).Text = Desktop.Host
                                Click(f, "cmdAdd")
                            End If
                            Click(f, "cmdOK")
                        End Sub)
    End Sub

    <Fact>
    Public Sub UsersAndGroupsListsThisMachinesUsers()
        Shows(Report("MnuNewUsers", "frmUser"), "root")
    End Sub

    <Fact>
    Public Sub DomainsListsThisMachineAndItsShares()
        ScanThisMachine()
        Click(Start(), "MnuNewDomains")
        Dim window As Form = Desktop.Window("frmDomains")
        NodeClick(CType(Item(window, "tvwEnterprise"), TreeView), "WORKGROUP")
        Shows(window, Desktop.Host)
        ScanThisMachine()
        SelectTab(window, "diskshare")
        WaitUntil(Function() Rows(window).ColumnCount > 0)
        Assert.Equal("Domains-Shares (WORKGROUP)", window.Text)
    End Sub

    <Fact>
    Public Sub SharesAndResourcesListsSharesDisksAndFolders()
        Dim window As Form = Report("MnuNewResources", "frmResources")
        Shows(window, "print$")
        SelectTab(window, "disks")
        Shows(window, "/")
        ' With a level of sub-folders the Folders list scrolls; the Files tab then still shows its rows.
        ' Each tab's dialog is titled for its own kind. A share clicked after moving through the
        ' list with the arrow keys is checked.
        Dim titles As New List(Of String)
        AnswerWhenReady("frmFolder", Function(f) CType(Item(f, "tvwShares"), TreeView).Nodes.Count > 0,
                        Sub(f)
                            titles.Add(f.Text)
                            Dim shares As TreeView = CType(Item(f, "tvwShares"), TreeView)
                            CType(Item(f, "optSelectShare1"), RadioButton).Checked = True
                            GetType(TreeView).GetMethod("OnKeyDown", Members).Invoke(shares, New Object() {New KeyEventArgs(Keys.Down)})
                            NodeClick(shares, "print$")
                            Assert.Equal("checked", Find(shares, "print$").ImageKey)
                            CType(Item(f, "chkinclude"), CheckBox).Checked = True
                            CType(Item(f, "chkTraverse"), CheckBox).Checked = True
                            Click(f, "cmdOK")
                        End Sub)
        SelectTab(window, "folders")
        Shows(window, "/var/lib/samba/printers/COLOR")
        AnswerWhenReady("frmFolder", Function(f) CType(Item(f, "tvwShares"), TreeView).Nodes.Count > 0,
                        Sub(f)
                            titles.Add(f.Text)
                            Click(f, "cmdOK")
                        End Sub)
        SelectTab(window, "files")
        Shows(window, "This object only")
        Assert.True(Rows(window).Visible)
        Assert.Equal({"Folders and Permissions", "Files and Permissions"}, titles)
    End Sub

    <Fact>
    Public Sub PoliciesListThisMachinesPasswordPolicy()
        Dim window As Form = Report("MnuNewPolicy", "frmPolicies")
        WaitUntil(Function() Rows(window).Rows.Count = 1)
        Assert.Contains("Minimum password length (characters)", Rows(window).Columns.Cast(Of DataGridViewColumn).Select(Function(c) c.HeaderText))
        Assert.DoesNotContain("Not defined", Rows(window).Rows(0).Cells.Cast(Of DataGridViewCell).Select(Function(c) CStr(c.FormattedValue)))
    End Sub

    <Fact>
    Public Sub ServicesListThisMachinesServicesAndRefreshCollectsThemAgain()
        Dim window As Form = Report("MnuNewServices", "frmServices")
        Dim grid As DataGridView = Rows(window)
        WaitUntil(Function() grid.Rows.Count > 0)
        grid.Rows.Clear()
        Item(window, "tvwEnterprise").Select()
        Click(DefaultForm("mdiARK"), "MnuReportRefresh")
        WaitUntil(Function() grid.Rows.Count > 0)
        Assert.Equal("Services-General (" & Desktop.Host & ")", window.Text)
    End Sub

    ' Print / Preview shows the report's rows in the viewer; Export writes them to the file named
    ' after the report.
    <Fact>
    Public Sub OpenReportPreviewsAndExportsItsRows()
        Dim window As Form = Report("MnuNewUsers", "frmUser")
        Shows(window, "root")
        Dim main As Form = DefaultForm("mdiARK")
        Click(main, "MnuReportPrint")
        Dim viewer As Form = Desktop.Window("frmMain")
        Shows(viewer.Controls.Find("rvMain", True)(0), "root")
        viewer.Close()

        Dim folder As String = Path.Combine(Path.GetTempPath(), "i18-export")
        If Directory.Exists(folder) Then Directory.Delete(folder, True)
        Directory.CreateDirectory(folder)
        Answer("Export Report", Sub(f)
                                    CType(f.GetType().GetField("txtFolder", Members).GetValue(f), TextBox).Text = folder
                                    Answer("SELLETO", Sub(m) m.Close())
                                    f.BeginInvoke(Sub() Click(f, "cmdOK"))
                                End Sub)
        Click(main, "MnuToolExport")
        Dim lines As String() = File.ReadAllLines(Path.Combine(folder, "Users and Groups-General.csv"))
        Assert.Equal("""Report Name: Users and Groups-General""", lines(0))
        Assert.Contains(lines, Function(l) l.StartsWith("""root"","))
    End Sub

    ' A host that the domain lists but that does not answer: its collection error is listed in
    ' the errors dialog.
    <Fact>
    Public Sub ErrorsDialogListsAnUnreachableHostsError()
        Dim main As Form = Start()
        Dim cn As Object = CreateObject("ADODB.Connection")
        cn.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & CStr(Run("mGlob", "CurrentPath", "ArkMain.lst", True)))
        Dim rs As Object = CreateObject("ADODB.Recordset")
        rs.Open("tblServers", cn, 1, 3)
        For Each name As String In {Desktop.Host, "NOSUCHHOST"}
            rs.AddNew()
            rs.Fields("Domain Name").Value = "WORKGROUP"
            rs.Fields("Host Name").Value = name
            rs.Update()
        Next
        cn.Close()
        Dim listed As String() = Nothing
        Answer("frmErrorMsg", Sub(f)
                                  listed = CType(Item(f, "lvwErrors"), ListView).Items.Cast(Of ListViewItem).Select(Function(i) String.Join("|", i.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text))).ToArray()
                                  Click(f, "cmdClose")
                              End Sub)
        Report("MnuNewServices", "frmServices", "NOSUCHHOST", main)
        WaitUntil(Function() listed IsNot Nothing)
        Assert.Equal({"NOSUCHHOST|Services|53|NOSUCHHOST|The network path was not found."}, listed)
    End Sub

    ' The domain connection dialog writes a connection's domain, user and password into a new
    ' row of the grid it is given.
    <Fact>
    Public Sub ConnectionDialogAddsAConnectionToItsGrid()
        Using dialog As Form = CType(Activator.CreateInstance(Program.GetType("SELLETO.frmEnumeration", True)), Form), grid As New DataGridView
            grid.ColumnCount = 3
            CallByName(dialog, "HideGrid", CallType.Let, grid)
            CallByName(dialog, "AddNewRowToGrid", CallType.Method, "WORKGROUP", "admin", "s3cret")
            Assert.Equal({"WORKGROUP", "admin", "s3cret"}, grid.Rows(0).Cells.Cast(Of DataGridViewCell).Select(Function(c) CStr(c.Value)))
        End Using
    End Sub

End Class
