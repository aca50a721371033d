' Copies report criteria and custom-list rows between a source and a destination database for one
' task, reads a report's criteria back into arrays, turns on treeview tooltips and tests whether a
' point falls in a grid cell. The two copy routines share one pattern: open both ADO connections,
' start a transaction on the destination, delete the rows being replaced, insert a row for each
' source row, then commit. If a step fails, the destination is rolled back. GetCriteriaSettings
' reads the same tblCriteria1 and tblCriteria2 tables from the database named TempScheduleInfo and
' returns the values through its ByRef array parameters.
Imports Microsoft.Win32
Imports Microsoft.VisualBasic.Compatibility.VB6

Partial Friend Module mGlob

    ''' <summary>
    ''' Copies tblCriteria1 and tblCriteria2 rows between the schedule and temporary databases.
    ''' Errors are only logged; the deletes and copies on the destination run in one transaction,
    ''' which an error rolls back.
    ''' </summary>
    Private Sub MoveCriteriaInfoOfReportsForTask(ByRef strMoveDataTo As String, ByRef strSourceDB As String, ByRef strDestDB As String, Optional ByRef strTaskName As String = "")
        ' Any runtime error jumps to Error_Handler, which logs it, rolls back an open transaction
        ' and resumes at the shared cleanup.
        On Error GoTo Error_Handler

        Dim oSourceConn As Object
        Dim oDestConn As Object
        Dim oRs As Object = Nothing
        ' True only between BeginTrans and CommitTrans, so the cleanup path and the handler roll
        ' back only when a transaction is still open.
        Dim blnInTrans As Boolean

        oSourceConn = CreateObject("ADODB.Connection")
        oDestConn = CreateObject("ADODB.Connection")
        oRs = CreateObject("ADODB.Recordset")

        If OpenConnection(oSourceConn, strSourceDB) Then
            If OpenConnection(oDestConn, strDestDB) Then
                ' The transaction starts before the deletes, so the deletes and the inserts on the
                ' destination succeed or fail together.
                oDestConn.BeginTrans()
                blnInTrans = True
                Dim strTblCriteria1 As String
                Dim strTblCriteria2 As String
                Dim strEmptyCriteria1 As String
                Dim strEmptyCriteria2 As String

                Dim strTblCriteria1_1 As String
                Dim strTblCriteria2_1 As String

                ' For "Temp", only source rows for this task are read and both destination tables
                ' are emptied first. For example, with task "Daily", the destination ends up
                ' holding just the criteria rows that task has in the source.
                If strMoveDataTo = "Temp" Then
                    strTblCriteria1 = "tblCriteria1"
                    strTblCriteria1_1 = strTblCriteria1
                    strTblCriteria2 = "tblCriteria2"
                    strTblCriteria2_1 = strTblCriteria2

                    strEmptyCriteria1 = "Select * from " & strTblCriteria1 & " Where [TaskName] = " & Quotes(strTaskName)
                    strEmptyCriteria2 = "Select * from " & strTblCriteria2 & " Where [TaskName] = " & Quotes(strTaskName)

                    oDestConn.Execute("Delete from " & strTblCriteria1_1, , adExecuteNoRecords)
                    oDestConn.Execute("Delete from " & strTblCriteria2_1, , adExecuteNoRecords)
                Else
                    strTblCriteria1 = "tblCriteria1"
                    strTblCriteria1_1 = strTblCriteria1
                    strTblCriteria2 = "tblCriteria2"
                    strTblCriteria2_1 = strTblCriteria2

                    ' Any other direction reads every source row and replaces only this task's
                    ' rows in the destination, leaving other tasks' rows in place.
                    strEmptyCriteria1 = "Select * from " & strTblCriteria1
                    strEmptyCriteria2 = "Select * from " & strTblCriteria2

                    oDestConn.Execute("Delete from " & strTblCriteria1_1 & " Where [TaskName] =" & Quotes(strTaskName), , adExecuteNoRecords)
                    oDestConn.Execute("Delete from " & strTblCriteria2_1 & " Where [TaskName] =" & Quotes(strTaskName), , adExecuteNoRecords)
                End If

                If OpenRecordSet(oRs, strEmptyCriteria1, oSourceConn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly) Then
                    Do While Not oRs.EOF
                        ' With an empty task name, the insert leaves out TaskName, so that column
                        ' gets whatever the destination table supplies by default.
                        If Not ISEmpty(strTaskName) Then
                            oDestConn.Execute("Insert into " & strTblCriteria1_1 & "([TaskName],[ReportID],[Criteria1]) values(" & _
                                                Quotes(strTaskName) & "," & _
                                                Quotes(oRs("ReportID").value) & "," & Quotes(oRs("Criteria1").value) & ")")
                        Else
                            oDestConn.Execute("Insert into " & strTblCriteria1_1 & "([ReportID],[Criteria1]) values(" & _
                                                Quotes(oRs("ReportID").value) & "," & Quotes(oRs("Criteria1").value) & ")")
                        End If
                        oRs.MoveNext()
                    Loop
                    oRs.Close()
                Else
                    ' Skipping to the exit label bypasses CommitTrans, so the deletes already run
                    ' are rolled back there.
                    GoTo Error_Handler_Exit
                End If

                If OpenRecordSet(oRs, strEmptyCriteria2, oSourceConn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly) Then
                    Do While Not oRs.EOF
                        If Not ISEmpty(strTaskName) Then
                            oDestConn.Execute("Insert into " & strTblCriteria2_1 & "([TaskName],[ReportID],[Criteria2]) values(" & _
                                                Quotes(strTaskName) & "," & _
                                                Quotes(oRs("ReportID").value) & "," & Quotes(oRs("Criteria2").value) & ")")
                        Else
                            oDestConn.Execute("Insert into " & strTblCriteria2_1 & "([ReportID],[Criteria2]) values(" & _
                                                Quotes(oRs("ReportID").value) & "," & Quotes(oRs("Criteria2").value) & ")")
                        End If
                        oRs.MoveNext()
                    Loop
                    CloseRecordset(oRs, True)
                Else
                    GoTo Error_Handler_Exit
                End If
                ' Commit is reached only after both criteria tables have been copied.
                oDestConn.CommitTrans()
                blnInTrans = False
                CloseConnection(oDestConn)
            End If
            CloseConnection(oSourceConn)
        End If
Error_Handler_Exit:
        ' A source query that failed left the transaction open, and its deletes are undone here.
        If blnInTrans Then oDestConn.RollbackTrans()

        If oRs IsNot Nothing Then
            CloseRecordset(oRs, True)
        End If
        If oSourceConn IsNot Nothing Then
            CloseConnection(oSourceConn)
        End If

        If oDestConn IsNot Nothing Then
            CloseConnection(oDestConn)
        End If
        Exit Sub

Error_Handler:
        WriteToLog(Err.Number, Err.Description, "mGlob", "MoveCriteriaInfoOfReportsForTask")
        If blnInTrans Then
            ' Clearing the flag before rolling back keeps the exit path from calling RollbackTrans
            ' a second time.
            blnInTrans = False
            oDestConn.RollbackTrans()
        End If
        ' Resuming at the exit label makes the error path release the recordset and both
        ' connections too.
        Resume Error_Handler_Exit
    End Sub
    ''' <summary>
    ''' Replaces custom-list rows in the destination using the same transaction and rollback pattern
    ''' as the criteria copy. The task name and report ID are fixed literals here, not parameters.
    ''' </summary>
    Private Sub MoveCustomDataForTask(ByRef strMoveDataTo As String, ByRef strSourceDB As String, ByRef strDestDB As String)
        On Error GoTo Error_Handler

        Dim oSourceConn As Object
        Dim oDestConn As Object
        Dim oRs As Object = Nothing
        Dim blnInTrans As Boolean

        oSourceConn = CreateObject("ADODB.Connection")
        oDestConn = CreateObject("ADODB.Connection")
        oRs = CreateObject("ADODB.Recordset")

        If OpenConnection(oSourceConn, strSourceDB) Then
            If OpenConnection(oDestConn, strDestDB) Then
                oDestConn.BeginTrans()
                blnInTrans = True
                Dim strTbltCustomList As String
                Dim strEmptyRecordset As String

                Dim strTbltCustomList_1 As String

                If strMoveDataTo = "Temp" Then
                    strTbltCustomList = "tbltCustomList"
                    strTbltCustomList_1 = strTbltCustomList

                    ' For "Temp", only source rows whose TaskName is "Task" are read, and the
                    ' destination list is emptied completely.
                    strEmptyRecordset = "Select * from " & strTbltCustomList & " Where [TaskName] = " & Quotes("Task")
                    oDestConn.Execute("Delete from " & strTbltCustomList_1, , adExecuteNoRecords)
                Else
                    strTbltCustomList = "tbltCustomList"
                    strTbltCustomList_1 = strTbltCustomList

                    strEmptyRecordset = "Select * from " & strTbltCustomList
                    ' Any other direction reads all source rows and removes only the destination
                    ' rows whose TaskName is "Task".
                    oDestConn.Execute("Delete from " & strTbltCustomList_1 & " Where [TaskName] =" & Quotes("Task"), , adExecuteNoRecords)
                End If

                If OpenRecordSet(oRs, strEmptyRecordset, oSourceConn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly) Then
                    Do While Not oRs.EOF

                        ' Every inserted row gets TaskName "Task" and ReportID "Report114"; only
                        ' NodeText and NodeTag come from the source row.
                        oDestConn.Execute("Insert into " & strTbltCustomList_1 & "([TaskName],[ReportID],[NodeText],[NodeTag]) values(" & _
                                                Quotes("Task") & "," & _
                                                Quotes("Report114") & "," & Quotes(oRs("NodeText").value) & "," & Quotes(oRs("NodeTag").value) & ")")
                        oRs.MoveNext()
                    Loop
                    CloseRecordset(oRs, True)
                Else
                    GoTo Error_Handler_Exit
                End If
                oDestConn.CommitTrans()
                blnInTrans = False

                CloseConnection(oDestConn)
            End If
            CloseConnection(oSourceConn)
        End If
Error_Handler_Exit:
        ' A source query that failed left the transaction open, and its deletes are undone here.
        If blnInTrans Then oDestConn.RollbackTrans()
        If oRs IsNot Nothing Then
            CloseRecordset(oRs, True)
        End If
        If oSourceConn IsNot Nothing Then
            CloseConnection(oSourceConn)
        End If

        If oDestConn IsNot Nothing Then
            CloseConnection(oDestConn)
        End If
        Exit Sub

Error_Handler:
        WriteToLog(Err.Number, Err.Description, "mGlob", "MoveCustomDataForTask")
        If blnInTrans Then
            blnInTrans = False
            oDestConn.RollbackTrans()
        End If
        Resume Error_Handler_Exit
    End Sub
    ''' <summary>
    ''' Fills varCriteria1 and varCriteria2 with one element per matching row for the report in
    ''' TempScheduleInfo. MissingParametersDetails names which of the two lists to skip.
    ''' </summary>
    Public Sub GetCriteriaSettings(ByRef strReportID As String, Optional ByRef varCriteria1 As Object = Nothing, Optional ByRef varCriteria2 As Object = Nothing, Optional ByVal MissingParametersDetails As String = "")
        Dim i As Short
        Dim oConn As Object = Nothing
        Dim oRs As Object = Nothing

        ' "12" skips both lists without opening a connection. A string such as "21" also skips
        ' both lists, but the connection is still opened and closed.
        If MissingParametersDetails <> "12" Then

            oConn = CreateObject("ADODB.Connection")

            If OpenConnection(oConn, GObj_DataHandler.DBName("TempScheduleInfo")) Then
                oRs = CreateObject("ADODB.Recordset")
                ' A client-side cursor makes RecordCount report the real row count, which is used
                ' to size each array before the rows are read.
                oRs.CursorLocation = CursorLocationEnum.adUseClient

                'Get Criteria1 info
                If Not MissingParametersDetails.Contains("1") Then
                    If OpenRecordSet(oRs, "Select * from tblCriteria1 where ReportID = " & Quotes(strReportID), oConn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic) Then
                        ' When no rows match, the array is not resized and keeps whatever the
                        ' caller passed in.
                        If Not oRs.EOF Then
                            ' Three matching rows give indices 0 to 2, filled in the order the
                            ' recordset returns them.
                            ReDim varCriteria1(oRs.recordcount - 1)
                        End If
                        i = 0
                        Do While Not oRs.EOF
                            varCriteria1(i) = oRs("Criteria1").value
                            i = i + 1
                            oRs.MoveNext()
                        Loop
                        oRs.Close()
                    End If
                End If
                'Get Criteria2 info
                If Not MissingParametersDetails.Contains("2") Then
                    If OpenRecordSet(oRs, "Select * from tblCriteria2 where ReportID = " & Quotes(strReportID), oConn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic) Then
                        If Not oRs.EOF Then
                            ReDim varCriteria2(oRs.recordcount - 1)
                        End If
                        i = 0
                        Do While Not oRs.EOF
                            varCriteria2(i) = oRs("Criteria2").Value
                            i = i + 1
                            oRs.MoveNext()
                        Loop
                        CloseRecordset(oRs, True)
                    End If
                End If

                CloseConnection(oConn)
            End If
        End If
    End Sub

    ''----------------------------------------------------------------------------------------
    ''Show the tooltips in the treeview with full path
    ''----------------------------------------------------------------------------------------
    Public Sub EnableTreeviewTooltips(ByRef ATreeview As TreeView)
        Dim HwndATrv As Int32
        Dim HwndTT As Int32

        'Get the treeview handle
        HwndATrv = ATreeview.Handle.ToInt32
        ' The tooltip control is a separate window owned by the treeview, and TVM_GETTOOLTIPS
        ' returns its handle, or zero when there is none.
        HwndTT = SendMessage(HwndATrv, TVM_GETTOOLTIPS, 0, 0)

        'Show the Tooltip
        If HwndTT Then
            ' The style bits are masked with WS_DISABLED, so the window is enabled only when that
            ' bit is set; an already enabled tooltip is left alone.
            If GetWindowLong(HwndTT, GWL_STYLE) And WS_DISABLED Then
                EnableWindow(HwndTT, 1)
            End If
        End If

    End Sub



    'Determines if a point lies within a given cell of a MSFlexGrid
    Public Function IsCellInBounds(ByRef Grid As Object, ByVal ALRow As Integer, ByRef ALCol As Integer, ByRef x As Single, ByRef y As Single) As Boolean
        Dim ll As Integer
        Dim lr As Integer
        Dim ut As Integer
        Dim lb As Integer

        ' The cell rectangle is built from the column's left position plus its width and the row's
        ' top plus its height, and x and y must use the same units as those grid values. The test
        ' includes the edges: with ColPos 100 and ColWidth 50, x passes from 100 through 150.
        With Grid
            'Get the left
            ll = .ColPos(ALCol)

            'Get the top
            ut = .RowPos(ALRow)
            'Get the bottom
            lb = ut + .RowHeight(ALRow)

            'Get the right
            lr = ll + .ColWidth(ALCol)

            'Check the incoming x and y points to see if they are within this rectangle
            IsCellInBounds = x >= ll And x <= lr And y >= ut And y <= lb
        End With
    End Function

End Module
