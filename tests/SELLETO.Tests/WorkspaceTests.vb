Imports System.IO

' The main window's own jobs around the reports (JOBS.md 9, 11, 19, 20, 21, 23), started from
' mdiARK behind the licence check (Desktop.Start) and driven through its menus and buttons on
' this machine.
<Collection("ErrorLog")>
Public Class WorkspaceTests
    Implements IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
        [Stop]()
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

    ' The OS & Hot Fixes report of System Info names this machine's system, as /etc/os-release does.
    <Fact>
    Public Sub SystemInfoGivesThisMachinesOperatingSystem()
        Answer("frmSelectHosts", Sub(f)
                                     WaitUntil(Function() CType(Item(f, "cmdOK"), Button).Enabled)
                                     Click(f, "cmdOK")
                                 End Sub)
        Click(Start(), "mnuSysInfoOSHotFixes")
        Dim window As Form = Desktop.Window("frmSystemInfo")
        NodeClick(CType(Item(window, "tvwEnterprise"), TreeView), "WORKGROUP")
        Dim name As String = File.ReadAllLines("/etc/os-release").First(Function(l) l.StartsWith("PRETTY_NAME=")).Split("="c)(1).Trim(""""c)
        WaitUntil(Function() Cells(window).Contains(name))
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

End Class
