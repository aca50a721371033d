' Wraps a scan-profile object from the imported scanner library for the forms. Each public routine
' creates its own ScanProfile, initializes it with the application folder, an error-log path and a
' fixed version string, and then either reads the saved profile names or shows a profile dialog.
' No profile object is kept between calls, so the routines can be called in any order.
' LoadSavedProfiles fills a combo box through GetSavedProfiles, and AddRootTreeNode adds a
' top-level tree node for a resource category. Each routine logs errors through WriteToLog and
' returns a fallback value instead of raising.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Imports ArkDomainScanner70
Partial Module mGlob
	


	''' <summary>
	''' Returns True only when initialization succeeds and the library reports success. The names
	''' come back in varProfiles, which the caller then treats as an array.
	''' </summary>
	Public Function GetSavedProfiles(ByRef varProfiles As Object) As Boolean
		On Error GoTo LocalError
		Dim hr As Boolean
		
		' The object is declared As Object, so Initialize and the other calls on it are
		' late-bound, which depends on Option Strict Off.
		Dim objScanProfile As Object = New ArkDomainScanner70.ScanProfile
		If objScanProfile.Initialize( _
				CurrentPath(vbNullString, True), _
				CurrentPath("SELLETOErrorLog.Log", True), _
				"07.4.01") Then
			' If Initialize returns False, this line is skipped and hr keeps the Boolean default
			' of False.
			hr = objScanProfile.GetSavedProfiles(varProfiles)
		End If
		
Proc_Exit: 
		GetSavedProfiles = hr
		Exit Function
		
