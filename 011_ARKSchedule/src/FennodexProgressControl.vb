Public Class FennodexProgressControl
    Private iMax As Integer
    Private iCurrentValue As Integer
    Private iResumtantValue As Integer
    Private iPreviousValue As Integer
    Public Property Maximum() As Integer
        Get
            Return iMax
        End Get
        Set(ByVal value As Integer)
            iMax = value
        End Set
    End Property

    Public Sub Initialize()
        ' Dropping to zero columns first discards the previous run's cells and colours before the
        ' 50 fresh ones.
        frmExporter.fennodexProgBar.ColumnCount = 0
        frmExporter.fennodexProgBar.RowCount = 1
        frmExporter.fennodexProgBar.ColumnCount = 50
        frmExporter.fennodexProgBar.Rows.Item(0).Height = frmExporter.fennodexProgBar.Height
        frmExporter.fennodexProgBar.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        frmExporter.fennodexProgBar.DefaultCellStyle.BackColor = frmExporter.fennodexProgBar.BackgroundColor
        frmExporter.fennodexProgBar.AllowUserToResizeColumns = False
        frmExporter.fennodexProgBar.AllowUserToResizeRows = False
        frmExporter.fennodexProgBar.CellBorderStyle = DataGridViewCellBorderStyle.None
        frmExporter.fennodexProgBar.Columns.Item(25).Width = 25
    End Sub

    Public ReadOnly Property Value() As Integer
        Get
            ' Reported as a percentage in steps of 2.
            Return iResumtantValue * 2

        End Get
    End Property
    Public Sub Increment()
        iCurrentValue = iCurrentValue + 1
        ' Cells filled out of 50, e.g. 30 of 120 gives 12.5, which CInt rounds to 12. Maximum must
        ' be set first.
        iResumtantValue = CInt((iCurrentValue / iMax) * 100 / 2)
        If iResumtantValue > 0 Then
            For Index As Integer = 0 To iResumtantValue - 1
                frmExporter.fennodexProgBar.Rows.Item(0).Cells(Index).Style.BackColor = Drawing.Color.DarkBlue
            Next
            frmExporter.fennodexProgBar.Rows.Item(0).Cells(25).Value = iResumtantValue * 2
            ' Repaints only when the shown percentage changes.
            If iPreviousValue <> iResumtantValue * 2 Then
                iPreviousValue = iResumtantValue * 2
                frmExporter.fennodexProgBar.Refresh()
            End If
            If iResumtantValue = 25 Then
                ' At half, the middle cell is filled dark blue under its text.
                frmExporter.fennodexProgBar.Rows.Item(0).Cells(25).Style.ForeColor = Drawing.Color.White
            End If
            If iResumtantValue = 50 Then
                frmExporter.fennodexProgBar.Rows.Item(0).Cells(25).Value = String.Empty
            End If
        End If
    End Sub
End Class
