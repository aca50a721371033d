Imports System.IO

' Scan profiles of computers and scheduled tasks, started from mdiARK
' behind the licence check (Desktop.Start) and driven through its menus and the windows' own
' buttons on this machine.
<Collection("ErrorLog")>
Public Class ProfileAndTaskTests
    Implements IDisposable

    Private ReadOnly _name As String = "Profile" & Guid.NewGuid().ToString("N").Substring(0, 8)
    ' What the message boxes said, in turn.
    Private ReadOnly _messages As New List(Of String)

    Public Sub Dispose() Implements IDisposable.Dispose
        [Stop]()
    End Sub

    ' Every message box is answered Yes (or OK) and its text kept.
    Private Sub Boxes()
        Answer("MessageBoxForm", Sub(box)
                            _messages.Add(CStr(box.GetType().GetField("msgbox_text", Members).GetValue(box)))
                            Dim buttons = box.Controls.OfType(Of Button)
                            buttons.OrderBy(Function(b) b.Text.Replace("&", "") <> "Yes").First().PerformClick()
                            Boxes()
                        End Sub)
    End Sub

    ' Opens a dialog from the main window; once it is shown, the steps run in its own message loop
    ' (so that the dialogs they open are answered too) and then it is closed with that button.
    Private Shared Sub Dialog(ByVal main As Form, ByVal menu As String, ByVal name As String, ByVal close As String, ByVal steps As Action(Of Form))
        Answer(name, Sub(d) d.BeginInvoke(Sub()
                                              Try
                                                  steps(d)
                                              Finally
                                                  Click(d, close)
                                              End Try
                                          End Sub))
        Click(main, menu)
    End Sub

    Private Shared Function Listed(ByVal list As ListBox) As String()
        Return list.Items.Cast(Of Object).Select(Function(i) list.GetItemText(i)).ToArray()
    End Function

    ' Tools > Scan Profiles Manager > Computers > New: a profile of WORKGROUP\<this machine> is
    ' saved, the manager lists it when opened again, and Delete removes it.
    <Fact>
    Public Sub ScanProfileOfThisMachineIsSavedListedAndDeleted()
        Dim main As Form = Start()
        Boxes()
        Answer("frmScanProfile", Sub(f) f.BeginInvoke(Sub()
                                                          Dim computer As TextBox = CType(Item(f, "txtComputer"), TextBox)
                                                          WaitUntil(Function() computer.Visible)
                                                          CType(Item(f, "txtProfileName"), TextBox).Text = _name
                                                          computer.Text = "WORKGROUP\" & Host
                                                          Click(f, "cmdAdd")
                                                          Click(f, "cmdOk")
                                                          If f.Visible Then Click(f, "cmdCancel")
                                                      End Sub))
        Dim list As ListBox = Nothing
        Dim created, kept, deleted As String()
        Dim profiles As Action(Of Form) = Sub(m)
                                              list = CType(Item(m, "lstProfiles"), ListBox)
                                              WaitUntil(Function() list.Items.Count > 0)
                                          End Sub
        Dialog(main, "ToolStripMenuItem2", "frmScanProfileMgr", "cmdCancel", Sub(m)
                                                                                  profiles(m)
                                                                                  Click(m, "cmdNew")
                                                                                  created = Listed(list)
                                                                              End Sub)
        Dialog(main, "ToolStripMenuItem2", "frmScanProfileMgr", "cmdCancel", Sub(m)
                                                                                  profiles(m)
                                                                                  kept = Listed(list)
                                                                                  list.SelectedIndex = list.FindStringExact(_name)
                                                                                  Click(m, "cmdDelete")
                                                                                  deleted = Listed(list)
                                                                              End Sub)
        Assert.Equal("Profile created successfully.", _messages.First())
        Assert.Contains(_name, created)
        Assert.Contains(_name, kept)
        Assert.DoesNotContain(_name, deleted)
    End Sub

    ' Toolbar Power Export > Scheduled Tasks lists a task that the Power Export wizard saved, with
    ' its schedule described; Edit opens it in the wizard, whose Finish saves it again as it was;
    ' Delete removes it from the list, the schedule database and the task scheduler.
    <Fact>
    Public Sub ScheduledTasksListsASavedTaskAndDeletesIt()
        Dim main As Form = Start()
        ExportWizardTests.SavePowerExportTask(_name)
        Dim saved As String = File.ReadAllText(Path.Combine(Data, "Tasks", _name & ".job"))
        Boxes()
        ' A Next that throws ends the steps; the wizard is closed all the same, unsaved.
        Answer("frmPowerExport", Sub(w) w.BeginInvoke(Sub()
                                                          Try
                                                              Array.ForEach({1, 2, 3, 4, 5}, Sub(i) Click(w, "cmdNext"))
                                                          Finally
                                                              If w.Visible Then w.Close()
                                                          End Try
                                                      End Sub))
        Answer("frmPassword", Sub(d)
                                  CType(Item(d, "txtPassword"), TextBox).Text = "s3cret"
                                  CType(Item(d, "txtConfirmPassword"), TextBox).Text = "s3cret"
                                  Click(d, "cmdOK")
                              End Sub)
        Dim schedule As String = Nothing
        Dim edited As String = Nothing
        Dim remaining As String() = Nothing
        Dialog(main, "scheduledtasks", "frmSchedule", "cmdExit", Sub(s)
                                                                     Dim grid As DataGridView = CType(Item(s, "flxSchDetails"), DataGridView)
                                                                     Dim row As Func(Of DataGridViewRow) = Function() grid.Rows.Cast(Of DataGridViewRow).FirstOrDefault(Function(r) CStr(r.Cells(0).Value) = _name)
                                                                     WaitUntil(Function() row() IsNot Nothing)
                                                                     grid.ClearSelection()
                                                                     row().Selected = True
                                                                     Click(s, "cmdEditServ")
                                                                     WaitUntil(Function() row() IsNot Nothing)
                                                                     edited = File.ReadAllText(Path.Combine(Data, "Tasks", _name & ".job"))
                                                                     schedule = CStr(row().Cells(2).Value)
                                                                     grid.ClearSelection()
                                                                     row().Selected = True
                                                                     Click(s, "cmdDelServ")
                                                                     remaining = grid.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(0).Value)).ToArray()
                                                                 End Sub)
        Assert.Matches("^At \d\d:\d\d on day \d+ of JANUARY \| FEBRUARY, starting \d\d/\d\d/\d{4}$", schedule)
        Assert.Equal(saved, edited)
        Assert.Contains("'" & _name & "' has been updated.", _messages)
        Assert.Equal("Are you sure you want to delete the task '" & _name & "'?", _messages.Last())
        Assert.DoesNotContain(_name, remaining)
        Assert.False(CBool(Run("mGlob", "HasData", "Select * from tblScheduleMain where [TaskName] = '" & _name & "'", Path.Combine(Data, "ARKInfo.src"))))
        Assert.False(File.Exists(Path.Combine(Data, "Tasks", _name & ".job")))
    End Sub

    ' A task's settings saved back from the temporary store whose tables can't be read: the
    ' task's saved rows stay as they were.
    <Fact>
    Public Sub TaskSettingsStayWhenTheSourceCannotBeRead()
        Dim files As String() = {"source", "target"}.Select(Function(n)
                                                                Dim handler As New ARKManager70.DataHandler With {.GStr_Path = Path.Combine(Path.GetTempPath(), _name & n) & "/"}
                                                                Directory.CreateDirectory(handler.GStr_Path)
                                                                handler.CheckDb("TempScheduleInfo")
                                                                Return handler.DbName("TempScheduleInfo")
                                                            End Function).ToArray()
        Dim tables As String() = {"tblDomainScanOption", "tblCriteria1", "tbltCustomList", "tblFolderPermReportLevelOptions"}
        Dim cn As Object = CreateObject("ADODB.Connection")
        For Each file As String In files
            cn.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & file)
            For Each table As String In tables
                cn.Execute(If(file = files(0), "Drop Table " & table, "Insert into " & table & " ([TaskName]) values ('" & If(table = "tbltCustomList", "Task", _name) & "')"))
            Next
            cn.Close()
        Next
        For Each move As Object() In {New Object() {"MoveHostsInfoOfReportsForTask", "Perm", files(0), files(1), True, _name, False, False},
                                      New Object() {"MoveCriteriaInfoOfReportsForTask", "Perm", files(0), files(1), _name},
                                      New Object() {"MoveCustomDataForTask", "Perm", files(0), files(1)},
                                      New Object() {"MoveSettingsInfoOfPermissionsReportForTask", "Perm", files(0), files(1), _name, False, False}}
            Program.GetType("SELLETO.mGlob", True).GetMethod(CStr(move(0)), Members).Invoke(Nothing, move.Skip(1).ToArray())
        Next
        Assert.All(tables, Sub(t) Assert.True(CBool(Run("mGlob", "HasData", "Select * from " & t, files(1))), t))
    End Sub

End Class
