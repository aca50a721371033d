' Collects folder or file permission data for a list of shared folders on behalf of one report,
' and records a per-folder collection status afterwards. Old rows are cleared first, then each
' non-blank folder's stored options and previous status are read from the database, and the user
' may be asked whether to refresh a canceled run. Accepted folders go into four parallel arrays.
' These are passed either to a late-bound resources object or to a built-in reports object,
' depending on the report ID and object type. Each folder is then marked "D", or with the cancel
' text, which stops the marking.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports ValroTro
Partial Public Class Reports

    ''' <summary>
    ''' Inputs are ByRef, and CollectionStatus returns the last cancel text seen. varSharedFolders
    ''' is used only when it is a non-Nothing array; otherwise nothing is collected.
    ''' </summary>
    Private Sub CollectSharedFolderPermissions(ByRef strReportID As String, ByRef WndHandle As Integer, ByRef ABForced As Boolean, ByRef ObjectType As ObjectTypeEnum, Optional ByRef varSharedFolders As Object = Nothing, Optional ByRef CollectionStatus As String = Nothing)

        ' Any runtime error, including one raised inside the late-bound backend calls, jumps to
        ' ErrLabel, which logs it and leaves through xQuit.
        On Error GoTo ErrLabel
        'Reset the following variables for each folder collection
        Dim varPermReportOptions As Object
        Dim varFolders() As Object = Nothing
        Dim varFilesFolder() As Object = Nothing
        Dim varPermission() As Object = Nothing
        Dim TempText As String
        Dim CollectStatus As String
        Dim strFolderLevel As String
        Dim FolderPermissionReportOptions As Boolean
        Dim tmpState As Boolean
        Dim SubfolderCount As Short
        Dim f_i As Short
        Dim PermissionAnswer As System.Windows.Forms.DialogResult
        Dim j As Short
        Dim k As Short
        Dim l As Short
        Dim varShareNames() As String
        Dim varFolderLevel() As Object
        Dim strErrLoc As String

        CollectStatus = ""
        strFolderLevel = ""
        varFolderLevel = Nothing
        ' Resets the grid's columns before any new data is gathered.
        MObj_DataHandler.GGrid.ColumnCount = 0
        strErrLoc = MObj_DataHandler.DbName(USER_AND_SHARE_ENUM_RESOURCE_NAME)
        ' On a forced run, the whole Tables set and this report's status rows are cleared if at
        ' least one folder entry is non-blank. The clearing is repeated for each such entry and
        ' each table.
        If ABForced = True Then
            If IsNothing(varSharedFolders) = False And IsArray(varSharedFolders) = True Then
                For f_i = 0 To UBound(varSharedFolders)
                    If Trim(varSharedFolders(f_i)) <> "" Then
                        For j = 0 To UBound(Tables)
                            Zap(Tables(j), MObj_DataHandler.DbName("."))
                            Zap("tblStatus", MObj_DataHandler.DbName("."), "ReportName = " & Quotes(strReportID))
                        Next j
                    End If
                Next
            End If
        End If

        k = 0
        l = 0
        ' This report ID always starts from empty status and permission tables, whether forced or
        ' not.
        If strReportID = "Report213" Then
            Zap("tblStatus", MObj_DataHandler.DbName("."), "ReportName =" & Quotes(strReportID))
            Zap("[tblFolders-Users-FolderPermissions]", MObj_DataHandler.DbName("."))
            Zap("[tblFolders-User-FolderPermissionsSecurity]", MObj_DataHandler.DbName("."))
        End If
        If IsNothing(varSharedFolders) = False And IsArray(varSharedFolders) = True Then
            ' The report-level option is read once and shared by every folder; it also becomes the
            ' last field of each status key.
            Call GetFolderPermReportLevelOptions(MObj_DataHandler.DbName("."), strReportID, FolderPermissionReportOptions)
            For f_i = 0 To UBound(varSharedFolders)
                If Trim(varSharedFolders(f_i)) <> "" Then
                    ' Fills tmpState, SubfolderCount and strFolderLevel for this folder; these
                    ' feed both the status key and the parallel arrays.
                    Call GetFolderOptionsForSharedFolder(varSharedFolders(f_i), MObj_DataHandler.DbName("."), strReportID, tmpState, SubfolderCount, strFolderLevel)
                    ' Collect the status string if the folder was canceled in previous collection
                    ' or last collection did not meet the data collection requirement
                    TempText = varSharedFolders(f_i) & "|" & tmpState & "|" & SubfolderCount & "|" & FolderPermissionReportOptions
                    ' The key has the form folder|state|count|options, e.g. "Data|True|3|False".
                    ' The same key is rebuilt later when the status is written.
                    GetBuiltinReportStatus(TempText, strReportID, MObj_DataHandler.DbName("."), CollectStatus)
                    ' PermissionAnswer is declared outside the loop, so an answer given for one
                    ' folder carries over to later folders that have no canceled status.
                    If CollectStatus = "C" Then
                        'Ask the user for refresh/overwrite the data in case of the data collection is not completed
                        PermissionAnswer = MessageBox.Show("The previous data collection was canceled." & Chr(13) & Chr(10) & "Do you want to refresh data ?", "SELLETO", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                    End If
                    ' Before any prompt, PermissionAnswer holds its default value, so the Else
                    ' branch adds the folder the same way Yes does.
                    If PermissionAnswer = System.Windows.Forms.DialogResult.Yes Then
                        'Update the folder names in the array that needs permission for
                        k = k + 1
                        ' ReDim Preserve to k leaves one spare slot. For example, two folders give
                        ' k = 2 and a length of 3, with indexes 0 and 1 filled and index 2 left
                        ' empty. All four arrays must stay index-aligned.
                        ReDim Preserve varFolders(k)
                        varFolders(k - 1) = varSharedFolders(f_i)
                        ReDim Preserve varFilesFolder(k)
                        varFilesFolder(k - 1) = tmpState
                        ReDim Preserve varPermission(k)
                        varPermission(k - 1) = SubfolderCount
                        ReDim Preserve varFolderLevel(k)
                        varFolderLevel(k - 1) = strFolderLevel
                    ElseIf PermissionAnswer = System.Windows.Forms.DialogResult.No Then
                        ' Answering No abandons the whole collection, including folders already
                        ' accepted; no backend call and no status update happen.
                        Exit Sub
                    Else
                        k = k + 1
                        ReDim Preserve varFolders(k)
                        varFolders(k - 1) = varSharedFolders(f_i)
                        ReDim Preserve varFilesFolder(k)
                        varFilesFolder(k - 1) = tmpState
                        ReDim Preserve varPermission(k)
                        varPermission(k - 1) = SubfolderCount
                        ReDim Preserve varFolderLevel(k)
                        varFolderLevel(k - 1) = strFolderLevel
                    End If

                End If
            Next
        End If
        ' This Array is maintained in the same order
        ' for varFolders - Folder Names
        '     varFilesFolder - Files
        '     varPermission - Permission

        If k > 0 Then
            ' Created only when at least one folder was accepted; its properties tie progress,
            ' folder-name and cancel reporting to existing window handles.
            varPermReportOptions = VB.CreateObject("ARKRpt70.Resources")
            varPermReportOptions.WndHandle = WndHandle
            varPermReportOptions.ErrorLogFileName = MObj_DataHandler.GStr_Path & "SELLETOErrorLog.Log"
            varPermReportOptions.DBFileName = MObj_DataHandler.DbName(".")
            varPermReportOptions.ReportID = strReportID
            varPermReportOptions.ReportStatusWndHandle = PermissionsReportStatusWindowHandle
            varPermReportOptions.FolderNameWndHandle = PermissionsReportFolderNameWindowHandle
            varPermReportOptions.ReportCancelStatus = PermissionsReportCancelWindowHandle
            ' Removes earlier permission rows for exactly the folders about to be recollected.
            DeleteFolderPermissionData(strReportID, varFolders, MObj_DataHandler.DbName("."))
            ' The first two entries of the Tables copy are handed to the backend calls; fewer than
            ' two entries raises an error and goes to ErrLabel.
            varShareNames = Tables.Clone
            If ObjectType = ObjectTypeEnum.ObjectTypeFolders Then

                ' Folder reports other than these two IDs use the resources object's array-based
                ' call, and the backend loops over the folders itself.
                If strReportID <> "Report214" And strReportID <> "Report224" Then
                    'Always pass the shared folders as array to get permissions API and the 
                    ' Backend will collect the permissions in a loop for folders
                    varPermReportOptions.GetFolderPermissions(varFolders, varFilesFolder, varPermission, _
                    varShareNames(0), varShareNames(1), FolderPermissionReportOptions)
                ElseIf strReportID = "Report214" Or strReportID = "Report224" Then
                    ' For these IDs, the resources object is replaced by a built-in reports
                    ' object, which also takes the folder-level array.
                    varPermReportOptions = New ValroTro.BuiltinReports
                    varPermReportOptions.AppPath = GStr_AppPath
                    varPermReportOptions.ReportId = strReportID
                    varPermReportOptions.ConnectionMGRObject = objConnectionMGR
                    varPermReportOptions.ErrorLogFileName = MObj_DataHandler.GStr_Path & "SELLETOErrorLog.Log"
                    varPermReportOptions.MainWindowHandle = PermissionsReportFolderNameWindowHandle

                    ' A non-zero window handle selects interactive mode with the on-screen text
                    ' boxes and cancel control; zero selects the export text boxes.
                    If WndHandle <> 0 Then
                        varPermReportOptions.IsInteractive = "Y"
                        varPermReportOptions.PermissionReportFolderTexboxORG = PermissionReportFolderTexbox
                        varPermReportOptions.PermissionReportFolderProcessingTexboxORG = PermissionReportFolderProcessingTexbox
                        varPermReportOptions.PermissionReportCancel = PermissionReportCancel
                    Else
                        varPermReportOptions.PermissionReportFolderProcessingTexboxORG_PowerExport = PermissionReportFolderProcessingTexbox_PowerExport
                        varPermReportOptions.PermissionReportFolderTexboxORG_PowerExport = PermissionReportFolderTexbox_PowerExport
                        varPermReportOptions.IsInteractive = "N"
                    End If
                    varPermReportOptions.GetShareFolderPermissions(varFolders, varFilesFolder, varPermission, varShareNames(0), varShareNames(1), FolderPermissionReportOptions, varFolderLevel)
                End If
            ElseIf ObjectType = ObjectTypeEnum.ObjectTypeFiles Then
                ' File reports follow the same split: these two IDs use the built-in reports
                ' object, and all others use GetFilePermissions.
                If strReportID <> "Report215" And strReportID <> "Report225" Then
                    varPermReportOptions.GetFilePermissions(varFolders, varFilesFolder, varPermission, varShareNames(0), varShareNames(1), FolderPermissionReportOptions)
                Else

                    varPermReportOptions = New ValroTro.BuiltinReports
                    varPermReportOptions.AppPath = GStr_AppPath
                    varPermReportOptions.ReportId = strReportID
                    varPermReportOptions.ConnectionMGRObject = objConnectionMGR
                    varPermReportOptions.ErrorLogFileName = MObj_DataHandler.GStr_Path & "SELLETOErrorLog.Log"
                    varPermReportOptions.MainWindowHandle = PermissionsReportFolderNameWindowHandle

                    If WndHandle <> 0 Then
                        varPermReportOptions.IsInteractive = "Y"
                        varPermReportOptions.PermissionReportFolderTexboxORG = PermissionReportFolderTexbox
                        varPermReportOptions.PermissionReportFolderProcessingTexboxORG = PermissionReportFolderProcessingTexbox
                        varPermReportOptions.PermissionReportCancel = PermissionReportCancel

                    Else
                        varPermReportOptions.IsInteractive = "N"
                        varPermReportOptions.PermissionReportFolderProcessingTexboxORG_PowerExport = PermissionReportFolderProcessingTexbox_PowerExport
                        varPermReportOptions.PermissionReportFolderTexboxORG_PowerExport = PermissionReportFolderTexbox_PowerExport

                    End If
                    varPermReportOptions.GetShareFilePermissions(varFolders, varFilesFolder, varPermission, varShareNames(0), varShareNames(1), FolderPermissionReportOptions, varFolderLevel)
                End If
            End If
            ' Walks the accepted folders, including the spare trailing slot, which is skipped
            ' because its trimmed value is empty.
            For f_i = 0 To UBound(varFolders)
                If Trim(varFolders(f_i)) <> "" Then
                    ' Rebuilt from the parallel arrays, it matches the key used for the status
                    ' lookup, so the stored status replaces the one read before collection.
                    TempText = varFolders(f_i) & "|" & varFilesFolder(f_i) & "|" & varPermission(f_i) & "|" & FolderPermissionReportOptions
                    If Not txtCancelStatus Is Nothing Then
                        CollectionStatus = txtCancelStatus.Text
                    End If
                    If Not txtCancelStatus Is Nothing Then
                        ' Non-empty cancel text is stored as this folder's status and ends the
                        ' loop, so later folders keep their previous status. Otherwise the folder
                        ' is marked "D".
                        If txtCancelStatus.Text <> "" Then
                            SetFolderPermissionReportStatus(TempText, strReportID, Me.MObj_DataHandler.DbName("."), txtCancelStatus.Text, CurrentWindowHandle)
                            Exit For
                        Else
                            SetFolderPermissionReportStatus(TempText, strReportID, Me.MObj_DataHandler.DbName("."), "D", CurrentWindowHandle)
                        End If
                    Else
                        SetFolderPermissionReportStatus(TempText, strReportID, Me.MObj_DataHandler.DbName("."), "D", CurrentWindowHandle)
                    End If
                End If
            Next

        End If

' Common exit for both normal completion and the error handler.
xQuit:

        varFolders = Nothing
        varPermission = Nothing
        varFilesFolder = Nothing
        varShareNames = Nothing
        Exit Sub

ErrLabel:
        ' The log location text depends on object type and report ID; for any other object type
        ' the error is not logged before leaving.
        If ObjectType = ObjectTypeEnum.ObjectTypeFolders Then
            If strReportID = "Report213" Then
                WriteToLog(VB.Err.Number, VB.Err.Description, "Reports", "CollectSharedFolderPermissions - Folders-GetFolderPermissions(Builtin Report)")
            Else
                WriteToLog(VB.Err.Number, VB.Err.Description, "Reports", "CollectSharedFolderPermissions - Folder")
            End If
        ElseIf ObjectType = ObjectTypeEnum.ObjectTypeFiles Then
            WriteToLog(VB.Err.Number, VB.Err.Description, "Reports", "CollectSharedFolderPermissions - File")
        End If
        Resume xQuit
    End Sub
End Class
