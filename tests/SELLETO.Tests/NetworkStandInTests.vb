Imports System.IO
Imports System.Reflection
Imports ARKManager70

' The jobs that reach the network through the stand-ins of stubs/ (one network: this machine in the
' workgroup WORKGROUP), run through the program's own code.
' DataHandler's data folder is one for the whole library, so these run in the collection of the
' program's tests and give the folder back afterwards.
<Collection("ErrorLog")>
Public Class NetworkStandInTests
    Implements IDisposable

    Private ReadOnly _folder As String = Path.Combine(Path.GetTempPath(), "net-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly _dataFolder As String = New DataHandler().GStr_Path

    Public Sub New()
        Directory.CreateDirectory(_folder)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dim handler As New DataHandler
        handler.GStr_Path = _dataFolder
        Directory.Delete(_folder, True)
    End Sub

    Private Function NewHandler(ByVal resource As String, ByVal tab As String, ByVal host As String) As DataHandler
        Dim handler As New DataHandler
        handler.GStr_Path = _folder & "/"
        handler.GStr_Resource = resource
        handler.GStr_Tab = tab
        handler.GStr_Domain = "WORKGROUP"
        handler.GStr_Host = host
        handler.GStr_Interactive = "N"
        handler.GGrid = New DataGridView
        Assert.True(handler.CheckDb(resource))
        Return handler
    End Function

    Private Shared Function Rows(ByVal dbName As String, ByVal sql As String) As List(Of String)
        Dim result As New List(Of String)
        Dim cn As Object = CreateObject("ADODB.Connection")
        cn.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & dbName)
        Dim rs As Object = cn.Execute(sql)
        Do While Not rs.EOF
            result.Add(CStr(rs.Fields(0).Value & ""))
            rs.MoveNext()
        Loop
        rs.Close()
        cn.Close()
        Return result
    End Function

    <Fact>
    Public Sub UsersTabListsThisMachinesAccountsWithTheirType()
        Dim host As String = Net.Dns.GetHostName()
        Dim handler As DataHandler = NewHandler("Users", "Users-General", host)
        Dim users As New User
        users.GObj_DataHandler = handler
        Dim status As String = ""

        Assert.True(users.Collect(status, True))

        Assert.Equal("Done", status)
        Assert.Contains("root", Rows(handler.DbName("."), "Select [User Name] from tblUserMain Where [Host Name]='\\" & host & "'"))
        Assert.Equal(New List(Of String) From {"Administrator"}, Rows(handler.DbName("."), "Select [User Type] from tblUserMain Where [User Name]='root'"))
    End Sub

End Class

' The same, through the main program after its startup, which shares the program's data folder with
' the other tests that start it. SELLETO.exe sits beside the tests and is reached by reflection.
<Collection("ErrorLog")>
Public Class NetworkStandInProgramTests

    Private Const Members As BindingFlags = BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Static Or BindingFlags.Instance
    Private Shared ReadOnly Program As Assembly = Assembly.LoadFrom(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SELLETO.exe"))
    Private Shared ReadOnly _started As Object = CallProgram("mMain", "Initialize")

    ' A method of one of the program's modules (or, with a target, of that object).
    Private Shared Function CallProgram(ByVal typeName As String, ByVal name As String, ParamArray args() As Object) As Object
        Return Program.GetType("SELLETO." & typeName).InvokeMember(name, BindingFlags.InvokeMethod Or Members, Nothing, Nothing, args)
    End Function

    Private Shared Function CallOn(ByVal target As Object, ByVal name As String, ParamArray args() As Object) As Object
        Return target.GetType().InvokeMember(name, BindingFlags.InvokeMethod Or Members, Nothing, target, args)
    End Function

    Private Shared Function Nodes(ByVal parent As TreeNodeCollection) As String()
        Return parent.Cast(Of TreeNode).Select(Function(n) n.Text).ToArray()
    End Function

    <Fact>
    Public Sub DomainTreeShowsTheWorkgroupAndThisMachine()
        Using form As New Form
            Dim tree As New TreeView
            form.Controls.Add(tree)

            CallProgram("mGlob", "FillTreeWithDomainsEX", tree, False, False, "computers", True)
            Assert.Equal(New String() {"WORKGROUP"}, Nodes(tree.Nodes))

            CallProgram("mGlob", "FillTreeWithComputersEX", tree, tree.Nodes(0), True, "greencomputer", "", True)
            Dim host As String = UCase(Split(Net.Dns.GetHostName(), ".")(0))
            Assert.Equal(New String() {host}, Nodes(tree.Nodes(0).Nodes))
            Assert.Equal("DWORKGROUP\" & host, tree.Nodes(0).Nodes(0).Name)
        End Using
    End Sub

    <Fact>
    Public Sub SavedTaskIsListedAndDeleted()
        Dim name As String = "NetTask" & Guid.NewGuid().ToString("N").Substring(0, 8)
        Dim info As Object = Activator.CreateInstance(Program.GetType("SELLETO.ScheduleInfo"))
        info.m_strTaskName = name
        info.m_strTaskParameters = name
        info.m_lScheduleType = 0
        info.m_varvnInterval = 1
        info.m_strStartDate = Today.ToString("MM/dd/yyyy", Globalization.CultureInfo.InvariantCulture)
        info.m_strStartTime = "09:00"
        Assert.True(CallProgram("mGlob", "SaveTask", "Create", info))
        Assert.True(CallProgram("mGlob", "IsTaskExists", name))

        ' The task's row, as the export wizards write it beside the scheduled task.
        Dim handler As Object = Program.GetType("SELLETO.mMain").GetField("GObj_DataHandler", Members).GetValue(Nothing)
        Dim cn As Object = CreateObject("ADODB.Connection")
        cn.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & handler.DBName("Schedule"))
        Dim rs As Object = CreateObject("ADODB.Recordset")
        rs.Open("Select * from tblScheduleMain", cn, 1, 3)
        rs.AddNew()
        rs("TaskName") = name
        rs("TaskType") = "Standard"
        rs.Update()
        rs.Close()
        cn.Close()

        Using schedule As Form = CType(Activator.CreateInstance(Program.GetType("SELLETO.frmSchedule"), True), Form)
            Dim tree As TreeView = CType(schedule.GetType().GetProperty("tvwEnterprise", Members).GetValue(schedule), TreeView)
            CallOn(schedule, "FillTreeWithTasks")
            Assert.Contains(name, Nodes(tree.Nodes(0).Nodes))

            CallOn(schedule, "DeleteTask", name)
            Assert.False(CallProgram("mGlob", "IsTaskExists", name))
            CallOn(schedule, "FillTreeWithTasks")
            Assert.DoesNotContain(name, Nodes(tree.Nodes(0).Nodes))
        End Using
    End Sub

End Class
