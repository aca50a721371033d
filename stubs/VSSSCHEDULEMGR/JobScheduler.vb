' Stand-in for the maker's COM task-scheduler wrapper VSSSCHEDULEMGR.JobScheduler (over the Windows
' Task Scheduler, which this machine doesn't have). Tasks are kept as files "<name>.job" in the
' folder Tasks under the program's data folder, holding what the callers set: program, parameters,
' account, flags, idle time and the schedule. The password is taken and not kept. A task is run as
' `mono <ApplicationName> <Parameters>`, i.e. `mono ARKSchedule.exe <TaskName>`; it counts as
' running while such a process exists.
Namespace VSSSCHEDULEMGR

    <ProgId("VSSSCHEDULEMGR.JobScheduler")> _
    Public Class JobScheduler

        Private mobjEdited As Job

        ' The handle the callers set before each use; kept, not checked.
        Public Property ScheduleHandle As String = ""

        ' The names of the stored tasks, each as "<name>.job".
        Public Function GetTasks(Optional ByRef varBuffer As Object = Nothing) As Object()
            Dim colNames As New List(Of Object)
            If System.IO.Directory.Exists(VSSSCHEDULEMGR.Job.TasksFolder()) Then
                For Each strFile As String In System.IO.Directory.GetFiles(VSSSCHEDULEMGR.Job.TasksFolder(), "*.job")
                    colNames.Add(System.IO.Path.GetFileName(strFile))
                Next
            End If
            varBuffer = colNames.ToArray()
            Return colNames.ToArray()
        End Function

        ' A stored task; raises "file not found" when there is none of that name.
        Public Function Job(ByVal strName As String) As Job
            Return VSSSCHEDULEMGR.Job.Load(strName)
        End Function

        ' A new task, saved by SaveTask; raises "file exists" when the name is taken.
        Public Function AddTask(ByVal strName As String) As Job
            If System.IO.File.Exists(VSSSCHEDULEMGR.Job.FileOf(strName)) Then Throw New COMException("The file exists.", &H80070050)
            mobjEdited = New Job(strName)
            Return mobjEdited
        End Function

        ' A stored task (or the one just added) to change; SaveTask stores the changes.
        Public Function EditTask(ByVal strName As String) As Job
            If mobjEdited Is Nothing OrElse LCase(mobjEdited.Name) <> LCase(VSSSCHEDULEMGR.Job.TaskName(strName)) Then mobjEdited = VSSSCHEDULEMGR.Job.Load(strName)
            Return mobjEdited
        End Function

        Public Sub SaveTask()
            If mobjEdited Is Nothing Then Throw New COMException("No task is being edited.", &H80004005)
            mobjEdited.Save()
        End Sub

        Public Sub DeleteTask(ByVal strName As String)
            If Not System.IO.File.Exists(VSSSCHEDULEMGR.Job.FileOf(strName)) Then Throw New COMException("The system cannot find the file specified.", &H80070002)
            System.IO.File.Delete(VSSSCHEDULEMGR.Job.FileOf(strName))
        End Sub

    End Class

End Namespace
