' Wraps a frmProgressDialog form so report-collection code can show a modal progress window,
' update its title, labels, progress bar and cancel button, and read its control handles. The
' caller assigns ProgressDialog first. ShowDialog or ShowDialog_WithParent then sets
' blnDialogLoaded and gives the form a back-reference through gProcessingInfo before showing it.
' Every update and getter does nothing, or returns Nothing or 0, unless a form is assigned and
' blnDialogLoaded is true, and CloseDialog clears that flag. A click on the form's cancel button
' is re-raised to listeners as onReportCollectionCanceled.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Friend Class ProcessingDialog

    ''' <summary>
    ''' Only exposed through CallBackProcedureName; this class never calls a procedure by this name.
    ''' </summary>
    Private Const CALLBACK_PROCEDURE_NAME As String = "PrepareReport"

    ''' <summary>
    ''' Gate checked by every setter and getter: set just before the form is shown and cleared in
    ''' CloseDialog.
    ''' </summary>
    Private blnDialogLoaded As Boolean
    Public Event onReportCollectionCanceled()

    ''' <summary>
    ''' Declared WithEvents so objProgressDlg_OnCancelClicked is attached to whatever form the
    ''' ProgressDialog setter assigns.
    ''' </summary>
    Private WithEvents objProgressDlg As frmProgressDialog
    Private blnShowCancelButton As Boolean
    Private blnCancelButtonEnabled As Boolean
    Private blnCancelButtonVisible As Boolean


    Private objDataCollectorObject As Object

    Private lngMaxProgressValue As Integer
    Private blnProgressBarVisible As Boolean
    ''' <summary>
    ''' Last percentage written to the title bar, starting at 0, so a first SetProgress call that
    ''' works out to 0% leaves the title unchanged.
    ''' </summary>
    Private lngCurrentPercentComplete As Integer

    ''' <summary>
    ''' Records and applies visibility only while the dialog is loaded; earlier calls are dropped,
    ''' not queued.
    ''' </summary>
    Public Sub ShowProgressBar(ByVal blnShow As Boolean)
        If Not objProgressDlg Is Nothing Then
            If blnDialogLoaded Then
                blnProgressBarVisible = blnShow
                objProgressDlg.pbrProgress.Visible = blnShow
            End If
        End If
    End Sub

    Public Sub SetMaxProgressBarValue(ByVal lngValue As Integer)
        On Error GoTo PROC_ERR

        ' Zero or negative maximums are ignored, so the bar keeps its previous range.
        If lngValue > 0 Then
            If Not objProgressDlg Is Nothing Then

                If blnDialogLoaded Then
                    objProgressDlg.pbrProgress.Minimum = 0
                    objProgressDlg.pbrProgress.Maximum = lngValue
                    ' Value is reset after the range so a new report starts from an empty bar; any
                    ' exception goes to PROC_ERR and is discarded.
                    objProgressDlg.pbrProgress.Value = 0
                End If

            End If
        End If

PROC_EXIT:
        Exit Sub
PROC_ERR:
        'user may have skipped the current report
        'if it is a fatal error, the biz logic should handle that
        GoTo PROC_EXIT
    End Sub
    Public Sub SetTitle(ByVal strTitle As String)
        'update the dialog box's titlebar
        If Not objProgressDlg Is Nothing Then
            If blnDialogLoaded Then
                objProgressDlg.Text = strTitle
                objProgressDlg.Refresh()
            End If
        End If

    End Sub

    Public Sub SetProgress(ByVal lngCompleted As Integer, ByVal lngTotal As Integer)

        Dim strTextValue As String
        Dim lngPercentComplete As Integer

        On Error GoTo PROC_ERR
        ' Rejects a negative count and a zero total, which would otherwise divide by zero on the
        ' percentage line.
        If lngCompleted < 0 Or lngTotal <= 0 Then
            Exit Sub
        End If
        If Not objProgressDlg Is Nothing Then
            If blnDialogLoaded Then

                ' The division is floating point, and CInt rounds halves to even: 3 of 8 gives
                ' 37.5, which becomes 38, while 1 of 8 gives 12.5, which becomes 12.
                lngPercentComplete = CInt(lngCompleted * 100 / lngTotal)

                ' The bar gets the raw count, not the percentage, so its Maximum must already
                ' equal lngTotal through SetMaxProgressBarValue; a count beyond Maximum throws,
                ' and PROC_ERR skips the title and label updates.
                objProgressDlg.pbrProgress.Value = lngCompleted

                ' Rewrites the title only when the whole percent changes, replacing any SetTitle
                ' text with a title such as " 38% Completed".
                If lngCurrentPercentComplete <> lngPercentComplete Then
                    lngCurrentPercentComplete = lngPercentComplete

                    Dim strStatus As String
                    strStatus = Space(1) & lngPercentComplete & "% Completed"
                    CType(objProgressDlg, System.Windows.Forms.Form).Text = strStatus
                End If

                'Make sure that the dialog shows all tables processed
                strTextValue = "Finished " & CStr(lngCompleted) & " of " & CStr(lngTotal)
                ' Shares the label used by SetReportItemDescription, so each progress call
                ' overwrites that description with text such as "Finished 3 of 8".
                objProgressDlg.lblCurrentProcessDescription.Text = strTextValue
                objProgressDlg.lblCurrentProcessDescription.Refresh()

            End If
        End If

PROC_EXIT:
        Exit Sub
PROC_ERR:

        GoTo PROC_EXIT


    End Sub

    Public Sub ShowDialog()
        If Not objProgressDlg Is Nothing Then
            ' The flag and back-reference are set first because ShowDialog blocks until the form
            ' closes; while it is open, updates can only come from code run inside the modal loop.
            blnDialogLoaded = True
            objProgressDlg.gProcessingInfo = Me
            objProgressDlg.ShowDialog()
            ' Runs only after the modal form has closed.
            System.Windows.Forms.Application.DoEvents()
        End If
    End Sub

    Public Sub ShowDialog_WithParent(ByVal parent As System.Windows.Forms.Form)
        If Not objProgressDlg Is Nothing Then
            blnDialogLoaded = True
            objProgressDlg.gProcessingInfo = Me
            objProgressDlg.ShowDialog(parent)
            System.Windows.Forms.Application.DoEvents()
        End If
    End Sub

    Public Sub CloseDialog()
        If Not objProgressDlg Is Nothing Then
            If blnDialogLoaded Then
                ' The flag is cleared before Close, so updates raised while the form is closing
                ' are ignored.
                blnDialogLoaded = False
                objProgressDlg.Close()
            End If
        End If
    End Sub

    Public Property ProgressDialog() As Object
        Get
            ProgressDialog = objProgressDlg
        End Get
        Set(ByVal value As Object)
            ' Accepts Nothing; any other object that is not a frmProgressDialog throws
            ' InvalidCastException.
            objProgressDlg = CType(value, frmProgressDialog)
        End Set
    End Property

    Public Property DataCollectorObject() As Object
        Get
            DataCollectorObject = objDataCollectorObject
        End Get
        Set(ByVal value As Object)
            objDataCollectorObject = value
        End Set
    End Property

    ''' <summary>
    ''' Only stores the flag and never touches the button; EnableCancelButton updates both the flag
    ''' and the button, but only while the dialog is loaded.
    ''' </summary>
    Public Property CancelButtonEnabled() As Boolean
        Get
            CancelButtonEnabled = blnCancelButtonEnabled
        End Get
        Set(ByVal value As Boolean)
            blnCancelButtonEnabled = value
        End Set
    End Property

    Public Property CancelButtonVisible() As Boolean
        Get
            CancelButtonVisible = blnCancelButtonVisible
        End Get
        Set(ByVal value As Boolean)
            blnCancelButtonVisible = value
        End Set
    End Property

    Public ReadOnly Property CallBackProcedureName() As String
        Get
            CallBackProcedureName = CALLBACK_PROCEDURE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Defaults: not loaded, with the cancel button enabled and visible.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()
        blnDialogLoaded = False
        blnCancelButtonEnabled = True
        blnCancelButtonVisible = True

    End Sub
    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub

    ''' <summary>
    ''' Forwards the form's cancel click to this object's listeners; reacting to it is left to them.
    ''' </summary>
    Private Sub objProgressDlg_OnCancelClicked() Handles objProgressDlg.OnCancelClicked
        If Not objProgressDlg Is Nothing Then
            'the user clicked the cancel button
            RaiseEvent onReportCollectionCanceled()
        End If
    End Sub

    Public Sub SetReportDescription(ByVal strDescription As String)
        'update the dialog box's reportname label
        If Not objProgressDlg Is Nothing Then
            If blnDialogLoaded Then
                objProgressDlg.lblOverallProcessDescription.Text = strDescription
                objProgressDlg.lblOverallProcessDescription.Refresh()
            End If
        End If
    End Sub

    Public Sub SetReportItemDescription(ByVal strDescription As String)
        'update the dialog box's table being processed
        If Not objProgressDlg Is Nothing Then
            If blnDialogLoaded Then
                objProgressDlg.lblCurrentProcessDescription.Text = strDescription
                objProgressDlg.lblCurrentProcessDescription.Refresh()
            End If
        End If
    End Sub

    Public Sub EnableCancelButton(ByVal blnEnable As Boolean)

        If Not objProgressDlg Is Nothing Then
            If blnDialogLoaded Then

                ' The stored flag changes only together with the real button, so
                ' CancelButtonEnabled reflects the button whenever this method was the last to set
                ' it.
                blnCancelButtonEnabled = blnEnable
                objProgressDlg.cmdCancel.Enabled = blnEnable

            End If
        End If
    End Sub

    Public Sub ShowCancelButton(ByVal blnShow As Boolean)

        If Not objProgressDlg Is Nothing Then
            If blnDialogLoaded Then
                blnCancelButtonVisible = blnShow
                objProgressDlg.cmdCancel.Visible = blnShow
            End If
        End If
    End Sub

    Public Function GetReportNameIndicatorTextControl() As System.Windows.Forms.RichTextBox
        Dim txtOverallProcessDescription As System.Windows.Forms.RichTextBox = Nothing

        If Not objProgressDlg Is Nothing Then
            If blnDialogLoaded Then
                ' Returns the form's control itself, or Nothing if the dialog is not loaded, so
                ' callers must check for Nothing.
                txtOverallProcessDescription = objProgressDlg.txtOverallProcessDescription
            End If
        End If

        Return txtOverallProcessDescription
    End Function

    Public Function GetReportItemIndicatorTextControl() As System.Windows.Forms.RichTextBox
        Dim txtCurrentProcessDescription As System.Windows.Forms.RichTextBox = Nothing

        If Not objProgressDlg Is Nothing Then
            If blnDialogLoaded Then

                txtCurrentProcessDescription = objProgressDlg.txtCurrentProcessDescription


            End If
        End If

        Return txtCurrentProcessDescription
    End Function

    ''' <summary>
    ''' Returns 0 when no form is loaded; reading Handle creates the window handle if it does not
    ''' exist yet.
    ''' </summary>
    Public Function GetCancelDialogHWND() As Integer
        'return the HWND of the dialog
        Dim lngValue As Integer
        lngValue = 0

        If Not objProgressDlg Is Nothing Then
            If blnDialogLoaded Then
                ' IntPtr.ToInt32 throws OverflowException if the handle does not fit in 32 bits,
                ' and this method does not catch it.
                lngValue = objProgressDlg.Handle.ToInt32()
            End If
        End If

        Return lngValue
    End Function

    Public Function GetCancelButtonHWND() As Integer
        'return the HWND of the cancel button
        Dim lngValue As Integer
        lngValue = 0

        If Not objProgressDlg Is Nothing Then
            If blnDialogLoaded Then
                ' Same pattern for the cancel button: 0 until the dialog is loaded.
                lngValue = objProgressDlg.cmdCancel.Handle.ToInt32
            End If
        End If

        Return lngValue
    End Function

    Public Function GetReportNameIndicatorHWND() As Integer
        Dim lngValue As Integer
        lngValue = 0

        If Not objProgressDlg Is Nothing Then
            If blnDialogLoaded Then
                ' Handle of the overall-description text box, the same control
                ' GetReportNameIndicatorTextControl returns.
                lngValue = objProgressDlg.txtOverallProcessDescription.Handle.ToInt32
            End If
        End If

        Return lngValue
    End Function

    Public Function GetReportItemIndicatorHWND() As Integer
        Dim lngValue As Integer
        lngValue = 0

        If Not objProgressDlg Is Nothing Then
            If blnDialogLoaded Then
                ' Handle of the current-item text box, the same control
                ' GetReportItemIndicatorTextControl returns.
                lngValue = objProgressDlg.txtCurrentProcessDescription.Handle.ToInt32()
            End If
        End If

        Return lngValue
    End Function

End Class
