' Exports the results of a report query into files inside a time-stamped folder, can print them,
' and records archive runs. ShowReportViewer opens an ADO connection and a read-only forward-only
' recordset and hands it to the report viewer manager. It then exports in the requested format, or
' as CSV when the format is "Archive". Four effective-permissions reports skip the viewer's CSV
' export and are re-queried through OLE DB and written by ExportasCSVUsingdatatable. A successful
' archive adds a row to tblArchiveHistory through MaintainHistoryInMDB, while CreateXMLFile
' appends a similar row to an XML settings file. Every method catches exceptions and writes them
' to the error log through WriteToLogFile.
Imports System.IO
Imports ADODB.OleDb
Partial Friend Class frmExporter
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Makes sure the settings file exists before CreateXMLFile calls ReadXml on it, by writing the
    ''' empty ARKHIVEEXPORT data set when no file is present.
    ''' </summary>
    Private Sub CheckandCreateSettings(ByVal SettingsFileName As String)
        Dim objDataSet As New DataSet("ARKHIVEEXPORT")
        Try
            ' An existing file is left as it is, so rows added by earlier calls survive.
            If IO.File.Exists(SettingsFileName) = False Then
                objDataSet.WriteXml(SettingsFileName)
            End If

        Catch ex As Exception
            WriteToLogFile(ApplicationPath("SELLETOErrorLog.Log"), Err.Number, Err.Description, "Schedule", "CheckandCreateSettings", "")
        Finally
            objDataSet = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Appends one exportdetails row holding the archive name from mstr_SrcTask, the formatted
    ''' report name, the export path, the root category looked up from the report name, and the
    ''' category name looked up from that root.
    ''' </summary>
    Private Sub CreateXMLFile(ByVal FormattedReportName As String, ByVal ExportPath As String, ByVal orginalreportname As String, ByVal ReportCategory As String, ByVal archiveddate As String, ByVal archievedtime As String)
        Dim objDataset As New DataSet("ARKHIVEEXPORT")
        Dim objDatatable As New DataTable("exportdetails")
        Dim objNewrow As DataRow
        Dim RootCategory As String = String.Empty
        Dim ReportCategoryName As String = String.Empty
        Try
            CheckandCreateSettings(ApplicationPath("ARKWEEXPORTSETTINGS.XML"))

            ' The table is created just above, so each column is added here, and the order of
            ' these adds sets the ordinals 0 to 4 that the row assignments below rely on.
            If objDatatable.Columns.Contains("ArchiveName") = False Then
                objDatatable.Columns.Add("ArchiveName")
            End If
            If objDatatable.Columns.Contains("ServerReportName") = False Then
                objDatatable.Columns.Add("ServerReportName")
            End If
            If objDatatable.Columns.Contains("ExportPath") = False Then
                objDatatable.Columns.Add("ExportPath")
            End If
            If objDatatable.Columns.Contains("ReportName") = False Then
                objDatatable.Columns.Add("ReportName")
            End If
            If objDatatable.Columns.Contains("ReportCategory") = False Then
                objDatatable.Columns.Add("ReportCategory")
            End If
            objNewrow = objDatatable.NewRow()
            objNewrow(0) = mstr_SrcTask.ToString()
            objNewrow(1) = FormattedReportName.ToString()
            objNewrow(2) = ExportPath.ToString()
            ' RootCategory is read back afterwards into column 3 and is also the key for the
            ' category-name lookup that fills column 4.
            GetRootCategory_For_StandardReports(FormattedReportName.ToString(), RootCategory)
            objNewrow(3) = RootCategory.ToString()
            GetCategoryForReports(RootCategory.ToString(), ReportCategoryName)
            objNewrow(4) = ReportCategoryName.ToString()
            objDatatable.Rows.Add(objNewrow)
            objNewrow = Nothing
            ' The file is guaranteed to exist by the CheckandCreateSettings call at the top.
            ' AcceptChanges marks the loaded rows as unchanged before the new row is combined with
            ' them.
            objDataset.ReadXml(ApplicationPath("ARKWEEXPORTSETTINGS.XML"))
            objDataset.AcceptChanges()
            ' On the first run the file holds only the root element, so the new table is attached
            ' as-is. Later runs merge the new row into the exportdetails table that was read from
            ' the file.
            If objDataset.Tables.Contains(objDatatable.TableName) = False Then
                objDataset.Tables.Add(objDatatable)
            Else
                objDataset.Merge(objDatatable)
            End If
            ' The whole data set is rewritten to the file, so each call leaves the file one row
            ' longer.
            objDataset.WriteXml(ApplicationPath("ARKWEEXPORTSETTINGS.XML"))
            Exit Sub
        Catch ex As Exception
            WriteToLogFile(ApplicationPath("SELLETOErrorLog.Log"), Err.Number, Err.Description, "Schedule", "CreateXML File", "")
        Finally
            objDataset = Nothing
            objDatatable = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Builds a report from StrQuery against strDBFullPath and then exports, archives and/or prints
    ''' it. The return value is True only when the viewer loads and, for the four permission reports
    ''' in Archive mode, the CSV export also succeeds.
    ''' </summary>
    Private Function ShowReportViewer(ByVal strReportTitle As String, ByVal StrQuery As String, ByVal strDBFullPath As String, _
        ByVal strTimeStampFolderPath As String, ByVal strExportFormat As String, ByVal strDomainORServerName As String, _
        ByVal strPrintOption As String, ByVal strPrinterName As String, Optional ByVal reportname As String = "") As Boolean

        Dim objConnection As Object = Nothing
        Dim objDBRecordset As Object = Nothing
        Dim objReportviewermanager As Pelvera.ReportViewer.Manager.Main = Nothing
        Dim EmptyString As String = ""
        ShowReportViewer = False
        Dim blnCreateReport As Boolean
        Dim objConnection_1 As OleDbConnection = Nothing
        Dim objDataAdapter As OleDbDataAdapter = Nothing
        Dim ObjDataset As DataSet = Nothing
        Dim blnArchived As Boolean = True
        Try
            ' The jump leaves the Try block, so Finally still runs and sets the result from
            ' blnCreateReport, which is still False.
            If ISEmpty(StrQuery) = True Then GoTo LineCreateReportError
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor


            'Check Eval
            Dim IsDemo As Boolean
            IsDemo = False
            CheckEval()


            ' The flag is read after CheckEval runs and is passed to the manager constructor as
            ' its IsDemo argument.
            If gblnFullVersion = False Then
                IsDemo = True
            Else
                IsDemo = False
            End If


            If OpenConnection(objConnection, strDBFullPath) = True Then

                Err.Clear()
                If OpenRecordSet(objDBRecordset, StrQuery, objConnection, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly, CursorLocationEnum.adUseClient) = True Then

                    objReportviewermanager = New Pelvera.ReportViewer.Manager.Main("Admin Report Kit for Windows Enterprise", _
                            "7.4.1", "SELLETO", Application.StartupPath, ApplicationPath("SELLETOErrorLog.log"), IsDemo, "", 10, False, False, True, False)

                    'Shown in CSV file: the 2 headers, Report Name and Source
                    If strExportFormat <> "Archive" Then
                        objReportviewermanager.AddReportHeader("Report Name", strReportTitle)
                        If ISEmpty(strDomainORServerName) = False Then
                            objReportviewermanager.AddReportHeader("Source", strDomainORServerName)
                        End If
                    End If
                    ' The title becomes the export file name, so these characters are turned into
                    ' dashes. For example, "Users: A/B" becomes "Users- A-B". The four titles
                    ' compared below contain none of these characters, so they still match after
                    ' the replacement.
                    strReportTitle = strReportTitle.Replace(":", "-")
                    strReportTitle = strReportTitle.Replace("/", "-")
                    strReportTitle = strReportTitle.Replace("=", "-")
                    If objReportviewermanager.CreateReportUsingRecordSet(objDBRecordset) = True Then

                        If objReportviewermanager.LoadReportViewer() = True Then
                            If strExportFormat = "Archive" Then
                                'CREATE ARCHIVE BASED ON EXPORT FORMAT

                                If strReportTitle = "List of effective permissions for users and groups on folders" Or strReportTitle = "List of effective permissions for users and groups on files" Or strReportTitle = "List of effective permissions for specific users and groups on folders" Or strReportTitle = "List of effective permissions for specific users and groups on files" Then

                                    ' For these four reports the result starts as False and turns
                                    ' True only when the OLE DB connection opens and
                                    ' ExportasCSVUsingdatatable reports success. Otherwise no
                                    ' history row is written.
                                    blnArchived = False
                                    If OpenOLEDBConnection(objConnection_1, strDBFullPath) = True Then

                                        objDataAdapter = New OleDbDataAdapter(StrQuery, objConnection_1)
                                        ObjDataset = New DataSet()
                                        ' The same query runs again on a second OLE DB connection
                                        ' to the same database. The filled table is named
                                        ' ResultTable so it can be fetched by that name on the
                                        ' next line.
                                        objDataAdapter.Fill(ObjDataset, "ResultTable")


                                        blnArchived = ExportasCSVUsingdatatable(strReportTitle, strTimeStampFolderPath, ObjDataset.Tables.Item("ResultTable"))

                                        CloseOLEDBConnection(objConnection_1)

                                    End If

                                Else
                                    ' Every other archived report is exported by the viewer as
                                    ' CSV, and blnArchived stays True whatever this call does.
                                    objReportviewermanager.Export(strTimeStampFolderPath, strReportTitle, "CSV", True, "")

                                End If
                                If blnArchived = True Then
                                    ' The cleaned title is passed as both the formatted and the
                                    ' original report name. mstr_SrcTaskType goes in as the
                                    ' category, and the folder's format details are stored in the
                                    ' exported-date column.
                                    MaintainHistoryInMDB(strReportTitle, strTimeStampFolderPath, strReportTitle, mstr_SrcTaskType, GetArchive_FormatDetails(strTimeStampFolderPath), strDomainORServerName)
                                End If
                            Else
                                objReportviewermanager.Export(strTimeStampFolderPath, strReportTitle, strExportFormat, True, "")
                            End If
                            ' For non-archive formats blnArchived is still True here, so success
                            ' simply means the viewer loaded.
                            blnCreateReport = blnArchived
                        End If
                        ' Printing depends only on the report having been created, not on
                        ' LoadReportViewer. It uses an 8.5 by 11 page size and four margins of
                        ' 0.25.
                        If strPrintOption = "Y" Then
                            objReportviewermanager.PrintReportData(strPrinterName, EmptyString, strReportTitle, strExportFormat, True, False, CDec(8.5), CDec(11), "", CDec(0.25), CDec(0.25), CDec(0.25), CDec(0.25))
                        End If
                    End If

                End If
                ' On the normal path the recordset and connection are closed here. The Finally
                ' block also closes them whenever the variables are not Nothing.
                CloseRecordset(objDBRecordset, True)
            End If


            CloseConnection(objConnection)

            Exit Function


        Catch ex As Exception
            WriteToLogFile(ApplicationPath("SELLETOErrorLog.Log"), Err.Number, Err.Description, "Schedule", "ShowReportViewer", "")
            ShowReportViewer = False
        Finally
            ' Finally assigns the result last, so the function returns whatever blnCreateReport
            ' holds on every path, including after an exception.
            ShowReportViewer = blnCreateReport
            objReportviewermanager = Nothing
            If objDBRecordset Is Nothing = False Then
                CloseRecordset(objDBRecordset, True)
            End If
            If objConnection Is Nothing = False Then
                CloseConnection(objConnection)
            End If
        End Try
