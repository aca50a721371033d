Imports System.IO
Imports System.Reflection
Imports Pelvera.Office.Application.Logging

' The program's start behind the licence check: the test sets the state that a passed
' check leaves (mMain.CheckEval's globals for a full licence), then runs the startup's own steps
' after the check (MyApplication_Startup: CheckMDAC, Initialize, the error log writer,
' ReadExistingConnection) and shows the main window, mdiARK's default instance. SELLETO.exe is
' loaded beside the tests, and its Friend classes are reached by reflection. Modal dialogs that
' the program opens are handed to the steps a test gives (Answer), as a user would answer them:
' only once a user could act on them (Ready).
Public Module Desktop

    Public Const Members As BindingFlags = BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Static Or BindingFlags.Instance Or BindingFlags.IgnoreCase
    Public ReadOnly Program As Assembly = Assembly.Load("SELLETO")
    ' The program's data folder as it finds it without an installer state file.
    Public ReadOnly Data As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "SELLETO 7.x")
    ' This machine, as the domain tree names it.
    Public ReadOnly Host As String = Net.Dns.GetHostName().ToUpper()

    Private ReadOnly Answers As New Dictionary(Of String, Action(Of Form))
    Private ReadOnly Answerer As New Timer With {.Interval = 100}
    ' The failure of a step, not yet handed to the test (Fail).
    Private Failure As Exception

    Public Function Run(ByVal [module] As String, ByVal method As String, ByVal ParamArray args() As Object) As Object
        Return Program.GetType("SELLETO." & [module], True).GetMethod(method, Members).Invoke(Nothing, args)
    End Function

    Public Function DefaultForm(ByVal name As String) As Form
        Dim forms As Object = Program.GetType("SELLETO.My.MyProject", True).GetProperty("Forms", Members).GetValue(Nothing)
        Return CType(forms.GetType().GetProperty(name).GetValue(forms), Form)
    End Function

    ' The main window, opened as the program opens it after a passed licence check. The first
    ' start's Tips and Configuration Settings dialogs are closed as a user closes them.
    Public Function Start() As Form
        Dim main As Type = Program.GetType("SELLETO.mMain", True)
        Dim evalType As FieldInfo = main.GetField("gFennodexEvalType")
        evalType.SetValue(Nothing, [Enum].Parse(evalType.FieldType, "FennodexEvalTypeFull"))
        main.GetField("gblnEvalExpired").SetValue(Nothing, False)
        main.GetField("gstrLicenseType").SetValue(Nothing, "Full")
        main.GetField("GB_FullVersion").SetValue(Nothing, True)

        Directory.CreateDirectory(Data)
        Run("mMain", "CheckMDAC")
        Run("mMain", "Initialize")
        ErrorLog.ActiveErrorLogWriter = New ErrorLogWriter(CStr(Run("mGlob", "CurrentPath", "SELLETOErrorLog.Log", True)), "SELLETO", "SELLETO", "7.4.1")
        Run("mMain", "ReadExistingConnection", Path.Combine(CStr(Run("mGlob", "CurrentPath", "ProfileSettings", True)), "ConnectionDetails.xml"))
        Program.GetType("SELLETO.mGlob", True).GetField("TreeLastRefreshed").SetValue(Nothing, Now.AddDays(-1))

        Answer("frmTips", Sub(f) Click(f, "cmdClose"))
        Answer("frmConfigurationSettings", Sub(f) Click(f, "cmdOK"))
        Dim window As Form = DefaultForm("mdiARK")
        window.Show()
        WaitUntil(Function() window.Visible AndAlso Not Application.OpenForms.Cast(Of Form).Any(Function(f) f.Modal))
        Return window
    End Function

    ' Empties the data folder, as on a machine where the program has not run yet.
    Public Sub Fresh()
        Directory.CreateDirectory(Data)
        For Each folder As String In Directory.GetDirectories(Data)
            Directory.Delete(folder, True)
        Next
        Array.ForEach(Directory.GetFiles(Data), AddressOf File.Delete)
    End Sub

    ' Closes the main window and every window the test left open, so the next start begins anew.
    ' A step's failure that the test has not met yet fails it here.
    Public Sub [Stop]()
        Answers.Clear()
        Answerer.Stop()
        For Each f As Form In Application.OpenForms.Cast(Of Form).Reverse().ToList()
            f.Dispose()
        Next
        Application.DoEvents()
        Fail()
    End Sub

    ' A step for the next time a window of that name (caption, or type: MessageBoxForm) opens; it runs once.
    Public Sub Answer(ByVal name As String, ByVal [step] As Action(Of Form))
        Answers(name) = [step]
        If Answerer.Tag Is Nothing Then
            Answerer.Tag = True
            AddHandler Answerer.Tick, AddressOf Tick
        End If
        ' Mono ticks a timer on the thread that started it, and xunit may run the next test on
        ' another thread: started again here, it ticks on the test's own thread.
        Answerer.Stop()
        Answerer.Start()
    End Sub

    ' No exception leaves a tick: Mono would keep the timer busy, and it would not tick again. A
    ' step that fails is handed to the test (Fail), and from then on each dialog that comes up is
    ' closed, so that the test gets back from the program and ends.
    Private Sub Tick(ByVal sender As Object, ByVal e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If Not Ready(f) Then Continue For
            If Failure IsNot Nothing Then
                If f.Modal Then f.Dispose()
                Continue For
            End If
            Dim key As String = Answers.Keys.FirstOrDefault(Function(k) k = f.Name OrElse k = f.GetType().Name OrElse f.Text.StartsWith(k))
            If key Is Nothing Then Continue For
            Dim [step] As Action(Of Form) = Answers(key)
            Answers.Remove(key)
            Try
                [step](f)
            Catch ex As Exception
                Failure = ex
            End Try
        Next
    End Sub

    ' A window a user can act on: shown, its Load returned, and no other window of the program
    ' open over it (Mono disables every other window while a modal one is up). Mono keeps both
    ' facts internal: Form.IsLoaded and XplatUI.IsEnabled.
    Private Function Ready(ByVal f As Form) As Boolean
        Return f.Visible AndAlso f.IsHandleCreated AndAlso CBool(GetType(Form).GetProperty("IsLoaded", Members).GetValue(f)) AndAlso
            CBool(GetType(Form).Assembly.GetType("System.Windows.Forms.XplatUI", True).GetMethod("IsEnabled", Members).Invoke(Nothing, New Object() {f.Handle}))
    End Function

    ' Fails the test with the failure of a step, once.
    Private Sub Fail()
        Dim failed As Exception = Failure
        Failure = Nothing
        If failed IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(failed).Throw()
    End Sub

    ' A control, menu item or tool item of a window by its name.
    Public Function Item(ByVal window As Object, ByVal name As String) As Object
        Dim found As Control() = CType(window, Control).Controls.Find(name, True)
        If found.Length > 0 Then Return found(0)
        Return window.GetType().GetField("_" & name, Members).GetValue(window)
    End Function

    ' A control of a window by its name, as its type.
    Public Function Ctl(Of T As Control)(ByVal window As Form, ByVal name As String) As T
        Return CType(window.Controls.Find(name, True).Single(), T)
    End Function

    ' Clicks it as a user would: a button, a menu item or a tool item.
    Public Sub Click(ByVal window As Object, ByVal name As String)
        Try
            CallByName(Item(window, name), "PerformClick", CallType.Method)
        Finally
            Fail()
        End Try
    End Sub

    ' Clicks a node of a tree as a user does: selects it and raises NodeMouseClick; then pumps
    ' the messages until the work it starts is done.
    Public Sub NodeClick(ByVal tree As TreeView, ByVal text As String)
        Dim node As TreeNode = Find(tree, text)
        tree.SelectedNode = node
        GetType(TreeView).GetMethod("OnNodeMouseClick", Members).Invoke(tree, New Object() {New TreeNodeMouseClickEventArgs(node, MouseButtons.Left, 1, 0, 0)})
        Application.DoEvents()
    End Sub

    Public Sub Expand(ByVal tree As TreeView, ByVal text As String)
        Find(tree, text).Expand()
        Application.DoEvents()
    End Sub

    ' The node of that text, once the tree holds it.
    Public Function Find(ByVal tree As TreeView, ByVal text As String) As TreeNode
        Dim node As TreeNode = Nothing
        WaitUntil(Function()
                      node = Nodes(tree.Nodes).FirstOrDefault(Function(n) n.Text = text)
                      Return node IsNot Nothing
                  End Function)
        Return node
    End Function

    Public Function Nodes(ByVal list As TreeNodeCollection) As IEnumerable(Of TreeNode)
        Return list.Cast(Of TreeNode).SelectMany(Function(n) {n}.Concat(Nodes(n.Nodes)))
    End Function

    Public Function Controls(ByVal parent As Control) As IEnumerable(Of Control)
        Return parent.Controls.Cast(Of Control).SelectMany(Function(c) {c}.Concat(Controls(c)))
    End Function

    ' A file dialog answered as a user would: the file's name typed in, then Open.
    Public Sub ChooseFile(ByVal dialog As Form, ByVal file As String)
        Controls(dialog).OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = file
        Controls(dialog).OfType(Of Button).First(Function(b) b.Text = "Open").PerformClick()
    End Sub

    ' Pumps the window messages until the condition holds (at most a minute).
    Public Sub WaitUntil(ByVal condition As Func(Of Boolean))
        Dim until As Date = Now.AddMinutes(1)
        Do Until condition()
            Fail()
            If Now > until Then Throw New TimeoutException()
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
    End Sub

    ' The open window of that name, once it is open.
    Public Function Window(ByVal name As String) As Form
        Dim found As Form = Nothing
        WaitUntil(Function()
                      found = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Name = name AndAlso f.Visible)
                      Return found IsNot Nothing
                  End Function)
        Return found
    End Function

End Module
