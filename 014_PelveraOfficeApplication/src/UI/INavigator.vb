Namespace UI

    ''' <summary>
    ''' Wizard-style navigation contract that pairs Can* queries with moves between named views.
    ''' </summary>
    Public Interface INavigator
        Function CanMoveNext() As Boolean
        Function CanMoveBack() As Boolean
        Function CanCancel() As Boolean
        Function CanFinish() As Boolean
        Function Navigate(ByVal navigateValue As String) As Boolean
        ReadOnly Property NextViewName() As String
        ReadOnly Property PreviousViewName() As String
        ''' <summary>
        ''' The only writable member here, so callers as well as implementers can set or clear this
        ''' flag.
        ''' </summary>
        Property IsDirty() As Boolean
        ReadOnly Property IsCalledByInvalidateRequest() As Boolean
        Function GetActiveView() As IView
        Function GetActiveWizardViewTransition() As IWizardViewTransition
        ''' <summary>
        ''' Takes a view name as a string, the same form that NextViewName and PreviousViewName
        ''' return.
        ''' </summary>
        Sub ActivateView(ByVal viewName As String)
        Sub DeactivateCurrentView()
        ''' <summary>
        ''' Takes the view's transition flags; IsCalledByInvalidateRequest reports whether such a
        ''' request is being handled.
        ''' </summary>
        Sub SendInvalidateRequest(ByVal view As IWizardViewTransition)
    End Interface

End Namespace
