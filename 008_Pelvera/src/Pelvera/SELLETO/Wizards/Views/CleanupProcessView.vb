' Runs the uninstall wizard's cleanup step. Start disables the wizard buttons and runs DoCleanup
' on a new thread. DoCleanup deletes the scheduled tasks listed in the ARKInfo.src database, then
' deletes the stored Windows-password credential of each stored profile. Only when both steps
' report success does it remove the files, folders and desktop shortcuts under the install-state
' ProgramData folder. Progress text travels through the ProcessStatusUpdate event, which this view
' handles itself on the UI thread. When the work ends, whether or not it succeeded, Finish is
' enabled again and the IWizardClose callback is called.
Imports System.Runtime.InteropServices
Imports System.Security.Permissions
Imports Pelvera.Office.Application
Imports Pelvera.Office.Application.Configuration
Imports Pelvera.Office.Application.UI
Imports Pelvera.Office.Application.Logging
Imports Pelvera.Office.Application.Schedule
Imports Pelvera.Office.Application.WindowsManagement
Imports System.IO
Imports ADODB.OleDb
Imports System.Data

Imports Pelvera.Office.EventProvider
Namespace Pelvera.SELLETO.Wizards.Views
''' <summary>
''' CleanupProcessView Class.
''' </summary>
''' <remarks></remarks>
Friend Class CleanupProcessView
    Inherits Pelvera.Office.Application.UI.FormView
    Implements Pelvera.Office.Application.UI.IWizardViewTransition
    Implements Pelvera.Office.Application.UI.IProcessStatusUpdatable
    ''' <summary>
    ''' Flags from this object decide which cleanup steps run; each step reads them rather than
    ''' receiving them as arguments.
    ''' </summary>
    Private _cleanupSettings As CleanupSettings
    ''' <summary>
    ''' Called from DoCleanup's Finally block, so it runs on the worker thread, not the UI thread.
    ''' </summary>
    Private _wizardClose As IWizardClose

    ''' <summary>
    ''' All three start True; Start clears them, and DoCleanup later sets only _canFinish back, so
    ''' Cancel and Back stay disabled after cleanup.
    ''' </summary>
    Private _canCancel As Boolean = True
    Private _canFinish As Boolean = True
    Private _canBack As Boolean = True

    ''' <summary>
    ''' Initializes a new instance of the CleanupProcessView class.
    ''' </summary>
    ''' <param name="viewName">Name of the view.</param>
    ''' <remarks></remarks>
    Friend Sub New(ByVal viewName As String, ByVal settings As CleanupSettings, ByVal wizardClose As IWizardClose)
        MyBase.New(viewName)

        ' Set the give settings
        _cleanupSettings = settings
        _wizardClose = wizardClose
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
    End Sub

    ''' <summary>
    ''' Reports the mutable flag, so the value changes once Start has run.
    ''' </summary>
    Public ReadOnly Property SupportsCancel() As Boolean Implements Office.Application.UI.IWizardViewTransition.SupportsCancel
        Get
            Return _canCancel
        End Get
    End Property

    Public ReadOnly Property SupportsFinish() As Boolean Implements Office.Application.UI.IWizardViewTransition.SupportsFinish
        Get
            Return _canFinish
        End Get
    End Property

    Public ReadOnly Property SupportsBack() As Boolean Implements Office.Application.UI.IWizardViewTransition.SupportsBack
        Get
            Return _canBack
        End Get
    End Property

    ''' <summary>
    ''' Next is never offered from this view; the wizard moves on only through Finish.
    ''' </summary>
    Public ReadOnly Property SupportsNext() As Boolean Implements Office.Application.UI.IWizardViewTransition.SupportsNext
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Back is allowed without validating this view first.
    ''' </summary>
    Public ReadOnly Property ValidateOnBack() As Boolean Implements Office.Application.UI.IWizardViewTransition.ValidateOnBack
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Starts this instance.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Start()
        ' Only the setup steps are covered here; errors inside DoCleanup are handled on the worker
        ' thread.
        Try

            ' The progress bar is made visible before the worker starts, so status updates have
            ' somewhere to appear.
            CleanupProgress.Visible = True

            'Disable the wizard control
            _canCancel = False
            ' All three button flags are cleared while the cleanup runs.
            _canFinish = False
            _canBack = False
            ' The flags must be cleared before this request because the Supports properties return
            ' them directly.
            Navigator.SendInvalidateRequest(Me)
            ' Repaints at once so the disabled state shows before the worker thread begins.
            Me.Refresh()

            'Launch the clean up process in a brand new thread
            Dim t As Threading.Thread = New Threading.Thread(AddressOf DoCleanup)
            ' Start returns at once. The Catch below covers only the setup steps, and DoCleanup
            ' logs its own errors on the new thread.
            t.Start()

        Catch ex As Exception
            ' Display the exception to the user
            Dim extraMsg As String = String.Empty
            ' Appends the inner exception's message after a blank line, when there is one.
            If ex.InnerException IsNot Nothing Then
                extraMsg = vbCrLf + vbCrLf + ex.InnerException.Message
            End If

            ' Failures here are only shown to the user; the wizard stays on this view with its
            ' buttons already disabled.
            MessageBox.Show(ex.Message + extraMsg, "SELLETO Uninstall Wizard", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    ''' <summary>
    ''' This method does the actual cleanup.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub DoCleanup()
        'Execute the actual cleanup
        Try
            ' Both steps run on separate lines, so profile cleanup still happens when task cleanup
            ' reports failure.
            Dim tasksCleaned As Boolean = CleanScheduledTasks()
            Dim profilesCleaned As Boolean = CleanStoredUserProfiles()
            ' File and folder removal is skipped unless both earlier steps returned True. Both
            ' also return True when the settings flags turn them off.
            If tasksCleaned AndAlso profilesCleaned Then
                CleanTaskEntries()
            End If
        Catch ae As Exception
            ' Only errors that escape the individual step methods reach here; each step also logs
            ' and catches its own errors.
            ErrorLog.ActiveErrorLogWriter.WriteToLog("TaskCleaner.Startup", "DoCleanup", "Could not complete the cleanup process", ae.Message)
        Finally
            ' Re-enables Finish before the callback, so the wizard can be closed even after an
            ' error.
            _canFinish = True
            _wizardClose.Finish()
        End Try
    End Sub

    ''' <summary>
    ''' Clean Report Launcher Scheduled tasks listed in the ARKInfo.src.
    ''' </summary>
    ''' <returns>Returns success or failure</returns>
    ''' <remarks></remarks>
    Public Function CleanScheduledTasks() As Boolean
        ' The function name serves as the result variable. It stays True when the database cannot
        ' be opened or the settings skip this step; only caught exceptions set it to False.
        CleanScheduledTasks = True
        Dim objSchMg As Object
        Dim dTab As DataTable = Nothing
        Dim dRow As DataRow = Nothing
        Dim strTaskName As String = ""
        Dim oCn As OleDbConnection = Nothing
        Dim oAdp As OleDbDataAdapter = Nothing
        Dim ds As DataSet = Nothing
        Dim strInstallLocation As String

        ' The database file sits directly in the install-state ProgramData folder.
        strInstallLocation = RetrieveDataFromInstallState("ProgramData") & "\ARKInfo.src"

        Try
            'Open the ARKinfo.src file which contains the Schedule names 
            If OpenOLEDBConnection(oCn, strInstallLocation) Then
                ' The same gate as in CleanStoredUserProfiles: either setting enables task
                ' deletion.
                If _cleanupSettings.CleanupScheduleTasks Or _cleanupSettings.CleanupWorkerFiles Then
                    OnProcessStatusUpdate("Cleaning up scheduled tasks...")

                    oAdp = New OleDbDataAdapter("Select * From tblScheduleMain", oCn)
                    ds = New DataSet()
                    ' Loads every row of tblScheduleMain into a table named ResultTable.
                    oAdp.Fill(ds, "ResultTable")
                    If ds.Tables("ResultTable").Rows.Count > 0 Then
                        dTab = ds.Tables("ResultTable")
                        ' Created through late binding, so DeleteTask below is resolved only at
                        ' run time.
                        objSchMg = CreateObject("VSSSCHEDULEMGR.JobScheduler")
                        objSchMg.ScheduleHandle = "VSSSCHEDULEMGRLIB_1286"
                        For Each dRow In dTab.Rows
                            ' Each row has its own Try, so one failing task marks the result False
                            ' but does not stop the remaining rows.
                            Try
                                strTaskName = dRow.Item("TaskName").ToString() ' get the taskname
                                'Delete the task
                                If String.IsNullOrEmpty(strTaskName) = False AndAlso ScheduleTaskSettings.IsTaskExists(strTaskName, False) Then
                                    ' A running task is left in place and does not count as a
                                    ' failure.
                                    If ScheduleTaskSettings.IsTaskRunning(strTaskName) = False Then
                                        OnProcessStatusUpdate(String.Format("Deleting scheduled task '{0}'", strTaskName))
                                        objSchMg.DeleteTask(strTaskName) ' Delete the task from the TaskScheduler
                                    End If
                                End If
                            Catch ex As Exception
                                CleanScheduledTasks = False
                                ' strTaskName holds the task name of the failing row here.
                                ErrorLog.ActiveErrorLogWriter.WriteToLog("TaskCleaner.Startup", "CleanScheduledTasks", strTaskName, ex.Message)
                            End Try
                        Next
                    End If
                End If
            End If
        Catch ex As Exception
            ' Reached for errors outside the row loop, such as a failed query or failed COM object
            ' creation.
            CleanScheduledTasks = False
            ErrorLog.ActiveErrorLogWriter.WriteToLog("TaskCleaner.Startup", "CleanScheduledTasks", ex.Message)
        Finally
            ' The connection is closed here whether or not the deletion succeeded.
            If oCn.State <> ConnectionState.Closed Then
                oCn.Close()
                oCn = Nothing
            End If
            ' Disposes the table only when rows were found, since dTab is assigned only in that
            ' case.
            If dTab IsNot Nothing = True Then
                dTab.Dispose()
            End If
            dTab = Nothing
            ds = Nothing
            oAdp = Nothing
        End Try
    End Function

    ''' <summary>
    ''' clean stored user profiles.
    ''' </summary>
    ''' <returns>Returns success or failure</returns>
    ''' <remarks></remarks>
    Public Function CleanStoredUserProfiles() As Boolean
        ' Starts True and becomes False if any profile or the profile lookup fails.
        CleanStoredUserProfiles = True
        Dim profiles As System.Collections.Generic.List(Of String) = New System.Collections.Generic.List(Of String)()
        Try
            ' Either setting enables credential deletion, matching the gate in
            ' CleanScheduledTasks.
            If _cleanupSettings.CleanupScheduleTasks Or _cleanupSettings.CleanupWorkerFiles Then
                OnProcessStatusUpdate("Deleting stored user profiles...")
                'Retrieve the stored profiles
                profiles = ProfileManagerBase.GetProfiles()
                ' Each profile is handled independently; a failure is logged with the profile
                ' name.
                For Each profile In profiles
                    Try
                        OnProcessStatusUpdate(String.Format("Deleting stored user profile {0}'", profile))
                        ' Delete the stored credential of the profile
                        If StoredCredential.Exists(profile, StoredCredentialType.WindowsPassword) Then
                            StoredCredential.Delete(profile, StoredCredentialType.WindowsPassword)
                        End If
                    Catch ex As Exception
                        ' Marks the overall result as failed but keeps going with the next
                        ' profile.
                        CleanStoredUserProfiles = False
                        ErrorLog.ActiveErrorLogWriter.WriteToLog("TaskCleaner.Startup", "CleanStoredUserProfiles", profile, ex.Message)
                        ' Leaves the Catch block only; the For Each loop continues with the next
                        ' profile.
                        Exit Try
                    End Try
                Next
            End If
        Catch ex As Exception
            ' Reached when the profile list cannot be retrieved.
            CleanStoredUserProfiles = False
            ErrorLog.ActiveErrorLogWriter.WriteToLog("TaskCleaner.Startup", "CleanStoredUserProfiles", ex.Message)
        Finally
            profiles = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Clean Report Launcher files, folders and shortcuts.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub CleanTaskEntries()
        Dim AppPath As String
        Dim AppPathDesktop As String
        Dim delMDBpath As String
        Dim delARKpath As String
        Dim delSRCpath As String
        Dim delLSTpath As String
        Dim delDATpath As String
        Dim delCSVpath As String
        Dim delDirPath As String


        ' clean the files created in the application path
        If _cleanupSettings.CleanupWorkerFiles Then
            Try
                ' Remove the settings
                OnProcessStatusUpdate("Deleting Report settings information...")
                ' The same folder that holds ARKInfo.src, which CleanScheduledTasks has already
                ' read and closed.
                AppPath = RetrieveDataFromInstallState("ProgramData")

                ' First clean the files
                If File.Exists(AppPath + "\ARKInfo.src") Then
                    File.Delete(AppPath + "\ARKInfo.src")
                End If

                ' Remove the error log file.
                If File.Exists(AppPath + "\SELLETOErrorLog.Log") Then
                    File.Delete(AppPath + "\SELLETOErrorLog.Log")
                End If

                ' Delete the mdb,ark,src,lst,dat and csv files.
                If Directory.Exists(AppPath) Then
                    ' The file types are deleted one extension at a time, and each GetFiles call
                    ' runs after the previous deletions. For example, with a.mdb, b.csv and c.txt
                    ' in the folder, the mdb pass removes a.mdb, the csv pass removes b.csv, and
                    ' the final "*" pass finds only c.txt. A file that cannot be deleted stops the
                    ' whole sequence and jumps to the Catch block.
                    Dim delMDBFiles() As String = Directory.GetFiles(AppPath, "*.mdb")
                    Dim i As Integer
                    While i < delMDBFiles.Length
                        delMDBpath = delMDBFiles(i)
                        File.Delete(delMDBpath)
                        i += 1
                    End While
                    Dim delARKFiles() As String = Directory.GetFiles(AppPath, "*.ark")
                    Dim j As Integer
                    While j < delARKFiles.Length
                        delARKpath = delARKFiles(j)
                        File.Delete(delARKpath)
                        j += 1
                    End While
                    Dim delSRCFiles() As String = Directory.GetFiles(AppPath, "*.src")
                    Dim k As Integer
                    While k < delSRCFiles.Length
                        delSRCpath = delSRCFiles(k)
                        File.Delete(delSRCpath)
                        k += 1
                    End While
                    Dim delLSTFiles() As String = Directory.GetFiles(AppPath, "*.lst")
                    Dim l As Integer
                    While l < delLSTFiles.Length
                        delLSTpath = delLSTFiles(l)
                        File.Delete(delLSTpath)
                        l += 1
                    End While
                    Dim delDATFiles() As String = Directory.GetFiles(AppPath, "*.dat")
                    Dim m As Integer
                    While m < delDATFiles.Length
                        delDATpath = delDATFiles(m)
                        File.Delete(delDATpath)
                        m += 1
                    End While
                    Dim delCSVFiles() As String = Directory.GetFiles(AppPath, "*.csv")
                    Dim n As Integer
                    While n < delCSVFiles.Length
                        delCSVpath = delCSVFiles(n)
                        File.Delete(delCSVpath)
                        n += 1
                    End While
                    'Remove the rest of the files in the specified directory.
                    Dim delFiles() As String = Directory.GetFiles(AppPath, "*")
                    Dim o As Integer
                    While o < delFiles.Length
                        delCSVpath = delFiles(o)
                        File.Delete(delCSVpath)
                        o += 1
                    End While
                    'Remove all the sub-directories.
                    Dim AppPathDirectories() As String = Directory.GetDirectories(AppPath, "*", SearchOption.TopDirectoryOnly)
                    Dim p As Integer
                    While p < AppPathDirectories.Length
                        delDirPath = AppPathDirectories(p)
                        Directory.Delete(delDirPath, True)
                        p += 1
                    End While
                    'delete the shortcut created in Client machine.
                    If File.Exists(Environment.GetFolderPath(Environment.SpecialFolder.Desktop) + "\ARKWEv7.4.1.lnk") Then
                        File.Delete(Environment.GetFolderPath(Environment.SpecialFolder.Desktop) + "\ARKWEv7.4.1.lnk")
                    End If
                    ' Builds a shared desktop path from the parent of CommonApplicationData. For a
                    ' value such as X:\Users\Shared\Data, the parent X:\Users\Shared yields
                    ' X:\Users\Shared\Desktop.
                    AppPathDesktop = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)
                    AppPathDesktop = Path.GetDirectoryName(AppPathDesktop)
                    AppPathDesktop = AppPathDesktop + "\Desktop"
                    'delete the non-standard shortcut created in Desktop.
                    If File.Exists(AppPathDesktop + "\ARKWEv7.4.1.lnk") Then
                        File.Delete(AppPathDesktop + "\ARKWEv7.4.1.lnk")
                    End If
                    AppPathDesktop = Nothing
                End If
            Catch ex As Exception
                ' Failures are only logged; DoCleanup still calls Finish afterwards.
                ErrorLog.ActiveErrorLogWriter.WriteToLog("TaskCleaner.Startup", "CleanTaskEntries", ex.Message)
            Finally
                ' Runs whether or not the deletions succeeded and moves the process working
                ' directory to the user's desktop.
                Environment.CurrentDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
            End Try

        End If

    End Sub

#Region "Process Status Update Event"
    ' Object that gets updates ( this by default )
    Private WithEvents updatableObject As IProcessStatusUpdatable = Me

    ''' <summary>
    ''' Raised on the worker thread during cleanup; the view listens to its own event through
    ''' updatableObject.
    ''' </summary>
    Public Event ProcessStatusUpdate As IProcessStatusUpdatable.ProcessStatusUpdateEventHandler Implements IProcessStatusUpdatable.ProcessStatusUpdate

    ''' <summary>
    ''' Overload without a percentage; the event args built from the text alone supply
    ''' PercentageCompleted.
    ''' </summary>
    Public Sub OnProcessStatusUpdate(ByVal statusText As String) Implements IProcessStatusUpdatable.OnProcessStatusUpdate
        RaiseEvent ProcessStatusUpdate(Me, New ProcessStatusUpdateEventArgs(statusText))
    End Sub

    ''' <summary>
    ''' Overload that also carries a completion percentage for the progress bar.
    ''' </summary>
    Public Sub OnProcessStatusUpdate(ByVal statusText As String, ByVal percentageCompleted As Integer) Implements IProcessStatusUpdatable.OnProcessStatusUpdate
        RaiseEvent ProcessStatusUpdate(Me, New ProcessStatusUpdateEventArgs(statusText, percentageCompleted))
    End Sub

    ''' <summary>
    ''' Updates the giver control process status.
    ''' </summary>
    ''' <param name="sender">Sender.</param>
    ''' <param name="e">ProcessStatusUpdateEventArgs class object.</param>
    ''' <remarks></remarks>
    Private Sub updatableObject_ProcessStatusUpdate(ByVal sender As Object, ByVal e As ProcessStatusUpdateEventArgs) Handles updatableObject.ProcessStatusUpdate
        ' Events raised on the worker thread are marshalled back to the UI thread. Invoke blocks
        ' the worker until this handler has run again on the UI thread and updated the controls.
        If Me.InvokeRequired Then
            Me.Invoke(New IProcessStatusUpdatable.ProcessStatusUpdateEventHandler(AddressOf updatableObject_ProcessStatusUpdate), sender, e)
            Return
        End If
        CleanupProcessLabel.Text = e.StatusText
        ' Forces a repaint so each status message is visible even while updates arrive quickly.
        CleanupProcessLabel.Refresh()
        ' Copies the percentage straight into the progress bar, so it has to be a value the bar
        ' accepts.
        CleanupProgress.Value = e.PercentageCompleted
    End Sub
