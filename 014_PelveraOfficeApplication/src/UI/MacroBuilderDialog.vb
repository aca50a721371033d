' A dialog where the user builds a text value by inserting macro names from a list into a result
' box at the caret, each wrapped in the delimiter pair chosen by MacroBraceStyle. The list is
' filled from a dictionary handed to the constructor, with keys in the first column and values in
' the second, and the Insert button is enabled only when that list has items. Pressing OK sets
' DialogResult only when the result is not blank or blank results are allowed; otherwise a warning
' is shown instead.
Namespace UI

Public NotInheritable Class MacroBuilderDialog

    ''' <summary>
    ''' By default a macro is inserted as "$(" name ")$".
    ''' </summary>
    Private _macroBraceStyle As MacroFieldParenthesis = MacroFieldParenthesis.DollarAndParenthesis
    Private _resultEmptyValidateMessage As String = "Value cannot be empty"
    Private _canResultBeEmpty As Boolean = False

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' The Insert button's enabled state is computed only here, from the entries just added; the
    ''' parameterless constructor leaves the designer's state.
    ''' </summary>
    Public Sub New(ByVal macrotionary As System.Collections.Generic.Dictionary(Of String, String))
        Me.New()
        InitializeMacrotionaryView(macrotionary)
        InvalidateInsertButton()
    End Sub

    Public Sub New(ByVal BannerText As String, _
                   ByVal Result As String, _
                   ByVal macrotionary As System.Collections.Generic.Dictionary(Of String, String))
        ' Chains to the dictionary constructor, so the list is filled and the Insert button set
        ' before the banner and starting result are assigned.
        Me.New(macrotionary)
        Me.BannerLabel.Text = BannerText
        Me.ResultTextBox.Text = Result
    End Sub

    Public WriteOnly Property BannerName() As String
        Set(ByVal value As String)
            Me.BannerLabel.Text = value
        End Set
    End Property

    Public WriteOnly Property ResultName() As String
        Set(ByVal value As String)
            Me.ResultLabel.Text = value
        End Set
    End Property

    Public Property Result() As String
        Get
            Return Me.ResultTextBox.Text
        End Get
        Set(ByVal value As String)
            Me.ResultTextBox.Text = value
        End Set
    End Property

    Public WriteOnly Property CanResultBeEmpty() As Boolean
        Set(ByVal value As Boolean)
            _canResultBeEmpty = value
        End Set
    End Property

    Public Property ResultEmptyValidateMessage() As String
        Get
            Return _resultEmptyValidateMessage
        End Get
        Set(ByVal Value As String)
            ' Nothing or a whitespace-only message is ignored, and the previous message is kept.
            If Not Value Is Nothing AndAlso Value.Trim <> String.Empty Then
                _resultEmptyValidateMessage = Value
            End If
        End Set
    End Property

    Public Property MacroBraceStyle() As MacroFieldParenthesis
        Get
            Return _macroBraceStyle
        End Get
        Set(ByVal Value As MacroFieldParenthesis)
            _macroBraceStyle = Value
        End Set
    End Property

    Public Sub SetMacroHeaderTitle(ByVal MacroTitle As String, ByVal ValueTitle As String)
        ' Existing columns, and any headers the designer set, are replaced by two columns 190
        ' pixels wide.
        MacrotionaryView.Columns.Clear()
        MacrotionaryView.Columns.Add(MacroTitle, 190)
        MacrotionaryView.Columns.Add(ValueTitle, 190)
    End Sub

    ''' <summary>
    ''' Presets the result text and then shows the dialog modally over owner.
    ''' </summary>
    Public Overloads Function ShowDialog(ByVal result As String, ByVal owner As System.Windows.Forms.IWin32Window) As System.Windows.Forms.DialogResult
        Me.ResultTextBox.Text = result
        Return Me.ShowDialog(owner)
    End Function

    Private Sub InsertButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InsertButton.Click
        InsertMacroToResultString(_macroBraceStyle)
    End Sub

    Private Sub MacrotionaryView_ItemActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles MacrotionaryView.ItemActivate
        InsertMacroToResultString(_macroBraceStyle)
    End Sub

    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        ' OrElse skips validation entirely when blank results are allowed, so no warning appears.
        ' Setting DialogResult here is what returns OK from ShowDialog; when validation fails it
        ' is left unchanged.
        If _canResultBeEmpty OrElse ValidateOKButton() Then
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        End If
    End Sub

    Private Sub InitializeMacrotionaryView(ByVal macrotionary As System.Collections.Generic.Dictionary(Of String, String))
        Try
            Dim de As System.Collections.Generic.KeyValuePair(Of String, String)
            For Each de In macrotionary
                Try
                    ' Image index 0 refers to the first image in the list view's image list, if
                    ' one is attached.
                    Dim lvwItem As New System.Windows.Forms.ListViewItem(de.Key, 0)
                    lvwItem.SubItems.Add(de.Value)
                    ' Each entry has its own Try, so one failing entry is logged and the remaining
                    ' entries are still added.
                    MacrotionaryView.Items.AddRange(New System.Windows.Forms.ListViewItem() {lvwItem})
                Catch exc As Exception
                    Logging.ErrorLog.ActiveErrorLogWriter.WriteToLog("MacroBuilderDialog", "InitializeMacrotionaryView", "Enumerating macrotionary", exc.Message)
                End Try
            Next
        Catch ex As Exception
            Logging.ErrorLog.ActiveErrorLogWriter.WriteToLog("MacroBuilderDialog", "InitializeMacrotionaryView", ex.Message)
        End Try
    End Sub

    Private Sub InvalidateInsertButton()
        InsertButton.Enabled = MacrotionaryView.Items.Count > 0
    End Sub

    Private Function ValidateOKButton() As Boolean
        ' Whitespace-only text counts as empty because it is trimmed first.
        If String.IsNullOrEmpty(ResultTextBox.Text.Trim) Then
            MessageBox.Show(_resultEmptyValidateMessage, Logging.ErrorLog.ActiveErrorLogWriter.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        Else
            Return True
        End If
    End Function

    Private Sub InsertMacroToResultString(ByVal Parenthesis As MacroFieldParenthesis)
        Try
            Select Case Parenthesis
                Case MacroFieldParenthesis.DollarAndParenthesis
                    ' SelectedText replaces the current selection, or inserts at the caret when
                    ' nothing is selected; for key "Date" this inserts "$(Date)$". With no focused
                    ' item the resulting exception is caught and logged, and nothing is inserted.
                    ResultTextBox.SelectedText = "$(" & MacrotionaryView.FocusedItem.Text & ")$"
                Case MacroFieldParenthesis.AngleParenthesis
                    ResultTextBox.SelectedText = "<" & MacrotionaryView.FocusedItem.Text & ">"
                Case MacroFieldParenthesis.SquareBrackets
                    ResultTextBox.SelectedText = "[" & MacrotionaryView.FocusedItem.Text & "]"
                Case MacroFieldParenthesis.FlowerBraces
                    ResultTextBox.SelectedText = "{" & MacrotionaryView.FocusedItem.Text & "}"
                ' A style not listed here inserts nothing.
                Case Else
                    Return
            End Select
        Catch ex As Exception
            Logging.ErrorLog.ActiveErrorLogWriter.WriteToLog("MacroBuilderDialog", "InsertMacroToResultString", ex.Message)
        End Try
    End Sub

End Class

End Namespace
