' Marked Obsolete; holds dirty state and sets buttons from an IWizardViewTransition.
Namespace UI

    <Obsolete()>
    Public Interface IViewManager
        Property IsDirty() As Boolean
        ReadOnly Property CalledByButtonVisibilityRequest() As Boolean
        Sub SetButtonVisibility(ByVal view As IWizardViewTransition)
    End Interface

End Namespace
