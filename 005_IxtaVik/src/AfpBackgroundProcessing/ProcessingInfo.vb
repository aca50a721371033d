' ProcessingInfo connects a progress dialog form to a data-collector object. Showing the dialog
' passes this instance to the form, and the form's background worker then uses it to find and call
' the collector's PrepareReport method by reflection. A Cancel click on the form comes back here
' and is raised again as onReportCollectionCanceled. The bProgressDialogIsBeingUsed flag is set by
' ShowDialog and cleared by CloseDialog, and every method that changes the dialog works only while
' it is set. ProgressDialog and DataCollectorObject must be assigned before ShowDialog, because
' with no form ShowDialog does nothing.
Namespace AfpBackgroundProcessing
Friend Class ProcessingInfo
    ''' <summary>
    ''' The form looks up a public method with this name on the data collector and invokes it with a
    ''' single BackgroundWorker argument.
    ''' </summary>
    Private Const _CallBackProcedureName As String = "PrepareReport"
    Private bProgressDialogIsBeingUsed As Boolean
    Public Event onReportCollectionCanceled As ReportCollectionCanceledHandler
    ''' <summary>
    ''' Declared WithEvents, so replacing the form in ShowDialog moves the OnCancelClicked handler
    ''' onto the new instance.
    ''' </summary>
    Private WithEvents objProgressDlg As frmProgressDialog1
    Private mblnIsDialogVisible As Boolean
    Private blnCancelEnabled As Boolean
    Private mblnIsCancelButtonVisible As Boolean
    Private objDataCollector As Object
    Private mintProgressValue As Integer
    Private _IncludeProgressBar As Boolean
    Private mintMaxCount As Integer
    Public Sub ShowProgressBar(ByVal blnShow As Boolean)
        If Not objProgressDlg Is Nothing AndAlso bProgressDialogIsBeingUsed Then
            _IncludeProgressBar = blnShow
            'Disabling IncludeProgressBar property as we are modifying "Visible" property of progress bar control directly
            objProgressDlg.pbrProgress.Visible = blnShow
        End If
    End Sub


    ''' <summary>
    ''' Calling this again while the flag is still set closes the current form and shows a fresh
    ''' instance. Schedule mode shows it modeless and returns at once. Otherwise the call blocks
    ''' until the form closes, and the flag stays set until CloseDialog.
    ''' </summary>
    Public Sub ShowDialog(ByVal IsScheduleMode As Boolean)
        If Not objProgressDlg Is Nothing Then
            If Not bProgressDialogIsBeingUsed Then
                bProgressDialogIsBeingUsed = True
            Else
                objProgressDlg.Close()
                Dim newObjProgressDialog As New frmProgressDialog1
                objProgressDlg = newObjProgressDialog
            End If
            ' The form reads the collector and callback name through this reference once its
            ' worker starts on activation, so it must be assigned before Show.
            objProgressDlg.gProcessingInfo = Me
            If IsScheduleMode = True Then
                objProgressDlg.Show()
            Else
                objProgressDlg.ShowDialog()
            End If
            ' Lets pending window messages, such as the modeless form's first paint and
            ' activation, run before returning.
            Application.DoEvents()
        End If
    End Sub

    ''' <summary>
    ''' Unlike ShowDialog, this never replaces the form; it always shows the current instance
    ''' modally, owned by parent.
    ''' </summary>
    Public Sub ShowDialog_WithParent(ByVal parent As System.Windows.Forms.Form)
        If Not objProgressDlg Is Nothing Then
            bProgressDialogIsBeingUsed = True
            objProgressDlg.gProcessingInfo = Me
            objProgressDlg.ShowDialog(parent)
            Application.DoEvents()
        End If
    End Sub



    ''' <summary>
    ''' Clearing the flag turns later description and cancel-button calls into no-ops until the
    ''' dialog is shown again.
    ''' </summary>
    Public Sub CloseDialog()
        If Not objProgressDlg Is Nothing AndAlso bProgressDialogIsBeingUsed = True Then
            bProgressDialogIsBeingUsed = False
            objProgressDlg.Close()
        End If
    End Sub

    Public Property ProgressDialog() As Object
        Get
            Return objProgressDlg
        End Get
        Set(ByVal value As Object)
            ' CType throws InvalidCastException for any object that is not a frmProgressDialog1.
            objProgressDlg = CType(value, frmProgressDialog1)
        End Set
    End Property

    Public Property DataCollectorObject() As Object
        Get
            Return objDataCollector
        End Get
        Set(ByVal value As Object)
            objDataCollector = value
        End Set
    End Property

    ''' <summary>
    ''' These properties only store values and never touch the form, whereas EnableCancelButton and
    ''' ShowCancelButton update both the field and the control.
    ''' </summary>
    Public Property CancelButtonEnabled() As Boolean
        Get
            Return blnCancelEnabled
        End Get
        Set(ByVal blnEnable As Boolean)
            blnCancelEnabled = blnEnable
        End Set
    End Property

    Public Property CancelButtonVisible() As Boolean
        Get
            Return mblnIsCancelButtonVisible
        End Get
        Set(ByVal blnVisible As Boolean)
            mblnIsCancelButtonVisible = blnVisible
        End Set
    End Property

    Public ReadOnly Property CallBackProcedureName() As String
        Get
            Return _CallBackProcedureName
        End Get
    End Property

    Private Sub Initialize()
        Me.bProgressDialogIsBeingUsed = False
        Me.blnCancelEnabled = True
        Me.mblnIsCancelButtonVisible = True
    End Sub


    Public Sub New()

        Call Initialize()

    End Sub

    Private Sub objProgressDlg_OnCancelClicked() Handles objProgressDlg.OnCancelClicked
        If objProgressDlg Is Nothing = False Then
            RaiseEvent onReportCollectionCanceled()
        End If
    End Sub

    Public Sub SetReportDescription(ByVal strDescription As String)
        If Not objProgressDlg Is Nothing AndAlso bProgressDialogIsBeingUsed = True Then
            ' Refresh repaints the label at once, even if the caller keeps the UI thread busy
            ' afterwards.
            objProgressDlg.lblOverallProcessDescription.Text = strDescription
            objProgressDlg.lblOverallProcessDescription.Refresh()
        End If
    End Sub

    Public Sub SetReportItemDescription(ByVal strDescription As String)
        If Not objProgressDlg Is Nothing AndAlso bProgressDialogIsBeingUsed = True Then

        End If
    End Sub

    Public Sub EnableCancelButton(ByVal blnEnable As Boolean)
        If Not objProgressDlg Is Nothing AndAlso bProgressDialogIsBeingUsed = True Then
            Me.blnCancelEnabled = blnEnable
            objProgressDlg.cmdCancel.Enabled = blnEnable
        End If
    End Sub

    Public Sub ShowCancelButton(ByVal blnShow As Boolean)
        If Not objProgressDlg Is Nothing AndAlso bProgressDialogIsBeingUsed = True Then
            Me.mblnIsCancelButtonVisible = blnShow
            objProgressDlg.cmdCancel.Visible = blnShow
        End If
    End Sub

    ''' <summary>
    ''' Returns 0 when no dialog is in use.
    ''' </summary>
    Public Function GetCancelDialogHWND() As Integer
        Dim hwnd As Integer = 0
        If Not objProgressDlg Is Nothing AndAlso bProgressDialogIsBeingUsed = True Then
            hwnd = objProgressDlg.Handle.ToInt32()
        End If
        Return hwnd
    End Function

#Region "Delegate Declarations"
    Public Delegate Sub ReportCollectionCanceledHandler()
#End Region

End Class
End Namespace
