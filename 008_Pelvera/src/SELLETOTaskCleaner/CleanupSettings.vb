''' <summary>
''' The clean-up choices of the wizard: CleanupOptionsView.Save sets them, CleanupProcessView reads
''' them. One instance is shared by all the views of a wizard run.
''' </summary>
Friend Class CleanupSettings
    Public CleanupScheduleTasks As Boolean
    Public CleanupStoredProfiles As Boolean
    Public CleanupWorkerFiles As Boolean
    Public UninstallProduct As Boolean
    Public CleanUpEntireDatabase As Boolean
End Class
