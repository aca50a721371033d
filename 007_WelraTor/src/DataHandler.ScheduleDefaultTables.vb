' Creates the error, status and comparison tables for one resource and timestamp, each only when
' TableExists reports it missing, so repeated calls leave existing tables and their rows alone.
' The same prefix is used for both the check and the Create Table statement, so they refer to the
' same table.
Partial Public Class DataHandler

    Public Sub MakeDefaultScheduleSQLTables(ByRef ObjSqlConnection As Object, strDBName As String, TimeStampName As String, ResourceName As String)
        Try
            ' The name is built fresh on each use and must match the bracketed name used in the
            ' Create Table below.
            If TableExists(ObjSqlConnection, SELLETOCommon.mGlob.GetSQLTablesPrefixName(ResourceName, TimeStampName) & "tblError") = False Then
                ObjSqlConnection.Execute("Create Table [" & SELLETOCommon.mGlob.GetSQLTablesPrefixName(ResourceName, TimeStampName) & "tblError]  (Src nvarchar(255), ReportName nvarchar(255), ErrorNumber bigint, ErrorItemName nvarchar(255), ErrorMessage nvarchar(max))", , 128S)
            End If

            If TableExists(ObjSqlConnection, SELLETOCommon.mGlob.GetSQLTablesPrefixName(ResourceName, TimeStampName) & "tblStatus") = False Then
                ObjSqlConnection.Execute("Create Table [" & SELLETOCommon.mGlob.GetSQLTablesPrefixName(ResourceName, TimeStampName) & "tblStatus] (Src nvarchar(255), ReportName nvarchar(255), ReportStatus nvarchar(2),[ReportDate] nvarchar(100))", , 128S)
            End If

            If TableExists(ObjSqlConnection, SELLETOCommon.mGlob.GetSQLTablesPrefixName(ResourceName, TimeStampName) & "tblComparison") = False Then
                ' Sno is a plain Integer column with no identity, so any row numbering must come
                ' from whoever inserts the rows.
                ObjSqlConnection.Execute("Create Table [" & SELLETOCommon.mGlob.GetSQLTablesPrefixName(ResourceName, TimeStampName) & "tblComparison] (Category nvarchar(255), Property nvarchar(255), Value1 nvarchar(max), Value2 nvarchar(max), Value3 nvarchar(max), Value4 nvarchar(max), Value5 nvarchar(max), Value6 nvarchar(max), Sno Integer)", , 128S)
            End If
        Catch e As Exception
            ' Any failure skips the remaining table creations and is only logged, not rethrown.
            SELLETOCommon.mGlob.WriteToLog(Err.Number, Err.Description, MODULE_NAME, "MakeDefaultScheduleSQLTables")
        End Try
    End Sub

End Class
