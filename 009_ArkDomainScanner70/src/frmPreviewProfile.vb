' A dialog that previews a scan profile as a tree. Load reads the profile type and adds the
' "Enterprise" root. On first activation, it loads OS-filter settings for generic profiles,
' fetches the profile's domains and adds one node per domain with a placeholder child. Expanding a
' domain whose first child is still that placeholder fetches its computers through
' PrepareComputerList, and FillTreeViewWithNodes replaces the placeholder. Callers must set
' ProfileName and ProfileObject before the form loads, because Load already uses both. Errors are
' written to ErrorLogFileName when one is set.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Friend Class frmPreviewProfile
	Inherits System.Windows.Forms.Form

	'----------------------------------------------------------
	Private mstrScanProfileName As String
	''' <summary>
	''' Must be assigned through ProfileObject before the form loads; every profile lookup goes
	''' through it.
	''' </summary>
	Private mobjScanProfile As ScanProfile
	Private mblnFormActivated As Boolean
	Private mstrErrorLogFileName As String
	Private mstrAppPath As String
	''' <summary>
	''' Filled in Load by GetProfileType, then passed to GetProfileSettings and PrepareComputerList.
	''' </summary>
	Private mScanProfileType As ScanProfile.ScanProfileTypeEnum
	''' <summary>
	''' Starts at 0 and is passed to GetProfileSettings for generic OS-filter profiles, then along
	''' to PrepareComputerList on each expand.
	''' </summary>
	Private mlngOSTypeMask As Integer
	'--------------------------

	Private Const MODULE_NAME As String = "frmPreviewProfile"
	
	'********************************************************************************************
	'*** Public properties
    '********************************************************************************************
    Property ProfileName() As String
        Get
            Return mstrScanProfileName
        End Get
        Set(ByVal value As String)
            mstrScanProfileName = value
        End Set
    End Property

	Property ErrorLogFileName() As String
        Get
            Return mstrErrorLogFileName
        End Get
        Set(ByVal value As String)
            mstrErrorLogFileName = value
        End Set
	End Property
	
	WriteOnly Property ProfileObject() As ScanProfile
		Set(ByVal Value As ScanProfile)
            mobjScanProfile = Value
		End Set
	End Property

    Property AppPath() As String
        Get
            Return mstrAppPath
        End Get
        Set(ByVal value As String)
            mstrAppPath = value
        End Set
	End Property
	
	Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

    Private Sub frmPreviewProfile_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Activated
        On Error GoTo ErrorHandler

        Dim varDomainNodes As Object = Nothing
        Dim varComputerList As Object = Nothing

        ' Activated fires on every focus change; the flag makes the tree load only once.
        If mblnFormActivated = True Then
            GoTo TidyUpAndExit
        End If

        Me.Refresh()

        mblnFormActivated = True
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        ' An unknown type ends setup with only the bare Enterprise root showing.
        If mScanProfileType = ScanProfile.ScanProfileTypeEnum.spTypeUnknown Then
            MsgBox("Invalid profile type.", MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, "Scan Profile (Computers)")
            GoTo TidyUpAndExit
        ElseIf ((mScanProfileType = ScanProfile.ScanProfileTypeEnum.spTypeGenericOSFilterWithDomains) Or (mScanProfileType = ScanProfile.ScanProfileTypeEnum.spTypeGenericOSFilterWithoutDomains)) Then
            mobjScanProfile.GetProfileSettings(mstrScanProfileName, mScanProfileType, mlngOSTypeMask, "Nothing")
        End If


        ' Domains go under the Enterprise root, which is node 0 added in Load; computers are
        ' fetched only later, when a domain is expanded.
        If mobjScanProfile.GetProfileDomainList(mstrScanProfileName, varDomainNodes, varComputerList) Then
            Call FillTreeViewWithNodes(varDomainNodes, tvwEnterprise.Nodes.Item(0), True, "computers")
        End If

        ' Sorting is turned on after filling, so the domain nodes appear ordered when the root
        ' expands.
        tvwEnterprise.Sorted = True
        tvwEnterprise.Nodes.Item(0).Expand()


TidyUpAndExit:
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

        If Not IsNothing(varDomainNodes) Then
            varDomainNodes = Nothing
        End If

        Exit Sub

ErrorHandler:
        ' The error is logged only when a log file name was set; the cursor is still reset in
        ' TidyUpAndExit.
        If Not ISEmpty(mstrErrorLogFileName) Then
            WriteToLogFile(mstrErrorLogFileName, Err.Number, Err.Description, MODULE_NAME, "Form_Activate", Nothing)
        End If


        Resume TidyUpAndExit
    End Sub

    Public Sub frmPreviewProfile_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Load

        On Error GoTo ErrorHandler
        Dim objDomainNode As System.Windows.Forms.TreeNode


        mblnFormActivated = False

        Me.Text = "Preview - " & mstrScanProfileName

        ' Needs ProfileObject and ProfileName already set; an error here is logged and Load ends,
        ' so the Enterprise root is not added.
        mobjScanProfile.GetProfileType(mstrScanProfileName, mScanProfileType)


        tvwEnterprise.ImageList = img16by16

        ' Empty key, image "net" for both states; Activated later reaches this root as
        ' Nodes.Item(0).
        objDomainNode = tvwEnterprise.Nodes.Add("", "Enterprise", "net", "net")
        objDomainNode.ForeColor = System.Drawing.SystemColors.Highlight

        Exit Sub

ErrorHandler:
        If Not ISEmpty(mstrErrorLogFileName) Then
            WriteToLogFile(mstrErrorLogFileName, Err.Number, Err.Description, MODULE_NAME, "Form_Load", Nothing)
        End If


    End Sub

    ''' <summary>
    ''' Adds one child per array element. In domain mode, each domain gets a lowercase key,
    ''' uppercase text and a "Searching for computers..." placeholder. In computer mode, the
    ''' placeholder is removed and each computer is added. If the array is Nothing, the placeholder
    ''' becomes an error entry and the domain switches to error icons.
    ''' </summary>
    Private Sub FillTreeViewWithNodes(ByRef varNodes As Object, ByVal rootNode As System.Windows.Forms.TreeNode, ByVal blnIsDomainNode As Boolean, ByVal strNodeImage As String)
		On Error GoTo ErrorHandler
		Dim objWorkstationNode As System.Windows.Forms.TreeNode
		Dim objDomainNode As System.Windows.Forms.TreeNode = Nothing
		Dim strPath As String
        Dim strComputer As String
        Dim intPos As Short
        Dim intCount As Integer
		Dim strComputerName As String
		
		objWorkstationNode = Nothing
		intPos = 0
		
		' Stops the window repainting during the bulk adds; TidyUpAndExit releases it with 0, also
		' after an error.
		LockWindowUpdate(Me.Handle.ToInt32)
		
		If blnIsDomainNode = True Then
			If Not IsNothing(varNodes) Then
				For intCount = 0 To UBound(varNodes)
					strPath = varNodes(intCount)
					objDomainNode = rootNode.Nodes.Add(LCase(strPath), UCase(strPath), strNodeImage, strNodeImage)
					objDomainNode.Nodes.Add("", "Searching for computers...", "torch", "torch")
				Next intCount
			End If
		Else
			If Not IsNothing(varNodes) Then
				'Remove the 'searching for' node
				rootNode.FirstNode.Remove()
				
				For intCount = 0 To UBound(varNodes)
					strComputer = varNodes(intCount)
					' Removes any prefix up to the first backslash for display, so "CORP\PC01"
					' shows as "PC01" while the key stays "corp\pc01".
					intPos = InStr(1, strComputer, "\")
					If intPos Then
						strComputerName = Mid(strComputer, intPos + 1)
					Else
						strComputerName = strComputer
					End If
					objWorkstationNode = rootNode.Nodes.Add(LCase(strComputer), UCase(strComputerName), strNodeImage, strNodeImage)
					objWorkstationNode.SelectedImageKey = "greencomputersel"
				Next intCount
			Else
				rootNode.FirstNode.Text = "No Workstations/Servers found."
				rootNode.FirstNode.ImageKey = "computererror"
				rootNode.FirstNode.SelectedImageKey = "computererror"
				rootNode.ImageKey = "domainerror"
				rootNode.SelectedImageKey = "domainerror"
			End If
		End If
		
TidyUpAndExit: 
		LockWindowUpdate(0)
		
		Exit Sub
		
ErrorHandler: 
		If Not ISEmpty(mstrErrorLogFileName) Then
            WriteToLogFile(mstrErrorLogFileName, Err.Number, Err.Description, MODULE_NAME, "FillTreeViewWithNodes", Nothing)
		End If
		
		Resume TidyUpAndExit
	End Sub
	
	Private Sub tvwEnterprise_AfterExpand(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.TreeViewEventArgs) Handles tvwEnterprise.AfterExpand
        Dim objChosenNode As System.Windows.Forms.TreeNode

        objChosenNode = eventArgs.Node

        ' The "torch" placeholder marks a domain whose computers are not loaded yet; once it is
        ' replaced, later expands do nothing.
        If objChosenNode.GetNodeCount(False) > 0 Then
            'Put up the hour-glass cursor
            If objChosenNode.FirstNode.ImageKey = "torch" Then
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
				System.Windows.Forms.Application.DoEvents()

				Call PrepareComputerList(mstrScanProfileName, mlngOSTypeMask, mScanProfileType, objChosenNode)
				'Remove the hour-glass cursor
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            End If
        End If
    End Sub
	
	''' <summary>
	''' Uses the node's displayed uppercase text as the domain name. Imported IP-list profiles use
	''' the call that also returns IP address info.
	''' </summary>
	Private Sub PrepareComputerList(ByVal strProfileName As String, ByVal lngOSTypeMask As Integer, ByVal profileType As ScanProfile.ScanProfileTypeEnum, ByRef domainNode As System.Windows.Forms.TreeNode)
		On Error GoTo ErrorHandler
		
		Dim strDomainName As String
		Dim varWorkstation As Object = Nothing
		Dim varAddlInfoArray As Object = Nothing
		
		If Not ISEmpty(Trim(strProfileName)) Then
			If Not domainNode Is Nothing Then
				strDomainName = domainNode.Text
				If profileType <> ScanProfile.ScanProfileTypeEnum.spTypeImportedIPAddressList Then
					Call mobjScanProfile.GetProfileComputerList(strProfileName, strDomainName, varWorkstation, varAddlInfoArray)
				Else
                    Call mobjScanProfile.GetProfileComputerListWithAddlInfo(strProfileName, strDomainName, varWorkstation, varAddlInfoArray, ScanProfileAdditionalInfoTypeEnum.SP_ADDL_INFO_IPADDRESS)
                End If
				Call FillTreeViewWithNodes(varWorkstation, domainNode, False, "greencomputer")
			End If
		End If
		
TidyUpAndExit: 

		If Not IsNothing(varWorkstation) Then
			varWorkstation = Nothing
		End If
		
		Exit Sub
		
ErrorHandler: 
		If Not ISEmpty(mstrErrorLogFileName) Then
			WriteToLogFile(mstrErrorLogFileName, Err.Number, Err.Description, MODULE_NAME, "PrepareComputerList", Nothing)
		End If
		
		Resume TidyUpAndExit
	End Sub
End Class
