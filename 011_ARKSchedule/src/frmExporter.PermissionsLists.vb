' Copies one scheduled report's permission-report settings, stored as rows keyed by task and
' report, from the ARKInfo.src Jet database into the Reports database, and reads that report's
' shared folder paths into an array. Each loader opens both databases and reads source rows
' filtered by mstr_SrcTask and the "Report Name" field of the current mobjScheduledReportsRs row.
' It then writes those rows into the table of the same name in the destination. Every query is
' built through CreateTextCommand, which binds the values to the ? markers in the order they are
' passed. mobjScheduledReportsRs must already be positioned on the wanted report before any loader
' runs.
Option Strict Off
Option Explicit On

Imports ARKDB
Imports Microsoft.VisualBasic.Compatibility
Imports Microsoft.Win32
Imports System.Math
Imports System.IO
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices

Partial Friend Class frmExporter
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Copies account rows with one parameterized INSERT per source row; the Finally block closes
    ''' whatever is still open even when an Open or Execute throws.
    ''' </summary>
    Private Sub LoadSelectedUserAndGroupAccounts()
        Dim objADOConnection As Object
        Dim objADOConnSource As Object
        Dim objADORecordset As Object

        objADOConnection = CreateObject("ADODB.Connection")
        objADOConnSource = CreateObject("ADODB.Connection")
        objADORecordset = CreateObject("ADODB.Recordset")

        objADOConnection = CreateObject("ADODB.Connection")
        objADOConnSource = CreateObject("ADODB.Connection")
        objADORecordset = CreateObject("ADODB.Recordset")

        Try
        ' Open the connection
        objADOConnection.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & CurrentPath("ARKInfo.src", True))
        objADOConnSource.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & gobj_DataHandler.DBName("Reports"))

        ' ADO State is 1 when open and 0 when closed, so the And is nonzero only when both
        ' connections opened.
        If objADOConnection.State And objADOConnSource.State Then

            ' The report filter binds the scheduled report's "Report Name" value as ReportID, and
            ' TaskName comes first to match the order of the ? markers.
            objADORecordset.Open(CreateTextCommand(objADOConnection, "Select * from [tblAccountsList] where TaskName = ? and ReportID = ?", mstr_SrcTask, mobjScheduledReportsRs("Report Name").value), Type.Missing, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
            If objADORecordset.State Then
                Do While Not objADORecordset.EOF
                    ' TaskName is written from mstr_SrcTask, which equals each source row's
                    ' TaskName because of the filter above.
                    CreateTextCommand(objADOConnSource, "Insert into [tblAccountsList] ([TaskName],[ReportID],[ServerName],[Account Name]) " & "values (?,?,?,?)", mstr_SrcTask, objADORecordset("ReportID").value, objADORecordset("ServerName").value, objADORecordset("Account Name").value).Execute()
                    objADORecordset.MoveNext()
                Loop
                objADORecordset.Close()
            End If
            objADOConnection.Close()
        End If

        Finally
            ' State checks keep objects that were already closed, or never opened, from being
            ' closed again here.
            If objADORecordset.State Then objADORecordset.Close()
            If objADOConnection.State Then objADOConnection.Close()
            If objADOConnSource.State Then
                objADOConnSource.Close()
            End If
        End Try

        'Releasing the objects
        objADOConnection = Nothing
        objADORecordset = Nothing
        objADOConnSource = Nothing
    End Sub

    ''' <summary>
    ''' Copies shared-folder rows under On Error Resume Next, so a failing step does not stop the
    ''' routine; execution carries on with the next statement.
    ''' </summary>
    Private Sub LoadSelectedSharedFolders()

        On Error Resume Next
        Dim objADOConnection As Object
        Dim objADOConnSource As Object
        Dim objADORecordset As Object
        Dim objADORecordset1 As Object

        objADORecordset = Nothing
        objADORecordset1 = Nothing

        If OpenConnection(objADOConnection, CurrentPath("ARKInfo.src", True)) Then
            If OpenConnection(objADOConnSource, gobj_DataHandler.DBName("Reports")) Then
                objADORecordset = CreateObject("ADODB.Recordset")
                objADORecordset.CursorLocation = CursorLocationEnum.adUseClient
                objADORecordset.Open(CreateTextCommand(objADOConnection, "SELECT * FROM [tblSharedFoldersList] " & _
                                "WHERE TaskName = ? AND ReportID = ?", _
                                mstr_SrcTask, mobjScheduledReportsRs("Report Name").value), _
                                Type.Missing, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
                If objADORecordset.State Then
                    ' WHERE 1=2 returns no rows but still gives an updatable recordset with the
                    ' table's columns, so AddNew can append without loading the existing rows.
                    If OpenRecordSet(objADORecordset1, "SELECT * FROM [tblSharedFoldersList] " & _
                        "WHERE 1=2", objADOConnSource, CursorTypeEnum.adOpenForwardOnly, _
                        LockTypeEnum.adLockOptimistic, CursorLocationEnum.adUseServer) Then

                        ' Each source row becomes exactly one new destination row, and all seven
                        ' named columns must exist in both tables.
                        While Not objADORecordset.EOF
                            objADORecordset1.AddNew()
                            objADORecordset1("TaskName").Value = objADORecordset("TaskName").Value
                            objADORecordset1("ReportID").Value = objADORecordset("ReportID").Value
                            objADORecordset1("ServerName").Value = objADORecordset("ServerName").Value
                            objADORecordset1("Folder Path").Value = objADORecordset("Folder Path").Value
                            objADORecordset1("Folder Level").Value = objADORecordset("Folder Level").Value
                            objADORecordset1("Include subFolders").Value = objADORecordset("Include subFolders").Value
                            objADORecordset1("DomainName").Value = objADORecordset("DomainName").Value
                            objADORecordset1.Update()
                            objADORecordset.MoveNext()
                        End While
                        CloseRecordset(objADORecordset1, True)
                    End If
                    CloseRecordset(objADORecordset, True)
                End If
                CloseConnection(objADOConnSource)
            End If
            CloseConnection(objADOConnection)
        End If
        ' These checks hand any objects still assigned back to the close helpers as a final
        ' cleanup after the nested path.
        If Not objADORecordset Is Nothing Then CloseRecordset(objADORecordset, True)
        If Not objADORecordset1 Is Nothing Then CloseRecordset(objADORecordset1, True)
        If Not objADOConnection Is Nothing Then CloseConnection(objADOConnection)
        If Not objADOConnSource Is Nothing Then CloseConnection(objADOConnSource)
    End Sub

    ''' <summary>
    ''' Same copy pattern as the shared-folders loader, but only the "Hide Identical Permissions"
    ''' flag is carried per task and report.
    ''' </summary>
    Private Sub LoadFolderPermReportLevelOptions()

        On Error Resume Next
        Dim objADOConnection As Object
        Dim objADOConnSource As Object
        Dim objADORecordset As Object
        Dim objADORecordset1 As Object

        objADORecordset = Nothing
        objADORecordset1 = Nothing

        If OpenConnection(objADOConnection, CurrentPath("ARKInfo.src", True)) Then
            If OpenConnection(objADOConnSource, gobj_DataHandler.DBName("Reports")) Then
                objADORecordset = CreateObject("ADODB.Recordset")
                objADORecordset.CursorLocation = CursorLocationEnum.adUseClient
                objADORecordset.Open(CreateTextCommand(objADOConnection, "SELECT * FROM [tblFolderPermReportLevelOptions] " & _
                                "WHERE TaskName = ? AND ReportID = ?", _
                                mstr_SrcTask, mobjScheduledReportsRs("Report Name").value), _
                                Type.Missing, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
                If objADORecordset.State Then
                    If OpenRecordSet(objADORecordset1, "SELECT * FROM [tblFolderPermReportLevelOptions] " & _
                        "WHERE 1=2", objADOConnSource, CursorTypeEnum.adOpenForwardOnly, _
                        LockTypeEnum.adLockOptimistic, CursorLocationEnum.adUseServer) Then

                        While Not objADORecordset.EOF
                            objADORecordset1.AddNew()
                            objADORecordset1("TaskName").Value = objADORecordset("TaskName").Value
                            objADORecordset1("ReportID").Value = objADORecordset("ReportID").Value
                            objADORecordset1("Hide Identical Permissions").Value = objADORecordset("Hide Identical Permissions").Value
                            objADORecordset1.Update()
                            objADORecordset.MoveNext()
                        End While
                        CloseRecordset(objADORecordset1, True)
                    End If
                    CloseRecordset(objADORecordset, True)
                End If
                CloseConnection(objADOConnSource)
            End If
            CloseConnection(objADOConnection)
        End If
        If Not objADORecordset Is Nothing Then CloseRecordset(objADORecordset, True)
        If Not objADORecordset1 Is Nothing Then CloseRecordset(objADORecordset1, True)
        If Not objADOConnection Is Nothing Then CloseConnection(objADOConnection)
        If Not objADOConnSource Is Nothing Then CloseConnection(objADOConnSource)
    End Sub

    ''' <summary>
    ''' Returns True only when the report has at least one shared folder; only in that case is
    ''' varSharedFoldersList resized and filled, otherwise the caller's value is left untouched.
    ''' </summary>
    Private Function PrepareSharedFoldersList(ByVal strReportID As String, ByVal _
                        strTaskName As String, _
                         ByVal strDBName As String, ByRef varSharedFoldersList As Object) As Boolean

        Dim i As Short
        Dim objADORecordset As Object
        Dim objADOConnection As Object
        Dim blnDataExists As Boolean

        objADOConnection = Nothing
        objADORecordset = Nothing

        objADOConnection = CreateObject("ADODB.Connection")
        objADOConnection.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strDBName)
        blnDataExists = False
        If objADOConnection.State Then
            objADORecordset = CreateObject("ADODB.Recordset")
            ' A client-side cursor is needed so RecordCount holds the real row count instead
            ' of -1.
            objADORecordset.CursorLocation = CursorLocationEnum.adUseClient
            ' Cursor type 0 is forward-only and lock type 1 is read-only; ReportID is bound first,
            ' then TaskName, matching the SQL.
            objADORecordset.Open(CreateTextCommand(objADOConnection, _
                     "Select [Folder Path] from [tblSharedFoldersList] where [ReportID] = ?" & _
                     " And [TaskName] = ?", _
                     strReportID, strTaskName), Type.Missing, 0, 1)
            If objADORecordset.State Then
                If Not objADORecordset.EOF Then
                    ' RecordCount sizes the array exactly; for 3 rows, ReDim to 2 gives indices 0
                    ' through 2.
                    ReDim varSharedFoldersList(objADORecordset.recordcount - 1)
                    blnDataExists = True
                End If
                ' Starting at -1 makes the first increment write index 0, keeping i equal to the
                ' last filled index.
                i = -1
                Do While Not objADORecordset.EOF
                    i = i + 1
                    varSharedFoldersList(i) = objADORecordset("Folder Path").Value
                    objADORecordset.MoveNext()
                Loop
                objADORecordset.Close()
            End If
            objADOConnection.Close()
        End If

        ' False also results when the connection does not open, because blnDataExists stays at its
        ' initial value.
        PrepareSharedFoldersList = blnDataExists
        objADORecordset = Nothing
        objADOConnection = Nothing
    End Function

    ''' <summary>
    ''' Builds a text command (CommandType 1) whose parameters are all input (direction 1)
    ''' wide-string (type 202) values, so numbers and dates are sent through CStr as text.
    ''' </summary>
    Private Function CreateTextCommand(ByVal objADOConnection As Object, ByVal strSQL As String, ByVal ParamArray varValues() As Object) As Object
        Dim objADOCommand As Object
        Dim varValue As Object

        objADOCommand = CreateObject("ADODB.Command")
        objADOCommand.ActiveConnection = objADOConnection
        objADOCommand.CommandText = strSQL
        objADOCommand.CommandType = 1
        ' ParamArray order must match the order of the ? markers, because the parameters are
        ' positional and unnamed.
        For Each varValue In varValues
            ' Nothing and DBNull both become a NULL parameter of size 1; compared with "= ?", a
            ' NULL matches no rows.
            If varValue Is Nothing OrElse IsDBNull(varValue) Then
                objADOCommand.Parameters.Append(objADOCommand.CreateParameter("", 202, 1, 1, DBNull.Value))
            Else
                ' Size is the text length with a floor of 1, so "Sales" gets size 5 and an empty
                ' string gets size 1 instead of 0.
                objADOCommand.Parameters.Append(objADOCommand.CreateParameter("", 202, 1, Math.Max(1, Len(CStr(varValue))), CStr(varValue)))
            End If
        Next
        ' The command is returned without being run, so callers either Execute it or pass it to
        ' Recordset.Open as the source.
        CreateTextCommand = objADOCommand
    End Function

End Class
