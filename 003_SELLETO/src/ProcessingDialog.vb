' Drives a progress form (frmProgressDialog) on behalf of long-running report work: it passes
' text, progress, title and cancel-button state to the form's controls and turns a click on the
' form's Cancel button into a cancellation. Callers assign the form through ProgressDialog, then
' call ShowDialog, which sets blnDialogLoaded and hands this object to the form as gProcessingInfo
' before showing it modally. Every setter and getter checks that a form is assigned and that
' blnDialogLoaded is True, so calls made before ShowDialog or after CloseDialog do nothing and the
' getters return 0, Nothing or an empty string. Cancellation is signalled three ways in turn: the
' onReportCollectionCanceled event, the isReportCancelled flag, and the letter "C" written into
' the form's hidden text box, which other code can read through GetHiddenTextBoxText or reach by
' its window handle.
Option Strict Off
Option Explicit On
Friend Class ProcessingDialog
	
	''' <summary>
	''' CallBackProcedureName returns this name unchanged; nothing in this class calls a procedure
	''' by it.
	''' </summary>
	Const CALLBACK_PROCEDURE_NAME As String = "Prepare"

	''' <summary>
	''' Set True by ShowDialog and back to False by CloseDialog; it gates every member that touches
	''' the form's controls.
	''' </summary>
	Dim blnDialogLoaded As Boolean

    ''' <summary>
    ''' Raised from objProgressDlg_OnCancelClicked before isReportCancelled and the hidden text box
    ''' are updated, so handlers run before the other two signals are set.
    ''' </summary>
    Event onReportCollectionCanceled()
	''' <summary>
	''' Declared WithEvents so that assigning a form through ProgressDialog also connects its
	''' OnCancelClicked event to objProgressDlg_OnCancelClicked.
	''' </summary>
	Private WithEvents objProgressDlg As frmProgressDialog
    Public Property DialogCaption() As String
        Get
            DialogCaption = strDialogCaption
        End Get
        Set(ByVal value As String)
            ' Leading and trailing spaces are removed on store, so the getter returns the trimmed
            ' text.
            strDialogCaption = Trim(value)
        End Set
    End Property
    Public Property ProgressDialog() As Object
        Get

            ProgressDialog = objProgressDlg
        End Get
        Set(ByVal value As Object)
            ' The value arrives as Object and, with Option Strict Off, is converted to
            ' frmProgressDialog at run time; an object of any other type fails the conversion
            ' here.
            objProgressDlg = value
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
    ''' Changes only the stored flag and leaves the button untouched; EnableCancelButton updates the
    ''' flag and the button together, but only once the form is loaded.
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
	Private blnShowCancelButton As Boolean
	Private blnCancelButtonEnabled As Boolean
	Private blnCancelButtonVisible As Boolean
	Private objDataCollectorObject As Object
	Private strDialogCaption As String

	Dim lngMaxProgressValue As Integer
	Dim blnProgressBarVisible As Boolean
	''' <summary>
	''' Holds the last percentage written into the form title, so SetProgress rewrites the title
	''' only when the value changes; it starts at 0, so a first call that works out to 0% leaves the
	''' title as it is.
	''' </summary>
	Dim lngCurrentPercentComplete As Integer


    ''' <summary>
    ''' Does nothing when no form has been assigned; otherwise it blocks until the form closes.
    ''' </summary>
    Public Sub ShowDialog()
        If (objProgressDlg Is Nothing) = False Then
            ' The flag is raised before the form is shown because a modal form's own code runs
            ' while ShowDialog is still waiting, and through gProcessingInfo it calls back into
            ' members that check this flag.
            blnDialogLoaded = True
            objProgressDlg.gProcessingInfo = Me
            objProgressDlg.ShowDialog()
            ' Runs after the modal form has closed and processes any messages still waiting in the
            ' queue.
            System.Windows.Forms.Application.DoEvents()
        End If
    End Sub

    Public Sub CloseDialog()

        If (objProgressDlg Is Nothing) = False Then
            If blnDialogLoaded Then
                ' The flag is cleared before Close, so a second CloseDialog call, or any setter
                ' called during or after closing, does nothing.
                blnDialogLoaded = False
                objProgressDlg.Close()

            End If
        End If
    End Sub
    ''' <summary>
    ''' Both cancel-button flags default to True, so the button counts as enabled and visible until
    ''' a caller says otherwise.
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
    Private Sub objProgressDlg_OnCancelClicked() Handles objProgressDlg.OnCancelClicked
        If (objProgressDlg Is Nothing) = False Then
            ' The order matters: event handlers run first, then the shared isReportCancelled flag
            ' is set, then SetCancel writes "C" into the hidden text box. SetCancel writes nothing
            ' if the form is not marked as loaded.
            RaiseEvent onReportCollectionCanceled()
            isReportCancelled = True
            SetCancel()
            
        End If
    End Sub
    Public Sub SetReportDescription(ByVal strDescription As String)
        If (objProgressDlg Is Nothing) = False Then
            If (blnDialogLoaded) Then
                objProgressDlg.lblOverallProcessDescription.Text = strDescription
                objProgressDlg.lblOverallProcessDescription.Refresh()
            End If
        End If
    End Sub
    Public Sub SetReportItemDescription(ByVal strDescription As String)
        If (objProgressDlg Is Nothing) = False Then
            If (blnDialogLoaded) Then
                objProgressDlg.lblCurrentProcessDescription.Text = strDescription
                objProgressDlg.lblCurrentProcessDescription.Refresh()
            End If
        End If

    End Sub
    Public Sub EnableCancelButton(ByVal blnEnable As Boolean)
        If (objProgressDlg Is Nothing) = False Then
            If (blnDialogLoaded) Then
                blnCancelButtonEnabled = blnEnable
                objProgressDlg.cmdCancel.Enabled = blnEnable
            End If
        End If
    End Sub
    Public Sub ShowCancelButton(ByVal blnShow As Boolean)
        If (objProgressDlg Is Nothing) = False Then
            If (blnDialogLoaded) Then
                blnCancelButtonVisible = blnShow
                objProgressDlg.cmdCancel.Visible = blnShow
            End If
        End If

    End Sub
    ''' <summary>
    ''' Like the other handle getters below, it returns 0 rather than a window handle when no form
    ''' is assigned or the form is not loaded, so callers should test for 0.
    ''' </summary>
    Public Function GetHiddenTextBoxHWND() As Integer
        Dim hwnd As Integer = 0
        If (objProgressDlg Is Nothing) = False Then
            If (blnDialogLoaded) Then
                hwnd = objProgressDlg.txtHidden.Handle.ToInt32
            End If
        End If
        GetHiddenTextBoxHWND = hwnd
    End Function
    ''' <summary>
    ''' Returns Nothing unless the form is loaded, so callers must check before using the control.
    ''' </summary>
    Public Function GetReportNameIndicatorTextControl() As System.Windows.Forms.RichTextBox
        Dim ctl As System.Windows.Forms.RichTextBox = Nothing
        If (objProgressDlg Is Nothing) = False Then
            If (blnDialogLoaded) Then
                ctl = objProgressDlg.txtOverallProcessDescription
            End If
        End If
        GetReportNameIndicatorTextControl = ctl
    End Function
    Public Function GetReportItemIndicatorTextControl() As System.Windows.Forms.RichTextBox
        Dim ctl As System.Windows.Forms.RichTextBox = Nothing
        If (objProgressDlg Is Nothing) = False Then
            If (blnDialogLoaded) Then
                ctl = objProgressDlg.txtCurrentProcessDescription
            End If
        End If
        GetReportItemIndicatorTextControl = ctl
    End Function

    Public Function GetCancelDialogHWND() As Integer
        Dim hwnd As Integer = 0
        If (objProgressDlg Is Nothing) = False Then
            If (blnDialogLoaded) Then
                hwnd = objProgressDlg.Handle.ToInt32
            End If
        End If
        GetCancelDialogHWND = hwnd
    End Function
    Public Function GetCancelButtonHWND() As Integer
        Dim hwnd As Integer = 0
        If (objProgressDlg Is Nothing) = False Then
            If (blnDialogLoaded) Then
                hwnd = objProgressDlg.cmdCancel.Handle.ToInt32
            End If
        End If
        GetCancelButtonHWND = hwnd
    End Function
    Public Function GetReportNameIndicatorHWND() As Integer
        Dim hwnd As Integer = 0
        If (objProgressDlg Is Nothing) = False Then
            If (blnDialogLoaded) Then
                hwnd = objProgressDlg.txtOverallProcessDescription.Handle.ToInt32
            End If
        End If
        GetReportNameIndicatorHWND = hwnd
    End Function
    Public Function GetReportItemIndicatorHWND() As Integer
        Dim hwnd As Integer = 0
        If (objProgressDlg Is Nothing) = False Then
            If (blnDialogLoaded) Then
                hwnd = objProgressDlg.txtCurrentProcessDescription.Handle.ToInt32
            End If
        End If
        GetReportItemIndicatorHWND = hwnd
    End Function
    Public Sub ShowProgressBar(ByVal blnShow As Boolean)
        If (objProgressDlg Is Nothing) = False Then
            If (blnDialogLoaded) Then
                ' The stored value is updated only when the form is loaded, in step with the bar
                ' itself.
                blnProgressBarVisible = blnShow
                objProgressDlg.pbrProgress.Visible = blnShow
            End If
        End If
    End Sub
    Public Sub ShowMarquee(ByVal blnShow As Boolean)
        If (objProgressDlg Is Nothing) = False Then
            If (blnDialogLoaded) Then
                ' Marquee runs a continuous animation for work of unknown length; Blocks brings
                ' back the ordinary bar that SetProgress fills by value.
                objProgressDlg.pbrProgress.Style = If(blnShow, ProgressBarStyle.Marquee, ProgressBarStyle.Blocks)
            End If
        End If
    End Sub
	
    ''' <summary>
    ''' Returns "C" after SetCancel has run, so it is the text-based way to ask whether the user has
    ''' cancelled.
    ''' </summary>
    Public Function GetHiddenTextBoxText() As String
        Dim msg As String
        msg = ""
        If (objProgressDlg Is Nothing) = False Then
            If (blnDialogLoaded) Then
                msg = objProgressDlg.txtHidden.Text
            End If
        End If
        GetHiddenTextBoxText = msg
    End Function
    Public Sub SetTitle(ByVal strTitle As String)
        If (objProgressDlg Is Nothing) = False Then
            If (blnDialogLoaded) Then
                objProgressDlg.Text = strTitle
                objProgressDlg.Refresh()
            End If
        End If
    End Sub
    Public Sub SetCancel()
        If (objProgressDlg Is Nothing) = False Then
            If (blnDialogLoaded) Then
                ' Clearing first makes the box hold exactly "C", however much text it held before.
                objProgressDlg.txtHidden.Clear()
                objProgressDlg.txtHidden.Text = "C"
                objProgressDlg.txtHidden.Refresh()
            End If
        End If
    End Sub
    Public Function GetHiddenItemrTextControl() As System.Windows.Forms.TextBox


        Dim ctl As System.Windows.Forms.TextBox = Nothing
        If (objProgressDlg Is Nothing) = False Then

            If (blnDialogLoaded) Then
                ctl = objProgressDlg.txtHidden
            End If
        End If
        GetHiddenItemrTextControl = ctl

    End Function
    Public Sub SetProgress(ByVal lngCompleted As Integer, ByVal lngTotal As Integer)
        ' Any run-time error jumps to PROC_ERR at the end of the method, so a failed step skips
        ' the rest silently.
        On Error GoTo PROC_ERR

        Dim thisPercentComplete As Integer
        ' A zero or negative total would make the division below meaningless, so such calls, and
        ' calls with a negative count, are ignored.
        If (lngCompleted >= 0 And lngTotal > 0) Then

            If (objProgressDlg Is Nothing) = False Then

                If (blnDialogLoaded) Then
                    ' Uses floating-point division and rounds the result: 1 of 3 gives 33.33,
                    ' shown as 33; 2 of 3 gives 66.67, shown as 67.
                    thisPercentComplete = CInt(lngCompleted * 100 / lngTotal)

                    ' The bar's Value takes the raw count, not the percentage, so
                    ' SetMaxProgressBarValue must first be called with the same total. A count
                    ' above Maximum raises an error, and through PROC_ERR the title and label
                    ' updates are then skipped.
                    objProgressDlg.pbrProgress.Value = lngCompleted

                    If lngCurrentPercentComplete <> thisPercentComplete Then
                        lngCurrentPercentComplete = thisPercentComplete
                        Dim strProgressMsg As String
                        strProgressMsg = Space(1) & CStr(thisPercentComplete) & "% Completed"
                        objProgressDlg.Text = strProgressMsg
                    End If



                    Dim strShortMsg As String
                    ' With 2 done out of 3 the label reads "Finished 2 of 3"; it is rewritten on
                    ' every call, unlike the title.
                    strShortMsg = "Finished " & lngCompleted & " of " & lngTotal
                    objProgressDlg.lblCurrentProcessDescription.Text = strShortMsg
                    objProgressDlg.lblCurrentProcessDescription.Refresh()
                End If
            End If
        End If
PROC_ERR:
    End Sub
    ''' <summary>
    ''' Must run before SetProgress, because it sets the bar's range that SetProgress fills with raw
    ''' counts; values of 0 or less are ignored.
    ''' </summary>
    Public Sub SetMaxProgressBarValue(ByVal lngValue As Integer)
        On Error GoTo PROC_ERR

        If (lngValue > 0) Then

            If (objProgressDlg Is Nothing) = False Then
                If (blnDialogLoaded) Then


                    objProgressDlg.pbrProgress.Minimum = 0
                    objProgressDlg.pbrProgress.Maximum = lngValue
                    ' Moves the bar back to empty, so calling this again in the middle of a run
                    ' restarts the visible progress.
                    objProgressDlg.pbrProgress.Value = 0

                End If
            End If
        End If
PROC_ERR:
    End Sub


End Class
