' Copies the permissions-report settings of a task from one database to another, reading through
' one ADO connection and writing through a second. MoveSettingsInfoOfPermissionsReportForTask
' opens both connections and starts a transaction on the destination. It then clears the
' destination rows and copies four kinds of settings in a fixed order: level options, the optional
' account list, the optional shared-folder list, and the host list. strMoveDataTo decides whether
' the task filter is applied to the source reads or to the destination deletes. A failed source
' query and a runtime error both end at LocalExit, where open objects are closed.
Partial Module mGlob

#Region "Move Settings Info Of Permissions Report For Task"
  ''' <summary>
  ''' The ByRef strings are only read, never reassigned. Level options and hosts are always copied,
  ''' while accounts and shared folders are copied only when their flag is True.
  ''' </summary>
  Private Sub MoveSettingsInfoOfPermissionsReportForTask(ByRef strMoveDataTo As String, ByRef strSourceDB As String, ByRef strDestDB As String, Optional ByVal strTaskName As String = "", Optional ByVal blnHasUsersListSelection As Boolean = False, Optional ByVal blnHasSharesListSelection As Boolean = False)
    On Error GoTo LocalError
    
    ' Declared as Object and created with CreateObject, so ADO members are resolved only at run
    ' time.
    Dim cnSource As Object
    Dim cnDest As Object
    Dim rsSource2 As Object
    Dim rsSource As Object
    
    Dim strSQL_UsersList As String
    Dim strSQL_SharesList As String
    Dim strSQL_HostsList As String
    Dim strSQL_Level As String
    
    Dim strDestTable_UsersList As String
    Dim strDestTable_SharesList As String
    Dim strDestTable_HostsList As String
    Dim strDestTable_Level As String
    ' Tracks whether the destination has a pending transaction, so the exit and error paths roll
    ' back only when one is open.
    Dim blnInTrans As Boolean
    
    ' Starting from Nothing lets the cleanup at LocalExit skip any object that was never created;
    ' rsSource2 stays Nothing unless the shared-folder list is copied.
    cnSource = Nothing
    cnDest = Nothing
    rsSource2 = Nothing
    rsSource = Nothing
    
    cnSource = CreateObject("ADODB.Connection")
    cnDest = CreateObject("ADODB.Connection")
    rsSource = CreateObject("ADODB.Recordset")
    
    ' If either connection fails to open, nothing is copied and control reaches LocalExit without
    ' raising an error.
    If OpenConnection(cnSource, strSourceDB) = True Then
      If OpenConnection(cnDest, strDestDB) = True Then
    
        strDestTable_UsersList = "tblAccountsList"
        strDestTable_SharesList = "tblSharedFoldersList"
        strDestTable_HostsList = "tblHostsListForObjectEnum"
        strDestTable_Level = "tblFolderPermReportLevelOptions"
        
        ' The deletes below sit inside the same transaction as the inserts, so old rows are
        ' removed only if the copy commits.
        cnDest.BeginTrans()
        blnInTrans = True
        
        ' With "Temp", every destination row is deleted and only the source rows of this task are
        ' read. With any other value, only this task's destination rows are deleted and every
        ' source row is read. For example, task T1 moved to Temp empties the four destination
        ' tables and copies only T1's rows into them.
        If strMoveDataTo = "Temp" Then
          strSQL_UsersList = "Select * from " & strDestTable_UsersList & " Where [TaskName] = " & Quotes(strTaskName)
          strSQL_SharesList = "Select * from " & strDestTable_SharesList & " Where [TaskName] = " & Quotes(strTaskName)
          strSQL_HostsList = "Select * from " & strDestTable_HostsList & " Where [TaskName] = " & Quotes(strTaskName)
          strSQL_Level = "SELECT * FROM " & strDestTable_Level & " WHERE [TaskName] = " & Quotes(strTaskName)
          
          cnDest.Execute("Delete from " & strDestTable_UsersList, , adExecuteNoRecords)
          cnDest.Execute("Delete from " & strDestTable_SharesList, , adExecuteNoRecords)
          cnDest.Execute("Delete from " & strDestTable_HostsList, , adExecuteNoRecords)
          cnDest.Execute("DELETE FROM " & strDestTable_Level, , adExecuteNoRecords)
        Else
          strSQL_UsersList = "Select * from " & strDestTable_UsersList
          strSQL_SharesList = "Select * from " & strDestTable_SharesList
          strSQL_HostsList = "Select * from " & strDestTable_HostsList
          strSQL_Level = "SELECT * FROM " & strDestTable_Level
          
          cnDest.Execute("Delete from " & strDestTable_UsersList & " Where [TaskName] =" & Quotes(strTaskName), , adExecuteNoRecords)
          cnDest.Execute("Delete from " & strDestTable_SharesList & " Where [TaskName] =" & Quotes(strTaskName), , adExecuteNoRecords)
          cnDest.Execute("Delete from " & strDestTable_HostsList & " Where [TaskName] =" & Quotes(strTaskName), , adExecuteNoRecords)
          cnDest.Execute("DELETE FROM " & strDestTable_Level & " WHERE [TaskName] = " & Quotes(strTaskName), , adExecuteNoRecords)
        End If

        ' A failed query jumps to LocalExit with the transaction still pending.
        If OpenRecordSet(rsSource, strSQL_Level, cnSource, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly) = True Then
          Do While Not rsSource.EOF
            ' When strTaskName is empty, the TaskName column is left out of the insert rather than
            ' filled, so the copied row carries no task name from this code.
            If ISEmpty(strTaskName) = False Then
              cnDest.Execute("Insert into " & strDestTable_Level & "([TaskName],[ReportID],[Hide Identical Permissions]) values(" & Quotes(strTaskName) & "," & Quotes(rsSource("ReportID").value) & "," & Quotes(rsSource("Hide Identical Permissions").value) & ")")
            Else
              cnDest.Execute("Insert into " & strDestTable_Level & "([ReportID],[Hide Identical Permissions]) values(" & Quotes(rsSource("ReportID").value) & "," & Quotes(rsSource("Hide Identical Permissions").value) & ")")
            End If
            rsSource.MoveNext()
          Loop
          
          rsSource.Close()
        Else
          GoTo LocalExit
        End If
        
        ' Account rows follow the same pattern as the level options, with or without TaskName.
        If blnHasUsersListSelection = True Then
          If OpenRecordSet(rsSource, strSQL_UsersList, cnSource, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly) = True Then
            Do While Not rsSource.EOF
              If ISEmpty(strTaskName) = False Then
                cnDest.Execute("Insert into " & strDestTable_UsersList & "([TaskName],[ReportID],[ServerName],[Account Name]) values(" & Quotes(strTaskName) & "," & Quotes(rsSource("ReportID").value) & "," & Quotes(rsSource("ServerName").value) & "," & Quotes(rsSource("Account Name").value) & ")")
              Else
                cnDest.Execute("Insert into " & strDestTable_UsersList & "([ReportID],[ServerName],[Account Name]) values(" & Quotes(rsSource("ReportID").value) & "," & Quotes(rsSource("ServerName").value) & "," & Quotes(rsSource("Account Name").value) & ")")
              End If
              rsSource.MoveNext()
            Loop
            
            rsSource.Close()
          Else
            GoTo LocalExit
          End If
        End If
        
        If blnHasSharesListSelection = True Then
          ' Created only on this path, which is why the cleanup tests it for Nothing.
          rsSource2 = CreateObject("ADODB.Recordset")
          If OpenRecordSet(rsSource, strSQL_SharesList, cnSource, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly) Then
            ' The condition 1=2 matches no row, so this opens an empty, updatable recordset with
            ' the table's columns for AddNew. Unlike the other tables, these values are assigned
            ' through fields instead of being built into SQL text.
            If OpenRecordSet(rsSource2, "SELECT * FROM " & strDestTable_SharesList & " WHERE 1=2", cnDest, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic) Then
              Do While Not rsSource.EOF
                
                ' Each source row becomes one new destination row, written by Update. The two
                ' branches differ only in whether TaskName is set.
                rsSource2.AddNew()
                If ISEmpty(strTaskName) = False Then
                  rsSource2("TaskName").Value = strTaskName
                  rsSource2("ReportID").Value = rsSource("ReportID").Value
                  rsSource2("ServerName").Value = rsSource("ServerName").Value
                  rsSource2("Folder Path").Value = rsSource("Folder Path").Value
                  rsSource2("Folder Level").Value = rsSource("Folder Level").Value
                  rsSource2("Include subFolders").Value = rsSource("Include subFolders").Value
                  rsSource2("DomainName").Value = rsSource("DomainName").Value
                  rsSource2.Update()
                Else
                  rsSource2("ReportID").Value = rsSource("ReportID").Value
                  rsSource2("ServerName").Value = rsSource("ServerName").Value
                  rsSource2("Folder Path").Value = rsSource("Folder Path").Value
                  rsSource2("Folder Level").Value = rsSource("Folder Level").Value
                  rsSource2("Include subFolders").Value = rsSource("Include subFolders").Value
                  rsSource2("DomainName").Value = rsSource("DomainName").Value
                  rsSource2.Update()
                End If
                rsSource.MoveNext()
                
              Loop
              
              ' Closed before rsSource is reused for the host list.
              CloseRecordset(rsSource2, True)
              
            Else
              GoTo LocalExit
            End If
            rsSource.Close()
          Else
            GoTo LocalExit
          End If
        End If
        
        ' The host list is always copied, whatever the flags.
        If OpenRecordSet(rsSource, strSQL_HostsList, cnSource, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly) = True Then
          Do While Not rsSource.EOF
            If ISEmpty(strTaskName) = False Then
              ' A null ProfileName makes the insert omit both HostOption and ProfileName. A row
              ' with a HostOption but no ProfileName is therefore copied without its HostOption.
              If IsDBNull(rsSource("ProfileName").value) = True Then
                cnDest.Execute("Insert into " & strDestTable_HostsList & "([TaskName],[Host Name],[Report Name],[Enum Object Type]) values(" & Quotes(strTaskName) & "," & Quotes(rsSource("Host Name").value) & "," & Quotes(rsSource("Report Name").value) & "," & Quotes(rsSource("Enum Object Type").value) & ")")
              Else
                cnDest.Execute("Insert into " & strDestTable_HostsList & "([TaskName],[Host Name],[Report Name],[Enum Object Type],[HostOption],[ProfileName]) values(" & Quotes(strTaskName) & "," & Quotes(rsSource("Host Name").value) & "," & Quotes(rsSource("Report Name").value) & "," & Quotes(rsSource("Enum Object Type").value) & "," & Quotes(rsSource("HostOption").value) & "," & Quotes(rsSource("ProfileName").value) & ")")
              End If
            Else
              If IsDBNull(rsSource("ProfileName").value) = True Then
                cnDest.Execute("Insert into " & strDestTable_HostsList & "([Host Name],[Report Name],[Enum Object Type]) values(" & Quotes(rsSource("Host Name").value) & "," & Quotes(rsSource("Report Name").value) & "," & Quotes(rsSource("Enum Object Type").value) & ")")
              Else
                cnDest.Execute("Insert into " & strDestTable_HostsList & "([Host Name],[Report Name],[Enum Object Type],[HostOption],[ProfileName]) values(" & Quotes(rsSource("Host Name").value) & "," & Quotes(rsSource("Report Name").value) & "," & Quotes(rsSource("Enum Object Type").value) & "," & Quotes(rsSource("HostOption").value) & "," & Quotes(rsSource("ProfileName").value) & ")")
              End If
            End If
            rsSource.MoveNext()
          Loop
         
          CloseRecordset(rsSource, True)
        Else
          GoTo LocalExit
        End If

        ' Commits only after all selected tables are copied. Clearing blnInTrans keeps LocalExit
        ' from rolling back a committed transaction.
        cnDest.CommitTrans()
        blnInTrans = False
        CloseConnection(cnDest)
      End If
      CloseConnection(cnSource)
    End If
    
