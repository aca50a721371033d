' Implements the main form's print, first-activation and action-pane behaviour. PrintReport hands
' the active child window's grid, with titles built from the shared data handler, to a late-bound
' printer COM object. ActivateMDIForm runs its evaluation-state setup once, then sets the title or
' closes the form. The slide animation rests on two shared flags: _isActionPaneVisible, set by the
' pin click and saved as a setting, gates every slide, and _isActionTimerPending, flipped by
' ToggleSlideDirection, chooses growth or shrinkage on each AnimateActionPane call. Tree clicks
' and the Enter key open the selected report.
Imports SELLETO
Imports SELLETOCommon.mGlob

Namespace Global.AdminConsole

    Partial Friend Class MainForm
        Inherits System.Windows.Forms.Form

        Public WithEvents mnuActionPane As System.Windows.Forms.ToolStripMenuItem
        Public WithEvents fraActionPane As System.Windows.Forms.Panel
        Public WithEvents TvwActionStandard As System.Windows.Forms.TreeView
        ''' <summary>
        ''' AnimateActionPane stops this timer when the pane reaches its width limit, and
        ''' ResetActionPaneLook stops it as well, which can halt a slide partway.
        ''' </summary>
        Public WithEvents tmrAction As System.Windows.Forms.Timer
        Private WithEvents Splitter1 As System.Windows.Forms.Splitter

#Region "Initialize Variables"

#End Region

#Region "PrintMenu_Click"
        ''' <summary>
        ''' Prints the grid of the active child window. It does nothing without a child, warns when
        ''' no printer is available, and reaches every child member through late binding on CObj.
        ''' </summary>
        Public Sub PrintReport()
            ' Errors up to the choice of printer do not stop the method; each failing statement is
            ' skipped, and the Err.Number check below exits if anything before it failed.
            On Error Resume Next
            If ActiveMdiChild Is Nothing Then Exit Sub
            If Not _printerAvailable Then
                MsgBox("Unable to print as no printer is attached to this system.", MsgBoxStyle.Exclamation, "SELLETO")
                Exit Sub
            End If


            If Err.Number Then Exit Sub


            Dim ObjPrintReport As Object

            'checking the child form is either resourcre report form or MSH
            If CObj(ActiveMdiChild).ResourceCategoryName <> "Resources" Then
                ' Only a child whose ResourceCategoryName is exactly "Resources" gets the second
                ' printer class. Both objects come from CreateObject, so either class must be
                ' registered, and their members are resolved only at run time.
                ObjPrintReport = CreateObject("ARKPreview.IARKPrinter")
            Else
                ObjPrintReport = CreateObject("ARKPreview_MSH.IARKPrinter_MSH")
            End If
            ' From here on errors jump to the handler at the end of the method, which reports
            ' them to the user.
            On Error GoTo PrintReport_Err

            With ObjPrintReport
                .ProductName = "SELLETO"
                .EvalMsg = gStr_EvalMesg & " Please purchase the product to activate all features. Thank you for evaluating SELLETO."
                .Evalversion = False

                .FixedColShade = True
                .FixedRowShade = True

                .Title1(Space(1) & "SELLETO" & Space(1), , , 14)

                ' The domain and host are updated from the child's tree before the subtitle reads
                ' them, except when the current resource is "Reports".
                If Not ActiveMdiChild Is Nothing And AppState.GObj_DataHandler.GStr_Resource <> "Reports" Then
                    AppHelpers.SetDomain_Host(CObj(ActiveMdiChild).tvwEnterprise, AppState.GObj_DataHandler.GStr_Resource)
                End If

                Dim strSubTitle2 As String
                ' The domain wins when it is set. With domain "CORP" and tab "Users" the subtitle
                ' becomes "Domain : CORP     Resource : Users"; with an empty domain the host name
                ' is used after "Server : ".
                If Not AppState.GObj_DataHandler.GStr_Domain = "" Then
                    strSubTitle2 = "Domain : " & AppState.GObj_DataHandler.GStr_Domain
                Else
                    strSubTitle2 = "Server : " & AppState.GObj_DataHandler.GStr_Host
                End If

                strSubTitle2 = strSubTitle2 & "     Resource : " & AppState.GObj_DataHandler.DisplayTab
                .Title2(strSubTitle2, , , 10)
                .Title3("Date: " & Today(), 1, , 10)
                .TitleSeprator = True

                ' Any failure while assigning the grid or printing jumps to the handler below.
                .SourceGrid = CObj(ActiveMdiChild).Grd1
                .PrintReport()
            End With
            ObjPrintReport = Nothing
            Exit Sub

PrintReport_Err:
            ' Reached only for errors raised after the printer object was chosen, and shows
            ' Err.Description to the user.
            MsgBox("Unable to print the report. " & Err.Description, MsgBoxStyle.Exclamation, "SELLETO")
        End Sub
#End Region

