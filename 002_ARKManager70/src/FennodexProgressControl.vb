''' <summary>
''' Draws a percentage bar in the shared grid by colouring cells of one 50-cell row. Initialize must
''' run first to build that row. Each Increment call then counts one step against Maximum, fills
''' cells up to the new count and writes the percentage in the middle cell.
''' </summary>
Public Class FennodexProgressControl
    ''' <summary>
    ''' The program's one-row progress grid that every instance fills; each program sets it once
    ''' to its own fennodexProgBar (SELLETO's main window, ARKSchedule's frmExporter).
    ''' </summary>
    Public Shared ProgBar As DataGridView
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
        ' Dropping to zero columns first clears the old cells before the row is rebuilt.
        ProgBar.ColumnCount = 0
        ProgBar.RowCount = 1
        ProgBar.ColumnCount = 50
        ProgBar.Rows.Item(0).Height = ProgBar.Height
        ProgBar.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        ProgBar.DefaultCellStyle.BackColor = ProgBar.BackgroundColor
        ProgBar.AllowUserToResizeColumns = False
        ProgBar.AllowUserToResizeRows = False
        ProgBar.CellBorderStyle = DataGridViewCellBorderStyle.None
        ProgBar.Columns.Item(25).Width = 25
    End Sub

    Public ReadOnly Property Value() As Integer
        Get
            ' Each cell stands for two percent, so the reported value moves in steps of 2.
            Return iResumtantValue * 2

        End Get
    End Property
    Public Sub Increment()
        iCurrentValue = iCurrentValue + 1
        ' For example, with Maximum 200, the 50th call gives 12.5, which CInt rounds to 12: cells
        ' 0–11 are filled and 24 is shown.
        iResumtantValue = CInt((iCurrentValue / iMax) * 100 / 2)
        If iResumtantValue > 0 Then
            For Index As Integer = 0 To iResumtantValue - 1
                ProgBar.Rows.Item(0).Cells(Index).Style.BackColor = Drawing.Color.DarkBlue
            Next
            ProgBar.Rows.Item(0).Cells(25).Value = iResumtantValue * 2
            ' Redraws only when the shown percentage changes.
            If iPreviousValue <> iResumtantValue * 2 Then
                iPreviousValue = iResumtantValue * 2
                ProgBar.Refresh()
            End If
            If iResumtantValue > 25 Then
                ' Past half, the middle cell is filled dark blue under its text.
                ProgBar.Rows.Item(0).Cells(25).Style.ForeColor = Drawing.Color.White
            End If
            ' At 50 every cell is full and the text is cleared.
            If iResumtantValue = 50 Then
                ProgBar.Rows.Item(0).Cells(25).Value = String.Empty
            End If
        End If
    End Sub
End Class