LineCreateReportError:
    End Function
    ''' <summary>
    ''' Writes objtable to Filepath\reportitle.CSV as a banner line with the current time, two blank
    ''' lines, a quoted header row, and then one quoted line per record. The result is True only
    ''' when the end of the Try block is reached; after a logged exception it keeps its default of
    ''' False.
    ''' </summary>
    Public Function ExportasCSVUsingdatatable(ByVal reportitle As String, ByVal Filepath As String, ByVal objtable As DataTable) As Boolean
        Dim FileDetail As String = String.Empty
        Dim FileName As Long = 0
        Dim swWriter As StreamWriter
        Try
            FileName = FreeFile()
            FileDetail = Filepath & "\" & reportitle & ".CSV"
            ' Dir with the read-only, hidden and system attributes checks whether the file already
            ' exists. If it is missing, opening it in Output mode and closing it again creates an
            ' empty file.
            If Len(Dir(FileDetail, vbReadOnly Or vbHidden Or vbSystem)) = 0 Then
                FileOpen(FileName, FileDetail, OpenMode.Output)
                FileClose(FileName)
            End If
            swWriter = New StreamWriter(FileDetail)
            Try
                swWriter.WriteLine(DoubleQuotes("Admin Report Kit for Windows Enterprise (SELLETO) v7.4.1") & Space(1) & "," & Space(1) & DoubleQuotes(Date.Now.ToString))
                ' The vbCrLf text plus WriteLine's own line terminator produces two empty lines
                ' after the banner.
                swWriter.WriteLine(vbCrLf)

                Dim colName As DataColumn
                Dim strColumns As String = String.Empty
                For Each colName In objtable.Columns
                    strColumns = strColumns & DoubleQuotes(colName.ColumnName) & ","
                Next
                ' Only the header's trailing comma is removed. Data rows below keep theirs, so
                ' each data line ends with a comma.
                If strColumns.EndsWith(",") = True Then
                    strColumns = strColumns.Remove(strColumns.Length - 1, 1)
                End If
                swWriter.WriteLine(strColumns)
                For i As Integer = 0 To objtable.Rows.Count - 1
                    Dim strrows As String = String.Empty
                    For j As Integer = 0 To objtable.Columns.Count - 1
                        Dim dataValue As String = String.Empty
                        dataValue = objtable.Rows(i).Item(j).ToString
                        ' Line breaks and commas inside a value are replaced with spaces rather
                        ' than escaped. This keeps each record on one line with a fixed field
                        ' count; for example, "a,b" is written as "a b".
                        If dataValue.Contains(vbCrLf) = True Then
                            dataValue = dataValue.Replace(vbCrLf, Space(1))
                        End If
                        If dataValue.Contains(",") = True Then
                            dataValue = dataValue.Replace(",", Space(1))
                        End If
                        strrows = strrows & DoubleQuotes(dataValue) & ","
                    Next
                    swWriter.WriteLine(strrows)
                Next
                swWriter.Close()
            Finally
                If swWriter Is Nothing = False Then
                    swWriter.Dispose()
                End If
            End Try
            ' Closes the file number taken from FreeFile. The StreamWriter has already been
            ' disposed in the inner Finally.
            FileClose(FileName)
            ExportasCSVUsingdatatable = True
        Catch ex As Exception
            WriteToLogFile(ApplicationPath("SELLETOErrorLog.Log"), Err.Number, Err.Description, "Schedule", "ExportasCSVUsingdatatable", "")
        End Try
    End Function
    ''' <summary>
    ''' Adds one record to tblArchiveHistory in Archive.src. Its category columns are filled with
    ''' the same two lookups that CreateXMLFile uses.
    ''' </summary>
    Private Sub MaintainHistoryInMDB(ByVal FormattedReportName As String, ByVal ExportPath As String, ByVal orginalreportname As String, ByVal ReportCategory As String, ByVal FormattedDetail As String, ByVal SourceName As String)
        Dim objConnection As Object = Nothing
        Dim objRecordset As Object = Nothing
        Dim strSql As String = String.Empty
        Dim ReportCategoryName As String
        Dim RootCategory As String = String.Empty
        ReportCategoryName = String.Empty

        Try

            GetRootCategory_For_StandardReports(FormattedReportName.ToString(), RootCategory)
            GetCategoryForReports(RootCategory.ToString(), ReportCategoryName)
            If OpenConnection(objConnection, ApplicationPath("Archive.src")) = True Then
                strSql = "Select * from [tblArchiveHistory]"
                ' A server-side cursor with an optimistic lock allows AddNew and Update. If the
                ' connection or the recordset fails to open, nothing is written and nothing is
                ' logged.
                If OpenRecordSet(objRecordset, strSql, objConnection, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic, CursorLocationEnum.adUseServer) = True Then
                    objRecordset.AddNew()
                    objRecordset("Archive Name").Value = mstr_SrcTask.ToString()
                    objRecordset("ServerReportName").Value = FormattedReportName.ToString()
                    objRecordset("ExportPath").Value = ExportPath.ToString()
                    objRecordset("ReportName").Value = RootCategory.ToString()
                    objRecordset("ReportCategory").Value = ReportCategoryName.ToString()
                    objRecordset("Exported Date").Value = FormattedDetail.ToString()
                    objRecordset("Source Name").value = SourceName.ToString()
                    ' Update commits the new record. Without this call the values assigned above
                    ' are not saved.
                    objRecordset.Update()
                End If
            End If
        Catch ex As Exception
            WriteToLogFile(ApplicationPath("SELLETOErrorLog.Log"), Err.Number, Err.Description, "Schedule", "MaintainHistoryInMDB", "")
        Finally
            ' The Finally block runs even when an open failed, so these calls may receive objects
            ' that were never opened.
            CloseRecordset(objRecordset, True)
            CloseConnection(objConnection)
        End Try
    End Sub
    ''' <summary>
    ''' Returns True only when reportname exactly matches one of the seven names listed, and False
    ''' for any other value, including an empty name.
    ''' </summary>
    Function IsOnlyDomainReport(ByVal reportname As String) As Boolean
        Try
            Select Case reportname
                Case "Report1", "Report2", "Report3", "Report4", "Report5", "Report6", "Report7"
                    IsOnlyDomainReport = True
                Case Else
                    IsOnlyDomainReport = False
            End Select
        Catch ex As Exception
            WriteToLogFile(ApplicationPath("SELLETOErrorLog.Log"), Err.Number, Err.Description, "Schedule", "IsOnlyDomainReport", "")
        End Try
    End Function
    ''' <summary>
    ''' Follows the same flow as ShowReportViewer but without the evaluation check, the
    ''' permission-report path or the history row. Archive format always goes through the viewer's
    ''' CSV export, and success is set whenever the viewer loads.
    ''' </summary>
    Private Function ShowReportViewer_BACK(ByVal strReportTitle As String, ByVal StrQuery As String, ByVal strDBFullPath As String, _
         ByVal strTimeStampFolderPath As String, ByVal strExportFormat As String, ByVal strDomainORServerName As String, _
         ByVal strPrintOption As String, ByVal strPrinterName As String, Optional ByVal reportname As String = "") As Boolean

        Dim objConnection As Object = Nothing
        Dim objDBRecordset As Object = Nothing
        Dim objReportviewermanager As Pelvera.ReportViewer.Manager.Main = Nothing
        Dim EmptyString As String = ""
        ShowReportViewer_BACK = False
        Dim blnCreateReport As Boolean

        Try
            ' The jump runs Finally, which returns False because blnCreateReport has not been set.
            If ISEmpty(StrQuery) = True Then GoTo LineCreateReportError
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            If OpenConnection(objConnection, strDBFullPath) = True Then

                Err.Clear()
                If OpenRecordSet(objDBRecordset, StrQuery, objConnection, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly, CursorLocationEnum.adUseClient) = True Then

                    ' Unlike ShowReportViewer, this passes False and 0 where that method passes
                    ' IsDemo and 10.
                    objReportviewermanager = New Pelvera.ReportViewer.Manager.Main("Admin Report Kit for Windows Enterprise", _
                            "7.4.1", "SELLETO", Application.StartupPath, ApplicationPath("SELLETOErrorLog.log"), False, "", 0, False, False, True, False)

                    'Shown in CSV file: the 2 headers, Report Name and Source
                    If strExportFormat <> "Archive" Then
                        objReportviewermanager.AddReportHeader("Report Name", strReportTitle)
                        If ISEmpty(strDomainORServerName) = False Then
                            objReportviewermanager.AddReportHeader("Source", strDomainORServerName)
                        End If
                    End If
                    strReportTitle = strReportTitle.Replace(":", "-")
                    strReportTitle = strReportTitle.Replace("/", "-")
                    strReportTitle = strReportTitle.Replace("=", "-")
                    If objReportviewermanager.CreateReportUsingRecordSet(objDBRecordset) = True Then

                        If objReportviewermanager.LoadReportViewer() = True Then

                            If strExportFormat = "Archive" Then
                                objReportviewermanager.Export(strTimeStampFolderPath, strReportTitle, "CSV", True, "")
                            Else
                                objReportviewermanager.Export(strTimeStampFolderPath, strReportTitle, strExportFormat, True, "")
                            End If
                            ' Success is set as soon as the viewer loads, whether or not the
                            ' export call did anything.
                            blnCreateReport = True

                        End If
                        If strPrintOption = "Y" Then
                            objReportviewermanager.PrintReportData(strPrinterName, EmptyString, strReportTitle, strExportFormat, True, False, CDec(8.5), CDec(11), "", CDec(0.25), CDec(0.25), CDec(0.25), CDec(0.25))
                        End If

                    End If
                End If
                CloseRecordset(objDBRecordset, True)
            End If


            CloseConnection(objConnection)

            Exit Function


        Catch ex As Exception
            WriteToLogFile(ApplicationPath("SELLETOErrorLog.Log"), Err.Number, Err.Description, "Schedule", "ShowReportViewer_BACk", "")
            ShowReportViewer_BACK = False
        Finally
            ' As in ShowReportViewer, this final assignment decides the return value on every
            ' path.
            ShowReportViewer_BACK = blnCreateReport
            objReportviewermanager = Nothing
            If objDBRecordset Is Nothing = False Then
                CloseRecordset(objDBRecordset, True)
            End If
            If objConnection Is Nothing = False Then
                CloseConnection(objConnection)
            End If
        End Try

LineCreateReportError:
    End Function
End Class
