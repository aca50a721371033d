Option Strict Off
Option Explicit On
''' <summary>
''' Picks the months a monthly task runs in (the export wizards' Months button). The selection is
''' kept in m_TaskMonthsSel.m_varMonthsSel as upper-case month names joined by " | ", the form
''' the wizards set by default and read back.
''' </summary>
Friend Class frmMonths
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The task settings whose months are picked. Set before ShowDialog.
    ''' </summary>
    Public m_TaskMonthsSel As ScheduleInfo

    Private Sub frmMonths_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim varMonths As Object
        Dim strSelected As String = String.Empty
        Dim i As Short
        If Not m_TaskMonthsSel Is Nothing Then strSelected = "|" & Replace(UCase(CStr(m_TaskMonthsSel.m_varMonthsSel)), " ", "") & "|"
        varMonths = GetMonthNames()
        lstMonths.Items.Clear()
        For i = 0 To UBound(varMonths)
            lstMonths.Items.Add(varMonths(i), InStr(strSelected, "|" & UCase(varMonths(i)) & "|") > 0)
        Next
    End Sub

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        Dim strMonths As String = String.Empty
        If lstMonths.CheckedItems.Count = 0 Then
            MsgBox("Select at least one month.", MsgBoxStyle.Exclamation, "SELLETO")
            Exit Sub
        End If
        For Each objMonth As Object In lstMonths.CheckedItems
            If strMonths <> "" Then strMonths = strMonths & " | "
            strMonths = strMonths & UCase(CStr(objMonth))
        Next
        If Not m_TaskMonthsSel Is Nothing Then m_TaskMonthsSel.m_varMonthsSel = strMonths
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
