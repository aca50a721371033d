' Base form for views hosted by a navigator. Activate shows the form, fills its container and,
' only while IsLoaded is false, runs Initialize and then Load, which marks the view loaded and
' clean. Derived views override Initialize, Load, Validate and Save; an override of Load that does
' not call the base leaves IsLoaded false, so Initialize and Load run again on every activation.
' The protected error helpers mark a control through the FormViewError provider and also show a
' message box.
Namespace UI

Partial Public Class FormView
    Implements IView

    Dim _viewName As String
    Dim _viewTitle As String
    Dim _viewDescription As String
    Dim _isDirty As Boolean
    Dim _isLoaded As Boolean
    Dim _navigator As INavigator

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        _viewName = "Unnamed"
        _viewTitle = String.Empty
        _viewDescription = String.Empty
        _navigator = Nothing
        Me.IsLoaded = False
        Me.IsDirty = False

    End Sub

    ''' <summary>
    ''' Unlike the parameterless constructor, this one leaves title and description as Nothing
    ''' rather than empty strings; the flags and navigator keep their default False and Nothing.
    ''' </summary>
    Public Sub New(ByVal viewName As String)
        MyBase.New()
        InitializeComponent()
        _viewName = viewName
    End Sub

    <System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property ViewName() As String Implements IView.ViewName
        Get
            Return _viewName
        End Get
    End Property

    <System.ComponentModel.Browsable(False)> _
    Public Property IsDirty() As Boolean Implements IView.IsDirty
        Get
            Return _isDirty
        End Get
        Set(ByVal value As Boolean)
            _isDirty = value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> _
    Public Property Navigator() As INavigator Implements IView.Navigator
        Get
            Return _navigator
        End Get
        Set(ByVal value As INavigator)
            _navigator = value
        End Set
    End Property

    Public Overridable Sub Initialize() Implements IView.Initialize

    End Sub

    Public Overridable Sub Load() Implements IView.Load
        ' Setting IsLoaded here is what stops Activate from repeating Initialize and Load, and
        ' clearing IsDirty discards any change flags raised while the controls were being filled.
        Me.IsLoaded = True
        Me.IsDirty = False
    End Sub

    Public Overridable Function Validate() As Boolean Implements IView.Validate
        Return True
    End Function

    Public Overridable Sub Save() Implements IView.Save
        ' Only clears the dirty flag; derived views persist their data and then call this.
        Me.IsDirty = False
    End Sub

    Public Overridable Sub Activate() Implements IView.Activate
        Me.Show()
        Me.BringToFront()
        ' Docking fills the hosting container every time the view is shown, not just the first
        ' time.
        Me.Dock = System.Windows.Forms.DockStyle.Fill

        ' Initialization, loading and focusing happen only on the first activation; later
        ' activations just show the already loaded form again.
        If Not IsLoaded Then
            Initialize()
            Load()
            If Me.CanFocus Then
                Me.Focus()
            End If
        End If
    End Sub

    Public Overridable Sub Deactivate() Implements IView.Deactivate
        Me.Hide()
    End Sub

    Protected Sub ShowErrorMessage(ByVal targetControl As Windows.Forms.Control, _
                                   ByVal message As String, _
                                   Optional ByVal caption As String = "", _
                                   Optional ByVal buttons As MessageBoxButtons = MessageBoxButtons.OK, _
                                   Optional ByVal icon As MessageBoxIcon = MessageBoxIcon.Exclamation)
        Me.FormViewError.SetIconAlignment(targetControl, System.Windows.Forms.ErrorIconAlignment.MiddleRight)
        Me.FormViewError.SetError(targetControl, message)
        If caption = String.Empty Then
            ' An empty caption falls back to the title of the form that contains the control.
            caption = targetControl.FindForm.Text
        End If
        ' The error icon set above stays beside the control after the box closes, until ClearError
        ' is called.
        MessageBox.Show(message, caption, buttons, icon)
    End Sub

    Protected Sub ClearError()
        Me.FormViewError.Clear()
    End Sub

    Protected Function GetError(ByVal targetControl As Windows.Forms.Control) As String
        Return Me.FormViewError.GetError(targetControl)
    End Function

    Public Property Title() As String
        Get
            Return _viewTitle
        End Get
        Set(ByVal Value As String)
            _viewTitle = Value
        End Set
    End Property

    Public Property Description() As String
        Get
            Return _viewDescription
        End Get
        Set(ByVal Value As String)
            _viewDescription = Value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> _
    Public Property IsLoaded() As Boolean
        Protected Get
            Return _isLoaded
        End Get
        Set(ByVal value As Boolean)
            _isLoaded = value
        End Set
    End Property

End Class

End Namespace