LocalExit:
    ' Reached on success and, through Resume LocalExit, after an error, so anything still open is
    ' released on both paths. A source query that failed left the transaction open, and its
    ' deletes are undone here.
    If blnInTrans Then cnDest.RollbackTrans()
    ' Each close is guarded so objects already closed or never created on the path taken are
    ' handled the same way.
    If rsSource Is Nothing = False Then CloseRecordset(rsSource, True)
    If rsSource2 Is Nothing = False Then CloseRecordset(rsSource2, True)
    If cnSource Is Nothing = False Then CloseConnection(cnSource)
    If cnDest Is Nothing = False Then CloseConnection(cnDest)
    Exit Sub

LocalError:
    ' Errors are only logged, not raised, so the caller cannot tell a failed copy. The deletes
    ' and copies on the destination run in one transaction, which is rolled back here.
    mMain.WriteToLog(Err.Number, Err.Description, "mGlob", "MoveSettingsInfoOfPermissionsReportForTask")
    ' The flag is cleared before rolling back, so the check at LocalExit does not roll back a
    ' second time.
    If blnInTrans Then
      blnInTrans = False
      cnDest.RollbackTrans()
    End If
    ' Resume clears the error and sends control through the shared cleanup.
    Resume LocalExit
End Sub
#End Region

End Module
