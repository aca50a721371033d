Imports Pelvera.Office.Application.UI
Imports Pelvera.SELLETO.Wizards
Imports Pelvera.SELLETO.Wizards.Views

Namespace SELLETOTaskCleaner
    ''' <summary>
    ''' The uninstall wizard's steps: Welcome, CleanupOptions, CleanupProcess, all sharing one
    ''' CleanupSettings.
    ''' </summary>
    Friend Class CleanupWizardNavigator
        Inherits NavigatorBase
        Private _cleanupSettings As CleanupSettings
        Private _wizardClose As IWizardClose

        Public Sub New(ByVal containerPanel As Panel, ByVal settings As CleanupSettings, ByVal wizardClose As IWizardClose)
            MyBase.New(containerPanel)
            Me.IsWelcomeViewAttached = True
            _cleanupSettings = settings
            _wizardClose = wizardClose
        End Sub

        Protected Overrides Function CreateFormView(ByVal viewName As String) As FormView
            Dim objFrmView As FormView = Nothing
            Select Case viewName
                Case "Welcome"
                    objFrmView = New WelcomeView(viewName, _cleanupSettings)
                Case "CleanupOptions"
                    objFrmView = New CleanupOptionsView(viewName, _cleanupSettings)
                Case "CleanupProcess"
                    objFrmView = New CleanupProcessView(viewName, _cleanupSettings, _wizardClose)
            End Select
            Return objFrmView
        End Function

        Protected Overrides Sub Initialize()
            ViewNames.AddLast("Welcome")
            ViewNames.AddLast("CleanupOptions")
            ViewNames.AddLast("CleanupProcess")
        End Sub
    End Class
End Namespace
