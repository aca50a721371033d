Option Strict Off
Option Explicit On
''' <summary>
''' Report window of a built-in report (Reports > Built-in Reports and the action pane). It
''' collects the report chosen in frmBRWizard or frmBRWizardForPermission (BRSelectionInfoObject)
''' through ARKManager70.Reports into the Reports database and shows it in Grd1, like the other
''' report windows. mdiARK prints, exports and mails it through ReportViewerSQLQuery,
''' ReportDBName and FieldDisplayName, and for permission reports through the copy that
''' SavePermissionDataInMDBForReportViwer writes.
''' </summary>
Friend Class frmBuiltinReport
    Inherits System.Windows.Forms.Form

    Private Const MODULE_NAME As String = "SELLETO-frmBuiltinReport"

    Public BRSelectionInfoObject As BuiltinReportSelectionInfo
    Private mstrReportHeaderName As String = String.Empty
    Private mstrReportViewerSQLQuery As String = String.Empty
    Private mstrReportDBName As String = String.Empty
    Private mstrFieldDisplayName As String = String.Empty

    Public Property ReportHeaderName() As String
        Get
            ReportHeaderName = mstrReportHeaderName
        End Get
        Set(ByVal Value As String)
            mstrReportHeaderName = Value
        End Set
    End Property

    Public Property ReportViewerSQLQuery() As String
        Get
            ReportViewerSQLQuery = mstrReportViewerSQLQuery
        End Get
        Set(ByVal Value As String)
            mstrReportViewerSQLQuery = Value
        End Set
    End Property

    Public Property ReportDBName() As String
        Get
            ReportDBName = mstrReportDBName
        End Get
        Set(ByVal Value As String)
            mstrReportDBName = Value
        End Set
    End Property

    ''' <summary>
    ''' Tab-separated column headings of the report, starting with a tab, e.g. "&lt;tab&gt;Domain&lt;tab&gt;Server Name".
    ''' </summary>
    Public Property FieldDisplayName() As String
        Get
            FieldDisplayName = mstrFieldDisplayName
        End Get
        Set(ByVal Value As String)
            mstrFieldDisplayName = Value
        End Set
    End Property

    Private Sub frmBuiltinReport_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Me.Text = "Built-in Reports - " & BRSelectionInfoObject.ReportName
        lblReportName.Text = BRSelectionInfoObject.ReportName
        ReportHeaderName = BRSelectionInfoObject.ReportName
        SetDataHandler(Me, "Reports")
        GI_ActiveWindows = GI_ActiveWindows + 1
    End Sub

    Private Sub frmBuiltinReport_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
        FormActivate(Me, "Reports")
    End Sub

    ''' <summary>
    ''' Collects the report and fills the grid. With blnRefresh the stored results of the targets
    ''' are collected again.
    ''' </summary>
    Public Sub Collect(ByVal blnRefresh As Boolean)
        Dim objReports As Object
        Dim strReportID As String
        Dim strDBName As String
        Dim blnFirst As Boolean = True
        On Error GoTo ErrHandler

        Me.Refresh()
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        strReportID = BRSelectionInfoObject.ReportKey
        SetDataHandler(Me, "Reports")
        GObj_DataHandler.CheckDB("Reports")
        strDBName = GObj_DataHandler.DBName("Reports")

        objReports = New ARKManager70.Reports
        objReports.GObj_DataHandler = GObj_DataHandler
        objReports.EnumMode = EnumerationMode
        objReports.ConnectionMGRObject = gobjConnectionMGR
        GObj_DataHandler.GStr_Tab = "Reports-" & strReportID

        If BRSelectionInfoObject.IspermissionReport Then
            ' The folders, accounts and options were stored by the selection dialog. All
            ' folders are collected in one call; the grid is then filled folder by folder.
            objReports.Collect(strReportID, Me.Handle.ToInt32, blnRefresh, , , , BRSelectionInfoObject.SharedFolders)
            For Each objFolder As Object In BRSelectionInfoObject.SharedFolders
                objReports.PutUNCFolderPathName(CStr(objFolder))
                FillDGrid(Grd1, objReports.Query, strDBName, objReports.GetGridHeader, False, blnFirst)
                blnFirst = False
                ReportViewerSQLQuery = objReports.Query
            Next
            FieldDisplayName = String.Empty
        Else
            StoreCriteriaSelections(strReportID, strDBName)
            If BRSelectionInfoObject.Groups Is Nothing Then
                objReports.Collect(strReportID, Me.Handle.ToInt32, blnRefresh, BRSelectionInfoObject.Domains, BRSelectionInfoObject.Servers)
            Else
                ' Each group is collected on its own.
                For Each objGroup As Object In BRSelectionInfoObject.Groups
                    objReports.Collect(strReportID, Me.Handle.ToInt32, blnRefresh, BRSelectionInfoObject.Domains, BRSelectionInfoObject.Servers, New Object() {objGroup})
                Next
            End If
            ' The merge setting must be copied before FillDGrid, which reads gblnSortColumn2.
            mMain.gblnSortColumn2 = objReports.MergeColumn2
            FillDGrid(Grd1, objReports.Query, strDBName, objReports.GetGridHeader, gblnSortColumn2, True)
            ReportViewerSQLQuery = objReports.Query
            FieldDisplayName = objReports.GetGridHeader
        End If
        ReportDBName = strDBName
        SetBuiltinReportDataAvailable(Me)
        objReports = Nothing
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        Exit Sub
ErrHandler:
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        WriteToLog(Err.Number, Err.Description, MODULE_NAME, "Collect")
    End Sub

    ''' <summary>
    ''' Stores the targets and criteria of this report in tblReportConfig, which the report's query
    ''' reads: the domains and servers (without backslashes) as Detail1, and for reports below 300
    ''' the first criteria as Name and the second as Detail.
    ''' </summary>
    Private Sub StoreCriteriaSelections(ByVal strReportID As String, ByVal strDBName As String)
        Dim objDB As Object
        Dim rsReportConfig As Object
        Zap("tblReportConfig", strDBName, "[TaskName] is null")
        objDB = CreateObject("ADODB.Connection")
        If Not OpenConnection(objDB, strDBName) Then Exit Sub
        rsReportConfig = CreateObject("ADODB.Recordset")
        If OpenRecordSet(rsReportConfig, "select * from tblReportConfig", objDB, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic) Then
            With BRSelectionInfoObject
                If CShort(Replace(strReportID, "Report", "")) < 300 Then
                    AddReportConfigRows(rsReportConfig, strReportID, "Name", .Criteria1)
                    AddReportConfigRows(rsReportConfig, strReportID, "Detail", .Criteria2)
                End If
                AddReportConfigRows(rsReportConfig, strReportID, "Detail1", .Domains)
                AddReportConfigRows(rsReportConfig, strReportID, "Detail1", .Servers)
            End With
            CloseRecordset(rsReportConfig, True)
        End If
        CloseConnection(objDB)
    End Sub

    Private Sub AddReportConfigRows(ByVal rsReportConfig As Object, ByVal strReportID As String, ByVal strField As String, ByVal varValues() As Object)
        If varValues Is Nothing Then Exit Sub
        For Each objValue As Object In varValues
            If Trim(CStr(objValue & "")) <> "" Then
                rsReportConfig.AddNew()
                rsReportConfig(strField) = IIf(strField = "Detail1", Replace(CStr(objValue), "\", ""), CStr(objValue))
                rsReportConfig("ReportID") = strReportID
                rsReportConfig.Update()
            End If
        Next
    End Sub

    ''' <summary>
    ''' Copies the grid of a permission report into tblPermissions of TempPermissionForPrint.ark,
    ''' one text column per grid column named by its heading, for printing, export and e-mail.
    ''' </summary>
    Public Function SavePermissionDataInMDBForReportViwer(ByVal objGrid As DataGridView) As Boolean
        Dim strDBPath As String = CurrentPath("TempPermissionForPrint.ark", True)
        Dim objCatalog As Object
        Dim objConn As Object = Nothing
        Dim objRS As Object = Nothing
        Dim strColumns As String = String.Empty
        Dim intRow As Integer
        Dim intCol As Integer
        Dim blnResult As Boolean = False
        Try
            ' ADOX Catalog.Create will not overwrite an existing file.
            If Len(Dir(strDBPath)) <> 0 Then Kill(strDBPath)
            objCatalog = CreateObject("ADOX.Catalog")
            objCatalog.Create("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strDBPath)
            objCatalog = Nothing
            For intCol = 0 To objGrid.ColumnCount - 1
                strColumns = strColumns & IIf(intCol = 0, "", ", ") & "[" & objGrid.Columns(intCol).HeaderText & "] Memo"
            Next
            objConn = CreateObject("ADODB.Connection")
            objRS = CreateObject("ADODB.Recordset")
            If OpenConnection(objConn, strDBPath) Then
                objConn.Execute("Create table [tblPermissions] (" & strColumns & ")", , adExecuteNoRecords)
                If OpenRecordSet(objRS, "SELECT * FROM [tblPermissions] WHERE 1=2", objConn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic) Then
                    For intRow = 0 To objGrid.RowCount - 1
                        objRS.AddNew()
                        For intCol = 0 To objGrid.ColumnCount - 1
                            objRS(objGrid.Columns(intCol).HeaderText) = CStr(objGrid.Rows(intRow).Cells(intCol).Value & "")
                        Next
                        objRS.Update()
                    Next
                    blnResult = True
                End If
            End If
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "SavePermissionDataInMDBForReportViwer")
            blnResult = False
        Finally
            CloseRecordset(objRS, True)
            CloseConnection(objConn)
        End Try
        Return blnResult
    End Function

    Private Sub Grd1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Grd1.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Call Grd1.Focus()
            Call mGlob.SetMenuFor("Grid", 0, 0)
            Me.Grd1.ContextMenuStrip = mdiARK.mnuContextMenu
            Me.Grd1.ContextMenuStrip.Show(Me.Grd1, New System.Drawing.Point(e.X, e.Y))
            Me.Grd1.ContextMenuStrip.Close()
        End If
    End Sub

    ''' <summary>
    ''' The collected results are dropped with the window, as the other built-in report wizard
    ''' does, so the next run collects afresh.
    ''' </summary>
    Private Sub frmBuiltinReport_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Call mGlob.FormUnLoad()
        On Error Resume Next
        Kill(GObj_DataHandler.DBName("Reports"))
    End Sub
End Class