#End Region

    ''' <summary>
    ''' Retrieves Schedule task table
    ''' </summary>
    ''' <returns>Returns the success or failure</returns>
    ''' <remarks></remarks>
    Private Function GetScheduleTaskTable() As Boolean
        Dim adp As OleDbDataAdapter = Nothing
        Dim cn As OleDbConnection = Nothing
        Dim ds As DataSet = Nothing
        Dim ConStr As String = ""
        ConStr = RetrieveDataFromInstallState("ProgramData")
        OpenOLEDBConnection(cn, ConStr)
        adp = New OleDbDataAdapter("Select * From tblScheduleMain", cn)
        ds = New DataSet()
        adp.Fill(ds, "ResultTable")
        If ds.Tables("ResultTable").Rows.Count > 0 Then
            Dim dTab As DataTable
            dTab = ds.Tables("ResultTable")
        End If
    End Function

    ''' <summary>
    ''' Open OLEDBConnection 
    ''' </summary>
    ''' <param name="dbConnection">OLE DB Connection</param>
    ''' <param name="DataSource">DataSource of a database</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function OpenOLEDBConnection(ByRef dbConnection As OleDbConnection, ByVal DataSource As String) As Boolean
        ' Returns False instead of throwing, so callers only need to check the result.
        OpenOLEDBConnection = False
        Try
            ' Opens the file at DataSource as a database through the Jet OLE DB 4.0 provider.
            ' dbConnection is assigned before Open, so the caller gets the object back even when
            ' opening fails.
            dbConnection = New OleDbConnection("Provider = Microsoft.jet.oledb.4.0; data source = " + DataSource)
            dbConnection.Open()
            OpenOLEDBConnection = True
        Catch ex As Exception
            OpenOLEDBConnection = False
            ' Leaves the Catch block with the result still False; the exception is neither logged
            ' nor rethrown.
            Exit Try
        End Try
    End Function

End Class


End Namespace
