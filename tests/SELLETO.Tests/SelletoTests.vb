' The main program's jobs behind the licence check: the program's own Initialize (the startup step
' after CheckEval) and then mdiARK's own handlers. SELLETO.exe is loaded beside the tests and its
' Friend classes are reached by reflection, as in the other program tests.
<Collection("ErrorLog")>
Public Class SelletoTests

    Private Const Members As Reflection.BindingFlags = Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static Or Reflection.BindingFlags.Instance
    Private Shared ReadOnly Program As Reflection.Assembly = Reflection.Assembly.Load("SELLETO")

    ' The main window as the program makes it: its default form instance (My.Forms.mdiARK).
    Private Shared Function MainWindow() As Form
        Dim forms As Object = Program.GetType("SELLETO.My.MyProject", True).GetProperty("Forms", Members).GetValue(Nothing)
        Return CType(forms.GetType().GetProperty("mdiARK").GetValue(forms), Form)
    End Function

    <Fact>
    Public Sub ReportsDomainsOpensTheDomainsWindowAsMdiChildWithItsTabs()
        Program.GetType("SELLETO.mMain", True).GetMethod("Initialize").Invoke(Nothing, Nothing)
        Dim main As Form = MainWindow()

        main.GetType().GetMethod("MnuNewDomains_Click").Invoke(main, New Object() {main, EventArgs.Empty})

        Dim window As Form = main.MdiChildren.Single(Function(f) f.Name = "frmDomains")
        Try
            Dim tabs As TabControl = CType(window.Controls.Find("tabMode", True).Single(), TabControl)
            Assert.Equal(New String() {"Summary", "Trust", "Shares", "Applications"}, tabs.TabPages.Cast(Of TabPage).Select(Function(p) p.Text.Trim()).ToArray())
        Finally
            window.Dispose()
        End Try
    End Sub

End Class
