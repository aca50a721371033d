' Wizard page that collects the uninstall cleanup choices from checkboxes. Its Back, Next and
' Finish buttons depend on whether the Navigator has neighbouring view names. Validate only lets
' the user move on once at least one of the two main options is checked. Save then writes the
' choices into the CleanupSettings object given to the constructor.
Imports Pelvera.Office.Application.UI
Imports Pelvera.Office.Application.Logging

Namespace SELLETOTaskCleaner
	Friend Class CleanupOptionsView
		Inherits FormView
		Implements IWizardViewTransition

		''' <summary>
		''' Save writes the user's choices into this caller-supplied settings instance.
		''' </summary>
		Private _cleanupSettings As CleanupSettings
		Friend Sub New(ByVal title As String, ByVal cleanupSettingsOption As CleanupSettings)
			MyBase.New(title)

			Me._cleanupSettings = cleanupSettingsOption
			Me.InitializeComponent()

		End Sub


		Public ReadOnly Property SupportsCancel() As Boolean Implements Pelvera.Office.Application.UI.IWizardViewTransition.SupportsCancel
			Get
				Return True
			End Get
		End Property

		Public ReadOnly Property SupportsFinish() As Boolean Implements Pelvera.Office.Application.UI.IWizardViewTransition.SupportsFinish
			Get
				' Finish is offered only on the last page, where no next view is named.
				Return (Me.Navigator.NextViewName = String.Empty)
			End Get

		End Property

		Public ReadOnly Property SupportsBack() As Boolean Implements Pelvera.Office.Application.UI.IWizardViewTransition.SupportsBack
			Get

				' Back is available whenever a previous view name exists.
				Return (Not (Me.Navigator.PreviousViewName = String.Empty))
			End Get

		End Property

		Public ReadOnly Property SupportsNext() As Boolean Implements Pelvera.Office.Application.UI.IWizardViewTransition.SupportsNext
			Get

				Return (Not (Me.Navigator.NextViewName = String.Empty))
			End Get

		End Property

		Public ReadOnly Property ValidateOnBack() As Boolean Implements Pelvera.Office.Application.UI.IWizardViewTransition.ValidateOnBack
			Get

				' Going back skips Validate, so the user can leave with nothing checked.
				Return False
			End Get

		End Property

		Public Overrides Function Validate() As Boolean

			If (Me.CleanupWorkerFilesOption.Checked Or Me.UninstallNTFSAuditorOption.Checked) Then
				Return True
			Else
				' Returning False after the message keeps the wizard on this page.
				MessageBox.Show("Select atleast one cleanup option to proceed", "SELLETO Uninstall Wizard", MessageBoxButtons.OK, MessageBoxIcon.Information)
				Return False
			End If

		End Function
		Public Overrides Sub Save()

			Try
				'Initialize the cleanup settings object
				Me._cleanupSettings.CleanupScheduleTasks = Me.CleanupWorkerFilesOption.Checked
				' These two flags are fixed whatever the checkboxes say.
				Me._cleanupSettings.CleanupStoredProfiles = False
				Me._cleanupSettings.CleanupWorkerFiles = Me.CleanupWorkerFilesOption.Checked
				Me._cleanupSettings.UninstallProduct = True
                ' Whole-database cleanup needs both boxes, so checking only
                ' CleanEntireDatabaseOption gives False.
                Me._cleanupSettings.CleanUpEntireDatabase = Me.CleanupWorkerFilesOption.Checked AndAlso Me.CleanEntireDatabaseOption.Checked

			Catch ex As Exception
				' The error is logged and swallowed, and the Finally block still runs the base
				' Save.
				ErrorLog.ActiveErrorLogWriter.WriteToLog(Me.GetType.Name, "Save", ex.Message)
			Finally
				MyBase.Save()
			End Try
		End Sub


		Private Sub UninstallScreenshotManagerOption_Checked(ByVal sender As Object, ByVal e As System.EventArgs) Handles UninstallNTFSAuditorOption.CheckedChanged

            ' This runs when UninstallNTFSAuditorOption changes, yet it enables the database
            ' option from the worker-files checkbox.
            Me.CleanEntireDatabaseOption.Enabled = Me.CleanupWorkerFilesOption.Checked
			IsDirty = True
		End Sub

	End Class
End Namespace
