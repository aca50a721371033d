Imports ARKManager70

Public Class DataHandlerTests

    Private Shared Function NewHandler(ByVal resource As String) As DataHandler
        Dim handler As New DataHandler
        handler.GStr_Path = "/data/"
        handler.GStr_Resource = resource
        Return handler
    End Function

    <Fact>
    Public Sub DbNameMapsEachResourceToItsFile()
        Dim handler As DataHandler = NewHandler("Domains")
        Assert.Equal("/data/ARKInfo.src", handler.DbName("Schedule"))
        Assert.Equal("/data/ArkMain.lst", handler.DbName("DomainList"))
        Assert.Equal("/data/ARKUser.ark", handler.DbName("Users and Groups"))
        Assert.Equal("/data/ARKSysHardwareInfo.ark", handler.DbName("HardwareInfos"))
        Assert.Equal("/data/ARKevn.dat", handler.DbName("EvalSettings"))
    End Sub

    <Fact>
    Public Sub DbNameWithoutResourceTakesTheCurrentOne()
        Dim handler As DataHandler = NewHandler("Registrys")
        Assert.Equal("/data/ARKRegistry.ark", handler.DbName())
        Assert.Equal(handler.DbName("."), handler.DbName())
        Assert.Equal("", handler.DbName("users"))
    End Sub

    <Fact>
    Public Sub ReportsCatalogueGivesTitlesNamesCategoryAndQuery()
        Dim handler As DataHandler = NewHandler("Reports")
        Dim reports As New Reports
        reports.GObj_DataHandler = handler

        handler.GStr_Tab = "Reports-Domains"
        Dim titles() As String = reports.GetReportTitles
        Assert.Equal(7, titles.Length)
        Assert.Contains("List of Windows Servers;Report3", titles)
        For Each title As String In titles
            Dim parts() As String = title.Split(";"c)
            Assert.Equal(parts(0), reports.GetReportName(parts(1)))
            Assert.NotEqual("", reports(parts(1)))
            Assert.Equal(1S, reports.GetReportCategoryIDForReport(parts(1)))
        Next
        Assert.Equal(2S, reports.GetReportCategoryIDForReport("Report222"))

        handler.GStr_Tab = "Reports-Report3"
        Assert.Equal(New String() {"tblDomainMaster"}, reports.Tables)
        Assert.StartsWith("Select  [DomainName], [ServerName], [OSType] From tblDomainMaster Where", reports.Query)
    End Sub

    <Fact>
    Public Sub ResourceObjectsListTheirTabsAndTables()
        Dim handler As DataHandler = NewHandler("Policies")
        Dim policies As New Policie
        policies.GObj_DataHandler = handler
        Assert.Equal(6, policies.Categories.Length)
        handler.GStr_Tab = "Policies-Password"
        Assert.Equal(New String() {"tblPasswordPolicy"}, policies.Tables)

        Dim printers As New PrinterInfo
        printers.GObj_DataHandler = handler
        Assert.Equal(New String() {"Printers"}, printers.Categories)

        Dim resources As New Resource
        resources.GObj_DataHandler = handler
        handler.GStr_Tab = "Resources-Disks"
        Assert.Equal(New String() {"tblDisk", "tblDiskSecurity", "tblDrive", "tblOther"}, resources.Tables)
    End Sub

    <Fact>
    Public Sub CheckDbCreatesTheResourceDatabaseWithItsTables()
        Dim folder As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "dh" & Guid.NewGuid.ToString("N"))
        System.IO.Directory.CreateDirectory(folder)
        Try
            Dim handler As New DataHandler
            handler.GStr_Path = folder & "/"
            Assert.True(handler.CheckDb("Users"))
            Assert.True(System.IO.File.Exists(folder & "/ARKUser.ark"))

            Dim cn As Object = CreateObject("ADODB.Connection")
            cn.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & handler.DbName("Users"))
            For Each table As String In New String() {"tblError", "tblStatus", "tblUserMain", "tblGroups", "tblPrivileges"}
                Dim rs As Object = cn.Execute("Select * from [" & table & "]")
                Assert.True(rs.EOF)
                rs.Close()
            Next
            cn.Close()
        Finally
            System.IO.Directory.Delete(folder, True)
        End Try
    End Sub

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
    Public Sub OSInfoCollectWritesThisMachinesRow()
        Dim folder As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "dh" & Guid.NewGuid.ToString("N"))
        System.IO.Directory.CreateDirectory(folder)
        Try
            Dim host As String = System.Net.Dns.GetHostName()
            Assert.Equal("Done", CollectOSInfo(folder, host))

            Dim cn As Object = CreateObject("ADODB.Connection")
            cn.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & folder & "/ARKSysOSInfo.ark")
            Dim rs As Object = cn.Execute("Select * from tblOperatingSystemConfiguration")
            Assert.False(rs.EOF)
            Assert.Equal(host, rs("Host Name").Value)
            Assert.False(IsDBNull(rs("Operating System").Value))
            rs.Close()
            cn.Close()
        Finally
            System.IO.Directory.Delete(folder, True)
        End Try
    End Sub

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

    <Fact>
    Public Sub DomainCollectStoresIntoTheDomainDatabase()
        Dim folder As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "dh" & Guid.NewGuid.ToString("N"))
        System.IO.Directory.CreateDirectory(folder)
        Try
            Dim handler As DataHandler = NewHandler("Domains")
            handler.GStr_Path = folder & "/"
            handler.GStr_Domain = "WORKGROUP"
            handler.GStr_Tab = "Domains-Summary"
            handler.GStr_Interactive = "N"
            handler.GGrid = New DataGridView
            Assert.True(handler.CheckDb("Domains"))

            Dim domain As New Domain
            domain.GObj_DataHandler = handler
            domain.ConnectionMGRObject = New FenleVex.ConnectionManager
            Dim status As String = ""
            Assert.True(domain.Collect(status, True))
            Assert.Equal("Done", status)

            Dim cn As Object = CreateObject("ADODB.Connection")
            cn.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & folder & "/ArkDom.ark")
            Dim rs As Object = cn.Execute("Select * from tblDomainSummary")
            Assert.False(rs.EOF)
            Assert.Equal("WORKGROUP", rs("Domain Name").Value)
            rs.Close()
            cn.Close()
        Finally
            System.IO.Directory.Delete(folder, True)
        End Try
    End Sub

    <Fact>
    Public Sub PasswordPolicyCollectAddsTheResultantPolicySettings()
        Dim folder As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "dh" & Guid.NewGuid.ToString("N"))
        System.IO.Directory.CreateDirectory(folder)
        Try
            Dim handler As DataHandler = NewHandler("Policies")
            handler.GStr_Path = folder & "/"
            handler.GStr_Domain = "WORKGROUP"
            handler.GStr_Host = System.Net.Dns.GetHostName()
            handler.GStr_Tab = "Policies-Password"
            handler.GStr_Interactive = "N"
            handler.GGrid = New DataGridView
            Assert.True(handler.CheckDb("Policies"))

            Dim policies As New Policie
            policies.GObj_DataHandler = handler
            policies.ConnectionMGRObject = New FenleVex.ConnectionManager
            Dim status As String = ""
            Assert.True(policies.Collect(status, True))
            Assert.Equal("Done", status)

            Dim cn As Object = CreateObject("ADODB.Connection")
            cn.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & handler.DbName("."))
            Dim rs As Object = cn.Execute("Select * from tblPasswordPolicy")
            Assert.False(rs.EOF)
            Assert.Equal(handler.GStr_Host, rs("Host Name").Value)
            ' No policy on this machine defines them, as RSOP answers.
            Assert.Equal("Not defined", rs("Password must meet complexity requirements").Value)
            Assert.Equal("Not defined", rs("Store password using reversible encryption for all domain users").Value)
            rs.Close()
            cn.Close()
        Finally
            System.IO.Directory.Delete(folder, True)
        End Try
    End Sub

End Class
