Namespace Pelvera.SELLETO.Wizards
''' <summary>
''' Interface that allows the wizard to be closed
''' from the outside.
''' </summary>
''' <remarks></remarks>
Friend Interface IWizardClose
    ''' <summary>
    ''' Closes the wizard.
    ''' </summary>
    ''' <remarks></remarks>
    Sub Finish()
End Interface
End Namespace
