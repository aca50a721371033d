' Runs an SQL query against a Jet database file over OLE DB and either passes the result table to
' a report viewer object, which opens a viewer window or an export dialog, or copies it row by row
' into a grid control. Both query routines open their connection through OpenOLEDBConnection and
' release it through CloseOLEDBConnection. While they work, LockWindowUpdate freezes redrawing of
' the target window and is called with 0 afterwards to release it. MergeSelectedRowex is a
' cell-painting helper that draws a run of equal values in one column so it looks like a single
' merged cell.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports ADODB.OleDb
Imports System.data
Imports System.data.SqlClient

Partial Module mGlob

    ''' <summary>
    ''' Returns True only when the viewer loads in window mode, or when it loads and
    ''' ShowExportDialog returns True in the other mode. IsViewerStarted holds -1 for success and 0
    ''' otherwise, and the Finally block converts it to the Boolean result. Any exception is logged
    ''' and gives False.
    ''' </summary>
    Public Function ShowReportViewerEX(ByVal ObjFrm As Object, ByVal strQuery As String, ByVal strDBFullPath As String, ByVal iReportViewerShowType As ReportViewerShowTypeEnum, Optional ByVal FieldDisplayName As String = "", Optional ByVal strDomainName As String = "Nothing", Optional ByVal strHostName As String = "Nothing") As Boolean
        Dim RS As OleDbDataAdapter = Nothing
        Dim OLEDBConnection As OleDbConnection = Nothing
        Dim strTemp As String = String.Empty
        Dim IsViewerStarted As Short = 0
        Dim datSet As DataSet = Nothing
        Dim CN As Object = Nothing
        Dim RecCount As Integer = Nothing
        Dim vObj_Column As Object = New Object
        Dim ReportHeading As String = ""
        Dim VObj_ARKReportViewer As Pelvera.ReportViewer.Manager.Main = Nothing
        Dim ColHeadings() As String = Nothing

        Try
            Dim blnTrialEvalVersion As Boolean = (gFennodexEvalType = FennodexEvaltype.FennodexEvalTypeEval)
            Dim blnEvalVersion As Boolean

            blnEvalVersion = blnTrialEvalVersion
            ' ObjFrm is late bound under Option Strict Off, so it must expose ReportHeaderName and
            ' Handle. A missing member throws, and the Catch block turns that into False.
            ReportHeading = ObjFrm.ReportHeaderName

            ' This exit comes before the cursor change and the redraw lock, so nothing needs
            ' undoing. Leaving the Try still runs Finally, which returns False.
            If ISEmpty(strQuery) = True Then GoTo Exit_Function

            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            LockWindowUpdate(ObjFrm.Handle.ToInt32)
            CheckEval(False)
            Dim blnUsedFOrReporting As Boolean = False
            ' This flag is the inverse of GB_FullVersion. Only the export path passes it as the
            ' sixth constructor argument; the window path passes the evaluation flag in that
            ' position.
            If GB_FullVersion = True Then
                blnUsedFOrReporting = False
            Else
                blnUsedFOrReporting = True
            End If

            If OpenOLEDBConnection(OLEDBConnection, strDBFullPath) = True Then
                RS = New OleDbDataAdapter(strQuery, OLEDBConnection)

                datSet = New DataSet

                RS.Fill(datSet, "ResultTable")
                ' Err is cleared here so that the Catch block's log entry reflects the exception
                ' that was actually caught. Catch fills Err from that exception.
                Err.Clear()
                If ISEmpty(FieldDisplayName) = False Then
                    ' FieldDisplayName is tab separated and its first element is skipped, so
                    ' element i renames column i-1. For example, vbTab & "Name" & vbTab & "Size"
                    ' splits into {"", "Name", "Size"} and renames columns 0 and 1. More names
                    ' than columns, or a duplicate name, throws and is caught.
                    ColHeadings = FieldDisplayName.Split(vbTab)
                    For RecCount = 1 To ColHeadings.GetLength(0) - 1
                        datSet.Tables("ResultTable").Columns(RecCount - 1).ColumnName = ColHeadings(RecCount)
                    Next
                End If

                ' The two constructor calls differ only in the sixth argument and in the pattern
                ' of Boolean flags that follow the 10.
                If iReportViewerShowType = ReportViewerShowTypeEnum.ShowReportViewWindow Then
                    If blnEvalVersion = True Then
                        ShowEvalMessageForPrint()
                    End If
                    VObj_ARKReportViewer = New Pelvera.ReportViewer.Manager.Main("Admin Report Kit for Windows Enterprise", VersionNumber, "SELLETO", CurrentPath("", False), CurrentPath("SELLETOErrorLog.Log", True), blnEvalVersion, gstrLicenseDisplayName, 10, True, False, True, False)
                Else
                    VObj_ARKReportViewer = New Pelvera.ReportViewer.Manager.Main("Admin Report Kit for Windows Enterprise", VersionNumber, "SELLETO", CurrentPath("", False), CurrentPath("SELLETOErrorLog.Log", True), blnUsedFOrReporting, gstrLicenseDisplayName, 10, False, True, True, False)

                End If
                ' Colons, slashes and equals signs in the heading become dashes before the heading
                ' is added. For example, "Files: C:/x" becomes "Files- C--x".
                ReportHeading = ReportHeading.Replace(":", "-")
                ReportHeading = ReportHeading.Replace("/", "-")
                ReportHeading = ReportHeading.Replace("=", "-")
                VObj_ARKReportViewer.AddReportHeader("Report Name", ReportHeading)
                Dim SMTP_TEST_REPORT_SERVER As Boolean

                ' The literal "Nothing" acts as the unset marker, and the extra header is omitted
                ' only when both arguments keep it. To get the Server header, a caller must pass
                ' an empty domain string. Leaving the domain at its default while supplying a host
                ' adds a Domain header that reads Nothing.
                SMTP_TEST_REPORT_SERVER = strDomainName = "Nothing" And strHostName = "Nothing"

                If SMTP_TEST_REPORT_SERVER = False Then
                    If strDomainName <> "" Then
                        VObj_ARKReportViewer.AddReportHeader("Domain ", strDomainName)
                    Else
                        VObj_ARKReportViewer.AddReportHeader("Server ", strHostName)
                    End If

                End If

                If VObj_ARKReportViewer.CreateReportUsingDataTable(datSet.Tables("ResultTable")) = True Then
                    If iReportViewerShowType = ReportViewerShowTypeEnum.ShowReportViewWindow Then
                        If VObj_ARKReportViewer.LoadReportViewer() = True Then
                            IsViewerStarted = -1
                        End If

                    Else
                        If VObj_ARKReportViewer.LoadReportViewer() = True Then
                            If VObj_ARKReportViewer.ShowExportDialog() = True Then
                                IsViewerStarted = -1
                            End If
                        End If
                    End If
                End If

            End If

            ' This runs even when opening failed. In that case CloseOLEDBConnection swallows
            ' whatever error the unopened or Nothing connection raises.
            CloseOLEDBConnection(OLEDBConnection)
            LockWindowUpdate(0)

        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "ShowReportViewer")
            IsViewerStarted = 0
            CloseOLEDBConnection(OLEDBConnection)
            LockWindowUpdate(0)
        Finally
            ' A Short of -1 converts to True and 0 converts to False. IsViewerStarted stays 0 on
            ' every path that does not reach a successful load.
            VObj_ARKReportViewer = Nothing
            ShowReportViewerEX = IsViewerStarted
        End Try

