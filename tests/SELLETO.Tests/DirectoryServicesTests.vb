Imports System.IO
Imports System.Reflection
Imports Pelvera.DirectoryServices

''' <summary>
''' Mails go to a local SMTP server (smtp_sink.py on 127.0.0.1:25, the port the mailer's
''' SmtpClient uses). Export paths are joined with "\", so these tests need MONO_IOMAP=all.
''' </summary>
Public Class DirectoryServicesTests
    Implements IDisposable

    Private ReadOnly _folder As String = Path.Combine(Path.GetTempPath(), "mail-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly _inbox As String = Path.Combine(_folder, "inbox")
    Private ReadOnly _smtp As Process

    Public Sub New()
        Directory.CreateDirectory(_inbox)
        Dim start As New ProcessStartInfo("/usr/bin/python3", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "smtp_sink.py") & """ 25 """ & _inbox & """")
        start.UseShellExecute = False
        start.RedirectStandardInput = True
        start.RedirectStandardOutput = True
        _smtp = Process.Start(start)
        Assert.Equal("ready", _smtp.StandardOutput.ReadLine())
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _smtp.StandardInput.Close()
        _smtp.WaitForExit(10000)
        Directory.Delete(_folder, True)
    End Sub

    Private Function NewMailer(Optional ByVal server As String = "127.0.0.1") As Mailer
        Dim mailer As New Mailer("Admin Report Kit", "SELLETO", "7.4.1", "Disk Usage", Path.Combine(_folder, "export"), Path.Combine(_folder, "SELLETOErrorLog.Log"), False, 10, server, "reports@example.com")
        mailer.AddReportHeader("Report Name", "Disk Usage")
        Return mailer
    End Function

    Private Shared Function Hosts() As DataTable
        Dim table As New DataTable("ResultTable")
        table.Columns.Add("Host Name")
        table.Rows.Add("host01")
        table.Rows.Add("host02")
        Return table
    End Function

    Private Function Received(ByVal mailNumber As Integer, ByVal name As String) As String
        Return File.ReadAllText(Path.Combine(_inbox, mailNumber.ToString(), name))
    End Function

    <Fact>
    Public Sub ScheduledMailCarriesTheExportedReportPlainAndZipped()
        Assert.True(NewMailer().SendMailInScheduleMode(Hosts(), "ops@example.com; audit@example.com", "Nightly report", "See attached.", "CSV", False))
        Assert.Equal("Nightly report", Received(1, "subject.txt"))
        Assert.Equal("reports@example.com", Received(1, "from.txt"))
        Assert.Equal("ops@example.com;audit@example.com", Received(1, "to.txt"))
        Assert.StartsWith("See attached.", Received(1, "plain.txt"))
        Assert.Contains("automatically generated mail from Admin Report Kit", Received(1, "html.txt"))
        Assert.Contains("""Report Name: Disk Usage""", Received(1, "Disk Usage.csv"))
        Assert.Contains("""host02""", Received(1, "Disk Usage.csv"))

        Assert.True(NewMailer().SendMailInScheduleMode(Hosts(), "ops@example.com", "Zipped report", "Zipped.", "HTML", True))
        Assert.Equal("Zipped report", Received(2, "subject.txt"))
        Assert.Contains("<td>host01</td>", Received(2, Path.Combine("Disk Usage.zip.unzipped", "Disk_Usage.html")))
        Assert.Empty(Directory.GetDirectories(Path.Combine(_folder, "export")))
    End Sub

    ' No server listens on 127.0.0.2: the send fails, and the report file is let go, so that the
    ' caller can delete it.
    <Fact>
    Public Sub FailedSendLetsGoOfTheReportFile()
        Dim report As String = Path.Combine(_folder, "Disk Usage.csv")
        File.WriteAllText(report, "host01")
        Answer("MessageBoxForm", Sub(box) box.Close())
        Using window As Form = CType(GetType(Mailer).GetMethod("NewMailWindow", Members).Invoke(NewMailer("127.0.0.2"), New Object() {Hosts()}), Form)
            Assert.False(CBool(window.GetType().GetMethod("SendEmail", Members).Invoke(window, New Object() {"reports@example.com", "ops@example.com", "Report", "See attached.", "csv", "127.0.0.2", report, False, "", "", ""})))
        End Using
        [Stop]()
        File.Open(report, FileMode.Open, FileAccess.ReadWrite, FileShare.None).Dispose()
    End Sub

    ' Runs the steps on the open windows, one per tick of a timer, while the mail window is shown
    ' as Tools > E-mail shows it (Mailer.ShowEmailDialog). A step returns True when it is done; a
    ' click that opens a modal window is posted, so that the next step runs inside it.
    Private Function ShowMailWindow(ByVal ParamArray steps() As Func(Of Boolean)) As SendStatus
        Dim done As Integer = 0
        Dim failure As Exception = Nothing
        Dim clock As Stopwatch = Stopwatch.StartNew()
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick, Sub()
                                   Try
                                       If done < steps.Length AndAlso steps(done)() Then done += 1
                                       If clock.Elapsed.TotalSeconds > 60 Then Throw New TimeoutException("step " & done)
                                   Catch ex As Exception
                                       failure = ex
                                       done = steps.Length
                                       For Each window As Form In Application.OpenForms.Cast(Of Form).Where(Function(f) f.Modal).Reverse().ToList()
                                           window.Close()
                                       Next
                                   End Try
                               End Sub
        timer.Start()
        Try
            Dim status As SendStatus = NewMailer().ShowEmailDialog(Hosts())
            If failure IsNot Nothing Then Throw New Exception("mail window", failure)
            Assert.Equal(steps.Length, done)
            Return status
        Finally
            timer.Dispose()
        End Try
    End Function

    ' The open window of that name once it has been activated (its defaults are filled then).
    Private Shared Function Window(ByVal name As String) As Form
        Return Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Name = name AndAlso f.Visible AndAlso
            CBool(f.GetType().GetField(If(name = "E_MailWindow", "blnfrmActivated", "blnFormActivated"), BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
    End Function

    ' Fills the mail window and posts a click on Send, which sends and closes it.
    Private Shared Function Send(ByVal format As String, ByVal zip As Boolean, Optional ByVal toAddress As String = Nothing) As Func(Of Boolean)
        Return Function()
                   Dim mail As Form = Window("E_MailWindow")
                   If mail Is Nothing Then Return False
                   Ctl(Of ComboBox)(mail, "cboExportFormat").SelectedItem = format
                   Ctl(Of CheckBox)(mail, "chkZip").Checked = zip
                   If toAddress IsNot Nothing Then Ctl(Of RichTextBox)(mail, "txtToAddress").Text = toAddress
                   mail.BeginInvoke(New Action(AddressOf Ctl(Of Button)(mail, "cmdSend").PerformClick))
                   Return True
               End Function
    End Function

    <Fact>
    Public Sub MailWindowSendsTheReportZippedAndPlainToTwoAddresses()
        Assert.Equal(SendStatus.EMAILSENT, ShowMailWindow(Send("CSV", True, "ops@example.com; audit@example.com")))
        Assert.Equal(SendStatus.EMAILSENT, ShowMailWindow(Send("CSV", False, "ops@example.com; audit@example.com")))

        Assert.Equal("ops@example.com;audit@example.com", Received(1, "to.txt"))
        Assert.Contains("""host02""", Received(1, Path.Combine("Disk Usage.zip.unzipped", "Disk_Usage.csv")))
        Assert.Equal("ops@example.com;audit@example.com", Received(2, "to.txt"))
        Assert.Contains("""host02""", Received(2, "Disk Usage.csv"))
    End Sub

    ' The address book's search of a directory that does not answer (nothing listens on port 1)
    ' ends with the error, not as a search that found nothing.
    <Fact>
    Public Sub SearchOfAnUnreachableDirectoryEndsWithItsError()
        Dim search As Object = Activator.CreateInstance(GetType(Mailer).Assembly.GetType("Pelvera.DirectoryServices.BackgroundSearch", True), True)
        search.RootPath = "LDAP://127.0.0.1:1/DC=selleto,DC=test"
        search.FilterString = "(objectClass=user)"
        search.PropertiesToLoad = New String() {"cn"}
        Dim failure As Exception = Nothing
        Dim completed As Action(Of Exception) = Sub(ex) failure = ex
        Dim searchCompleted As EventInfo = search.GetType().GetEvent("SearchCompleted")
        searchCompleted.AddEventHandler(search, [Delegate].CreateDelegate(searchCompleted.EventHandlerType, completed.Target, completed.Method))
        search.StartSearch()
        Assert.NotNull(failure)
    End Sub

    ' The address book against the directory of this machine: stubs/samba/start-dc.sh starts a
    ' Samba AD DC on 127.0.0.1 (as root), and the logged-on user's DNS domain points there.
    <Fact>
    Public Sub AddressBookListsTheDirectoryAndMailsThePickedRecipients()
        Dim root As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until File.Exists(Path.Combine(root, "stubs", "samba", "start-dc.sh"))
            root = Path.GetDirectoryName(root.TrimEnd("/"c))
        Loop
        Dim dc As Process = Process.Start("/bin/bash", """" & Path.Combine(root, "stubs", "samba", "start-dc.sh") & """")
        dc.WaitForExit()
        Assert.Equal(0, dc.ExitCode)
        Environment.SetEnvironmentVariable("USERDNSDOMAIN", "127.0.0.1")
        Dim picked As String = Nothing
        Try
            Assert.Equal(SendStatus.EMAILSENT, ShowMailWindow(
                Function()
                    Dim mail As Form = Window("E_MailWindow")
                    If mail Is Nothing Then Return False
                    mail.BeginInvoke(New Action(AddressOf Ctl(Of Button)(mail, "cmdAddressBook").PerformClick))
                    Return True
                End Function,
                Function()
                    Dim picker As Form = Window("RecipientPickerDialog")
                    If picker Is Nothing OrElse Ctl(Of ToolStrip)(picker, "ToolStrip1").Items("ClearButton").Text <> "Clear" Then Return False
                    Dim list As ListView = Ctl(Of ListView)(picker, "RecipientsListview")
                    Assert.Equal(New String() {"Alice Archer | CN=Alice Archer,CN=Users,DC=selleto,DC=test",
                                               "Bob Baker | CN=Bob Baker,CN=Users,DC=selleto,DC=test",
                                               "Report Readers | CN=Report Readers,CN=Users,DC=selleto,DC=test"},
                                 list.Items.Cast(Of ListViewItem).Select(Function(i) i.Text & " | " & i.SubItems(1).Text).OrderBy(Function(i) i).ToArray())
                    For Each item As ListViewItem In list.Items
                        item.Selected = item.Text <> "Bob Baker"
                    Next
                    Ctl(Of Button)(picker, "OK_Button").PerformClick()
                    Return True
                End Function,
                Function()
                    picked = Ctl(Of RichTextBox)(Window("E_MailWindow"), "txtToAddress").Text
                    Return True
                End Function,
                Send("HTML", False)))
        Finally
            Environment.SetEnvironmentVariable("USERDNSDOMAIN", Nothing)
            Process.Start("/bin/bash", """" & Path.Combine(root, "stubs", "samba", "stop-dc.sh") & """").WaitForExit()
        End Try

        Assert.Equal(New String() {"Alice Archer", "Report Readers"}, picked.Split(";"c).Select(Function(n) n.Trim()).OrderBy(Function(n) n).ToArray())
        Assert.Equal(New String() {"alice.archer@selleto.test", "report.readers@selleto.test"}, Received(1, "to.txt").Split(";"c).OrderBy(Function(a) a).ToArray())
        Assert.Contains("<td>host01</td>", Received(1, "Disk Usage.html"))
    End Sub

End Class
