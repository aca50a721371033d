' Fills a Windows Forms tree view with the domains of a named scan profile and, on demand, the
' computers under one domain. It also opens the scan profile manager and editor dialogs, then
' brings a profile combo box back in step, and reads or writes a report's host input setting in a
' schedule database. The public Load functions wrap private workers: they show a wait cursor,
' freeze painting with LockWindowUpdate and raise the shared Processing flag, then undo all three
' at Done. Domain nodes get a placeholder child unless only domains are wanted, and
' LoadComputersForProfile later swaps that placeholder for the computer list. Every routine traps
' errors with On Error, writes them to the log and falls through to its cleanup block.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Module mGlob 'ADO DB Helper functions/subs/functions
    'subroutine that loads the domains of a given profile into the tree view
    Public Function LoadDomainsForProfile(ByVal strProfileName As String, ByRef objTreeview As System.Windows.Forms.TreeView, ByVal blnLoadOnlyDomains As Boolean, Optional ByVal blnAddRootNode As Boolean = True, Optional ByVal strNodeImage As String = "computers") As Boolean
        ' Any runtime error jumps to Error_Renamed, which logs it and resumes at Done, so the
        ' cursor, the window lock and the Processing flag are restored on the error path too.
        On Error GoTo Error_Renamed
        LoadDomainsForProfile = False
        Dim rootNode As System.Windows.Forms.TreeNode = Nothing
        System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor
        objTreeview.Refresh()
        ' Suspends redraw of the owning form while nodes are cleared and added. The lock is
        ' released by passing 0 at Done.
        LockWindowUpdate(objTreeview.FindForm.Handle.ToInt32)
        ' Shared module state, raised for the whole rebuild and cleared at Done on both the
        ' success and the error path.
        Processing = True
        ' Clearing first makes the optional root node Nodes(0), and the domain worker adds under
        ' Nodes(0) when blnAddRootNode is True.
        objTreeview.Nodes.Clear()
        objTreeview.ImageList = MDIARK.img16by16
        If blnAddRootNode Then
            ' AddRootTreeNode hands the new node back through rootNode, and the node is styled
            ' only when that call reports success.
            If AddRootTreeNode(objTreeview, GObj_DataHandler.gstr_resource, rootNode, "favorites") Then
                rootNode.ForeColor = System.Drawing.SystemColors.Highlight
                rootNode.NodeFont = New System.Drawing.Font(System.Windows.Forms.TreeView.DefaultFont, System.Drawing.FontStyle.Bold)
                ' Appending an empty string leaves the text unchanged; the line only assigns Text
                ' again after the font change.
                rootNode.Text = rootNode.Text & ""
            End If
        End If

        ' The worker's result becomes this function's result, so it is True only when a domain
        ' list was returned.
        LoadDomainsForProfile = LoadProfileDomainList(strProfileName, objTreeview, blnLoadOnlyDomains, blnAddRootNode, strNodeImage)
        If blnAddRootNode Then
            rootNode.Expand()
            objTreeview.SelectedNode = rootNode
        End If
        GoTo Done
Error_Renamed:
        WriteToLog(VB.Err.Number, VB.Err.Description, MODULE_NAME, "LoadDomainsForProfile")
        Resume Done
