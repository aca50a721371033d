Option Strict Off
Option Explicit On

Partial Friend Class frmExporter
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Picks the Collect arguments from the domain and server counters. If both counters are zero,
    ''' no collection is requested. vargroups is passed only when blnGroupsRequired is True.
    ''' </summary>
    Private Sub PrepareReport(ByRef ObjARK As Object, ByRef blnGroupsRequired As Boolean, ByRef vardomain As Object, ByRef varServer As Object, Optional ByRef vargroups As Object = Nothing)


        If iServerCounter > 0 And iDomainCounter > 0 Then

            If blnGroupsRequired = False Then
                ObjARK.Collect(Me.mobjScheduledReportsRs("Report Name").Value, 0, False, vardomain, varServer)
            Else
                ObjARK.Collect(Me.mobjScheduledReportsRs("Report Name").Value, 0, False, vardomain, varServer, vargroups)
            End If

        ElseIf iDomainCounter > 0 Then

            If blnGroupsRequired = False Then
                ObjARK.Collect(Me.mobjScheduledReportsRs("Report Name").Value, 0, False, vardomain)
            Else
                ' The server position is left empty so the groups still arrive as the sixth
                ' argument.
                ObjARK.Collect(Me.mobjScheduledReportsRs("Report Name").Value, 0, False, vardomain, , vargroups)
            End If


        ElseIf iServerCounter > 0 Then

            If blnGroupsRequired = False Then
                ' The domain position is left empty so varServer stays the fifth argument.
                ObjARK.Collect(Me.mobjScheduledReportsRs("Report Name").Value, 0, False, , varServer)
            Else
                ObjARK.Collect(Me.mobjScheduledReportsRs("Report Name").Value, 0, False, , varServer, vargroups)
            End If

        End If

    End Sub

End Class
