' Tells the wizard how to navigate this page: Back, Cancel and Next are offered, Finish is not,
' and going Back needs no validation.
Imports Pelvera.Office.Application.UI

Public Class ArchiveComparedSelect
    Implements IWizardViewTransition


    Public Overloads ReadOnly Property SupportsBack() As Boolean Implements IWizardViewTransition.SupportsBack
        Get
            Return True
        End Get
    End Property
    Public Overloads ReadOnly Property SupportsCancel() As Boolean Implements IWizardViewTransition.SupportsCancel
        Get
            Return True
        End Get
    End Property
    ''' <summary>
    ''' False keeps this page from ending the wizard, so the user must go on with Next.
    ''' </summary>
    Public Overloads ReadOnly Property SupportsFinish() As Boolean Implements IWizardViewTransition.SupportsFinish
        Get
            Return False
        End Get
    End Property
    Public Overloads ReadOnly Property SupportsNext() As Boolean Implements IWizardViewTransition.SupportsNext
        Get
            Return True
        End Get
    End Property
    Public Overloads ReadOnly Property ValidateOnBack() As Boolean Implements _
IWizardViewTransition.ValidateOnBack
        Get
            ' Nothing becomes False for a Boolean, so going Back skips validation.
            Return Nothing
        End Get

    End Property

    Public Sub New(ByVal viewname As String)
        ' The view name goes to the base constructor before the designer builds the controls.
        MyBase.New(viewname)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

End Class
