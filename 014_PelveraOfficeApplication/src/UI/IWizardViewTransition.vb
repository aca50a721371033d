Namespace UI
    ''' <summary>
    ''' Each flag enables or disables one wizard button for the current view. ValidateOnBack decides
    ''' whether moving backward runs validation first.
    ''' </summary>
    Public Interface IWizardViewTransition

        ''' <summary>
        ''' Returns a boolean value to enable or disable the Next button.
        ''' </summary>
        ReadOnly Property SupportsNext() As Boolean

        ''' <summary>
        ''' Returns a boolean value to enable or disable the Back button.
        ''' </summary>
        ReadOnly Property SupportsBack() As Boolean

        ''' <summary>
        ''' Returns a boolean value to enable or disable the Finish button.
        ''' </summary>
        ReadOnly Property SupportsFinish() As Boolean

        ''' <summary>
        ''' Returns a boolean value to enable or disable the User Interface Cancel button.
        ''' </summary>
        ReadOnly Property SupportsCancel() As Boolean

        ''' <summary>
        ''' Returns a boolean value to determine whether the view's fields should be validated or not when the Back button is pressed.
        ''' </summary>
        ReadOnly Property ValidateOnBack() As Boolean

    End Interface
End Namespace
