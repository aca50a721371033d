Friend Class frmConnectionProperties
    Inherits System.Windows.Forms.Form
#Region "Global Constants/variable declaration"

    'Module Name Constant
    Private Const MODULE_NAME As String = "SELLETO-frmConnectionProperties"

    'Other Constants
    Private Const MAX_COLS As Short = 2
    Private Const WIDTH_OFFSET As Short = 250
    Private Const DEFAULT_HEADER As String = "Domain Name" & vbTab & "Server Name"

    'These values are used for displaying host list on the form
    Public gstrReportTitle As String
    Public gstrReportID As String
    Public gstrTaskName As String
    Public gTaskType As TaskTypeEnum
    Public gblnIsForSchdule As Boolean
    Public gCurrentAction As ReportInfo.PowerExportActionEnum
    Private blnOnlyDomainReport As Boolean 'This variable is use to chk whether the report is only for domain
    Private blnFormActivated As Boolean
    Private PermReportObjectType As ObjectTypeEnum
    Private lngTitleBarHeight As Integer
    Private Const HYPERLINK_COL_WIDTH As Short = 1750
    Private miHyperlinkColIndex As Short = -1
#End Region

#Region "Private Methods/Functions"


    Private Sub SetAsHyperlinkColumn(ByVal iRowIndex As Short, ByVal iColIndex As Short)
        'This function makes the cell whose row and column indexes are passed look like a hyperlink

        With Me.flxHosts
            ' Formatting is applied only when the row and column indexes are at or past the last
            ' row and last column. Any earlier row or column returns here unstyled, so callers
            ' pass the last cell.
            If .RowCount - 1 > iRowIndex Then
                Exit Sub
            End If

            If .ColumnCount - 1 > iColIndex Then
                Exit Sub
            End If
            Dim HyperlinkColumn As Short = .ColumnCount - 1

            'Sets the fore color and text for the cell in the row
            Me.flxHosts.Rows(iRowIndex).Cells(iColIndex).Style.ForeColor = Color.Blue
            ' The underlined font is built from Control.DefaultFont, not from the grid's Tahoma
            ' row style, so the link cell can differ in face and size from its neighbours.
            Me.flxHosts.Rows(iRowIndex).Cells(iColIndex).Style.Font = New Font(DefaultFont, FontStyle.Underline)
        End With
    End Sub

    Private Sub PrepareLoadHostsForReport(ByRef strDBName As String, ByRef strTaskName As String, ByRef blnForSchedule As Boolean, ByRef strReportID As String, ByRef blnOnlyDomainReport As Boolean)

        Dim lngRetVal As Short 'Variable for getting host input option data
        Dim eProfileType As ScanProfileTypeEnum
        Dim strProfName As String = ""

        ' For a scheduled report the task name is passed as Nothing, so the host option is looked
        ' up by report ID alone.
        If blnForSchedule = True Then
            lngRetVal = GetReportHostInputOption(strReportID, Nothing, blnForSchedule, strProfName, eProfileType)
        Else
            lngRetVal = GetReportHostInputOption(strReportID, strTaskName, blnForSchedule, strProfName, eProfileType)
        End If

        ' For the database option this only resets the headers and loads no rows. Any other
        ' returned option leaves the grid unchanged.
        If lngRetVal = ReportHostInputOptionEnum.HostInputOptionFromNetwork Then
            'Setting data grid...
            SetGridProperties(True, DEFAULT_HEADER, 2)
        ElseIf lngRetVal = ReportHostInputOptionEnum.HostInputOptionFromScanProfile Then
            LoadAppliedScanProfileForReport(strReportID, strProfName, eProfileType)
        End If
    End Sub

    Private Sub LoadAppliedScanProfileForReport(ByRef strReportName As String, ByRef strProfileName As String, ByRef ProfileType As ScanProfileTypeEnum)
        'Load the applied scan profile for the selected report in the datagridview
        'Only one row is loaded - the name of the scan profile

        On Error GoTo ErrHandler

        'Set the grid properties
        SetGridProperties(True, "Applied Scan Profile" & vbTab & "Servers/Domains", 2)
        ' SetGridProperties never clears rows, so this appends after any rows already in the grid.
        Me.flxHosts.RowCount += 1
        Me.flxHosts.Rows(Me.flxHosts.RowCount - 1).Cells(0).Value = strProfileName
        Me.flxHosts.Rows(Me.flxHosts.RowCount - 1).Cells(1).Value = "Click here to preview"
        SetAsHyperlinkColumn(Me.flxHosts.RowCount - 1, Me.flxHosts.ColumnCount - 1)
        ' Recorded so CellContentClick knows which column opens the preview. If an error is raised
        ' earlier in this method, it is logged here and not rethrown, and the index keeps its old
        ' value.
        miHyperlinkColIndex = Me.flxHosts.ColumnCount - 1
        Exit Sub

