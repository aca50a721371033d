' Prints the active MDI child's grid, runs the main window's first-activation work, and drives the
' action pane, a side panel that can stay docked or auto-hide and slide open or shut on a timer.
' MbActivated limits the license dialog, the title choice and the tips check to the first
' activation; every activation still refreshes the active child. blnAutoHideMode and blnExpand are
' set by the pane buttons and read on each tmrAction tick. Popup-menu handlers forward to the
' matching main-menu handlers with fresh EventArgs.
Imports VB = Microsoft.VisualBasic
Imports Microsoft.Win32
Imports System.Security.Principal
Imports System.Threading


Partial Friend Class mdiARK
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "
#End Region


    ''' <summary>
    ''' Up to the choice of printer a failing statement is skipped, so a child without
    ''' ResourceCategoryName gets the standard printer; from there a failure stops the print and
    ''' the error is shown to the user.
    ''' </summary>
    Public Sub PrintReport()
        On Error Resume Next
        If Me.ActiveMdiChild Is Nothing Then
            Exit Sub
        End If
        If Not MbHasPrinter Then
            MsgBox("Unable to print as no printer is attached to this system.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "SELLETO")
            Exit Sub
        End If
        ' A nonzero Err.Number means a statement above failed silently under Resume Next, so
        ' printing stops without a message.
        If Err.Number Then
            Exit Sub
        End If
        Dim mobjPrinter As Object

        ' The child's ResourceCategoryName is read late-bound; only the value "Resources" selects
        ' the MSH printer class.
        If CType(Me.ActiveMdiChild, Object).ResourceCategoryName <> "Resources" Then
            mobjPrinter = CreateObject("ARKPreview.IARKPrinter")
        Else
            mobjPrinter = CreateObject("ARKPreview_MSH.IARKPrinter_MSH")
        End If
        ' From here an error jumps to PrintError, which drops the printer object and shows
        ' Err.Description.
        On Error GoTo PrintError

        mobjPrinter.ProductName = "SELLETO"
        mobjPrinter.EvalMsg = gStr_EvalMesg & " Please purchase the product to activate all features. Thank you for evaluating SELLETO."
        mobjPrinter.Evalversion = False
        mobjPrinter.FixedColShade = True
        mobjPrinter.FixedRowShade = True
        mobjPrinter.Title1(Space$(1) & "SELLETO" & Space$(1),,, 14)
        Dim str As String

        ' For the "Reports" resource the domain and host already held by GObj_DataHandler are
        ' printed as they stand; otherwise SetDomain_Host is first given the child's tvwEnterprise
        ' tree and the resource.
        If Not Me.ActiveMdiChild Is Nothing And GObj_DataHandler.gstr_resource <> "Reports" Then

            SetDomain_Host(CType(Me.ActiveMdiChild, Object).tvwEnterprise, GObj_DataHandler.gstr_resource)
        End If

        ' A non-empty domain takes the place of the host, so the second title reads "Domain : X
        ' Resource : Y", and reads "Server : H     Resource : Y" only when the domain is empty.
        If GObj_DataHandler.GStr_Domain <> "" Then
            str = "Domain : " & GObj_DataHandler.GStr_Domain
        Else
            str = "Server : " & GObj_DataHandler.gstr_host
        End If
        str = str & _
        "     Resource : " & GObj_DataHandler.DisplayTab


        mobjPrinter.Title2(str, , , 10)
        mobjPrinter.Title3("Date: " & Today, 1,, 10)
        mobjPrinter.TitleSeprator = True
        ' The child's Grd1 is read late-bound, so every child printed this way must expose that
        ' member.
        mobjPrinter.SourceGrid = CType(Me.ActiveMdiChild, Object).Grd1
        mobjPrinter.PrintReport()
        mobjPrinter = Nothing
        Exit Sub
PrintError:
        mobjPrinter = Nothing
        MsgBox("Unable to print the report. " & Err.Description, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "SELLETO")
    End Sub

    ''' <summary>
    ''' Every call refreshes the active child; the rest runs only once, because MbActivated is set
    ''' before the license dialog is shown.
    ''' </summary>
    Public Sub ActivateMDIForm()
        Dim blnShowStanAction As Boolean
        Dim eStartBtnStyle As mVariables.DialogButtonStyleEnum

        If Not Me.ActiveMdiChild Is Nothing Then
            MDIFormActivated()
        End If

        If MbActivated Then
            Exit Sub
        End If

        MbActivated = True

        ' The about dialog is shown modally for evaluation, full-feature and expired states; an
        ' expired state gets a Close button instead of Start.
        If mMain.gFennodexEvalType = FENNODEXEvalType.FennodexEvalTypeEval Or mMain.gFennodexEvalType = FENNODEXEvaltype.FennodexEvalTypeFullFeature Or _
        mMain.gFennodexEvalType = mMain.FENNODEXEvalType.FENNODEXEvalTypeExpired Or gblnEvalExpired Then
            If gFennodexEvalType = FENNODEXEvalType.FENNODEXEvalTypeExpired Or gblnEvalExpired Then
                eStartBtnStyle = mVariables.DialogButtonStyleEnum.DialogButtonClose
            Else
                eStartBtnStyle = mVariables.DialogButtonStyleEnum.DialogButtonStart
            End If
            frmAbout.DialogButtonStyle = eStartBtnStyle
            frmAbout.ShowDialog()
        End If

        If mMain.gFennodexEvalType = FENNODEXEvalType.FennodexEvalTypeEval Or mMain.gFennodexEvalType = FENNODEXEvalType.FennodexEvalTypeFullFeature Then
            Me.Text = "Admin Report Kit for Windows Enterprise (SELLETO) v7.4.1 (Evaluation Version)"
        Else
            Me.Text = "Admin Report Kit for Windows Enterprise (SELLETO) v7.4.1"
        End If

        ' In an expired state blnShowStanAction is False and the main form closes after the about
        ' dialog; both other branches set it True.
        If mMain.gFennodexEvalType = FENNODEXEvalType.FENNODEXEvalTypeExpired Or gblnEvalExpired Or IsNothing(Trim(gstrLicenseType)) Then
            blnShowStanAction = False
        ElseIf mMain.gFennodexEvalType = FENNODEXEvalType.FennodexEvalTypeEval Then
            blnShowStanAction = True
        Else
            blnShowStanAction = True
        End If
        If blnShowStanAction Then
            compare.Visible = False
            ' Window drawing is locked while the tip setting is read and unlocked before the tips
            ' dialog opens so that it can paint; the final lock and unlock pair leaves the window
            ' unlocked on both paths.
            LockWindowUpdate(Me.Handle.ToInt32)
            If GetTipSetting() Then
                LockWindowUpdate(0)
                MnuHelpTips_Click(MnuHelpTips, New System.EventArgs)
            End If
            LockWindowUpdate(Me.Handle.ToInt32)
            LockWindowUpdate(0)
        Else
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Each popup item forwards to its main-menu handler, so both menus share one code path.
    ''' </summary>
    Private Sub MnuPopupRefresh_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuPopupRefresh.Click
        MnuReportRefresh_Click(MnuReportRefresh, New System.EventArgs)

    End Sub
    Public Sub MnuPopupCustomize_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnuPopupCustomize.Click
        MnuToolCustomize_Click(MnuToolCustomize, New System.EventArgs)
    End Sub
    Public Sub MnuPopupExport_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnuPopupExport.Click
        MnuToolExport_Click(MnuToolExport, New System.EventArgs)
    End Sub
    Public Sub MnuPopupFilter_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnuPopupFilter.Click
        MnuToolFilter_Click(MnuToolFilter, New System.EventArgs)
    End Sub
    Public Sub MnuPopupPowerExport_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnuPopupPowerExport.Click
        frmSchedule.ShowDialog()
    End Sub
    Public Sub MnuPopupPreview_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnuPopupPreview.Click
        mnuReportPrint_Click(MnuReportPrint, New System.EventArgs)
    End Sub
    Private Sub MnuPopupSchedule_Click()
        MnuToolSchedule_Click()
    End Sub
   

    ''' <summary>
    ''' Each tick resizes the pane by 10 pixels. Expanding from 0 goes 0, 10 … 240, then to 250
    ''' because 240 is still below 243, and the next tick stops the timer. Collapsing from 250
    ''' reaches 0 after 25 ticks and stops on the 26th. The splitter is shown only once the pane is
    ''' fully open and hidden once it is shut. Outside auto-hide mode a tick does nothing and does
    ''' not stop the timer.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrAction.Tick
        If blnAutoHideMode Then
            If blnExpand Then
                If fraActionPane.Width < 243 Then
                    fraActionPane.Width += 10
                Else
                    tmrAction.Stop()
                    Splitter1.Visible = True
                End If
            Else
                If Me.fraActionPane.Width > 0 Then
                    Me.fraActionPane.Width -= 10
                Else
                    tmrAction.Stop()
                    Splitter1.Visible = False
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' The tab strip tbAction is shown only in auto-hide mode, since it is the strip that slides
    ''' the pane open.
    ''' </summary>
    Private Sub mnuActionPane_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuActionPane.CheckStateChanged
        If Me.mnuActionPane.Checked Then
            Splitter1.Visible = True
            If blnAutoHideMode Then
                Me.tbAction.Visible = True
            End If
            fraActionPane.Visible = True
        Else
            Splitter1.Visible = False
            fraActionPane.Visible = False
            tbAction.Visible = False
        End If
    End Sub
    Private Sub mnuActionPane_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuActionPane.Click

    End Sub

    ''' <summary>
    ''' Swaps the icon, shows the tab strip only in auto-hide mode and saves the new mode through
    ''' SetAutoHideModeSetting.
    ''' </summary>
    Private Sub pbAutoHide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbAutoHide.Click
        If blnAutoHideMode = True Then
            blnAutoHideMode = False
            Me.pbAutoHide.Image = pbHideOFF.Image
            tbAction.Visible = False
        Else
            blnAutoHideMode = True
            tbAction.Visible = True
            pbAutoHide.Image = pbHideON.Image
        End If
        SetAutoHideModeSetting(blnAutoHideMode)
    End Sub


    ''' <summary>
    ''' The alert dialog appears only when the settings read succeeds and the alert flag is "Y".
    ''' Unchecking mnuActionPane raises CheckStateChanged, which hides the pane and splitter.
    ''' </summary>
    Private Sub pbClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbClose.Click
        Dim strALert As String = String.Empty
        Dim strShowActionPane As String = ""
        Dim strAutoHideMode As String = ""
        If GetActionPaneSetting(strShowActionPane, strAutoHideMode, strALert) Then
            If IIf(strALert = "Y", True, False) Then frmAlertMSG.ShowDialog()
        End If
        mnuActionPane.Checked = False
        mnuActionPane_Click(sender, e)
        frmAlertMSG = Nothing
    End Sub

    ''' <summary>
    ''' Shared by both pane buttons to highlight them. Stopping tmrAction halts a slide part-way
    ''' while the pointer rests on a button.
    ''' </summary>
    Private Sub pbClose_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbClose.MouseHover, pbAutoHide.MouseHover
        sender.BackColor = System.Drawing.SystemColors.ActiveBorder
        sender.BorderStyle = BorderStyle.FixedSingle
        tmrAction.Stop()
    End Sub

    Private Sub pbClose_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbClose.MouseLeave, pbAutoHide.MouseLeave
        sender.BackColor = System.Drawing.SystemColors.Control
        sender.BorderStyle = BorderStyle.None
    End Sub


    ''' <summary>
    ''' Only in auto-hide mode: flips the direction and starts the timer, so each click alternately
    ''' opens and closes the pane.
    ''' </summary>
    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tlpShowActionFrame.Click
        If blnAutoHideMode Then
            If blnExpand Then
                blnExpand = False
                tmrAction.Start()
            Else
                blnExpand = True
                tmrAction.Start()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Starts collapsing the pane before the new-reports handler runs.
    ''' </summary>
    Private Sub lblshowbuiltinrpt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        blnExpand = False
        tmrAction.Start()
        MnuNewReports_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Opens the selected node through the cmdOpen handler.
    ''' </summary>
    Private Sub TvwActionStandard_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TvwActionStandard.DoubleClick
        If Not Me.TvwActionStandard.SelectedNode Is Nothing Then cmdOpen_Click(cmdOpen, New System.EventArgs)
    End Sub
    ''' <summary>
    ''' Enter reuses the double-click path with the selected node; when no node is selected, e.Node
    ''' is Nothing and nothing opens.
    ''' </summary>
    Private Sub TvwActionStandard_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TvwActionStandard.KeyDown
        If e.KeyData = Keys.Enter Then
            TvwActionStandard_NodeMouseDoubleClick(sender, New TreeNodeMouseClickEventArgs(Me.TvwActionStandard.SelectedNode, MouseButtons.Left, 1, 0, 0))
        End If
    End Sub
    ''' <summary>
    ''' Has no Handles clause, so it is reached only from the Enter-key path.
    ''' </summary>
    Private Sub TvwActionStandard_NodeMouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs)
        Me.TvwActionStandard.SelectedNode = e.Node
        If Not Me.TvwActionStandard.SelectedNode Is Nothing Then cmdOpen_Click(cmdOpen, New EventArgs)
        Exit Sub
    End Sub


End Class
