Option Strict Off
Option Explicit On
''' <summary>
''' Picks the reference server or domain (IsReference: one item) or the compared ones (several)
''' of a report in the archive comparison wizard. OK keeps the checked items in chklstServer for
''' the wizard; Apply to reports raises OnApplytoreportsClicked so the wizard applies them to
''' every report.
''' </summary>
Public Class frmServerSelection
    Inherits System.Windows.Forms.Form

    Public Event OnApplytoreportsClicked()

    Private mblnIsReference As Boolean

    ''' <summary>
    ''' True while only one item may be checked (the reference).
    ''' </summary>
    Public Property IsReference() As Boolean
        Get
            IsReference = mblnIsReference
        End Get
        Set(ByVal Value As Boolean)
            mblnIsReference = Value
        End Set
    End Property

    ''' <summary>
    ''' Cleared by the wizard after it set the checks itself.
    ''' </summary>
    Public IsUserInput_Checkbox As Boolean

    ''' <summary>
    ''' Fills the list with the given names, none checked.
    ''' </summary>
    Public Sub AddNodes(ByVal itemlist As List(Of String))
        chklstServer.Items.Clear()
        For Each strItem As String In itemlist
            If Not chklstServer.Items.Contains(strItem) Then chklstServer.Items.Add(strItem)
        Next
    End Sub

    ''' <summary>
    ''' Fills the list with the dictionary's keys, none checked.
    ''' </summary>
    Public Sub AddNodesFromdictionary(ByVal itemlist As Dictionary(Of String, String))
        AddNodes(New List(Of String)(itemlist.Keys))
    End Sub

    Private Sub chklstServer_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles chklstServer.ItemCheck
        ' A reference is a single pick, so checking one item unchecks the others.
        If mblnIsReference And e.NewValue = CheckState.Checked Then
            For i As Integer = 0 To chklstServer.Items.Count - 1
                If i <> e.Index And chklstServer.GetItemChecked(i) Then chklstServer.SetItemChecked(i, False)
            Next
        End If
    End Sub

    Private Sub CmdSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSelectAll.Click
        For i As Integer = 0 To chklstServer.Items.Count - 1
            chklstServer.SetItemChecked(i, True)
        Next
    End Sub

    Private Sub cmdClearAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClearAll.Click
        For i As Integer = 0 To chklstServer.Items.Count - 1
            chklstServer.SetItemChecked(i, False)
        Next
    End Sub

    Private Sub cmdApplyToReports_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdApplyToReports.Click
        RaiseEvent OnApplytoreportsClicked()
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        If chklstServer.CheckedItems.Count = 0 Then
            MessageBox.Show("Please select an item.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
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