Exit_Function:

    End Function



    ''' <summary>
    ''' Copies the query result into the late-bound grid Grd. Headers come from the column captions
    ''' or, when given, from the tab-separated AStr_GrdHeader with its first element skipped. On
    ''' Error GoTo sends each failure to the handler, which logs it and resumes at the next
    ''' statement, so one bad cell does not stop the fill.
    ''' </summary>
    Public Sub FillDGrid(ByRef Grd As Object, ByRef AStr_Query As String, ByRef AStr_DbFullPath As String, Optional ByRef AStr_GrdHeader As String = "", Optional ByRef blnMergeCol2 As Boolean = False, Optional ByRef blnClearGrid As Boolean = True)
        'Code to fill Data Grid
        On Error GoTo ErrorHandler

        Dim RS As OleDbDataAdapter = Nothing
        Dim OLEDBConnection As OleDbConnection = Nothing
        Dim strTemp As String = String.Empty
        Dim IsViewerStarted As Short = 0
        Dim CN As Object = Nothing
        Dim RecCount As Integer = Nothing
        Dim vObj_Column As Object = New Object
        Dim gRow As System.Data.DataRow
        Dim dataSet As System.Data.DataSet = Nothing
        Dim Col_Count As Integer
        Dim ProgressCtrl1 As FennodexProgressControl = Nothing
        Dim temp() As String = Nothing
        Dim GrdPrint As Object
        Dim NoValue As String
        Dim fUserName As Boolean = False
        Dim fSecurity As Boolean = False
        Dim blnRowValue As Boolean

        Grd.Parent.Refresh()

        If OpenOLEDBConnection(OLEDBConnection, AStr_DbFullPath) = True Then

            RS = New OleDbDataAdapter(AStr_Query, OLEDBConnection)

            dataSet = New DataSet

            ' Redrawing of the grid stays frozen while rows are added. It is released after the
            ' loop or in the error handler.
            LockWindowUpdate(Grd.Handle.ToInt32)

            RS.Fill(dataSet, "ResultTable")

            mdiARK.ShowPbar()

            ' The progress control is created only when rows exist. With zero rows the For Each
            ' loop never runs, so the control left as Nothing is never touched.
            If dataSet.Tables("ResultTable").Rows.Count > 0 Then
                mdiARK.msg.Text = "Displaying details"
                ProgressCtrl1 = New FennodexProgressControl
                ProgressCtrl1.Initialize()
                ProgressCtrl1.Maximum = dataSet.Tables("ResultTable").Rows.Count
            End If

            GrdPrint = Grd


            ' When blnClearGrid is False, the existing columns and headers are kept and new rows
            ' are appended after the existing ones.
            If blnClearGrid = True Then
                With Grd
                    .ColumnCount = 0
                End With
            End If
            If blnClearGrid = True Then
                If ISEmpty(AStr_GrdHeader) = True Then
                    GrdPrint.ColumnCount = dataSet.Tables("ResultTable").Columns.Count
                Else
                    ' This count is provisional, because the Split branch below resets it. For
                    ' example, with vbTab & "A" & vbTab & "B", Occurs gives 2 tabs, so the count
                    ' is 3 here. It then becomes 2, the number of names after the empty leading
                    ' element.
                    GrdPrint.ColumnCount = Occurs(AStr_GrdHeader, vbTab) + 1
                End If
                If ISEmpty(AStr_GrdHeader) = True Then
                    For i As Integer = 0 To GrdPrint.ColumnCount - 1
                        GrdPrint.Columns(i).HeaderText = dataSet.Tables("ResultTable").Columns(i).Caption

                        ' The "User Name" and "Security" columns are detected only on the two
                        ' Resources tabs and only when headers come from captions. With supplied
                        ' headers both flags stay False, so every row gets a regular font.
                        If GObj_DataHandler.GStr_Tab = "Resources-Folders" Or GObj_DataHandler.GStr_Tab = "Resources-Files" Then
                            If fUserName = False Then
                                fUserName = dataSet.Tables("ResultTable").Columns(i).Caption = "User Name"
                            End If
                            If fSecurity = False Then
                                fSecurity = dataSet.Tables("ResultTable").Columns(i).Caption = "Security"
                            End If

                        End If
                    Next
                Else
                    temp = AStr_GrdHeader.Split(vbTab)
                    GrdPrint.ColumnCount = temp.GetLength(0) - 1

                    For i As Int16 = 1 To temp.GetLength(0) - 1
                        GrdPrint.Columns(i - 1).HeaderText = temp(i)

                    Next
                End If
            End If

            With Grd
                .AllowUserToAddRows = False
            End With

            For Each gRow In dataSet.Tables("ResultTable").Rows
                mdiARK.msg.Text = "Displayed " & ProgressCtrl1.Value & " of " & ProgressCtrl1.Maximum
                ' AllowUserToAddRows was set to False, so there is no placeholder row and RowCount
                ' - 1 is always the row just added.
                GrdPrint.RowCount = GrdPrint.RowCount + 1
                blnRowValue = False

                ' When both columns exist, the Security check overwrites the User Name result. For
                ' example, User Name "Same as parent" with Security "Full" yields False.
                If GObj_DataHandler.GStr_Tab = "Resources-Folders" Or GObj_DataHandler.GStr_Tab = "Resources-Files" Then
                    If fUserName = True Then
                        blnRowValue = gRow.Item("User Name") = "Same as parent"
                    End If
                    If fSecurity = True Then
                        blnRowValue = gRow.Item("Security") = "Same as parent"
                    End If
                End If

                ' Cells are filled by position: grid column i takes result column i, and Nvl turns
                ' database nulls into "". If the grid has more columns than the result, gRow.Item
                ' fails and the handler skips that cell.
                For iCount As Integer = 0 To GrdPrint.ColumnCount - 1
                    GrdPrint.Rows(GrdPrint.RowCount - 1).Cells(iCount).Value = CStr(Nvl(gRow.Item(iCount), ""))
                    ' The cell to the right of the "Sub-Folders" column is set bold or regular
                    ' according to the row flag. Setting CurrentCell also moves the grid's
                    ' selection onto that cell.
                    If GrdPrint.Columns(iCount).HeaderText = "Sub-Folders" Then
                        GrdPrint.CurrentCell = GrdPrint.Rows(GrdPrint.RowCount - 1).Cells(iCount + 1)
                        If blnRowValue = True Then
                            GrdPrint.CurrentCell.Style.Font = New Drawing.Font(Windows.Forms.Control.DefaultFont, Drawing.FontStyle.Bold)
                        Else
                            GrdPrint.CurrentCell.Style.Font = New Drawing.Font(Windows.Forms.Control.DefaultFont, Drawing.FontStyle.Regular)
                        End If
                    End If

                Next

                ProgressCtrl1.Increment()

            Next
            GrdPrint = Nothing

            LockWindowUpdate(0)
        End If

        Grd.Refresh()

        ' Every branch makes the column headers visible, whatever the row count.
        If Grd.RowCount = 2 And gObj_DataHandler.gstr_resource <> "Reports" Then
            If Grd.RowCount > 1 Then
                Grd.ColumnHeadersVisible = True
            End If
        ElseIf Grd.RowCount >= 1 Then
            Grd.ColumnHeadersVisible = True
        Else
            Grd.ColumnHeadersVisible = True
        End If

        mdiARK.HidePbar()

        CloseOLEDBConnection(OLEDBConnection)

        If Not RS Is Nothing Then RS.Dispose() : RS = Nothing
        If Not dataSet Is Nothing Then dataSet.Dispose() : dataSet = Nothing
        If Not temp Is Nothing Then temp = Nothing
        ProgressCtrl1 = Nothing
        Exit Sub

