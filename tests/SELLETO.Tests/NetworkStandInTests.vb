Imports System.IO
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
