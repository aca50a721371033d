' Lists the saved scan profiles held by a shared ScanProfile object and lets the user create,
' edit, delete, preview or apply one. The caller must set ProfileObject, and usually DialogStyle,
' AppPath, ErrorLogFileName and Flags, before the form is shown. The list is filled on the first
' activation only. The New, Edit and Preview buttons open child dialogs modally and pass them the
' same ScanProfile object, so results come back through it, for example DialogResult and IsDirty.
' When no profile exists, a single placeholder line fills the list and mblnWarning records that it
' is there.
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Friend Class frmScanProfileMgr
    Inherits System.Windows.Forms.Form

    Private Const BUTTON_CAPTION_APPLY As String = "&Apply"
    Private Const BUTTON_CAPTION_CANCEL As String = "&Cancel"
    Private Const BUTTON_CAPTION_OK As String = "&OK"
    Private Const BUTTON_CAPTION_CLOSE As String = "&Close"
    Private mstrScanProfileName As String
    Private Const MODULE_NAME As String = "frmScanProfileMgr"
    Private Const BANNER_FOR_APPLY_CANCEL As String = "You can setup Scan Profiles to scan a subset of computers in the network and save these profiles for repeated use." & vbCrLf & vbCrLf & "This window lists available profiles. Click New to create a new profile. Click Edit to modify selected profile. Click Delete to delete a profile. Click Preview to view the contents of a profile."
    Private Const BANNER_FOR_CLOSE As String = "This window lists available profiles. Select a Scan Profile, and then click Apply button to apply the selected profile. "

    Private Const DESCRIPTION As String = "You can setup Scan Profiles to scan a subset of computers in the network and save these profiles for repeated use while generating reports (useful for repeatedly scanning and reporting on different subsets of computers)." & vbCrLf & vbCrLf & "You can create Scan Profiles in one of the following ways:" & vbCrLf & "* Selecting specific computers in the network" & vbCrLf & "* Selecting specific Windows versions" & vbCrLf & "* Importing list of computers from a text file" & vbCrLf & "* Importing list of IP addresses from a text file" & vbCrLf & vbCrLf 


    ''' <summary>
    ''' Shared with every child dialog. LoadProfiles and all the button handlers call into it, so it
    ''' must be assigned before the form is first activated.
    ''' </summary>
    Private mobjScanProfile As ScanProfile
    Private mstrErrorLogFileName As String
    Private mstrAppPath As String
    ''' <summary>
    ''' Guards the Activated handler so that the list is loaded once. Closing a child dialog
    ''' re-activates this form, and reloading then would reset every item's data mark to 0.
    ''' </summary>
    Private mblnIsFormActivated As Boolean
    ''' <summary>
    ''' Read only in the Load handler, so a change made after the form has loaded has no effect on
    ''' the button captions.
    ''' </summary>
    Private mDialogStyle As ScanProfile.ScanProfileDialogStyleEnum
    ''' <summary>
    ''' Not used here directly; it is only handed on to the profile editor.
    ''' </summary>
    Private mlngFlags As Integer
    ''' <summary>
    ''' True while the only list item is the "No Profiles available" placeholder. Code that adds a
    ''' real profile removes index 0 first when this is set.
    ''' </summary>
    Private mblnWarning As Boolean
    ''' <summary>
    ''' Direction for the expand timer: True grows the form and False shrinks it.
    ''' </summary>
    Private mblnExpand As Boolean
    Public Property Flags() As Integer
        Get
            Flags = mlngFlags
        End Get
        Set(ByVal Value As Integer)
            mlngFlags = Value
        End Set
    End Property

    ' =========================================================
    ' Property DialogStyle
    ' =========================================================
    Public Property DialogStyle() As ScanProfile.ScanProfileDialogStyleEnum
        Get
            DialogStyle = mDialogStyle
        End Get
        Set(ByVal Value As ScanProfile.ScanProfileDialogStyleEnum)
            mDialogStyle = Value
        End Set
    End Property

    ' =========================================================
    ' Property ProfileObject
    ' =========================================================
    Public Property ProfileObject() As ScanProfile
        Get
            ProfileObject = mobjScanProfile
        End Get
        Set(ByVal Value As ScanProfile)
            mobjScanProfile = Value
        End Set
    End Property

    ' =========================================================
    ' Property ProfileName
    ' =========================================================
    Public Property ProfileName() As String
        Get
            ProfileName = mstrScanProfileName
        End Get
        Set(ByVal Value As String)
            mstrScanProfileName = Value
        End Set
    End Property

    ' =========================================================
    ' Property AppPath
    ' =========================================================
    Public Property AppPath() As String
        Get
            AppPath = mstrAppPath
        End Get
        Set(ByVal Value As String)
            mstrAppPath = Value
        End Set
    End Property

    ' =========================================================
    ' Property ErrorLogFileName
    ' =========================================================
    Public Property ErrorLogFileName() As String
        Get
            ErrorLogFileName = mstrErrorLogFileName
        End Get
        Set(ByVal Value As String)
            mstrErrorLogFileName = Value
        End Set
    End Property

    ''' <summary>
    ''' Applies the selected profile through the shared object and closes the form. A
    ''' Windows-version mask is fetched only for the two generic OS-filter profile types; for other
    ''' types longMask stays 0. The form closes even if GetProfileType fails, because blnProceed is
    ''' set regardless of that call. After an error the failure is logged and the form stays open.
    ''' </summary>
    Private Sub cmdApply_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdApply.Click

        On Error GoTo ErrorHandler

        Dim strProfileName As String
        Dim blnPhysicalContext As Boolean
        Dim enuScanProfileType As ScanProfile.ScanProfileTypeEnum
        Dim longMask As Integer
        Dim blnProceed As Boolean

        blnProceed = False

        If lstProfiles.SelectedIndex >= 0 Then

            strProfileName = VB6.GetItemString(lstProfiles, lstProfiles.SelectedIndex)

            ' Any ItemData other than -1 counts as physical context. The code in this form stores
            ' only 0 or 1 as item data.
            If Not (VB6.GetItemData(lstProfiles, lstProfiles.SelectedIndex) = -1) Then
                blnPhysicalContext = True
            Else
                blnPhysicalContext = False
            End If

            enuScanProfileType = ScanProfile.ScanProfileTypeEnum.spTypeUnknown

            If Not ISEmpty(strProfileName) Then

                ' DialogResult is set before the profile is applied, so the caller sees Apply even
                ' if ApplyProfileInfo fails.
                mobjScanProfile.DialogResult = ScanProfile.ScanProfileDialogResultEnum.spDialogResultApply

                If mobjScanProfile.GetProfileType(strProfileName, enuScanProfileType) Then
                    If enuScanProfileType = ScanProfile.ScanProfileTypeEnum.spTypeGenericOSFilterWithDomains Or enuScanProfileType = ScanProfile.ScanProfileTypeEnum.spTypeGenericOSFilterWithoutDomains Then
                        mobjScanProfile.GetProfileWindowsVersionMask(strProfileName, longMask)
                    End If
                    mobjScanProfile.ApplyProfileInfo(strProfileName, enuScanProfileType, blnPhysicalContext, longMask)
                End If


                blnProceed = True
            End If
        End If
