''' <summary>
''' Searches every cell of a DataGridView for a wildcard pattern, highlights matches and scrolls to
''' the first matching row. The search itself runs in SearchGrid while the progress dialog is open.
''' </summary>
Public Class FindData
    ''' <summary>
    ''' Holds the name of SearchGrid. Renaming that method without changing this constant puts the
    ''' two out of step.
    ''' </summary>
    Private Const CALLBACK_PROCEDURE_NAME As String = "SearchGrid"
    Private lngCounter As Integer
    Private lngFirstOccuranceRowNumber As Integer
    Private objSourceGrid As DataGridView
    Private strStringToFind As String
    Private strInputSearchString As String
    Private blnContinueSearch As Boolean
    Private WithEvents objProgressDlg As FindProcessingDialog

    Public Declare Function GetInputState Lib "user32" () As Integer

    Public Sub FindDataInReport(ByRef objDataGrid As DataGridView, ByRef strFindWhat As String)

        Dim objProgressDialog As frmFindProgressDialog
        Dim strFindString As String
        Dim strMessage As String

        ' A missing grid, blank or whitespace-only text, or a grid with no rows ends the call with
        ' no dialog and no message.
        If (objDataGrid Is Nothing) Then
            Exit Sub
        End If
        If Len(Trim(strFindWhat)) = 0 Then
            Exit Sub
        End If
        If objDataGrid.RowCount = 0 Then
            Exit Sub
        End If

        strInputSearchString = strFindWhat
        strFindString = strFindWhat
        ' Text without an asterisk becomes a contains-search. For example, "abc" becomes "*abc*".
        If InStr(strFindWhat, "*") = 0 Then
            strFindString = "*" & strFindString & "*"
        End If
        ' The pattern is lowercased here and cell values are lowercased in SearchGrid, so matching
        ' ignores case.
        strStringToFind = LCase(strFindString)
        objSourceGrid = objDataGrid

        objProgressDlg = New FindProcessingDialog

        objProgressDialog = New frmFindProgressDialog
        objProgressDlg.ProgressDialog = objProgressDialog
        objProgressDlg.CallBackProcedureName = CALLBACK_PROCEDURE_NAME
        objProgressDlg.DialogWidth = 228
        objProgressDlg.DialogHeight = 118
        objProgressDlg.CancelButtonEnabled = True
        ' Must be set before ShowDialog, which otherwise shows a message box instead of opening
        ' the dialog.
        objProgressDlg.DataCollectorObject = Me
        objProgressDlg.ShowDialog()
        objProgressDlg.DataCollectorObject = Nothing
        objProgressDlg = Nothing

        ' The count is of matching cells, not rows. The message quotes the text as typed rather
        ' than the wrapped pattern.
        strMessage = CStr(lngCounter) & " occurrence(s) of " & Chr(34) & strInputSearchString & _
            Chr(34) & " found."
        If (lngCounter > 1) Then
            strMessage = strMessage & Space(1) & "Scroll down to view other occurrence(s), " & _
                "if any."
        End If
        MsgBox(strMessage, MsgBoxStyle.Information, "Find")


    End Sub

    Public Sub SearchGrid()
        On Error Resume Next

        Dim i As Integer
        Dim J As Integer
        Dim strCellVal As String

        ' Set the report description.
        objProgressDlg.SetReportDescription("Searching the report...")

        ' Reset for every search. The cancel handler clears it and both loop conditions test it,
        ' so cancelling stops the search even partway through a row.
        blnContinueSearch = True

        J = 0
        lngCounter = 0
        ' -1 means no match has been found yet.
        lngFirstOccuranceRowNumber = -1

        Do While J < objSourceGrid.RowCount And blnContinueSearch

            ' Messages are pumped only when input is queued, so a Cancel click is still handled
            ' without calling DoEvents for every cell.
            If (GetInputState() <> 0) Then Application.DoEvents()

            i = 0
            Do While i < objSourceGrid.ColumnCount And blnContinueSearch

                strCellVal = LCase(Convert.ToString(objSourceGrid.Rows.Item(J).Cells.Item(i).Value))

                If (GetInputState() <> 0) Then Application.DoEvents()

                If ParseString(strCellVal, strStringToFind) Then
                    objSourceGrid.Rows.Item(J).Cells.Item(i).Style.BackColor = Color.Yellow
                    lngCounter = lngCounter + 1
                    If (lngFirstOccuranceRowNumber = -1) Then
                        lngFirstOccuranceRowNumber = J
                    End If
                End If

                i = i + 1
            Loop
            J = J + 1
        Loop ' while (J<objSourceGrid.RowCount)...

        ' The dialog is closed before scrolling. CloseDialog does nothing if the dialog was never
        ' marked as loaded.
        objProgressDlg.CloseDialog()

        If Not lngFirstOccuranceRowNumber = -1 Then
            ' Column 0 of the first matching row becomes the top-left visible cell.
            objSourceGrid.FirstDisplayedCell = objSourceGrid.Rows.Item(lngFirstOccuranceRowNumber).Cells.Item(0)
        End If

    End Sub

    Private Function ParseString(ByVal strSourceString As String, ByVal strFindWhat As String) As Boolean
        ' To handle the wild characters and retrieve the appropriate records.

        Dim arrFindStrings As Object
        Dim arrStartPositions As Object
        Dim i As Int16, j As Int16
        Dim intSearchStart As Integer = 1

        Dim blnFound As Boolean

        ' Each asterisk becomes its own element after the split on "+". For example, "*abc*" gives
        ' "+*+abc+*+", then "*+abc+*" after trimming, then {"*", "abc", "*"}. A "+" typed in the
        ' search text also splits it.
        strFindWhat = Replace(strFindWhat, "*", "+*+")

        ' Trim string of ending "+" characters.
        If Left(strFindWhat, 1) = "+" Then
            strFindWhat = Mid(strFindWhat, 2)
        End If

        If Right(strFindWhat, 1) = "+" Then
            strFindWhat = Left(strFindWhat, Len(strFindWhat) - 1)
        End If

        arrFindStrings = Split(strFindWhat, "+")
        ' Wildcard slots keep "*". Literal slots are overwritten with the 1-based InStr position,
        ' or 0 when the literal is absent.
        ReDim arrStartPositions(UBound(arrFindStrings))

        For i = 0 To UBound(arrFindStrings)
            arrStartPositions(i) = "*"
        Next

        For i = 0 To UBound(arrFindStrings)

            If arrFindStrings(i) <> "*" And Not IsNothing(arrFindStrings(i)) Then
                ' Get the start position of the substring in the find string.
                arrStartPositions(i) = InStr(intSearchStart, strSourceString, CStr(arrFindStrings(i)))
                If CInt(arrStartPositions(i)) > 0 Then
                    intSearchStart = CInt(arrStartPositions(i)) + Len(CStr(arrFindStrings(i)))
                End If
                ' A pattern that does not start with an asterisk requires its first literal to be
                ' a prefix of the cell text. -1 marks a failed prefix.
                If i = 0 Then
                    ' If first string in the find string...
                    If Left(strSourceString, Len(arrFindStrings(i))) <> arrFindStrings(i) Then
                        ' If first character of substring does not match with the first
                        ' character of the string then, initialize the Start position for that
                        ' substring to '-1'.
                        arrStartPositions(i) = -1
                    End If
                End If
                ' A pattern that does not end with an asterisk requires its last literal to be a
                ' suffix of the cell text. -1 marks a failed suffix.
                If arrStartPositions(i) <> 0 Then
                    ' If first substring is found in the source string...
                    If i = UBound(arrFindStrings) Then
                        ' If last string in the find string...
                        If Not (arrStartPositions(UBound(arrStartPositions)).ToString = "*") Then
                            ' Check if last substring is the last one in the source string.
                            ' Otherwise, initialize start position to '-1'.
                            If Right(strSourceString, Len(arrFindStrings(i))) <> arrFindStrings(i) Then
                                arrStartPositions(i) = -1
                            End If
                        End If
                    End If
                End If
            End If
        Next

        ' Any two literal slots holding the same value reject the match, including two that are
        ' both 0 or both -1. Exit For leaves only the inner loop, and blnFound stays False.
        blnFound = True
        For i = 0 To UBound(arrStartPositions)
            For j = 0 To UBound(arrStartPositions)
                If Not CStr(arrStartPositions(j)) = "*" Then
                    ' If substring is not a wild character then,
                    If Not (j = i) Then
                        ' If both the sub strings to be compared are not the same
                        ' then...
                        If CStr(arrStartPositions(i)) = CStr(arrStartPositions(j)) Then
                            ' If the same substring appears twice in the find string
                            ' then, skip that string.
                            blnFound = False
                            Exit For
                        End If
                    End If
                End If
            Next
        Next

        If blnFound Then
            ' If find string contains more than one string, check if they all occur consecutively
            ' ... (in the given order, which is the same as the order in the find string)...
            For i = 0 To UBound(arrStartPositions)
                ' Any literal slot holding 0 or -1 rejects the match. For example, "*abc*" against
                ' "xabcx" gives {"*", 2, "*"}, which is a match.
                If Not CStr(arrStartPositions(i)) = "*" Then
                    If arrStartPositions(i) <= 0 Then
                        blnFound = False
                        Exit For
                    End If
                End If
            Next
        End If

        Return blnFound

    End Function

    ''' <summary>
    ''' Runs while SearchGrid is inside DoEvents, so both loops end at their next check.
    ''' </summary>
    Private Sub objProgressDlg_onReportCollectionCanceled() Handles objProgressDlg.onReportCollectionCanceled

        blnContinueSearch = False

    End Sub


End Class