#Region "ActivateMDIForm"
        '************************************************************************
        '* This will be called whenever the form is activated, and checks whether
        '* there is an active child form loaded.
        '************************************************************************
        Public Sub ActivateMDIForm()

            ' The child window is activated on every call, but everything after the flag check
            ' runs once per form.
            If Not ActiveMdiChild Is Nothing Then ActivateChildWindow()

            ' The flag is set before the modal dialog opens, so an activation raised while that
            ' dialog is up returns at this check.
            If _isActivated = True Then Exit Sub

            _isActivated = True


            Dim bValidform As Boolean

            If gFennodexEvalType = FENNODEXEvalType.EVAL_FULL_ACTIVE Or gFennodexEvalType = FENNODEXEvalType.EVAL_STARTED Or gFennodexEvalType = FENNODEXEvalType.EVAL_NOT_STARTED Or gblnEvalExpired Then


                'Form activate is called only the first time when the application is loaded

                Dim frmStart As ConnectionHub.enumframeControlBox
                ' When evaluation has not started or has expired, the dialog offers only Close.
                ' Full-active or started evaluations get a Start button.
                If gFennodexEvalType = FENNODEXEvalType.EVAL_NOT_STARTED Or gblnEvalExpired Then
                    frmStart = ConnectionHub.enumframeControlBox.DialogButtonClose
                Else
                    frmStart = ConnectionHub.enumframeControlBox.DialogButtonStart
                End If

                frmAbout.DialogButtonStyle = frmStart 'Setting the property of the about form

                ShowAboutDialog(Me, My.Resources.ARK1, True)
                ' A path change reported while the dialog was open reinitialises the application
                ' state, and the flag is cleared so the reset happens once.
                If blnIsPathChanged = True Then
                    AppState.InitializeForAppChanges()
                    blnIsPathChanged = False
                End If
            End If


            ' Only full-active and started evaluations show the evaluation suffix in the caption.
            If gFennodexEvalType = FENNODEXEvalType.EVAL_FULL_ACTIVE Or gFennodexEvalType = FENNODEXEvalType.EVAL_STARTED Then
                Me.Text = "Admin Report Kit for Windows Enterprise (SELLETO) v8.4 (Evaluation Version)"
            Else
                Me.Text = "Admin Report Kit for Windows Enterprise (SELLETO) v8.4"
            End If


            'VB validation code
            If gFennodexEvalType = FENNODEXEvalType.EVAL_NOT_STARTED Or gblnEvalExpired Or IsNothing(Trim(gstrLicenseType)) Then
                ' Evaluation not started or expired makes the form invalid, which closes the main
                ' form below.
                bValidform = False
            ElseIf gFennodexEvalType = FENNODEXEvalType.EVAL_FULL_ACTIVE Then
                bValidform = True
            Else
                bValidform = True
            End If

            If bValidform Then

                Me.compare.Visible = False

                AppHelpers.LockWindowUpdate(Me.Handle.ToInt32)
                AppHelpers.LockWindowUpdate(Me.Handle.ToInt32)
                AppHelpers.LockWindowUpdate(False)

            Else
                Me.Close()

            End If

        End Sub
#End Region

#Region "Tool_Click eventHandlers"

        ''' <summary>
        ''' Relays to the menu handler, passing the menu item as sender and fresh EventArgs, so the
        ''' handler behaves as if the menu was clicked. The popup relays below follow the same
        ''' pattern.
        ''' </summary>
        Private Sub RelayReportRefreshClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
            MnuReportRefresh_Click(MnuReportRefresh, New System.EventArgs())
        End Sub

#End Region

        Public Sub MnuPopupCustomize_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
            MnuToolCustomize_Click(MnuToolCustomize, New System.EventArgs())
        End Sub

        Public Sub MnuPopupExport_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
            MnuToolExport_Click(MnuToolExport, New System.EventArgs())
        End Sub
        Public Sub MnuPopupFilter_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
            MnuToolFilter_Click(MnuToolFilter, New System.EventArgs())
        End Sub

        ''' <summary>
        ''' Power export shows the schedule dialog modally.
        ''' </summary>
        Public Sub MnuPopupPowerExport_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
            frmSchedule.ShowDialog()
        End Sub


