Imports System.IO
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

    Private Function NewMailer() As Mailer
        Dim mailer As New Mailer("Admin Report Kit", "SELLETO", "7.4.1", "Disk Usage", Path.Combine(_folder, "export"), Path.Combine(_folder, "SELLETOErrorLog.Log"), False, 10, "127.0.0.1", "reports@example.com")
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

    <Fact>
    Public Sub InvalidToAddressIsRefusedAndNothingIsSent()
        Assert.False(NewMailer().SendMailInScheduleMode(Hosts(), "ops@example.com; ops@example", "Nightly report", "See attached.", "CSV", False))
        Assert.Contains("Not a valid To address:  ops@example", File.ReadAllText(Path.Combine(_folder, "SELLETOErrorLog.Log")))
        Assert.Empty(Directory.GetDirectories(_inbox))
    End Sub

End Class
