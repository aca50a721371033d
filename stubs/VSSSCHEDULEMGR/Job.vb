' Stand-in for a task of VSSSCHEDULEMGR.JobScheduler (see JobScheduler.vb): the values the callers
' set, kept in the file "<name>.job" of the Tasks folder under the program's data folder, one
' "name=value" a line. Its state, running, disabled or not yet run, and its next run time are
' computed from that file and this machine's processes.
Namespace VSSSCHEDULEMGR

    Public Class Job

        Private ReadOnly mstrName As String
        Friend ReadOnly Values As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

        Friend Sub New(ByVal strName As String)
            mstrName = TaskName(strName)
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return mstrName
            End Get
        End Property

        Public Property Account As String
            Get
                Return Value("Account")
            End Get
            Set(ByVal value As String)
                Values("Account") = value
            End Set
        End Property

        ' Taken as the callers give it and not kept: the tasks run as the user who starts them.
        Public WriteOnly Property Password As String
            Set(ByVal value As String)
            End Set
        End Property

        ' The program, without the quotes that may delimit it when it is set.
        Public Property ApplicationName As String
            Get
                Return Value("ApplicationName").Trim().Trim(""""c)
            End Get
            Set(ByVal value As String)
                Values("ApplicationName") = value
            End Set
        End Property

        Public Property Parameters As String
            Get
                Return Value("Parameters")
            End Get
            Set(ByVal value As String)
                Values("Parameters") = value
            End Set
        End Property

        Public Function Schedule(ByVal intIndex As Integer) As Schedule
            Return New Schedule(Me)
        End Function

        Public Function EditSchedule(ByVal intIndex As Integer) As Schedule
            Return New Schedule(Me)
        End Function

        ' The descriptions of the task's schedules (it has one).
        Public Function GetSchedules(Optional ByRef varInfo As Object = Nothing) As Object()
            Return New Object() {New Schedule(Me).Description()}
        End Function

        Public Sub GetFlags(ByRef strFlags As Object, ByRef lngFlags As Object)
            strFlags = Value("Flags")
            lngFlags = If(InStr(CStr(strFlags), "DISABLE_JOB") > 0, 4, 0)
        End Sub

        Public Sub SetFlags(ByVal strFlags As Object, ByVal intMode As Object)
            Values("Flags") = Trim(CStr(strFlags & ""))
        End Sub

        Public Sub GetTaskIdleTime(ByRef intWait As Object, ByRef intDeadline As Object)
            intWait = CInt(Val(Value("IdleWait")))
            intDeadline = CInt(Val(Value("IdleDeadline")))
        End Sub

        Public Sub SetTaskIdleTime(ByVal intWait As Object, ByVal intDeadline As Object)
            Values("IdleWait") = CStr(intWait)
            Values("IdleDeadline") = CStr(intDeadline)
        End Sub

        ' SCHED_S_TASK_RUNNING while `mono <ApplicationName> <Parameters>` runs, else disabled or
        ' not yet run (the stand-in keeps no run history).
        Public ReadOnly Property status As String
            Get
                If IsRunning() Then Return "SCHED_S_TASK_RUNNING"
                If InStr(Value("Flags"), "DISABLE_JOB") > 0 Then Return "SCHED_S_TASK_DISABLED"
                Return "SCHED_S_TASK_HAS_NOT_RUN"
            End Get
        End Property

        Public ReadOnly Property LastRuntime As String
            Get
                Return "0/0/0 0:00"
            End Get
        End Property

        Public ReadOnly Property NextRuntime As String
            Get
                Dim dtmNext As Date = New Schedule(Me).NextRun()
                If dtmNext = Date.MinValue OrElse InStr(Value("Flags"), "DISABLE_JOB") > 0 Then Return "0/0/0 0:00"
                Return dtmNext.ToString("M/d/yyyy H:mm", Globalization.CultureInfo.InvariantCulture)
            End Get
        End Property

        Public Sub GetLastRunStatus(ByRef strTitle As Object, ByRef strMessage As Object)
            strTitle = "Status"
            strMessage = If(IsRunning(), "The task is currently running.", "The task has not yet run.")
        End Sub

        Friend Function Value(ByVal strKey As String) As String
            Return If(Values.ContainsKey(strKey), Values(strKey), "")
        End Function

        ' A process of this machine whose command line is the task's program and parameters.
        Private Function IsRunning() As Boolean
            Dim strProgram As String = LCase(System.IO.Path.GetFileName(Replace(ApplicationName, """", "")))
            Dim strParameters As String = Replace(Parameters, """", "")
            If strProgram = "" Then Return False
            For Each strDir As String In System.IO.Directory.GetDirectories("/proc")
                Try
                    Dim varArgs() As String = System.IO.File.ReadAllText(strDir & "/cmdline").TrimEnd(ChrW(0)).Split(ChrW(0))
                    Dim intAt As Integer = Array.FindIndex(varArgs, Function(s) LCase(System.IO.Path.GetFileName(s)) = strProgram)
                    If intAt >= 0 AndAlso String.Join(" ", varArgs, intAt + 1, varArgs.Length - intAt - 1) = strParameters Then Return True
                Catch
                End Try
            Next
            Return False
        End Function

        Friend Sub Save()
            System.IO.Directory.CreateDirectory(TasksFolder())
            Dim colLines As New List(Of String)
            For Each objPair As KeyValuePair(Of String, String) In Values
                colLines.Add(objPair.Key & "=" & Replace(Replace(objPair.Value, vbCr, " "), vbLf, " "))
            Next
            System.IO.File.WriteAllLines(FileOf(mstrName), colLines.ToArray())
        End Sub

        Friend Shared Function Load(ByVal strName As String) As Job
            If Not System.IO.File.Exists(FileOf(strName)) Then Throw New COMException("The system cannot find the file specified.", &H80070002)
            Dim objJob As New Job(strName)
            For Each strLine As String In System.IO.File.ReadAllLines(FileOf(strName))
                If InStr(strLine, "=") > 0 Then objJob.Values(Left(strLine, InStr(strLine, "=") - 1)) = Mid(strLine, InStr(strLine, "=") + 1)
            Next
            Return objJob
        End Function

        ' "Name" and "Name.job" are the same task.
        Friend Shared Function TaskName(ByVal strName As String) As String
            strName = Trim(strName & "")
            If LCase(strName).EndsWith(".job") Then strName = Left(strName, Len(strName) - 4)
            Return strName
        End Function

        Friend Shared Function FileOf(ByVal strName As String) As String
            Return System.IO.Path.Combine(TasksFolder(), TaskName(strName) & ".job")
        End Function

        ' <data folder>\Tasks: the data folder is the "ProgramData" value of the installer's state
        ' file beside the program, else CommonApplicationData\SELLETO 7.x, as the program finds it.
        Friend Shared Function TasksFolder() As String
            Dim strData As String = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "SELLETO 7.x")
            Dim strState As String = System.IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SELLETOInstaller.InstallState")
            If System.IO.File.Exists(strState) Then
                Try
                    Using objStream As New System.IO.FileStream(strState, System.IO.FileMode.Open, System.IO.FileAccess.Read)
                        Dim objState As Hashtable = CType(New System.Runtime.Serialization.Formatters.Soap.SoapFormatter().Deserialize(objStream), Hashtable)
                        For Each objSaved As IDictionary In CType(objState("_reserved_nestedSavedStates"), IDictionary())
                            If objSaved.Contains("ProgramData") Then strData = CStr(objSaved("ProgramData"))
                        Next
                    End Using
                Catch
                End Try
            End If
            Return System.IO.Path.Combine(strData, "Tasks")
        End Function

    End Class

End Namespace
