Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
''' <summary>
''' Collects how the hosts of one domain are chosen for a scan: a network option (optScanOption0 or
''' optScanOption1 with a hand-built host list) or a saved scan profile (optScanOption2). Load reads
''' the domain, the report key and the stored option. Activated then runs its heavy work once,
''' guarded by mb_FormActivated: it fills the host list and the profile combo and, outside scheduled
''' tasks, looks up the domain's computers when none are stored. The option buttons set miScanOption
''' and mHostInputOption, which EnableScanOptionControls and EnableOKButton use to gate the other
''' controls. OK validates and saves the option, the profile and the host list; when GStrSrcTaskName
''' is empty it also writes the result into the active MDI child, and Cancel marks that child
''' cancelled.
''' </summary>
Friend Class frmSelectHosts
    Inherits System.Windows.Forms.Form

	''' <summary>
	''' Set on the first Activated so loading and domain enumeration run only once;
	''' EnableScanOptionControls also checks it so focus is not moved while Load is still running.
	''' </summary>
	Dim mb_FormActivated As Boolean
    ''' <summary>
    ''' Set in Load: False for an empty task name, "ExportPlus" or "PrintPlus", and True for any
    ''' other task name. When True, domain lookups, host-name validation and the second database
    ''' insert are skipped.
    ''' </summary>
    Dim mb_IsSchedule As Boolean
    ''' <summary>
    ''' Holds 0, 1 or 2 to match optScanOption0, 1 and 2. A value of 2 always goes with the
    ''' scan-profile input option.
    ''' </summary>
    Dim miScanOption As Short

    ''' <summary>
    ''' Load resets this to False and only Cancel sets it to True; OK leaves it False.
    ''' </summary>
    Public GB_IsCancelled As Boolean
    ''' <summary>
    ''' Filled by the caller before the form is shown. An empty value means the form was opened for
    ''' the active MDI child, which then supplies the domain and receives the results.
    ''' </summary>
    Public GStrSrcTaskName As String
    ''' <summary>
    ''' When GStrSrcTaskName is empty, Load overwrites this with the text of the selected tree node.
    ''' </summary>
    Public GStrDomain As String

    Const MODULE_NAME As String = "SELLETO-" & "frmSelectHosts"
    ''' <summary>
    ''' Read from the stored report settings in Load and switched by the option buttons; cmdOK_Click
    ''' uses it to pick the validation branch.
    ''' </summary>
    Dim mHostInputOption As ReportHostInputOptionEnum
    ''' <summary>
    ''' Profile name returned with the stored report option; Activated preselects it in the combo
    ''' after the profiles are loaded.
    ''' </summary>
    Dim mstrProfileName As String
    Dim mProfileType As ScanProfileTypeEnum
    ''' <summary>
    ''' Key for the stored settings: the caption of the child's selected tab, or the task name when
    ''' one is given.
    ''' </summary>
    Dim mstrReportName As String
    Dim mstrReportRootName As String = String.Empty

    ''' <summary>
    ''' Frees the handle that Bitmap.GetHicon creates in Load. The form keeps a cloned Icon, so the
    ''' handle can be released at once.
    ''' </summary>
    Private Declare Function DestroyIcon Lib "user32" (ByVal hIcon As IntPtr) As Boolean

	''' <summary>
	''' Opens the profile dialog in edit mode for the selected combo entry. Entries whose item data
	''' is -1 are skipped; EnableOKButton treats the same marker as "no usable profile".
	''' </summary>
	Private Sub cmdEditProfile_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdEditProfile.Click
		Dim strScanProfile As String
		Dim msg As String
		strScanProfile = ""
		msg = ""
		
        If cboScanProfiles.Items.Count > 0 Then
            If cboScanProfiles.SelectedIndex >= 0 Then
                If VB6.GetItemData(cboScanProfiles, cboScanProfiles.SelectedIndex) <> -1 Then
                    strScanProfile = VB6.GetItemString(cboScanProfiles, cboScanProfiles.SelectedIndex)
                    Call InvokeScanProfileDialog(cboScanProfiles, strScanProfile, ScanProfileCreationDispositionEnum.spDispositionEditExisting, msg, 1)
                End If
            End If
        End If
		
        ' Focus is given back to the button only when it is enabled and visible, because a
        ' disabled or hidden control cannot take focus.
        If cmdEditProfile.Enabled And cmdEditProfile.Visible Then
            cmdEditProfile.Focus()
        End If
	End Sub
	
	''' <summary>
	''' The selected profile name is passed only for an entry whose item data is not -1. With no
	''' such selection the dialog still opens in create mode, with an empty name.
	''' </summary>
	Private Sub cmdNewProfile_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdNewProfile.Click
		Dim strScanProfile As String
		Dim msg As String
		strScanProfile = ""
		msg = ""
		
        If cboScanProfiles.Items.Count > 0 Then
            If cboScanProfiles.SelectedIndex >= 0 Then
                If VB6.GetItemData(cboScanProfiles, cboScanProfiles.SelectedIndex) <> -1 Then
                    strScanProfile = VB6.GetItemString(cboScanProfiles, cboScanProfiles.SelectedIndex)
                End If
            End If
        End If
		
        Call InvokeScanProfileDialog(cboScanProfiles, strScanProfile, ScanProfileCreationDispositionEnum.spDispositionCreateNew, msg, 1)
	End Sub
	
	''' <summary>
	''' Options 0 and 1 always enable OK, even with an empty host list; cmdOK_Click checks that case
	''' later. Option 2 needs a selected combo entry whose item data is not -1, and the same test
	''' decides the Edit button. When the combo is empty, neither button is changed.
	''' </summary>
	Private Sub EnableOKButton()
        If optScanOption0.Checked Then
            cmdOK.Enabled = True
        ElseIf optScanOption1.Checked Then
            cmdOK.Enabled = True
        ElseIf optScanOption2.Checked Then
            If cboScanProfiles.Items.Count > 0 Then
                If VB6.GetItemData(cboScanProfiles, cboScanProfiles.SelectedIndex) = -1 Then
                    cmdOK.Enabled = False
                    cmdEditProfile.Enabled = False
                Else
                    cmdOK.Enabled = True
                    cmdEditProfile.Enabled = True
                End If
            End If
        End If
	End Sub
	
	''' <summary>
	''' Calls EnableScanOptionControls first and then sets every control directly to blnEnable.
	''' Activated passes False to lock the dialog, leaving only Cancel usable, when the domain has
	''' no computers.
	''' </summary>
	Private Sub EnableAllControls(ByRef blnEnable As Boolean)
        EnableScanOptionControls(blnEnable)
		
        lblNote.Enabled = blnEnable
		optScanOption0.Enabled = blnEnable
		optScanOption1.Enabled = blnEnable
		optScanOption2.Enabled = blnEnable
		cmdOK.Enabled = blnEnable
		
        cmdBrowse.Enabled = blnEnable
        cboScanProfiles.Enabled = blnEnable
        cmdNewProfile.Enabled = blnEnable
        cmdEditProfile.Enabled = blnEnable

    End Sub
	
	''' <summary>
	''' Saves lstFavourites as the host list for a domain. Zap first receives the table name, each
	''' database path and a domain filter. Then every list entry is appended to the info database
	''' through an empty recordset, and, when the form is not scheduled, also inserted into the data
	''' handler's database with plain SQL.
	''' </summary>
	Private Sub SaveComputerListForDomain(ByVal strDomainName As String)
		Dim I As Integer, lrsADO1 As Object, lcnADO1 As Object, lcnADO2 As Object
		Dim strHostName As String, strSQL As String, TblList As String
		
        On Error GoTo Err_Renamed
        lcnADO1 = Nothing
        lcnADO2 = Nothing
		
        lrsADO1 = Nothing
		TblList = "tblDomainSummaryHostsList"
        ' The filter compares lower-cased names on both sides, so stored rows match the domain
        ' regardless of case. It uses GStrDomain while the rows written below use strDomainName;
        ' cmdOK_Click passes GStrDomain, so the two agree.
        strSQL = "lcase([Domain Name]) = " & LCase(Quotes(GStrDomain))
		
        Call Zap(TblList, GObj_DataHandler.DBName("."), strSQL)
        ' For the info database the filter is narrowed to rows with a null TaskName. The rows
        ' added below never set TaskName, so they fall in that null set, which LoadSelectedHosts
        ' reads for non-task reports.
        Call Zap(TblList, CurrentPath("ARKInfo.src", True), strSQL & " And TaskName is null")
		
        lcnADO1 = CreateObject("ADODB.Connection")

        If OpenConnection(lcnADO1, CurrentPath("ARKInfo.src", True)) Then
            lcnADO2 = CreateObject("ADODB.Connection")
            If OpenConnection(lcnADO2, GObj_DataHandler.DBName(".")) Then
                lrsADO1 = CreateObject("ADODB.Recordset")
                ' The condition 1=2 matches no rows, which yields an empty, updatable recordset
                ' used only to append rows with AddNew.
                If OpenRecordSet(lrsADO1, "SELECT * FROM " & TblList & " WHERE 1=2", lcnADO1, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic) Then
                    For I = 0 To lstFavourites.Items.Count - 1
                        lrsADO1.AddNew()
                        lrsADO1("Domain Name").Value = strDomainName
                        ' Keeps only the text after the first backslash, so "CORP\WEB01" becomes
                        ' "WEB01". A name with no backslash is kept whole, because InStr returns 0
                        ' and Mid then starts at position 1.
                        strHostName = Mid(VB6.GetItemString(lstFavourites, I), InStr(VB6.GetItemString(lstFavourites, I), "\") + 1)
                        lrsADO1("Host Name").Value = strHostName
                        lrsADO1.Update()
                        If Not mb_IsSchedule Then
                            ' A nonzero state means the second connection is open, so the insert
                            ' is attempted only then.
                            If lcnADO2.state Then
                                lcnADO2.Execute("Insert into tblDomainSummaryHostsList ([Domain Name],[Host Name]) values (" & Quotes(strDomainName) & "," & Quotes(strHostName) & ")", , adExecuteNoRecords)
                            End If
                        End If
                    Next I
                    CloseRecordset(lrsADO1, True)
                End If
                CloseConnection(lcnADO2)
            End If
            CloseConnection(lcnADO1)
        End If

' The error handler resumes here so that handles opened before a failure are released. Errors are
' only logged, so the caller never sees a failure.
L0:
        CloseRecordset(lrsADO1, True)
        CloseConnection(lcnADO1)
        CloseConnection(lcnADO2)
        Exit Sub
Err_Renamed:
        WriteToLog(Err.Number, Err.Description, MODULE_NAME, "SaveComputerListForDomain")
        Resume L0
    End Sub
	
    ''' <summary>
    ''' A new profile selection can make the selected item data -1 or valid, so OK and Edit are
    ''' evaluated again.
    ''' </summary>
    Private Sub cboScanProfiles_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboScanProfiles.SelectedIndexChanged
        EnableOKButton()
    End Sub

	''' <summary>
	''' The text is selected first so that, if validation rejects it, the user can type straight
	''' over it. Only the upper-cased, trimmed name is added. The last list item is selected even
	''' when nothing was added; On Error Resume Next swallows the error that selecting index -1
	''' raises on an empty list.
	''' </summary>
	Private Sub cmdAdd_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAdd.Click
		On Error Resume Next
		txtComputer.SelectionStart = 0
		txtComputer.SelectionLength = Len(txtComputer.Text)
		If IsValidComputer(UCase(Trim(txtComputer.Text))) Then
			lstFavourites.Items.Add(UCase(Trim(txtComputer.Text)))
			txtComputer.Text = ""
		End If
		txtComputer.Focus()
		lstFavourites.SelectedIndex = lstFavourites.Items.Count - 1
        lstFavourites.SetSelected(lstFavourites.Items.Count - 1, True)
        cmdRemove.Enabled = lstFavourites.Items.Count > 0
        EnableOKButton()
    End Sub
	
	''' <summary>
	''' Rejects names that contain a domain part, names already in the list and, unless scheduled,
	''' names missing from the stored server table for the domain. EnumerationMode 0 checks
	''' tblServers and 1 checks tblADServers; any other mode skips the lookup. Each rejection shows
	''' a message and returns False.
	''' </summary>
	Private Function IsValidComputer(ByRef strComputer As String) As Boolean
		IsValidComputer = False
		
		If InStr(strComputer, "\") <> 0 Or InStr(strComputer, "/") <> 0 Then
			MsgBox("Please enter computer name excluding the DOMAIN name", MsgBoxStyle.Exclamation, "SELLETO")
			Exit Function
		End If
		
		' cmdAdd_Click passes the upper-cased, trimmed text, and list entries are stored the same
		' way, so " web01" and "WEB01" produce the same string here.
		If IsItemPresentInList(lstFavourites, strComputer, Nothing) Then
			MsgBox(Quotes(txtComputer.Text) & " already added to the list of server(s)", MsgBoxStyle.Exclamation, "SELLETO")
			Exit Function
		End If
		
        If Not mb_IsSchedule Then
            If EnumerationMode = 0 Then
                If Not HasData("Select * from tblServers where [Domain Name] = " & Quotes(GStrDomain) & " And [Host Name] = " & Quotes(strComputer), CurrentPath("ARKMain.lst", True)) Then
                    MsgBox("The specified host was not found in the '" & GStrDomain & "' domain", MsgBoxStyle.Exclamation, "SELLETO")
                    ' Jumping to L0 leaves the result False, which is the same outcome as Exit
                    ' Function.
                    GoTo L0
                End If
            ElseIf EnumerationMode = 1 Then
                If Not HasData("Select * from tblADServers where [Domain Name] = " & Quotes(GStrDomain) & " And [Host Name] = " & Quotes(strComputer), CurrentPath("ARKMain.lst", True)) Then
                    MsgBox("The specified host was not found in the '" & GStrDomain & "' domain", MsgBoxStyle.Exclamation, "SELLETO")
                    GoTo L0
                End If
            End If
        End If
		
		IsValidComputer = True
L0: 
	End Function
	
	
	''' <summary>
	''' Outside scheduled tasks the chooser's default instance is used and cleared afterwards; for
	''' scheduled tasks a new instance is created and disposed. Either way it gets this form's name
	''' and the domain. Afterwards OK, Remove and Add are evaluated again against the list as it now
	''' stands.
	''' </summary>
	Private Sub CmdBrowse_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdBrowse.Click
		Dim objfrmM As New frmChooseComputers()

		If Not mb_IsSchedule Then
            frmChooseComputers.GBUnloadNow = False
            frmChooseComputers.GStr_SrcFrmName = Me.Name
            frmChooseComputers.GStrDomainName = GStrDomain
            frmChooseComputers.ShowDialog()
            My.Forms.frmChooseComputers = Nothing
		Else
            objfrmM.GBUnloadNow = True
            objfrmM.GStr_SrcFrmName = Me.Name
            objfrmM.GStrDomainName = GStrDomain
            objfrmM.ShowDialog()
            objfrmM.Dispose()
            objfrmM = Nothing
		End If
        EnableOKButton()
        EnableScanOptionControls()
	End Sub
	
	''' <summary>
	''' Only a form opened from an MDI child writes back, passing the current option and IsCancelled
	''' = True. GB_IsCancelled is set in every case, for callers that passed a task name.
	''' </summary>
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        If GStrSrcTaskName = "" Then
            CObj(mdiARK.ActiveMdiChild).ScanOption = miScanOption
            CObj(mdiARK.ActiveMdiChild).IsCancelled = True
        End If

        GB_IsCancelled = True
        Me.Close()
    End Sub
	
	''' <summary>
	''' Rebuilds lstFavourites from the info database for the current domain, with a
	''' case-insensitive match. Report-level callers (empty name, ExportPlus, PrintPlus) read rows
	''' with a null TaskName; any other task reads rows whose TaskName matches it
	''' case-insensitively.
	''' </summary>
	Private Sub LoadSelectedHosts()
		'********************************************************************************
		'Purpose: This Procedure loads the Selected Hostnames (scan option) into the
		'         ListBox : lstFavourites if user selects that option.
		'Inputs: None
		'Returns: None
		'********************************************************************************
		Dim lrsADO1 As Object
		Dim lstrSQLQry As String
		Dim lcnADO1 As Object
		Dim lstrTableName As String
		
		lstrSQLQry = ""
		lstrTableName = ""
		
        ' The list is cleared first because both Load and Activated call this method, and a second
        ' call would otherwise add every host twice.
        lstFavourites.Items.Clear()
		
        If Not mb_IsSchedule Then
            lstrTableName = "tblDomainSummaryHostsList"
        Else
            lstrTableName = "tblDomainSummaryHostsList"
        End If
		
        lstrSQLQry = "Select * from " & lstrTableName & " where lcase([Domain Name]) = " & LCase(Quotes(GStrDomain))
		
		Select Case GStrSrcTaskName
			' This is the same three-way split Load uses to decide mb_IsSchedule, so non-scheduled
			' forms always use the null-TaskName rows.
			Case "", "ExportPlus", "PrintPlus"
                lstrSQLQry = lstrSQLQry & " And TaskName is null"
			Case Else
                lstrSQLQry = lstrSQLQry & " And lcase(TaskName) = " & LCase(Quotes(GStrSrcTaskName))
		End Select
		
		lcnADO1 = CreateObject("ADODB.Connection")
		If OpenConnection(lcnADO1, CurrentPath("ARKInfo.src", True)) Then
			lrsADO1 = CreateObject("ADODB.Recordset")
			If OpenRecordSet(lrsADO1, lstrSQLQry, lcnADO1, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly) Then
                Do While Not lrsADO1.EOF
                    lstFavourites.Items.Add(lrsADO1("Host Name").Value)
                    lrsADO1.MoveNext()
                Loop
				CloseRecordset(lrsADO1, True)
			End If
			CloseConnection(lcnADO1)
		End If
	End Sub
	
    ''' <summary>
    ''' When focus is in the computer box and it holds text, OK behaves as Add and leaves the dialog
    ''' open, so a typed name is not lost. Otherwise the chosen input is validated, the host input
    ''' option and the domain host list are saved, results are written into the MDI child when there
    ''' is no task name, and the form closes.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        '********************************************************************************
        'Procedure : cmdOK_Click

        'Purpose: To Exit this Form and invoke the proper functions
        'Inputs: None
        'Returns: None
        '********************************************************************************

        Dim strScanProfile As String
        Dim scanProfileType As ScanProfileTypeEnum
        Dim dontExitForm As Boolean

        On Error GoTo Err_Renamed
        strScanProfile = ""


        dontExitForm = True
        If Not (Me.ActiveControl Is Nothing) Then
            If LCase(Me.ActiveControl.Name) = "txtcomputer" Then
                ' Len is used as a Boolean here: any nonzero length counts as True.
                If Len(Trim(txtComputer.Text)) Then
                    cmdAdd_Click(cmdAdd, New System.EventArgs())
                    dontExitForm = False
                End If
            End If
        End If
        If dontExitForm = False Then
            Exit Sub
        End If
        'UPGRADE_WARNING: Screen property Screen.MousePointer has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="25F2BCF2-95AD-4D75-AC46-92D50FBC1652"'
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        mdiARK.msg.Text = "Preparing server-list ..."


        ' For the network input, only option 1 with an empty list is refused. That case jumps to
        ' L0, so the dialog stays open.
        If mHostInputOption = ReportHostInputOptionEnum.HostInputOptionFromNetwork Then
            If miScanOption = 1 Then
                If lstFavourites.Items.Count <= 0 Then
                    System.Windows.Forms.MessageBox.Show("Select atleast one server.", "SELLETO", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)
                    GoTo L0
                End If
            End If
            ' The chosen option is stored under the domain and report key before the shared save
            ' steps below.
            Call SetDomainScanOption(GStrDomain, miScanOption, mstrReportName, "", False)
        ElseIf mHostInputOption = ReportHostInputOptionEnum.HostInputOptionFromScanProfile Then
            If cboScanProfiles.Items.Count > 0 Then
                If cboScanProfiles.SelectedIndex > -1 Then
                    If VB6.GetItemData(cboScanProfiles, cboScanProfiles.SelectedIndex) <> -1 Then
                        strScanProfile = VB6.GetItemString(cboScanProfiles, cboScanProfiles.SelectedIndex)

                        ' These early exits skip L0, so the status text and cursor are reset here
                        ' by hand, and the dialog stays open.
                        If Not GetScanProfileType(strScanProfile, scanProfileType) Then
                            mdiARK.msg.Text = vbNullString
                            'UPGRADE_WARNING: Screen property Screen.MousePointer has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="25F2BCF2-95AD-4D75-AC46-92D50FBC1652"'
                            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                            MsgBox("Unable to retrive profile type for " & Quotes(strScanProfile) & ". The profile cannot be applied.", MsgBoxStyle.Exclamation, "SELLETO")
                            Exit Sub
                        End If

                        ' When the profile yields no computers for the domain, the dialog stays
                        ' open and focus goes back to the combo so another profile can be chosen.
                        If Not SaveComputerListForScanProfile(GObj_DataHandler.DBName("."), strScanProfile, GStrDomain) Then
                            mdiARK.msg.Text = vbNullString
                            'UPGRADE_WARNING: Screen property Screen.MousePointer has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="25F2BCF2-95AD-4D75-AC46-92D50FBC1652"'
                            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                            MsgBox("No computers were found in the " & Quotes(GStrDomain) & " domain for the " & Quotes(strScanProfile) & " profile.", MsgBoxStyle.Exclamation, "SELLETO")
                            If cboScanProfiles.Enabled Then
                                cboScanProfiles.Focus()
                            End If
                            Exit Sub
                        End If
                    End If
                End If
            End If
        End If
        ' This runs for both inputs. For the network input strScanProfile is still "" and
        ' scanProfileType keeps its default value.
        SaveReportHostInputOption(mstrReportName, Nothing, False, mHostInputOption, strScanProfile, scanProfileType)
        ' The host list is saved whatever option is chosen, so the saved list always matches
        ' lstFavourites when OK succeeds.
        Call SaveComputerListForDomain(GStrDomain)

        If GStrSrcTaskName = "" Then
            CObj(mdiARK.ActiveMdiChild).ScanOption = miScanOption
            CObj(mdiARK.ActiveMdiChild).IsCancelled = False
            CObj(mdiARK.ActiveMdiChild).ScanProfileName = strScanProfile
        End If

        Me.Close()

' Reached after a successful close, after the empty-list refusal and after any logged error; in
' the last two cases the form stays open with the cursor and status restored.
L0:
        'UPGRADE_WARNING: Screen property Screen.MousePointer has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="25F2BCF2-95AD-4D75-AC46-92D50FBC1652"'
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        mdiARK.msg.Text = vbNullString
        Exit Sub
Err_Renamed:
        WriteToLog(Err.Number, Err.Description, MODULE_NAME, "cmdOK_Click")
        Resume L0
    End Sub

    ''' <summary>
    ''' Removes the single item at SelectedIndex and selects the item now at that position, clamped
    ''' to the last item. For example, removing index 4 of 5 leaves 4 items, so the selection moves
    ''' to index 3. With no selection, RemoveAt(-1) raises an error that On Error Resume Next
    ''' ignores.
    ''' </summary>
    Private Sub cmdRemove_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRemove.Click
        '*************************************************
        'Procedure      :  cmdRemove_Click( )
        'Purpose        :  Remove all selected hosts
        '*************************************************

        Dim lintCurrentIndex As Short

        'UPGRADE_NOTE: On Error GoTo was upgraded to On Error Resume Next and marked for review. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="BA0A6DF5-C7E1-484E-82B8-320FF85F9AB4"'
        On Error Resume Next

        lintCurrentIndex = lstFavourites.SelectedIndex
        lstFavourites.Items.RemoveAt(lintCurrentIndex)
        lstFavourites.Refresh()

        If lstFavourites.Items.Count = 0 Then
            Me.cmdRemove.Enabled = False
        Else
            If lintCurrentIndex > lstFavourites.Items.Count - 1 Then
                lintCurrentIndex = lstFavourites.Items.Count - 1
            End If
            lstFavourites.SelectedIndex = lintCurrentIndex
            lstFavourites.SetSelected(lintCurrentIndex, True)
        End If

        Me.cmdRemove.Enabled = lstFavourites.Items.Count > 0
        EnableOKButton()
    End Sub

    ''' <summary>
    ''' The work runs only on the first activation. Hosts, profiles and button states are loaded
    ''' first. Then, outside scheduled tasks and for options 0 or 1, the domain's computers are
    ''' fetched when the stored table has none. If none are found, the dialog is locked, the tree
    ''' node is marked, and the profile is not preselected.
    ''' </summary>
    Private Sub frmSelectHosts_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Activated
        '********************************************************************************
        'Procedure : frmSelectHosts_Activated

        'Purpose: To activate the Form when some event occurs on the form. eg: VB6.Load etc.
        'Inputs: None
        'Returns: None
        '********************************************************************************
        Dim blnIsNotCancelledByUser As Boolean
        Dim lintComputerCount As Integer
        Dim lobjADO1 As Object


        On Error GoTo Err_Renamed

        If Not mb_FormActivated Then
            mb_FormActivated = True
            ' Refresh and DoEvents paint the form before the slow lookups that follow.
            Me.Refresh()
            System.Windows.Forms.Application.DoEvents()
            'UPGRADE_WARNING: Screen property Screen.MousePointer has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="25F2BCF2-95AD-4D75-AC46-92D50FBC1652"'
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            LoadSelectedHosts()

            ' the order of this code matters
            ' Reloaded here so that canceling the domain scan and reopening the report does not crash.
            Call LoadSavedProfiles(Me.cboScanProfiles)

            ' These calls must come after LoadSavedProfiles, because EnableOKButton reads the
            ' combo's item data.
            EnableOKButton()
            EnableScanOptionControls()

            mdiARK.msg.Text = "Collecting server-list for '" & GStrDomain & "' Domain...     "
            ' Stops the main window from redrawing during enumeration. L0 releases it with 0 on
            ' every path, including errors.
            LockWindowUpdate(mdiARK.Handle.ToInt32)
            blnIsNotCancelledByUser = True
            If Not mb_IsSchedule Then
                If miScanOption = 0 Or miScanOption = 1 Then

                    If EnumerationMode = 0 Then
                        If Not HasData("Select * from tblServers where [Domain Name] =" & Quotes(GStrDomain), CurrentPath("ARKMain.lst", True)) Then

                            ' A COM object created by ProgID is given an error-log path and the
                            ' server-list database path. The count it returns decides whether the
                            ' domain is treated as empty.
                            lobjADO1 = CreateObject("ARKSupport70.ARKInfo")
                            lobjADO1.ErrorLogFileName = CurrentPath("SELLETOErrorLog.Log", True)
                            lintComputerCount = lobjADO1.GetComputersInDomain(GStrDomain, CurrentPath("ARKMain.lst", True))
                            lobjADO1 = Nothing

                            If lintComputerCount = 0 Then
                                'UPGRADE_WARNING: Screen property Screen.MousePointer has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="25F2BCF2-95AD-4D75-AC46-92D50FBC1652"'
                                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                                Call EnableAllControls(False)

                                SetImageForDomain()
                                blnIsNotCancelledByUser = False
                                mdiARK.msg.Text = ""
                                MsgBox("No servers/workstations found in " & Quotes(GStrDomain), MsgBoxStyle.Information, "SELLETO")
                            End If
                        End If
                    ElseIf EnumerationMode = 1 Then

                        ' Only in directory mode does option 0 drop the hosts loaded earlier, so
                        ' the list is empty when that option is later saved.
                        If miScanOption = 0 Then
                            lstFavourites.Items.Clear()
                        End If
                        If Not HasData("Select * from tblADServers where [Domain Name] =" & Quotes(GStrDomain), CurrentPath("ARKMain.lst", True)) Then

                            ' Directory computers are collected into a dictionary, saved to the
                            ' database, and counted from the dictionary rather than read back.
                            Dim dccsADComputersList As New Dictionary(Of String, String)

                            objADconnectionManager.StoredADComputersForDomain(GStrDomain, dccsADComputersList)
                            objADconnectionManager.SaveADComputerListToDB(GStrDomain, dccsADComputersList)
                            lintComputerCount = dccsADComputersList.Count
                            lobjADO1 = Nothing

                            If lintComputerCount = 0 Then
                                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                                Call EnableAllControls(False)

                                SetImageForDomain()
                                blnIsNotCancelledByUser = False
                                mdiARK.msg.Text = ""
                                MsgBox("No servers/workstations found in " & Quotes(GStrDomain), MsgBoxStyle.Information, "SELLETO")
                                ' Unlike SetImageForDomain, this also sets SelectedImageKey, so
                                ' the node shows the error image while it is selected.
                                Dim tvwNode As System.Windows.Forms.TreeNode = Nothing
                                If GStrSrcTaskName = "" Then
                                    tvwNode = CObj(mdiARK.ActiveMdiChild).tvwEnterprise.SelectedNode
                                End If
                                If Not tvwNode Is Nothing Then
                                    tvwNode.ImageKey = "domainerror"
                                    tvwNode.SelectedImageKey = "domainerror"
                                End If
                            End If
                        End If
                    End If
                End If
            End If

            mdiARK.msg.Text = ""

            System.Windows.Forms.Application.DoEvents()
            ' A profile is preselected only when computers were found or no lookup was needed.
            If blnIsNotCancelledByUser Then
                'added after merging
                Call LoadSelectedScanProfile(mstrProfileName, Me.cboScanProfiles)
            End If
        End If


L0:

        lobjADO1 = Nothing
        LockWindowUpdate(0)
        'UPGRADE_WARNING: Screen property Screen.MousePointer has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="25F2BCF2-95AD-4D75-AC46-92D50FBC1652"'
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        Exit Sub

Err_Renamed:
        WriteToLog(Err.Number, Err.Description, MODULE_NAME, "Form_Activate")
        Resume L0
    End Sub

    ''' <summary>
    ''' The active child is marked cancelled up front, so closing without OK leaves it cancelled.
    ''' Next mb_IsSchedule, the domain, the report key and the stored input option are read, in that
    ''' order, because each step feeds the next. Option 2 is forced for the profile input, and OK
    ''' stays disabled until an option change runs EnableOKButton.
    ''' </summary>
    Private Sub frmSelectHosts_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim soapImg As Bitmap

        If GStrSrcTaskName = "" Then
            CObj(mdiARK.ActiveMdiChild).IsCancelled = True
        End If
        GB_IsCancelled = False
        mb_FormActivated = False
        Me.cmdAdd.Enabled = False

        'UPGRADE_WARNING: Screen property Screen.MousePointer has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="25F2BCF2-95AD-4D75-AC46-92D50FBC1652"'
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        soapImg = mdiARK.ImgToolBar.Images.Item("domains")
        Dim hIcon As IntPtr = soapImg.GetHicon()
        ' The icon is cloned so that it remains valid after DestroyIcon frees the handle it came
        ' from.
        Me.Icon = CType(System.Drawing.Icon.FromHandle(hIcon).Clone(), System.Drawing.Icon)
        DestroyIcon(hIcon)

        mdiARK.msg.Text = ""

        Select Case GStrSrcTaskName
            Case "", "ExportPlus", "PrintPlus"
                mb_IsSchedule = False
            Case Else
                mb_IsSchedule = True
        End Select

        If GStrSrcTaskName = "" Then
            GStrDomain = CObj(mdiARK.ActiveMdiChild).tvwEnterprise.SelectedNode.Text
        End If

        Me.Text = "Scan option for '" & GStrDomain & "'"

        If ISEmpty(GStrSrcTaskName) Then
            mstrReportName = Trim(CObj(mdiARK.ActiveMdiChild).tabMode.SelectedTab.Text)
            ' initialized unconditionally
            mstrReportRootName = Trim(mdiARK.ActiveMdiChild.Text)
        Else
            mstrReportName = GStrSrcTaskName
        End If

        ' Also fills mstrProfileName, which Activated uses to preselect a profile.
        mHostInputOption = GetReportHostInputOption(mstrReportName, Nothing, False, mstrProfileName, mProfileType)
        If mHostInputOption = ReportHostInputOptionEnum.HostInputOptionFromNetwork Then
            miScanOption = GetDomainScanOption(GStrDomain, mstrReportName, "", False)
        Else
            miScanOption = 2
        End If
        cmdOK.Enabled = False

        EnableScanOptionControls()

        LoadSelectedHosts()
        ' Setting Checked raises CheckedChanged when the value changes, which then sets the
        ' dependent controls and OK.
        If miScanOption = 0 Then
            optScanOption0.Checked = True
        ElseIf miScanOption = 1 Then
            optScanOption1.Checked = True
        ElseIf miScanOption = 2 Then
            optScanOption2.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Applies only when the form was opened from an MDI child with a selected node. It gives the
    ''' node the error image and, if the node has children, relabels its first child as an error
    ''' entry.
    ''' </summary>
    Private Sub SetImageForDomain()
        Dim tvwNode As System.Windows.Forms.TreeNode = Nothing
        If GStrSrcTaskName = "" Then
            tvwNode = CObj(mdiARK.ActiveMdiChild).tvwEnterprise.SelectedNode
        End If
        If tvwNode Is Nothing Then
            Exit Sub
        End If
        tvwNode.ImageKey = "domainerror"
        If tvwNode.GetNodeCount(False) > 0 Then
            tvwNode.FirstNode.Text = "No Servers/Workstations found"
            tvwNode.FirstNode.ImageKey = "computererror"
        End If
    End Sub

    ''' <summary>
    ''' Each control is enabled only when the flag is True and its own option is checked. Remove
    ''' also needs at least one host, and Add needs some text. After activation, focus moves to the
    ''' text box or the combo for the chosen option.
    ''' </summary>
    Private Sub EnableScanOptionControls(Optional ByVal blnEnableFlag As Boolean = True)
        lblNote.Enabled = blnEnableFlag And optScanOption0.Checked
        lblCaption.Enabled = blnEnableFlag And optScanOption1.Checked
        txtComputer.Enabled = blnEnableFlag And optScanOption1.Checked
        lstFavourites.Enabled = blnEnableFlag And optScanOption1.Checked
        cmdRemove.Enabled = blnEnableFlag And optScanOption1.Checked And lstFavourites.Items.Count > 0
        cmdBrowse.Enabled = blnEnableFlag And optScanOption1.Checked
        cmdAdd.Enabled = blnEnableFlag And optScanOption1.Checked And Len(Trim(txtComputer.Text)) > 0
        cboScanProfiles.Enabled = blnEnableFlag And optScanOption2.Checked
        cmdNewProfile.Enabled = blnEnableFlag And optScanOption2.Checked
        cmdEditProfile.Enabled = blnEnableFlag And optScanOption2.Checked

        If mb_FormActivated Then
            If optScanOption1.Checked Then
                If txtComputer.Enabled Then
                    txtComputer.Focus()
                End If
            ElseIf optScanOption2.Checked Then
                If cboScanProfiles.Enabled Then
                    cboScanProfiles.Focus()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only a close with reason None marks the active child cancelled. The Cancel value is read and
    ''' written back unchanged.
    ''' </summary>
    Private Sub frmSelectHosts_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim Cancel As Boolean = eventArgs.Cancel
        Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason

        'UPGRADE_WARNING: Event frmSelectHosts.Unload may fire when Me is canceled. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="28BC613D-35DD-4811-89DA-A78E0BDFCA55"'
        If UnloadMode = System.Windows.Forms.CloseReason.None Then
            If GStrSrcTaskName = "" Then
                CObj(mdiARK.ActiveMdiChild).IsCancelled = True
            End If
        End If
        eventArgs.Cancel = Cancel
    End Sub

    ''' <summary>
    ''' The sender is identified by TabIndex 1, 3 or 10, so changing the tab order changes the
    ''' mapping. Only the button being checked acts, since the button being unchecked raises this
    ''' event too.
    ''' </summary>
    Private Sub optScanOption_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optScanOption0.CheckedChanged, optScanOption1.CheckedChanged, optScanOption2.CheckedChanged
        Dim intIndex As Short

        If eventSender.Checked Then
            'UPGRADE_WARNING: Couldn't resolve default property of object eventSender. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            intIndex = eventSender.TabIndex
            If intIndex = 1 Then
                miScanOption = 0
            ElseIf intIndex = 3 Then
                miScanOption = 1
            ElseIf intIndex = 10 Then
                miScanOption = 2
            End If

            If intIndex = 10 Then
                mHostInputOption = ReportHostInputOptionEnum.HostInputOptionFromScanProfile
            Else
                mHostInputOption = ReportHostInputOptionEnum.HostInputOptionFromNetwork
            End If
            EnableScanOptionControls()
            EnableOKButton()
        End If
    End Sub
    ''' <summary>
    ''' Add is available only when the box holds a non-blank name.
    ''' </summary>
    Private Sub txtComputer_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtComputer.TextChanged
        cmdAdd.Enabled = Len(Trim(txtComputer.Text)) > 0
    End Sub

    ''' <summary>
    ''' Every typed character is upper-cased before it reaches the box. Enter (13) runs Add and is
    ''' then passed on.
    ''' </summary>
    Private Sub txtComputer_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtComputer.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        KeyAscii = Asc(UCase(Chr(KeyAscii))) 'Conversion to Uppercase
        If KeyAscii = 13 Then
            cmdAdd_Click(cmdAdd, New System.EventArgs())
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Does nothing while OK is visible. Otherwise Enter in a non-empty computer box runs Add, and
    ''' any exception is ignored.
    ''' </summary>
    Private Sub frmSelectHosts_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Try
            If cmdOK.Visible Then
                Exit Sub
            End If
            If e.KeyCode = System.Windows.Forms.Keys.Enter Then
                If txtComputer.Focused Then
                    If Len(Trim(txtComputer.Text)) Then
                        cmdAdd_Click(cmdAdd, New System.EventArgs())
                    End If
                End If
            End If
        Catch Ex As Exception

        End Try
    End Sub
End Class
