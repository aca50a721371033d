Option Strict Off
Option Explicit On
Partial Friend Class frmViewImportedItems
    Inherits System.Windows.Forms.Form
    '=========================================================================
    '
    ' Form Name:    frmViewImportedItems
    '
    ' Description:  This form is used to display the list of entries
    '               imported from a file, database table, ascii file, or
    '               IIS table.
    '
    ' Public Methods:
    '   SetInfo()
    '
	' Modification history:
    '
    '  Date     Reason
	' 01/10/00 Initialized properties of the list view using
	'          Visual Basic code.
	'=========================================================================
	
	'--- Please update the BANNER when there are any modifications in this file
	Private Const MODULE_NAME As String = "frmViewImportedItems"
	''' <summary>
	''' Replaces the designer text of lblBanner in Load.
	''' </summary>
	Private Const BANNER As String = "This window shows the list of entries imported."
	''' <summary>
	''' Activated fires each time the form gets focus. This flag limits import and loading to the
	''' first time.
	''' </summary>
	Private mblnFormActivated As Boolean
	
	Private mImportDataSource As mVariables.ImportDataSourceEnum
	Private mobjScanProfile As ScanProfile
	''' <summary>
	''' Typed Object, so calls on it are late bound and depend on Option Strict Off.
	''' </summary>
	Private mobjHostInfoManager As Object
	Private mstrScanProfileName As String
	Private mScanProfileType As ScanProfile.ScanProfileTypeEnum
	Private mstrDataSourcePathName As String
	Private mstrAppPath As String
	Private mstrErrorLogFileName As String
	
	''' <summary>
	''' Must be called before the form is shown: Load reads the profile type, and Activated reads
	''' the rest.
	''' </summary>
	Public Sub SetInfo(ByVal strAppPath As String, ByVal strErrorLogFileName As String, ByVal strScanProfileName As String, ByVal profileType As ScanProfile.ScanProfileTypeEnum, ByVal importDataSource As mVariables.ImportDataSourceEnum, ByVal strDataSourcePathName As String, ByRef objScanProfile As Object, ByRef objHostInfoMgr As Object)
		mstrAppPath = strAppPath
		mstrErrorLogFileName = strErrorLogFileName
		mstrScanProfileName = strScanProfileName
		mScanProfileType = profileType
		mImportDataSource = importDataSource
		mstrDataSourcePathName = strDataSourcePathName
        ' Stores references, so entries imported into the manager are visible to the caller.
        mobjScanProfile = objScanProfile
		mobjHostInfoManager = objHostInfoMgr
	End Sub
	
	
	Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
		Me.Close()
	End Sub
	
	''' <summary>
	''' Refresh paints the form before LockWindowUpdate stops drawing.
	''' </summary>
	Private Sub frmViewImportedItems_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
		On Error GoTo ErrorHandler
		
		If mblnFormActivated = False Then
			mblnFormActivated = True
			Me.Refresh()
			
			'* Disable window updating
            LockWindowUpdate(Me.Handle.ToInt32)
			
			'* Attempt to import data from the database if the data source is set to
			'  "Import from database".
			If mImportDataSource = mVariables.ImportDataSourceEnum.ImportDataFromDatabase Then
                ' Other data sources are shown from the manager as it is.
                mobjScanProfile.ImportData(mstrScanProfileName, mScanProfileType, mobjHostInfoManager, mImportDataSource, mstrDataSourcePathName)
			End If
			
			'* Display imported entries.
            LoadImportedEntries(mobjHostInfoManager, mScanProfileType)

        End If
' Reached both normally and from ErrorHandler, so window updating is always resumed.
ExitSub:
        '* Resume window updating
        LockWindowUpdate(0)

        Exit Sub
ErrorHandler:
        ' The error is logged depending on ISEmpty and is never shown to the user.
        If Not ISEmpty(mstrErrorLogFileName) Then
            WriteToLogFile(mstrErrorLogFileName, Err.Number, Err.Description, MODULE_NAME, "Form_Activate", Nothing)
        End If
        Resume ExitSub

    End Sub
	''' <summary>
	''' Runs before the first Activated. Columns are set up here, and rows are added in Activated.
	''' </summary>
	Private Sub frmViewImportedItems_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Me.Text = "Entries Imported"
		
		'* Assign Banner
		lblBanner.Text = BANNER
		
		'* Setup List View Control
		'* Added 10 Jan 2000
		'* Initialize properties of list view control.
		InitializeListView(lvwImportedItems, mScanProfileType)
		mblnFormActivated = False
	End Sub
	
	'*************************************************************************
    '* Name: Private Sub InitializeListView([objListView As ListView], profileType As ScanProfileTypeEnum)
    '* Purpose: It sets up column headers and column widths of the
	'*          list view control.
	'*
	'* Parameters:
	'*
	'* Returns:
	'* Date: 30 Dec 1999
	'* Assumptions:
	'* Revisions:
	'*   Please update the TestBed program (frmTestFuncsParams.frm + TestBed_TestLibrary
	'*   Module) when there are any modifications in this function.
	'*
    '*************************************************************************
    Private Sub InitializeListView(ByRef objListView As System.Windows.Forms.ListView, ByRef profileType As ScanProfile.ScanProfileTypeEnum)

        If Not objListView Is Nothing Then
            objListView.Items.Clear()
            objListView.View = System.Windows.Forms.View.Details
            objListView.FullRowSelect = True
            objListView.LabelEdit = False
            objListView.HideSelection = False

            If profileType = ScanProfile.ScanProfileTypeEnum.spTypeImportedIPAddressList Then
                objListView.Columns.Add("IP Address")
                objListView.Columns.Add("Host Name")
                ' With the designer width of 393, this gives 90 and 275 pixels, leaving about 28
                ' unassigned.
                objListView.Columns.Item(0).Width = objListView.Width * 0.23
                objListView.Columns.Item(1).Width = objListView.Width * 0.7
            ElseIf profileType = ScanProfile.ScanProfileTypeEnum.spTypeImportedComputerList Then
                objListView.Columns.Add("Host Name")
                objListView.Columns.Add("Domain Name")
                objListView.Columns.Item(0).Width = objListView.Width * 0.23
                objListView.Columns.Item(1).Width = objListView.Width * 0.7
            End If

        End If

    End Sub

    '*************************************************************************
    '* Name: Private Sub LoadImportedEntries(objHostInfoMgr As Object, profileType As ScanProfileTypeEnum)
    '* Purpose: It is used to load the imported entries - ip addresses or
    '*          computers from a file into lvwImportedItems.
    '*
    '* Parameters: [IN] objHostInfoMgr
    '*
    '* Return Value:
    '* Date: 28 Dec 1999
    '* Assumptions:
    '* Revisions:
    '*   Please update the TestBed program (frmTestFuncsParams.frm + TestBed_TestLibrary
    '*   Module) when there are any modifications in this function.
    '*   04 Jan 2000 This function has been modified to display the ip
    '*   addresses in both IP address and domain name\host name format.
    '*
    '*************************************************************************
    Private Sub LoadImportedEntries(ByRef objHostInfoMgr As Object, ByVal profileType As ScanProfile.ScanProfileTypeEnum)
        ' Any error ends the loop, keeping the rows added so far.
        On Error GoTo ErrorHandler

        Dim iHandle As Short
        Dim objHostInfo As HostInfo
        Dim itmX As System.Windows.Forms.ListViewItem
        Dim lngErrNumber As Integer
        Dim strDomainName As String
        Dim strHostName As String
        Dim strIPaddress As String
        Dim strErrDesc As String

        If Not objHostInfoMgr Is Nothing Then
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            ' Returns False for an empty manager, so the list stays empty.
            If CBool(objHostInfoMgr.OpenHostInfoEnum(iHandle)) = True Then
                Do
                    objHostInfo = objHostInfoMgr.GetNextHostInfoItem(iHandle)

                    ' After the last item the result is Nothing, so this test must come before
                    ' reading it.
                    If iHandle = INVALID_HOSTINFO_HANDLE_VALUE Then
                        Exit Do
                    End If

                    strIPaddress = objHostInfo.IPAddress
                    strDomainName = objHostInfo.DomainName
                    strHostName = objHostInfo.HostName
                    lngErrNumber = objHostInfo.ErrorNumber
                    strErrDesc = objHostInfo.ErrorMessage

                    If profileType = ScanProfile.ScanProfileTypeEnum.spTypeImportedComputerList Then
                        '* Show imported computer list.
                        itmX = lvwImportedItems.Items.Add(strHostName)
                        If lngErrNumber = 0 Then
                            ' A new item has one subitem, so the Insert branch is the one taken.
                            If itmX.SubItems.Count > 1 Then
                                itmX.SubItems.Item(1).Text = strDomainName
                            Else
                                itmX.SubItems.Insert(1, New System.Windows.Forms.ListViewItem.ListViewSubItem(Nothing, strDomainName))
                            End If
                        Else
                            If itmX.SubItems.Count > 1 Then
                                ' A Nothing ErrorMessage shows only the prefix.
                                itmX.SubItems.Item(1).Text = "Domain Resolution Error: " & strErrDesc
                            Else
                                itmX.SubItems.Insert(1, New System.Windows.Forms.ListViewItem.ListViewSubItem(Nothing, "Domain Resolution Error: " & strErrDesc))
                            End If
                        End If
                    ElseIf profileType = ScanProfile.ScanProfileTypeEnum.spTypeImportedIPAddressList Then
                        '* Show imported IP address list.
                        itmX = lvwImportedItems.Items.Add(strIPaddress)
                        If lngErrNumber = 0 Then
                            If itmX.SubItems.Count > 1 Then
                                ' Example: "CORP\PC01". Entries added by AddHost have no IP
                                ' address, so their first column is blank.
                                itmX.SubItems.Item(1).Text = strDomainName & "\" & strHostName
                            Else
                                itmX.SubItems.Insert(1, New System.Windows.Forms.ListViewItem.ListViewSubItem(Nothing, strDomainName & "\" & strHostName))
                            End If
                        Else
                            If itmX.SubItems.Count > 1 Then
                                itmX.SubItems.Item(1).Text = "IP Resolution Error: " & strErrDesc
                            Else
                                itmX.SubItems.Insert(1, New System.Windows.Forms.ListViewItem.ListViewSubItem(Nothing, "IP Resolution Error: " & strErrDesc))
                            End If
                        End If
                    End If
                Loop While iHandle <> INVALID_HOSTINFO_HANDLE_VALUE
            End If

        End If

' Restores the cursor on both the normal and the error path.
ExitSub:
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        Exit Sub
ErrorHandler:
        If Not ISEmpty(mstrErrorLogFileName) Then
            WriteToLogFile(mstrErrorLogFileName, Err.Number, Err.Description, MODULE_NAME, "LoadImportedEntries", Nothing)
        End If
        Resume ExitSub

    End Sub
End Class
