' Contract for a view: Initialize, Load, Save, Activate and Deactivate, plus a dirty flag,
' navigator and validation.
Namespace UI
    Public Interface IView

        ReadOnly Property ViewName() As String

        Property Navigator() As INavigator

        Property IsDirty() As Boolean

        Sub Initialize()

        Sub Load()

        Sub Save()

        Sub Activate()

        Sub Deactivate()

        Function Validate() As Boolean

    End Interface
End Namespace
