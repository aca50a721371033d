' Maps resource names to SQL table-name fragments and database names, creates the default error,
' status and comparison tables for a resource, seeds default setting rows, and checks whether a
' table exists. A resource argument of "." is replaced by the current resource in GStr_Resource
' before lookup. Table names are built from the ADConnectionManager table prefix, then a resource
' or server name, then a fixed suffix. ADConnectionManager also chooses between the two
' recordset-opening paths and decides whether database names get a computer suffix.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Imports Microsoft.VisualBasic.Compatibility.VB6
Imports System.Data.SqlClient
Imports WelraTor.frmMain
Imports SELLETOCommon
Imports SELLETOCommon.mGlob
Imports WelraTor.Dataoperations
Imports WelraTor.DataHandler
Imports Microsoft.Win32
Imports System.Security.Principal
Imports System.Net.Sockets
Imports System.ComponentModel
' ===========================================================
' Class DataHandler
' ===========================================================
Partial Public Class DataHandler

	''' <summary>
	''' Maps a resource name to the fragment used in its SQL table names; unknown names give an
	''' empty string. Several names share one fragment: both "Resources" and "Shares and Resources"
	''' give "Resource", and "Schedule" and "TempScheduleInfo" both give "Info".
	''' </summary>
	Public Function GetTableResName(AStr_Resource As String) As String
		' use for ResourceTable return SQL table names
		If AStr_Resource = "." Then
			' The parameter is ByVal, so this substitution stays local to the call.
			AStr_Resource = GStr_Resource
		End If

		Select Case AStr_Resource
			Case "Filter", "CustomView", "CustomReport", "Favorites", "Schedule"
				GetTableResName = "Info"
			Case "DomainList", "ServerList"
				GetTableResName = "MainDB"
			Case "Domains"
				GetTableResName = "StandardDom"
			Case "Resources", "Shares and Resources"
				GetTableResName = "Resource"
			Case "Reports"
				GetTableResName = "BR"
			Case "TempScheduleInfo"
				GetTableResName = "Info"
			Case "Enumerator"
				GetTableResName = "Enumeration"
			Case "EvalSettings"
				GetTableResName = "Eval"
			Case "Archive"
				GetTableResName = "Archive"
			Case "NetworkConfigurations"
				GetTableResName = "SysNetConfig"
			Case "OSInfos"
				GetTableResName = "SysOSInfo"
			Case "PrinterInfos"
				GetTableResName = "SysPrinterInfo"
			Case "HardwareInfos"
				GetTableResName = "SysHardwareInfo"
			Case "IEConfigurations"
				GetTableResName = "SysIEConfig"
			Case "DisplayConfigurations"
				GetTableResName = "SysDisplayConfig"
			Case "ComputerStatusInfos"
				GetTableResName = "SysComputerStatusInfo"
			Case "EnvironmentInfos"
				GetTableResName = "SystemEnvironInfo"
			Case "Services"
				GetTableResName = "Services"
			Case "Users", "Users and Groups"
				GetTableResName = "Users"
			Case "Policies"
				GetTableResName = "Policy"
			Case "Events"
				GetTableResName = "Events"
			Case "Inventory Summary"
				GetTableResName = "Inventorysummary"

			Case Else
				GetTableResName = ""

		End Select

	End Function
	''' <summary>
	''' Table names end in the resource name plus a fixed suffix, so resource "Users" gives a table
	''' whose name ends in "UserstblError". The option 128 is ADO's adExecuteNoRecords, telling the
	''' connection that no rows come back.
	''' </summary>
	Public Sub MakeDefaultSQLTablesWithRes(ByRef ObjSqlConnection As Object, stDBName As String, strResourceName As String)
		' Each create has its own Try. If one fails, for example because the table
		' already exists, the error is only logged and the remaining creates still run.
		Try

			ObjSqlConnection.Execute("Create Table [" & ADConnectionManager.GetSQLTablesName() & strResourceName & "tblError]  (Src nvarchar(255), ReportName nvarchar(255), ErrorNumber bigint, ErrorItemName nvarchar(255), ErrorMessage nvarchar(max))", , CShort(128))
		Catch ex As Exception
			WriteToLog(Err.Number, Err.Description, MODULE_NAME, "MakeDefaultSQLTablesWithRes")
		End Try
		Try
			' ReportStatus holds at most two characters.
			ObjSqlConnection.Execute("Create Table [" & ADConnectionManager.GetSQLTablesName() & strResourceName & "tblStatus] (Src nvarchar(255), ReportName nvarchar(255), ReportStatus nvarchar(2),[ReportDate] nvarchar(100))", , CShort(128))
		Catch ex As Exception
			WriteToLog(Err.Number, Err.Description, MODULE_NAME, "MakeDefaultSQLTablesWithRes")
		End Try
		Try
			' Sno is the only numeric column in tblComparison; Value1 to Value6 are unbounded
			' text.
			ObjSqlConnection.Execute("Create Table [" & ADConnectionManager.GetSQLTablesName() & strResourceName & "tblComparison] (Category nvarchar(255), Property nvarchar(255), Value1 nvarchar(max), Value2 nvarchar(max), Value3 nvarchar(max), Value4 nvarchar(max), Value5 nvarchar(max), Value6 nvarchar(max), Sno Integer)", , CShort(128))

		Catch ex As Exception
			WriteToLog(Err.Number, Err.Description, MODULE_NAME, "MakeDefaultSQLTablesWithRes")
		End Try
	End Sub
	''' <summary>
	''' Seeds default rows into the server's tip-setting and custom-property tables when they are
	''' empty. Both tables must already exist, because there is no error handling here. A
	''' BackEndDatabase of 0 opens an ADODB recordset directly; any other value passes the query to
	''' OpenRecordsetEx.
	''' </summary>
	Private Sub MakeSQLTipTable(ByRef stDbConnection As Object, strServer As String)
		Dim RTipSetting As Object = Nothing

		If ADConnectionManager.BackEndDatabase = 0 Then
			RTipSetting = CreateObject("ADODB.Recordset")
			RTipSetting.Open("Select * from [" & ADConnectionManager.GetSQLTablesName() & strServer & "tblTipSetting]", stDbConnection, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
		Else
			OpenRecordsetEx(stDbConnection, RTipSetting, "Select * from [" & ADConnectionManager.GetSQLTablesName() & strServer & "tblTipSetting]")
		End If
		' EOF and BOF both true means the query returned no rows, so the single 'Y' row is written
		' only while the table is empty.
		If RTipSetting.EOF And RTipSetting.bof Then
			stDbConnection.execute("insert into [" & ADConnectionManager.GetSQLTablesName() & strServer & "tblTipSetting] values ('Y')", , CShort(128))
		End If
		RTipSetting.Close()

		If ADConnectionManager.BackEndDatabase = 0 Then
			' The same recordset object is reopened for the second table after the Close above.
			RTipSetting.Open("Select * from [" & ADConnectionManager.GetSQLTablesName() & strServer & "tblCustomPropertySettings]", stDbConnection, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
		Else
			OpenRecordsetEx(stDbConnection, RTipSetting, "Select * from [" & ADConnectionManager.GetSQLTablesName() & strServer & "tblCustomPropertySettings]")
		End If

		' The recordset is not requeried after an insert, so this test gives the same answer in
		' all five checks. An empty table receives all five 'Y' settings together, and a table
		' with any row receives none.
		If RTipSetting.EOF And RTipSetting.bof Then
			stDbConnection.execute("insert into [" & ADConnectionManager.GetSQLTablesName() & strServer & "tblCustomPropertySettings] values ('ShowActionPane','Y')", , CShort(128))
		End If

		If RTipSetting.EOF And RTipSetting.bof Then
			stDbConnection.execute("insert into [" & ADConnectionManager.GetSQLTablesName() & strServer & "tblCustomPropertySettings] values ('AutoHideMode','Y')", , CShort(128))
		End If
		If RTipSetting.EOF And RTipSetting.bof Then
			stDbConnection.execute("insert into [" & ADConnectionManager.GetSQLTablesName() & strServer & "tblCustomPropertySettings] values ('ActionPaneAlertMSG','Y')", , CShort(128))
		End If
		If RTipSetting.EOF And RTipSetting.bof Then
			stDbConnection.execute("insert into [" & ADConnectionManager.GetSQLTablesName() & strServer & "tblCustomPropertySettings] values ('ShowConfigPane','Y')", , CShort(128))
		End If
		If RTipSetting.EOF And RTipSetting.bof Then
			stDbConnection.execute("insert into [" & ADConnectionManager.GetSQLTablesName() & strServer & "tblCustomPropertySettings] values ('Startup','Y')", , CShort(128))
		End If

		RTipSetting.Close()
		RTipSetting = Nothing

	End Sub
	''' <summary>
	''' Returns the database name for a resource: "SELLETO" for the shared resources and a separate
	''' name for TempScheduleInfo. Any other name gives an empty string.
	''' </summary>
	Public Function SingleSQLDbName(AStr_Resource As String) As String
		SingleSQLDbName = String.Empty
		If AStr_Resource = "." Then
			AStr_Resource = GStr_Resource
		End If

		Select Case AStr_Resource
			Case "Filter", "CustomView", "CustomReport", "Favorites", "Schedule",
				"DomainList", "ServerList",
				"Domains",
				"Resources", "Shares and Resources",
				"Reports",
				"Enumerator",
				"EvalSettings",
				"Power Search",
				"NetworkConfigurations",
				"NetworkConfigurations",
				"OSInfos",
				"PrinterInfos",
				"HardwareInfos",
				"IEConfigurations",
				"DisplayConfigurations",
				"ComputerStatusInfos",
				"EnvironmentInfos",
				"Services",
				"Users", "Users and Groups",
				"Policies",
				"Events",
				"Inventory Summary"
				SingleSQLDbName = "SELLETO"
			Case "TempScheduleInfo"
				SingleSQLDbName = "ARKWEtmpSchduleInfo"
		End Select
		' An empty result is returned as is, with no computer suffix.
		If Not String.IsNullOrEmpty(SingleSQLDbName) Then
			' With computer name PC01 the name becomes "SELLETO-PC01".
			If ADConnectionManager.SQLDatabaseCreation = mGlob.SQLDatabaseCreation.CreateNewDatabasePerComputerAndDate Then
				SingleSQLDbName = SingleSQLDbName + "-" + My.Computer.Name
			End If
		End If
		Return SingleSQLDbName
	End Function
	''' <summary>
	''' Reports whether any object in sys.objects has a name that starts with stTableName, because
	''' the LIKE pattern appends "%". For example, "Users" is also matched by an object named
	''' "UsersX". Any error is logged and the result stays False.
	''' </summary>
	Private Function ResourceTableExistsSQL(stDbsql As Object, ByRef stTableName As String) As Boolean
		Dim Rst As Object = Nothing
		ResourceTableExistsSQL = False
		Try
			Rst = CreateObject("ADODB.Recordset")
			Dim strSql As String = "Select count(*) as FldCount from sys.objects where name like " & Quotes(stTableName & "%")
			Rst = stDbsql.Execute(strSql)

			' State is nonzero only while the returned recordset is open, so a closed result
			' leaves the answer False.
			If Rst.state Then
				' The count is never negative, so these two branches cover every open result.
				If Rst(("FldCount")).Value = 0 Then
					ResourceTableExistsSQL = False
				ElseIf Rst(("FldCount")).Value > 0 Then
					ResourceTableExistsSQL = True
				End If
				Rst.Close()
			End If
		Catch ex As Exception
			WriteToLog(Err.Number, Err.Description, MODULE_NAME, "ResourceTableExistsSQL")
		End Try
		Return ResourceTableExistsSQL
	End Function
End Class
