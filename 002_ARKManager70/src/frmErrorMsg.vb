Option Strict Off
Option Explicit On

''' <summary>
''' Lists the rows of tblError in the database mstr_DbName; GetReportStatus shows it before it
''' clears the table.
''' </summary>
Friend Class frmErrorMsg

    Public mstr_DbName As String

    Private Sub frmErrorMsg_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        On Error GoTo Err
        Dim objConn As Object = Nothing
        Dim objRs As Object = Nothing
        Dim LItem As ListViewItem
        lvwErrors.Columns.Add("Source", 110)
        lvwErrors.Columns.Add("Report", 110)
        lvwErrors.Columns.Add("Error Number", 80)
        lvwErrors.Columns.Add("Item", 110)
        lvwErrors.Columns.Add("Error Message", 300)
        If OpenConnection(objConn, mstr_DbName) Then
            If OpenRecordSet(objRs, "Select * from tblError order by Src", objConn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly) Then
                Do While Not objRs.EOF
                    LItem = lvwErrors.Items.Add(Nvl((objRs("Src").Value), ""))
                    LItem.SubItems.Add(Nvl((objRs("ReportName").Value), ""))
                    LItem.SubItems.Add(Nvl((objRs("ErrorNumber").Value), ""))
                    LItem.SubItems.Add(Nvl((objRs("ErrorItemName").Value), ""))
                    LItem.SubItems.Add(Nvl((objRs("ErrorMessage").Value), ""))
                    objRs.MoveNext()
                Loop
            End If
        End If
Err_Trap:
        CloseRecordset(objRs) : CloseConnection(objConn)
        Exit Sub
Err:
        WriteToLog(Err.Number, Err.Description, "frmErrorMsg", "Load")
        Resume Err_Trap
    End Sub

End Class
