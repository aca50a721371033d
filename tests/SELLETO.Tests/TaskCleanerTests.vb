Imports System.IO
Imports System.Reflection
Imports ARKManager70
Imports Pelvera.Office.Application.Logging
Imports SELLETOTaskCleaner

' The uninstall wizard (SELLETOTaskCleaner.exe) empties the program's data folder, so it runs apart
' from the other tests and puts the folder back afterwards.
<CollectionDefinition("TaskCleaner", DisableParallelization:=True)>
Public Class TaskCleanerCollection
End Class

<Collection("TaskCleaner")>
Public Class TaskCleanerTests

    Private ReadOnly _data As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "SELLETO 7.x")

    ' Two tasks as the Power Export wizard saves them: a row in tblScheduleMain and a task in the
    ' scheduler that runs ARKSchedule.exe with the task name.
    Private Sub SaveTasks(ByVal ParamArray names() As String)
        Dim handler As New DataHandler
        handler.GStr_Path = _data & "/"
        Assert.True(handler.CheckDb("Schedule"))
        Dim cn As Object = CreateObject("ADODB.Connection")
        cn.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & handler.DbName("Schedule"))
        Dim scheduler As Object = CreateObject("VSSSCHEDULEMGR.JobScheduler")
        For Each name As String In names
            Dim cmd As Object = CreateObject("ADODB.Command")
            cmd.ActiveConnection = cn
            cmd.CommandText = "Insert into tblScheduleMain ([TaskName], [TaskType]) values (?, 'Standard')"
            cmd.Parameters.Append(cmd.CreateParameter("", 202, 1, Len(name), name))
            cmd.Execute()
            Dim job As Object = scheduler.AddTask(name)
            job.ApplicationName = """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ARKSchedule.exe") & """"
            job.Parameters = name
            scheduler.SaveTask()
        Next
        cn.Close()
    End Sub

    <Fact>
    Public Sub FullCleanupDeletesTheSavedTasksAndTheDataFiles()
        Dim backup As String = Path.Combine(Path.GetTempPath(), "data-" & Guid.NewGuid().ToString("N"))
        FileIO.FileSystem.CopyDirectory(_data, backup)
        Try
            Fresh()
            CleanUp()
        Finally
            Fresh()
            FileIO.FileSystem.CopyDirectory(backup, _data)
            Directory.Delete(backup, True)
        End Try
    End Sub

    Private Sub CleanUp()
        ' A new data folder as SELLETO's startup makes it, with two saved tasks.
        Desktop.Run("mMain", "CheckMDAC")
        Desktop.Run("mMain", "Initialize")
        SaveTasks("CleanA", "CleanB")
        ' A run of an archive task leaves its report in <data folder>\Export\<task>\<date time>.
        Directory.CreateDirectory(Path.Combine(_data, "Export", "CleanA", "2026-01-05 10.00.00"))
        ' A profile as Tools > Scan Profiles Manager stores it.
        Assert.True(CBool(Desktop.Run("ProfileManagment", "AddProfile", "CleanProfile", "secret")))
        Assert.Equal(2, CType(CreateObject("VSSSCHEDULEMGR.JobScheduler").GetTasks(), Object()).Length)
        ' The clean-up ends in the desktop folder, which a desktop has.
        Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.Desktop))
        Dim logFile As String = Path.GetTempFileName()
        ErrorLog.ActiveErrorLogWriter = New ErrorLogWriter(logFile, "SELLETO", "Admin Report Kit for Windows Enterprise", "7.4.1")

        Dim messages As New List(Of String)
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   For Each box As Form In Application.OpenForms.Cast(Of Form).Where(Function(f) f.GetType().Name = "MessageBoxForm").ToList()
                                       messages.Add(CStr(box.GetType().GetFields(BindingFlags.Instance Or BindingFlags.NonPublic).First(Function(f) f.FieldType Is GetType(String) AndAlso f.Name.Contains("text")).GetValue(box)))
                                       box.Close()
                                   Next
                               End Sub
        Dim wizard As New frmCleanupWizard()
        Try
            wizard.Show()
            Application.DoEvents()
            Assert.Equal("Welcome to SELLETO Uninstall Wizard", wizard.lblStep.Text)
            Assert.False(wizard.cmdFinish.Enabled)

            ' Next on the options page with neither option ticked is refused.
            wizard.cmdNext.PerformClick()
            timer.Start()
            wizard.cmdNext.PerformClick()
            timer.Stop()
            Assert.Equal({"Select atleast one cleanup option to proceed"}, messages)
            Assert.Equal("Step 1 of 2: Cleanup Options", wizard.lblStep.Text)

            CType(wizard.Controls.Find("CleanupWorkerFilesOption", True).Single(), RadioButton).PerformClick()
            wizard.cmdNext.PerformClick()
            Assert.Equal("Step 2 of 2: Cleanup Process", wizard.lblStep.Text)
            Dim status As Label = CType(wizard.Controls.Find("CleanupProcessLabel", True).Single(), Label)
            AddHandler status.TextChanged, Sub() messages.Add(status.Text & " / tasks: " & CType(CreateObject("VSSSCHEDULEMGR.JobScheduler").GetTasks(), Object()).Length)
            wizard.cmdFinish.PerformClick()
            Dim until As Date = Now.AddSeconds(60)
            While Not wizard.IsDisposed AndAlso Now < until
                Application.DoEvents()
                Threading.Thread.Sleep(20)
            End While
            Assert.True(wizard.IsDisposed)
        Finally
            wizard.Dispose()
            ErrorLog.ActiveErrorLogWriter = Nothing
        End Try

        ' The tasks are gone from the scheduler before the files go.
        Assert.Contains("Deleting Report settings information... / tasks: 0", messages)
        Assert.Empty(Directory.GetFileSystemEntries(_data))
        Assert.Empty(CType(Desktop.Run("ProfileManagment", "GetProfiles"), List(Of String)))
        Assert.Equal(0L, New FileInfo(logFile).Length)
        File.Delete(logFile)
    End Sub

End Class