ErrHandler:
        WriteToLog(Err.Number, Err.Description, MODULE_NAME, "LoadAppliedScanProfileForReport")

    End Sub

#End Region

#Region "Form Event Functions"
    Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
        'PURPOSE: This SUB procedure is called on clicking the close command button
        'It closes this form
        'ARGUMENTS: None
        'RETURNS: Nothing

        'Close this form
        Me.Close()
    End Sub

    Private Sub frmReportHosts_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Activated
        'PURPOSE: This SUB procedure is called whenever this form gets activated
        'ARGUMENTS: None
        'RETURNS: Nothing

        'Changing cursor back to default
        System.Windows.Forms.Cursor.Current = Cursors.Default
    End Sub

    Private Sub frmReportHosts_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Load
    End Sub

#End Region

#Region "Grid Preparation function"

    Private Sub SetGridProperties(ByRef blnResetGrid As Boolean, Optional ByRef strGridHeader As String = DEFAULT_HEADER, Optional ByRef iNumCols As Short = MAX_COLS)
        'PURPOSE: Set all the grid properties like width header text, alignment etc
        'ARGUMENTS: strGridHeader - Tab seperated string containing header text of all coloumns
        'RETURNS: Nothing

        Dim i As Short, arrTempArray() As String


        With flxHosts
            ' Existing rows are kept when the column count changes. The header string must not
            ' split into more fields than iNumCols, or indexing Columns(i) fails. Fewer fields
            ' leave the remaining headers as they were. For example, "Folder Path", "Include
            ' sub-folders" and "Folder level" fill exactly the 3 columns.
            .ColumnCount = iNumCols

            If blnResetGrid Then
                .DefaultCellStyle.WrapMode = DataGridViewTriState.True
                arrTempArray = strGridHeader.Split(CType(vbTab, Char))

                For i = 0 To arrTempArray.GetLength(0) - 1
                    .Columns(i).HeaderText = arrTempArray(i)
                Next
                arrTempArray = Nothing
            End If
        End With
    End Sub

#End Region

