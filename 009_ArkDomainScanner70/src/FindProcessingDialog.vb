''' <summary>
''' Wraps a modal progress form, holding its caption, size and cancel-button settings and the
''' FindData object it works for. A caller must set ProgressDialog and DataCollectorObject, then
''' call ShowDialog, which blocks until the form closes. While the form is open, the data collector
''' updates its labels through SetReportDescription and SetReportItemDescription and ends it with
''' CloseDialog; FindData.SearchGrid does both. A click on the form's cancel button is passed on as
''' onReportCollectionCanceled, which FindData handles by setting a flag that stops its search loops
''' at their next check. The blnDialogLoaded flag gates every call that touches the form's controls,
''' so such calls are ignored outside the ShowDialog–CloseDialog window.
''' </summary>
Public Class FindProcessingDialog
    Private strCallbackProcName As String                                       ' Name of the call back method, in the instance of the class that uses this class.
    Private blnDialogLoaded As Boolean
    Public Event onReportCollectionCanceled()        ' This is raised if the cancel button is clicked
    ''' <summary>
    ''' Declared WithEvents so the form's OnCancelClicked event reaches the handler below once a
    ''' form is assigned through ProgressDialog.
    ''' </summary>
    Private WithEvents objProgressDlg As frmFindProgressDialog
    Private blnShowCancelButton As Boolean                                      ' Indicates whether the cancel button should be displayed
    Private blnCancelButtonEnabled As Boolean                                   ' Indicates whether the cancel button is enabled. This is not implemented currently.
    Private blnCancelButtonVisible As Boolean
    Private objDataCollectorObject As FindData                        ' Object of the class whose callback method is called.
    Private strDialogCaption As String                                          ' Text to be displayed on the cpation bar of the dialog
    Private blnCurrentProgressLabelVisible As Boolean                           ' Indicates whether the label for current item processing should be visible
    Private iDialogWidth As Int16                                               ' Width of the dialog
    Private iDialogHeight As Int16                                              ' Height of the dialog

    Public Property CurrentProgressLabelVisible() As Boolean

        Get
            Return blnCurrentProgressLabelVisible
        End Get
        Set(ByVal Value As Boolean)
            blnCurrentProgressLabelVisible = Value
        End Set

    End Property

    Public Property DialogWidth() As Short

        Get
            Return iDialogWidth
        End Get
        Set(ByVal Value As Short)
            iDialogWidth = Value
        End Set

    End Property

    Public Property DialogHeight() As Short

        Get
            Return iDialogHeight
        End Get
        Set(ByVal Value As Short)
            iDialogHeight = Value
        End Set

    End Property

    Public Property DialogCaption() As String

        Get
            Return strDialogCaption
        End Get
        Set(ByVal Value As String)
            strDialogCaption = Value
        End Set

    End Property

    ''' <summary>
    ''' Typed as Object, but the value is stored in a frmFindProgressDialog field, so it must be
    ''' that form or Nothing.
    ''' </summary>
    Public Property ProgressDialog() As Object

        Get
            Return objProgressDlg
        End Get
        Set(ByVal Value As Object)
            objProgressDlg = Value
        End Set

    End Property

    Public Property DataCollectorObject() As FindData

        Get
            Return objDataCollectorObject
        End Get
        Set(ByVal Value As FindData)
            objDataCollectorObject = Value
        End Set

    End Property

    Public Property CancelButtonEnabled() As Boolean

        Get
            Return blnCancelButtonEnabled
        End Get
        Set(ByVal Value As Boolean)
            blnCancelButtonEnabled = Value
        End Set

    End Property
    Public Property CancelButtonVisible() As Boolean

        Get
            Return blnCancelButtonVisible
        End Get
        Set(ByVal Value As Boolean)
            blnCancelButtonVisible = Value
        End Set

    End Property

    Public Property CallBackProcedureName() As String

        Get
            Return strCallbackProcName
        End Get
        Set(ByVal Value As String)
            strCallbackProcName = Value
        End Set

    End Property


    ''' <summary>
    ''' The loaded flag is set before the modal show so that label updates and CloseDialog calls
    ''' made while the form is open take effect. With no form assigned, the method returns without
    ''' showing anything.
    ''' </summary>
    Public Sub ShowDialog()

        If Not objProgressDlg Is Nothing Then
            If Not objDataCollectorObject Is Nothing Then
                blnDialogLoaded = True
                objProgressDlg.gProcessingInfo = Me
                ' The constructor sets the caption to String.Empty, which is not Nothing, so
                ' unless DialogCaption is set, the form's own text is replaced by an empty
                ' caption.
                If Not IsNothing(strDialogCaption) Then
                    objProgressDlg.Text = strDialogCaption
                End If
                ' Zero or negative sizes keep the form's designed size; FindData passes 228 by
                ' 118.
                If iDialogWidth > 0 Then
                    objProgressDlg.Width = iDialogWidth
                End If
                If iDialogHeight > 0 Then
                    objProgressDlg.Height = iDialogHeight
                End If
                ' Blocks here until the form is closed, for example by CloseDialog or by
                ' cancellation handled elsewhere.
                objProgressDlg.ShowDialog()
                System.Windows.Forms.Application.DoEvents()
            Else
                MsgBox("DataCollectorObject property not set.")
            End If
        End If

    End Sub

    ''' <summary>
    ''' Clearing the flag before Close makes a second call do nothing.
    ''' </summary>
    Public Sub CloseDialog()

        If Not objProgressDlg Is Nothing Then
            If blnDialogLoaded Then
                blnDialogLoaded = False
                objProgressDlg.Close()
            End If
        End If

    End Sub

    Public Sub New()
        blnDialogLoaded = False
        blnCancelButtonEnabled = True
        blnCancelButtonVisible = True
        strDialogCaption = String.Empty
        iDialogHeight = 0
        iDialogWidth = 0

    End Sub

    ''' <summary>
    ''' Only forwards the click; stopping the work is left to whoever handles
    ''' onReportCollectionCanceled.
    ''' </summary>
    Private Sub objProgressDlg_OnCancelClicked() Handles objProgressDlg.OnCancelClicked

        If Not (objProgressDlg Is Nothing) Then
            RaiseEvent onReportCollectionCanceled()
        End If
    End Sub

    ''' <summary>
    ''' Refresh repaints the label at once, because the caller is usually inside a long loop and the
    ''' form would otherwise not repaint until that loop yields.
    ''' </summary>
    Public Sub SetReportDescription(ByVal strDescription As String)

        If Not objProgressDlg Is Nothing Then
            If blnDialogLoaded Then
                objProgressDlg.lblOverallProcessDescription.Text = strDescription
                objProgressDlg.lblOverallProcessDescription.Refresh()
            End If
        End If

    End Sub

    Public Sub SetReportItemDescription(ByVal strDescription As String)

        If Not objProgressDlg Is Nothing Then
            If blnDialogLoaded Then
                objProgressDlg.lblCurrentProcessDescription.Text = strDescription
                objProgressDlg.lblCurrentProcessDescription.Refresh()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Updates both the stored flag and the button, but only while the form is shown; calls made
    ''' before ShowDialog change nothing.
    ''' </summary>
    Public Sub EnableCancelButton(ByVal blnEnable As Boolean)

        If Not objProgressDlg Is Nothing Then
            If blnDialogLoaded Then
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
End Class
