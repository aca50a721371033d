Imports System.Windows.Forms
Imports Pelvera.Office.Application.Configuration
Imports Pelvera.Office.Application.UI
Namespace Pelvera.SELLETO.Wizards.Views
''' <summary>
''' WelcomeView Class.
''' </summary>
''' <remarks></remarks>
Friend Class WelcomeView
    Inherits Pelvera.Office.Application.UI.FormView
    Implements Pelvera.Office.Application.UI.IWizardViewTransition

    Private _cleanupSettings As CleanupSettings
    ''' <summary>
    ''' Initializes a new instance of the WelcomeView class.
    ''' </summary>
    ''' <param name="viewName">Name of the view.</param>
    ''' <remarks></remarks>
    Friend Sub New(ByVal viewName As String, ByVal settings As CleanupSettings)

        MyBase.New(viewName)
        ' Set the give settings
        _cleanupSettings = settings

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub


    Public ReadOnly Property SupportsCancel() As Boolean Implements Office.Application.UI.IWizardViewTransition.SupportsCancel
        Get
            ' Cancel is always offered on the welcome page.
            Return True
        End Get
    End Property

    Public ReadOnly Property SupportsFinish() As Boolean Implements Office.Application.UI.IWizardViewTransition.SupportsFinish
        Get
            ' Finish is offered only when the navigator has no view after this one.
            Return (Navigator.NextViewName = String.Empty)
        End Get
    End Property

    Public ReadOnly Property SupportsBack() As Boolean Implements Office.Application.UI.IWizardViewTransition.SupportsBack
        Get
            ' Back and Next follow the navigator's neighbours, where an empty name means there is
            ' none.
            Return (Not (Navigator.PreviousViewName = String.Empty))
        End Get
    End Property

    Public ReadOnly Property SupportsNext() As Boolean Implements Office.Application.UI.IWizardViewTransition.SupportsNext
        Get
            Return (Not (Navigator.NextViewName = String.Empty))
        End Get
    End Property

    Public ReadOnly Property ValidateOnBack() As Boolean Implements Office.Application.UI.IWizardViewTransition.ValidateOnBack
        Get
            ' Going back does not validate this page.
            Return False
        End Get
    End Property
End Class
End Namespace
