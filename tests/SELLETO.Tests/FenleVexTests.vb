Imports FenleVex
Imports FenleVex.ConnectionManager

Public Class FenleVexTests

    Private Shared Function NewInfo(ByVal id As String, ByVal host As String, ByVal user As String) As ConnectAsInfo
        Dim info As New ConnectAsInfo
        info.SetInfo(ConMGRPropertyEnum.ConMgrPropertyConnectionID, id)
        info.SetInfo(ConMGRPropertyEnum.ConMgrPropertyDomainName, id)
        info.SetInfo(ConMGRPropertyEnum.ConMgrPropertyHostName, host)
        info.SetInfo(ConMGRPropertyEnum.ConMgrPropertyUserName, user)
        info.SetInfo(ConMGRPropertyEnum.ConMgrPropertyPassword, "pw")
        info.SetInfo(ConMGRPropertyEnum.ConMgrPropertyConnectionStatus, ConMGRConnectionStatusEnum.ConMGRConnectionStatusConnected)
        Return info
    End Function

    <Fact>
    Public Sub RegisterAddsGetsUpdatesAndRemovesByCaseFreeId()
        Dim mgr As New ConnectionManager
        Assert.True(mgr.AddConnection(NewInfo("WORKGROUP", "host1", "admin")))
        Assert.False(mgr.AddConnection(NewInfo("workgroup", "host2", "other")))

        Dim found As ConnectAsInfo = Nothing
        Assert.True(mgr.GetConnectionObject("WorkGroup", found))
        Assert.Equal("host1", found.GetInfo(ConMGRPropertyEnum.ConMgrPropertyHostName))
        Assert.Equal("admin", mgr.GetInfo(ConMGRPropertyEnum.ConMgrPropertyUserName, "WORKGROUP"))
        Assert.Equal(ConMGRConnectionStatusEnum.ConMGRConnectionStatusConnected, CType(mgr.GetInfo(ConMGRPropertyEnum.ConMgrPropertyConnectionStatus, "workgroup"), ConMGRConnectionStatusEnum))

        Assert.True(mgr.UpdateConnectionInfo("WORKGROUP", NewInfo("workgroup", "host3", "admin2")))
        Assert.Equal("host3", mgr.GetInfo(ConMGRPropertyEnum.ConMgrPropertyHostName, "workgroup"))

        Assert.True(mgr.RemoveConnection("WORKGROUP"))
        Assert.False(mgr.RemoveConnection("WORKGROUP"))
        Assert.False(mgr.GetConnectionObject("workgroup", found))
    End Sub

    <Fact>
    Public Sub UniqueIdSuffixesTheBaseNotThePreviousTry()
        Dim mgr As New ConnectionManager
        Dim id As String = "Srv"
        mgr.GetUniqueConnectionID(id)
        Assert.Equal("srv", id)
        mgr.AddConnection(NewInfo("srv", "h", "u"))
        mgr.AddConnection(NewInfo("srv-1", "h", "u"))
        id = "Srv"
        mgr.GetUniqueConnectionID(id)
        Assert.Equal("srv-2", id)
    End Sub

End Class