' Every error that reaches here resumes at the statement after the failing one. Error 3265 is
' logged once; other numbers are logged a second time under MODULE_NAME. The redraw lock is
' released on the first error, so later grid updates repaint as they happen.
ErrorHandler:
        WriteToLog(Err.Number, Err.Description, "mGolb", "FillDGrid")
        LockWindowUpdate(IntPtr.Zero)
        If Err.Number <> 0 Then
            If Err.Number = 3265 Then
                Resume Next
            End If
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "FillGrid")
            Resume Next
        End If
        LockWindowUpdate(0)
        CloseOLEDBConnection(OLEDBConnection)

    End Sub

    ''' <summary>
    ''' The connection is taken ByRef so that the caller's variable is set to Nothing. An open
    ''' connection is closed and disposed by the first check. An unopened one is handled by the
    ''' second check. A Nothing argument throws on State, and the empty Catch swallows that along
    ''' with any other error.
    ''' </summary>
    Public Sub CloseOLEDBConnection(ByRef dbConnection As ADODB.OleDb.OleDbConnection)
        Try
            If dbConnection.State = ConnectionState.Open Then
                dbConnection.Close()
                dbConnection.Dispose()
                dbConnection = Nothing
            End If

            If Not dbConnection Is Nothing Then dbConnection.Close() : dbConnection.Dispose() : dbConnection = Nothing
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' The connection string is built from the file path with the Jet 4.0 provider. The function
    ''' returns True only after Open succeeds. On failure it returns False, but dbConnection may
    ''' still hold the unopened object, which callers pass to CloseOLEDBConnection.
    ''' </summary>
    Public Function OpenOLEDBConnection(ByRef dbConnection As ADODB.OleDb.OleDbConnection, ByVal DataSource As String) As Boolean
        OpenOLEDBConnection = False

        Try
            dbConnection = New ADODB.OleDb.OleDbConnection("Provider = Microsoft.jet.oledb.4.0; data source = " & DataSource)
            dbConnection.Open()
            OpenOLEDBConnection = True
        Catch ex As Exception
            OpenOLEDBConnection = False
        End Try

    End Function

    ''' <summary>
    ''' Meant to be called from a CellPainting handler for the chosen column. The bottom border is
    ''' drawn only where the next row's value differs, and text only where the previous row's value
    ''' differs. For example, values A, A, B in rows 0 to 2 show "A" once with no line between rows
    ''' 0 and 1, then a line under row 1 and "B" in row 2. A Nothing value in a neighbouring row
    ''' makes ToString fail, and On Error Resume Next carries on to the next statement.
    ''' </summary>
    Public Sub MergeSelectedRowex(DataGridView As DataGridView, ColumnIndex As Integer, e As DataGridViewCellPaintingEventArgs)
        On Error Resume Next
        ' RowIndex -1 is the header row, which is left to default painting.
        If (((((e.ColumnIndex = ColumnIndex) AndAlso (e.RowIndex <> -1)))) = True) Then
            Using gridLineBrush As Brush = New SolidBrush(DataGridView.GridColor),
               backColorBrush As Brush = New SolidBrush(e.CellStyle.BackColor)
                Using gridLinePen As Pen = New Pen(gridLineBrush)
                    ' Erase the cell.
                    e.Graphics.FillRectangle(backColorBrush, e.CellBounds)
                    ' Draw the bottom border of the sub-total cell.
                    If (((e.RowIndex < (DataGridView.Rows.Count - 1)) _
               AndAlso (DataGridView.Rows(e.RowIndex + 1).Cells(ColumnIndex).Value.ToString() <> e.Value.ToString()))) Then
                        e.Graphics.DrawLine(gridLinePen, e.CellBounds.Left, _
                           e.CellBounds.Bottom - 1, e.CellBounds.Right - 1, _
                           e.CellBounds.Bottom - 1)
                    End If

                    ' Draw the right border of the sub-total cell.
                    e.Graphics.DrawLine(gridLinePen, e.CellBounds.Right - 1, _
                       e.CellBounds.Top, e.CellBounds.Right - 1, _
                       e.CellBounds.Bottom)

                    ' Draw the subtotal value if this is not a 
                    ' repeated subtotal.
                    If (e.Value IsNot Nothing) Then
                        ' Row 0 always draws its value because there is no previous row to compare
                        ' with.
                        If (((e.RowIndex <= 0) _
                      OrElse (DataGridView.Rows(e.RowIndex - 1).Cells(ColumnIndex).Value.ToString() <> e.Value.ToString()))) Then
                            e.Graphics.DrawString(CStr(e.Value), e.CellStyle.Font, Brushes.Black, _
                                e.CellBounds.X + 2, e.CellBounds.Y + 5, StringFormat.GenericDefault)
                        Else
                            ' This is a repeated subtotal value, so don't
                            ' draw the value.
                        End If

                    End If
                    ' Marking the event handled stops the grid's default painting from overwriting
                    ' what was drawn here.
                    e.Handled = True
                End Using
            End Using
        End If
    End Sub

End Module
