' Collects folder-permission report data into the form's grid, renders query results through a
' report viewer manager for export and printing, and stages grid rows in a temporary Access
' database. PrepareFolderPermissionsReport gets a list of folder paths, runs the Reports collector
' over them and fills the grid once per folder, keeping the last query and database file in form
' fields. ShowReportViewerEX opens a Jet OLE DB connection with OpenOLEDBConnection, loads the
' query into a DataSet, then exports or prints it, closing through CloseOLEDBConnection.
' SavePermissionDataInMDBForReportViwer creates a fresh database file with CreateMDB, builds a
' report-specific table and copies the grid rows into it. Failures are caught and turned into
' False results or log entries rather than raised to callers.
Imports ARKManager70

Imports System.Data
Imports System.IO
Imports System.Security.Cryptography
Imports ADODB.OleDb

Partial Friend Class frmExporter
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' PrepareFolderPermissionsReport used in Exporter to collect data for FolderPermissions report
    ''' </summary>
    ''' <param name="strReportID">Type String</param>
    ''' <param name="strTaskName">Type String</param>
    ''' <param name="strDBName">Type String</param>
    Private Sub PrepareFolderPermissionsReport(ByVal strReportID As String, ByVal strTaskName As String, ByVal strDBName As String)
        On Error GoTo ErrHandler
        Dim intCntr As Integer
        Dim clsReports As Object

        Dim bEveryOne As Boolean
        Dim strDBFileName As String
        Dim strQuery As String
        Dim strBuffer() As Object = Nothing

        ' Nothing is collected unless the folder list is prepared successfully; strBuffer is
        ' filled by that call and then handed to Collect.
        If PrepareSharedFoldersList(strReportID, strTaskName, strDBName, strBuffer) Then
            clsReports = New ARKManager70.Reports
            With clsReports
                'For Logging Purpose
                .gobj_DataHandler = gobj_DataHandler
                ' The tab label ties the log entries written during collection to this report ID.
                gobj_DataHandler.GStr_Tab = "Reports-" & strReportID

                ' The collector receives raw window handles of the two text boxes so it can write
                ' status and current-folder text straight into them.
                .PermissionsReportStatusWindowHandle = txtStatus.Handle.ToInt32
                .PermissionsReportFolderNameWindowHandle = txtFolderName.Handle.ToInt32

                ' For these four report IDs the connection manager object is cleared and the text
                ' boxes themselves are passed in, in addition to their handles.
                If strReportID = "Report214" Or strReportID = "Report215" Or _
                strReportID = "Report224" Or strReportID = "Report225" Then
                    .ConnectionMGRObject = Nothing
                    .PermissionReportFolderTexbox_PowerExport = txtStatus
                    .PermissionReportFolderProcessingTexbox_PowerExport = txtFolderName
                End If

                .Collect(strReportID, 0, False, , , , strBuffer)
                strDBFileName = gobj_DataHandler.DBName("Reports")
                For intCntr = 0 To UBound(strBuffer)
                    ' The flag is True only for the first buffer entry (index 0) and False for
                    ' every later folder.
                    bEveryOne = (intCntr = 0)
                    ' Blank or whitespace-only entries are skipped, so they neither change the
                    ' grid nor the remembered query.
                    If Not ISEmpty(Trim(strBuffer(intCntr))) Then
                        ' The folder path must be set before reading .Query, because the query is
                        ' read right after each path is set.
                        .PutUNCFolderPathName(CStr(strBuffer(intCntr)))
                        strQuery = .Query
                        FillDGrid(gobj_DataHandler.GGrid, _
                                    .Query, strDBFileName, _
                                    .GetGridHeader, False, bEveryOne)
                        ' These fields are overwritten on each non-empty entry, so afterwards they
                        ' hold the database name and query of the last folder processed.
                        mstrFolderPermissionsRptDBName = strDBFileName
                        mstrFolderPermissionsRptQuery = strQuery
                    End If
                Next intCntr
            End With
        End If
