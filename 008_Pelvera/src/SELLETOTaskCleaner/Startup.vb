Imports Pelvera.Office.Application.Logging

Namespace SELLETOTaskCleaner
    ''' <summary>
    ''' SELLETOTaskCleaner.exe: the SELLETO Uninstall Wizard. The views log into the program's error
    ''' log in its data folder.
    ''' </summary>
    Friend Module Startup
        Public Sub Main()
            Application.EnableVisualStyles()
            ErrorLog.ActiveErrorLogWriter = New ErrorLogWriter(RetrieveDataFromInstallState("ProgramData") & "\SELLETOErrorLog.Log", "SELLETO", "Admin Report Kit for Windows Enterprise", "7.4.1")
            Application.Run(New frmCleanupWizard())
        End Sub
    End Module
End Namespace
