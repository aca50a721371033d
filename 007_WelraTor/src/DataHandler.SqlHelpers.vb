' Maps resource names to per-machine SQL database names and prepares and probes those databases
' through late-bound ADO and ADOX COM objects. SQLDbName builds the database name. The other
' helpers fill tblPrimaryKeyList with defaults when it is empty, create the error, status and
' comparison tables, and check whether a table, a column or a select statement is usable.
' LoadPrimaryKeys, MakeDefaultSQLTables and sblfFieldExists work on a connection the caller
' supplies. sblfTableExists and sblfSelectQueryExists open and close their own connection through
' OpenDBConnectionEx. Failures are logged or turned into a False result rather than raised.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.Win32
Imports System.IO
Imports System.Windows.Forms
Imports SELLETOCommon.mGlob
Imports IxtaVik.Data

Imports System.Data.SqlClient

Partial Public Class DataHandler
    ''' <summary>
    ''' Returns an empty string for any resource it does not recognise, so callers can test for that
    ''' before connecting.
    ''' </summary>
    Public Function SQLDbName(ByVal AStr_Resource As String) As String
		'Function to return a database name for a resource
		Dim LStr_DBName As String
		' A single dot stands for the current global resource, GStr_Resource, before the lookup
		' runs.
		If AStr_Resource = "." Then
			AStr_Resource = GStr_Resource
		End If
		
		Select Case AStr_Resource
			Case "Filter", "CustomView", "CustomReport", "Favorites", "Schedule"
				LStr_DBName = "SELLETOInfo"
			Case "DomainList", "ServerList"
				LStr_DBName = "ARKMainDB"
			Case "Domains"
				LStr_DBName = "ARKDom"
			Case "Resources", "Shares and Resources"
				LStr_DBName = "ARkResource"
			Case "Reports"
				LStr_DBName = "ARKBR"
			Case "TempScheduleInfo"
				LStr_DBName = "ARKWEtmpSchduleInfo"
			Case "Enumerator"
				LStr_DBName = "ArkEnumeration"
			Case "EvalSettings"
				LStr_DBName = "ARkEval"
			Case "Archive"
				LStr_DBName = "ARkArchive"
			Case "Users", "Users and Groups"
				LStr_DBName = "User"
			Case Else
				LStr_DBName = ""
		End Select
		
		' The machine suffix is added only to known names. For example, "Reports" on machine PC1
		' gives "ARKBR-PC1", while an unknown resource stays "".
		If Not String.IsNullOrEmpty(LStr_DBName) Then
			LStr_DBName = LStr_DBName & "-" & System.Environment.MachineName
		End If
		SQLDbName = LStr_DBName
	End Function
	
	''' <summary>
	''' Fills tblPrimaryKeyList with default rows only when the table has no rows at all. Each row
	''' holds a view or report name, a type and ten key-column slots, with unused slots left as
	''' empty strings.
	''' </summary>
	Private Sub LoadPrimaryKeys(ByRef ObjSqlConnection As Object)
		Dim ObjRS As Object = CreateObject("ADODB.Recordset")
		ObjRS.Open("Select * from tblPrimaryKeyList", ObjSqlConnection, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
		' BOF and EOF are both true only for an empty recordset. If even one row exists, no
		' defaults are inserted, so missing default rows are not restored.
		If ObjRS.EOF And ObjRS.bof Then
			' Option 128 is ADO's adExecuteNoRecords, so the insert returns no recordset.
			ObjSqlConnection.execute("insert into tblPrimaryKeyList values ('Domains-Shares','Standard','Host Name','Share Name','Path','User Name','Security','','','','','')", , 128S)
			ObjSqlConnection.execute("insert into tblPrimaryKeyList values ('Shares and Resources-Shares','Server','Share Name','Path','','','','','','','','')", , 128S)
			ObjSqlConnection.execute("insert into tblPrimaryKeyList values ('Shares and Resources-Current Sessions','Server','Client','User','','','','','','','','')", , 128S)
			ObjSqlConnection.execute("insert into tblPrimaryKeyList values ('Shares and Resources-Open Files','Server','Share Name','Folder/File Path','Folder/File Name','','','','','','','')", , 128S)
			ObjSqlConnection.execute("insert into tblPrimaryKeyList values ('Shares and Resources-Others','Server','Resource Name','','','','','','','','','')", , 128S)
			ObjSqlConnection.execute("insert into tblPrimaryKeyList values ('Shares and Resources-Printers','Server','Printer Name','Share Name','','','','','','','','')", , 128S)
			ObjSqlConnection.execute("insert into tblPrimaryKeyList values ('List of permissions for specific users and groups on folders','Built-in','Folderpath','b','c','d','','','','','','')", , 128S)
			ObjSqlConnection.execute("insert into tblPrimaryKeyList values ('List of permissions for folders','Built-in','Folderpath','','','','','','','','','')", , 128S)
			ObjSqlConnection.execute("insert into tblPrimaryKeyList values ('List of all permissions for folders (Inherited & Explicit)','Built-in','Folderpath','b','c','d','','','','','','')", , 128S)
			ObjSqlConnection.execute("insert into tblPrimaryKeyList values ('List of permissions for specific users and groups on files','Built-in','Folder/File Path','b','c','d','','','','','','')", , 128S)
			ObjSqlConnection.execute("insert into tblPrimaryKeyList values ('List of permissions for files','Built-in','Folder/File Path','','','','','','','','','')", , 128S)
			ObjSqlConnection.execute("insert into tblPrimaryKeyList values ('List of effective permissions for users and groups on folders','Built-in','Folder Path','Sub-Folders','Owner','User/Group Name','Type (Inherited & Explicit)','Effective Permissions','','','','')", , 128S)
			ObjSqlConnection.execute("insert into tblPrimaryKeyList values ('List of effective permissions for users and groups on files','Built-in','Folder/File Path','','','','','','','','','')", , 128S)
			ObjSqlConnection.execute("insert into tblPrimaryKeyList values ('List of effective permissions for specific users and groups on folders','Built-in','Folder Path','Sub-Folders','Owner','User/Group Name','Type (Inherited & Explicit)','Effective Permissions','','','','')", , 128S)
			ObjSqlConnection.execute("insert into tblPrimaryKeyList values ('List of effective permissions for specific users and groups on files','Built-in','Folder/File Path','Folder/File Name','Folder/File Type','Owner','User/Group Name','Type (Inherited & Explicit)','Effective Permissions','','','')", , 128S)
			ObjSqlConnection.execute("insert into tblPrimaryKeyList values ('List of Shares','Built-in','Domain/Server','Share Name','','','','','','','','')", , 128S)
			ObjSqlConnection.execute("insert into tblPrimaryKeyList values ('List of Shares with permissions','Built-in','Domain/Server','Share Name','','','','','','','','')", , 128S)
			ObjSqlConnection.execute("insert into tblPrimaryKeyList values ('List of printers','Built-in','Domain/Server','Printer Name','c','d','','','','','','')", , 128S)
		End If
		ObjRS.Close()
		ObjRS = Nothing
	End Sub
	
	''' <summary>
	''' Creates tblError, tblStatus and tblComparison on the caller's open connection. A table that
	''' already exists makes its create statement fail, so a repeated call only adds log entries.
	''' </summary>
	Public Sub MakeDefaultSQLTables(ByRef ObjSqlConnection As Object, ByVal stDBName As String)
		' Each statement has its own Try. A failure does not skip the other creates and is
		' only logged, never raised.
		Try
            ObjSqlConnection.Execute("Create Table [tblError]  (Src nvarchar(255), ReportName nvarchar(255), ErrorNumber bigint, ErrorItemName nvarchar(255), ErrorMessage nvarchar(max))", , 128S)
        Catch ex As Exception
			' In a VB.NET Catch block the Err object holds the caught exception's number and
			' description, which is what gets logged here.
			WriteToLog(Err.Number, Err.Description, MODULE_NAME, "MakeDefaultSQLTables")
		End Try
		Try
            ObjSqlConnection.Execute("Create Table [tblStatus] (Src nvarchar(255), ReportName nvarchar(255), ReportStatus nvarchar(2),[ReportDate] nvarchar(100))", , 128S)
        Catch ex As Exception
			WriteToLog(Err.Number, Err.Description, MODULE_NAME, "MakeDefaultSQLTables")
		End Try
		Try
            ObjSqlConnection.Execute("Create Table [tblComparison] (Category nvarchar(255), Property nvarchar(255), Value1 nvarchar(max), Value2 nvarchar(max), Value3 nvarchar(max), Value4 nvarchar(max), Value5 nvarchar(max), Value6 nvarchar(max), Sno Integer)", , 128S)
        Catch ex As Exception
			WriteToLog(Err.Number, Err.Description, MODULE_NAME, "MakeDefaultSQLTables")
		End Try
	End Sub
	
	''' <summary>
	''' Opens its own connection to the named database and scans the ADOX catalog for a table with
	''' exactly this name. An empty database name returns False without connecting.
	''' </summary>
	Private Function sblfTableExists(ByVal astr_DBName As String, ByRef astr_TableName As String) As Boolean
		Dim ObjCat As Object
		Dim ObjTable As Object
		Dim ObjCon As Object = Nothing
		sblfTableExists = False
		If Len(astr_DBName) = 0 Then Exit Function
		ObjCat = CreateObject("ADOX.Catalog")
		ObjTable = CreateObject("ADOX.Table")
		If OpenDBConnectionEx(ObjCon, astr_DBName) = True Then
			ObjCat.ActiveConnection = ObjCon
			' The loop does not stop at the first match; it scans every catalog entry. Only
			' entries of type "TABLE" count, so views and system tables never match.
			For	Each ObjTable In ObjCat.Tables
				If ObjTable.Type = "TABLE" AndAlso ObjTable.Name = astr_TableName Then sblfTableExists = True
			Next 
			ObjCat = Nothing
			ObjTable = Nothing
			CloseDBConnectionEx(ObjCon)
			ObjCon = Nothing
		End If
		
		CloseDBConnectionEx(ObjCon)
	End Function
	
	''' <summary>
	''' Uses the caller's connection, which must already be on the target database, because
	''' sys.columns is scoped to the current database.
	''' </summary>
	Private Function sblfFieldExists(ByVal ObjCon As Object, ByRef astr_FldName As String) As Boolean
		Dim objRs As Object = Nothing
		Dim stQuery As String
		sblfFieldExists = False
		objRs = CreateObject("ADODB.Recordset")
		' This counts columns in sys.columns with this name, on any table, in the
		' connection's current database.
		stQuery = "Select count(*) as FldCount from sys.columns where name = " & Quotes(astr_FldName)
		objRs = ObjCon.Execute(stQuery)
        ' A non-zero State means the recordset opened. Otherwise the result stays False.
        If objRs.state Then
            If objRs("FldCount").Value = 0 Then
                sblfFieldExists = False
            ElseIf objRs("FldCount").Value > 0 Then
                sblfFieldExists = True
            End If
        End If
		' The recordset is closed on both paths; the caller's connection is left open.
		CloseRecordsetEx(objRs)
		Return sblfFieldExists
	End Function
	
	''' <summary>
	''' Returns whether selecting the given field list from the given table succeeds. Both names are
	''' concatenated into the SQL text as they are, so a name with spaces must arrive already
	''' bracketed.
	''' </summary>
	Private Function sblfSelectQueryExists(ByVal astr_DBName As String, ByRef astr_TBName As String, ByRef astr_FName As String) As Boolean
		
		On Error GoTo ErrHand
		
		Dim ObjCon As Object = Nothing
		Dim ObjRs As Object = Nothing
		
		sblfSelectQueryExists = True
		' If the connection fails to open, the result is False without attempting the query.
		If OpenDBConnectionEx(ObjCon, astr_DBName) Then
			If OpenRecordsetEx(ObjCon, ObjRs, "Select " & astr_FName & " from " & astr_TBName) Then
				sblfSelectQueryExists = True
			Else
				sblfSelectQueryExists = False
			End If
		Else
			sblfSelectQueryExists = False
		End If
		
		' The recordset and connection are released on the normal path before the early exit skips
		' the error handler.
		CloseRecordsetEx(ObjRs)
		Call CloseConnection(ObjCon)
		
		ObjCon = Nothing
		ObjRs = Nothing
		
		
		Exit Function
		
ErrHand: 
		' Only this error number sets the result to False. The cleanup below runs for any error.
		If Err.Number = -2147217904 Then
			sblfSelectQueryExists = False
		End If
		
		' A State of 0 is ADO's closed state, so Close is called only on objects that are still
		' open.
		If Not ObjRs Is Nothing Then
			If (ObjRs.State <> 0) Then ObjRs.Close()
			ObjRs = Nothing
		End If
		
		If Not ObjCon Is Nothing Then
			If (ObjCon.State <> 0) Then ObjCon.Close()
			ObjCon = Nothing
		End If
		
	End Function
End Class
