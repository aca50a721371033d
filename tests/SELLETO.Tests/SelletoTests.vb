' The main program's jobs, started from mdiARK behind the licence check (Desktop.Start) and
' driven through its own menus, trees and buttons on this machine.
<Collection("ErrorLog")>
Public Class SelletoTests
    Implements IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
        [Stop]()
    End Sub

    ' Opens a report from its menu and clicks this machine in its tree; returns the report window.
    Private Shared Function Report(ByVal menu As String, ByVal name As String) As Form
        Click(Start(), menu)
        Dim window As Form = Desktop.Window(name)
        Dim tree As TreeView = CType(Item(window, "tvwEnterprise"), TreeView)
        Expand(tree, "WORKGROUP")
        NodeClick(tree, Host)
        Return window
    End Function

    Private Shared Function Rows(ByVal window As Form) As DataGridView
        Return CType(Item(window, "Grd1"), DataGridView)
    End Function

    <Fact>
    Public Sub UsersAndGroupsListsThisMachinesUsers()
        Dim window As Form = Report("MnuNewUsers", "frmUser")
        Dim grid As DataGridView = Rows(window)
        WaitUntil(Function() grid.Rows.Count > 0)
        Assert.Contains(grid.Rows.Cast(Of DataGridViewRow), Function(r) r.Cells.Cast(Of DataGridViewCell).Any(Function(c) CStr(c.FormattedValue) = "root"))
    End Sub

End Class
