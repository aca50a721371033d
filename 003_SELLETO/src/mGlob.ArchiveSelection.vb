' Keeps two kinds of selection state for reports. Report host-input settings live in the Reports
' database: each save first clears the rows for a report name. A new row is then written only when
' the hosts come from a scan profile. Archive choices live in ReferenceSelecteddetails.xml in the
' application folder, which holds a Selecteddetails table and a SelectedReportdetails table with
' the same row layout. The save methods read the whole file, replace or add one row keyed by
' mainitem and write it all back, while the lookup methods filter by mainitem and the Select
' methods tick matching ListView items. The file-based methods all end in an empty Catch, so a
' missing file or table shows only as an empty or unchanged result.
Imports System.Collections.Generic
Imports System.IO
Imports Microsoft.VisualBasic
Imports Microsoft.Win32
Imports System.Xml
Imports System.Linq
Imports System.Data
Imports System.Data.SqlClient
Imports System.DirectoryServices

Partial Module mGlob

#Region "Post 7.1.0 settings to DB"

    ''' <summary>
    ''' Replaces the settings row for a report: deletes every row with that report name, then
    ''' inserts one row holding the option, profile name and profile type. The insert uses a
    ''' recordset opened on a query that matches no rows, so AddNew and Update start from an empty
    ''' set that has the table's columns. A runtime error is logged and resumes at Finish. If the
    ''' delete succeeds and the insert fails, the report is left with no row.
    ''' </summary>
    Public Sub SetPermissionReportHostInputOption(ByVal strReportName As String, ByVal HostInputOption As ReportHostInputOptionEnum, ByVal strProfileName As String, ByVal ProfileType As ScanProfileTypeEnum)

        On Error GoTo err
        Dim objConnection = Nothing
        Dim rs = Nothing
        Dim strsql As String = ""
        Dim strDBNameAccess As String
        Dim strTableName As String

        strDBNameAccess = GObj_DataHandler.DBName("Reports")
        strTableName = "[tblReportHostInputSettings]"


        strsql = "Delete from " & strTableName & " WHERE [Report Name] = " & Quotes(strReportName)
        objConnection = CreateObject("ADODB.Connection")
        If OpenConnection(objConnection, strDBNameAccess) Then
            Call objConnection.Execute(strsql)
            rs = CreateObject("ADODB.Recordset")
            If OpenRecordSet(rs, "SELECT * FROM " & strTableName & " WHERE 1=2", objConnection, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic) Then
                rs.AddNew()
                rs("Report Name") = strReportName
                rs("Host Input Option") = HostInputOption
                rs("Profile Name") = strProfileName
                rs("Profile Type") = ProfileType
                rs.Update()
                CloseRecordset(rs, True)
            End If
            CloseConnection(objConnection)
        End If

' Reached on both the normal and the error path, so these closes run even after the closes inside
' the If block.
Finish:
        CloseRecordset(rs, True)
        CloseConnection(objConnection)
        Exit Sub
err:
        WriteToLog(Err.Number, Err.Description, "mGlob", "SetPermissionReportHostInputOption")
        Resume Finish

    End Sub

    ''' <summary>
    ''' Clears the report's row through Zap with a [Report Name] condition. Only for
    ''' HostInputOptionFromScanProfile does it write a fresh row, so any other option leaves no
    ''' stored row. There is no error handling here, so an exception from Zap reaches the caller.
    ''' </summary>
    Public Sub SavePermissionReportHostInputOption(ByRef strReportName As String, ByRef ReportHostInputOption As ReportHostInputOptionEnum, ByRef strProfileName As String, ByRef ScanProfileType As ScanProfileTypeEnum, ByVal Stepno As Integer)
        Dim sql As String
        Dim sDBName As String
        Dim sTableName As String

        sDBName = GObj_DataHandler.DBName("Reports")
        sTableName = "[tblReportHostInputSettings]"

        sql = "[Report Name] = " & Quotes(strReportName)
        Zap(sTableName, sDBName, sql)

        If ReportHostInputOption = ReportHostInputOptionEnum.HostInputOptionFromScanProfile Then
            SetPermissionReportHostInputOption(strReportName, ReportHostInputOption, strProfileName, ScanProfileType)
        End If
    End Sub

    ''' <summary>
    ''' Passes Zap the host-input table and a [Report Name] condition; a failure is logged, not
    ''' rethrown.
    ''' </summary>
    Public Sub ResetPermissionreportScanprofileSettings(ByVal strreportname As String)

        Dim sql As String
        Dim sDBName As String
        Dim sTableName As String

        sTableName = String.Empty
        sDBName = String.Empty
        sql = String.Empty

        Try
            sDBName = GObj_DataHandler.DBName("Reports")
            sTableName = "[tblReportHostInputSettings]"
            sql = "[Report Name] = " & Quotes(strreportname)
            Call Zap(sTableName, sDBName, sql)

        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, "mGlob", "ResetPermissionreportScanprofileSettings")
        End Try

    End Sub

    ''' <summary>
    ''' Same pattern as the scan-profile reset, applied to tblHostsListForObjectEnum.
    ''' </summary>
    Public Sub ResetPermissionreportServerSettings(ByVal strreportname As String)

        Dim sql As String
        Dim sDBName As String
        Dim sTableName As String

        sTableName = String.Empty
        sDBName = String.Empty
        sql = String.Empty

        Try
            sDBName = GObj_DataHandler.DBName("Reports")
            sTableName = "[tblHostsListForObjectEnum]"
            sql = "[Report Name] = " & Quotes(strreportname)
            Call Zap(sTableName, sDBName, sql)

        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, "mGlob", "ResetPermissionreportServerSettings")
        End Try

    End Sub

#End Region

    Public Property SelectedCategory() As String
        Get
            Return _SelectedCategory
        End Get
        Set(ByVal value As String)
            _SelectedCategory = value
        End Set
    End Property
    ''' <summary>
    ''' Deletes both selection files so the next save starts a new file through
    ''' CheckCreateTempFileForReference. An I/O error is swallowed, which can leave one file deleted
    ''' and the other in place.
    ''' </summary>
    Public Sub CleanupSettingsFile()
        Try
            If File.Exists(Path.Combine(My.Application.Info.DirectoryPath, "ReferenceSelecteddetails.xml")) Then

                File.Delete(Path.Combine(My.Application.Info.DirectoryPath, "ReferenceSelecteddetails.xml"))
            End If
            If File.Exists(Path.Combine(My.Application.Info.DirectoryPath, "ComparedSelecteddetails.xml")) Then

                File.Delete(Path.Combine(My.Application.Info.DirectoryPath, "ComparedSelecteddetails.xml"))
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Lists the exports of one archive, read from the export settings file at a fixed path. Column
    ''' 3 of each matching row holds a path whose file name starts with the export date. The visible
    ''' text and key are that date in long format plus the time part, and the Tag keeps the full
    ''' column 3 value. An exception on any row ends the loop, keeping the items added so far.
    ''' </summary>
    Public Sub LoadArchiveTimeDetails(ByVal archivename As String, ByVal Displayarea As ListView)
        Dim varset As New DataSet("Test")
        Dim varfilter As String = String.Empty
        Dim rows() As DataRow
        Try
            Displayarea.Items.Clear()

            varfilter = "[ArchiveName]='" & archivename & "'"

            varset.ReadXml("C:\Documents and Settings\All Users\Application Data\SELLETO 7.x\ARKWEEXPORTSETTINGS.XML")
            rows = varset.Tables(0).Select(varfilter)
            For Each dr As DataRow In rows
                Dim datetime As String = String.Empty
                Dim timee As String = String.Empty

                ' Only the file name is split, not the full path. If it is empty, both parts stay
                ' empty and CDate below throws, ending the whole listing.
                GetExportDateandTime(System.IO.Path.GetFileName(dr(3).ToString), datetime, timee)
                Dim dateandtime As String = String.Empty



                ' CDate parses with the current culture, so the first ten characters must be a
                ' date that culture accepts.
                dateandtime = FormatDateTime(CDate(datetime), DateFormat.LongDate)
                dateandtime = dateandtime & Space(1) & timee

                Dim label As ListViewItem = New ListViewItem(dateandtime, "")

                label.Tag = dr(3).ToString
                label.Name = dateandtime
                ' Rows giving the same text are listed once; the first one's Tag is kept.
                If Not Displayarea.Items.ContainsKey(dateandtime) Then
                    Displayarea.Items.Add(label)
                End If
            Next

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Assumes ten characters of date, one separator, then the time. For a 16-character name,
    ''' outputstring gets characters 0 to 9, character 10 is dropped and times gets 11 to 15. Empty
    ''' input leaves both outputs as passed. With exactly 10 characters the date is set, then
    ''' Substring(11) throws and times stays unchanged; shorter input sets neither.
    ''' </summary>
    Public Sub GetExportDateandTime(ByVal inputstring As String, ByRef outputstring As String, ByRef times As String)
        Try
            If inputstring <> "" Then

                outputstring = inputstring.Substring(0, 10)
                times = inputstring.Substring(11)
            End If

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' True when Selecteddetails has at least one row for mainitem; doubling single quotes keeps
    ''' the name valid inside the filter literal. A missing file or no tables gives False. A file
    ''' without Selecteddetails also gives False, through the swallowed exception from selecting on
    ''' a table that is not there.
    ''' </summary>
    Public Function IsAlreadySelected(ByVal mainitem As String) As Boolean

        Dim varxmlfile As New DataSet("ReferenceSelection")
        Dim varfilter As String = String.Empty
        Dim IsPresent As Boolean = False
        Try

            varxmlfile.ReadXml(Path.Combine(My.Application.Info.DirectoryPath, "ReferenceSelecteddetails.xml"))
            varfilter = "[mainitem]='" & mainitem.Replace("'", "''") & "'"
            If varxmlfile.Tables.Count > 0 Then


                Dim rows() As DataRow = varxmlfile.Tables("Selecteddetails").Select(varfilter)
                For Each dr As DataRow In rows
                    IsPresent = True
                Next
                If Not IsPresent Then
                    IsPresent = False
                End If
            End If
        Catch ex As Exception

        End Try
        Return IsPresent
    End Function
    ''' <summary>
    ''' Checks the table with Contains first, so a file holding only the other table gives False
    ''' without an exception.
    ''' </summary>
    Public Function IsAlreadySelectedReport(ByVal mainitem As String) As Boolean

        Dim varxmlfile As New DataSet("ReferenceSelection")
        Dim varfilter As String = String.Empty
        Dim IsPresent As Boolean = False
        Try

            varxmlfile.ReadXml(Path.Combine(My.Application.Info.DirectoryPath, "ReferenceSelecteddetails.xml"))
            varfilter = "[mainitem]='" & mainitem.Replace("'", "''") & "'"
            If varxmlfile.Tables.Count > 0 Then

                If varxmlfile.Tables.Contains("SelectedReportdetails") = True Then

                    Dim rows() As DataRow = varxmlfile.Tables("SelectedReportdetails").Select(varfilter)
                    For Each dr As DataRow In rows
                        IsPresent = True
                    Next
                    If Not IsPresent Then
                        IsPresent = False
                    End If
                End If
            End If

        Catch ex As Exception

        End Try
        Return IsPresent
    End Function
    ''' <summary>
    ''' Writes an empty DataSet only when the file is absent, so the ReadXml in the save methods has
    ''' a file to open.
    ''' </summary>
    Public Sub CheckCreateTempFileForReference()
        Dim dataSet As New DataSet("ReferenceSelection")

        Try
            If Not File.Exists(Path.Combine(My.Application.Info.DirectoryPath, "ReferenceSelecteddetails.xml")) Then

                dataSet.WriteXml(Path.Combine(My.Application.Info.DirectoryPath, "ReferenceSelecteddetails.xml"))

            End If

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Stores the checked sub-items for one main item as one Selecteddetails row, read back by
    ''' position. Column 0 is mainitem, column 1 the count, then string columns named from
    ''' selecteditem2 on, since + binds tighter than &amp;. Example: three sub-items fill
    ''' selecteditem2 to selecteditem4 at positions 2 to 4. With IsPresentAlready False the row is
    ''' appended without looking for an existing one; with True, old rows for mainitem are removed
    ''' first.
    ''' </summary>
    Public Sub SaveSelectedItems(ByVal mainitem As String, ByVal subitems As List(Of String), Optional ByVal IsPresentAlready As Boolean = False)
        Dim varxmlfile As New DataSet("ReferenceSelection")
        Dim dt As New DataTable("Selecteddetails")

        Try

            ' A new item with nothing selected causes no read or write.
            If Not IsPresentAlready Then
                If subitems.Count <> 0 Then


                    CheckCreateTempFileForReference()

                    ' The whole file is read so that the other table in it is written back with
                    ' this one.
                    varxmlfile.ReadXml(Path.Combine(My.Application.Info.DirectoryPath, "ReferenceSelecteddetails.xml"))

                    If Not dt.Columns.Contains("mainitem") Then
                        dt.Columns.Add("mainitem")
                    End If
                    If Not dt.Columns.Contains("itemcount") Then
                        dt.Columns.Add("itemcount")
                    End If
                    For I As Integer = 1 To subitems.Count
                        If Not dt.Columns.Contains("selecteditem" & I + 1) Then
                            dt.Columns.Add("selecteditem" & I + 1)
                        End If

                    Next

                    Dim dr As DataRow
                    dr = dt.NewRow()
                    dr(0) = mainitem
                    dr(1) = subitems.Count

                    For K As Integer = 0 To subitems.Count - 1

                        dr(K + 2) = subitems(K).ToString
                    Next
                    dt.Rows.Add(dr)
                    dr = Nothing

                    ' A first save adds the table as built. Later saves merge it, and Merge adds
                    ' both the row and any selecteditem columns the stored table lacks, so a
                    ' longer selection widens every row.
                    If Not varxmlfile.Tables.Contains(dt.TableName) Then
                        varxmlfile.Tables.Add(dt)
                    Else
                        varxmlfile.Merge(dt)
                    End If
                    varxmlfile.WriteXml(Path.Combine(My.Application.Info.DirectoryPath, "ReferenceSelecteddetails.xml"))
                End If
            Else

                ' Replace path. If the file has no Selecteddetails table, indexing it throws and
                ' nothing is written.
                Dim varfilter As String = String.Empty
                varxmlfile.ReadXml(Path.Combine(My.Application.Info.DirectoryPath, "ReferenceSelecteddetails.xml"))
                varfilter = "[mainitem] ='" & mainitem.Replace("'", "''") & "'"

                Dim rows() As DataRow = varxmlfile.Tables("Selecteddetails").Select(varfilter)
                For Each dr As DataRow In rows

                    varxmlfile.Tables("Selecteddetails").Rows.Remove(dr)
                Next

                ' Writing with no new row is how an item's selection is cleared.
                If subitems.Count = 0 Then
                    varxmlfile.WriteXml(Path.Combine(My.Application.Info.DirectoryPath, "ReferenceSelecteddetails.xml"))
                End If


                If subitems.Count <> 0 Then


                    CheckCreateTempFileForReference()

                    If Not dt.Columns.Contains("mainitem") Then
                        dt.Columns.Add("mainitem")
                    End If
                    If Not dt.Columns.Contains("itemcount") Then
                        dt.Columns.Add("itemcount")
                    End If
                    For I As Integer = 1 To subitems.Count
                        If Not dt.Columns.Contains("selecteditem" & I + 1) Then
                            dt.Columns.Add("selecteditem" & I + 1)
                        End If

                    Next

                    Dim dr As DataRow
                    dr = dt.NewRow()
                    dr(0) = mainitem
                    dr(1) = subitems.Count

                    For K As Integer = 0 To subitems.Count - 1

                        dr(K + 2) = subitems(K).ToString
                    Next
                    dt.Rows.Add(dr)
                    dr = Nothing

                    If Not varxmlfile.Tables.Contains(dt.TableName) Then
                        varxmlfile.Tables.Add(dt)
                    Else
                        varxmlfile.Merge(dt)
                    End If
                    varxmlfile.WriteXml(Path.Combine(My.Application.Info.DirectoryPath, "ReferenceSelecteddetails.xml"))
                End If

            End If


        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Appends to the caller's list, without clearing it, the saved sub-items for mainitem. For
    ''' each matching row it reads the count in column 1, then that many cells from column 2. A
    ''' missing file or table leaves the list unchanged. A count past the row's last column stops
    ''' partway, keeping the items read so far.
    ''' </summary>
    Public Sub GetPreviousSelectedItems(ByVal mainitem As String, ByRef selecteditems As List(Of String))
        Dim varxmlfile As New DataSet("ReferenceSelection")
        Dim varfilter As String = String.Empty
        Dim count As Integer

        Try

            varxmlfile.ReadXml(Path.Combine(My.Application.Info.DirectoryPath, "ReferenceSelecteddetails.xml"))
            varfilter = "[mainitem]='" & mainitem.Replace("'", "''") & "'"

            Dim rows() As DataRow = varxmlfile.Tables("Selecteddetails").Select(varfilter)
            For Each dr As DataRow In rows

                count = CInt(dr(1).ToString)
                For I As Integer = 0 To count - 1

                    selecteditems.Add(dr(I + 2).ToString)
                Next
            Next

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Reads the table that SaveSelectedItemsbyreports writes. With no Contains check, a file
    ''' lacking that table ends in the swallowed exception and an unchanged list.
    ''' </summary>
    Public Sub GetPreviousSelectedReportItems(ByVal mainitem As String, ByRef selecteditems As List(Of String))
        Dim varxmlfile As New DataSet("ReferenceReportSelection")
        Dim varfilter As String = String.Empty
        Dim count As Integer

        Try

            varxmlfile.ReadXml(Path.Combine(My.Application.Info.DirectoryPath, "ReferenceSelecteddetails.xml"))
            varfilter = "[mainitem]='" & mainitem.Replace("'", "''") & "'"

            Dim rows() As DataRow = varxmlfile.Tables("SelectedReportdetails").Select(varfilter)
            For Each dr As DataRow In rows

                count = CInt(dr(1).ToString)
                For I As Integer = 0 To count - 1

                    selecteditems.Add(dr(I + 2).ToString)
                Next
            Next

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Ticks each ListView item whose text equals a saved string; String.Equals here is ordinal and
    ''' case-sensitive. Items not in the list keep their current check state.
    ''' </summary>
    Public Sub SelectPreviousItems(ByVal items As List(Of String), ByVal displayarea As ListView)
        Try

            For Each strItemText As String In items

                For Each objListItem As ListViewItem In displayarea.Items


                    If String.Equals(strItemText, objListItem.Text) Then

                        objListItem.Checked = True
                    End If

                Next

            Next

        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Also requires the item's group to be the given group object, compared by reference, so the
    ''' same text in other groups is left alone.
    ''' </summary>
    Public Sub SelectPreviousItemsbygroup(ByVal items As List(Of String), ByVal displayarea As ListView, ByVal groupname As ListViewGroup)
        Try

            For Each strItemText As String In items

                For Each objListItem As ListViewItem In displayarea.Items


                    If String.Equals(strItemText, objListItem.Text) AndAlso objListItem.Group Is groupname Then

                        objListItem.Checked = True
                    End If

                Next

            Next

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Clears grp, then adds each distinct root category derived from column 1 of the export
    ''' settings file's first table, in order of first appearance. A read failure leaves the list
    ''' empty or partly filled.
    ''' </summary>
    Public Sub GetArchiveRootCategory(ByRef grp As List(Of String))
        Dim varset As New DataSet("Test")
        Dim rows() As DataRow
        Try
            grp.Clear()

            varset.ReadXml(CurrentPath("ARKWEEXPORTSETTINGS.XML", True))
            rows = varset.Tables(0).Select()
            For Each dr As DataRow In rows

                Dim rootcategory As String = String.Empty

                GetRootCategoryForStandardReports(dr(1).ToString, rootcategory)

                If Not grp.Contains(rootcategory) Then
                    grp.Add(rootcategory)
                End If


            Next

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Clears grp, then fills it with the distinct column 1 values, in order of first appearance; a
    ''' read failure leaves it empty or partly filled.
    ''' </summary>
    Public Sub GetArchiveReports(ByRef grp As List(Of String))
        Dim varset As New DataSet("Test")
        Dim rows() As DataRow
        Try
            grp.Clear()

            varset.ReadXml(CurrentPath("ARKWEEXPORTSETTINGS.XML", True))
            rows = varset.Tables(0).Select()
            For Each dr As DataRow In rows


                If Not grp.Contains(dr(1).ToString) Then
                    grp.Add(dr(1).ToString)
                End If


            Next

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Same layout and branches as SaveSelectedItems, writing SelectedReportdetails into the same
    ''' file. Reading and rewriting the whole file keeps Selecteddetails intact.
    ''' </summary>
    Public Sub SaveSelectedItemsbyreports(ByVal mainitem As String, ByVal subitems As List(Of String), Optional ByVal IsPresentAlready As Boolean = False)
        Dim varxmlfile As New DataSet("ReferenceReportSelection")
        Dim dt As New DataTable("SelectedReportdetails")

        Try

            If Not IsPresentAlready Then
                If subitems.Count <> 0 Then


                    CheckCreateTempFileForReference()

                    varxmlfile.ReadXml(Path.Combine(My.Application.Info.DirectoryPath, "ReferenceSelecteddetails.xml"))

                    If Not dt.Columns.Contains("mainitem") Then
                        dt.Columns.Add("mainitem")
                    End If
                    If Not dt.Columns.Contains("itemcount") Then
                        dt.Columns.Add("itemcount")
                    End If
                    For I As Integer = 1 To subitems.Count
                        If Not dt.Columns.Contains("selecteditem" & I + 1) Then
                            dt.Columns.Add("selecteditem" & I + 1)
                        End If

                    Next

                    Dim dr As DataRow
                    dr = dt.NewRow()
                    dr(0) = mainitem
                    dr(1) = subitems.Count

                    For K As Integer = 0 To subitems.Count - 1

                        dr(K + 2) = subitems(K).ToString
                    Next
                    dt.Rows.Add(dr)
                    dr = Nothing

                    If Not varxmlfile.Tables.Contains(dt.TableName) Then
                        varxmlfile.Tables.Add(dt)
                    Else
                        varxmlfile.Merge(dt)
                    End If
                    varxmlfile.WriteXml(Path.Combine(My.Application.Info.DirectoryPath, "ReferenceSelecteddetails.xml"))
                End If
            Else

                Dim varfilter As String = String.Empty
                varxmlfile.ReadXml(Path.Combine(My.Application.Info.DirectoryPath, "ReferenceSelecteddetails.xml"))
                varfilter = "[mainitem] ='" & mainitem.Replace("'", "''") & "'"

                ' If the file has no SelectedReportdetails table yet, this throws and nothing is
                ' saved.
                Dim rows() As DataRow = varxmlfile.Tables("SelectedReportdetails").Select(varfilter)
                For Each dr As DataRow In rows

                    varxmlfile.Tables("SelectedReportdetails").Rows.Remove(dr)
                Next

                If subitems.Count = 0 Then
                    varxmlfile.WriteXml(Path.Combine(My.Application.Info.DirectoryPath, "ReferenceSelecteddetails.xml"))
                End If


                If subitems.Count <> 0 Then


                    CheckCreateTempFileForReference()

                    If Not dt.Columns.Contains("mainitem") Then
                        dt.Columns.Add("mainitem")
                    End If
                    If Not dt.Columns.Contains("itemcount") Then
                        dt.Columns.Add("itemcount")
                    End If
                    For I As Integer = 1 To subitems.Count
                        If Not dt.Columns.Contains("selecteditem" & I + 1) Then
                            dt.Columns.Add("selecteditem" & I + 1)
                        End If

                    Next

                    Dim dr As DataRow
                    dr = dt.NewRow()
                    dr(0) = mainitem
                    dr(1) = subitems.Count

                    For K As Integer = 0 To subitems.Count - 1

                        dr(K + 2) = subitems(K).ToString
                    Next
                    dt.Rows.Add(dr)
                    dr = Nothing

                    If Not varxmlfile.Tables.Contains(dt.TableName) Then
                        varxmlfile.Tables.Add(dt)
                    Else
                        varxmlfile.Merge(dt)
                    End If
                    varxmlfile.WriteXml(Path.Combine(My.Application.Info.DirectoryPath, "ReferenceSelecteddetails.xml"))
                End If

            End If


        Catch ex As Exception

        End Try
    End Sub

End Module
