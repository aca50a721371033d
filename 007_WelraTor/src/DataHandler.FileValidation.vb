Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System
Imports SELLETOCommon

Partial Public Class DataHandler
	
	Private Function ValidateDatabaseFile(ByVal eDbFile As String, ByRef sTableName As String, ByRef sFieldNames As String) As Boolean
		'
		' Validates the database file by requesting a recordset with the named fields
		' If the DBMS rejects the query, for instance because the table or one of the
		' fields cannot be found, this function returns False
		'
		Dim oADOConn As Object 'ADODB.Connection
		Dim oADODset As Object 'ADODB.Recordset
		On Error GoTo onError
		' Defaults to True. Any error below sets False, including the file failing to open or
		' the query being rejected.
		ValidateDatabaseFile = True
		' With BackEndDatabase 0 and no file given, there is nothing to open, so True is returned.
		If (ADConnectionManager.BackEndDatabase = 0) AndAlso (Len(eDbFile) = 0) Then Exit Function
		oADOConn = CreateObject("ADODB.Connection")
		oADODset = CreateObject("ADODB.Recordset")
		' Modify the Active Connection to point to the new database
		oADOConn.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & eDbFile)
		' Now attempt to open a record set using an SQL call specifying the table name and required fields
		oADODset.Open("Select " & sFieldNames & " from " & sTableName, oADOConn, 3, 2)
		
		' Connections and objects are good, so return true
		Call ADOHelper.CloseRecordset(oADODset, True)
		Call ADOHelper.CloseConnection(oADOConn)
		oADOConn = Nothing
		oADODset = Nothing
		
		Exit Function
onError: 
		' If the file cannot be opened or the query is rejected, the database cannot be used
		ValidateDatabaseFile = False
		' Depending on which step failed, either object may be Nothing or already closed. State 0
		' means closed.
		If Not oADODset Is Nothing Then
			If Not (oADODset.State = 0) Then
				Call oADODset.Close()
			End If
			oADODset = Nothing
		End If
		If Not oADOConn Is Nothing Then
			If Not (oADOConn.State = 0) Then
				Call oADOConn.Close()
			End If
			oADOConn = Nothing
		End If
		Exit Function
	End Function
End Class
