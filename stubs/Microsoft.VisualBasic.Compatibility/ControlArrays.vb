' Stand-in for the VB6 control arrays of Microsoft.VisualBasic.Compatibility.VB6 (ButtonArray,
' GroupBoxArray, RadioButtonArray; Mono has no VB6 compatibility library). The designer gives each
' control its index with SetIndex; the array raises its controls' events with the control as
' sender, and GetIndex turns the sender back into its index.

Namespace Microsoft.VisualBasic.Compatibility.VB6

    Public MustInherit Class BaseControlArray(Of T As Control)
        Inherits Component
        Implements ISupportInitialize

        Private ReadOnly mcolControls As New SortedList(Of Short, T)

        Public Sub New(ByVal Container As IContainer)
            If Container IsNot Nothing Then Container.Add(Me)
        End Sub

        Public Sub SetIndex(ByVal o As T, ByVal Index As Short)
            If mcolControls.ContainsKey(Index) Then Unhook(mcolControls(Index))
            mcolControls(Index) = o
            Hook(o)
        End Sub

        Public Function GetIndex(ByVal o As Object) As Short
            Dim i As Integer = mcolControls.IndexOfValue(TryCast(o, T))
            If i < 0 Then Throw New ArgumentException("Control is not in this control array.")
            Return mcolControls.Keys(i)
        End Function

        Default Public ReadOnly Property Item(ByVal Index As Short) As T
            Get
                Return mcolControls(Index)
            End Get
        End Property

        Public ReadOnly Property Count() As Short
            Get
                Return CShort(mcolControls.Count)
            End Get
        End Property

        Public ReadOnly Property UBound() As Short
            Get
                Return If(mcolControls.Count = 0, -1S, mcolControls.Keys(mcolControls.Count - 1))
            End Get
        End Property

        Protected Overridable Sub Hook(ByVal o As T)
        End Sub

        Protected Overridable Sub Unhook(ByVal o As T)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class ButtonArray
        Inherits BaseControlArray(Of Button)

        Public Event Click As EventHandler

        Public Sub New(ByVal Container As IContainer)
            MyBase.New(Container)
        End Sub

        Protected Overrides Sub Hook(ByVal o As Button)
            AddHandler o.Click, AddressOf OnClick
        End Sub

        Protected Overrides Sub Unhook(ByVal o As Button)
            RemoveHandler o.Click, AddressOf OnClick
        End Sub

        Private Sub OnClick(ByVal sender As Object, ByVal e As EventArgs)
            RaiseEvent Click(sender, e)
        End Sub
    End Class

    Public Class RadioButtonArray
        Inherits BaseControlArray(Of RadioButton)

        Public Event CheckedChanged As EventHandler

        Public Sub New(ByVal Container As IContainer)
            MyBase.New(Container)
        End Sub

        Protected Overrides Sub Hook(ByVal o As RadioButton)
            AddHandler o.CheckedChanged, AddressOf OnCheckedChanged
        End Sub

        Protected Overrides Sub Unhook(ByVal o As RadioButton)
            RemoveHandler o.CheckedChanged, AddressOf OnCheckedChanged
        End Sub

        Private Sub OnCheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
            RaiseEvent CheckedChanged(sender, e)
        End Sub
    End Class

    Public Class GroupBoxArray
        Inherits BaseControlArray(Of GroupBox)

        Public Sub New(ByVal Container As IContainer)
            MyBase.New(Container)
        End Sub
    End Class

End Namespace
