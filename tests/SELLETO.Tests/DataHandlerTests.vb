Imports ARKManager70

Public Class DataHandlerTests

    Private Shared Function NewHandler(ByVal resource As String) As DataHandler
        Dim handler As New DataHandler
        handler.GStr_Path = "/data/"
        handler.GStr_Resource = resource
        Return handler
    End Function

    Private Shared Function CollectOSInfo(ByVal folder As String, ByVal host As String) As String
        Dim handler As DataHandler = NewHandler("OSInfos")
        handler.GStr_Path = folder & "/"
        handler.GStr_Domain = "WORKGROUP"
        handler.GStr_Tab = "OSInfos-Operating System Configuration"
        handler.GStr_Interactive = "N"
        handler.GGrid = New DataGridView
        Assert.True(handler.CheckDb("OSInfos"))
        Dim cn As Object = CreateObject("ADODB.Connection")
        cn.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & handler.DbName("."))
        cn.Execute("Insert into tblDomainSummaryHostsList ([Domain Name], [Host Name]) Values ('WORKGROUP', '" & host & "')")
        cn.Close()

        Dim osInfo As New OSInfo
        osInfo.GObj_DataHandler = handler
        osInfo.ConnectionMGRObject = New FenleVex.ConnectionManager
        Dim status As String = ""
        Assert.True(osInfo.Collect(status, True, 0, 1S))
        Return status
    End Function

    <Fact>
    Public Sub OSInfoCollectReportsAnUnreachableHostAsError()
        Dim folder As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "dh" & Guid.NewGuid.ToString("N"))
        System.IO.Directory.CreateDirectory(folder)
        Try
            Assert.Equal("Error", CollectOSInfo(folder, "otherhost"))

            Dim cn As Object = CreateObject("ADODB.Connection")
            cn.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & folder & "/ARKSysOSInfo.ark")
            Assert.True(cn.Execute("Select * from tblOperatingSystemConfiguration").EOF)
            ' Without a dialog to show them, the error rows are cleared once reported.
            Assert.True(cn.Execute("Select * from tblError").EOF)
            cn.Close()
        Finally
            System.IO.Directory.Delete(folder, True)
        End Try
    End Sub

    ' The share enumeration of the export wizards, run again after a computer was added: the
    ' computer already collected is not enumerated again, so it keeps its one status row.
    <Fact>
    Public Sub ShareEnumerationSkipsAComputerAlreadyCollected()
        Dim folder As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "dh" & Guid.NewGuid.ToString("N"))
        System.IO.Directory.CreateDirectory(folder)
        Try
            Dim handler As DataHandler = NewHandler("Reports")
            handler.GStr_Path = folder & "/"
            handler.GStr_Tab = "Reports-Enumeration-Shares"
            handler.GStr_Interactive = "N"
            Assert.True(handler.CheckDb("Enumerator"))
            Dim host As String = Net.Dns.GetHostName()
            Dim shares As New Enumerator
            shares.GObj_DataHandler = handler
            shares.CollectFolderWithDictionary(New Dictionary(Of String, String) From {{"WORKGROUP\" & host, host}}, False)
            shares.CollectFolderWithDictionary(New Dictionary(Of String, String) From {{"WORKGROUP\" & host, host}, {"WORKGROUP\otherhost", "otherhost"}}, False)

            Dim cn As Object = CreateObject("ADODB.Connection")
            cn.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & handler.DbName("Enumerator"))
            Assert.Equal(1, CInt(cn.Execute("Select count(*) from tblStatus where Src = '\\" & host & "'")(0).Value))
            cn.Close()
        Finally
            System.IO.Directory.Delete(folder, True)
        End Try
    End Sub

    ' The Folders tab's Contents listing reads tblFolders alone, so it is not grouped on the
    ' security columns that only the permissions listing joins in.
    <Fact>
    Public Sub FoldersContentsQueryIsNotGrouped()
        Dim handler As DataHandler = NewHandler("Resources")
        handler.GStr_Tab = "Resources-Folders"
        handler.GStr_Host = "host1"
        Dim folders As New Resource
        folders.GObj_DataHandler = handler
        folders.ListOption = "Contents"
        Assert.Equal("Select  [Folder Name], [Folder Path] From tblFolders Where tblFolders.[Host Name]='\\host1'", folders.Query)
    End Sub

End Class
