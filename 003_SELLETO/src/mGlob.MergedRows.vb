' Paints one DataGridView column so that runs of consecutive rows with the same value look like
' one merged cell, and is meant to be called from a CellPainting handler with the event arguments
' and the column to merge. Each routine paints only cells of that column, filling the background
' itself. It draws a bottom grid line only where the next row starts a new group and draws the
' text only in a group's first row, then sets e.Handled. The two later routines also split a group
' wherever any column to its left changes between neighbouring rows, so merging nests under the
' columns before it.
Option Strict Off
Option Explicit On

Partial Module mGlob


    ''' <summary>
    ''' Merges a run of equal trimmed values in ColumnIndex; only the column directly left (then
    ''' column 0) can split a run. Sets result to True when the bottom line is drawn because the
    ''' next row's value differs. Example: values A, A, B in rows 0 to 2 with equal left cells give
    ''' text in rows 0 and 2 only and a bottom line under row 1. Errors inside each drawing block
    ''' are swallowed, so a failure leaves the cell partly painted.
    ''' </summary>
    Public Sub MergeSelectedRow_orginal(ByVal DataGridView As System.Windows.Forms.DataGridView, ByVal ColumnIndex As Integer, ByVal e As System.Windows.Forms.DataGridViewCellPaintingEventArgs, _
            Optional ByRef result As Boolean = False)
        Dim lcolor As Color

        ' result is ByRef, so it must be reset here or a caller's earlier True would survive a
        ' call that draws no separating line.
        result = False
        Try
            ' Set the background color of the current cell based
            ' on the color of the currently selected cell.
            If e.ColumnIndex = ColumnIndex AndAlso e.RowIndex <> -1 Then

                lcolor = e.CellStyle.BackColor
                ' Brushes and pen are created for each painted cell and disposed by Using when
                ' painting ends.
                Using GridBrush As Brush = New SolidBrush(DataGridView.GridColor), BackColorBrush As Brush = New SolidBrush(lcolor), gridLinePen As Pen = New Pen(GridBrush)

                    ' Erase the cell.
                    e.Graphics.FillRectangle(BackColorBrush, e.CellBounds)

                    ' Missing or null neighbours stay as empty strings, so they compare equal to
                    ' an empty cell and do not split a run.
                    Dim strLine As String = ""
                    Dim strNextLine As String = ""
                    Dim strBottomLine As String = ""
                    Dim strTopLine As String = ""

                    Try

                        ' A DBNull cell is treated as empty text, and values are trimmed so
                        ' trailing spaces do not break a merge.
                        If Not IsDBNull(e.Value) Then
                            strLine = Trim(e.Value.ToString)
                        End If

                        ' Convert.ToString turns a Nothing value into an empty string, so a blank
                        ' next row only splits the run when this row is not blank.
                        If e.RowIndex < DataGridView.Rows.Count - 1 Then
                            strNextLine = Trim(Convert.ToString(DataGridView.Rows(e.RowIndex + 1).Cells(ColumnIndex).Value))
                        End If

                        'Click on cell raw
                        If (e.RowIndex < DataGridView.Rows.Count - 1) AndAlso (strNextLine <> strLine) Then
                            If Not IsDBNull(strNextLine) OrElse Not IsDBNull(strLine) Then
                                e.Graphics.DrawLine(gridLinePen, e.CellBounds.Left, e.CellBounds.Bottom - 1, e.CellBounds.Right - 1, e.CellBounds.Bottom - 1)
                                ' result is raised only in this branch and never by the
                                ' left-column or column-0 checks below.
                                result = True
                            End If

                        Else

                            ' This branch is reached when this row is the last row or its value
                            ' equals the next row's. The bottom line is then drawn only if the
                            ' left neighbour column or column 0 differs, which ends the group
                            ' early.
                            If e.ColumnIndex - 1 >= 0 Then

                                'LEFT
                                If e.RowIndex + 1 <= DataGridView.Rows.Count - 1 Then
                                    If Not DataGridView.Rows(e.RowIndex + 1) Is Nothing Then
                                        If Not DataGridView.Rows(e.RowIndex + 1).Cells(ColumnIndex - 1) Is Nothing Then
                                            If Not IsDBNull(DataGridView.Rows(e.RowIndex + 1).Cells(ColumnIndex - 1).Value) Then
                                                strBottomLine = Trim(DataGridView.Rows(e.RowIndex + 1).Cells(ColumnIndex - 1).Value.ToString)
                                            End If
                                        End If
                                    End If


                                    If Not DataGridView.Rows(e.RowIndex).Cells(ColumnIndex - 1) Is Nothing Then
                                        If Not IsDBNull(DataGridView.Rows(e.RowIndex).Cells(ColumnIndex - 1).Value) Then
                                            strTopLine = Trim(DataGridView.Rows(e.RowIndex).Cells(ColumnIndex - 1).Value.ToString)
                                        End If
                                    End If

                                    ' Example: the left column holds N in this row and S in the
                                    ' next, so the line is drawn even though both rows show the
                                    ' same value here.
                                    If strBottomLine <> strTopLine Then
                                        If Not (IsDBNull(strBottomLine) And IsDBNull(strTopLine)) Then
                                            e.Graphics.DrawLine(gridLinePen, e.CellBounds.Left, e.CellBounds.Bottom - 1, e.CellBounds.Right - 1, e.CellBounds.Bottom - 1)
                                        End If

                                    Else
                                        ' When the left column matches too, column 0 decides. A
                                        ' Nothing value in column 0 throws here and is caught by
                                        ' the enclosing Catch, leaving the line undrawn.
                                        If Not (IsDBNull(DataGridView.Rows(e.RowIndex + 1).Cells(0).Value) And IsDBNull(DataGridView.Rows(e.RowIndex).Cells(0).Value)) Then

                                            If DataGridView.Rows(e.RowIndex + 1).Cells(0).Value.ToString <> DataGridView.Rows(e.RowIndex).Cells(0).Value.ToString Then
                                                e.Graphics.DrawLine(gridLinePen, e.CellBounds.Left, e.CellBounds.Bottom - 1, e.CellBounds.Right - 1, e.CellBounds.Bottom - 1)
                                            End If
                                        End If
                                    End If
                                End If

                            End If
                        End If

                    Catch ex As Exception
                    End Try

                    ' The strings are reused by the text-drawing block below and must start empty,
                    ' so values read for the bottom-line test cannot leak into it.
                    strBottomLine = ""
                    strTopLine = ""

                    'Draw the right border
                    e.Graphics.DrawLine(gridLinePen, _
                            e.CellBounds.Right - 1, _
                            e.CellBounds.Top, _
                            e.CellBounds.Right - 1, _
                            e.CellBounds.Bottom)


                    ' Decides whether this row shows the text. It is shown unless the row
                    ' continues the run above it, using the same left-column and column-0 tests as
                    ' the bottom line but against the previous row.
                    Try
                        If Not IsDBNull(e.Value) Then

                            'BORDER DOWN
                            Dim strPrevLine As String = ""
                            Dim strCurrentLine As String = ""

                            ' The previous row is read only when it exists; in row 0 strPrevLine
                            ' stays empty.
                            If (e.RowIndex - 1 >= 0) AndAlso (e.RowIndex - 1 < DataGridView.Rows.Count - 1) Then

                                If Not DataGridView.Rows(e.RowIndex - 1) Is Nothing Then

                                    If Not DataGridView.Rows(e.RowIndex - 1).Cells(ColumnIndex) Is Nothing Then
                                        If Not IsDBNull(DataGridView.Rows(e.RowIndex - 1).Cells(ColumnIndex).Value) Then
                                            strPrevLine = Trim(DataGridView.Rows(e.RowIndex - 1).Cells(ColumnIndex).Value.ToString)
                                        End If
                                    End If
                                End If

                            End If

                            strCurrentLine = Trim(e.Value.ToString)

                            ' Same value as the row above, so the text stays hidden unless a left
                            ' column shows that a new group starts here. With no left column
                            ' (ColumnIndex 0) nothing is drawn.
                            If e.RowIndex >= 0 AndAlso strPrevLine = strCurrentLine Then
                                'LEFT
                                If e.ColumnIndex - 1 >= 0 Then
                                    strBottomLine = ""
                                    strTopLine = ""

                                    If e.RowIndex <= DataGridView.Rows.Count - 1 Then
                                        If Not DataGridView.Rows(e.RowIndex - 1) Is Nothing Then
                                            If Not DataGridView.Rows(e.RowIndex - 1).Cells(ColumnIndex - 1) Is Nothing Then
                                                If Not IsDBNull(DataGridView.Rows(e.RowIndex - 1).Cells(ColumnIndex - 1).Value) Then
                                                    strBottomLine = Trim(DataGridView.Rows(e.RowIndex - 1).Cells(ColumnIndex - 1).Value.ToString)
                                                End If
                                            End If
                                        End If
                                    End If

                                    If Not DataGridView.Rows(e.RowIndex).Cells(ColumnIndex - 1) Is Nothing Then
                                        If Not IsDBNull(DataGridView.Rows(e.RowIndex).Cells(ColumnIndex - 1).Value) Then
                                            strTopLine = Trim(DataGridView.Rows(e.RowIndex).Cells(ColumnIndex - 1).Value.ToString)
                                        End If
                                    End If

                                    If Not (IsDBNull(strBottomLine) AndAlso IsDBNull(strTopLine)) Then
                                        If strBottomLine <> strTopLine Then
                                            ' The text is drawn 2 pixels right and 5 down from the
                                            ' cell corner, and StopMerge is set to True; it is
                                            ' never reset in this routine.
                                            e.Graphics.DrawString(e.Value, e.CellStyle.Font, Brushes.Black, e.CellBounds.X + 2, e.CellBounds.Y + 5, StringFormat.GenericDefault)
                                            StopMerge = True
                                        Else
                                            ' The left column matches, so column 0 decides; both
                                            ' values being DBNull counts as the same group.
                                            If (IsDBNull(DataGridView.Rows(e.RowIndex - 1).Cells(0).Value) And IsDBNull(DataGridView.Rows(e.RowIndex).Cells(0).Value)) Then
                                                'Nothing to do
                                            Else
                                                If DataGridView.Rows(e.RowIndex - 1).Cells(0).Value.ToString <> DataGridView.Rows(e.RowIndex).Cells(0).Value.ToString Then

                                                    e.Graphics.DrawString(e.Value, e.CellStyle.Font, Brushes.Black, e.CellBounds.X + 2, e.CellBounds.Y + 5, StringFormat.GenericDefault)
                                                End If

                                            End If
                                        End If
                                    End If
                                End If
                            Else
                                ' First row of a run, or the value differs from the row above, so
                                ' the text is drawn.
                                If Not (IsDBNull(strPrevLine) AndAlso IsDBNull(strCurrentLine)) Then
                                    e.Graphics.DrawString(e.Value, e.CellStyle.Font, Brushes.Black, e.CellBounds.X + 2, e.CellBounds.Y + 5, StringFormat.GenericDefault)
                                End If
                            End If

                        End If
                    Catch ex As Exception
                    End Try


                    ' Setting Handled stops the grid's own painting of this cell, which would
                    ' otherwise cover the merged look with the raw value and standard borders.
                    e.Handled = True
                End Using
            End If
            'Retain focus  
            If (DataGridView.CurrentCell.ColumnIndex = e.ColumnIndex) AndAlso (DataGridView.CurrentCell.RowIndex = e.RowIndex) Then
                ' This check sits outside the column test, so it runs for whichever painted cell
                ' is current and draws its value again even where the merge hid it. An error such
                ' as no current cell is absorbed by the outer Catch.
                If Not IsDBNull(DataGridView.CurrentCell.Value) Then
                    e.Graphics.DrawString(DataGridView.CurrentCell.Value, e.CellStyle.Font, Brushes.Black, e.CellBounds.X + 2, e.CellBounds.Y + 5, StringFormat.GenericDefault)

                End If
            End If


        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Like MergeSelectedRow, but skips DBNull cells, shades the current cell light blue and
    ''' redraws its value afterwards. Values are compared by ToString without trimming.
    ''' </summary>
    Public Sub MergeSelectedRowtest(ByVal DGridView As System.Windows.Forms.DataGridView, ByVal ColumnIndex As Integer, ByVal e As System.Windows.Forms.DataGridViewCellPaintingEventArgs)
        Dim ColumnIndex2, ColumnPrevIndex As Integer
        Dim BackColor As Color
        ' Any runtime error, such as ToString on a Nothing neighbour, moves execution on to the
        ' following statement instead of leaving the sub.
        On Error Resume Next
        ' Set the background color of the current cell based
        ' on the color of the currently selected cell.
        If e.ColumnIndex = ColumnIndex AndAlso e.RowIndex <> -1 Then

            ' DBNull cells of the column are skipped entirely and keep the grid's default
            ' painting, because e.Handled stays False for them.
            If Not IsDBNull(e.Value) Then

                'Click on specefic cell
                BackColor = e.CellStyle.BackColor

                ' The current cell gets a fixed light blue background instead of the style's back
                ' colour, to mark the selection inside a merged block.
                If DGridView.CurrentCell IsNot Nothing AndAlso (DGridView.CurrentCell.ColumnIndex = e.ColumnIndex) AndAlso (DGridView.CurrentCell.RowIndex = e.RowIndex) Then
                    BackColor = Color.LightBlue
                End If

                'Erase old row
                Using GridBrush As Brush = New SolidBrush(DGridView.GridColor), BackColorBrush As Brush = New SolidBrush(BackColor), gridLinePen As Pen = New Pen(GridBrush)
                    ' Erase the cell.
                    e.Graphics.FillRectangle(BackColorBrush, e.CellBounds)


                    'FIRST PART : Click on cell raw
                    If e.RowIndex < DGridView.Rows.Count - 1 AndAlso DGridView.Rows(e.RowIndex + 1).Cells(ColumnIndex).Value.ToString <> e.Value.ToString Then
                        'Draw the middel  line 
                        e.Graphics.DrawLine(gridLinePen, _
                                          e.CellBounds.Left, _
                                          e.CellBounds.Bottom - 1, _
                                          e.CellBounds.Right - 1, _
                                          e.CellBounds.Bottom - 1)
                    End If


                    'SECOND PART :  when we click on cells left 
                    ' Set the rest of the rows in the column to the background
                    If e.ColumnIndex > 0 Then

                        ' Scans the left columns from the nearest to column 0 and draws the bottom
                        ' line at the first one that changes between this row and the next. One
                        ' differing column is enough, so each left column's groups split this one.
                        For ColumnIndex2 = ColumnIndex - 1 To 0 Step -1
                            'If not last row OR not last column OR in last row the values of the 2 cells are differents then
                            If e.RowIndex < DGridView.Rows.Count - 1 AndAlso e.ColumnIndex > 0 AndAlso (DGridView.Rows(e.RowIndex + 1).Cells(ColumnIndex2).Value.ToString <> DGridView.Rows(e.RowIndex).Cells(ColumnIndex2).Value.ToString) Then

                                e.Graphics.DrawLine(gridLinePen, _
                                                   e.CellBounds.Left, _
                                                   e.CellBounds.Bottom - 1, _
                                                   e.CellBounds.Right - 1, _
                                                   e.CellBounds.Bottom - 1)
                                ' A single line is enough, so the scan stops at the first
                                ' differing column.
                                Exit For
                            End If
                        Next

                    End If

                    'Draw right line
                    e.Graphics.DrawLine(gridLinePen, _
                                        e.CellBounds.Right - 1, _
                                         e.CellBounds.Top, _
                                        e.CellBounds.Right - 1, _
                                        e.CellBounds.Bottom)
                    'FOURTH PART :when we click on cells down or right 
                    'Set the background color of the cell that the user clicked to transparent to show the whole cell.
                    If e.Value IsNot Nothing Then


                        'just one condition for THE WHOLE ROW in the merge
                        If e.RowIndex > 0 AndAlso DGridView.Rows(e.RowIndex - 1).Cells(ColumnIndex).Value.ToString = e.Value.ToString Then
                        Else
                            ' Draw the drawing of the cell contents.
                            e.Graphics.DrawString(e.Value, e.CellStyle.Font, Brushes.Black, e.CellBounds.X + 2, e.CellBounds.Y + 5, StringFormat.GenericDefault)

                        End If

                        ' Even when the value matches the row above, the text must reappear if any
                        ' left column changed. Example: rows (N, X) and (S, X) with ColumnIndex 1
                        ' show X twice, because column 0 differs.
                        If e.ColumnIndex > 0 AndAlso e.RowIndex <= DGridView.Rows.Count - 1 AndAlso e.RowIndex > 0 AndAlso DGridView.Rows(e.RowIndex - 1).Cells(ColumnIndex).Value.ToString = e.Value.ToString Then

                            ' Left columns that match the previous row are skipped; the first
                            ' mismatch draws the text once and ends the scan.
                            For ColumnPrevIndex = ColumnIndex - 1 To 0 Step -1
                                If e.RowIndex > 0 AndAlso (DGridView.Rows(e.RowIndex - 1).Cells(ColumnPrevIndex).Value.ToString = DGridView.Rows(e.RowIndex).Cells(ColumnPrevIndex).Value.ToString) Then
                                    Continue For
                                Else
                                    ' Draw the drawing of the cell contents.
                                    e.Graphics.DrawString(e.Value, e.CellStyle.Font, Brushes.Black, e.CellBounds.X + 2, e.CellBounds.Y + 5, StringFormat.GenericDefault)
                                    Exit For
                                End If

                            Next

                        End If


                    End If

                    ' Handled is set only inside the non-DBNull branch, so only those cells
                    ' suppress default painting.
                    e.Handled = True
                End Using

                ' Redraws the current cell's own value on the light blue background, so it stays
                ' readable when the merge hid its text.
                If DGridView.CurrentCell IsNot Nothing AndAlso (DGridView.CurrentCell.ColumnIndex = e.ColumnIndex) AndAlso (DGridView.CurrentCell.RowIndex = e.RowIndex) Then
                    If Not IsDBNull(DGridView.CurrentCell.Value) Then
                        e.Graphics.DrawString(DGridView.CurrentCell.Value, e.CellStyle.Font, Brushes.Black, e.CellBounds.X + 2, e.CellBounds.Y + 5, StringFormat.GenericDefault)
                    End If

                End If
            End If

        End If

    End Sub
    ''' <summary>
    ''' Merges ColumnIndex nested under every column to its left. Unlike the other two routines, it
    ''' paints DBNull cells, keeps the style's back colour for the current cell, and does not redraw
    ''' the current cell's value.
    ''' </summary>
    Public Sub MergeSelectedRow(ByVal DGridView As System.Windows.Forms.DataGridView, ByVal ColumnIndex As Integer, ByVal e As System.Windows.Forms.DataGridViewCellPaintingEventArgs)
        Dim ColumnIndex2 As Integer
        Dim BackColor As Color
        On Error Resume Next
        ' Set the background color of the current cell based
        ' on the color of the currently selected cell.
        If e.ColumnIndex = ColumnIndex AndAlso e.RowIndex <> -1 Then
            ' The style's back colour is used unchanged, so selection shading comes only from
            ' CellStyle.
            BackColor = e.CellStyle.BackColor
            'Erase old row
            Using GridBrush As Brush = New SolidBrush(DGridView.GridColor), BackColorBrush As Brush = New SolidBrush(BackColor), gridLinePen As Pen = New Pen(GridBrush)
                ' Erase the cell.
                e.Graphics.FillRectangle(BackColorBrush, e.CellBounds)


                'FIRST PART : Click on cell raw
                If e.RowIndex < DGridView.Rows.Count - 1 AndAlso DGridView.Rows(e.RowIndex + 1).Cells(ColumnIndex).Value.ToString <> e.Value.ToString Then
                    'Draw the middel  line 
                    e.Graphics.DrawLine(gridLinePen, _
                                      e.CellBounds.Left, _
                                      e.CellBounds.Bottom - 1, _
                                      e.CellBounds.Right - 1, _
                                      e.CellBounds.Bottom - 1)
                End If


                'SECOND PART :  when we click on cells left 
                ' Set the rest of the rows in the column to the background
                If e.ColumnIndex > 0 Then
                    ' Draws the bottom line when any column left of ColumnIndex differs from the
                    ' next row, checking from the nearest column to column 0 and stopping at the
                    ' first mismatch.
                    For ColumnIndex2 = ColumnIndex - 1 To 0 Step -1
                        'If not last row OR not last column OR in last row the values of the 2 cells are differents then
                        If e.RowIndex < DGridView.Rows.Count - 1 AndAlso e.ColumnIndex > 0 AndAlso (DGridView.Rows(e.RowIndex + 1).Cells(ColumnIndex2).Value.ToString <> DGridView.Rows(e.RowIndex).Cells(ColumnIndex2).Value.ToString) Then
                            e.Graphics.DrawLine(gridLinePen, _
                                               e.CellBounds.Left, _
                                               e.CellBounds.Bottom - 1, _
                                               e.CellBounds.Right - 1, _
                                               e.CellBounds.Bottom - 1)
                            Exit For
                        End If
                    Next

                End If

                'Draw right line
                e.Graphics.DrawLine(gridLinePen, _
                                    e.CellBounds.Right - 1, _
                                     e.CellBounds.Top, _
                                    e.CellBounds.Right - 1, _
                                    e.CellBounds.Bottom)
                'FOURTH PART :when we click on cells down or right to rewrite the merged text
                'Set the background color of the cell that the user clicked to transparent to show the whole cell.
                If e.Value IsNot Nothing Then

                    ' The text is hidden in every row that continues the value of the row above,
                    ' so in a run it appears only in the first row unless the loop below restores
                    ' it.
                    If e.RowIndex > 0 AndAlso DGridView.Rows(e.RowIndex - 1).Cells(ColumnIndex).Value.ToString = e.Value.ToString Then
                    Else
                        ' Draw the drawing of the cell contents.
                        e.Graphics.DrawString(e.Value, e.CellStyle.Font, Brushes.Black, e.CellBounds.X + 2, e.CellBounds.Y + 5, StringFormat.GenericDefault)
                    End If

                    'if there are more than one rows mreged
                    If e.ColumnIndex > 0 AndAlso e.RowIndex <= DGridView.Rows.Count - 1 AndAlso e.RowIndex > 0 AndAlso DGridView.Rows(e.RowIndex - 1).Cells(ColumnIndex).Value.ToString = e.Value.ToString Then
                        ' ColumnIndex2 is reused here after the bottom-line loop. The text is
                        ' drawn again at the first left column whose value differs from the
                        ' previous row, marking the start of a nested group.
                        For ColumnIndex2 = ColumnIndex - 1 To 0 Step -1
                            If e.RowIndex > 0 AndAlso (DGridView.Rows(e.RowIndex - 1).Cells(ColumnIndex2).Value.ToString = DGridView.Rows(e.RowIndex).Cells(ColumnIndex2).Value.ToString) Then
                                Continue For

                            Else
                                e.Graphics.DrawString(e.Value, e.CellStyle.Font, Brushes.Black, e.CellBounds.X + 2, e.CellBounds.Y + 5, StringFormat.GenericDefault)
                                Exit For
                            End If

                        Next

                    End If


                End If

                ' Handled is set for every painted cell of the column, including DBNull ones, so
                ' the grid never paints its default content there.
                e.Handled = True
            End Using
        End If

    End Sub

End Module