ExitHere:
        If blnProceed Then
            Close()
        End If
        Exit Sub
ErrorHandler:
        If Not ISEmpty(mstrErrorLogFileName) Then

            Call WriteToLogFile(mstrErrorLogFileName, Err.Number, Err.Description, MODULE_NAME, "cmdApply_Click", Nothing)

        End If

        ' Resume clears the error and jumps to the close check, where blnProceed is still False.
        Resume ExitHere
    End Sub

    ''' <summary>
    ''' Records Cancel on the shared object so the caller can tell this apart from Apply. With the
    ''' Close dialog style, this same button is captioned Close.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click

        mobjScanProfile.DialogResult = ScanProfile.ScanProfileDialogResultEnum.spDialogResultCancel
        Close()

    End Sub

    ''' <summary>
    ''' Deletes the selected profile after confirmation. The prompt defaults to No, so pressing
    ''' Enter does not delete.
    ''' </summary>
    Private Sub cmdDelete_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDelete.Click
        On Error GoTo ErrorHandler

        Dim intCount As Short
        Dim strProfileName As String
        If lstProfiles.Items.Count > 0 Then

            If Not (lstProfiles.SelectedIndex = -1) Then
                strProfileName = VB6.GetItemString(lstProfiles, lstProfiles.SelectedIndex)

                If (MsgBox("Do you want to delete profile " & Quotes(strProfileName) & "?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "Scan Profile (Computers)") = MsgBoxResult.Yes) Then
                    If mobjScanProfile.DeleteProfile(strProfileName) Then

                        ' intCount is set only after a successful delete. If DeleteProfile returns
                        ' False, intCount stays 0 and the selection below moves to the first item.
                        intCount = lstProfiles.SelectedIndex

                        lstProfiles.Items.RemoveAt(intCount)
                    End If

                    If lstProfiles.Items.Count = 0 Then
                        Call EnableButtons(False)

                    Else

                        Call EnableButtons(True)

                        ' Keeps the selection at the same position, or moves it to the new last
                        ' item. Example: with 3 items, deleting index 2 leaves Count 2, so
                        ' intCount becomes 1. Deleting index 0 keeps index 0, which now holds the
                        ' former second item.
                        If intCount = lstProfiles.Items.Count Then
                            intCount = intCount - 1
                        End If

                        lstProfiles.SelectedIndex = intCount
                    End If

                End If
            End If
        End If
        ' Runs on every path that does not raise an error. An emptied list gets the placeholder,
        ' and the buttons stay disabled from the EnableButtons(False) call above.
        If lstProfiles.Items.Count = 0 Then
            lstProfiles.Items.Add("No Profiles available. Please Click New to create a profile...")
            lstProfiles.SelectedIndex = 0
            mblnWarning = True
        End If
        Exit Sub
ErrorHandler:
        If Not ISEmpty(mstrErrorLogFileName) Then
            Call WriteToLogFile(mstrErrorLogFileName, Err.Number, Err.Description, MODULE_NAME, "cmdDelete_Click", Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Opens the profile editor in edit mode for the selected name. The editor receives the shared
    ''' ScanProfile object and is declared as Object, so its members are late bound and a misspelt
    ''' member fails only at run time.
    ''' </summary>
    Private Sub cmdEdit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdEdit.Click

        On Error GoTo ErrorHandler

        Dim strProfileName As String
        Dim objfrmScanProfile As Object

        If lstProfiles.Items.Count > 0 Then
            If Not (lstProfiles.SelectedIndex = -1) Then
                strProfileName = VB6.GetItemString(lstProfiles, lstProfiles.SelectedIndex)

                objfrmScanProfile = New frmScanProfile
                objfrmScanProfile.creationDisposition = ScanProfile.ScanProfileCreationDispositionEnum.spDispositionEditExisting
                objfrmScanProfile.AppPath = AppPath
                objfrmScanProfile.ProfileName = strProfileName
                objfrmScanProfile.ErrorLogFileName = ErrorLogFileName
                objfrmScanProfile.Flags = Flags
                objfrmScanProfile.ProfileObject = ProfileObject

                objfrmScanProfile.ShowDialog()

                objfrmScanProfile = Nothing

                ' Marks the item with data 1 if the editor left the shared profile dirty, and 0
                ' otherwise. Apply reads this item data to choose the physical context.
                If (mobjScanProfile.IsDirty = True) Then
                    VB6.SetItemData(lstProfiles, lstProfiles.SelectedIndex, 1)
                Else
                    VB6.SetItemData(lstProfiles, lstProfiles.SelectedIndex, 0)
                End If

            End If
        End If
        Exit Sub