LocalError: 
		WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetSavedProfiles")
		hr = False
		Resume Proc_Exit
	End Function

	''' <summary>
	''' Rebuilds the list with a placeholder first, followed by one entry per saved profile. The
	''' placeholder carries item data -1 and each profile carries 0, so callers can tell the
	''' placeholder apart from a real profile.
	''' </summary>
	Public Sub LoadSavedProfiles(ByRef objComboBox As System.Windows.Forms.ComboBox)
		On Error GoTo LocalError
		
		Dim intIndex As Short
		Dim strProfiles As Object = Nothing
		Dim intNewIndex As Integer
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
		
		objComboBox.Items.Clear()
		
		objComboBox.Items.Add(New VB6.ListBoxItem("--Select a Profile--", -1))
		If GetSavedProfiles(strProfiles) Then
			' If varProfiles is not an array, UBound raises an error. The handler logs it and
			' jumps to Proc_Exit, which leaves only the placeholder in the list.
			For intIndex = 0 To UBound(strProfiles)
				intNewIndex = objComboBox.Items.Add(strProfiles(intIndex))
				VB6.SetItemData(objComboBox, intNewIndex, 0)
			Next 
		End If
		
Proc_Exit: 
		If objComboBox.Items.Count > 0 Then
			' The placeholder is always added first, so index 0 selects it even when loading fails
			' part-way.
			objComboBox.SelectedIndex = 0
		End If
		If Not IsNothing(strProfiles) Then
			strProfiles = Nothing
		End If
		' The cursor is reset here and not in the handler, so the wait cursor is cleared on both
		' the success path and the error path.
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
		Exit Sub
		
LocalError: 
		WriteToLog(Err.Number, Err.Description, MODULE_NAME, "LoadSavedProfiles")
		Resume Proc_Exit
	End Sub

	''' <summary>
	''' Returns Cancel if initialization fails or an error happens before the dialog returns.
	''' Otherwise it returns whatever result the library's dialog gives.
	''' </summary>
	Public Function ShowProfileManagerDialog(ByVal dialogButtons As ScanProfileDialogStyleEnum, ByRef varProfileInfo As Object, Optional ByVal spFlags As Integer = 1) As ScanProfileDialogResultEnum
		On Error GoTo LocalError
		Dim hr As ScanProfileDialogResultEnum
		
		hr = ScanProfileDialogResultEnum.spDialogResultCancel
		Dim objScanProfile As Object = New ArkDomainScanner70.ScanProfile
		If objScanProfile.Initialize( _
				CurrentPath(vbNullString, True), _
				CurrentPath("SELLETOErrorLog.Log", True), _
				"07.4.01") Then
			' The buttons and flags must be set before ShowProfileMgrDialog is called, because the
			' dialog uses them when it is shown.
			objScanProfile.ProfileDialogButtons = dialogButtons
			objScanProfile.Flags = spFlags
			hr = objScanProfile.ShowProfileMgrDialog(varProfileInfo)
		End If
		
Proc_Exit: 
		ShowProfileManagerDialog = hr
		Exit Function
		
LocalError: 
		WriteToLog(Err.Number, Err.Description, MODULE_NAME, "ShowProfileManagerDialog")
		Resume Proc_Exit
	End Function

	''' <summary>
	''' Works like ShowProfileManagerDialog, but it opens the create or edit dialog for one named
	''' profile and sets no button style. spFlags is Object here and is passed to Flags unconverted.
	''' </summary>
	Public Function ShowScanProfileDialog(ByVal creationDisposition As ScanProfileCreationDispositionEnum, ByVal strProfileName As String, ByRef varProfileInfo As Object, Optional ByVal spFlags As Object = 1) As ScanProfileDialogResultEnum
		On Error GoTo LocalError
		Dim hr As ScanProfileDialogResultEnum
		
		hr = ScanProfileDialogResultEnum.spDialogResultCancel
		Dim objScanProfile As Object = New ArkDomainScanner70.ScanProfile
		If objScanProfile.Initialize( _
				CurrentPath(vbNullString, True), _
				CurrentPath("SELLETOErrorLog.Log", True), _
				"07.4.01") Then
			objScanProfile.Flags = spFlags
			hr = objScanProfile.InvokeDialog(creationDisposition, strProfileName, varProfileInfo)
		End If
		
Proc_Exit: 
		ShowScanProfileDialog = hr
		Exit Function
		
LocalError: 
		WriteToLog(Err.Number, Err.Description, MODULE_NAME, "ShowScanProfileDialog")
		Resume Proc_Exit
	End Function

	''' <summary>
	''' Clears RootNodeReference first, so the caller gets Nothing whenever the function returns
	''' False.
	''' </summary>
	Public Function AddRootTreeNode(ByRef objTreeview As System.Windows.Forms.TreeView, ByVal strInternalResourceName As String, ByRef RootNodeReference As System.Windows.Forms.TreeNode, Optional ByVal strNodeImage As Object = "net") As Boolean
		On Error GoTo LocalError
		Dim hr As Boolean
		
		RootNodeReference = Nothing
		hr = False
		If Not objTreeview Is Nothing And Not ISEmpty(Trim(strInternalResourceName)) Then
			' Matching ignores case, so "users" and "USERS" both produce "Enterprise - USERS AND
			' GROUPS".
			Select Case UCase(strInternalResourceName)
				Case UCase("SystemInfos")
					RootNodeReference = objTreeview.Nodes.Add("", "Enterprise - " & UCase("SystemInfo"), strNodeImage, strNodeImage)
				Case UCase("NetworkConfigurations")
					RootNodeReference = objTreeview.Nodes.Add("", "Enterprise - " & UCase("Network Configuration"), strNodeImage, strNodeImage)
				Case UCase("OSInfos")
					RootNodeReference = objTreeview.Nodes.Add("", "Enterprise - " & UCase("Operating System & Hot Fixes"), strNodeImage, strNodeImage)
				Case UCase("PrinterInfos")
					RootNodeReference = objTreeview.Nodes.Add("", "Enterprise - " & UCase("Printer Info"), strNodeImage, strNodeImage)
				Case UCase("HardwareInfos")
					RootNodeReference = objTreeview.Nodes.Add("", "Enterprise - " & UCase("Hardware Info"), strNodeImage, strNodeImage)
				Case UCase("IEConfigurations")
					RootNodeReference = objTreeview.Nodes.Add("", "Enterprise - " & UCase("Internet Explorer Configuration"), strNodeImage, strNodeImage)
				Case UCase("DisplayConfigurations")
					RootNodeReference = objTreeview.Nodes.Add("", "Enterprise - " & UCase("Display Configuration"), strNodeImage, strNodeImage)
				Case UCase("ComputerStatusInfos")
					RootNodeReference = objTreeview.Nodes.Add("", "Enterprise - " & UCase("Current Status"), strNodeImage, strNodeImage)
				Case UCase("EnvironmentInfos")
					RootNodeReference = objTreeview.Nodes.Add("", "Enterprise - " & UCase("Environment Info"), strNodeImage, strNodeImage)
				Case UCase("Registrys")
					RootNodeReference = objTreeview.Nodes.Add("", "Enterprise - " & UCase("Registry"), strNodeImage, strNodeImage)
				Case UCase("Users")
					RootNodeReference = objTreeview.Nodes.Add("", "Enterprise - " & UCase("Users and Groups"), strNodeImage, strNodeImage)
				Case UCase("Resources")
					RootNodeReference = objTreeview.Nodes.Add("", "Enterprise - " & UCase("Shares and Resources"), strNodeImage, strNodeImage)
				' An unknown name is upper-cased into the label. For example, "Services" becomes
				' "Enterprise - SERVICES".
				Case Else
					' The empty key means nodes are found by reference, not by key, and repeated
					' calls add duplicate root nodes.
					RootNodeReference = objTreeview.Nodes.Add("", "Enterprise - " & UCase(strInternalResourceName), strNodeImage, strNodeImage)
			End Select
			hr = True
		End If
		
Proc_Exit: 
		AddRootTreeNode = hr
		Exit Function
		
LocalError: 
		WriteToLog(Err.Number, Err.Description, MODULE_NAME, "AddRootTreeNode")
		hr = False
		Resume Proc_Exit
	End Function

End Module