ExitProc:
        If Not IsNothing(strBuffer) Then
            strBuffer = Nothing
        End If

        clsReports = Nothing
        Exit Sub
ErrHandler:
        ' Any runtime error is logged and control resumes at ExitProc, so the buffer and collector
        ' references are still released.
        WriteToLogFile(ReportExportFolderPath("SELLETOErrorLog.Log"), Err.Number, Err.Description, "Schedule", "PrepareFolderPermissionsReport", Nothing)
        Resume ExitProc
    End Sub
    Private Sub txtFolderName_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtFolderName.TextChanged
        ' The guard skips repaints during form setup; once loaded, Refresh plus DoEvents makes new
        ' text visible even while the caller keeps the UI thread busy.
        If blnfrmLoaded Then
            txtFolderName.Refresh()
            System.Windows.Forms.Application.DoEvents()
        End If
    End Sub
    Private Sub txtStatus_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtStatus.TextChanged
        If blnfrmLoaded Then
            txtStatus.Refresh()
            System.Windows.Forms.Application.DoEvents()
        End If
    End Sub

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' The shared progress control is pointed at this form's progress bar right after the
        ' designer controls exist.
        FennodexProgressControl.ProgBar = fennodexProgBar
    End Sub

    Public Function ShowReportViewerEX(ByVal strReportTitle As String, ByVal StrQuery As String,
            ByVal strDBFullPath As String,
            ByVal strTimeStampFolderPath As String,
            ByVal strExportFormat As String,
            ByVal strDomainORServerName As String,
            ByVal strPrintOption As String,
            ByVal strPrinterName As String,
            Optional ByVal strFieldDisplayNames As String = "",
            Optional ByVal reportname As String = "") As Boolean

        Dim dbConnection As OleDbConnection = Nothing

        Dim dbDataAdapter As OleDbDataAdapter = Nothing

        Dim strUsername As String = String.Empty
        Dim dsArkreports As DataSet = Nothing
        Dim objparam As Object = Nothing
        Dim arkrptparams As New Object
        Dim objReportViewerManager As Pelvera.ReportViewer.Manager.Main = Nothing
        Dim hdrs() As String = Nothing
        Dim blnResult As Boolean = False
        Dim rptHdr As String = ""

        Try
            ' An empty query leaves through Exit Function; the Finally block still runs and
            ' returns False.
            If ISEmpty(StrQuery) Then 'Added to check Nothing string
                Exit Function
            Else
                Cursor.Current = Cursors.WaitCursor
            End If

            If OpenOLEDBConnection(dbConnection, strDBFullPath) Then
                dbDataAdapter = New OleDbDataAdapter(StrQuery, dbConnection)
                dsArkreports = New DataSet
                dbDataAdapter.Fill(dsArkreports, "ResultTable")

                ' Clears any leftover Err state so later Err-based logging does not report a stale
                ' error.
                Err.Clear() 'Sub System error :9 (Subscript out of range)

                If Not ISEmpty(strFieldDisplayNames) Then
                    ' Headers are tab-separated and element 0 is skipped, so hdrs(i) renames
                    ' column i-1. For example, a tab, "Name", a tab, "Path" splits into "",
                    ' "Name", "Path", giving column 0 the name Name and column 1 the name Path.
                    hdrs = strFieldDisplayNames.Split(vbTab)
                    For i As Integer = 1 To hdrs.GetLength(0) - 1
                        dsArkreports.Tables("ResultTable").Columns(i - 1).ColumnName = hdrs(i)
                    Next
                End If

                Err.Clear() 'Property Set can't be executed at this time.
                Dim blnEvalMode As Boolean = False
                CheckEval()
                ' Evaluation mode is whatever CheckEval leaves in gblnFullVersion: not full
                ' version means evaluation mode.
                If Not gblnFullVersion Then
                    blnEvalMode = True
                Else
                    blnEvalMode = False
                End If

                objReportViewerManager = New Pelvera.ReportViewer.Manager.Main("Admin Report Kit for Windows Enterprise", "7.4.1", "SELLETO", Application.StartupPath, ApplicationPath("SELLETOErrorLog.log"), blnEvalMode, "", 10, False, False, True, False)

                ' The Archive format gets no report-name header; every other format gets one.
                If strExportFormat <> "Archive" Then
                    If strExportFormat <> "CSV" Then
                        objReportViewerManager.AddReportHeader("Report Name", strReportTitle)
                    Else
                        objReportViewerManager.AddReportHeader("Report Name", strReportTitle)
                    End If
                End If

                ' The title becomes the exported file name, so ":", "/" and "=" are replaced with
                ' "-". For example, "Perms: A/B=C" becomes "Perms- A-B-C".
                strReportTitle = strReportTitle.Replace(":", "-")
                strReportTitle = strReportTitle.Replace("/", "-")
                strReportTitle = strReportTitle.Replace("=", "-")

                If objReportViewerManager.CreateReportUsingDataTable(dsArkreports.Tables("ResultTable")) Then
                    'loads the interop reportviewer into the windows form.
                    If objReportViewerManager.LoadReportViewer() Then

                        'Exports to different file formats like csv,xml,html and excel.
                        If strExportFormat = "Archive" Then '*ARK-28*
                            ' Archive is exported as CSV into the timestamp folder.
                            objReportViewerManager.[Export](strTimeStampFolderPath, strReportTitle,
                                "CSV", True, "")
                        Else
                            objReportViewerManager.[Export](strTimeStampFolderPath, strReportTitle,
                                strExportFormat, True, "")
                        End If

                        ' Below line is added for maintaining the information in mdb file about reports which is being exported *-ARK7-519*.
                        MaintainHistoryInMDB(strReportTitle, strTimeStampFolderPath, strReportTitle, mstr_SrcTaskType,
                            GetArchive_FormatDetails(strTimeStampFolderPath), strDomainORServerName)
                        ' Success is reported only when the viewer loads and the export and
                        ' history steps complete without throwing.
                        blnResult = True
                    End If
                    ' Printing depends only on the report having been created, not on the viewer
                    ' loading. It uses an empty header, an 8.5 by 11 page and four 0.25 margins.
                    If strPrintOption = "Y" Then
                        'prints the report data
                        objReportViewerManager.PrintReportData(strPrinterName, rptHdr, strReportTitle, strExportFormat, True, False,
                            8.5D, 11D, "", 0.25D, 0.25D, 0.25D, 0.25D)
                    End If
                End If

                ' CloseOLEDBConnection sets the ByRef variable to Nothing, so the Finally check
                ' below skips a second close on the normal path.
                CloseOLEDBConnection(dbConnection)
            End If 'Open Connection
        Catch ex As Exception
            WriteToLogFile(ApplicationPath("SELLETOErrorLog.Log"), Err.Number, Err.Description, "Schedule", "ShowReportViewerEx", "")
            blnResult = False

        Finally
            ' The result is assigned in Finally so both the normal and the exception path return
            ' blnResult.
            ShowReportViewerEX = blnResult
            objReportViewerManager = Nothing
            If (Not dbConnection Is Nothing) Then
                CloseOLEDBConnection(dbConnection)
            End If

        End Try

    End Function

    Public Sub CloseOLEDBConnection(ByRef dbConnection As OleDbConnection)
        Try
            ' If dbConnection is Nothing, this State check throws and the empty Catch swallows it,
            ' so calling with Nothing is harmless.
            If dbConnection.State = ConnectionState.Open Then
                dbConnection.Close()
                dbConnection.Dispose()
                dbConnection = Nothing
            End If

            ' Covers connections that exist but are not Open, for example after a failed Open, so
            ' they are still disposed and cleared.
            If Not dbConnection Is Nothing Then
                dbConnection.Close()
                dbConnection.Dispose()
                dbConnection = Nothing
            End If

        Catch ex As Exception

        End Try
    End Sub

    Public Function OpenOLEDBConnection(ByRef dbConnection As ADODB.OleDb.OleDbConnection,
                             ByVal DataSource As String) As Boolean
        OpenOLEDBConnection = False
        Try
            ' The connection is assigned before Open, so on failure the caller's variable may hold
            ' an unopened connection while the function returns False.
            dbConnection = New OleDbConnection("Provider = Microsoft.jet.oledb.4.0; data source = " & DataSource)    'connect to the Access file 
            dbConnection.Open()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function SavePermissionDataInMDBForReportViwer(ByVal objGrid As DataGridView, ByVal strReportID As String, ByVal strDBPath As String) As Boolean
        Dim intReportNo As Integer
        Dim blnResult As Boolean
        Dim intCol As Integer
        Dim intRow As Integer
        Dim objConn As Object = Nothing
        Dim arrColumns As Object
        Dim objRS As Object = Nothing
        ' The staging file always sits in strDBPath under a fixed name, so each call replaces the
        ' previous file.
        strDBPath = strDBPath & "\TempPermissionForPrint.ark"
        blnResult = False
        Dim strColumns As String
        Dim strCreateQuery As String
        Try
            ' Dir returns an empty string when the file is absent; an existing file is deleted so
            ' CreateMDB can create it anew.
            If Len(Dir(strDBPath)) <> 0 Then Kill(strDBPath)
            strColumns = PrepareCommaSeparatedColumnsListFromGrid(objGrid, True)
            arrColumns = strColumns.Split(",")
            ' The report number is the ID with "Report" removed, for example "Report213" gives
            ' 213. Any number not listed below leaves the function with False.
            If strReportID <> "" Then intReportNo = CInt(Replace(strReportID, "Report", ""))
            If intReportNo = 222 Then
                ' Each table layout must name the same fields as the grid's column headers,
                ' because rows are written by header name.
                strCreateQuery = "Create table [tblPermissions] ([User Name] Text(255), [Folder Path] Text(255), [Sub-Folders] Text(255), [Owner] Text(255), [Security] Text(255), [Inherited] Text(6), [Apply To] Text(255))"
            ElseIf intReportNo = 211 Then
                strCreateQuery = "Create table [tblPermissions] ([Folder Path] Text(255), [Sub-Folders] Text(255), [Owner] Text(255), [User Name] TEXT(255), [Security] Text(255), [Inherited] Text(6), [Apply To] Text(255))"
            ElseIf intReportNo = 223 Then
                strCreateQuery = "Create table [tblPermissions] ([User name] Text(255), [Folder/File Name] Text(255), [Folder/File Type]  Text(35), [Folder/File Path] Text(255), [Owner] Text(255), [Security] Text(255), [Inherited] Text(6), [Apply To] Text(255))"
            ElseIf intReportNo = 212 Then
                strCreateQuery = "Create table [tblPermissions] ([Folder/File Path] Text(255), [Folder/File Name] Text(255),[Folder/File Type] Text(255), [Owner] Text(255), [User Name] Text(255), [Security] TEXT(255), [Inherited] Text(6), [Apply To] Text(255))"
            ElseIf intReportNo = 213 Then
                strCreateQuery = "Create table [tblPermissions] ([Folder Path] Text(255), [Sub-Folders] Text(255), [Owner] Text(255), [User Name] TEXT(255), [Security] Text(255), [Inherited] Text(6), [Apply To] Text(255),[Type(Inherited & Explicit)] memo)"
            ElseIf intReportNo = 224 Then
                strCreateQuery = "Create table [tblPermissions] ([Folder Path] Text(255), [Sub-Folders] Text(255), [Owner] Text(255), [User/Group Name] TEXT(255), [Type (Inherited & Explicit)]memo,[Effective Permissions] memo)"
            ElseIf intReportNo = 214 Then
                strCreateQuery = "Create table [tblPermissions] ([Folder Path] Text(255), [Sub-Folders] Text(255), [Owner] Text(255), [User/Group Name] TEXT(255), [Type (Inherited & Explicit)]memo,[Effective Permissions] memo)"
            ElseIf intReportNo = 215 Then
                strCreateQuery = "Create table [tblPermissions] ([Folder/File Path] Text(255), [Folder/File Name] Text(255),[Folder/File Type] Text(255), [Owner] Text(255), [User/Group Name] Text(255), [Type (Inherited & Explicit)] memo,[Effective Permissions] memo)"
            ElseIf intReportNo = 225 Then
                strCreateQuery = "Create table [tblPermissions] ([Folder/File Path] Text(255), [Folder/File Name] Text(255),[Folder/File Type] Text(255), [Owner] Text(255), [User/Group Name] Text(255), [Type (Inherited & Explicit)] memo,[Effective Permissions] memo)"
            Else
                Exit Function
            End If

            If CreateMDB(strDBPath) Then
                objConn = CreateObject("ADODB.Connection")
                objRS = CreateObject("ADODB.RecordSet")
                If OpenConnection(objConn, strDBPath) Then
                    ' adExecuteNoRecords, since CREATE TABLE returns no rows.
                    objConn.execute(strCreateQuery, , adExecuteNoRecords)
                    ' The 1=2 filter opens an empty recordset on the new table, only as a target
                    ' for AddNew.
                    If OpenRecordSet(objRS, "SELECT * FROM [tblPermissions] WHERE 1=2", objConn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic, CursorLocationEnum.adUseServer) Then
                        For intRow = 0 To objGrid.RowCount - 1
                            Err.Clear()
                            objRS.AddNew()
                            For intCol = 0 To objGrid.ColumnCount - 1
                                ' Grid column intCol is written to the field named by the
                                ' intCol-th header, so header order and grid column order must
                                ' match.
                                objRS(Trim(arrColumns(intCol))) = objGrid.Rows(intRow).Cells(intCol).Value
                            Next
                            objRS.Update()
                            ' A non-zero Err after Update logs the row failure and stops copying
                            ' further rows.
                            If Err.Number <> 0 Then
                                blnResult = False
                                WriteToLogFile(ApplicationPath("SELLETOErrorLog.Log"), Err.Number, Err.Description, "frmBuiltinReport", "SaveInsightDataInMDBForReportViwer", "")
                                Exit For
                            End If
                        Next
                        blnResult = True
                    End If
                End If
            End If
        Catch ex As Exception
            WriteToLogFile(ApplicationPath("SELLETOErrorLog.Log"), Err.Number, Err.Description, "frmBuiltinReport", "SavePermissionDataInMDBForReportViwer", "")
            blnResult = False
        Finally
            ' Connection and recordset are closed in Finally whether or not the copy succeeded.
            CloseConnection(objConn)
            CloseRecordset(objRS, True)
            SavePermissionDataInMDBForReportViwer = blnResult
        End Try
    End Function

    Private Function PrepareCommaSeparatedColumnsListFromGrid_(ByRef GrdData As DataGridView, Optional ByVal blnIncludeSetBrace As Boolean = False) As String
        Dim intCntr As Short
        Dim strColumns As String = Nothing
        ' A grid with no columns yields Nothing.
        If GrdData.ColumnCount > 0 Then
            ' When the flag is False each header is wrapped in square brackets; when True the
            ' headers are joined bare. For example, headers A and B give "[A],[B]" or "A,B".
            If Not blnIncludeSetBrace Then
                strColumns = strColumns & "[" & GrdData.Columns(0).HeaderText & "]"
                For intCntr = 1 To GrdData.ColumnCount - 1
                    strColumns = strColumns & ",[" & GrdData.Columns(intCntr).HeaderText & "]"
                Next
            Else
                strColumns = strColumns & GrdData.Columns(0).HeaderText
                For intCntr = 1 To GrdData.ColumnCount - 1
                    strColumns = strColumns & "," & GrdData.Columns(intCntr).HeaderText
                Next
            End If
        End If
        PrepareCommaSeparatedColumnsListFromGrid_ = strColumns
    End Function

    Public Function CreateMDB(ByVal strPath As String) As Boolean
        On Error GoTo ErrHandler
        CreateMDB = True
        Dim objCatalog As Object = CreateObject("ADOX.Catalog")
        ' ADOX creates a new, empty Jet database file at strPath; any error, such as an existing
        ' file, is logged and the function returns False.
        objCatalog.Create("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strPath)
        objCatalog = Nothing
        Exit Function
ErrHandler:
        WriteToLogFile(ApplicationPath("SELLETOErrorLog.Log"), Err.Number, Err.Description, "Schedule", "CreateMDB", "")
        CreateMDB = False
    End Function

    Public Function Zap(ByVal Astr_TableName As String, ByVal Astr_DbName As String, Optional ByVal astrCondition As String = "") As Boolean
        On Error GoTo ErrHandler
        Dim objConn As Object = CreateObject("ADODB.Connection")
        OpenConnection(objConn, Astr_DbName)
        ' Without a condition every row in the table is deleted; with one, only the matching rows
        ' are deleted.
        objConn.Execute("Delete from " & Astr_TableName & IIf(Len(astrCondition) > 0, " Where " & astrCondition, ""), , adExecuteNoRecords)
        CloseConnection(objConn)
        Return True
ErrHandler:
        ' On any error the connection is closed and False is returned; the error is not logged.
        CloseConnection(objConn)
        Return False
    End Function

    Private Sub frmExporter_FontChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.FontChanged
    End Sub

    Public Function GetAppEvalDomain(ByRef varEvaluationDomain As String) As Boolean
        On Error GoTo ErrHandler
        Dim blnResult As Boolean
        Dim intCount As Short
        Dim objConn As Object = Nothing
        Dim objRS As Object = Nothing
        blnResult = False
        ' The ByRef output is cleared first, so it stays empty when the file or table cannot be
        ' read.
        If varEvaluationDomain <> "" Then
            varEvaluationDomain = ""
        End If
        objConn = CreateObject("ADODB.Connection")
        If OpenConnection(objConn, CurrentPath("ARKevn.dat", True)) Then
            objRS = CreateObject("ADODB.Recordset")
            objRS.CursorLocation = CursorLocationEnum.adUseClient
            ' The table is opened read-only and forward-only, since only the first row is read.
            If OpenRecordSet(objRS, "SELECT * FROM [tblEvalInfo]", objConn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly, CursorLocationEnum.adUseServer) Then
                intCount = 0
                Do While Not objRS.EOF
                    varEvaluationDomain = Nvl(objRS("Domain Name").Value, Nothing)
                    intCount = intCount + 1
                    ' The loop body runs at most once, so only the first row's Domain Name is
                    ' returned.
                    Exit Do
                Loop
                ' True means the recordset opened, even when it had no rows and the domain stays
                ' empty.
                blnResult = True
            End If
        End If
ExitProc:
        CloseRecordset(objRS, True)
        CloseConnection(objConn)
        GetAppEvalDomain = blnResult
        Exit Function
ErrHandler:
        ' Errors are logged and control resumes at ExitProc, so the recordset and connection are
        ' still closed and False is returned.
        WriteToLogFile(ApplicationPath("SELLETOErrorLog.Log"), Err.Number, Err.Description, "Schedule", "GetAppEvalDomain", "Checking Evaluation Domain")
        blnResult = False
        Resume ExitProc
    End Function

End Class
