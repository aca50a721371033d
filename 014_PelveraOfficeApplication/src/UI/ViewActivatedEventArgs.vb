' Carries the view being activated in a wizard, together with its step number and the total number
' of steps, and builds banner text from the view's Title and Description. Only code in the same
' assembly can create it, and the banner properties require the view to be a FormView, since they
' cast to that type.
Namespace UI

Public Class ViewActivatedEventArgs
    Inherits EventArgs

    Dim _view As IWizardViewTransition
    Dim _currentStep As Integer
    Dim _maxStep As Integer

    Friend Sub New(ByVal view As IWizardViewTransition, ByVal currentStep As Integer, ByVal maxStep As Integer)
        MyBase.New()
        _view = view
        _currentStep = currentStep
        _maxStep = maxStep
    End Sub

    ReadOnly Property View() As IWizardViewTransition
        Get
            Return _view
        End Get
    End Property

    ReadOnly Property CurrentStep() As Integer
        Get
            Return _currentStep
        End Get
    End Property

    ReadOnly Property MaxStep() As Integer
        Get
            Return _maxStep
        End Get
    End Property

    ReadOnly Property BannerTitle() As String
        Get
            Dim title As String = ""
            Dim wizardView As FormView = CType(_view, FormView)
            Try
                ' Step 0 gets no prefix; for example, step 2 of 5 with title "Options" gives "Step
                ' 2 of 5: Options".
                If CurrentStep = 0 Then
                    title = ""
                Else
                    title = "Step " & CurrentStep & " of " & MaxStep & ": "
                End If
                title &= wizardView.Title
            Catch ex As Exception
                ' If building the prefix fails, the banner falls back to the bare title.
                title = wizardView.Title
            End Try
            Return title
        End Get
    End Property

    ReadOnly Property BannerDescription() As String
        Get
            Dim wizardView As FormView = CType(_view, FormView)
            Return wizardView.Description
        End Get
    End Property

End Class

End Namespace