#Region "Action Pane proc"

        ''' <summary>
        ''' Each call moves the width by 10 pixels. Growing from 0, the width is 240 after 24 steps,
        ''' one more step makes it 250, and the next call stops the timer and shows the splitter.
        ''' Shrinking from 250 takes 25 steps to reach 0, then the splitter is hidden.
        ''' </summary>
        Private Sub AnimateActionPane(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
            If _isActionPaneVisible Then
                If _isActionTimerPending Then
                    If fraActionPane.Width < 243 Then
                        fraActionPane.Width += 10
                    Else
                        tmrAction.Stop()
                        Splitter1.Visible = True
                    End If

                Else
                    If fraActionPane.Width > 0 Then
                        fraActionPane.Width -= 10
                    Else
                        tmrAction.Stop()
                        Splitter1.Visible = False
                    End If
                End If
            End If

        End Sub

        ''' <summary>
        ''' The menu check decides whether the pane and splitter are shown. The hide label appears
        ''' only when the pane is also in its visible mode, and all three controls are hidden when
        ''' unchecked.
        ''' </summary>
        Private Sub ApplyActionPaneVisibility(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs)
            If mnuActionPane.Checked Then
                Splitter1.Visible = True
                If _isActionPaneVisible Then
                    lblActionPaneHide.Visible = True
                End If
                fraActionPane.Visible = True
            Else
                Splitter1.Visible = False
                fraActionPane.Visible = False
                lblActionPaneHide.Visible = False
            End If
        End Sub

        Private Sub HandleAlertDismissed(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs)

        End Sub

        ''' <summary>
        ''' The call reverses the slide direction and restarts the timer, so a second call during a
        ''' slide reverses it midway. It does nothing while _isActionPaneVisible is False.
        ''' </summary>
        Private Sub ToggleSlideDirection(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs)

            If _isActionPaneVisible Then
                If _isActionTimerPending Then
                    _isActionTimerPending = False
                    tmrAction.Start()
                Else
                    _isActionTimerPending = True
                    tmrAction.Start()
                End If
            End If

        End Sub

        ''' <summary>
        ''' The call toggles the mode, swaps the pin image and hide label to match, and saves the
        ''' new mode through AppHelpers. While the mode is False, slide requests are ignored.
        ''' </summary>
        Private Sub lblAPFixed_Click(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs)
            If _isActionPaneVisible = True Then
                _isActionPaneVisible = False
                picActionPanePin.Image = imgUnpinned.Image
                lblActionPaneHide.Visible = False
            Else
                _isActionPaneVisible = True
                lblActionPaneHide.Visible = True
                picActionPanePin.Image = imgPinned.Image
            End If
            AppHelpers.SetAutoHideModeSetting(_isActionPaneVisible)

        End Sub

        Private Sub ShowStartupAlerts(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs)
            Dim sEnable As String = String.Empty
            Dim sEdate As String = ""
            Dim sUpdDays As String = ""
            Dim sActionPaneFirstTime As String = ""

            ' Settings come back through ByRef strings. AndAlso means sEnable is tested only if
            ' the read succeeded, and only an exact "Y" shows the alert dialog.
            If AppHelpers.GetActionPaneSetting(sEdate, sUpdDays, sEnable, sActionPaneFirstTime) AndAlso IIf(sEnable = "Y", True, False) Then
                frmAlertMSG.ShowDialog()
            End If

            mnuActionPane.Checked = False 'This toggles the Action pane
            HandleAlertDismissed(eventSender, eventArgs)
            ' The alert form reference is released after the dialog has closed.
            frmAlertMSG = Nothing
        End Sub

        ''' <summary>
        ''' The sender is late bound, so it must expose BackColor and BorderStyle. The call restores
        ''' the bordered look and stops any running slide.
        ''' </summary>
        Private Sub ResetActionPaneLook(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
            eventSender.BackColor = System.Drawing.SystemColors.ActiveBorder
            eventSender.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
            tmrAction.Stop()
        End Sub

        ''' <summary>
        ''' This is the counterpart of ResetActionPaneLook: it flattens the sender's look but leaves
        ''' the timer running.
        ''' </summary>
        Private Sub ApplyActionPaneStyle(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

            eventSender.BackColor = System.Drawing.SystemColors.Control
            eventSender.BorderStyle = System.Windows.Forms.BorderStyle.None
        End Sub


#End Region


        ''' <summary>
        ''' A click opens a report only when some node is selected.
        ''' </summary>
        Private Sub HandleTreeNodeClick(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs)
            If Not TvwActionStandard.SelectedNode Is Nothing Then
                OpenSelectedReport(cmdOpenReport, New System.EventArgs())
            End If
        End Sub

        ''' <summary>
        ''' Enter is turned into a left-click event for the current node, so keyboard and mouse
        ''' share one path. With no selection the node is Nothing and the check there stops it.
        ''' </summary>
        Private Sub HandleTreeKeyDown(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs)

            If (eventArgs.KeyData = System.Windows.Forms.Keys.Return) Then
                HandleTreeNodeSelected(eventSender, New System.Windows.Forms.TreeNodeMouseClickEventArgs(TvwActionStandard.SelectedNode, System.Windows.Forms.MouseButtons.Left, 1, 0, 0))
            End If

        End Sub


        ''' <summary>
        ''' The clicked node is made the selection first, because a mouse click event can arrive
        ''' before the tree has selected that node.
        ''' </summary>
        Private Sub HandleTreeNodeSelected(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.TreeNodeMouseClickEventArgs)

            TvwActionStandard.SelectedNode = eventArgs.Node
            If Not TvwActionStandard.SelectedNode Is Nothing Then
                OpenSelectedReport(cmdOpenReport, New System.EventArgs())
            End If
        End Sub
    End Class
End Namespace
