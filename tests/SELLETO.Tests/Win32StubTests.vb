Imports System.IO
Imports ArkDomainScanner70
Imports Pelvera.Office.Application.Logging

' The Windows DLL stand-in (stubs/win32): the account profile wizard of 009 locks and releases
' window updates with user32's LockWindowUpdate while it swaps in its first step (NavigatorBase of
' 014, then ServerSelection of 009). Under Mono these calls reach libwin32stub.so through the
' dllmaps beside each assembly.
<Collection("ErrorLog")>
Public Class Win32StubTests

    <Fact>
    Public Sub AccountProfileWizardOpensOnItsFirstStepAndCloses()
        Dim logFile As String = Path.Combine(Path.GetTempPath(), "SELLETOErrorLog-" & Guid.NewGuid().ToString("N") & ".Log")
        ' What the program sets at startup.
        ErrorLog.ActiveErrorLogWriter = New ErrorLogWriter(logFile, "SELLETO", "Admin Report Kit for Windows Enterprise", "7.4.1")
        Try
            Dim info As New UserProfileInfo
            info.AppPath = Path.GetTempPath()
            info.ErrorLogFileName = logFile
            info.ProfileObject = New UserProfile With {.AppPath = info.AppPath, .ErrorLogFileName = logFile}

            Using frm As New frmAccountProfile(info)
                frm.Show()
                Assert.True(frm.Visible)
                Assert.Equal("Step 1 of 2:  Select servers to view Users and Groups", frm.lblStep.Text)
                frm.Close()
            End Using
            If File.Exists(logFile) Then Assert.DoesNotContain("LockWindowUpdate", File.ReadAllText(logFile))
        Finally
            ErrorLog.ActiveErrorLogWriter = Nothing
            File.Delete(logFile)
        End Try
    End Sub

End Class
