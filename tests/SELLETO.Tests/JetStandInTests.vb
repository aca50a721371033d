Imports ARKManager70

''' <summary>
''' The program's own database code (002 DataHandler) on the Jet/Access stand-in
''' (stubs/ADODB): files made with ADOX, Jet SQL through ADODB, recordsets written and read back.
''' </summary>
''' Paths joined with "\" need MONO_IOMAP=all, as .ci/run sets.
Public Class JetStandInTests

    Private Shared Function NewFolder() As String
        Dim folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "jet-" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(folder)
        Return folder
    End Function

    Private Shared Function NewHandler(ByVal folder As String, ByVal resource As String) As DataHandler
        Dim handler As New DataHandler
        handler.GStr_Path = folder & "/"
        handler.GStr_Resource = resource
        Return handler
    End Function

    ''' <summary>Rows of a query, read the way the program reads them (late bound).</summary>
    Private Shared Function ReadColumn(ByVal file As String, ByVal sql As String) As List(Of Object)
        Dim values As New List(Of Object)
        Dim cn As Object = CreateObject("ADODB.Connection")
        cn.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & file)
        Dim rs As Object = cn.Execute(sql)
        Do While Not rs.EOF
            values.Add(rs(0).Value)
            rs.MoveNext()
        Loop
        rs.Close()
        cn.Close()
        Return values
    End Function

    <Fact>
    Public Sub StartupCheckDbCreatesTheDatabasesWithTheirDefaultRowsOnce()
        Dim folder As String = NewFolder()
        Dim handler As DataHandler = NewHandler(folder, "Filter")

        ' The order the program's start uses.
        Assert.True(handler.CheckDb("DomainList"))
        Assert.True(handler.CheckDb("Filter"))
        Dim file As String = handler.DbName("Filter")
        Assert.True(IO.File.Exists(handler.DbName("DomainList")))
        Assert.Equal(New Object() {"ShowActionPane", "AutoHideMode", "ActionPaneAlertMSG", "ShowConfigPane", "EnumMode"},
                     ReadColumn(file, "Select [Property Name] from tblCustomPropertySettings").ToArray())
        Assert.Equal(New Object() {"Y"}, ReadColumn(file, "Select * from tblTipSetting").ToArray())

        ' The next start finds the file, checks it for newer tables and adds no second set.
        Assert.True(handler.CheckDb("Filter"))
        Assert.Equal(5, ReadColumn(file, "Select [Property Name] from tblCustomPropertySettings").Count)
        Assert.Single(ReadColumn(file, "Select * from tblTipSetting"))
    End Sub

    <Fact>
    Public Sub CheckDbAddsTheServerTypeColumnMissingFromAnOlderServerList()
        Dim folder As String = NewFolder()
        Dim handler As DataHandler = NewHandler(folder, "DomainList")
        Dim file As String = handler.DbName("DomainList")
        Dim catalog As Object = CreateObject("ADOX.Catalog")
        catalog.Create("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & file)
        catalog.ActiveConnection.Execute("Create Table [tblServers] ([Domain Name] Text(25), [Host Name] Text(65))", , 128)
        catalog.ActiveConnection.Execute("Create Table [tblDomains] ([Domain Name] Text(25))", , 128)
        catalog.ActiveConnection.Close()

        ' FieldExists sees the missing column through Jet's "no value given" error.
        handler.CheckDb("DomainList")

        Assert.Empty(ReadColumn(file, "Select [Server Type] from tblServers"))
    End Sub

    <Fact>
    Public Sub CheckDbUpgradesAnOlderScheduleFileWithoutTheCriteriaTables()
        Dim folder As String = NewFolder()
        Dim handler As DataHandler = NewHandler(folder, "Filter")
        Assert.True(handler.CheckDb("DomainList"))
        Dim file As String = handler.DbName("Filter")
        Dim catalog As Object = CreateObject("ADOX.Catalog")
        catalog.Create("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & file)
        For Each table As String In {"[tblFilter] ([RLevel] Text(255), [Domain Name] Text(255), [Host Name] Text(255), [STab] Text(255), [Sno] Integer, [Conditions] Memo)",
                                     "[tblCustomView] ([RLevel] Text(255), [Domain Name] Text(255), [Host Name] Text(255), [STab] Text(255), [SFields] Memo)",
                                     "[tblSchedules] ([TaskName] Text(255), [Src Name] Text(255), [RLevel] Text(25), [STab] Text(50))",
                                     "[tblScheduleMast] ([TaskName] Text(255), [Src Name] Text(255), [Export] Text(1), [Export Path] Text(255), [Export Format] Text(25), [Print] Text(1), [Printer] Text(255), [File Name] Text(255), [Report Title] Text(255), [Email] Text(6), [Email Format] Text(6), [To Address] Memo, [From Address] Memo, [Mail Subject] Text(255), [Mail Body] Memo, [SMTP Server] Text(50), [Is Zip] Text(6), [Display Name] Memo)",
                                     "[tblScheduleMain] ([TaskName] Text(255))",
                                     "tblDomSummaryHostsList (TaskName Text(255), [Domain Name] Text(25), [Host Name] Text(25))",
                                     "tblDomScanOption (TaskName Text(255), [Domain Name] Text(25), [Option Number] Integer)"}
            catalog.ActiveConnection.Execute("Create Table " & table, , 128)
        Next
        ' Its tasks print nothing, so they keep no printer.
        For Each task As String In {"Monthly", "Weekly"}
            catalog.ActiveConnection.Execute("Insert into tblScheduleMast ([TaskName], [Src Name], [Export], [Print], [File Name], [Report Title]) Values ('" & task & "', 'Services-General', 'Y', 'N', '" & task & "', '" & task & "')", , 128)
        Next
        catalog.ActiveConnection.Close()

        ' The first start after the update moves every task's settings and still adds every newer table.
        Assert.True(handler.CheckDb("Filter"))
        Assert.Equal(New Object() {"Monthly", "Weekly"}, ReadColumn(file, "Select [TaskName] from tblScheduledReports order by [TaskName]").ToArray())
        Assert.Empty(ReadColumn(file, "Select [Criteria1] from tblCriteria1"))
        Assert.Empty(ReadColumn(file, "Select [Host Input Option] from tblReportHostInputSettings"))
    End Sub

    <Fact>
    Public Sub EventQueryWithADateFilterSelectsTheLaterEvents()
        Dim folder As String = NewFolder()
        Dim handler As DataHandler = NewHandler(folder, "Events")
        Assert.True(handler.CheckDb("Filter"))
        Assert.True(handler.CheckDb("Events"))
        handler.GStr_Tab = "Events-System"
        handler.GStr_Host = "host1"

        ' A stored event log, and a filter row as the Filter dialog writes one for a date column.
        Dim cn As Object = CreateObject("ADODB.Connection")
        cn.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & handler.DbName("Events"))
        Dim rs As Object = CreateObject("ADODB.Recordset")
        rs.Open("Select * from [tblSystem] where 1=2", cn, 0, 3)
        For Each day As Date In {#11/20/2026 8:00:00 AM#, #12/5/2026 9:30:00 PM#}
            rs.AddNew()
            rs("Host Name") = "HOST1"
            rs("Event Date") = day
            rs("Description") = "event of " & day.ToString("d", Globalization.CultureInfo.InvariantCulture)
            rs.Update()
        Next
        rs.Close()
        cn.Close()
        cn.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & handler.DbName("Filter"))
        rs.Open("Select * from tblFilter where 1=2", cn, 0, 3)
        rs.AddNew()
        rs("RLevel") = "Events"
        rs("STab") = "Events-System"
        rs("Host Name") = "host1"
        rs("Sno") = 1
        rs("Conditions") = "[Event Date] >= #12/1/2026#"
        rs.Update()
        rs.Close()
        cn.Close()

        Dim events As New Event_Renamed
        events.GObj_DataHandler = handler
        Dim query As String = events.Query
        Assert.Contains("#12/1/2026#", query)

        Dim found As List(Of Object) = ReadColumn(handler.DbName("Events"), query)
        Assert.Equal(1, found.Count)
        Assert.Equal(#12/5/2026 9:30:00 PM#, found(0))
    End Sub

End Class
