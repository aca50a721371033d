' Runs the application's startup and shutdown around a saved connection file. At startup it stops
' the program unless the required DLLs and an evaluation component are present, runs the
' evaluation and MDAC checks behind a splash form, initializes, sets the error log writer, and
' loads connection details from ConnectionDetails.xml under ProfileSettings. At shutdown it writes
' them back to the same file.
Namespace My

    Partial Class MyApplication

        Private Sub MyApplication_Shutdown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shutdown
            ' This writes to the same path that startup reads, so the connection details persist
            ' from one session to the next.
            WriteExistingConnection(IO.Path.Combine(CurrentPath("ProfileSettings", True), "ConnectionDetails.xml"))
            objADconnectionManager = Nothing
        End Sub

        Private Sub MyApplication_Startup(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) Handles Me.Startup

            Try
                ' Check for necessary DLLs
                If Not CheckRequiredDlls() Then
                    End
                End If

                ' Try to create the license
                Err.Clear()
                Dim oEval As Object = CreateObject("FennodexARK70Lic.Fennodex_ARK70Evaluation")

                ' If the evaluation object can't be created, the program ends here, before any
                ' form is shown.
                If Err.Number > 0 Or oEval Is Nothing Then
                    MsgBox("Unable to create evaluation component.", vbCritical, "SELLETO")
                    End
                End If

                ' The zero size keeps the splash form invisible while CheckEval runs.
                frmSplash.Height = 0
                frmSplash.Width = 0
                frmSplash.Show()
                CheckEval(False)
                frmSplash.Close()
                ' Close disposes the default instance, so this access creates a new splash form at
                ' its designed size.
                frmSplash.Show()
                CheckMDAC()
                Initialize()
                ' The wizard and status classes of Pelvera.Office.Application log into the program's own error log.
                Global.Pelvera.Office.Application.Logging.ErrorLog.ActiveErrorLogWriter = New Global.Pelvera.Office.Application.Logging.ErrorLogWriter(CurrentPath("SELLETOErrorLog.Log"), gCStrProductShortName, gCStrProductLongName, "7.4.1")

                ReadExistingConnection(IO.Path.Combine(CurrentPath("ProfileSettings", True), "ConnectionDetails.xml"))
                ' Setting the value one day before now makes the tree appear a day old from the
                ' start.
                TreeLastRefreshed = DateAdd(DateInterval.Day, -1, Now())
                frmSplash.Close()
                frmSplash = Nothing
            Catch ex As Exception
                ' Any exception during startup is logged under "Main Startup" and ends the
                ' program.
                WriteToLog(Err.Number, Err.Description, "Main Startup", "Application startup Event")
                End
            End Try

        End Sub

        Private Sub MyApplication_StartupNextInstance(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupNextInstanceEventArgs) Handles Me.StartupNextInstance

        End Sub

        Private Sub MyApplication_UnhandledException(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs) Handles Me.UnhandledException

        End Sub

    End Class

End Namespace