ErrorHandler:
        If Not ISEmpty(mstrErrorLogFileName) Then
            Call WriteToLogFile(mstrErrorLogFileName, Err.Number, Err.Description, MODULE_NAME, "cmdEdit_Click", Nothing)
        End If

    End Sub

    ''' <summary>
    ''' Opens the profile editor in create mode. This handler has no error handler of its own. After
    ''' the dialog closes, the shared object's DialogResult and GetProfileInfoApplied decide whether
    ''' a new name is added.
    ''' </summary>
    Private Sub cmdNew_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdNew.Click


        Dim strNewProfileName As String
        Dim itmX As Integer
        Dim NewIndex As Integer
        Dim objfrmScanProfile As frmScanProfile

        strNewProfileName = ""
        objfrmScanProfile = New frmScanProfile
        objfrmScanProfile.AppPath = AppPath
        objfrmScanProfile.creationDisposition = ScanProfile.ScanProfileCreationDispositionEnum.spDispositionCreateNew
        objfrmScanProfile.ErrorLogFileName = mstrErrorLogFileName
        objfrmScanProfile.ProfileObject = ProfileObject
        objfrmScanProfile.Flags = Flags

        objfrmScanProfile.ShowDialog()
        objfrmScanProfile = Nothing

        ' Redraws this form once the modal editor has closed.
        Refresh()


        If (mobjScanProfile.DialogResult = ScanProfile.ScanProfileDialogResultEnum.spDialogResultApply) Then

            If mobjScanProfile.GetProfileInfoApplied(strNewProfileName) Then
                ' Removes the placeholder before adding the first real profile, so it never sits
                ' next to real names.
                If mblnWarning Then
                    lstProfiles.Items.RemoveAt(0)
                    mblnWarning = False
                End If

                itmX = lstProfiles.Items.Add(strNewProfileName)

                NewIndex = itmX

                ' Newly created profiles get item data 1, the same mark an edit leaves on a dirty
                ' profile.
                VB6.SetItemData(lstProfiles, NewIndex, 1)

            End If

            ' If GetProfileInfoApplied returned False but real items exist, NewIndex is still 0
            ' and the first item is selected. If only the placeholder is present, the list is
            ' cleared and the placeholder is added again.
            If lstProfiles.Items.Count > 0 AndAlso Not mblnWarning Then
                Call EnableButtons(True)

                lstProfiles.SelectedIndex = NewIndex

            Else
                Call EnableButtons(False)
                lstProfiles.Items.Clear()
                lstProfiles.Items.Add("No Profiles available. Please Click New to create a profile...")
                lstProfiles.SelectedIndex = 0
                mblnWarning = True

            End If

        End If

    End Sub

    '============================================================================
    'End of cmdNew
    '============================================================================
    '============================================================================
    '============================================================================
    Private Sub cmdPreview_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPreview.Click

        Dim objfrmPrevProfiles As frmPreviewProfile

        ' Overwrites the value behind the ProfileName property with the selected item. The Preview
        ' button is enabled only when a real profile is selected.
        mstrScanProfileName = VB6.GetItemString(lstProfiles, lstProfiles.SelectedIndex)

        objfrmPrevProfiles = New frmPreviewProfile

        objfrmPrevProfiles.ProfileObject = ProfileObject

        objfrmPrevProfiles.ProfileName = mstrScanProfileName

        objfrmPrevProfiles.AppPath = AppPath
        objfrmPrevProfiles.ErrorLogFileName = ErrorLogFileName

        objfrmPrevProfiles.ShowDialog()

        objfrmPrevProfiles = Nothing

    End Sub

    '============================================================================
    'End of CmdPreview_Click
    '============================================================================
    '============================================================================
    '============================================================================
    Private Sub frmScanProfileMgr_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Activated
        ' Activated fires each time the form regains focus, including after every child dialog.
        ' The flag limits loading to the first activation.
        If mblnIsFormActivated = False Then

            mblnIsFormActivated = True

            Call LoadProfiles()

            ' Selects the first profile so that Edit, Delete, Preview and Apply always have a
            ' target. Otherwise the placeholder is shown with those buttons disabled.
            If (lstProfiles.Items.Count > 0) Then
                lstProfiles.SelectedIndex = 0
                Call EnableButtons(True)

            Else
                Call EnableButtons(False)
                lstProfiles.Items.Add("No Profiles available. Please Click New to create a profile...")
                lstProfiles.SelectedIndex = 0
                mblnWarning = True

            End If
        End If
    End Sub

    '============================================================================
    'End of frmScanProfileMgr_Activated
    '============================================================================
    '============================================================================
    '============================================================================
    Private Sub frmScanProfileMgr_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Load

        Text = "Scan Profiles Manager (Computers)"

        'Just in case we don't want to show them

        cmdApply.Visible = True
        cmdCancel.Visible = True
        ' Starts in the collapsed height. The expand timer grows the form to 530 and shrinks it
        ' back to 372.
        Height = 370

        ' The down arrow marks the collapsed state; cmdAbout_Click compares against this image
        ' reference to decide the direction.
        cmdAbout.Image = pbDown.Image

        ' spDialogStyleClose hides Apply and leaves only Close. The other styles relabel the two
        ' buttons.
        Select Case mDialogStyle
            Case ScanProfile.ScanProfileDialogStyleEnum.spDialogStyleApplyCancel
                cmdApply.Text = BUTTON_CAPTION_APPLY
                cmdCancel.Text = BUTTON_CAPTION_CANCEL
            Case ScanProfile.ScanProfileDialogStyleEnum.spDialogStyleOKCancel
                cmdApply.Text = BUTTON_CAPTION_OK
                cmdCancel.Text = BUTTON_CAPTION_CANCEL
            Case ScanProfile.ScanProfileDialogStyleEnum.spDialogStyleClose
                cmdCancel.Text = BUTTON_CAPTION_CLOSE
                cmdApply.Visible = False
            Case Else
                cmdApply.Text = BUTTON_CAPTION_APPLY
                cmdCancel.Text = BUTTON_CAPTION_CANCEL
        End Select

        ' Resets the once-only guard, so the next activation loads the list.
        mblnIsFormActivated = False

        lblBanner.Text = BANNER_FOR_APPLY_CANCEL

    End Sub

  
    ''' <summary>
    ''' Clears the list and fills it from GetSavedProfiles, one item per name, each with item data
    ''' 0. It returns True only when the call succeeds and returns a non-Nothing array. Errors are
    ''' logged and make it return False.
    ''' </summary>
    Private Function LoadProfiles() As Boolean
        On Error GoTo ErrorHandler

        Dim varProfilesNames As Object
        Dim lngMax As Integer
        Dim lngCounter As Integer
        Dim blnOutput As Boolean

        varProfilesNames = Nothing
        LoadProfiles = False
        lstProfiles.Items.Clear()

        If mobjScanProfile.GetSavedProfiles(varProfilesNames) Then

            If Not IsNothing(varProfilesNames) Then
                If mblnWarning Then
                    lstProfiles.Items.RemoveAt(0)
                    mblnWarning = False
                End If
                ' Walks the array from 0 to UBound, so the array is expected to be zero-based.
                For lngCounter = 0 To UBound(varProfilesNames)
                    lstProfiles.Items.Add(New VB6.ListBoxItem(CStr(varProfilesNames(lngCounter)), 0))
                Next
                LoadProfiles = True

            End If
        End If
