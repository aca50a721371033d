' Copies host rows from an existing scan-hosts table into a new table in the same Jet database, in
' two passes over one ADO connection. The first pass copies rows with no TaskName and tags each
' with the report name Domains-Summary. The second pass copies rows that have a TaskName, but only
' if that task also exists in tblScheduleMain. Row values are inserted through Quotes, one INSERT
' per source row.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb
Imports System.Runtime.Serialization.Formatters.Soap
Imports System.Runtime.Serialization.Formatters.Binary

Partial Public Class DataHandler
	
    Private Sub MoveDomainScanHostsListToNewTable(ByRef strDBName As String, ByRef strExistingTableName As String, ByRef strNewTableName As String)
        Dim adoConn As Object
        Dim adoRst As Object
        Dim strSQL As String
        Dim strSQL2 As String
        Dim strInsert As String


        adoConn = CreateObject("ADODB.Connection")

        Try
        adoConn.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strDBName)
        If adoConn.State Then
            adoRst = CreateObject("ADODB.Recordset")

            ' The column list is left unclosed so the second pass can append the TaskName column
            ' before the closing parenthesis is added.
            strInsert = "Insert into " & strNewTableName & "([Domain Name], [Host Name], [Report Name]"
            '1. Domain Summary  scans
            adoRst.Open("Select [TaskName], [Domain Name], [Host Name] from " & strExistingTableName & " where [TaskName] is null", adoConn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
            If adoRst.State Then
                Do While Not adoRst.EOF
                    ' Each row with a null TaskName becomes one three-column insert.
                    strSQL = strInsert & ") Values(" & Quotes(adoRst.Fields("Domain Name").Value) & ", " & Quotes(adoRst.Fields("Host Name").Value) & ", " & Quotes("Domains-Summary") & ")"
                    adoConn.Execute(strSQL, , adExecuteNoRecords)
                    adoRst.MoveNext()
                Loop
                adoRst.Close()
            End If

            '2. Domains-Full scans
            adoRst.Open("Select [TaskName], [Domain Name], [Host Name] from " & strExistingTableName & " where [TaskName] is not null order by [TaskName]", adoConn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
            If adoRst.State Then
                ' This is appended only after the first pass has finished, so first-pass inserts
                ' never include TaskName.
                strInsert = strInsert & ", [TaskName]"
                Do While Not adoRst.EOF
                    strSQL2 = "Select [TaskName] from tblScheduleMain where [TaskName] = " & Quotes(adoRst.Fields("TaskName").Value)
                    ' HasData runs a separate query for every row, so rows whose TaskName has no
                    ' match in tblScheduleMain are dropped rather than copied.
                    If HasData(strSQL2, strDBName) Then
                        strSQL = strInsert & ") Values(" & Quotes(adoRst.Fields("Domain Name").Value) & ", " & Quotes(adoRst.Fields("Host Name").Value) & ", " & Quotes("Domains-Summary") & ", " & Quotes(adoRst.Fields("TaskName").Value) & ")"
                        adoConn.Execute(strSQL, , adExecuteNoRecords)
                    End If
                    adoRst.MoveNext()
                Loop
                adoRst.Close()
            End If

            adoConn.Close()
        End If
        Finally
            ' An exception skips the close calls above, so they are made here.
            CloseRecordset(adoRst)
            CloseConnection(adoConn)
        End Try
        adoRst = Nothing
        adoConn = Nothing

    End Sub
End Class
