' Stand-in support for the network stand-ins in stubs/ (linked into the projects that fill tables):
' writes rows into the Jet databases the callers name, through ADODB created late-bound exactly as
' the callers create it, with the status and error rows the callers read back (tblStatus, tblError).
Friend Class JetRows

    Private mobjConn As Object
    Private ReadOnly mcolTables As New Dictionary(Of String, Object)

    Public Sub New(ByVal strDbName As String)
        mobjConn = CreateObject("ADODB.Connection")
        mobjConn.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strDbName)
    End Sub

    ' Adds one row to a table: column names and values in pairs.
    Public Sub Add(ByVal strTable As String, ByVal ParamArray varPairs() As Object)
        Dim objRs As Object = Table(strTable)
        objRs.AddNew()
        For intPair As Integer = 0 To UBound(varPairs) - 1 Step 2
            objRs.Fields(varPairs(intPair)).Value = varPairs(intPair + 1)
        Next
        objRs.Update()
    End Sub

    ' True when the table has the column (the same table name holds other columns in some files).
    Public Function HasColumn(ByVal strTable As String, ByVal strColumn As String) As Boolean
        Dim objFields As Object = Table(strTable).Fields
        For intField As Integer = 0 To objFields.Count - 1
            If LCase(objFields(intField).Name) = LCase(strColumn) Then Return True
        Next
        Return False
    End Function

    ' The table opened once for adding rows.
    Private Function Table(ByVal strTable As String) As Object
        If Not mcolTables.ContainsKey(strTable) Then
            mcolTables(strTable) = CreateObject("ADODB.Recordset")
            ' Callers name a table with or without Jet's brackets.
            mcolTables(strTable).Open("Select * from [" & strTable.Trim("["c, "]"c) & "] where 1=0", mobjConn, 1, 3)
        End If
        Return mcolTables(strTable)
    End Function

    ' Removes the rows whose columns hold the given values (names and values in pairs).
    Public Sub Remove(ByVal strTable As String, ByVal ParamArray varPairs() As Object)
        Dim objCmd As Object = CreateObject("ADODB.Command")
        Dim strWhere As String = ""
        objCmd.ActiveConnection = mobjConn
        For intPair As Integer = 0 To UBound(varPairs) - 1 Step 2
            strWhere &= If(strWhere = "", " where ", " and ") & "[" & varPairs(intPair) & "] = ?"
            objCmd.Parameters.Append(objCmd.CreateParameter("p" & intPair, 202, 1, 255, varPairs(intPair + 1)))
        Next
        objCmd.CommandText = "Delete from [" & strTable.Trim("["c, "]"c) & "]" & strWhere
        objCmd.Execute()
    End Sub

    ' The collection of a report for a source ended: "D" done, "C" cancelled.
    Public Sub Status(ByVal strSrc As String, ByVal strReportName As String, ByVal strStatus As String)
        Add("tblStatus", "Src", strSrc, "ReportName", strReportName, "ReportStatus", strStatus)
    End Sub

    Public Sub ErrorRow(ByVal strSrc As String, ByVal strReportName As String, ByVal lngNumber As Integer, ByVal strItem As String, ByVal strMessage As String)
        Add("tblError", "Src", strSrc, "ReportName", strReportName, "ErrorNumber", lngNumber, "ErrorItemName", strItem, "ErrorMessage", strMessage)
    End Sub

    Public Sub Close()
        For Each objRs As Object In mcolTables.Values
            objRs.Close()
        Next
        If mobjConn.State Then mobjConn.Close()
        mobjConn = Nothing
    End Sub

End Class
