Option Strict Off
Option Explicit On
''' <summary>
''' Picks the export time period of the reference archive (IsReferenceTimePeriod: one item) or
''' those of the compared archives (several) for a report in the archive comparison wizard. OK
''' keeps the checked items in chlTimeSelection; Apply to all raises ApplyToserver so the wizard
''' applies them to every server.
''' </summary>
Public Class frmTimePeriodSelectionByreports
    Inherits System.Windows.Forms.Form

    Public Event ApplyToserver()

    Private mblnIsReferenceTimePeriod As Boolean

    Public Property IsReferenceTimePeriod() As Boolean
        Get
            IsReferenceTimePeriod = mblnIsReferenceTimePeriod
        End Get
        Set(ByVal Value As Boolean)
            mblnIsReferenceTimePeriod = Value
        End Set
    End Property

    Private Sub chlTimeSelection_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles chlTimeSelection.ItemCheck
        ' A reference time period is a single pick, so checking one unchecks the others.
        If mblnIsReferenceTimePeriod And e.NewValue = CheckState.Checked Then
            For i As Integer = 0 To chlTimeSelection.Items.Count - 1
                If i <> e.Index And chlTimeSelection.GetItemChecked(i) Then chlTimeSelection.SetItemChecked(i, False)
            Next
        End If
    End Sub

    Private Sub Button_Selectall_Timeperiod_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Selectall_Timeperiod.Click
        For i As Integer = 0 To chlTimeSelection.Items.Count - 1
            chlTimeSelection.SetItemChecked(i, True)
        Next
    End Sub

    Private Sub Button_clearall_Timeperiod_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_clearall_Timeperiod.Click
        For i As Integer = 0 To chlTimeSelection.Items.Count - 1
            chlTimeSelection.SetItemChecked(i, False)
        Next
    End Sub

    Private Sub cmdApplyToAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdApplyToAll.Click
        If chlTimeSelection.CheckedItems.Count = 0 Then
            MessageBox.Show("Please select a time period.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        RaiseEvent ApplyToserver()
        Me.Close()
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        If chlTimeSelection.CheckedItems.Count = 0 Then
            MessageBox.Show("Please select a time period.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
