Imports System.IO
Imports System.Reflection
Imports ARKManager70

' The main program's startup checks (My/MyApplication.vb Startup), run through mMain's own code in
' SELLETO.exe, which is loaded beside the tests: the licence check against the licence stand-in
' (which always refuses) and the data access check on the data folder.
<Collection("ErrorLog")>
Public Class StartupTests

    Private Shared ReadOnly Program As Assembly = Assembly.Load("SELLETO")
    Private Shared ReadOnly Main As Type = Program.GetType("SELLETO.mMain", True)
    ' The program's data folder as it finds it without an installer state file.
    Private Shared ReadOnly Data As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "SELLETO 7.x")

    Private Shared Function Field(ByVal name As String) As FieldInfo
        Return Main.GetField(name)
    End Function

    ' Runs a startup step of mMain. A message box it raises (each step's failure path) is closed
    ' and makes the test fail instead of waiting for a user.
    Private Shared Function Run(ByVal method As String, ByVal ParamArray args() As Object) As Object
        Dim messages As New List(Of String)
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick, Sub()
                                   For Each box As Form In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.GetType().Name.Contains("MessageBox")).ToList()
                                       messages.Add(box.Text)
                                       box.Close()
                                   Next
                               End Sub
        timer.Start()
        Try
            Dim result As Object = Main.GetMethod(method).Invoke(Nothing, args)
            Assert.Empty(messages)
            Return result
        Finally
            timer.Dispose()
        End Try
    End Function

    <Fact>
    Public Sub LicenceCheckAgainstTheRefusingComponentGivesExpired()
        Dim evalType As FieldInfo = Field("gFennodexEvalType")
        ' Start from a full licence, so only the check can make it expired.
        evalType.SetValue(Nothing, [Enum].ToObject(evalType.FieldType, 2))
        Field("GB_FullVersion").SetValue(Nothing, True)
        Field("gblnEvalExpired").SetValue(Nothing, False)

        Assert.False(CBool(Run("CheckEval", False)))
        Assert.Equal(0, CInt(evalType.GetValue(Nothing)))
        Assert.False(CBool(Field("GB_FullVersion").GetValue(Nothing)))
        Assert.True(CBool(Field("gblnEvalExpired").GetValue(Nothing)))

        ' Activate (RegisterProduct) registers nothing: the licence stays expired.
        Assert.False(CBool(Run("CheckEval", True)))
        Assert.Equal(0, CInt(evalType.GetValue(Nothing)))
        Assert.False(CBool(Field("GB_FullVersion").GetValue(Nothing)))
    End Sub

    <Fact>
    Public Sub DataAccessCheckClearsOldDataAndCreatesTheDefaultDatabases()
        Directory.CreateDirectory(Data)
        Dim stale As String = Path.Combine(Data, "Stale.ark")
        File.WriteAllText(stale, "")

        Run("CheckMDAC")

        Assert.False(File.Exists(stale))
        Dim handler As New DataHandler
        handler.GStr_Path = Data & "/"
        For Each resource As String In New String() {"DomainList", "Filter", "TempScheduleInfo", "EvalSettings"}
            Assert.True(File.Exists(handler.DbName(resource)), resource)
        Next
    End Sub

End Class