ExitHere:
        ' Keeps the result before varProfilesNames is released, so the return value does not
        ' depend on the cleanup.
        blnOutput = LoadProfiles
        If Not IsNothing(varProfilesNames) Then

            varProfilesNames = Nothing

        End If

        Return blnOutput
ErrorHandler:
        If Not ISEmpty(mstrErrorLogFileName) Then

            Call WriteToLogFile(mstrErrorLogFileName, Err.Number, Err.Description, MODULE_NAME, "LoadProfiles", Nothing)

        End If

        LoadProfiles = False
        Resume ExitHere
    End Function

    '============================================================================
    '============================================================================
    Private Function CurrentPath(ByRef strFileName As String) As String

        Dim strAppPath As String
        strAppPath = AppPath

        If IsNothing(Trim(strAppPath)) Then

            CurrentPath = RetrieveDataFromInstallState("ProgramData") & IIf(Strings.Right(RetrieveDataFromInstallState("ProgramData"), 1) = "\", "", "\") & strFileName
        Else
            CurrentPath = strAppPath & IIf(Strings.Right(strAppPath, 1) = "\", "", "\") & strFileName
        End If

    End Function

    ''' <summary>
    ''' Turns on or off the four buttons that need a real selected profile. New and Cancel are never
    ''' changed, so the user can always create a profile or leave.
    ''' </summary>
    Private Function EnableButtons(ByVal blnEnable As Boolean) As Object

        cmdEdit.Enabled = blnEnable
        cmdDelete.Enabled = blnEnable
        cmdPreview.Enabled = blnEnable
        cmdApply.Enabled = blnEnable

        Return Nothing

    End Function

    Private Sub lblOPenHelpFile_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblOPenHelpFile.LinkClicked
        ' Opens the compiled help file with hh.exe. The part after "::" names the topic page
        ' inside the file, and the path is built from the application's startup folder.
        System.Diagnostics.Process.Start("hh.exe", Application.StartupPath & "\SELLETO7.chm::/HowdoI/ScanProfiles/About_Scan_Profiles.htm")
    End Sub

    ''' <summary>
    ''' Chooses the direction by comparing image references, not pixels. The image is then swapped
    ''' to show the opposite arrow for the next click.
    ''' </summary>
    Private Sub cmdAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAbout.Click

        If cmdAbout.Image Is pbDown.Image Then
            mblnExpand = True
            tmrExpand.Start()
            cmdAbout.Image = pbUP.Image
        Else
            mblnExpand = False
            tmrExpand.Start()
            cmdAbout.Image = pbDown.Image
        End If
        
    End Sub

    ''' <summary>
    ''' Moves the height by 10 pixels per tick until a limit is reached, then stops the timer.
    ''' Example: expanding from 370 takes 16 ticks to reach 530, and the next tick stops the timer.
    ''' Collapsing from 530 goes down to 370 and then snaps to 372.
    ''' </summary>
    Private Sub tmrExpand_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrExpand.Tick
        If mblnExpand Then
            If Me.Height < 530 Then
                Me.Height = Me.Height + 10
            Else
                tmrExpand.Stop()
                Me.Height = 530
            End If
        Else
            If Me.Height > 375 Then
                Me.Height = Me.Height - 10
            Else
                tmrExpand.Stop()
                Me.Height = 372
            End If
        End If
    End Sub

End Class