#Region "Public Methods/Function"


    Private Sub LoadUserAndGroupAccountsForReportFromDB(ByRef strDBName As String, ByRef strTaskName As String, ByRef strReportID As String)

        Dim objRs, objDBConnection As Object
        Dim strSQL As String
        objRs = Nothing : objDBConnection = Nothing

        'Set the grid properties
        SetGridProperties(True, "Account Name", 1)

        ' Grid painting is suspended until LockWindowUpdate(0) at the end of this method.
        LockWindowUpdate(Me.Handle.ToInt32)

        ' Len returns a number used as a Boolean. A blank or all-space task name filters by report
        ' ID only, while any other name filters by both task name and report ID.
        If Len(Trim(strTaskName)) Then
            strSQL = "Select [Account Name] from [tblAccountsList] where [TaskName] = " & Quotes(strTaskName) & " And [ReportID] = " & Quotes(strReportID)
        Else
            strSQL = "Select [Account Name] from [tblAccountsList] where [ReportID] = " & Quotes(strReportID)
        End If

        'Connect to the database
        objDBConnection = CreateObject("ADODB.Connection")

        If OpenConnection(objDBConnection, strDBName) Then
            'Create a new recordsetobject
            objRs = CreateObject("ADODB.Recordset")

            'Open the recordset
            If OpenRecordSet(objRs, strSQL, objDBConnection, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic) Then
                With objRs
                    'Loop through all the rows in the record set
                    Do While Not .EOF
                        Me.flxHosts.RowCount += 1
                        Me.flxHosts.Rows(Me.flxHosts.RowCount - 1).Cells(0).Value = objRs("Account Name").Value

                        .MoveNext()
                    Loop
                End With

                ' The recordset is closed only if it opened, and the connection only if it
                ' connected.
                CloseRecordset(objRs, True)
            End If
            CloseConnection(objDBConnection)
        End If

        LockWindowUpdate(0)
    End Sub

    Private Sub LoadSharedFoldersForReportFromDB(ByRef strDBName As String, ByRef strTaskName As String, ByRef strReportID As String)
        Dim objRs, objDBConnection As Object
        Dim strSQL As String
        objRs = Nothing : objDBConnection = Nothing

        'Set the grid properties
        SetGridProperties(True, "Folder Path" & vbTab & "Include sub-folders" & vbTab & "Folder level", 3)

        LockWindowUpdate(Me.Handle.ToInt32)

        If Len(Trim(strTaskName)) Then
            strSQL = "Select [Folder Path],[Folder Level], [Include subFolders] from [tblSharedFoldersList] where [TaskName] = " & Quotes(strTaskName) & " And [ReportID] = " & Quotes(strReportID)
        Else
            strSQL = "Select [Folder Path],[Folder Level], [Include subFolders] from [tblSharedFoldersList] where [ReportID] = " & Quotes(strReportID)
        End If

        'Connect to the database...
        objDBConnection = CreateObject("ADODB.Connection")

        If OpenConnection(objDBConnection, strDBName) Then

            'Create a new recordsetobject
            objRs = CreateObject("ADODB.Recordset")

            'Open the recordset
            If OpenRecordSet(objRs, strSQL, objDBConnection, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic) Then
                With objRs

                    'Loop through all the rows in the record set
                    Do While Not .EOF
                        Me.flxHosts.RowCount += 1
                        ' Cells are filled by field name, so the SELECT order need not match the
                        ' grid column order.
                        Me.flxHosts.Rows(Me.flxHosts.RowCount - 1).Cells(0).Value = objRs("Folder Path").Value
                        Me.flxHosts.Rows(Me.flxHosts.RowCount - 1).Cells(1).Value = objRs("Include subfolders").Value
                        ' The level is shown only when sub-folders are included. flAll is shown as
                        ' "All", any other level as its stored value, and "Not Applicable" is
                        ' shown when sub-folders are excluded.
                        If objRs("Include Subfolders").Value = True Then
                            If objRs("Folder Level").Value <> FolderLevelEnum.flAll Then
                                Me.flxHosts.Rows(Me.flxHosts.RowCount - 1).Cells(2).Value = objRs("Folder Level").Value
                            Else
                                Me.flxHosts.Rows(Me.flxHosts.RowCount - 1).Cells(2).Value = "All"
                            End If
                        Else
                            Me.flxHosts.Rows(Me.flxHosts.RowCount - 1).Cells(2).Value = "Not Applicable"
                        End If

                        .MoveNext()
                    Loop

                End With

                CloseRecordset(objRs, True)
            End If

            CloseConnection(objDBConnection)
        End If

        LockWindowUpdate(0)
    End Sub
#End Region

    Private Sub flxHosts_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles flxHosts.CellContentClick
        On Error Resume Next

        ' Header clicks report row -1.
        If e.RowIndex = -1 Then Exit Sub

        If e.RowIndex > -1 Then
            ' The index starts at -1 until a scan profile row is loaded, so before that, no
            ' column click reaches PreviewScanProfile.
            If e.ColumnIndex = miHyperlinkColIndex Then
                ' The profile name is read from column 0 of CurrentRow, which with single full-row
                ' selection is the row just clicked. Any error from the preview is ignored.
                Dim strProfileName As String = Trim(CStr(Me.flxHosts.CurrentRow.Cells(0).Value))
                PreviewScanProfile(strProfileName)
            End If
        End If
    End Sub
    '<summary>
    'Sets the Data source
    '</summary>
    Public Sub SetDataSource(ByVal Items As System.Collections.Generic.Dictionary(Of String, String))

        Try

            Me.SetGridProperties(True, "Properties" & vbTab & "Value", 2)

            ' Rows follow the dictionary's enumeration order and are appended to any existing
            ' rows. An exception, including one from a Nothing dictionary, is swallowed, and the
            ' rows added before it stay.
            For Each sKey As String In Items.Keys
                Dim sValue As String = String.Empty
                Items.TryGetValue(sKey, sValue)
                flxHosts.RowCount = flxHosts.RowCount + 1
                flxHosts.Rows(flxHosts.RowCount - 1).Cells(0).Value = sKey
                flxHosts.Rows(flxHosts.RowCount - 1).Cells(1).Value = sValue

            Next

        Catch Ex As Exception

        End Try
    End Sub
End Class