Done:
        ' Runs after success and after any logged error: painting is unlocked, the cursor is reset
        ' and the flag is cleared.
        LockWindowUpdate(0)
        System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
        Processing = False
    End Function

    ''' <summary>
    ''' Asks a scan profile object for the profile's domains and adds one node per domain, either
    ''' under the root node or at the top level. When blnLoadOnlyDomains is False, each domain gets
    ''' a "Searching computers..." child so it can be expanded, and LoadProfileComputerList later
    ''' removes that child as FirstNode. When it is True, the node Name is set to its text, so the
    ''' node can be found by key.
    ''' </summary>
    Private Function LoadProfileDomainList(ByVal strProfileName As String, ByRef objTreeview As System.Windows.Forms.TreeView, ByVal blnLoadOnlyDomains As Boolean, ByVal blnAddRootNode As Boolean, ByVal strNodeImage As String) As Boolean
        On Error GoTo Error_Renamed
        Dim tmpNode As System.Windows.Forms.TreeNode
        Dim Count As Integer
        Dim varDomainList As Object = Nothing
        Dim varComputerList As Object = Nothing
        Dim objScanProfile As Object
        LoadProfileDomainList = False
        objScanProfile = New ArkDomainScanner70.ScanProfile
        ' The profile object must be initialised with the application folder and a log file path
        ' before it is queried. A failed Initialize leaves the result False.
        If objScanProfile.Initialize(CurrentPath("", True), CurrentPath("SELLETOErrorLog.Log", True), "07.4.01") Then
            ' Returns the domains as an array through varDomainList. The computer list from the
            ' same call is not used here.
            If objScanProfile.GetProfileDomainList(strProfileName, varDomainList, varComputerList) Then
                If Not IsNothing(varDomainList) Then
                    ' UBound gives the last index, so an array holding three domains (indexes 0 to
                    ' 2) yields three nodes.
                    For Count = 0 To UBound(varDomainList)
                        If blnAddRootNode Then
                            ' The key is empty, the text is the domain name, and both the image
                            ' and the selected image are strNodeImage.
                            tmpNode = objTreeview.Nodes(0).Nodes.Add("", varDomainList(Count), strNodeImage, strNodeImage)
                        Else
                            tmpNode = objTreeview.Nodes.Add("", varDomainList(Count), strNodeImage, strNodeImage)
                        End If
                        If blnLoadOnlyDomains = False Then
                            tmpNode.Nodes.Add("", "Searching computers...", "torch", "torch")
                        Else
                            tmpNode.Name = tmpNode.Text
                        End If
                    Next
                    LoadProfileDomainList = True
                End If
            End If
        End If
        GoTo Done
Error_Renamed:
        WriteToLog(VB.Err.Number, VB.Err.Description, MODULE_NAME, "LoadProfileDomainList")
        ' An error part-way through leaves any nodes already added in the tree but reports False.
        LoadProfileDomainList = False
        Resume Done
Done:
        If Not IsNothing(varDomainList) Then
            varDomainList = Nothing
        End If
        ' Drops the references to the array and the profile object on every exit path.
        objScanProfile = Nothing
        Exit Function
    End Function
    'subroutine for checking computers for a given profile
    Public Function LoadComputersForProfile(ByVal strProfileName As String, ByRef objTreeview As System.Windows.Forms.TreeView, ByRef DomainNode As System.Windows.Forms.TreeNode, Optional ByVal blnSetSelectedNodeImage As Boolean = True, Optional ByVal strNodeImage As String = "greencomputer") As Boolean
        On Error GoTo Error_Renamed
        LoadComputersForProfile = False
        System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor
        objTreeview.ImageList = MDIARK.img16by16
        objTreeview.Refresh()
        LockWindowUpdate(objTreeview.FindForm.Handle.ToInt32)
        Processing = True
        ' Uses the same wait-cursor, paint-lock and Processing bracket as LoadDomainsForProfile,
        ' while the worker changes the nodes under DomainNode.
        LoadComputersForProfile = LoadProfileComputerList(strProfileName, objTreeview, DomainNode, blnSetSelectedNodeImage, strNodeImage)
        GoTo Done
Error_Renamed:
        WriteToLog(VB.Err.Number, VB.Err.Description, MODULE_NAME, "LoadComputersForProfile")
        Resume Done
Done:
        Processing = False
        LockWindowUpdate(0)
        System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
    End Function

    ''' <summary>
    ''' Fetches the computers of the domain shown by DomainNode, or of the whole profile when
    ''' DomainNode is Nothing, and replaces the domain's placeholder child with one node per
    ''' computer. Node keys are "D" &amp; domain &amp; "\" &amp; computer, so domain CORP and
    ''' computer pc1 give the key "DCORP\pc1" and the text "PC1". When no list comes back, the
    ''' placeholder is kept and turned into an error entry.
    ''' </summary>
    Private Function LoadProfileComputerList(ByVal strProfileName As String, ByRef objTreeview As System.Windows.Forms.TreeView, ByRef DomainNode As System.Windows.Forms.TreeNode, ByVal blnSetSelectedNodeImage As Object, ByVal strNodeImage As String) As Boolean
        On Error GoTo Error_Renamed
        Dim objScanProfile As Object
        Dim strDomain As String, Count As Integer
        Dim varComputerList As Object = Nothing
        Dim varServerList As Object = Nothing
        Dim tmpNode As System.Windows.Forms.TreeNode
        ' Blank means the whole profile is searched, and the domain is overwritten only when a
        ' node is given.
        strDomain = "" 'blank domain name means to fetch computers for profile without checking domain
        LoadProfileComputerList = False
        If Not DomainNode Is Nothing Then strDomain = DomainNode.Text
        objScanProfile = New ArkDomainScanner70.ScanProfile
        If objScanProfile.Initialize(CurrentPath("", True), CurrentPath("SELLETOErrorLog.Log", True), "07.4.01") Then
            ' GetComputerListForScanProfile fills both lists, and only varComputerList is read
            ' below. The Initialize result gates this call.
            Call GetComputerListForScanProfile(strProfileName, strDomain, varComputerList, varServerList)
            If Not IsNothing(varComputerList) Then
                ' Removes the placeholder added by LoadProfileDomainList, so DomainNode is
                ' expected to have at least one child here.
                DomainNode.FirstNode.Remove()
                For Count = 0 To UBound(varComputerList)
                    tmpNode = DomainNode.Nodes.Add("D" & DomainNode.Text & "\" & varComputerList(Count), UCase(varComputerList(Count)), strNodeImage, strNodeImage)
                    ' The flag is declared as Object, so under Option Strict Off it is converted
                    ' to Boolean at run time.
                    If blnSetSelectedNodeImage Then
                        tmpNode.SelectedImageKey = "greencomputersel"
                    End If
                Next
            Else
                ' The placeholder stays in place and is relabelled, and both the domain and the
                ' entry switch to error images.
                DomainNode.FirstNode.Text = "No Servers/Workstations found"
                DomainNode.ImageKey = "domainerror"
                DomainNode.FirstNode.ImageKey = "computererror"
            End If
        End If
        GoTo Done
Error_Renamed:
        WriteToLog(VB.Err.Number, VB.Err.Description, MODULE_NAME, "LoadProfileComputerList")
        Resume Done
Done:
        If Not IsNothing(varComputerList) Then
            varComputerList = Nothing
        End If
        ' Every path, including a logged error, reaches this assignment, so the function returns
        ' True.
        LoadProfileComputerList = True
    End Function
    'subroutine for invoking scan profile manager
    Public Function InvokeScanProfileMgr(ByVal dialogButtons As ScanProfileDialogStyleEnum, ByRef dialogResult As ScanProfileDialogResultEnum, Optional ByRef objProfilesCombo As System.Windows.Forms.ComboBox = Nothing, Optional ByVal strCurrentlyAppliedProfileName As String = "IsMissing", Optional ByRef varNewlyAppliedProfileName As String = "IsMissing") As Boolean
        On Error GoTo Error_Renamed
        Dim objScanProfile As Object = Nothing
        InvokeScanProfileMgr = False
        ' The literal "IsMissing" is the default for the optional strings and marks an argument
        ' the caller left out. Only a supplied varNewlyAppliedProfileName is cleared here and
        ' filled after Apply.
        If varNewlyAppliedProfileName <> "IsMissing" Then varNewlyAppliedProfileName = ""
        ' The dialog returns its result and hands the chosen profile object back through
        ' objScanProfile.
        dialogResult = ShowProfileManagerDialog(dialogButtons, objScanProfile, 1)
        If dialogResult = ScanProfileDialogResultEnum.spDialogResultApply Then
            If varNewlyAppliedProfileName <> "IsMissing" Then varNewlyAppliedProfileName = objScanProfile.ProfileName
            ' The result is the profile's IsDirty value, so applying a profile without changes
            ' still returns False.
            InvokeScanProfileMgr = objScanProfile.IsDirty
        End If
        If (objProfilesCombo IsNot Nothing) Then
            ' Reloads the combo's items and then chooses its text: the applied profile if it is
            ' dirty, otherwise the previously applied name.
            LoadSavedProfiles(objProfilesCombo)
            If InvokeScanProfileMgr Then
                objProfilesCombo.Text = objScanProfile.ProfileName
            Else
                ' An empty or blank current name leaves the combo as LoadSavedProfiles left it.
                If ISEmpty(Trim(strCurrentlyAppliedProfileName)) = False Then
                    If IsItemPresentInList(objProfilesCombo, strCurrentlyAppliedProfileName, Nothing) = False Then
                        ' If the previously applied profile is no longer listed, the first item is
                        ' selected and True is reported, since the selection changed.
                        objProfilesCombo.SelectedIndex = 0
                        InvokeScanProfileMgr = True
                    Else
                        objProfilesCombo.Text = strCurrentlyAppliedProfileName
                    End If
                End If
            End If
        End If

        GoTo Done
Error_Renamed:
        WriteToLog(VB.Err.Number, VB.Err.Description, MODULE_NAME, "InvokeScanProfileMgr")
        Resume Done
Done:
        objScanProfile = Nothing
    End Function
    'subroutine for invoking scan profile dialog
    Public Function InvokeScanProfileDialog(ByRef objProfilesCombo As System.Windows.Forms.ComboBox, ByVal strCurrentlyAppliedProfileName As String, ByVal creationDisposition As ScanProfileCreationDispositionEnum, ByRef strNewlyAppliedProfileName As String, Optional ByVal spFlags As Integer = 1) As Boolean
        On Error GoTo Error_Renamed
        Dim objScanProfile As Object = Nothing
        Dim lngDialogResult As ScanProfileDialogResultEnum
        InvokeScanProfileDialog = False
        strNewlyAppliedProfileName = Nothing
        ' CreateNew opens the dialog with no profile name, and EditExisting opens it for the
        ' currently applied profile. Any other disposition skips the dialog.
        If creationDisposition = ScanProfileCreationDispositionEnum.spDispositionCreateNew Then
            lngDialogResult = ShowScanProfileDialog(creationDisposition, Nothing, objScanProfile, spFlags)
        ElseIf creationDisposition = ScanProfileCreationDispositionEnum.spDispositionEditExisting Then
            lngDialogResult = ShowScanProfileDialog(creationDisposition, strCurrentlyAppliedProfileName, objScanProfile, spFlags)
        End If
        ' Unlike InvokeScanProfileMgr, Apply alone is enough for True here, and IsDirty is not
        ' consulted.
        If (lngDialogResult = ScanProfileDialogResultEnum.spDialogResultApply) Then
            strNewlyAppliedProfileName = objScanProfile.ProfileName
            InvokeScanProfileDialog = True
        End If
        If (objProfilesCombo IsNot Nothing) Then
            ' Resyncs the combo with the same rules as InvokeScanProfileMgr, including the
            ' fallback to the first item.
            LoadSavedProfiles(objProfilesCombo)
            If InvokeScanProfileDialog Then
                objProfilesCombo.Text = objScanProfile.ProfileName
            Else
                If ISEmpty(Trim(strCurrentlyAppliedProfileName)) = False Then
                    If IsItemPresentInList(objProfilesCombo, strCurrentlyAppliedProfileName, Nothing) = False Then
                        objProfilesCombo.SelectedIndex = 0
                        InvokeScanProfileDialog = True
                    Else
                        objProfilesCombo.Text = strCurrentlyAppliedProfileName
                    End If
                End If
            End If
        End If
        GoTo Done
Error_Renamed:
        WriteToLog(VB.Err.Number, VB.Err.Description, MODULE_NAME, "InvokeScanProfileDialog")
        Resume Done
Done:
        objScanProfile = Nothing
    End Function
    'function for returning the report host input option for a given report
    Public Function GetReportHostInputOption(ByVal strReportName As String, ByVal strTaskName As String, ByVal blnFromSchedule As Boolean, ByRef strProfileName As String, ByRef ProfileType As ScanProfileTypeEnum) As Short
        On Error GoTo Error_Renamed
        Dim objConn As Object = Nothing
        Dim objRs As Object = Nothing
        Dim strCriteria As String, strDB As String, strTable As String, retVal As Short
        strProfileName = Nothing
        ProfileType = ScanProfileTypeEnum.spTypeUnknown
        ' blnFromSchedule selects the database named TempScheduleInfo, otherwise the one named
        ' Schedule. SetReportHostInputOption makes the same choice, so reads and writes go to the
        ' same store.
        If blnFromSchedule Then
            strDB = GObj_DataHandler.DBName("TempScheduleInfo")
        Else
            strDB = GObj_DataHandler.DBName("Schedule")
        End If
        strTable = "[tblReportHostInputSettings]"
        ' Filters by report name, and also by task when a task name is given. Quotes forms each
        ' SQL literal.
        strCriteria = " WHERE [Report Name] = " & Quotes(strReportName)
        If ISEmpty(strTaskName) = False Then
            strCriteria = strCriteria & " And [TaskName] = " & Quotes(strTaskName)
        End If
        objConn = VB.CreateObject("ADODB.Connection")
        ' 0 is returned when the database does not open, no row matches or an error occurs.
        ' strProfileName then stays Nothing and ProfileType stays spTypeUnknown.
        retVal = 0
        If OpenConnection(objConn, strDB) Then
            objRs = VB.CreateObject("ADODB.Recordset")
            If OpenRecordSet(objRs, "SELECT [Host Input Option], [Profile Name], [Profile Type] FROM " & strTable & strCriteria, objConn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly) Then
                ' Only the first matching row is read.
                If Not objRs.EOF Then
                    retVal = objRs("Host Input Option").Value
                    strProfileName = objRs("Profile Name").Value
                    ProfileType = objRs("Profile Type").Value
                End If
                CloseRecordset(objRs, True)
            End If
            CloseConnection(objConn)
        End If
        GoTo Done
Error_Renamed:
        WriteToLog(VB.Err.Number, VB.Err.Description, "mGlob", "GetReportHostInputOption")
        Resume Done
Done:
        ' The close calls are repeated here so the connection and recordset are released after an
        ' error as well as after success.
        GetReportHostInputOption = retVal
        CloseRecordset(objRs, True)
        CloseConnection(objConn)
    End Function
    'function for setting the report host input option for a given report
    Public Sub SetReportHostInputOption(ByVal strReportName As String, ByVal strTaskName As String, ByVal blnFromSchedule As Boolean, ByVal HostInputOption As ReportHostInputOptionEnum, ByVal strProfileName As String, ByVal ProfileType As ScanProfileTypeEnum)
        On Error GoTo Error_Renamed
        Dim objConn As Object = Nothing
        Dim objRs As Object = Nothing
        Dim strCriteria As String, strDB As String, strTable As String
        If blnFromSchedule Then
            strDB = GObj_DataHandler.DBName("TempScheduleInfo")
        Else
            strDB = GObj_DataHandler.DBName("Schedule")
        End If
        strTable = "[tblReportHostInputSettings]"
        ' Replaces rather than updates: rows for the report, and for the task if one is given, are
        ' deleted first, then one new row is inserted. With no task, every row for the report is
        ' deleted.
        strCriteria = "Delete from " & strTable & " WHERE [Report Name] = " & Quotes(strReportName)
        If ISEmpty(strTaskName) = False Then
            strCriteria = strCriteria & " And [TaskName] = " & Quotes(strTaskName)
        End If
        objConn = VB.CreateObject("ADODB.Connection")
        If OpenConnection(objConn, strDB) Then
            objConn.Execute(strCriteria, , adExecuteNoRecords)
            objRs = VB.CreateObject("ADODB.Recordset")
            ' WHERE 1=2 opens an empty, updatable recordset that carries the table's columns for
            ' AddNew without loading any rows.
            If OpenRecordSet(objRs, "SELECT * FROM " & strTable & " WHERE 1=2", objConn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic) Then
                objRs.AddNew()
                objRs("Report Name") = strReportName
                objRs("Host Input Option") = HostInputOption
                ' TaskName is left unset when no task is given, which matches the report-only
                ' criteria used when reading.
                If ISEmpty(strTaskName) = False Then objRs("TaskName") = strTaskName
                objRs("Profile Name") = strProfileName
                objRs("Profile Type") = ProfileType
                objRs.Update()
                CloseRecordset(objRs, True)
            End If
            CloseConnection(objConn)
        End If
        GoTo Done
Error_Renamed:
        WriteToLog(VB.Err.Number, VB.Err.Description, "mGlob", "SetReportHostInputOption")
        Resume Done
Done:
        CloseRecordset(objRs, True)
        CloseConnection(objConn)
    End Sub
    'function that determines if a given profile is valid
    Public Function GetScanProfileType(ByVal strProfileName As String, ByRef ProfileType As ScanProfileTypeEnum) As Boolean
        On Error GoTo Error_Renamed
        Dim objScanProfile As Object
        ProfileType = ScanProfileTypeEnum.spTypeUnknown
        GetScanProfileType = False
        objScanProfile = New ArkDomainScanner70.ScanProfile
        ' Passes Nothing as the folder argument, where the loaders pass an empty string. The
        ' result is the profile object's GetProfileType answer, and ProfileType stays
        ' spTypeUnknown if Initialize fails or an error is logged.
        If objScanProfile.Initialize(CurrentPath(Nothing, True), CurrentPath("SELLETOErrorLog.Log", True), "07.4.01") Then
            GetScanProfileType = objScanProfile.GetProfileType(strProfileName, ProfileType)
        End If
        GoTo Done
Error_Renamed:
        WriteToLog(VB.Err.Number, VB.Err.Description, MODULE_NAME, "GetScanProfileType")
        Resume Done
Done:
        objScanProfile = Nothing
    End Function

End Module
