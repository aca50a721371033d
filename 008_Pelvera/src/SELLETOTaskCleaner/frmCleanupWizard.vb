Imports Pelvera.Office.Application.UI
Imports Pelvera.SELLETO.Wizards
Imports Pelvera.SELLETO.Wizards.Views

Namespace SELLETOTaskCleaner
    ''' <summary>
    ''' The uninstall wizard's window: the views in pnlHolder, Back/Next/Finish/Cancel. Finish on the
    ''' last step starts the clean-up, which closes the window through IWizardClose when it ends.
    ''' </summary>
    Friend Class frmCleanupWizard
        Implements IWizardClose
        Private WithEvents _navigator As NavigatorBase

        Public Sub New()
            InitializeComponent()
            _navigator = New CleanupWizardNavigator(pnlHolder, New CleanupSettings(), Me)
        End Sub

        Private Sub frmCleanupWizard_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
            _navigator.StartNavigation()
        End Sub

        Private Sub cmdNext_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdNext.Click
            _navigator.Navigate("next")
        End Sub

        Private Sub cmdBack_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdBack.Click
            _navigator.Navigate("back")
        End Sub

        Private Sub cmdFinish_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdFinish.Click
            If _navigator.Navigate("finish") Then
                CType(CType(_navigator, INavigator).GetActiveView(), CleanupProcessView).Start()
            End If
        End Sub

        Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCancel.Click
            Me.Close()
        End Sub

        ''' <summary>
        ''' Called from the clean-up thread when it ends.
        ''' </summary>
        Public Sub Finish() Implements IWizardClose.Finish
            Me.BeginInvoke(New MethodInvoker(AddressOf Me.Close))
        End Sub

        Private Sub _navigator_ViewActivated(ByVal sender As Object, ByVal e As ViewActivatedEventArgs) Handles _navigator.ViewActivated
            Dim frmview As FormView = CType(e.View, FormView)
            Me.lblStep.Text = e.BannerTitle
            Me.lblDescription.Text = frmview.Description
            Me.cmdFinish.Enabled = e.View.SupportsFinish
            Me.cmdCancel.Enabled = e.View.SupportsCancel
            Me.cmdBack.Enabled = e.View.SupportsBack
            Me.cmdNext.Enabled = e.View.SupportsNext
        End Sub
    End Class
End Namespace
